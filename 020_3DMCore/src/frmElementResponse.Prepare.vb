' Prepares the element-response form for one element or for a whole wall. Prepare works out the
' model and reference wall, builds the legend, unit controls, graphs and drawing objects, and
' imports the wall geometry. It then fills the analysis list with executed static analyses,
' restores the last shown analysis step, and passes the element to PrepareFrame, PreparePanel or
' PrepareBody according to its type. Those three methods each make the element current, add its
' response object to SelectedElements, set the view and caption, and collapse the unneeded panes.
' UpdateAllDiagrams then redraws every selected object with the shared DiagramChoice.
Imports BaseLyr
Imports ThemeManagementUI
Imports slvr
Imports Res3dm
Imports lang3dm

Partial Public Class frmElementResponse
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Returns False when neither an element nor a wall is given, when no executed analysis exists,
    ''' or when the current analysis type cannot be shown. With Change set to True, the steps that
    ''' run only once are skipped and their earlier state is reused: flags, mouse mode, drawing
    ''' objects, model import, the analysis list, sliding and step restore.
    ''' </summary>
    Public Function Prepare(ByVal e As WallElement, ByVal ui_ As FormsResponse, Optional ByVal Change As Boolean = False, Optional ByVal ListView As ListView = Nothing, Optional ByVal OnlyForChecker_ As Boolean = False, Optional ByVal ForceWall As Surface = Nothing) As Boolean

        ' Stored before any early return, so ui is set even when preparation fails.
        ui = ui_

        'Pongo a true il flag ShowFrames di default
        Dim Mods As Model
        'Identifico il modello.
        If Not e Is Nothing Then
            Mods = e.model
        ElseIf Not ForceWall Is Nothing Then
            Mods = ForceWall.model
        Else
            ' Neither source is available, so nothing else is initialised.
            ShowMessage.ShowMsg(Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg001"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            Return False
        End If

        trmAuto.Enabled = False
        Label9.Visible = False

        ' ShowFrames is reset on every call, while the ID and legend flags below are reset only on
        ' a first preparation, so user toggles survive a Change call.
        ShowFrames = True
        ' An existing list view is kept when none is passed.
        If Not ListView Is Nothing Then lv = ListView

        If Not Change Then
            ShowElementsID = True
            ShowLegend = True
        End If

        'Imposto la parete da visualizzare (o da fornire) alla geometria della trave
        Dim wl As Surface
        If e Is Nothing Then
            Wall = ForceWall
            wl = Wall
        Else
            ' Frames use their reference wall; panels and bodies use their own Wall.
            If e.Type = ElementType.Frame Then
                wl = DirectCast(e, Frame).GetReferenceWall
            Else
                wl = e.Wall
            End If
            If Not wl Is Nothing = True Then
                'Se non ho riferimenti per wl
            ElseIf DirectCast(e, Frame).GeometryFrame IsNot Nothing = True Then
                ' Falls back to the first afference wall when no reference wall exists; an empty
                ' collection leaves wl as Nothing.
                If DirectCast(e, Frame).GeometryFrame.AfferenceWalls IsNot Nothing = True AndAlso DirectCast(e, Frame).GeometryFrame.AfferenceWalls.Count > 0 Then
                    wl = DirectCast(e, Frame).GeometryFrame.AfferenceWalls.WallCollection(0)
                End If
            End If
            Wall = wl
        End If
        ' The legend is rebuilt on every call: three hatched rectangles coloured with the model's
        ' spring colours C0, C1 and C2.
        Legend = New VLegend
        Legend.SetTitle(Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg002"))
        Legend.Add(Mods.SpringColorC0, Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg041"), Nothing, VLegendBaseItem.LegendItemType.Rectangle, Nothing, 1, True, Drawing2D.HatchStyle.BackwardDiagonal)
        Legend.Add(Mods.SpringColorC1, Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg003"), Nothing, VLegendBaseItem.LegendItemType.Rectangle, Nothing, 1, True, Drawing2D.HatchStyle.BackwardDiagonal)
        Legend.Add(Mods.SpringColorC2, Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg004"), Nothing, VLegendBaseItem.LegendItemType.Rectangle, Nothing, 1, True, Drawing2D.HatchStyle.BackwardDiagonal)
        ' The flag is only ever raised here, so a True from an earlier call persists.
        If OnlyForChecker_ Then OnlyForChecker = True

        ToolStripButton5.Image = My.Resources.cursors_elements
        ToolStripButton5.ImageTransparentColor = Color.White
        ToolStripButton3.Image = My.Resources.cursors_diagram
        ToolStripButton3.ImageTransparentColor = Color.White
        ToolStripButton4.Image = My.Resources.cursors_springs
        ToolStripButton4.ImageTransparentColor = Color.White


        ' Both force fields show values in the model's units and are made read-only.
        UnitsControl9.PrepareForce(Mods, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing)
        UnitsControl10.PrepareForce(Mods, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing)
        UnitsControl9.SetReadOnly(True, False)
        UnitsControl10.SetReadOnly(True, False)
        ComboBox2.SelectedIndex = 0

        ' The list is cleared before refilling so each icon keeps the same index, 0 to 6 in this
        ' order, across repeated calls.
        Me.ImageListCheck.Images.Clear()
        Me.ImageListCheck.Images.Add(My.Resources.an_push)
        Me.ImageListCheck.Images.Add(My.Resources.checker_frame_void)
        Me.ImageListCheck.Images.Add(My.Resources.checker_frame_ok)
        Me.ImageListCheck.Images.Add(My.Resources.checker_frame_no)
        Me.ImageListCheck.Images.Add(My.Resources.checker_void)
        Me.ImageListCheck.Images.Add(My.Resources.checker_ok)
        Me.ImageListCheck.Images.Add(My.Resources.checker_no)
        Me.MouseScale = 1
        Me.DiagramScaleMode = False
        Me.DiagramScalePoint = New Vector2F

        If Change = False Then
            MouseMode = MouseModeEnum.Elements
            Me.update_mousemode_controls()
        End If
        Suspend2 = False

        ' Overall extremes start at zero so they are recomputed for the new element.
        Me.OverallMaximum = 0
        Me.OverallMinimum = 0

        If Change = False Then

            Me.CreateCommonDrawingObjects()
        End If

        If Change = False Then


            ' A frame with no wall that belongs to the 3D modeler is imported on its own, and the
            ' model's first wall becomes the form's Wall with an empty GlobalFrames collection.
            If wl Is Nothing AndAlso DirectCast(e, Frame).Modeler3D Then
                'Frame non 2D
                ImportFrame(DirectCast(e, Frame))
                Wall = Mods.Elements.Walls.WallCollection(0)
                GlobalFrames = New FrameCollection
            ElseIf TypeOf e Is Frame Then
                'Importo la parete che contiene le trave analizzata.
                Call ImportTheModel(wl, e)
            Else
                'Importo la parete che contiene  e gli elementi ad essa relativi
                Call ImportTheModel(wl, Nothing)
            End If

        End If

        If Not Change Then
            ComboBox1.Items.Clear()
            ' Only analyses whose state is not anNotExec are offered; on Change the existing list
            ' is kept.
            For Each Item As AUStatic In Mods.Elements.AUStatics
                If Item.CurrentState <> Analysis.anNotExec Then ComboBox1.Items.Add(Item)
            Next
            If ComboBox1.Items.Count > 0 Then ComboBox1.SelectedIndex = 0
        End If
        ' This check also runs on Change calls, so an emptied list makes preparation fail.
        If ComboBox1.Items.Count = 0 Then
            ShowMessage.ShowMsg(Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg005"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            Return False
        End If

        ' Axis titles append the current unit text in brackets, so the labels follow the model's
        ' unit system.
        Me.CGraphSpring.Prepare(Color.White, Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg006") & " [" & DimensionLen.UnitText(Mods.CurrentUnits, True, False, False, 1) & "]", Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg007") & " [" & DimensionForce.UnitText(Mods.CurrentUnits, True, False, False, 1) & "]", False, False, -1, -1, -1, -1, False, False)
        Me.CGraphCoulomb.Prepare(Color.White, "P [" & DimensionForce.UnitText(Mods.CurrentUnits, True, False, False, 1) & "]", "F [" & DimensionForce.UnitText(Mods.CurrentUnits, True, False, False, 1) & "]", False, False, -1, -1, -1, -1, False, False)

        Me.CGraphHinge2.Prepare(Color.BlanchedAlmond, Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg008"), Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg009") & " [" & DimensionForcePerLen.UnitText(Mods.CurrentUnits, True, False, False, 1) & "]", False, False, -1, -1, -1, -1, False, False)

        Me.CGraphHinge3.Prepare(Color.BlanchedAlmond, Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg010"), Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg011") & " [" & DimensionForcePerLen.UnitText(Mods.CurrentUnits, True, False, False, 1) & "]", False, False, -1, -1, -1, -1, False, False)

        Me.CGraphHingeSum.Prepare(Color.BlanchedAlmond, Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg012"), Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg013") & " [" & DimensionForcePerLen.UnitText(Mods.CurrentUnits, True, False, False, 1) & "]", False, False, -1, -1, -1, -1, False, False)

        If Change = False Then SlidingPanel1.StartSliding()

        If Not Change Then
            ' Restores the previous view: if the current analysis is a StaticAnalysis whose
            ' ParentPush is in the list, that entry is selected and the bar jumps to the stored
            ' step minus one. For example, AUStaticStep 5 gives GoToStep(4), but only when 4 does
            ' not exceed nSteps.
            If Mods.CurrentAn.An IsNot Nothing Then
                If Mods.CurrentAn.An.GetType = GetType(StaticAnalysis) Then
                    If ComboBox1.Items.Contains(DirectCast(Mods.CurrentAn.An, StaticAnalysis).ParentPush) Then
                        If Not e Is Nothing OrElse Not wl Is Nothing Then
                            'Se avevo memorizzato questo elemento e se questo era ancora utilizzabile lo rieseguo
                            ComboBox1.SelectedIndex = ComboBox1.Items.IndexOf(DirectCast(Mods.CurrentAn.An, StaticAnalysis).ParentPush)
                            If Mods.CurrentAn.AUStaticStep - 1 <= Me.CAnalysisBar1.nSteps Then Me.CAnalysisBar1.GoToStep(Mods.CurrentAn.AUStaticStep - 1)
                        Else
                            ' The stored analysis can only be reused when there is an element or a
                            ' wall to show.
                            Return False
                        End If
                    Else
                        'Reset Memory

                    End If
                ElseIf Mods.CurrentAn.An.GetType = GetType(AUModal) Then
                    ' Modal results have no representation in this form, so preparation stops.
                    ShowMessage.ShowMsg("I risultati delle analisi Modali non sono visualizzabili nella finestra di risposta della parete.", MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                    Return False
                Else
                    ShowMessage.ShowMsg("Impossibile visualizzare i risultati per questo tipo di analisi.", MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                    Return False
                End If
            Else
                ' With no current analysis, the first listed analysis is shown from step 0.
                If Me.ComboBox1.Items.Count > 0 Then
                    Me.ComboBox1.SelectedIndex = 0
                    Me.CAnalysisBar1.GoToStep(0)
                Else

                End If
            End If
            If Me.ComboBox1.Items.Count = 0 Then Return False

        End If

        ' Scale fixing is switched on, and the toolbar button is checked to match.
        Me.FixScale = True
        Me.ToolStripButton14.Checked = Me.FixScale

        UpdateDiagramToolbar()

        ' Result refresh starts only after the analysis and step have been chosen above.
        tmrResults.Start()
        Me.UpdateTimerAutoControls()

        If Not e Is Nothing Then

            ' PreparePanel and PrepareBody are called with InACycle False, so their spring results
            ' are computed immediately.
            CurrentElement = e
            If CurrentElement.Type = ElementType.Frame Then
                Me.PrepareFrame(CurrentElement, True)
            ElseIf CurrentElement.Type = ElementType.Panel Then
                Me.PreparePanel(CurrentElement, True, False)
            ElseIf CurrentElement.Type = ElementType.Body Then
                Me.PrepareBody(CurrentElement, True, False)
            End If
        End If
        ' A default diagram is set per type, panel interface force in X or frame in-plane moment,
        ' and the mouse switches to Diagram mode. Bodies stay in Elements mode.
        If Not e Is Nothing Then
            Select Case e.Type
                Case ElementType.Panel
                    Me.DiagramChoice = New DiagramChoiceItem(DiagramChoiceItem.DiagramTypeEnum.PanelInterfaceForce, DiagramChoiceItem.DiagramSubTypeEnum.X)
                    Me.UpdateAllDiagrams()
                    Me.MouseMode = MouseModeEnum.Diagram
                    Me.update_mousemode_controls()
                    ResetDiagramScale()
                    UpdateDiagramToolbar()
                Case ElementType.Frame
                    Me.DiagramChoice = New DiagramChoiceItem(DiagramChoiceItem.DiagramTypeEnum.FrameMoment, DiagramChoiceItem.DiagramSubTypeEnum.InPlane)
                    Me.UpdateAllDiagrams()
                    Me.MouseMode = MouseModeEnum.Diagram
                    Me.update_mousemode_controls()
                    ResetDiagramScale()
                    UpdateDiagramToolbar()
            End Select
        End If
        ' The Coulomb graph, the three history-save controls and three labels are shown only when
        ' Mods.UserInfo.OneOfUs is True.
        Me.CGraphCoulomb.Visible = Mods.UserInfo.OneOfUs
        saveNinfHistory.Visible = Mods.UserInfo.OneOfUs
        saveVinfHistory.Visible = Mods.UserInfo.OneOfUs
        saveVintHistory.Visible = Mods.UserInfo.OneOfUs
        Label3.Visible = Mods.UserInfo.OneOfUs
        Label4.Visible = Mods.UserInfo.OneOfUs
        Label25.Visible = Mods.UserInfo.OneOfUs
        ' The theme is applied first, and the two toolbar icons are then replaced with the theme's
        ' icons.
        If ColorManagement.ApplyCustomTheme Then
            ColorManagement.ApplyThemeToControl(Me, False, True)
            With ColorManagement.Theme
                ToolStripButton1.ImageTransparentColor = Nothing
                ToolStripButton1.Image = .Accept_Icon_16
                ToolStripButton22.Image = .UnLock_Icon_16
            End With
        End If

        Return True

    End Function


    ''' <summary>
    ''' Makes a frame the current element, shows its response line, and draws its diagram directly
    ''' instead of computing spring results.
    ''' </summary>
    Public Sub PrepareFrame(ByVal f As Frame, Optional ByVal Change As Boolean = False)
        Suspend2 = False
        CurrentElement = f
        Me.ToolStripMenuItem1.Visible = True
        Dim s As ERFrameLine = f.erf
        CurrentERObject = s
        ' Adding only unselected objects keeps SelectedElements free of duplicates, because
        ' UpdateAllDiagrams iterates it.
        If Not CurrentERObject.Selected Then
            CurrentERObject.Selected = True
            SelectedElements.Add(CurrentERObject)
        End If
        Me.set_view(s)
        ' For wall index 0 the caption ends with the behaviour digit, for example GetBehaviour 2
        ' gives "2D)". Trim removes the leading space that Str puts before positive numbers. Wall
        ' name and direction are appended only for a nonzero wall Id.
        If f.Wall.ModelIndex = 0 Then
            Me.Text = Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg014") & CurrentElement.ElementName(False) & Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg015") & Trim(Str(f.GetBehaviour)) & "D)"
            If Not Wall Is Nothing AndAlso Wall.Id <> 0 Then
                Text = Text & " - " & Wall.ToString & " - (X = " & Wall.PBDir.x.ToString & "; Y = " & Wall.PBDir.y.ToString & ")"
            End If

        Else
            Me.Text = Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg016") & CurrentElement.ElementName(False) & Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg017") & Trim(Str(f.GetBehaviour)) & Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg018") & Trim(Str(f.Wall.Id))
        End If
        ' Frames collapse Panel1 of SplitContainer3 and Panel2 of SplitContainer6; panels and
        ' bodies collapse the opposite panes.
        SplitContainer3.Panel1Collapsed = True
        SplitContainer6.Panel2Collapsed = True

        Dim RefOr As Vector3F = f.GetReferenceWallOrigin
        Dim RefDirX As Vector3F = f.GetReferenceWallDirX
        Dim RefDirY As Vector3F = f.GetReferenceWallDirY
        Dim RefDirZ As Vector3F = f.GetReferenceWallDirZ
        ' The current element's origin and axes are taken from the frame's reference wall.
        CurrentElementOrigin = New Vector3F(RefOr)
        CurrentElementDirX = New Vector3F(RefDirX)
        CurrentElementDirY = New Vector3F(RefDirY)
        CurrentElementDirZ = New Vector3F(RefDirZ)
        ' FrameMoment Z is only a fallback when no diagram is chosen; Prepare sets in-plane moment
        ' afterwards for frames.
        If DiagramChoice Is Nothing = True Then
            DiagramChoice = New DiagramChoiceItem(DiagramChoiceItem.DiagramTypeEnum.FrameMoment, DiagramChoiceItem.DiagramSubTypeEnum.Z)
        End If
        Me.UpdateDiagram(s)

        UpdateDiagramToolbar()


    End Sub

    ''' <summary>
    ''' Makes a body the current element, with the same selection, view and caption handling as
    ''' panels.
    ''' </summary>
    Public Sub PrepareBody(ByVal p As Body, Optional ByVal change As Boolean = False, Optional ByVal InACycle As Boolean = False)
        Suspend2 = False
        CurrentElement = p
        Me.ToolStripMenuItem1.Visible = True
        ' The body's response object becomes the current object and joins the selection unless it
        ' is already selected.
        CurrentERObject = p.erb
        If Not CurrentERObject.Selected Then
            CurrentERObject.Selected = True
            SelectedElements.Add(CurrentERObject)
        End If
        Me.set_view(CurrentERObject)
        ' Only captions for a wall index other than 0 include the wall Id and its direction
        ' components.
        If p.Wall.ModelIndex = 0 Then
            Me.Text = Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg019") & CurrentElement.ElementName(False)
        Else
            Me.Text = Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg020") & CurrentElement.ElementName(False) & Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg021") & Trim(Str(p.Wall.Id)) & " - (X = " & p.Wall.PBDir.x.ToString & "; Y = " & p.Wall.PBDir.y.ToString & ")"
        End If

        ' Bodies collapse Panel2 of SplitContainer3 and Panel1 of SplitContainer6, the reverse of
        ' frames.
        SplitContainer3.Panel2Collapsed = True
        SplitContainer6.Panel1Collapsed = True

        UpdateDiagramToolbar()
        ' When InACycle is True, spring results are not recomputed here.
        If InACycle = False Then UpdateSpringsResults()

    End Sub

    ''' <summary>
    ''' Makes a panel the current element; it follows the same steps as PrepareBody, using the
    ''' panel's erp response object.
    ''' </summary>
    Public Sub PreparePanel(ByVal p As Panel, Optional ByVal change As Boolean = False, Optional ByVal InACycle As Boolean = False)
        Suspend2 = False
        CurrentElement = p
        Me.ToolStripMenuItem1.Visible = True
        CurrentERObject = p.erp
        ' As with frames and bodies, the object is added only once to SelectedElements.
        If Not CurrentERObject.Selected Then
            CurrentERObject.Selected = True
            SelectedElements.Add(CurrentERObject)
        End If
        Me.set_view(CurrentERObject)
        ' The caption format matches that of bodies, with the same dictionary keys.
        If p.Wall.ModelIndex = 0 Then
            Me.Text = Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg019") & CurrentElement.ElementName(False)
        Else
            Me.Text = Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg020") & CurrentElement.ElementName(False) & Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg021") & Trim(Str(p.Wall.Id)) & " - (X = " & p.Wall.PBDir.x.ToString & "; Y = " & p.Wall.PBDir.y.ToString & ")"
        End If

        SplitContainer3.Panel2Collapsed = True
        SplitContainer6.Panel1Collapsed = True

        UpdateDiagramToolbar()
        ' As in PrepareBody, InACycle True leaves spring results untouched.
        If InACycle = False Then UpdateSpringsResults()

    End Sub

    ''' <summary>
    ''' Creates the brushes and pens used for drawing; Prepare calls it only on a first preparation.
    ''' </summary>
    Private Sub CreateCommonDrawingObjects()
        'Create common brushes and pens for drawing
        BrushX = New SolidBrush(UtilDrawing.ColorAlpha(Color.Red, 100))
        ' The axis brushes share alpha 100, so overlapping fills stay see-through.
        BrushY = New SolidBrush(UtilDrawing.ColorAlpha(Color.Blue, 100))
        BrushZ = New SolidBrush(UtilDrawing.ColorAlpha(Color.Green, 100))
        Me.BrushPanel = New SolidBrush(Color.Azure)
        Me.brushpanel1 = New SolidBrush(Color.FromArgb(100, 0, 0, 255))
        Me.BrushPanelShadow = New SolidBrush(Color.Gray)
        Me.PenPanel = New Pen(Color.Black, 2)

        Me.PenInterface = New Pen(Color.DarkGreen, 0.2)
        Me.BrushInterface = New SolidBrush(Color.Green)

        PenFrame = New Pen(Color.Blue, 5)
        ' The 3-pixel size is in pixels, so labels are tiny at a mouse scale of 1.
        Me.FontDefault = New System.Drawing.Font("Segoe UI", 3, FontStyle.Regular, GraphicsUnit.Pixel)
        Me.TextBrush = New SolidBrush(Color.Black)
        Me.ValueBrush = New SolidBrush(Color.Red)

        Me.PenDiagram = New Pen(Color.Black, 0.2)
        Me.BrushDiagramNeg = New SolidBrush(Color.FromArgb(40, Color.Red))
        Me.BrushDiagramPos = New SolidBrush(Color.FromArgb(40, Color.Yellow))
        Me.BrushDiagramNeg1 = New SolidBrush(Color.FromArgb(100, Color.Red))
        Me.BrushDiagramPos1 = New SolidBrush(Color.FromArgb(100, Color.Yellow))
        Me.PenOtherFrames = New Pen(Color.Gray, 1)
        ' Each field ending in RW keeps its pen's initial width.
        Me.PenOtherFramesRW = Me.PenOtherFrames.Width
        Me.PenOtherPanels = New Pen(Color.Black, 1)
        Me.PenOtherPanelsRW = Me.PenOtherPanels.Width
        Me.PenRestraints = New Pen(Color.Black, 1)
        Me.PenRestraintsRW = Me.PenRestraints.Width
        Me.BrushOtherFrames = New SolidBrush(Color.LightYellow)
        Me.BrushOtherFramesHighlighted = New SolidBrush(Color.Yellow)
        Me.BrushOtherFramesSelected = New SolidBrush(Color.Orange)
        Me.PenOtherPanelsHighlighted = New Pen(Color.Yellow, 4)
        ' The highlighted panel pen's width is stored the same way.
        Me.PenOtherPanelsHRW = Me.PenOtherPanelsHighlighted.Width
        Me.BrushOtherPanels = New SolidBrush(Color.LightSteelBlue)
        Me.BrushOtherPanelsHighlighted = New SolidBrush(Color.SteelBlue)
        Me.BrushOtherPanelsSelected = New SolidBrush(Color.BlanchedAlmond)
        Me.BrushRestraints = New SolidBrush(Color.DarkGray)
        Me.PenMouse = New Pen(Color.Gray, 0.1)
        Me.penmousebold = New Pen(Color.Black, 1)
        Me.FontBrush = New SolidBrush(Color.Black)
        Me.Font = New System.Drawing.Font("SegoeUI", 10, FontStyle.Regular, GraphicsUnit.Point, 0)

    End Sub

    ''' <summary>
    ''' Sets the menu caption from DiagramChoice, redraws the diagram of every selected object, and
    ''' recomputes maxima only when Diagrams exists before repainting.
    ''' </summary>
    Private Sub UpdateAllDiagrams()
        'Update all diagrams
        If Me.DiagramChoice Is Nothing Then
            Me.ToolStripMenuItem1.Text = Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg022")
        Else
            Me.ToolStripMenuItem1.Text = Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg023") & DiagramChoice.ToString
        End If
        ' With an empty selection no diagram is redrawn, but the form is still refreshed.
        For Each ob As ERObject In SelectedElements
            Me.UpdateDiagram(ob)
        Next
        If Not Me.Diagrams Is Nothing Then Me.UpdateDiagramMaxima()
        Me.Refresh()
    End Sub


End Class
