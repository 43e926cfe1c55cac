''' <summary>
''' Shows a clickable picture of twenty named regions and keeps a label and an external combo box on
''' the chosen one. Each region is a fixed anchor point in picture coordinates. A click, or a point
''' passed to ProcessPoint in this control's coordinates, selects the region whose anchor is
''' nearest. ShowCurrent then writes the name to the label, sets the combo box index and centres the
''' label on that anchor. The constructor takes the combo box and starts from its current selection.
''' The close button disposes the control, after which nothing more is shown.
''' </summary>
Public Class RegionSelector
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Names pair with PointsList by index, so both arrays must keep the same order and the 20
    ''' entries nRegions counts.
    ''' </summary>
    Public NamesList As String() = {"Abruzzo", "Basilicata", "Calabria", "Campania", "Emilia Romagna", "Friuli Venezia Giulia", "Lazio", "Liguria", "Lombardia", "Marche", "Molise", "Piemonte", "Puglia", "Sardegna", "Sicilia", "Toscana", "Trentino Alto Adige", "Umbria", "Valle d'Aosta", "Veneto"}
    Public PointsList(19) As Point
    Public nRegions As Integer
    Public RefrenceSize As SizeF
    Public CurrentRegion As Integer
    Public ComboBox As ComboBox

    Public Sub New(combobox_ As ComboBox)

        ' Aggiungere qualsiasi codice di inizializzazione dopo la chiamata a InitializeComponent().
        InitializeComponent()
        InitDictionary()

        ' Add any initialization after the InitializeComponent() call.
        nRegions = 20
        PointsList(0) = New Point(110, 83)
        PointsList(1) = New Point(163, 145)
        PointsList(2) = New Point(171, 175)
        PointsList(3) = New Point(139, 135)
        PointsList(4) = New Point(73, 56)
        PointsList(5) = New Point(104, 20)
        PointsList(6) = New Point(99, 116)
        PointsList(7) = New Point(36, 62)
        PointsList(8) = New Point(50, 31)
        PointsList(9) = New Point(109, 82)
        PointsList(10) = New Point(134, 120)
        PointsList(11) = New Point(19, 46)
        PointsList(12) = New Point(167, 129)
        PointsList(13) = New Point(41, 158)
        PointsList(14) = New Point(133, 213)
        PointsList(15) = New Point(75, 82)
        PointsList(16) = New Point(73, 13)
        PointsList(17) = New Point(97, 90)
        PointsList(18) = New Point(11, 30)
        PointsList(19) = New Point(81, 34)
        RefrenceSize = New SizeF(213, 250)
        ComboBox = combobox_
        ' A combo box with no selection gives -1, which makes the name lookup in ShowCurrent
        ' throw, and its Catch reports that in a message box.
        CurrentRegion = ComboBox.SelectedIndex
        ShowCurrent()

    End Sub

    Private Sub InitDictionary()
        ToolStripLabel1.Text = lang3dm.Language.GetFromDictionary("RegionSelector", "ToolStripLabel1", "Text", "Controls")
    End Sub

    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        CurrentRegion = FindRegion(New Point(e.X, e.Y))
        ShowCurrent()
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Me.Dispose()
    End Sub

    Private Function FindRegion(p As Point) As Integer

        Dim Minimum As Single = distance2(p, PointsList(0))
        Dim newdistance As Single
        Dim MinIndex As Integer = 0

        ' Strict < keeps the lower index on ties. A click at (110, 83) has distance 0 to Abruzzo
        ' and 2 to Marche at (109, 82), so Abruzzo is chosen.
        For I = 1 To nRegions - 1 Step 1
            newdistance = distance2(p, PointsList(I))
            If newdistance < Minimum Then
                Minimum = newdistance
                MinIndex = I
            End If
        Next
        Return MinIndex

    End Function

    Private Function distance2(p As Point, q As Point) As Single
        ' Squared distance orders points the same as true distance, so no square root is needed.
        Return (p.X - q.X) ^ 2 + (p.Y - q.Y) ^ 2
    End Function

    Private Sub ShowCurrent()
        If Not IsDisposed Then
            Try
                Label1.Text = NamesList(CurrentRegion)
                ComboBox.SelectedIndex = CurrentRegion
                ' The anchor is in picture coordinates while the label sits on this control, so
                ' the point is converted through screen coordinates.
                Dim relativeP As Point = Me.PointToClient(PictureBox1.PointToScreen(PointsList(CurrentRegion)))

                Label1.Location = New Point(relativeP.X - Label1.Width \ 2, relativeP.Y - Label1.Height \ 2)
                Label1.BringToFront()
            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.Critical, "3DMacro")
            End Try
        End If
    End Sub

    Public Sub ProcessPoint(p As Point)
        ' p is in this control's coordinates, and points on or outside the picture's edge are
        ' ignored, as are all points once the close button has disposed the control.
        If IsDisposed Then Exit Sub
        ' The bounds test below uses strict comparisons, so a point exactly on the picture's edge
        ' selects nothing.
        Dim c_ = PictureBox1.PointToClient(Me.PointToScreen(p))
        If c_.X > 0 And c_.Y > 0 And c_.X < PictureBox1.ClientSize.Width And c_.Y < PictureBox1.ClientSize.Height Then
            CurrentRegion = FindRegion(New Point(c_.X, c_.Y))
            ShowCurrent()
        End If
    End Sub

End Class
