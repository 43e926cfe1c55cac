' A user control that draws one floor plan per model level in a picture box; it pans with the
' middle mouse button, zooms with the wheel and turns clicks into plan-line selections. Prepare
' must run first: it builds the PlanControlUtility, the ExPictureBox and the plan collection,
' shows level 0 and fills the colour schemes through the overridable CreateColorSchemes. Painting
' is handed to PC_Utility.Draw together with the control itself, while ScaleFactor, PanX and PanY
' are the view state that zoom and pan change here. Clicks are mapped back into plan coordinates
' through the inverse of the plan's TransformMatrix and reported through the PlanLineClick and
' PlanLineDoubleClick events. Subclasses adjust texts, colours and flags through the Overridable
' members.
Imports BaseLyr
Imports ThemeManagementUI

Public Class PlanControl
    Public model As Model
    Public _plan As TDBPlan
    Dim level_index As Integer
    ''' <summary>
    ''' Screen pixels per plan unit, as computed by ZoomAll and Centre and multiplied by the wheel
    ''' zoom step.
    ''' </summary>
    Public ScaleFactor As Single = 1.0F
    ''' <summary>
    ''' Mouse position at the previous middle-button event, so each move pans only by the distance
    ''' since that event.
    ''' </summary>
    Public PanOriginX As Single = 0.0F
    Public PanOriginY As Single = 0.0F
    ''' <summary>
    ''' Screen offset of the view; ZoomAll and Centre add +y·ScaleFactor to PanY, so plan y grows
    ''' upward while screen y grows downward.
    ''' </summary>
    Public PanX As Single = 0.0F
    Public PanY As Single = 0.0F
    ''' <summary>
    ''' Set by Prepare; when False a middle-button press falls through to line hit-testing instead
    ''' of starting a pan.
    ''' </summary>
    Public PanAllowed As Boolean
    Public ShowLinesID As Boolean

    Public WithEvents SelectLevelPanel As SelectLevelPanel
    Public Event PlanLineClick(ByVal sender As Object, ByVal line As TDBPlanLine, ByVal buttons As System.Windows.Forms.MouseButtons)
    Public Event PlanLineDoubleClick(ByVal sender As Object, ByVal line As TDBPlanLine, ByVal buttons As System.Windows.Forms.MouseButtons)
    Public Event ToolStripDropDownButton1(ByVal sender As Object, ByVal CurrentColorSchemes As PlanColorScheme)


    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitDictionary()
        ' The theme swaps in its own icons; assigning Nothing to ImageTransparentColor gives
        ' Color.Empty, so no colour of the new images is keyed out.
        If ColorManagement.ApplyCustomTheme Then
            Dim ctrl As System.Windows.Forms.Control = Me
            ColorManagement.ApplyThemeToControl(ctrl, False, False)
            Dim Theme = ColorManagement.Theme
            ToolStripLabel3.ImageTransparentColor = Nothing
            ToolStripLabel3.Image = Theme.Plan_Icon_16
            ToolStripButton14.ImageTransparentColor = Nothing
            ToolStripButton14.Image = Theme.Search_Icon_16
            ToolStripButton8.ImageTransparentColor = Nothing
            ToolStripButton8.Image = Theme.ID_Icon
            lblColorScheme.ImageTransparentColor = Nothing
            lblColorScheme.Image = Theme.ViewFillColor_Icon_16
            tsbPlanLevel.ImageTransparentColor = Nothing
            tsbPlanLevel.Image = Theme.DropMenuOpen_Icon_16

        End If

    End Sub

    Private Sub InitDictionary()
        ' Every caption comes from the language dictionary, looked up by form name and control
        ' name.
        lblColorScheme.Text = lang3dm.Language.GetFromDictionary("PlanControl", "lblColorScheme", "Text", "Controls")
        ToolStripButton14.Text = lang3dm.Language.GetFromDictionary("PlanControl", "ToolStripButton14", "Text", "Controls")
        ToolStripButton8.Text = lang3dm.Language.GetFromDictionary("PlanControl", "ToolStripButton8", "Text", "Controls")
        ToolStripLabel3.Text = lang3dm.Language.GetFromDictionary("PlanControl", "ToolStripLabel3", "Text", "Controls")
        ToolStripLabel5.Text = lang3dm.Language.GetFromDictionary("PlanControl", "ToolStripLabel5", "Text", "Controls")
        tsbColorScheme.Text = lang3dm.Language.GetFromDictionary("PlanControl", "tsbColorScheme", "Text", "Controls")
        tsbPlanLevel.Text = lang3dm.Language.GetFromDictionary("PlanControl", "tsbPlanLevel", "Text", "Controls")
    End Sub

    Public ColorSchemes As PlanColorSchemeCollection
    Public CurrentColorScheme As PlanColorScheme
    Public HideVoidLines As Boolean

    Public _Plans As TDBPlanCollection ' una collezione di piani, creata utilizzando la collezione di layers in "MODEL"
    Public ExPictureBox1 As ExPictureBox
    Public PC_Utility As PlanControlUtility

    ''' <summary>
    ''' Returns False when the model yields no plans; in that case the toolbar, the ID button and
    ''' the colour schemes are left unset and ColorSchemes stays Nothing.
    ''' </summary>
    Public Function Prepare(ByVal m As Model, Optional NoToolStrip As Boolean = False, Optional PanAllowed_ As Boolean = True, Optional HideVoidLines_ As Boolean = True) As Boolean
        Me.model = m
        PanAllowed = PanAllowed_
        HideVoidLines = HideVoidLines_
        ' The utility has to exist before CreatePlans, and UpdateFromModel has to run before any
        ' plan is activated with SetPlan.
        PC_Utility = New PlanControlUtility(m, Me)
        ExPictureBox1 = New ExPictureBox
        _Plans = PC_Utility.CreatePlans(ExPictureBox1)
        PC_Utility.UpdateFromModel()
        'gestisco il primo piano nella catena
        If Plans.Count > 0 Then
            _plan = PC_Utility.SetPlan(Plans(0))
        End If
        'pulisco le proprietà della linea
        If Not Plan Is Nothing Then
            Plan.UnhighlightAll()
            Plan.UnselectAll()
        End If
        If Plans.Count = 0 Then
            Return False
        End If
        ' GoToLevel(0) assigns _plan again from _Plans(0) and also writes the level caption, so
        ' level 0 is the first one shown.
        GoToLevel(0)
        ToolStrip6.Visible = Not NoToolStrip
        ShowLinesID = True
        ToolStripButton8.Visible = ShowIdButton()
        ToolStripButton8.Checked = ShowLinesID
        ColorSchemes = New PlanColorSchemeCollection
        ' Runs after ColorSchemes is created so an override can fill it; the base hook adds
        ' nothing, which hides the scheme controls.
        CreateColorSchemes()
        If ColorSchemes.Count > 0 Then CurrentColorScheme = ColorSchemes(0)
        prepare_color_scheme_ui()


        Return True

    End Function
    ''' <summary>
    ''' Hook for subclasses to add PlanColorScheme entries to ColorSchemes; empty here.
    ''' </summary>
    Public Overridable Sub CreateColorSchemes()

    End Sub

    Private Sub PictureBox1_Paint(sender As Object, e As PaintEventArgs) Handles PictureBox1.Paint
        ' Drawing errors are logged and swallowed so a faulty plan cannot break the paint loop.
        Try
            PC_Utility.Draw(e.Graphics, Me)
        Catch ex As Exception
            Logger.Log(ex.ToString, DebugLevel.Errors, False)
        End Try

    End Sub

    Public Sub ZoomAll()
        Dim MinX As Single, MinY As Single, MaxX As Single, MaxY As Single
        If _plan Is Nothing Then Exit Sub


        _plan.GetDimensions(MinX, MinY, MaxX, MaxY)

        Dim MarginX As Single = MaxX - MinX
        Dim MarginY As Single = MaxY - MinY
        ' A span under 50 units is raised to 50, so a tiny or degenerate plan neither divides by
        ' zero nor zooms in without limit.
        If MarginX < 50 Then MarginX = 50
        If MarginY < 50 Then MarginY = 50

        ' The 0.7 makes the plan fill 70% of the side that limits the scale.
        Dim FactorX As Single = PictureBox1.ClientRectangle.Width / MarginX * 0.7
        Dim FactorY As Single = PictureBox1.ClientRectangle.Height / MarginY * 0.7

        ScaleFactor = UtilBase.Min(FactorX, FactorY)
        ' Example: extents x 0..200, y 0..100 in a 400x300 box give FactorX 1.4 and FactorY 2.1,
        ' so ScaleFactor 1.4; PanX = (400−280)·0.5 = 60 and PanY = 140 + (300−140)·0.5 = 220, so
        ' with screen y = PanY − y·1.4 the plan spans y 80..220, leaving 80 pixels above and
        ' below.
        PanX = -MinX * ScaleFactor + (PictureBox1.ClientRectangle.Width - MarginX * ScaleFactor) * 0.5F
        PanY = MaxY * ScaleFactor + (PictureBox1.ClientRectangle.Height - MarginY * ScaleFactor) * 0.5F
        PictureBox1.Refresh()

    End Sub
    'il nuovo zoom, equivalente al centramento con l'aggiunta
    'della cura della variazione del fattore di scala
    Public Sub PlanViewMouseWheel(x As Single, y As Single, delta As Integer)
        Dim zoomFactor As Single
        Dim newPanX As Single, newPanY As Single
        Dim deltaX As Single, deltaY As Single
        ' 1.5 and 2/3 are inverses, so one step in and one out give back the same scale; a zero
        ' delta counts as zoom-out.
        If delta > 0 Then
            zoomFactor = 1.5F
        Else
            zoomFactor = 2 / 3
        End If
        ScaleFactor *= zoomFactor
        newPanX = PanX
        newPanY = PanY
        ' Keeps the point under the cursor fixed: its offset from the pan grows by zoomFactor, so
        ' the pan moves back by the extra amount. Example: PanX 100, x 200, factor 1.5 gives
        ' deltaX 50, PanX 50, and the old offset 100 becomes 150, landing again at 200.
        deltaX = (x - newPanX) * (zoomFactor - 1.0F)
        deltaY = (y - newPanY) * (zoomFactor - 1.0F)
        PanX -= deltaX
        PanY -= deltaY
        Refresh()
    End Sub
    Public Sub Centre(ByVal Radius As Single, ByVal p As Vector2F)

        ' Radius is mapped onto the shorter client side and p is placed at the centre of the box.
        Dim [Dim] As Single = UtilBase.Min(PictureBox1.ClientRectangle.Width, PictureBox1.ClientRectangle.Height)
        ScaleFactor = [Dim] / Radius
        PanX = ScaleFactor * -p.x + PictureBox1.ClientRectangle.Width * 0.5F
        PanY = ScaleFactor * p.y + PictureBox1.ClientRectangle.Height * 0.5F
        Refresh()

    End Sub

    Private Sub PictureBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseDown

        ' A middle press with panning allowed only records the drag start; every other case
        ' hit-tests lines.
        If PanAllowed AndAlso e.Button = Windows.Forms.MouseButtons.Middle Then
            PictureBox1.Cursor = CustomCursors.CursorHand
            PanOriginX = e.X
            PanOriginY = e.Y
            Exit Sub
        Else
            If _plan IsNot Nothing AndAlso _plan.TransformMatrix IsNot Nothing Then
                ' The matrix is cloned because Invert changes it in place, which would corrupt the
                ' plan's own transform.
                Dim inv_tm As System.Drawing.Drawing2D.Matrix = _plan.TransformMatrix.Clone
                inv_tm.Invert()
                Dim pt() As PointF = {New PointF(e.X, e.Y)}
                inv_tm.TransformPoints(pt)
                _plan.UnselectAll()
                ' PlanLineClick is first raised with Nothing, so listeners see a click on empty
                ' space; a hit then raises it a second time with the line.
                PostLineClick(Nothing, e.Button)
                ' Only the first line in _plan.Lines order whose interior holds the point is
                ' reported.
                For Each pl As TDBPlanLine In _plan.Lines
                    If pl.IsInterior(New TDBPoint(pt(0).X, pt(0).Y, 0.0F, False)) Then
                        PostLineClick(pl, e.Button)
                        Exit For
                    End If
                Next
                Refresh()
            End If
        End If
    End Sub

    Private Sub PictureBox1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseDoubleClick
        ' Same screen-to-plan mapping as a single click, but nothing is raised for a double click
        ' on empty space.
        If _plan IsNot Nothing AndAlso _plan.TransformMatrix IsNot Nothing Then
            Dim inv_tm As System.Drawing.Drawing2D.Matrix = _plan.TransformMatrix.Clone
            inv_tm.Invert()
            Dim pt() As PointF = {New PointF(e.X, e.Y)}
            inv_tm.TransformPoints(pt)
            _plan.UnselectAll()
            For Each pl As TDBPlanLine In _plan.Lines
                If pl.IsInterior(New TDBPoint(pt(0).X, pt(0).Y, 0.0F, False)) Then
                    PostLineDoubleClick(pl, e.Button)
                    Exit For
                End If
            Next
            Refresh()
        End If
    End Sub


    Private Sub PictureBox1_MouseMove(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseMove
        ' The cursor returns to the arrow on every move unless a middle-button pan is in progress.
        PictureBox1.Cursor = Cursors.Arrow

        If PanAllowed AndAlso e.Button = Windows.Forms.MouseButtons.Middle Then
            PictureBox1.Cursor = CustomCursors.CursorHand
            ' Adds only the movement since the last event, then moves the origin forward so the
            ' deltas do not pile up.
            PanX += e.X - PanOriginX
            PanY += e.Y - PanOriginY
            PanOriginX = e.X
            PanOriginY = e.Y
            PictureBox1.Refresh()
        End If

    End Sub

    Private Sub PictureBox1_MouseUp(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseUp
        PictureBox1.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Base defaults for the ByRef drawing flags; subclasses override to show frames or hide
    ''' foundations.
    ''' </summary>
    Public Overridable Sub PrepareDrawLines(ByRef show_active_line As Boolean, ByRef show_active_frame As Boolean, _
                                            ByRef showLine As Boolean, ByRef showFrame As Boolean, ByRef showFoundation As Boolean)
        show_active_line = True
        show_active_frame = False
        showLine = True
        showFrame = False
        showFoundation = True

    End Sub
    Public Overridable Function ShowIdButton() As Boolean
        Return True

    End Function

    Public Overridable Function GetPlanLineText(ByVal pl As TDBPlanLine) As String
        Return ""
    End Function

    Public Overridable Function GetFoundationText(tr As Trace) As String
        Return ""

    End Function
    ''' <summary>
    ''' Three cases: no schemes or no current scheme gives a black outline with dark grey fill when
    ''' selected and light grey otherwise, plus a white text background; with a current scheme the
    ''' fill and text background come from GetAltColor when selected and GetColor otherwise, both
    ''' keyed by the line's trace.
    ''' </summary>
    Public Overridable Sub AdoptPlanLine(ByVal pl As TDBPlanLine, ByRef TextBkColor As Color)
        If ColorSchemes Is Nothing OrElse ColorSchemes.Count = 0 Then
            ' Cloning gives the line its own pen instead of the shared stock Pens.Black.
            pl.Adopt(Pens.Black.Clone, 1.0F, False, -1.0F)
            If pl.Selected Then
                pl.Adopt(Brushes.DarkGray)
            Else
                pl.Adopt(Brushes.LightGray)
            End If
            TextBkColor = Color.White

        Else

            If Not CurrentColorScheme Is Nothing Then
                Dim c As Color
                If pl.Selected Then
                    c = CurrentColorScheme.GetAltColor(pl.Trace)
                Else
                    c = CurrentColorScheme.GetColor(pl.Trace)
                End If
                pl.Adopt(Pens.Black.Clone, 1.0F, False, -1.0F)
                pl.Adopt(New SolidBrush(c))
                TextBkColor = c
            Else
                pl.Adopt(Pens.Black.Clone, 1.0F, False, -1.0F)
                If pl.Selected Then
                    pl.Adopt(Brushes.DarkGray)
                Else
                    pl.Adopt(Brushes.LightGray)
                End If
                TextBkColor = Color.White
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the same colour rules as AdoptPlanLine directly to a Trace.
    ''' </summary>
    Public Overridable Sub AdoptForTrace(ByVal trace As Trace, ByRef TextBkColor As Color)
        If ColorSchemes Is Nothing OrElse ColorSchemes.Count = 0 Then
            trace.Adopt(Pens.Black.Clone, 1.0F, False, -1.0F)
            If trace.Selected Then
                trace.Adopt(Brushes.DarkGray)
            Else
                trace.Adopt(Brushes.LightGray)
            End If
            TextBkColor = Color.White

        Else

            If Not CurrentColorScheme Is Nothing Then
                Dim c As Color
                If trace.Selected Then
                    c = CurrentColorScheme.GetAltColor(trace)
                Else
                    c = CurrentColorScheme.GetColor(trace)
                End If
                trace.Adopt(Pens.Black.Clone, 1.0F, False, -1.0F)
                trace.Adopt(New SolidBrush(c))
                TextBkColor = c
            Else
                trace.Adopt(Pens.Black.Clone, 1.0F, False, -1.0F)
                If trace.Selected Then
                    trace.Adopt(Brushes.DarkGray)
                Else
                    trace.Adopt(Brushes.LightGray)
                End If
                TextBkColor = Color.White
            End If
        End If
    End Sub


    ''' <summary>
    ''' The event fires before Selected is set, so handlers still see the line's earlier state; line
    ''' may be Nothing for a click on empty space.
    ''' </summary>
    Public Overridable Sub PostLineClick(ByVal line As TDBPlanLine, ByVal buttons As System.Windows.Forms.MouseButtons)
        RaiseEvent PlanLineClick(Me, line, buttons)
        If Not line Is Nothing Then line.Selected = True
    End Sub

    ''' <summary>
    ''' Here Selected is set before the event, the opposite order from PostLineClick; line must not
    ''' be Nothing.
    ''' </summary>
    Public Overridable Sub PostLineDoubleClick(ByVal line As TDBPlanLine, ByVal buttons As System.Windows.Forms.MouseButtons)
        line.Selected = True
        RaiseEvent PlanLineDoubleClick(Me, line, buttons)

    End Sub

    Public ReadOnly Property LevelIndex() As Integer
        Get
            Return level_index
        End Get
    End Property

    Public ReadOnly Property Plan() As TDBPlan
        Get
            Return _plan

        End Get
    End Property
    Public ReadOnly Property Plans() As TDBPlanCollection
        Get
            Return _Plans
        End Get
    End Property
    Private Sub tsbPlanLevel_Click(sender As System.Object, e As System.EventArgs) Handles tsbPlanLevel.Click
        ' Every level is passed as visible to the selection panel.
        Dim sv(model.Levels.Count - 1) As Boolean
        For i = 0 To model.Levels.Count - 1
            sv(i) = True
        Next
        SelectLevelPanel = New SelectLevelPanel(model, LevelIndex, sv)
        If Me.SelectLevelPanel Is Nothing = False Then
            ' The button stays disabled while the panel is open, so only one panel exists at a
            ' time; both close handlers enable it again.
            tsbPlanLevel.Enabled = False
            Me.Controls.Add(Me.SelectLevelPanel)
            Me.SelectLevelPanel.Location = New System.Drawing.Point(tsbPlanLevel.Bounds.Left + 25, tsbPlanLevel.Owner.Bottom)
            Me.SelectLevelPanel.Size = New System.Drawing.Size(300, 300)
            Me.SelectLevelPanel.BringToFront()
            ' The open panel is also published on BaseMain.PBLevelsMenu, and both close handlers
            ' reset it to Nothing.
            BaseMain.PBLevelsMenu = SelectLevelPanel
        End If

    End Sub

    Private Sub SelectLevelPanelClose() Handles SelectLevelPanel.ClickOnClose
        BaseMain.PBLevelsMenu = Nothing
        Me.SelectLevelPanel.Dispose()
        tsbPlanLevel.Enabled = True
    End Sub

    Private Sub SelectLevelPanelClickAndClose(level As Integer) Handles SelectLevelPanel.LevelSelectedAndClose
        BaseMain.PBLevelsMenu = Nothing
        ' The level is applied before the panel is disposed, then the control repaints and takes
        ' focus back.
        GoToLevel(level)
        Me.SelectLevelPanel.Dispose()
        tsbPlanLevel.Enabled = True
        Me.Refresh()
        Me.Focus()

    End Sub

    ''' <summary>
    ''' The same index selects both model.Levels and _Plans, so the plans must be in level order; no
    ''' range check is done.
    ''' </summary>
    Public Sub GoToLevel(level As Integer)
        level_index = level
        ' The caption shows the level's elevation formatted in the model's current units.
        tsbPlanLevel.Text = UtilBase.FormatUnits(model.Levels(LevelIndex).Level, DimensionalFiguresLibrary.dfLen, model.CurrentUnits)
        _plan = _Plans(LevelIndex)
        PC_Utility.SetPlan(_plan)

    End Sub
    Private Sub ToolStripButton14_Click_1(sender As System.Object, e As System.EventArgs) Handles ToolStripButton14.Click
        ZoomAll()

    End Sub

    Private Sub ToolStripButton8_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton8.Click
        ' Flips the ID display and keeps the button's checked state in step, then repaints.
        ShowLinesID = Not ShowLinesID
        ToolStripButton8.Checked = ShowLinesID
        Refresh()
    End Sub

    Private Sub prepare_color_scheme_ui()
        ' With no schemes the separator, label and drop-down are all hidden.
        If ColorSchemes Is Nothing OrElse ColorSchemes.Count = 0 Then
            ToolStripSeparator1.Visible = False
            lblColorScheme.Visible = False
            tsbColorScheme.Visible = False
        Else
            ToolStripSeparator1.Visible = True
            lblColorScheme.Visible = True
            tsbColorScheme.Visible = True
            ' The item list is rebuilt from scratch on each call, and each item's Tag holds its
            ' scheme so the click handler can get it back.
            tsbColorScheme.DropDownItems.Clear()
            For Each cs As PlanColorScheme In ColorSchemes
                Dim tsi = tsbColorScheme.DropDownItems.Add(cs.Name, cs.Image)
                tsi.ImageTransparentColor = Color.Magenta
                tsi.ImageScaling = ToolStripItemImageScaling.None
                tsi.Tag = cs
            Next
            ' With schemes but none current, the button shows a dictionary message and no image.
            If CurrentColorScheme Is Nothing Then
                tsbColorScheme.Text = lang3dm.Language.GetFromDictionary("PlanControl", "PlanControl_Msg001")
                tsbColorScheme.Image = Nothing
                tsbColorScheme.ImageTransparentColor = Color.Magenta
                tsbColorScheme.ImageScaling = ToolStripItemImageScaling.None
            Else
                tsbColorScheme.Text = CurrentColorScheme.Name
                tsbColorScheme.Image = CurrentColorScheme.Image
                tsbColorScheme.ImageTransparentColor = Color.Magenta
                tsbColorScheme.ImageScaling = ToolStripItemImageScaling.None
            End If

        End If

    End Sub
    Private Sub tsbColorScheme_DropDownItemClicked(sender As System.Object, e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles tsbColorScheme.DropDownItemClicked
        ' The Tag set in prepare_color_scheme_ui supplies the scheme; the UI is rebuilt and
        ' repainted before the event reports the new scheme.
        CurrentColorScheme = e.ClickedItem.Tag
        prepare_color_scheme_ui()
        Refresh()
        RaiseEvent ToolStripDropDownButton1(Me, CurrentColorScheme)

    End Sub

    ''' <summary>
    ''' Resets the selection to the first scheme; with an empty or missing collection
    ''' CurrentColorScheme is left unchanged and the scheme controls are hidden.
    ''' </summary>
    Public Sub ColorSchemesUpdated()
        If Not ColorSchemes Is Nothing AndAlso ColorSchemes.Count > 0 Then
            CurrentColorScheme = ColorSchemes(0)

        End If
        prepare_color_scheme_ui()
    End Sub

    Public Sub ColorSchemeUpdated_and_SelectLastColorScheme()
        ' With exactly one scheme, that scheme becomes the current one.
        If Not ColorSchemes Is Nothing AndAlso ColorSchemes.Count > 0 Then
            ' Picks the last scheme, e.g. the entry most recently appended to the collection.
            CurrentColorScheme = ColorSchemes(ColorSchemes.Count - 1)

        End If
        prepare_color_scheme_ui()

    End Sub

End Class
