' Draws a plan view of the model's walls for one floor level: each wall trace in that level
' becomes a filled four-corner outline, its foundation footprint is drawn beneath it, and an
' optional label sits at the trace's centre. Prepare must run first, because it stores the model
' that every paint, zoom and click handler reads. It also moves to level 0 and builds the colour
' schemes through the overridable CreateColorSchemes. Pan and zoom live in PanX, PanY and
' ScaleFactor and are applied in DrawPlanControl; Draw keeps the resulting transform so that
' MouseDown can map a click back to model coordinates and select a trace. Overridable members let
' a derived control supply colours, label text and click handling.
Imports BaseLyr
Imports BaseLyr.BaseMain
Imports BaseLyr.UtilBase
Imports lang3dm
Imports ThemeManagementUI

Public Class PlanControl2
    Inherits UserControl

#Region "Variabili e Proprietà della Classe"
    'Variabili
    Public model As Model
    ''' <summary>
    ''' Index into model.Levels.TDBFloorLevelCollection, written only by GoToLevel and read through
    ''' LevelIndex to choose which traces are drawn and can be clicked.
    ''' </summary>
    Private level_index As Int32
    ''' <summary>
    ''' Pixels per model unit. ZoomAll, Centre and PlanViewMouseWheel change it, and DrawTrace uses
    ''' it to undo the zoom when it draws labels.
    ''' </summary>
    Public ScaleFactor As Single = 1
    ''' <summary>
    ''' Mouse position at the last pan step; MouseDown sets it and MouseMove adds the distance from
    ''' it to the pan before moving it to the new position.
    ''' </summary>
    Public PanOriginX As Single = 0
    Public PanOriginY As Single = 0
    ''' <summary>
    ''' Screen-pixel position of the model origin, applied as a translation before the zoom.
    ''' </summary>
    Public PanX As Single = 0
    Public PanY As Single = 0
    Public PanAllowed As Boolean
    ''' <summary>
    ''' When False, DrawFoundationId returns before drawing anything; ToolStripButton8 toggles it.
    ''' </summary>
    Public ShowLinesID As Boolean

    ''' <summary>
    ''' WithEvents lets the Handles clauses below attach to each new panel that tsbPlanLevel_Click
    ''' assigns here.
    ''' </summary>
    Private WithEvents SelectLevelPanel As SelectLevelPanel

    'Eventi pubblici
    Public Event PlanLineClick(ByVal sender As Object, ByVal line As Trace, ByVal buttons As Windows.Forms.MouseButtons)
    Public Event PlanLineDoubleClick(ByVal sender As Object, ByVal line As TDBPlanLine, ByVal buttons As Windows.Forms.MouseButtons)
    ''' <summary>
    ''' Raised after the user picks a scheme in the tsbColorScheme drop-down, carrying the newly
    ''' chosen scheme.
    ''' </summary>
    Public Event ToolStripDropDownButton1(ByVal sender As Object, ByVal CurrentColorSchemes As PlanColorScheme)
    Public ColorSchemes As PlanColorSchemeCollection
    Public CurrentColorScheme As PlanColorScheme
    Public HideVoidLines As Boolean
    ''' <summary>
    ''' Matrix taken from the Graphics at the end of the last Draw; it stays Nothing until the first
    ''' paint, and until then MouseDown ignores selection clicks.
    ''' </summary>
    Private Transform As System.Drawing.Drawing2D.Matrix = Nothing
#End Region

