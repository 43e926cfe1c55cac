' Menu and toolbar handlers for the plan builder form. They set which menu items are visible for
' the current pre-filter context, and each time a format drop-down opens they tick the entry whose
' Tag is the same object as the format of the single selected element. They open the
' reinforcement-detail, material-info and imposed-displacement dialogs only after checking the
' selection. The undo drop-down is rebuilt from UndoAddedObj, and both undo paths call
' DeleteFromUndoList and then refresh the model in the same order. The snap-point and display
' toggles copy check marks into the snap settings or the model's Show flags and then redraw.
Imports BaseLyr.BaseMain
Imports TriStateTreeView
Imports ModelManagement.ModelDesigner
Imports ModelManagement.ModelMesher
Imports ModelManagement.ModelSelector
Imports ModelManagement.UndoAndRedoOperations
Imports ModelManagement.ImpOperations
Imports ModelManagement.RegionOperations
Imports _3DMCore
Imports _3DMCore.TDB
Imports _3DMCore.Model
Imports _3DMCore.Lng
Imports _3DMCore.frmEditFrame
Imports _3DMCore.frmEditArch
Imports _3DMCore.UtilityLib
Imports ModelManagement.GFrameOperations
Imports ModelManagement.BaseSelectionOp
Imports ModelManagement.PushsetOperations
Imports ModelManagement.AnalysisResults
Imports _3DMCore.ModelConst
Imports BaseLyr
Imports ModelManagement.Macro
Imports lang3dm

