' Keeps a coordinate side panel in step with the current selection and tool mode.
' SetFormatForObjects and ShowControlForPointDisp fill the format or displacement editors from the
' selected objects, and SetCreate and SetEdit set the prompt labels. Disable followed by Enable
' rebuilds the edit tool buttons from Purpose, ModelSelector.ElementInEdit,
' utility.PreFilterContext and utility.modeOfUseCurrent. The tool handlers write
' utility.modeOfUseCurrent and repaint, so that shared mode and the buttons' Checked state have to
' stay in agreement. Collapse buttons shrink each section down to its header strip or restore it.
Imports _3DMCore
Imports BaseLyr
Imports ModelManagement

Partial Public Class CoordinateContainerControl2
    Inherits UserControl

    ''' <summary>
    ''' With objs left as Nothing, only the format input and the two tool strips are enabled. A
    ''' non-null list must hold at least one item, because First() is read for both the reference
    ''' format and the type dispatch.
    ''' </summary>
    Public Sub SetFormatForObjects(Optional objs As List(Of Object) = Nothing)
        CFormatInput1.Enabled = True
        ToolStripAllineamentiPilastro.Enabled = True
        ToolStripAllineamentiTrave.Enabled = True
        Dim mixedFormats As Boolean = False
        If objs IsNot Nothing Then
            ' Formats are compared by reference with IsNot, so two distinct format objects with
            ' equal content still count as mixed. For example, three traces that share one format
            ' instance go to SetFormatFromFilter, while two traces holding separate instances go
            ' to SetFormatVariuos.
            Dim fc As PastableFormat = objs.First().Format
            For Each c In objs
                If c.Format IsNot fc Then
                    mixedFormats = True
                    Exit For
                End If
            Next

            ' The branch is chosen from the exact runtime type of the first item only, and the
            ' rest of the list is assumed to match. A subclass of these types matches no branch,
            ' so nothing beyond the enabling above happens.
            If objs.First().GetType() Is GetType(Trace) Then
                If mixedFormats = False Then
                    SetFormatFromFilter(_3DMCore.formatType.Trace, fc, False, False, False, False)
                Else
                    SetFormatVariuos(_3DMCore.formatType.Trace)
                End If
            ElseIf objs.First().GetType Is GetType(SimpleBody) Then
                If mixedFormats = False Then
                    SetFormatFromFilter(_3DMCore.formatType.SIMPLEBODY, fc, False, False, False, False)
                Else
                    SetFormatVariuos(_3DMCore.formatType.SIMPLEBODY)
                End If
            ElseIf objs.First().GetType Is GetType(TDBGeometryFrame) Then
                If mixedFormats = False Then
                    ' objs is a List(Of Object), so Column is late-bound. Its value on the first
                    ' frame picks the column or beam format type, even when the list mixes columns
                    ' and beams.
                    If objs.First().Column Then
                        SetFormatFromFilter(_3DMCore.formatType.TDBGFRAME_COLUMN, fc, False, False, False, False)
                    Else
                        SetFormatFromFilter(_3DMCore.formatType.TDBGFRAME_BEAM, fc, False, False, False, False)
                    End If
                Else
                    If objs.First().Column Then
                        SetFormatVariuos(_3DMCore.formatType.TDBGFRAME_COLUMN)
                    Else
                        SetFormatVariuos(_3DMCore.formatType.TDBGFRAME_BEAM)
                    End If
                End If
            ElseIf objs.First().GetType Is GetType(TDBPointLoad) Then
                If mixedFormats = False Then
                    ' A displacement point load gets no format when the formats are not mixed. Its
                    ' editing goes through ShowControlForPointDisp instead.
                    If Not CType(objs.First(), TDBPointLoad).IsDisp() Then
                        SetFormatFromFilter(_3DMCore.formatType.TDBPOINTLOAD, fc, False, False, False, False)
                    End If
                Else
                    SetFormatVariuos(_3DMCore.formatType.TDBPOINTLOAD)
                End If
            ElseIf objs.First().GetType Is GetType(TDBGeometryRegion) Then
                ' Geometry regions reuse the Trace format type rather than a type of their own.
                If mixedFormats = False Then
                    SetFormatFromFilter(_3DMCore.formatType.Trace, fc, False, False, False, False)
                Else
                    SetFormatVariuos(_3DMCore.formatType.Trace)
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' The typed For Each casts every item to TDBPointLoad, so the list must contain only point
    ''' loads. The first displacement found drives the editor, and EditPointDisp and EditFormato are
    ''' shown as alternatives, never together.
    ''' </summary>
    Public Sub ShowControlForPointDisp(tdbps As List(Of Object))
        Dim tdbp As TDBPointLoad = Nothing
        For Each tdbp1 As TDBPointLoad In tdbps
            If tdbp1.IsDisp Then
                tdbp = tdbp1
                Exit For
            End If
        Next
        EditPointDisp.Visible = tdbp IsNot Nothing
        EditFormato.Visible = tdbp Is Nothing
        If tdbp IsNot Nothing Then
            ' SuspendEvent is raised while the unit box and combo are filled and lowered
            ' afterwards, the same bracket the constructor uses around InitializeComponent.
            SuspendEvent = True
            UnitsControl1.PrepareLen(model, UnitsControl.ValidationType.Positive, 0.0F, 1.0F, "", Nothing, Nothing)
            UnitsControl1.SetUnits(model.UnitSets.FindLen("cm"))
            UnitsControl1.Assign(tdbp.Value, True, 6)
            ComboBox1.Items.Clear()
            For Each Condition As _3DMCore.LoadCondition In model.Elements.LoadConditions
                ' Only conditions of type Displacement or UserDisplacement are offered, and the
                ' load's own condition is then selected among them.
                If Condition.ConditionType = LoadCondition.TypeCodeEnum.Displacement Or Condition.ConditionType = LoadCondition.TypeCodeEnum.UserDisplacement Then
                    ComboBox1.Items.Add(Condition)
                End If
            Next
            ComboBox1.SelectedItem = tdbp.LoadCondition
            SuspendEvent = False
        End If

    End Sub

    ''' <summary>
    ''' Title text is replaced only when a non-empty title is passed, otherwise the previous label
    ''' text stays.
    ''' </summary>
    Public Sub SetSize(sc As SplitContainer, sp As SplitterPanel, title As String)
        ShowTitle()
        If title <> "" Then
            ToolStripLabel1.Text = title
        End If

        ' The panel width is 50 plus the widths of all title strip items, with a floor of 375, and
        ' the splitter is placed so that the right panel gets that width. Example: items of 120
        ' and 80 give 250, which is raised to 375, so a 1200-wide client puts the splitter at 825.
        Dim w = 50
        For Each tsi As ToolStripItem In ToolStripTitolo.Items
            w += tsi.Width
        Next
        If w < 375 Then
            w = 375
        End If
        sc.SplitterDistance = sc.ClientSize.Width - w
        SplitPanel = sp
    End Sub

    Public Sub SetCreate()

        ' The prompt labels depend only on the global mode. Any mode not listed clears both
        ' labels, so stale text from an earlier mode does not remain.
        Select Case utility.modeOfUseCurrent
            Case ModeOfUseEnum.draw_Wall_Plane
                Label2.Text = lang3dm.Language.GetFromDictionary("TDBDrawingToolPBFramePlane", "TDBDrawingToolPBFramePlane_Msg003")
                Label3.Text = ""
            Case ModeOfUseEnum.design_Wall
                Label2.Text = lang3dm.Language.GetFromDictionary("TDBDrawingToolPBFramePlane", "TDBDrawingToolPBFramePlane_Msg003")
                Label3.Text = lang3dm.Language.GetFromDictionary("TDBDrawingToolPBFramePlane", "TDBDrawingToolPBFramePlane_Msg004")

            Case ModeOfUseEnum.modeGenerateSimpleBody,
                 ModeOfUseEnum.create_BeamPlane,
                 ModeOfUseEnum.create_ColumnPlane,
                 ModeOfUseEnum.create_FrameLevels,
                 ModeOfUseEnum.create_ColumnLevels,
                 ModeOfUseEnum.SetMeshSection

                Label2.Text = lang3dm.Language.GetFromDictionary("TDBDrawingTool", "TDBDrawingTool_Msg002")
                Label3.Text = ""
            Case Else
                Label2.Text = ""
                Label3.Text = ""
        End Select
    End Sub
    Public Sub SetEdit()
        Label2.Text = lang3dm.Language.GetFromDictionary("CoordinateContainerControl", "CoordinateContainerControl_Msg008")
    End Sub

    Public Sub SetIcon(tsmi As ToolStripMenuItem)
        Me.ToolStripLabel1.ImageTransparentColor = tsmi.ImageTransparentColor
        Me.ToolStripLabel1.Image = tsmi.Image
        Me.ToolStripLabel1.ImageScaling = ToolStripItemImageScaling.None
    End Sub

    Public Sub SetIcon(button As ToolStripButton)
        Me.ToolStripLabel1.ImageTransparentColor = button.ImageTransparentColor
        Me.ToolStripLabel1.Image = button.Image
        Me.ToolStripLabel1.ImageScaling = ToolStripItemImageScaling.None
    End Sub

    Public Sub ShowTitle()
        ToolStripTitolo.Visible = True
    End Sub
    Public Sub HideTitle()
        ToolStripTitolo.Visible = False
    End Sub

    ''' <summary>
    ''' The typed loop requires every item in EditToolstripButtons to be a ToolStripButton. Enable
    ''' only turns buttons on and never hides them, so Disable must run first to clear buttons left
    ''' over from an earlier element.
    ''' </summary>
    Public Sub Disable()
        EditSimpleBody.Visible = False
        EditPanel.Visible = False
        For Each tsb As ToolStripButton In EditToolstripButtons.Items
            tsb.Checked = False
            tsb.Enabled = False
            tsb.Visible = False
        Next
    End Sub
    Public Sub Enable()
        Select Case Me.Purpose
            Case PurposeType.NewInput
                ' For new input, the four extra buttons are shown only in the create_FloorPlane
                ' and create_ColumnLevels modes.
                If utility.modeOfUseCurrent = ModeOfUseEnum.create_FloorPlane Or utility.modeOfUseCurrent = ModeOfUseEnum.create_ColumnLevels Then
                    ToolStripButtonAllineamentoSolaioX.Visible = True
                    ToolStripButtonAllineamentoSolaioY.Visible = True
                    ToolStripButtonAllineamentoDoppioX.Visible = True
                    ToolStripButtonAllineamentoDoppioY.Visible = True
                End If
            Case PurposeType.Edit
                EditPanel.Visible = True
                If TypeOf ModelManagement.ModelSelector.ElementInEdit Is TDBGeometryRegion Then
                    ' Region tools appear only in the WallRegion pre-filter context. Move and copy
                    ' are offered only for openings or mesh conditioners, and each Checked flag
                    ' mirrors the active mode, so the button for the running tool stays pressed.
                    If utility.PreFilterContext = BaseMain.PreFilterContextEnum.WallRegion Then
                        EditRectangleButton.Visible = True
                        EditRectangleButton.Enabled = True
                        EditRectangleButton.Checked = utility.modeOfUseCurrent = ModeOfUseEnum.StrechObjectRect
                        EditPolylineButton.Visible = True
                        EditPolylineButton.Enabled = True
                        EditPolylineButton.Checked = utility.modeOfUseCurrent = ModeOfUseEnum.StrechPolyObject
                        MoveButton.Visible = (CType(ModelManagement.ModelSelector.ElementInEdit, TDBGeometryRegion).IsOpening() Or CType(ModelManagement.ModelSelector.ElementInEdit, TDBGeometryRegion).IsMeshConditioner())
                        MoveButton.Enabled = (CType(ModelManagement.ModelSelector.ElementInEdit, TDBGeometryRegion).IsOpening() Or CType(ModelManagement.ModelSelector.ElementInEdit, TDBGeometryRegion).IsMeshConditioner())
                        MoveButton.Checked = utility.modeOfUseCurrent = ModeOfUseEnum.MoveObject
                        CopyButton.Visible = (CType(ModelManagement.ModelSelector.ElementInEdit, TDBGeometryRegion).IsOpening() Or CType(ModelManagement.ModelSelector.ElementInEdit, TDBGeometryRegion).IsMeshConditioner())
                        CopyButton.Enabled = (CType(ModelManagement.ModelSelector.ElementInEdit, TDBGeometryRegion).IsOpening() Or CType(ModelManagement.ModelSelector.ElementInEdit, TDBGeometryRegion).IsMeshConditioner())
                        CopyButton.Checked = utility.modeOfUseCurrent = ModeOfUseEnum.CopyObject
                    End If
                ElseIf TypeOf ModelManagement.ModelSelector.ElementInEdit Is TDBGeometryFrame Then
                    ' For frames, single-line edit is withheld only for a column in the WallTrace
                    ' context, and break is withheld for any column. Move and copy are always
                    ' offered.
                    EditSingleLineButton.Visible = Not (utility._PreFilterContext = BaseMain.PreFilterContextEnum.WallTrace And CType(ModelManagement.ModelSelector.ElementInEdit, TDBGeometryFrame).Column)
                    EditSingleLineButton.Enabled = Not (utility._PreFilterContext = BaseMain.PreFilterContextEnum.WallTrace And CType(ModelManagement.ModelSelector.ElementInEdit, TDBGeometryFrame).Column)
                    EditSingleLineButton.Checked = utility.modeOfUseCurrent = ModeOfUseEnum.StrechObject
                    MoveButton.Visible = True
                    MoveButton.Enabled = True
                    MoveButton.Checked = utility.modeOfUseCurrent = ModeOfUseEnum.MoveObject
                    BreakElementButton.Visible = Not CType(ModelManagement.ModelSelector.ElementInEdit, TDBGeometryFrame).Column
                    BreakElementButton.Enabled = Not CType(ModelManagement.ModelSelector.ElementInEdit, TDBGeometryFrame).Column
                    BreakElementButton.Checked = utility.modeOfUseCurrent = ModeOfUseEnum.BreakObject
                    CopyButton.Visible = True
                    CopyButton.Enabled = True
                    CopyButton.Checked = utility.modeOfUseCurrent = ModeOfUseEnum.CopyObject
                ElseIf TypeOf ModelManagement.ModelSelector.ElementInEdit Is Trace Then
                    ' Traces get tools only in the WallTrace context, and copy is forced off
                    ' there.
                    If utility.PreFilterContext = BaseMain.PreFilterContextEnum.WallTrace Then
                        EditSingleLineButton.Visible = True
                        EditSingleLineButton.Enabled = True
                        EditSingleLineButton.Checked = utility.modeOfUseCurrent = ModeOfUseEnum.StrechObject

                        MoveButton.Visible = True
                        MoveButton.Enabled = True
                        MoveButton.Checked = utility.modeOfUseCurrent = ModeOfUseEnum.MoveObject

                        BreakElementButton.Visible = True
                        BreakElementButton.Enabled = True
                        BreakElementButton.Checked = utility.modeOfUseCurrent = ModeOfUseEnum.BreakObject

                        CopyButton.Visible = False
                        CopyButton.Enabled = False
                        CopyButton.Checked = False
                    End If
                ElseIf TypeOf ModelManagement.ModelSelector.ElementInEdit Is SimpleBody Then
                    EditSimpleBody.Visible = True
                    Dim s As SimpleBody = CType(ModelManagement.ModelSelector.ElementInEdit, SimpleBody)
                    ' The four extra buttons need a four-node body that passes IsRectangle with
                    ' tolerance 0.01. Rectangle and polyline editing need exactly one selected
                    ' element.
                    If s.nNodes = 4 AndAlso s.IsRectangle(0.01F) Then
                        ToolStripButtonAllineamentoSolaioX.Visible = True
                        ToolStripButtonAllineamentoSolaioY.Visible = True
                        ToolStripButtonAllineamentoDoppioX.Visible = True
                        ToolStripButtonAllineamentoDoppioY.Visible = True
                    Else
                        ToolStripButtonAllineamentoSolaioX.Visible = False
                        ToolStripButtonAllineamentoSolaioY.Visible = False
                        ToolStripButtonAllineamentoDoppioX.Visible = False
                        ToolStripButtonAllineamentoDoppioY.Visible = False
                    End If
                    EditRectangleButton.Visible = (ModelManagement.ModelSelector.ElementsSelected.Count = 1)
                    EditRectangleButton.Enabled = (ModelManagement.ModelSelector.ElementsSelected.Count = 1)
                    EditRectangleButton.Checked = utility.modeOfUseCurrent = ModeOfUseEnum.StrechObjectRect
                    EditPolylineButton.Visible = (ModelManagement.ModelSelector.ElementsSelected.Count = 1)
                    EditPolylineButton.Enabled = (ModelManagement.ModelSelector.ElementsSelected.Count = 1)
                    EditPolylineButton.Checked = utility.modeOfUseCurrent = ModeOfUseEnum.StrechPolyObject
                ElseIf ModelManagement.ModelSelector.ElementInEdit Is Nothing Then
                    ' With nothing in edit, the mode falls back to SelectByClick and the other
                    ' controls are hidden, so no edit tool stays active without a target.
                    utility.modeOfUseCurrent = ModeOfUseEnum.SelectByClick
                    ShowAllControls(False)
                End If
                EditPanel.AutoSize = True
        End Select
        ' These two sections are set to AutoSize whatever the purpose is, which undoes any earlier
        ' collapse.
        EditAllineamenti.AutoSize = True
        EditPointDisp.AutoSize = True
    End Sub

    ''' <summary>
    ''' In Edit, SetElementInEdit runs between Disable and Enable so that Enable reads the current
    ''' element in edit. NewInput needs no refresh.
    ''' </summary>
    Public Sub CheckEnable()
        Disable()
        Select Case Purpose
            Case PurposeType.NewInput
            Case PurposeType.Edit
                ModelManagement.ModelSelector.SetElementInEdit()
        End Select
        Enable()
    End Sub


    Public Sub UpdateButtonsState()
        Disable()
        Enable()
    End Sub

    Private Sub UpdateSimpleButtons()
        ' Visibility here depends only on Purpose, so all seven buttons are shown in Edit mode
        ' whatever the element.
        MoveButton.Visible = Purpose = PurposeType.Edit
        RotateButton.Visible = Purpose = PurposeType.Edit
        EditSingleLineButton.Visible = Purpose = PurposeType.Edit
        EditPolylineButton.Visible = Purpose = PurposeType.Edit
        EditRectangleButton.Visible = Purpose = PurposeType.Edit
        BreakElementButton.Visible = Purpose = PurposeType.Edit
        CopyButton.Visible = Purpose = PurposeType.Edit
        TwoTympanumButton.Visible = False
    End Sub

    ''' <summary>
    ''' Left insert points flip the X sign. Example: CurrentDimensionX 300 with UpLeft returns -300,
    ''' and with UpRight returns 300.
    ''' </summary>
    Public Function GetDimensionX() As Single
        Dim sign As Integer = 1
        If InsertPoint = InsertPointType.UpLeft Or InsertPoint = InsertPointType.DownLeft Then
            sign = -1
        End If
        Return CurrentDimensionX * sign
    End Function

    Public Function GetDimensionY() As Single
        Dim sign As Integer = 1
        ' Down insert points flip the Y sign, so DownLeft negates both X and Y while UpRight
        ' negates neither.
        If InsertPoint = InsertPointType.DownLeft Or InsertPoint = InsertPointType.DownRight Then
            sign = -1
        End If
        Return CurrentDimensionY * sign
    End Function
    Private Sub ToolStripButton8_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        ' Closing notifies the disposal first, then hides the container, then clears the
        ' selection.
        utility.CoordinateContainerDisposed()
        utility.HideCoordinateContainer()
        ModelManagement.ModelSelector.Unselect()
    End Sub
    Private Sub CFormatInput1_ValueChanged() Handles CFormatInput1.ValueChanged
        ' Templates are applied only outside NewInput. Each selection group that is not empty
        ' receives the same format read from CFormatInput1.
        If Purpose <> PurposeType.NewInput Then
            If utility.traceSelected.Count > 0 Then
                TraceOperations.ApplyTemplate(CFormatInput1.GetFormat())
            End If
            If utility.TDBRegionSelected.Count > 0 Then
                RegionOperations.ApplyTemplate(CFormatInput1.GetFormat())
            End If
            If utility.floorSelected.Count > 0 Then
                SimpleBodyOperations.ApplyTemplate(CFormatInput1.GetFormat())
            End If
            If utility.GframeSelected.Count > 0 Then
                GFrameOperations.ApplyTemplate(CFormatInput1.GetFormat())
            End If
            If utility.PointLoadSelected.Count > 0 Then
                PointLoadOperations.ApplyTemplate(CFormatInput1.GetFormat())
            End If
            ' Colors are recomputed only when the view is colored by format, because other color
            ' criteria do not depend on the format that just changed.
            If utility._frm.ColorCriterion = TDB.ColorCriteria.Format Then
                utility.SetColorCriterion(TDB.ColorCriteria.Format, False)
            End If
            utility._frm.ExPictureBox1.Refresh()
        End If
    End Sub
    Private Sub CFormatInput2_ValueChanged() Handles CFormatInput2.ValueChanged
        Select Case Purpose
        End Select
    End Sub

    Private Sub ToolStripButton13_Click(sender As Object, e As EventArgs)
        OpenFileDialog1.ShowDialog()
    End Sub

    Public Sub New()
        ' The images are assigned before InitializeComponent. SuspendEvent stays raised through
        ' InitializeComponent and InitDictionary and is lowered only when setup ends.
        Plumbing_In = My.Resources.Resources.sm_plumbing_in
        Plumbing_Out = My.Resources.Resources.sm_plumbing_out
        Plumbing_Middle = My.Resources.Resources.sm_plumbing_middle
        Plumbing_Left = My.Resources.Resources.sm_plumbing_left
        Plumbing_Center = My.Resources.Resources.sm_plumbing_center
        Plumbing_Right = My.Resources.Resources.sm_plumbing_right
        Redux = My.Resources.sm_updown111
        Expand = My.Resources.sm_updown111
        SuspendEvent = True
        InitializeComponent()
        ToolStripTitolo.Renderer = New FENSALIXTitleToolStripRenderer
        InitDictionary()
        SuspendEvent = False
    End Sub

    ''' <summary>
    ''' The button and its menu item share this handler. DeactiveEditButtons skips the clicked
    ''' button, so the toggle in MoveTool flips that button's own prior state.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles MoveButton.Click, SpostaToolStripMenuItem.Click
        DeactiveEditButtons(MoveButton)
        MoveTool()
    End Sub

    Private Sub MoveTool()
        ' Unchecking returns the mode to SelectByClick. Every change ends with a repaint so the
        ' view shows the new mode.
        MoveButton.Checked = Not MoveButton.Checked
        If MoveButton.Checked Then
            utility.modeOfUseCurrent = ModeOfUseEnum.MoveObject
        Else
            utility.modeOfUseCurrent = ModeOfUseEnum.SelectByClick
        End If
        utility.UpdatePictureBox()
    End Sub

    Private Sub CopyButton_Click(sender As Object, e As EventArgs) Handles CopyButton.Click
        DeactiveEditButtons(CopyButton)
        CopyTool()
    End Sub

    Private Sub CopyTool()
        CopyButton.Checked = Not CopyButton.Checked
        If CopyButton.Checked Then
            utility.modeOfUseCurrent = ModeOfUseEnum.CopyObject
        Else
            utility.modeOfUseCurrent = ModeOfUseEnum.SelectByClick
            ' Leaving copy mode also clears ModelDesigner's temporary nodes so they are not left
            ' on screen.
            ModelDesigner.ClearTempNodes()
        End If
        utility.UpdatePictureBox()
    End Sub


    Private Sub ToolStripButton9_Click(sender As Object, e As EventArgs) Handles EditSingleLineButton.Click, EditaLineaSingolaToolStripMenuItem.Click
        DeactiveEditButtons(EditSingleLineButton)
        ActivateEditSingleTool()
    End Sub

    Private Sub ToolStripButton16_Click(sender As Object, e As EventArgs) Handles EditPolylineButton.Click, EditaPolilineaToolStripMenuItem.Click
        DeactiveEditButtons(EditPolylineButton)
        ActivateEditPolyTool()
    End Sub

    Private Sub ToolStripButton17_Click_1(sender As Object, e As EventArgs) Handles EditRectangleButton.Click, EditaRettangoloToolStripMenuItem.Click
        DeactiveEditButtons(EditRectangleButton)
        ActivateEditRectangleTool()
    End Sub

    ''' <summary>
    ''' Only the Checked flags are cleared, and the passed button is left as it is. Callers rely on
    ''' this and then toggle the passed button themselves.
    ''' </summary>
    Public Sub DeactiveEditButtons(b As ToolStripButton)
        For Each tsb As ToolStripButton In EditToolstripButtons.Items
            If b IsNot tsb Then
                tsb.Checked = False
            End If
        Next
    End Sub
    Private Sub ActivateEditSingleTool()
        EditSingleLineButton.Checked = Not EditSingleLineButton.Checked
        If EditSingleLineButton.Checked Then
            utility.modeOfUseCurrent = ModeOfUseEnum.StrechObject
        Else
            utility.modeOfUseCurrent = ModeOfUseEnum.SelectByClick
        End If
        utility.UpdatePictureBox()
    End Sub

    Private Sub ActivateEditPolyTool()
        EditPolylineButton.Checked = Not EditPolylineButton.Checked
        If EditPolylineButton.Checked Then
            utility.modeOfUseCurrent = ModeOfUseEnum.StrechPolyObject
        Else
            utility.modeOfUseCurrent = ModeOfUseEnum.SelectByClick
            If utility.floorSelected IsNot Nothing AndAlso utility.floorSelected.Count > 0 Then
                Enable()
                ShowTexture(utility.floorSelected(0))
                SimpleBodyPropertyUserControl1.Init(utility.floorSelected(0), utility._frm)
            End If
        End If
        utility.UpdatePictureBox()
    End Sub

    Private Sub ActivateEditRectangleTool()
        EditRectangleButton.Checked = Not EditRectangleButton.Checked
        If EditRectangleButton.Checked Then
            utility.modeOfUseCurrent = ModeOfUseEnum.StrechObjectRect
        Else
            ' This mirrors the polyline case: leaving rectangle editing with a floor selected
            ' reshows that floor's buttons, texture and properties.
            utility.modeOfUseCurrent = ModeOfUseEnum.SelectByClick
            If utility.floorSelected IsNot Nothing AndAlso utility.floorSelected.Count > 0 Then
                Enable()
                ShowTexture(utility.floorSelected(0))
                SimpleBodyPropertyUserControl1.Init(utility.floorSelected(0), utility._frm)
            End If

        End If
        utility.UpdatePictureBox()
    End Sub

    Private Sub ToolStripButton5_Click(sender As Object, e As EventArgs) Handles ToolStripButton5.Click
        ' The section counts as collapsed when its height equals its header strip. It expands to a
        ' fixed height, which is the double height when CFormatInput2 is visible.
        If EditFormato.Height > ToolStrip3.Height Then
            ToolStripButton5.Image = Expand
            EditFormato.Height = ToolStrip3.Height
        Else
            ToolStripButton5.Image = Redux
            EditFormato.Height = If(CFormatInput2.Visible, FormatFrameDoubleHeight, FormatFrameStandardHeight)
        End If
    End Sub

    Private Sub ToolStripButton27_Click(sender As Object, e As EventArgs) Handles ToolStripButton27.Click
        If EditPanel.Height > ToolStrip5.Height Then
            ' AutoSize is switched off before the height is set, because an auto-sized panel would
            ' resize itself back to fit its content. Expanding turns AutoSize back on instead of
            ' using a fixed height.
            EditPanel.AutoSize = False
            ToolStripButton27.Image = Expand
            EditPanel.Height = ToolStrip5.Height
        Else
            ToolStripButton27.Image = Redux
            EditPanel.AutoSize = True
        End If
    End Sub

    Private Sub ToolStripButton1_Click_1(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        ' This follows the same collapse rule as EditPanel, using ToolStrip6 as the header height.
        If EditAllineamenti.Height > ToolStrip6.Height Then
            EditAllineamenti.AutoSize = False
            ToolStripButton1.Image = Expand
            EditAllineamenti.Height = ToolStrip6.Height
        Else
            ToolStripButton1.Image = Redux
            EditAllineamenti.AutoSize = True
        End If
    End Sub

    Private Sub ToolStripButton2_Click_1(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        ' This follows the same collapse rule, using ToolStrip1 as the header height for the
        ' displacement section.
        If EditPointDisp.Height > ToolStrip1.Height Then
            EditPointDisp.AutoSize = False
            ToolStripButton2.Image = Expand
            EditPointDisp.Height = ToolStrip1.Height
        Else
            ToolStripButton2.Image = Redux
            EditPointDisp.AutoSize = True
        End If
    End Sub

    ''' <summary>
    ''' Shows the format and edit sections and sizes the format section with the same height rule as
    ''' its expand button.
    ''' </summary>
    Private Sub SetStandardView(Optional ByVal CFormatInput2_Visible As Boolean = False)
        EditFormato.Visible = True
        EditPanel.Visible = True
        EditFormato.Height = If(CFormatInput2_Visible, FormatFrameDoubleHeight, FormatFrameStandardHeight)
    End Sub



    ''' <summary>
    ''' These three handlers run on MouseDown rather than Click and each passes its own button to
    ''' ToolStripButtonSelect.
    ''' </summary>
    Private Sub ToolStripButton3_MouseDown(sender As Object, e As MouseEventArgs) Handles ToolStripButtonAllineamentoSx.MouseDown
        ToolStripButtonSelect(ToolStripButtonAllineamentoSx)
    End Sub

    Private Sub ToolStripButton18_MouseDown(sender As Object, e As MouseEventArgs) Handles ToolStripButtonAllineamentoMidle.MouseDown
        ToolStripButtonSelect(ToolStripButtonAllineamentoMidle)
    End Sub

    Private Sub ToolStripButton56_MouseDown(sender As Object, e As MouseEventArgs) Handles ToolStripButtonAllineamentoDx.MouseDown
        ToolStripButtonSelect(ToolStripButtonAllineamentoDx)
    End Sub
End Class