#Region "Costruttore e Inizializzazione del Controllo"
    ''' <summary>
    ''' InitDictionary has to run after InitializeComponent, because it sets text on controls that
    ''' InitializeComponent creates.
    ''' </summary>
    Public Sub New()

        ' Chiamata richiesta della finestra di progettazione.
        InitializeComponent()
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        InitDictionary()
    End Sub

    ''' <summary>
    ''' Sets toolbar captions from the "PlanControl" dictionary section; GoToLevel and
    ''' prepare_color_scheme_ui later replace the captions of tsbPlanLevel and tsbColorScheme.
    ''' </summary>
    Private Sub InitDictionary()
        lblColorScheme.Text = Language.GetFromDictionary("PlanControl", "lblColorScheme", "Text", "Controls")
        ToolStripButton14.Text = Language.GetFromDictionary("PlanControl", "ToolStripButton14", "Text", "Controls")
        ToolStripButton8.Text = Language.GetFromDictionary("PlanControl", "ToolStripButton8", "Text", "Controls")
        ToolStripLabel3.Text = Language.GetFromDictionary("PlanControl", "ToolStripLabel3", "Text", "Controls")
        ToolStripLabel5.Text = Language.GetFromDictionary("PlanControl", "ToolStripLabel5", "Text", "Controls")
        tsbColorScheme.Text = Language.GetFromDictionary("PlanControl", "tsbColorScheme", "Text", "Controls")
        tsbPlanLevel.Text = Language.GetFromDictionary("PlanControl", "tsbPlanLevel", "Text", "Controls")
        ManualeUtenteGeoToolStripMenuItem.Text = Language.GetFromDictionary("PlanControl", "ManualeUtenteGeoToolStripMenuItem", "Text", "Controls")
        ManualeTeoricoGeoToolStripMenuItem.Text = Language.GetFromDictionary("PlanControl", "ManualeTeoricoGeoToolStripMenuItem", "Text", "Controls")
    End Sub

    ''' <summary>
    ''' Must be called before the control paints or gets mouse input. The model has to contain at
    ''' least one level, because GoToLevel(0) indexes it. The function always returns True.
    ''' </summary>
    Public Function Prepare(ByVal m As Model, Optional ByVal NoToolStrip As Boolean = False,
Optional ByVal PanAllowed_ As Boolean = True, Optional ByVal HideVoidLines_ As Boolean = True) As Boolean

        model = m
        PanAllowed = PanAllowed_
        HideVoidLines = HideVoidLines_

        ' Runs after model is assigned, since GoToLevel reads model.Levels and model.CurrentUnits.
        Call GoToLevel(0)
        ToolStrip6.Visible = Not NoToolStrip
        ShowLinesID = True
        ToolStripButton8.Visible = ShowIdButton()
        ToolStripButton8.Checked = ShowLinesID

        'gestione dello schema di colorazione
        ColorSchemes = New PlanColorSchemeCollection()
        ' Fills the empty collection created just above; the base class adds nothing, so the
        ' scheme UI stays hidden and the default grey colours are used.
        CreateColorSchemes()
        ' The first scheme becomes current; with no schemes, CurrentColorScheme keeps whatever
        ' value it already had.
        If ColorSchemes.Count > 0 Then CurrentColorScheme = ColorSchemes.PlanColorSchemeCollection(0)
        prepare_color_scheme_ui()

        If ColorManagement.ApplyCustomTheme = True Then
            Dim th As Theme = ColorManagement.Theme

            'Cursori
            ColorManagement.ChangeCursors()

            'Bottone Help su Tool Bar
            ToolStripDropDownButtonHelp.ImageTransparentColor = Color.Empty
            ToolStripDropDownButtonHelp.Image = th.Help_Icon_16
        End If

        Return True
    End Function

    ''' <summary>
    ''' Hook for a derived control to add schemes to ColorSchemes, which Prepare has just replaced
    ''' with an empty collection.
    ''' </summary>
    Public Overridable Sub CreateColorSchemes()
        'in questa funzione è possibile configurare gli schemi di colorazione delle linee
    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        Call Draw(e.Graphics)
    End Sub

    ''' <summary>
    ''' The stored transform is the plain pan and zoom, since DrawTrace restores the matrix it
    ''' changes; MouseDown inverts it for hit testing.
    ''' </summary>
    Public Sub Draw(ByVal gr As Graphics)
        gr.Clear(Color.White)
        DrawPlanControl(gr, PanX, PanY, ScaleFactor)
        Transform = gr.Transform
    End Sub

    ''' <summary>
    ''' Uses the pan and zoom passed in, not the fields. The negative y scale makes model y point
    ''' up: with Zoom 2, PanX 100 and PanY 300, the model point (10, 20) lands at screen (120, 260).
    ''' </summary>
    Public Sub DrawPlanControl(ByVal gr As Graphics, ByVal PanX As Single, ByVal PanY As Single, ByVal Zoom As Single)

        gr.ResetTransform()
        gr.TranslateTransform(PanX, PanY) 'riposiziona il grafico
        gr.ScaleTransform(Zoom, -Zoom) 'modificata direzione asse y  -zoom (origine in alto)

        ' Any exception is logged and not rethrown, so a bad trace cuts short the rest of this
        ' paint without breaking the paint handler.
        Try
            'disegna le linee fondazione
            DrawFoundation(gr, model, 1, Zoom)

            'disegna le linee spessore
            Call DrawTrace(gr)

        Catch ex As Exception
            Call BaseLyr.Logger.Log(ex.ToString(), BaseLyr.DebugLevel.Low, False)
        End Try
    End Sub

    ''' <summary>
    ''' Works in two passes: first every trace polygon is filled, then labels are drawn, so no later
    ''' fill can cover a label. The label pass reads the ScaleFactor field, which matches Zoom when
    ''' DrawPlanControl is called from Draw.
    ''' </summary>
    Public Sub DrawTrace(ByVal gr As Graphics)
        Dim c As Color

        For Each w As Wall In model.Elements.Walls
            If w.Id > 0 Then
                For Each tr As Trace In w.Traces
                    Dim pts As New List(Of System.Drawing.PointF)

                    ' Only traces on the current level are drawn.
                    If tr.IsInLevel(LevelIndex, False) Then
                        Call GetPointsInPB(tr, pts)
                        ' Sets tr.Brush, which the fill on the next line uses.
                        Call AdoptForTrace(tr, c)
                        gr.FillPolygon(tr.Brush, pts.ToArray)
                        ' Strokes only the two long sides: points 0–1 are side B and points 2–3
                        ' are side A, as GetPointsInPB builds them, so the end edges have no
                        ' outline.
                        gr.DrawLine(Pens.Black, pts(0), pts(1))
                        gr.DrawLine(Pens.Black, pts(2), pts(3))
                    End If
                Next
            End If
        Next

        Dim mx As Drawing2D.Matrix

        For Each w As Wall In model.Elements.Walls
            If w.Id > 0 Then
                ' Saves the pan and zoom matrix so it can be put back once this wall's labels are
                ' drawn.
                mx = gr.Transform
                ' The scale is prepended, so it cancels the zoom and the y flip; labels are then
                ' placed in pixels from the pan origin, which is why DrawFoundationId multiplies
                ' by ScaleFactor and negates y.
                gr.ScaleTransform(1 / ScaleFactor, -1 / ScaleFactor)

                For Each tr As Trace In w.Traces
                    Dim pts As New List(Of System.Drawing.PointF)

                    If tr.IsInLevel(LevelIndex, False) Then
                        Call GetPointsInPB(tr, pts)
                        Call DrawFoundationId(gr, Me.GetFoundationText(tr), pts, ScaleFactor)
                    End If
                Next

                ' Graphics keeps its own matrix after this assignment, so mx can be disposed.
                gr.Transform = mx
                mx.Dispose()
            End If
        Next
    End Sub

    ''' <summary>
    ''' For each trace on the current level that has a foundation, fills the foundation outline and
    ''' strokes its long sides. Traces with a Format keep the faint BlanchedAlmond fill (alpha 40)
    ''' with light grey edges; only traces without a Format ask AdoptForFoundation for colours.
    ''' </summary>
    Friend Sub DrawFoundation(ByVal gr As Graphics, ByVal model As Model, ByVal level As Single, ByVal ScaleFactor As Single)
        For Each w As Wall In model.Elements.Walls
            If w.Id > 0 Then
                For Each tr As Trace In w.Traces
                    If tr.Foundation IsNot Nothing AndAlso tr.IsInLevel(LevelIndex, False) Then
                        Dim p0_, p1_ As New Vector3F
                        Dim Pts As New List(Of System.Drawing.PointF)

                        'Se la linea di spessore ha una lista di linee fondazione 
                        'disegniamole nel piano
                        Dim FoundationBrush As SolidBrush = New SolidBrush(System.Drawing.Color.FromArgb(40, System.Drawing.Color.BlanchedAlmond.R, System.Drawing.Color.BlanchedAlmond.G, System.Drawing.Color.BlanchedAlmond.B))
                        Dim FoundationPen As Pen = New Pen(System.Drawing.Brushes.LightGray, 1)
                        If tr.Format Is Nothing Then
                            ' The originals are kept so they can be disposed only if
                            ' AdoptForFoundation replaced them; the base implementation always
                            ' does.
                            Dim oldBrush As SolidBrush = FoundationBrush
                            Dim oldPen As Pen = FoundationPen
                            AdoptForFoundation(tr.Foundation, FoundationBrush, FoundationPen)
                            If oldBrush IsNot FoundationBrush Then oldBrush.Dispose()
                            If oldPen IsNot FoundationPen Then oldPen.Dispose()
                        End If

                        Call GetPointsInPB_LF(tr.Foundation, Pts)
                        gr.FillPolygon(FoundationBrush, Pts.ToArray)
                        gr.DrawLine(FoundationPen, Pts(0), Pts(1))
                        gr.DrawLine(FoundationPen, Pts(2), Pts(3))
                        ' A brush and a pen are created for every trace, so both are disposed
                        ' here, inside the loop.
                        FoundationBrush.Dispose()
                        FoundationPen.Dispose()
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Draws a text label at the centroid of pts over a white ellipse. It runs with the zoom
    ''' cancelled, so model coordinates are multiplied by ScaleFactor and y is negated. For a
    ''' 4-character label, wt = 4·18·3/4 = 54 and the left edge sits 27 (half of wt) left of the
    ''' centroid; y sits 9 above it with height 18, so the ellipse is centred on the text in both
    ''' directions.
    ''' </summary>
    Private Sub DrawFoundationId(ByVal gr As Graphics, ByVal s As String, ByVal pts As List(Of System.Drawing.PointF), ByVal ScaleFactor As Single)
        If ShowLinesID = False Then Exit Sub
        Dim lblFontSize As Single = 18
        ' The font size is 18 model units turned into pixels, so labels grow and shrink with the
        ' zoom.
        Dim lblFont As New Font("Segoe UI", (lblFontSize * ScaleFactor), FontStyle.Bold, GraphicsUnit.Pixel, CType(0, Byte))

        Dim v2fc As New Vector2FCollection
        For Each pt As PointF In pts
            v2fc.Add(New Vector2F(pt))
        Next

        ' If no centre can be found, nothing is drawn, but the font is still disposed below.
        Dim V2F As Vector2F = GCentre(v2fc)
        If (V2F IsNot Nothing) Then
            Dim pc As PointF = V2F.GetAsPointF
            Dim x As Single = pc.X - Convert.ToSingle(s.Length()) * lblFontSize / 8 * 3
            Dim y As Single = pc.Y + lblFontSize / 2
            Dim wt As Single = Convert.ToSingle(s.Length()) * lblFontSize / 4 * 3
            Dim hg As Single = lblFontSize

            gr.FillEllipse(Brushes.White, ScaleFactor * x, -ScaleFactor * y, ScaleFactor * wt, ScaleFactor * hg)
            ' Text is anchored at the centroid using the imported sfCenter format.
            gr.DrawString(s, lblFont, Brushes.Black, ScaleFactor * pc.X, -ScaleFactor * pc.Y, sfCenter)
        End If
        lblFont.Dispose()
    End Sub

    ''' <summary>
    ''' Appends the four plan corners of a trace's thickness outline in global x/y, so callers pass
    ''' an empty list. The two end points are moved across the wall (DirZ) by the side offsets from
    ''' GetOffset and along the wall (DirX) by the DeltaEx lengths. The order is B start, B end, A
    ''' end, A start. Example: Middle plumbing, thickness 30, DirZ (0,1), DirX (1,0), ends (0,0) and
    ''' (100,0), zero deltas → (0,15), (100,15), (100,-15), (0,-15).
    ''' </summary>
    Public Shared Sub GetPointsInPB(ByRef Trace As Trace, ByRef pts As List(Of System.Drawing.PointF))
        Dim p0, p1 As Vector3F
        ' The start and end points are converted from wall-local to global coordinates; only X and
        ' Y are kept.
        p0 = Trace.ConvertToGlobal(New TDBPoint(Trace.pt1.X, Trace.pt1.Y, 0, False))
        p1 = Trace.ConvertToGlobal(New TDBPoint(Trace.pt2.X, Trace.pt2.Y, 0, False))

        Dim dir_ As Vector3F = Trace.wall.GetReferenceSystem.DirZ
        Dim dirx As Vector3F = Trace.wall.GetReferenceSystem.DirX

        Dim vertex_ As System.Drawing.PointF = New PointF(p0.X, p0.Y)
        vertex_.X = vertex_.X + dir_.X * GetOffset(Trace, False)
        vertex_.Y = vertex_.Y + dir_.Y * GetOffset(Trace, False)
        ' At the start end the extension is subtracted along DirX, pushing the corner back past
        ' the start; at the end it is added.
        vertex_.X = vertex_.X - dirx.X * Trace.DeltaEx1B
        vertex_.Y = vertex_.Y - dirx.Y * Trace.DeltaEx1B
        pts.Add(vertex_)

        vertex_ = New PointF(p1.X, p1.Y)
        vertex_.X = vertex_.X + dir_.X * GetOffset(Trace, False)
        vertex_.Y = vertex_.Y + dir_.Y * GetOffset(Trace, False)
        vertex_.X = vertex_.X + dirx.X * Trace.DeltaEx2B
        vertex_.Y = vertex_.Y + dirx.Y * Trace.DeltaEx2B
        pts.Add(vertex_)

        vertex_ = New PointF(p1.X, p1.Y)
        vertex_.X = vertex_.X + dir_.X * GetOffset(Trace, True)
        vertex_.Y = vertex_.Y + dir_.Y * GetOffset(Trace, True)
        vertex_.X = vertex_.X + dirx.X * Trace.DeltaEx2A
        vertex_.Y = vertex_.Y + dirx.Y * Trace.DeltaEx2A
        pts.Add(vertex_)

        vertex_ = New PointF(p0.X, p0.Y)
        vertex_.X = vertex_.X + dir_.X * GetOffset(Trace, True)
        vertex_.Y = vertex_.Y + dir_.Y * GetOffset(Trace, True)
        vertex_.X = vertex_.X - dirx.X * Trace.DeltaEx1A
        vertex_.Y = vertex_.Y - dirx.Y * Trace.DeltaEx1A
        pts.Add(vertex_)
    End Sub

    ''' <summary>
    ''' Builds the foundation outline the same way but uses the wider GetOffset_LF sides. Each end
    ''' extension is shifted by that end's A–B extension difference per unit of foundation width,
    ''' times how far the foundation side sits past the trace side. Example: LeftOrInternal,
    ''' thickness 30, no contact width (so 70), DeltaEx1A 10, DeltaEx1B 0 → dcap_A = 10/70; B start
    ''' extension = 0 − (10/70)·20 ≈ −2.86 and A start extension = 10 − (10/70)·(−20) ≈ 12.86.
    ''' </summary>
    Private Shared Sub GetPointsInPB_LF(ByRef lf As LineFoundation, ByRef pts As List(Of System.Drawing.PointF))
        Dim p0 As Vector3F = lf.Trace.ConvertToGlobal(New TDBPoint(lf.p0.X, lf.p0.Y, 0, False))
        Dim p1 As Vector3F = lf.Trace.ConvertToGlobal(New TDBPoint(lf.p1.X, lf.p1.Y, 0, False))

        Dim dir_ As Vector3F = lf.Wall.GetReferenceSystem.DirZ
        Dim dirx As Vector3F = lf.Wall.GetReferenceSystem.DirX

        'offset di posizione della linea di fondazione rispetto allo spessore
        Dim offsetBaseA As Single = GetOffset_LF(lf.Trace, True)
        Dim offsetBaseB As Single = GetOffset_LF(lf.Trace, False)
        Dim offsetTopA As Single = GetOffset(lf.Trace, True)
        Dim offsetTopB As Single = GetOffset(lf.Trace, False)
        'delta orizzontale tra le due linee
        Dim delta_basea_topa As Single = offsetBaseA - offsetTopA
        Dim delta_baseb_topb As Single = offsetBaseB - offsetTopB
        'spessore dello spessore
        Dim th As Single = 0
        Dim GeoBContact As Single = lf.GetGeoBContact()
        If lf.Trace.Format IsNot Nothing Then th = lf.Trace.Format.Thickness
        ' A zero contact width falls back to thickness + 40, the same width GetOffset_LF builds
        ' from its default overhang of 20 on each side.
        If GeoBContact = 0 Then GeoBContact = th + 40  'default a 20+coppella
        Dim dcap_A As Single = (lf.Trace.DeltaEx1A - lf.Trace.DeltaEx1B) / GeoBContact  'sporgenza per unità di spessore
        Dim dcap_B As Single = (lf.Trace.DeltaEx2A - lf.Trace.DeltaEx2B) / GeoBContact  'sporgenza per unità di spessore

        Dim vertex_ As System.Drawing.PointF = New PointF(p0.X, p0.Y)
        vertex_.X = vertex_.X + dir_.X * offsetBaseB
        vertex_.Y = vertex_.Y + dir_.Y * offsetBaseB
        vertex_.X = vertex_.X - dirx.X * (lf.Trace.DeltaEx1B - dcap_A * delta_baseb_topb)
        vertex_.Y = vertex_.Y - dirx.Y * (lf.Trace.DeltaEx1B - dcap_A * delta_baseb_topb)
        pts.Add(vertex_)

        vertex_ = New PointF(p1.X, p1.Y)
        vertex_.X = vertex_.X + dir_.X * offsetBaseB
        vertex_.Y = vertex_.Y + dir_.Y * offsetBaseB
        vertex_.X = vertex_.X + dirx.X * (lf.Trace.DeltaEx2B - dcap_B * delta_baseb_topb)
        vertex_.Y = vertex_.Y + dirx.Y * (lf.Trace.DeltaEx2B - dcap_B * delta_baseb_topb)
        pts.Add(vertex_)

        vertex_ = New PointF(p1.X, p1.Y)
        vertex_.X = vertex_.X + dir_.X * offsetBaseA
        vertex_.Y = vertex_.Y + dir_.Y * offsetBaseA
        vertex_.X = vertex_.X + dirx.X * (lf.Trace.DeltaEx2A - dcap_B * delta_basea_topa)
        vertex_.Y = vertex_.Y + dirx.Y * (lf.Trace.DeltaEx2A - dcap_B * delta_basea_topa)
        pts.Add(vertex_)

        vertex_ = New PointF(p0.X, p0.Y)
        vertex_.X = vertex_.X + dir_.X * offsetBaseA
        vertex_.Y = vertex_.Y + dir_.Y * offsetBaseA
        vertex_.X = vertex_.X - dirx.X * (lf.Trace.DeltaEx1A - dcap_A * delta_basea_topa)
        vertex_.Y = vertex_.Y - dirx.Y * (lf.Trace.DeltaEx1A - dcap_A * delta_basea_topa)
        pts.Add(vertex_)
    End Sub

    ''' <summary>
    ''' Returns the distance along DirZ from the trace's reference line to side A (isLeft) or side
    ''' B. Plumbing says whether the reference line is on the A face, in the middle or on the B
    ''' face. Side B minus side A always equals the thickness, except for other plumbing values,
    ''' which give 0 for both sides. A missing Format counts as zero thickness. Example:
    ''' RightOrExternal with thickness 30 → A = −30, B = 0.
    ''' </summary>
    Friend Shared Function GetOffset(ByVal t As Trace, ByVal isLeft As Boolean) As Single
        Dim Plumb As TDBDrawingTool.PlumbingType = t.Plumbing
        Dim th As Single = 0
        If t.Format IsNot Nothing Then th = t.Format.Thickness
        If isLeft = True Then
            Select Case Plumb
                Case TDBDrawingTool.PlumbingType.LeftOrInternal
                    Return 0
                Case TDBDrawingTool.PlumbingType.Middle
                    Return -th / 2
                Case TDBDrawingTool.PlumbingType.RightOrExternal
                    Return -th
                Case Else
                    Return 0
            End Select
        Else
            Select Case Plumb
                Case TDBDrawingTool.PlumbingType.LeftOrInternal
                    Return th
                Case TDBDrawingTool.PlumbingType.Middle
                    Return th / 2
                Case TDBDrawingTool.PlumbingType.RightOrExternal
                    Return 0
                Case Else
                    Return 0
            End Select
        End If
    End Function

    ''' <summary>
    ''' Same as GetOffset, but for the foundation, which is GeoBContact wide and overhangs the trace
    ''' by coppella = (GeoBContact − thickness)/2 on each side. t.Foundation must be set. Example:
    ''' contact 70, thickness 30 → coppella 20; LeftOrInternal gives A = −20 and B = 50; Middle
    ''' gives ±35.
    ''' </summary>
    Friend Shared Function GetOffset_LF(ByVal t As Trace, ByVal isLeft As Boolean) As Single
        Dim Plumb As TDBDrawingTool.PlumbingType = t.Plumbing
        Dim GeoBContact As Single = t.Foundation.GetGeoBContact()
        Dim coppella As Single
        Dim th As Single = 0
        If t.Format IsNot Nothing Then th = t.Format.Thickness
        ' A zero contact width means an overhang of 20 on each side.
        If GeoBContact = 0 Then
            coppella = 20 'default a 20
            GeoBContact = th + 2 * coppella
        Else
            coppella = ((GeoBContact - th) / 2)
        End If
        ' Distance from the reference face to the far edge of the foundation: thickness plus one
        ' overhang.
        Dim back_Y As Single = th + coppella
        If isLeft = True Then
            Select Case Plumb
                Case TDBDrawingTool.PlumbingType.LeftOrInternal
                    Return -coppella
                Case TDBDrawingTool.PlumbingType.Middle
                    Return -GeoBContact / 2
                Case TDBDrawingTool.PlumbingType.RightOrExternal
                    Return -back_Y
                Case Else
                    Return 0
            End Select
        Else
            Select Case Plumb
                Case TDBDrawingTool.PlumbingType.LeftOrInternal
                    Return back_Y
                Case TDBDrawingTool.PlumbingType.Middle
                    Return GeoBContact / 2
                Case TDBDrawingTool.PlumbingType.RightOrExternal
                    Return coppella
                Case Else
                    Return 0
            End Select
        End If
    End Function

    ''' <summary>
    ''' Fits the plan extents of all walls into the picture box at 80% of the tighter axis and
    ''' centres them. Example: box 800×600, extents x 0–400 and y 0–100 → zx 2, zy 6, scale 1.6,
    ''' centre (200,50), PanX 80, PanY 380, which puts (200,50) at pixel (400,300).
    ''' </summary>
    Public Sub ZoomAll()
        Dim view As New TDBView(0, 0, 100, 100)
        Call Me.ComputeExtension(view)
        Dim dx As Single = view.Extension.XExtent()
        Dim dy As Single = view.Extension.YExtent()
        Dim xc As Single = dx / 2 + view.Extension.XMin
        Dim yc As Single = dy / 2 + view.Extension.YMin

        Dim scale As Single
        Dim zx As Single = PictureBox1.Width / dx
        Dim zy As Single = PictureBox1.Height / dy
        If zx > zy Then scale = zy * 0.8
        If zx <= zy Then scale = zx * 0.8
        ' Zero-size extents make the division infinite or NaN, and the scale then falls back to 1.
        If Single.IsInfinity(scale) Or Single.IsNaN(scale) Then
            scale = 1
        End If
        ScaleFactor = scale
        PanX = PictureBox1.Width / 2 - scale * xc
        ' A plus sign, because the y axis is flipped in DrawPlanControl.
        PanY = PictureBox1.Height / 2 + scale * yc

        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Every wall with a positive Id adds its plan extension, whatever the current level.
    ''' </summary>
    Public Sub ComputeExtension(ByRef view As TDBView)
        view.Extension.Reset()
        Dim p1x, p1y, p2x, p2y As Single

        For Each w As Wall In model.Elements.Walls
            If w.Id > 0 Then
                w.GetWallPlanExtension(p1x, p1y, p2x, p2y)
                view.Extension.Include(p1x, p2x)
                view.Extension.Include(p1y, p2y)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Zooms about the point (x, y), given in picture-box pixels, by 3/2 for a positive delta and
    ''' 2/3 otherwise, and shifts the pan so that point stays fixed. Example: PanX 100, x 300, zoom
    ''' in → dx 100, PanX 0; the model point that was 200/S from the origin now lands at 1.5S·200/S
    ''' = 300.
    ''' </summary>
    Public Sub PlanViewMouseWheel(ByVal x As Single, ByVal y As Single, ByVal delta As Int32)
        Dim mult As Single
        If delta > 0 Then
            mult = 3 / 2
        Else
            mult = 2 / 3
        End If
        Me.ScaleFactor *= mult

        Dim X0 As Single = PanX
        Dim Y0 As Single = PanY
        Dim dx As Single = (x - X0) * (mult - 1)
        Dim dy As Single = (y - Y0) * (mult - 1)

        PanX -= dx
        PanY -= dy
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Scales so that Radius model units span the smaller side of the client area, and puts p at
    ''' its centre. Example: 400×300 and Radius 50 → scale 6; p (10,20) → PanX 140, PanY 270, so p
    ''' lands at pixel (200,150).
    ''' </summary>
    Public Sub Centre(ByVal Radius As Single, ByVal p As Vector2F)
        Dim realsize As Single = UtilBase.Min(PictureBox1.ClientRectangle.Width, PictureBox1.ClientRectangle.Height)
        ScaleFactor = realsize / Radius
        PanX = ScaleFactor * -p.X + PictureBox1.ClientRectangle.Width * 0.5
        PanY = ScaleFactor * p.Y + PictureBox1.ClientRectangle.Height * 0.5
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' A middle button press with PanAllowed starts a pan. Any other press, once a paint has
    ''' happened, is a selection: the click is mapped back to model coordinates and every trace is
    ''' deselected. Then, in each wall, the first trace on the current level with a foundation whose
    ''' outline contains the click gets PostLineClick.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseDown
        If PanAllowed AndAlso e.Button = MouseButtons.Middle Then
            PictureBox1.Cursor = CustomCursors.CursorHand
            Me.PanOriginX = e.X
            Me.PanOriginY = e.Y
        ElseIf Transform IsNot Nothing Then
            ' The stored matrix is cloned before Invert so the saved paint transform is not
            ' changed.
            Dim mx As Drawing2D.Matrix = Me.Transform.Clone
            mx.Invert()
            Dim p As System.Drawing.PointF() = {New System.Drawing.PointF(e.X, e.Y)}
            mx.TransformPoints(p)

            ' Clearing first means a click on empty space leaves nothing selected.
            For Each w As Wall In model.Elements.Walls
                If w.Id > 0 Then
                    For Each t As Trace In w.Traces
                        t.Selected = False
                    Next
                End If
            Next

            For Each w As Wall In model.Elements.Walls
                If w.Id > 0 Then
                    For Each t As Trace In w.Traces
                        If t.Foundation IsNot Nothing AndAlso t.IsInLevel(LevelIndex, True) AndAlso CheckIfLineFoundationIsSelectable(model, t, p(0)) Then
                            Call PostLineClick(t, e.Button)
                            ' Leaves only this wall's trace loop, so traces in other walls are
                            ' still tested.
                            Exit For
                        End If
                    Next
                End If
            Next
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Tests the click against the trace's thickness outline from GetPointsInPB, not against the
    ''' foundation outline.
    ''' </summary>
    Private Function CheckIfLineFoundationIsSelectable(ByRef model As Model, ByRef tr As Trace, ByRef p As System.Drawing.PointF) As Boolean
        Dim pts As New List(Of System.Drawing.PointF)()
        Call PlanControl2.GetPointsInPB(tr, pts)
        If IsInterior(pts.ToArray, p) Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub PictureBox1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseDoubleClick
    End Sub

    ''' <summary>
    ''' While the middle button is held and panning is allowed, each move adds the distance from the
    ''' last position to the pan and then makes the current position the new origin, so the pan
    ''' follows the pointer step by step.
    ''' </summary>
    Private Sub PictureBox1_MouseMove(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseMove
        PictureBox1.Cursor = Cursors.Arrow
        If PanAllowed AndAlso e.Button = MouseButtons.Middle Then
            PictureBox1.Cursor = CustomCursors.CursorHand
            PanX += (e.X - Me.PanOriginX)
            PanY += e.Y - Me.PanOriginY
            Me.PanOriginX = e.X
            Me.PanOriginY = e.Y
            PictureBox1.Refresh()
        End If
    End Sub

    Private Sub PictureBox1_MouseUp(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseUp
        PictureBox1.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Default drawing flags for derived controls: the active line, the line and the foundation are
    ''' shown; frames are hidden.
    ''' </summary>
    Public Overridable Sub PrepareDrawLines(ByRef show_active_line As Boolean, ByRef show_active_frame As Boolean,
                                            ByRef showLine As Boolean, ByRef showFrame As Boolean, ByRef showFoundation As Boolean)
        show_active_line = True
        show_active_frame = False
        showLine = True
        showFrame = False
        showFoundation = True
    End Sub

    ''' <summary>
    ''' Decides in Prepare whether the label toggle button is shown.
    ''' </summary>
    Public Overridable Function ShowIdButton() As Boolean
        Return True
    End Function

    Public Overridable Function GetPlanLineText(ByVal pl As TDBPlanLine) As String
        Return ""
    End Function

    ''' <summary>
    ''' Gives the label text DrawTrace draws for each trace. The base returns an empty string, so
    ''' labels and their ellipses have zero width until a derived control overrides this.
    ''' </summary>
    Public Overridable Function GetFoundationText(ByVal tr As Trace) As String
        Return ""
    End Function

    ''' <summary>
    ''' Chooses the colours for a plan line. With no schemes, or with schemes but none current, the
    ''' fill is grey (darker when selected) and the text background is white. With a current scheme
    ''' the fill comes from the scheme (its alternate colour when selected) and the text background
    ''' matches it. The pen is always a clone of the stock black pen, not the shared pen itself.
    ''' </summary>
    Public Overridable Sub AdoptPlanLine(ByVal pl As TDBPlanLine, ByRef TextBkColor As Color)
        If (ColorSchemes Is Nothing OrElse ColorSchemes.Count = 0) Then
            pl.Adopt(CType(Pens.Black.Clone(), Pen), 1, False, -1)
            If pl.Selected Then
                pl.Adopt(Brushes.DarkGray)
            Else
                pl.Adopt(Brushes.LightGray)
            End If
            TextBkColor = Color.White
        ElseIf (CurrentColorScheme IsNot Nothing) Then
            Dim c As Color
            If pl.Selected Then
                c = CurrentColorScheme.GetAltColor(pl.Trace)
            Else
                c = CurrentColorScheme.GetColor(pl.Trace)
            End If
            pl.Adopt(CType(Pens.Black.Clone(), Pen), 1, False, -1)
            pl.Adopt(New SolidBrush(c))
            TextBkColor = c
        Else
            pl.Adopt(CType(Pens.Black.Clone(), Pen), 1, False, -1)
            If pl.Selected Then
                pl.Adopt(Brushes.DarkGray)
            Else
                pl.Adopt(Brushes.LightGray)
            End If
            TextBkColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Same rules as AdoptPlanLine, applied to a trace; the brush it sets is the one DrawTrace
    ''' fills with.
    ''' </summary>
    Public Overridable Sub AdoptForTrace(ByVal trace As Trace, ByRef TextBkColor As Color)
        If (ColorSchemes Is Nothing OrElse ColorSchemes.Count = 0) Then
            trace.Adopt(CType(Pens.Black.Clone(), Pen), 1, False, -1)
            If trace.Selected Then
                trace.Adopt(Brushes.DarkGray)
            Else
                trace.Adopt(Brushes.LightGray)
            End If
            TextBkColor = Color.White
        ElseIf (CurrentColorScheme IsNot Nothing) Then
            Dim c As Color
            If trace.Selected Then
                c = CurrentColorScheme.GetAltColor(trace)
            Else
                c = CurrentColorScheme.GetColor(trace)
            End If
            trace.Adopt(CType(Pens.Black.Clone(), Pen), 1, False, -1)
            trace.Adopt(New SolidBrush(c))
            TextBkColor = c
        Else
            trace.Adopt(CType(Pens.Black.Clone(), Pen), 1, False, -1)
            If trace.Selected Then
                trace.Adopt(Brushes.DarkGray)
            Else
                trace.Adopt(Brushes.LightGray)
            End If
            TextBkColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Always hands back a new brush and pen, which the caller disposes. With no schemes both are
    ''' light grey; otherwise the edges are black and the fill is the scheme colour (alternate when
    ''' selected), or light grey when no scheme is current.
    ''' </summary>
    Public Overridable Sub AdoptForFoundation(ByVal lf As LineFoundation, ByRef brush As SolidBrush, ByRef pen As Pen)
        If (ColorSchemes Is Nothing OrElse ColorSchemes.Count = 0) Then
            brush = New SolidBrush(Color.LightGray)
            pen = New Pen(Brushes.LightGray, 1)
        ElseIf (CurrentColorScheme IsNot Nothing) Then
            Dim c As Color
            If lf.Selected Then
                c = CurrentColorScheme.GetAltColor(lf.Trace)
            Else
                c = CurrentColorScheme.GetColor(lf.Trace)
            End If

            pen = New Pen(Brushes.Black, 1)
            brush = New SolidBrush(c)
        Else
            pen = New Pen(Brushes.Black, 1)
            brush = New SolidBrush(Color.LightGray)
        End If
    End Sub

    ''' <summary>
    ''' The trace is marked selected before the event, so handlers and the next paint see it as
    ''' selected.
    ''' </summary>
    Public Overridable Sub PostLineClick(ByVal line As Trace, ByVal buttons As MouseButtons)
        line.Selected = True
        RaiseEvent PlanLineClick(Me, line, buttons)
    End Sub

    Public Overridable Sub PostLineDoubleClick(ByVal line As TDBPlanLine, ByVal buttons As MouseButtons)
        line.Selected = True
        RaiseEvent PlanLineDoubleClick(Me, line, buttons)
    End Sub
#End Region

#Region "Gestione Elevazione"
    Public ReadOnly Property LevelIndex() As Int32
        Get
            Return level_index
        End Get
    End Property

    ''' <summary>
    ''' Opens a level picker with every level enabled, placed under the button. The button is
    ''' disabled until the panel closes, so only one panel exists at a time; the panel is also kept
    ''' in PBLevelsMenu, which the close handlers clear.
    ''' </summary>
    Private Sub tsbPlanLevel_Click(sender As Object, e As EventArgs) Handles tsbPlanLevel.Click
        Dim showLevel(0 To model.Levels.Count - 1) As Boolean
        For i As Int32 = 0 To model.Levels.Count - 1
            showLevel(i) = True
        Next
        SelectLevelPanel = New SelectLevelPanel(model, LevelIndex, showLevel)
        If SelectLevelPanel IsNot Nothing Then
            tsbPlanLevel.Enabled = False
            Me.Controls.Add(SelectLevelPanel)
            SelectLevelPanel.Location = New Point(tsbPlanLevel.Bounds.Left + 25, tsbPlanLevel.Owner.Bottom)
            SelectLevelPanel.Size = New Size(300, 300)
            SelectLevelPanel.BringToFront()
            PBLevelsMenu = SelectLevelPanel
        End If
    End Sub

    ''' <summary>
    ''' Closing without a choice leaves the level as it was.
    ''' </summary>
    Private Sub SelectLevelPanelClose() Handles SelectLevelPanel.ClickOnClose
        PBLevelsMenu = Nothing
        SelectLevelPanel.Dispose()
        tsbPlanLevel.Enabled = True
    End Sub


    ''' <summary>
    ''' This event keeps the panel open; the plan is redrawn at the new level and focus returns to
    ''' the control.
    ''' </summary>
    Private Sub SelectLevelPanelClick(ByVal level As Int32) Handles SelectLevelPanel.LevelSelected
        GoToLevel(level)
        Me.Refresh()
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Like SelectLevelPanelClick, but also disposes the panel and re-enables its button.
    ''' </summary>
    Private Sub SelectLevelPanelClickAndClose(ByVal level As Int32) Handles SelectLevelPanel.LevelSelectedAndClose
        PBLevelsMenu = Nothing
        GoToLevel(level)
        SelectLevelPanel.Dispose()
        tsbPlanLevel.Enabled = True
        Me.Refresh()
        Me.Focus()
    End Sub

    ''' <summary>
    ''' The level is not range-checked and must be a valid index. The button caption shows that
    ''' level's elevation in the model's current units. Nothing is redrawn here; callers refresh.
    ''' </summary>
    Public Sub GoToLevel(ByVal level As Int32)
        level_index = level
        tsbPlanLevel.Text = UtilBase.FormatUnits(model.Levels.TDBFloorLevelCollection(LevelIndex).Level, DimensionalFiguresLibrary.dfLen, model.CurrentUnits)
    End Sub

