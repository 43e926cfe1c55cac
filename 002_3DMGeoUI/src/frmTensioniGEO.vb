' Shows, for one foundation and load combination, a colour map of the stress increment in the soil
' below a loaded base B by L, taken from ModelGeo.IncrementoTensione over a vertical section
' through the centre. The constructor derives the mean pressure q, fills the labels and calls
' Prepare. Prepare converts the geometry fields to pixel units and fills the map. The paint
' handler draws in those pixel units, and a left click maps the pixel back through Scale to report
' the stress at that point.
Imports BaseLyr
Imports _3DMGeoCore
Imports lang3dm
Imports ThemeManagementUI

Public Class frmTensioniGEO

    Public map As ColorMapPlot
    Dim modelgeo As ModelGeo
    Dim N As Single
    Dim q As Single
    Dim B As Single
    Dim L As Single
    Dim D As Single
    Dim H As Single
    Dim Bext As Single 'Bext è la B della base di appoggio del blocco di calcestruzzo prima delle sottofondazioni

    ''' <summary>
    ''' Pixels per model unit, set by Prepare; after Prepare, B, Bext, H and D hold pixel values,
    ''' while L keeps model units.
    ''' </summary>
    Dim Scale As Single

    Dim ClickOnGraph As Boolean
    Dim PointOnGraph As BaseLyr.Vector3F

    Public Sub New(ByVal modelgeo_ As ModelGeo, NomeFondazione As String, IdCombinazione As String, N_ As Single, B_ As Single, L_ As Single, D_ As Single, H_ As Single, Bext_ As Single)
        InitializeComponent()

        N = N_
        ' Mean pressure on the base area; e.g. N=200, B=100, L=200 gives q=0.01.
        q = N_ / B_ / L_
        B = B_
        L = L_
        D = D_
        ' H is stored as total section height, embedment D included; the stress grid covers only
        ' the H-D below the base.
        H = H_ + D_
        Bext = Bext_

        modelgeo = modelgeo_

        LabelFondazione.Text = NomeFondazione
        LabelB.Text = UtilBase.FormatStd(B / 100, -2) & " m"
        LabelD.Text = UtilBase.FormatStd(D / 100, -2) & " m"
        LabelH.Text = UtilBase.FormatStd(H / 100, -2) & " m"
        LabelCombinazione.Text = IdCombinazione

        Dim digits As Integer = 2
        Dim ShowZeros As Boolean = False
        ' Values above 0.001 get one FormatStd precision, while tiny or non-positive values get 2
        ' digits with zeros shown.
        If q > 0.001 Then
            digits = -4
        Else
            ShowZeros = True
        End If
        Labelq.Text = UtilBase.FormatStd(q * 100, digits, ShowZeros, ShowZeros) & Language.GetFromDictionary("frmTensioniGEO", "frmTensioniGEO_Msg001")
        LabelN.Text = UtilBase.FormatStd(N, -2) & " kN"

        InitDictionary()

        Prepare()

        ColorManagement.ApplyThemeToControl(Me, False, False)
    End Sub

    Private Sub InitDictionary()

        Button1.Text = Language.GetFromDictionary("frmTensioniGEO", "Button1", "Text", "Controls")

        GroupBox1.Text = Language.GetFromDictionary("frmTensioniGEO", "GroupBox1", "Text", "Controls")
        GroupBox2.Text = Language.GetFromDictionary("frmTensioniGEO", "GroupBox2", "Text", "Controls")

        Label1.Text = Language.GetFromDictionary("frmTensioniGEO", "Label1", "Text", "Controls")
        Label11.Text = Language.GetFromDictionary("frmTensioniGEO", "Label11", "Text", "Controls")
        Label12.Text = Language.GetFromDictionary("frmTensioniGEO", "Label12", "Text", "Controls")
        Label2.Text = Language.GetFromDictionary("frmTensioniGEO", "Label2", "Text", "Controls")
        Label4.Text = Language.GetFromDictionary("frmTensioniGEO", "Label4", "Text", "Controls")
        Label5.Text = Language.GetFromDictionary("frmTensioniGEO", "Label5", "Text", "Controls")
        Label8.Text = Language.GetFromDictionary("frmTensioniGEO", "Label8", "Text", "Controls")
        Label9.Text = Language.GetFromDictionary("frmTensioniGEO", "Label9", "Text", "Controls")

        Me.Text = Language.GetFromDictionary("frmTensioniGEO", "Text", "Text", "Controls")
    End Sub

    Public Sub Prepare()
        Dim pad As Integer = 50
        Dim W As Single = UtilBase.Max(PictureBox1.Width, PictureBox1.Height)  'Larghezza della picture box

        ' E.g. a 400x300 box, H=300 and Bext=200 give Scale=400/max(350,250)≈1.143.
        Scale = W / UtilBase.Max(H + pad, Bext + pad)  'Scala di plotting calcolata in modo da mantenere le proporzioni
        ' Scales the fields in place, so every later use of them is in pixels.
        B *= Scale
        Bext *= Scale
        H *= Scale
        D *= Scale

        ' At least 100 samples per axis, or one per pixel when the scaled size is larger.
        Dim Wdis As Single = UtilBase.Max(100, CInt(Bext))
        Dim Hdis As Single = UtilBase.Max(100, CInt(H))
        Dim x As Single = 0
        Dim y As Single = 0
        Dim z As Single = 0
        Dim sigma As Single = 0
        ' Both extremes start at 0, so the colour range always includes zero.
        Dim maxsigma As Single = 0
        Dim minsigma As Single = 0
        map = New ColorMapPlot(CInt(Wdis), CInt(Hdis), 0, D, Bext, H)
        For i As Integer = 0 To CInt(Wdis - 1)
            For j As Integer = 0 To CInt(Hdis - 1)
                ' x runs from -Bext/2 to Bext/2, centred on the footing; z runs from 0 at the
                ' foundation base down to H-D.
                x = -Bext / 2 + Bext * i / (Wdis - 1)
                z = (H - D) / (Hdis - 1) * j
                ' Pixel values are divided by Scale back to model units, and y=0 fixes the section
                ' at the centre plane.
                sigma = modelgeo.IncrementoTensione(q, L, B / Scale, x / Scale, y, z / Scale) * 100 'Calcolo lo sforzo adimensionale e lo trasformo in percentuale
                maxsigma = System.Math.Max(maxsigma, sigma)
                minsigma = System.Math.Min(minsigma, sigma)
                map.data(i, j) = sigma
            Next
        Next
        map.ColorScale.SetMultiLinear(Language.GetFromDictionary("frmTensioniGEO", "frmTensioniGEO_Msg002"), minsigma, maxsigma, 100, {Color.Blue, Color.LightBlue, Color.LightGreen, Color.GreenYellow, Color.Yellow, Color.Orange, Color.Red})
        map.SetLegend(Bext + 0.1 * pad, 0.5 * pad - D, Bext + 0.5 * pad, H - D - 0.5 * pad, 100, 10, 50)

        Refresh()
    End Sub

    Private Sub PictureBox1_Paint(sender As Object, e As PaintEventArgs) Handles PictureBox1.Paint
        If map IsNot Nothing Then
            e.Graphics.ResetTransform()
            ' The shift by D stays active for the rectangles below, so rows 0..D are white, D..2D
            ' are soil, and the footing spans 0..2D over the map.
            e.Graphics.TranslateTransform(0, D)
            Me.map.Draw(e.Graphics)
            Me.map.DrawLegend(e.Graphics)
        End If

        e.Graphics.FillRectangle(Brushes.White, 0, -D, Bext, D) 'Sfondo bianco iniziale
        e.Graphics.FillRectangle(Brushes.Blue, 0, 0, Bext, D) 'Terreno
        e.Graphics.FillRectangle(Brushes.BurlyWood, (Bext - B) / 2, -D, B, 2 * D) 'Platea di calcestruzzo
    End Sub

    Private Sub PictureBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ClickOnGraph = True
            PointOnGraph = New BaseLyr.Vector3F()
            ' Stored in the same shifted frame used by the paint handler.
            PointOnGraph.Assign(e.X, e.Y - D, 0)

            Dim sigma As Single
            ' Converts the pixel to model units centred on the footing; z is 0 at row 2D, the
            ' bottom of the soil band. E.g. with D=57 and Scale=1.143, a click at row 171 gives
            ' z≈50.
            Dim x As Single = (e.X - Bext / 2) / Scale
            Dim y As Single = 0 / Scale
            Dim z As Single = (e.Y - 2 * D) / Scale
            Dim digits As Integer = 2
            Dim ShowZeros As Boolean = False

            ' Points above the foundation base are not evaluated.
            If z >= 0 Then
                sigma = modelgeo.IncrementoTensione(q, L, B / Scale, x, y, z) * 100 'Calcolo lo sforzo adimensionale e lo trasformo in percentuale
                If sigma > 0.001 Then
                    digits = -4
                Else
                    ShowZeros = True
                End If
                LabelSigma.Text = UtilBase.FormatStd(sigma, digits, ShowZeros, ShowZeros) & Language.GetFromDictionary("frmTensioniGEO", "frmTensioniGEO_Msg003")
                ' Shows the increment as a ratio to the mean pressure q.
                LabelSigmaQ.Text = UtilBase.FormatStd(sigma / q, -2) & " %"
            Else
                LabelSigma.Text = Language.GetFromDictionary("frmTensioniGEO", "frmTensioniGEO_Msg004")
                LabelSigmaQ.Text = "0.00 %"
            End If
            ' Coordinates are divided by 100 before the metre suffix.
            LabelX.Text = UtilBase.FormatStd(x / 100, -2) & " m"
            LabelY.Text = UtilBase.FormatStd(y / 100, -2) & " m"
            LabelZ.Text = UtilBase.FormatStd(z / 100, -2) & " m"
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Disposing the form closes it.
        Dispose()
    End Sub
End Class