Partial Public Class frmPlanBuilder2
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Handles exactly two pre-filter contexts, WALL_PIER and WALLPLANT; in any other context no
    ''' item is touched, so each keeps the visibility it last had. Most items take opposite values
    ''' in the two branches, so an item added to one branch should normally be given its mirrored
    ''' value in the other.
    ''' </summary>
    Private Sub UpdateVisibilityButtons()

        If utility.PreFilterContext = PreFilterContextEnum.WALL_PIER Then

            'Wall:
            PB_MuroRettMenuItem.Visible = True
            PB_SolaioPolToolStripMenuItem.Visible = True
            PB_WB_AperturaMenuItem.Visible = True

            PB_WB_AstaToolStripMenuItem.Visible = True

            PB_WB_PilastroToolStripMenuItem.Visible = True

            PB_WB_ToolStripMenuItem22.Visible = True

            PBSolaioRettToolStripMenuItem.Visible = True
            ' These items, together with the reinforcement-damage and piers items below, are
            ' hidden in the WALL_PIER context; the WALLPLANT branch shows them.
            WB_CerottoToolStripMenuItem.Visible = False
            CerottoToolStripMenuItem.Visible = False
            WB_LineaDiTaglioToolStripMenuItem.Visible = False
            LineeDiTaglioToolStripMenuItem.Visible = False
            WB_Muro4ClickMenuItem.Visible = False
            WB_ReinforceDamageButton.Visible = False
            ReinforcementDamageToolStripMenuItem.Visible = False
            PB_CornerToolStripMenuItem.Visible = True
            CornerToolStripMenuItem.Visible = True
            ToolStripSeparator68.Visible = True
            ToolStripSeparator70.Visible = True
            SolaioRettangolareToolStripMenuItem.Visible = True
            SolaioPoligonaleToolStripMenuItem.Visible = True
            LineaDiPiantaRettangolareToolStripMenuItem.Visible = True
            LineFoundationToolStripMunuItem.Visible = True
            ToolStripMenuItem65.Visible = True
            WB_PiersButton.Visible = False
            PiersToolStripMenuItem.Visible = False
            ToolStripButton12.Visible = True
            ToolStripDropDownButton4.Visible = True

        ElseIf utility.PreFilterContext = PreFilterContextEnum.WALLPLANT Then

            'Pavimento:
            PB_MuroRettMenuItem.Visible = False
            PB_SolaioPolToolStripMenuItem.Visible = False
            PBSolaioRettToolStripMenuItem.Visible = False
            PB_WB_AperturaMenuItem.Visible = True
            PB_WB_AstaToolStripMenuItem.Visible = True
            PB_WB_PilastroToolStripMenuItem.Visible = True
            PB_WB_ToolStripMenuItem22.Visible = False
            WB_CerottoToolStripMenuItem.Visible = True
            WB_LineaDiTaglioToolStripMenuItem.Visible = True
            ToolStripSeparator68.Visible = False
            LineeDiTaglioToolStripMenuItem.Visible = True
            CerottoToolStripMenuItem.Visible = True
            WB_Muro4ClickMenuItem.Visible = False
            WB_ReinforceDamageButton.Visible = True
            ReinforcementDamageToolStripMenuItem.Visible = True
            PB_CornerToolStripMenuItem.Visible = False
            CornerToolStripMenuItem.Visible = False
            SolaioRettangolareToolStripMenuItem.Visible = False
            SolaioPoligonaleToolStripMenuItem.Visible = False
            ToolStripSeparator68.Visible = False
            ToolStripSeparator70.Visible = False
            LineaDiPiantaRettangolareToolStripMenuItem.Visible = False
            LineFoundationToolStripMunuItem.Visible = False
            ToolStripMenuItem65.Visible = False
            ' In the WALLPLANT context the piers items are the only ones whose visibility is not
            ' fixed; it depends on what UserInfo.OneOfUs() returns, evaluated once for each item.
            WB_PiersButton.Visible = Me.UserInfo.OneOfUs()
            PiersToolStripMenuItem.Visible = Me.UserInfo.OneOfUs()
            ToolStripButton12.Visible = False
            ToolStripDropDownButton4.Visible = False

        End If

    End Sub

    ''' <summary>
    ''' Scans each trace of each wall and stops at the first one flagged IsTympanum. A model with no
    ''' walls, or with walls that have no flagged trace, returns False.
    ''' </summary>
    Private Function IsSomeTympanum() As Boolean
        For Each muro As Wall In model.Elements.Walls
            For Each traccia As Trace In muro.traces
                If traccia.IsTympanum Then Return True
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' Ticks the drop-down entry whose Tag is the very same object (reference comparison with Is,
    ''' not equality) as the Format of the selected point load. When zero or several point loads are
    ''' selected, every entry is unticked.
    ''' </summary>
    Private Sub CarichiPuntualiFormatoToolStripMenuItem_DropDownOpened(sender As Object, e As EventArgs) Handles CarichiPuntualiFormatoToolStripMenuItem.DropDownOpened

        ' The loop variable is typed ToolStripMenuItem, so every entry in this drop-down must be a
        ' menu item. The selection query runs again for every entry.
        For Each item As ToolStripMenuItem In CarichiPuntualiFormatoToolStripMenuItem.DropDownItems
            If GetListOfElementsSelected(GetType(TDBPointLoad), False, False).Count = 1 Then
                Dim selectredPointLoad As TDBPointLoad = GetListOfElementsSelected(GetType(TDBPointLoad), False, False)(0)
                item.Checked = selectredPointLoad.Format Is item.Tag
            Else
                item.Checked = False
            End If
        Next

    End Sub

    ''' <summary>
    ''' Shares the tick logic with the toolbar drop-down below; each passes its own drop-down as
    ''' sender.
    ''' </summary>
    Private Sub CreamodificaFondazioneAllaBaseToolStripMenuItem_DropDownOpened(sender As Object, e As System.EventArgs) Handles CreamodificaFondazioneAllaBaseToolStripMenuItem.DropDownOpened
        AddElementFoundationToToolstrip(sender)
    End Sub

    ''' <summary>
    ''' Despite its name, this handler runs on DropDownOpened, not on Click.
    ''' </summary>
    Private Sub ToolStripDropDownButton4_Click(sender As Object, e As EventArgs) Handles ToolStripDropDownButton4.DropDownOpened
        AddElementFoundationToToolstrip(sender)
    End Sub

    ''' <summary>
    ''' Reads DropDownItems late-bound from sender, so sender must be a drop-down item that exposes
    ''' that collection. With exactly one selected trace that has a foundation, the entry whose Tag
    ''' is that foundation's Format stays ticked and keeps its image, and every other entry loses
    ''' its image. Example: the foundation's format is F and the entries are tagged F and G, so F is
    ''' ticked with its image and G is unticked with Image set to Nothing. Any other selection
    ''' unticks all entries and clears all images; nothing here restores an image.
    ''' </summary>
    Private Sub AddElementFoundationToToolstrip(ByRef sender As Object)
        For Each item As ToolStripMenuItem In sender.DropDownItems
            If GetListOfElementsSelected(GetType(Trace), False, False).Count = 1 Then
                Dim selectredTrace As Trace = GetListOfElementsSelected(GetType(Trace), False, False)(0)
                Dim selectredLineFoundation As LineFoundation = selectredTrace.Foundation
                If selectredLineFoundation IsNot Nothing Then
                    item.Checked = selectredLineFoundation.Format Is item.Tag
                Else
                    item.Checked = False
                    item.Image = Nothing
                End If
                ' Clears the image only on entries that do not match, so the matching entry keeps
                ' its icon while the others are blanked.
                If selectredLineFoundation IsNot Nothing AndAlso selectredLineFoundation.Format IsNot item.Tag Then
                    item.Image = Nothing
                End If
            Else
                item.Checked = False
                item.Image = Nothing
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same pattern for beams, but the format is read from the geometry frame that
    ''' findGFrameOnHeadTrace finds on the head of the selected trace. When the selection is not
    ''' exactly one trace, this branch only unticks entries and leaves their images alone, unlike
    ''' the foundation version.
    ''' </summary>
    Private Sub CreamodificaTraveToolStripMenuItem_DropDownOpened(sender As Object, e As EventArgs) Handles CreamodificaTraveToolStripMenuItem.DropDownOpened
        For Each item As ToolStripMenuItem In CreamodificaTraveToolStripMenuItem.DropDownItems
            If GetListOfElementsSelected(GetType(Trace), False, False).Count = 1 Then
                Dim selectedTrace As Trace = GetListOfElementsSelected(GetType(Trace), False, False)(0)
                Dim selectedHeadTraceFrame As TDBGeometryFrame
                ' If selectedTrace is Nothing, selectedHeadTraceFrame stays Nothing and the Else
                ' branch below unticks the entry and clears its image.
                If selectedTrace IsNot Nothing Then
                    selectedHeadTraceFrame = findGFrameOnHeadTrace(model, selectedTrace)
                End If
                If selectedHeadTraceFrame IsNot Nothing Then
                    item.Checked = selectedHeadTraceFrame.Format Is item.Tag
                    If selectedHeadTraceFrame.Format IsNot item.Tag Then item.Image = Nothing
                Else
                    item.Checked = False
                    item.Image = Nothing
                End If
            Else
                item.Checked = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' The menu item and ToolStripMenuItem18 are two entry points to the same reinforcement-detail
    ''' flow.
    ''' </summary>
    Private Sub DettagliArmaturaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DettagliArmaturaToolStripMenuItem.Click
        DettagliArmatura()
    End Sub

    Private Sub ToolStripMenuItem18_Click_1(sender As Object, e As EventArgs) Handles ToolStripMenuItem18.Click
        DettagliArmatura()
    End Sub


    ''' <summary>
    ''' The guards run in order and each failure shows a localized message and stops. First the
    ''' mixed-structures add-on must be enabled, then exactly one geometry frame must be selected.
    ''' Its section must have a rectangular solid shape and be composite, and no mesh frame may
    ''' carry a section node. Only when all of these pass does the form open the modal frmEditFrame,
    ''' prepared with the frame and the model.
    ''' </summary>
    Private Sub DettagliArmatura()

        If Me.UserInfo.MixedStructuresAddOn = False Then
            ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("frmWallBuilder", "frmWallBuilder_Msg101"), MsgBoxStyle.Information, "3DMacro", False, False, -1)
            Exit Sub
        End If

        ' The selection is queried up to three times, for the zero test, the more-than-one test
        ' and the fetch, so it must not change between these calls.
        If GetListOfElementsSelected(GetType(TDBGeometryFrame), False, False).Count = 0 Then
            ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("frmWallBuilder", "frmWallBuilder_Msg099"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)

        ElseIf GetListOfElementsSelected(GetType(TDBGeometryFrame), False, False).Count > 1 Then
            ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("frmWallBuilder", "frmWallBuilder_Msg100"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)

        Else

            Dim selectedFrame As TDBGeometryFrame = GetListOfElementsSelected(GetType(TDBGeometryFrame), False, False)(0)

            ' The shape test comes before the composite test, so a non-rectangular section always
            ' gets the first message even if it is also not composite.
            If TypeOf selectedFrame.GetSection.Shape IsNot _3DMCore.SectionShapeRectangularSolid Then
                ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("MainForm", "NoCustomizedSteelreinforcement1"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                Exit Sub
            ElseIf Not selectedFrame.GetSection.Composite Then
                ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("MainForm", "NoCustomizedSteelreinforcement2"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                Exit Sub
            End If

            ' Any single mesh frame with a section node blocks the dialog. An empty mesh passes
            ' this loop and is caught by the check below.
            For Each frame As TDBMeshFrame In selectedFrame.Mesh
                If frame.Frame.GetSectionNode IsNot Nothing Then
                    ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("MainForm", "NoCustomizedSteelreinforcement3"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                    Exit Sub
                End If
            Next

            ' When the mesh is empty or its first frame has no section, the legacy Error statement
            ' raises run-time error 300. It leaves this method as an exception, not as a message
            ' box.
            If selectedFrame.Mesh.Count = 0 OrElse selectedFrame.Mesh.TDBMeshFrameCollection(0).Frame.GetSection Is Nothing Then Error 300

            Dim form As New _3DMCore.frmEditFrame()
            form.Prepare(selectedFrame, model)
            form.ShowDialog(Me)

        End If

    End Sub

    ''' <summary>
    ''' Compares the selected frame's PointFoundation itself, not a Format, by reference with each
    ''' entry's Tag. Unlike the trace handlers, images are never cleared here.
    ''' </summary>
    Private Sub CreamodificaFondazioneAllaBasePilastriToolStripMenuItem_DropDownOpened(sender As Object, e As EventArgs) Handles CreamodificaFondazioneAllaBasePilastriToolStripMenuItem.DropDownOpened
        For Each item As ToolStripMenuItem In CreamodificaFondazioneAllaBasePilastriToolStripMenuItem.DropDownItems
            If GetListOfElementsSelected(GetType(TDBGeometryFrame), False, False).Count = 1 Then
                Dim selectredPier As TDBGeometryFrame = GetListOfElementsSelected(GetType(TDBGeometryFrame), False, False)(0)
                If selectredPier IsNot Nothing Then
                    item.Checked = selectredPier.PointFoundation Is item.Tag
                Else
                    item.Checked = False
                End If
            Else
                item.Checked = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Any answer other than No applies corners to the whole model, and the drawing is then
    ''' refreshed.
    ''' </summary>
    Private Sub CreaCornerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ToolStripButton12.Click
        If ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("frmPlanBuilder", "CornerQuestionAll"), MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "3DMacro", False, False, -1) <> MsgBoxResult.No Then
            utility.ApplyCornerInAllModel()
            ExPictureBox1.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' The three captions are reset to their default texts every time the menu opens, so a "_mod"
    ''' caption from an earlier selection does not carry over. When exactly one region is selected
    ''' (the query is called with True as its second argument), all three items are shown only if
    ''' HasOtherTrace returns False. If the selection is not exactly one region, their visibility is
    ''' left as it was.
    ''' </summary>
    Private Sub ToolStripMenuItem49_DropDownOpening(sender As Object, e As System.EventArgs) Handles ToolStripMenuItem49.DropDownOpening
        Me.CreaArchitraveToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "CreaArchitraveToolStripMenuItem", "Text", "Controls")
        Me.CreaCerchiaturaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "CreaCerchiaturaToolStripMenuItem", "Text", "Controls")
        Me.CreaArcoToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "CreaArcoToolStripMenuItem", "Text", "Controls")
        If GetListOfElementsSelected(GetType(TDBGeometryRegion), True, False).Count = 1 Then
            Dim selectedRegion As TDBGeometryRegion = GetListOfElementsSelected(GetType(TDBGeometryRegion), True, False)(0)
            Dim isGenNumFrameExist As Boolean = Not (ModelManagement.RegionOperations.HasOtherTrace(selectedRegion))
            CreaArchitraveToolStripMenuItem.Visible = isGenNumFrameExist
            CreaCerchiaturaToolStripMenuItem.Visible = isGenNumFrameExist
            CreaArcoToolStripMenuItem.Visible = isGenNumFrameExist
            If selectedRegion.Finishment IsNot Nothing Then
                ' Finishment can hold only one of Architrave or Surrounding, so at most one of
                ' these two captions switches to its modify text. The arch caption depends
                ' separately on Finishment2.
                Select Case selectedRegion.Finishment.Finishment
                    Case OpeningFinishment.FinishmentEnum.Architrave
                        CreaArchitraveToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "CreaArchitraveToolStripMenuItem_mod", "Text", "Controls")
                    Case OpeningFinishment.FinishmentEnum.Surrounding
                        CreaCerchiaturaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "CreaCerchiaturaToolStripMenuItem_mod", "Text", "Controls")
                End Select
            End If
            If selectedRegion.Finishment2 IsNot Nothing AndAlso selectedRegion.Finishment2.Finishment = OpeningFinishment.FinishmentEnum.ArchOnTop Then
                CreaArcoToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "CreaArcoToolStripMenuItem_mod", "Text", "Controls")
            End If
        End If

    End Sub


    ''' <summary>
    ''' Rebuilt on each opening and listed newest first, capped at the 30 most recent entries.
    ''' Example: with Count 45, i runs from 44 down to 15, which gives 30 items; with Count 10, i
    ''' runs from 9 down to 0; with Count 31, lastItemUndo is 1 and i runs from 30 down to 1.
    ''' </summary>
    Private Sub ToolStripSplitButton2_DropDownOpening(sender As Object, e As System.EventArgs) Handles ToolStripSplitButton2.DropDownOpening

        ToolStripSplitButton2.DropDownItems.Clear()
        If UndoAddedObj.Count <> 0 Then

            Dim firstItemUndo As Integer = UndoAddedObj.Count
            Dim lastItemUndo As Integer = 0
            If firstItemUndo > 30 Then
                lastItemUndo = firstItemUndo - 30
            End If

            For i As Integer = firstItemUndo - 1 To lastItemUndo Step -1
                Dim str As String
                ' An undo entry is either an array whose element 1 holds the label, or an object
                ' asked for its label through GetUndoInfo with the current pre-filter context.
                ' Both cases are resolved late-bound.
                If TypeOf UndoAddedObj.Item(i) Is Array Then
                    str = UndoAddedObj.Item(i)(1)
                Else
                    str = UndoAddedObj.Item(i).GetUndoInfo(utility._PreFilterContext)
                End If
                Dim undoitem As New ThemeManagementUI.UndoMenuItem(str)
                ToolStripSplitButton2.addMenuItem(undoitem)
            Next
        End If
    End Sub

    ''' <summary>
    ''' The list is newest first, so the clicked position plus one is passed. The top item gives 1,
    ''' the same value that the single-step undo passes. The follow-up calls match UndoOneclick in
    ''' the same order.
    ''' </summary>
    Private Sub ToolStripSplitButton2_DropDownItemClicked(sender As Object, e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ToolStripSplitButton2.DropDownItemClicked

        DeleteFromUndoList(model, ToolStripSplitButton2.DropDownItems.IndexOf(e.ClickedItem) + 1, utility._PreFilterContext, utility.WallSelected, False)
        UpdateDeltaModelAndArretramenti(model, False, True)
        model.Keeper.ClearComputationalNodes(False, False)
        utility.SetSelectionByClick()
    End Sub

    ''' <summary>
    ''' After DeleteFromUndoList undoes one step, the model's deltas are updated, the computational
    ''' nodes are cleared and click selection is restored. The menu item and the split button's main
    ''' part both come here.
    ''' </summary>
    Private Sub UndoOneclick()
        'UNDO
        DeleteFromUndoList(model, 1, utility._PreFilterContext, utility.WallSelected, False)
        UpdateDeltaModelAndArretramenti(model, False, True)
        model.Keeper.ClearComputationalNodes(False, False)

        utility.SetSelectionByClick()
    End Sub

    Private Sub UndoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UndoToolStripMenuItem.Click
        Call UndoOneclick()

    End Sub

    Private Sub ToolStripSplitButton2_ButtonClick(sender As Object, e As EventArgs) Handles ToolStripSplitButton2.ButtonClick
        Call UndoOneclick()
    End Sub


    ''' <summary>
    ''' The four snap-type items share this handler, which pushes their current check states into
    ''' the snap settings.
    ''' </summary>
    Private Sub EstremitàToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EstremitàToolStripMenuItem.Click, CentraleToolStripMenuItem.Click, IncrocioToolStripMenuItem.Click,
    VicinoToolStripMenuItem.Click

        UpdateSnapButtons()
    End Sub

    ''' <summary>
    ''' Leaving any snap item by drag closes the whole snap drop-down.
    ''' </summary>
    Private Sub CentraleToolStripMenuItem_DragLeave(sender As Object, e As EventArgs) Handles EstremitàToolStripMenuItem.DragLeave, CentraleToolStripMenuItem.DragLeave,
    IncrocioToolStripMenuItem.DragLeave, VicinoToolStripMenuItem.DragLeave, ToolStripMenuItem3.DragLeave

        ToolStripDropDownButton1.DropDown.Close()
    End Sub

    ''' <summary>
    ''' While the pointer is over a snap item, AutoClose is off, so the drop-down stays open when
    ''' items are clicked. The MouseLeave handler below turns it back on.
    ''' </summary>
    Private Sub CentraleToolStripMenuItem_MouseEnter(sender As Object, e As EventArgs) Handles EstremitàToolStripMenuItem.MouseEnter, CentraleToolStripMenuItem.MouseEnter,
    IncrocioToolStripMenuItem.MouseEnter, VicinoToolStripMenuItem.MouseEnter, ToolStripMenuItem3.MouseEnter
        ToolStripDropDownButton1.DropDown.AutoClose = False
    End Sub
    Private Sub CentraleToolStripMenuItem_MouseLeave(sender As Object, e As EventArgs) Handles EstremitàToolStripMenuItem.MouseLeave, CentraleToolStripMenuItem.MouseLeave,
    IncrocioToolStripMenuItem.MouseLeave, VicinoToolStripMenuItem.MouseLeave, ToolStripMenuItem3.MouseLeave
        ToolStripDropDownButton1.DropDown.AutoClose = True
    End Sub
    ''' <summary>
    ''' In postprocess1 mode, clicking the snap button also switches the colour criterion to Format
    ''' before the toolbar repaints.
    ''' </summary>
    Private Sub ToolStripDropDownButton1_Click(sender As Object, e As EventArgs) Handles ToolStripDropDownButton1.Click
        If utility.modeOfUseCurrent = ModeOfUseEnum.postprocess1 Then utility.SetColorCriterion(TDB.ColorCriteria.Format, False)
        ToolStrip1.Refresh()
    End Sub
    ''' <summary>
    ''' ToolStripMenuItem3 acts as the master switch. Its check becomes model.ShowSnapPoint and is
    ''' copied to all four snap-type items before the settings are applied.
    ''' </summary>
    Private Sub ToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem3.Click
        model.ShowSnapPoint = ToolStripMenuItem3.Checked
        EstremitàToolStripMenuItem.Checked = model.ShowSnapPoint
        CentraleToolStripMenuItem.Checked = model.ShowSnapPoint
        VicinoToolStripMenuItem.Checked = model.ShowSnapPoint
        IncrocioToolStripMenuItem.Checked = model.ShowSnapPoint
        UpdateSnapButtons()
    End Sub
    ''' <summary>
    ''' The four point snap types follow their check marks, while grid snapping is set to True on
    ''' every call whatever the menu state.
    ''' </summary>
    Private Sub UpdateSnapButtons()
        SetSnapSetting(BaseLyr.SnapTypeEnum.ENDPOINT, EstremitàToolStripMenuItem.Checked)
        SetSnapSetting(BaseLyr.SnapTypeEnum.MidlePoint, CentraleToolStripMenuItem.Checked)
        SetSnapSetting(BaseLyr.SnapTypeEnum.NearPoint, VicinoToolStripMenuItem.Checked)
        SetSnapSetting(BaseLyr.SnapTypeEnum.IntersectionPoint, IncrocioToolStripMenuItem.Checked)
        SetSnapSetting(BaseLyr.SnapTypeEnum.GRID, True)
    End Sub


    ''' <summary>
    ''' Both info menu items open the same material-information view.
    ''' </summary>
    Private Sub InfoMeshConditiorToolSMItem_Click(sender As Object, e As EventArgs) Handles InfoMeshConditiorToolSMItem.Click
        InfoMasonryMaterial()
    End Sub

    Private Sub InfoRegionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InfoRegionToolStripMenuItem.Click
        InfoMasonryMaterial()
    End Sub


    ''' <summary>
    ''' Uses the first selected region and does nothing when there is none. otherMaterial and the
    ''' two thicknesses are passed to preview_MasonryMaterial and then forwarded to the form, so the
    ''' form receives whatever values that call leaves in them. The form opens modeless with Show
    ''' only if a material is returned.
    ''' </summary>
    Private Sub InfoMasonryMaterial()
        Dim region As TDBGeometryRegion = ModelManagement.ModelSelector.GetListOfElementsSelected(Of TDBGeometryRegion)().FirstOrDefault
        If region IsNot Nothing Then
            Dim otherMaterial As MasonryMaterial = Nothing
            Dim masonry1Thk As Single
            Dim masonry2Thk As Single
            Dim m As MasonryMaterial = model.Elements.preview_MasonryMaterial(Nothing, otherMaterial, masonry1Thk, masonry2Thk, region)
            If m IsNot Nothing Then
                Dim form As New MaterialPropertiesForm2(m, otherMaterial, masonry1Thk, masonry2Thk, region.OverridingFeatures)
                form.Show()
            End If
        End If
    End Sub


    ''' <summary>
    ''' GetSelectedFillRegion is called with True. With no region selected a warning is shown;
    ''' otherwise only the first selected region is passed to the modal imposed-displacement form.
    ''' </summary>
    Private Sub AzioniConcentrateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AzioniConcentrateToolStripMenuItem.Click
        Dim selWBR = ModelManagement.ModelSelector.GetSelectedFillRegion(True)
        If selWBR.Count = 0 Then
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmWallBuilder_needregionselection", MsgBoxStyle.Exclamation, "3DMacro")
        Else
            Dim frm2 As New frmImposedDisplacement2
            frm2.Prepare(selWBR.WBRegionCollection(0))
            frm2.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Each display toggle flips the clicked item's check late-bound through sender, copies it to a
    ''' model Show flag and redraws. Two menu items share each handler, and only the clicked one
    ''' changes its check mark here.
    ''' </summary>
    Private Sub PilastriToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles PilastriToolStripMenuItem.Click, PilastriToolStripMenuItem1.Click
        sender.Checked = Not sender.Checked
        model.ShowPilastri = sender.Checked
        Call RefreshFrm()
    End Sub

    ''' <summary>
    ''' Same toggle pattern, driving model.ShowGuideLines from either of the two guide-line items.
    ''' </summary>
    Private Sub _Click(sender As Object, e As EventArgs) Handles LineeGuidaToolStripMenuItem2.Click, LineeGuidaToolStripMenuItem4.Click
        sender.Checked = Not sender.Checked
        model.ShowGuideLines = sender.Checked
        Call RefreshFrm()
    End Sub

    Private Sub PuntiToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles PuntiToolStripMenuItem3.Click
        sender.Checked = Not sender.Checked
        model.ShowPuntiDiRiferimento = sender.Checked
        Call RefreshFrm()
    End Sub
    ''' <summary>
    ''' Same toggle pattern; either plan-line item flips its own check and sets
    ''' model.ShowLineeDiPianta from it.
    ''' </summary>
    Private Sub LineeDiPiantaToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles LineeDiPiantaToolStripMenuItem2.Click, LineeDiPiantaToolstrip3.Click
        sender.Checked = Not sender.Checked
        model.ShowLineeDiPianta = sender.Checked
        Call RefreshFrm()
    End Sub
    Private Sub AsteToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles AsteToolStripMenuItem1.Click, TraviToolStripMenuItem1.Click
        sender.Checked = Not sender.Checked
        model.ShowTravi = sender.Checked
        Call RefreshFrm()
    End Sub

    ''' <summary>
    ''' Same toggle pattern for model.ShowCatene, shared by ToolStripMenuItem60 and
    ''' ToolStripMenuItem64.
    ''' </summary>
    Private Sub ToolStripMenuItem60_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem60.Click, ToolStripMenuItem64.Click
        sender.Checked = Not sender.Checked
        model.ShowCatene = sender.Checked
        Call RefreshFrm()
    End Sub

End Class