#End Region

    Private Sub ToolStripButton14_Click_1(sender As Object, e As EventArgs) Handles ToolStripButton14.Click
        ZoomAll()
    End Sub


    Private Sub ToolStripButton8_Click(sender As Object, e As EventArgs) Handles ToolStripButton8.Click
        ShowLinesID = Not ShowLinesID
        ToolStripButton8.Checked = ShowLinesID
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Hides the scheme controls when there are no schemes. Otherwise it rebuilds the drop-down and
    ''' tags each item with its scheme, so the click handler can read the scheme back. The caption
    ''' shows the current scheme, or a localized prompt when none is current.
    ''' </summary>
    Private Sub prepare_color_scheme_ui()
        If ColorSchemes Is Nothing OrElse ColorSchemes.Count = 0 Then
            ToolStripSeparator1.Visible = False
            lblColorScheme.Visible = False
            tsbColorScheme.Visible = False
        Else
            ToolStripSeparator1.Visible = True
            lblColorScheme.Visible = True
            tsbColorScheme.Visible = True

            tsbColorScheme.DropDownItems.Clear()
            For Each pcs As PlanColorScheme In ColorSchemes
                Dim ts As ToolStripItem = tsbColorScheme.DropDownItems.Add(pcs.Name, pcs.Image())
                ts.ImageTransparentColor = Color.Magenta
                ts.ImageScaling = ToolStripItemImageScaling.None
                ts.Tag = pcs
            Next
            If CurrentColorScheme Is Nothing Then
                tsbColorScheme.Text = Language.GetFromDictionary("PlanControl", "PlanControl_Msg001")
                tsbColorScheme.Image = Nothing
                tsbColorScheme.ImageTransparentColor = Color.Magenta
                tsbColorScheme.ImageScaling = ToolStripItemImageScaling.None
            Else
                tsbColorScheme.Text = CurrentColorScheme.Name
                tsbColorScheme.Image = CurrentColorScheme.Image()
                tsbColorScheme.ImageTransparentColor = Color.Magenta
                tsbColorScheme.ImageScaling = ToolStripItemImageScaling.None
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the scheme back from the item's Tag, rebuilds the caption, redraws and then notifies
    ''' listeners.
    ''' </summary>
    Private Sub tsbColorScheme_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles tsbColorScheme.DropDownItemClicked
        CurrentColorScheme = DirectCast(e.ClickedItem.Tag, PlanColorScheme)
        prepare_color_scheme_ui()
        Me.Refresh()
        RaiseEvent ToolStripDropDownButton1(Me, CurrentColorScheme)
    End Sub

    ''' <summary>
    ''' Call this after changing ColorSchemes; it makes the first scheme current and rebuilds the
    ''' drop-down.
    ''' </summary>
    Public Sub ColorSchemesUpdated()
        If ColorSchemes IsNot Nothing AndAlso ColorSchemes.Count > 0 Then CurrentColorScheme = ColorSchemes.PlanColorSchemeCollection(0)
        prepare_color_scheme_ui()
    End Sub

    Public Sub ColorSchemeUpdated_and_SelectLastColorScheme()
        ' Selects the last scheme only when there are at least two; with exactly one, the current
        ' scheme stays as it was.
        If ColorSchemes IsNot Nothing AndAlso ColorSchemes.Count > 1 Then CurrentColorScheme = ColorSchemes.PlanColorSchemeCollection(ColorSchemes.Count - 1)
        prepare_color_scheme_ui()
    End Sub

    Private Sub ManualeTeoricoGeoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ManualeTeoricoGeoToolStripMenuItem.Click
        BaseLyr.BaseMain.ShowTeoricoManualGeo(1)
    End Sub

    Private Sub ManualeUtenteGeoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ManualeUtenteGeoToolStripMenuItem.Click
        BaseLyr.BaseMain.ShowUserManualGeo(1)
    End Sub
End Class
