' Menu and toolbar handlers for the plan builder form: they pick drawing tools, toggle display and
' lock flags on the shared model, and close the editor. Most tool commands go through
' SelectDesignTool, which does four things: leaves Assign colouring, switches the utility's mode
' of use, sets plumbing and formats, then disables the toolbars until they are re-enabled. Display
' toggles flip a flag on model or on the form and call Refresh so the next paint uses it. The
' filter helpers treat TDB.ElementFilter as a bit set and serve ShowFilter and SelectionFilter.
' ShowCoordinate and ShowFormat write the cursor position and the selectable element's format to
' the status bar.
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Math
Imports _3DMCore.BaseElements
Imports _3DMCore.TDB
Imports _3DMCore.Constants
Imports _3DMGeoCore.Utility
Imports BaseLyr.UnitsCore
Imports BaseLyr.DimensionalFiguresLibrary
Imports Microsoft.DirectX.Direct3D
Imports _3DMCore
Imports ModelManagement
Imports _3DMacroUI.ExtClasses
Partial Public Class frmPlanBuilder2
    Inherits ThemeManagementUI.FormBase

    'Planbuilder2

    '****************************_3dmenu new click events***************************************
    Private Sub PianteDiRiferimentoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PianteDiRiferimentoToolStripMenuItem.Click
        ' The menu item's own CheckState is the only state changed here; no model flag is touched,
        ' so Refresh just repaints with the new check value.
        If PianteDiRiferimentoToolStripMenuItem.CheckState = CheckState.Checked Then
            PianteDiRiferimentoToolStripMenuItem.CheckState = CheckState.Unchecked
        Else
            PianteDiRiferimentoToolStripMenuItem.CheckState = CheckState.Checked
        End If
        Me.Refresh()
    End Sub

    '********************************************

    Private Sub ToolStripDropDownButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripDropDownButton2.Click
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
    End Sub


    Private Sub PuntoBasePerLaCopiaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PuntoBasePerLaCopiaToolStripMenuItem.Click
        ShowClipboardBasePoint = Not ShowClipboardBasePoint
    End Sub


    Private Sub ToolStripMenuItem16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem16.Click
    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click
        ' The Paste menu item and ToolStripMenuItem17 both end up in PasteHere.
        PasteHere()
    End Sub


    Private Sub PasteWithOffset()
    End Sub


    Private Sub ToolStripMenuItem17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem17.Click
        PasteHere()
    End Sub


    Private Sub PasteHere()

    End Sub

    Private Sub removeVoidWalls()
        ' The loop runs from the last index down to 0 so that removing a wall never shifts the
        ' walls still to be visited; with 3 walls, removing index 1 leaves index 0 where it was.
        For i = model.Elements.Walls.Count - 1 To 0 Step -1
            Dim w As Wall
            w = model.Elements.Walls.WallCollection(i)
            ' Only walls with no traces at all are removed; a wall with one or more traces is kept
            ' whatever its other state.
            If w.Traces.Count = 0 Then model.Elements.Walls.RemoveObj(w)
        Next
    End Sub

    Private Sub ToolStripButton14_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TornaA3D.Click
        closeForm()
    End Sub

    ''' <summary>
    ''' Called by the TornaA3D button; the cleanup steps run in a fixed order before the form is
    ''' closed.
    ''' </summary>
    Private Sub closeForm()
        ' The list of objects added for undo is emptied, so additions made in this editor are no
        ' longer offered for undo once the form closes.
        UndoAndRedoOperations.UndoAddedObj.Clear()
        utility.UpdateModel(False, False, True, True)
        ' Traceless walls are purged only when the model's BlockLevel is None; at any other block
        ' level they are left in the collection.
        If model.BlockLevel = Model.BlockLevels.None Then removeVoidWalls()

        ' The silhouette is captured while selection and highlight are still in place, before the
        ' three unselect steps that follow.
        CaptureSilhouette()
        ModelManagement.ModelSelector.UnHighlighted()
        ModelManagement.ModelSelector.Unselect()
        ' The selected element's Selected flag is cleared before the reference is dropped, so the
        ' element is not left marked as selected with nothing pointing to it.
        If Not model.Selector.Selection Is Nothing Then
            model.Selector.Selection.Selected = False
            model.Selector.Selection = Nothing
        End If
        Me.Close()
    End Sub

    Private Sub AssegnaToolStripMenuItem_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AssegnaToolStripMenuItem.DropDownOpening
    End Sub

    Private Sub ToolStripMenuItem18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub ToolStripMenuItem19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem19.Click
        ' Same entry steps as SelectDesignTool: leaving Assign mode first resets the colour
        ' criterion to None. This handler then sets ScaleRefElements without updating mode
        ' buttons, plumbing or the toolbars.
        If utility.modeOfUseCurrent = BaseLyr.ModeOfUseEnum.Assign Then utility.SetColorCriterion(TDB.ColorCriteria.None, False)
        utility.DesignTool(BaseLyr.ModeOfUseEnum.ScaleRefElements)
        ' Ortho direction lines are turned off for this tool, and the controls are refreshed so
        ' they show the change.
        model.DirectionLinesOrtho = False
        UpdateDirectionLinesControls()
    End Sub

    Private Sub IDSolaiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IDSolaiToolStripMenuItem.Click
        ' Flipping the model flag and repainting is the whole effect; the same pattern is used for
        ' pier IDs and reference lines below.
        model.ShowFloorID = Not model.ShowFloorID
        Me.Refresh()
    End Sub

    Private Sub IdMaschiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IdMaschiToolStripMenuItem.Click
        model.ShowPiersID = Not model.ShowPiersID
        Me.Refresh()
    End Sub

    Private Sub VisualizzaToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VisualizzaToolStripMenuItem2.Click
        ' Guide-line selection and highlight are cleared before the lines are either shown or
        ' hidden.
        utility.UnselectAndUnHightligtElementsAllGuideLine()
        model.ShowRefLines = Not model.ShowRefLines
        Me.Refresh()
    End Sub

    Private Sub BloccaToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BloccaToolStripMenuItem1.Click
        ' This lock is checked by EliminaTutteToolStripMenuItem_Click, which refuses to delete
        ' reference lines while it is set.
        model.LockRefLines = Not model.LockRefLines

    End Sub


    Private Sub EliminaTutteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EliminaTutteToolStripMenuItem.Click
        ' While the lines are locked, only a warning is shown and nothing is deleted; otherwise
        ' the user must confirm with Yes.
        If model.LockRefLines = True Then
            Dim msg As String = lang3dm.Language.GetFromDictionary("frmPlanBuilder", "LockRefLines")
            ThemeManagementUI.ShowMessage.ShowMsg(msg, MsgBoxStyle.ApplicationModal Or MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
        Else
            Dim msg As String
            msg = "frmPlanBuilder_eraseallline"
            Dim ans As MsgBoxResult = ThemeManagementUI.ShowMessage.CustomBoxMsgs(msg, MsgBoxStyle.ApplicationModal Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.Critical, "3DMacro")
            If ans = MsgBoxResult.Yes Then


                ' Which list is cleared depends on the context: in plan context the current
                ' level's reference lines, in wall context the selected wall's. In any other
                ' context the confirmation leads to no change.
                If utility._PreFilterContext = BaseLyr.BaseMain.PreFilterContextEnum.PreFilterContextPlan Then
                    utility._level.ReferenceLines.Clear()
                ElseIf utility._PreFilterContext = BaseLyr.BaseMain.PreFilterContextEnum.PreFilterContextWall Then
                    utility.WallSelected.ReferenceLines.Clear()
                End If
            End If
        End If

    End Sub

    Private Sub ToolStripMenuItem23_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem23.DropDownOpening
        ' The check marks are synced from the model each time the menu opens, because the click
        ' handlers flip the model flags rather than the items' Checked values.
        VisualizzaToolStripMenuItem2.Checked = model.ShowRefLines
        BloccaToolStripMenuItem1.Checked = model.LockRefLines

    End Sub

    Private Sub CornerToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PB_CornerToolStripMenuItem.Click, CornerToolStripMenuItem.Click
        ' The corner tool is only available in plan context; in other contexts the click is
        ' ignored.
        If utility.PreFilterContext = BaseLyr.BaseMain.PreFilterContextEnum.PreFilterContextPlan Then
            SelectDesignTool(BaseLyr.ModeOfUseEnum.DesignCorner, PB_CornerToolStripMenuItem)
        End If
    End Sub

    Private Sub LineaDiPiantaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PL_WB_LineaDiPiantaToolStripMenuItem.Click, LineaDiPiantaToolStripMenuItem1.Click
        ' The same menu command maps to a different mode by context: DesignLineaDiPianta in plan
        ' context, DesignTraceWB in wall context. Both use line plumbing and the masonry panel
        ' format, and any other context does nothing.
        If utility.PreFilterContext = BaseLyr.BaseMain.PreFilterContextEnum.PreFilterContextPlan Then
            SelectDesignTool(BaseLyr.ModeOfUseEnum.DesignLineaDiPianta, PL_WB_LineaDiPiantaToolStripMenuItem, BaseLyr.PlumbingType.LinePlumbing, formatType.MasonryPanel)
        ElseIf utility.PreFilterContext = BaseLyr.BaseMain.PreFilterContextEnum.PreFilterContextWall Then
            SelectDesignTool(BaseLyr.ModeOfUseEnum.DesignTraceWB, PL_WB_LineaDiPiantaToolStripMenuItem, BaseLyr.PlumbingType.LinePlumbing, formatType.MasonryPanel)
        End If
    End Sub
    Private Sub ToolStripMenuItem20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PB_MuroRettMenuItem.Click, LineaDiPiantaRettangolareToolStripMenuItem.Click
        ' Rectangle walls use RectPlumbing; SelectDesignTool also turns ortho direction lines off
        ' for this mode.
        SelectDesignTool(BaseLyr.ModeOfUseEnum.DesignRectangle, PB_MuroRettMenuItem, BaseLyr.PlumbingType.RectPlumbing, formatType.MasonryPanel)
    End Sub

    Private Sub ToolStripMenuItem48_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PB_WB_AperturaMenuItem.Click, AperturaToolStripMenuItem.Click
        If utility._PreFilterContext = BaseLyr.BaseMain.PreFilterContextEnum.PreFilterContextPlan Then
            ' Only plan context offers to enable snap; in wall context the opening tool is
            ' selected with the snap settings left as they are.
            If Not VicinoToolStripMenuItem.Checked Then
                'se non è attivato lo SnapNear(lo snap ai punti vicini della linea in base ad un gap dato), lo attivo in automatico  nel momento in cui vado a creare un'apertura(seleziono il comando Apertura)
                Dim msg As String = lang3dm.Language.GetFromDictionary("frmPlanBuilder", "SnapNear_for_Opening")
                If ThemeManagementUI.ShowMessage.ShowMsg(msg, MsgBoxStyle.ApplicationModal Or MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "3DMacro", False, False, -1) = MsgBoxResult.Yes Then
                    VicinoToolStripMenuItem.Checked = True
                    UpdateSnapButtons()
                End If
            End If
        End If


        ' The opening tool is selected whatever the user answered to the snap prompt.
        SelectDesignTool(BaseLyr.ModeOfUseEnum.DesignOpening, PB_WB_AperturaMenuItem)


    End Sub

    Private Sub ReinforceDamageButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WB_ReinforceDamageButton.Click, ReinforcementDamageToolStripMenuItem.Click
        SelectDesignTool(BaseLyr.ModeOfUseEnum.DesignReinforcementDamage, WB_ReinforceDamageButton)

    End Sub

    Private Sub WB_PiersButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WB_PiersButton.Click, PiersToolStripMenuItem.Click
        ' The piers tool needs a selected wall whose AutomaticGroups is off; with no wall
        ' selected, or automatic grouping on, the same message is shown and no tool is selected.
        If utility.WallSelected Is Nothing OrElse utility.WallSelected.AutomaticGroups = True Then
            ThemeManagementUI.ShowMessage.ShowMsg("Impossibile utilizzare lo strumento disegna Maschi murari, perchè è attiva la generazione automatica dei maschi.", MsgBoxStyle.ApplicationModal Or MsgBoxStyle.Information, "Debug", False, False, -1)
        Else

            SelectDesignTool(BaseLyr.ModeOfUseEnum.DesignPiers, WB_PiersButton)
        End If
    End Sub

    Private Sub AstaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PB_WB_AstaToolStripMenuItem.Click, AstaToolStripMenuItem1.Click
        SelectDesignTool(BaseLyr.ModeOfUseEnum.DesignBeam, PB_WB_AstaToolStripMenuItem, BaseLyr.PlumbingType.LinePlumbing, formatType.FrameNotColumn)

        ' The last control in SplitContainer1.Panel2, as left after SelectDesignTool, is cast to
        ' CoordinateContainerControl2; any other type there makes CType throw. False is passed for
        ' the beam's non-column format.
        utility.CheckcFormatInputFormat(CType(SplitContainer1.Panel2.Controls.Item(SplitContainer1.Panel2.Controls.Count - 1), CoordinateContainerControl2).CFormatInput1, False)


    End Sub

    Private Sub PilastroToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PilastroToolStripMenuItem1.Click, PB_WB_PilastroToolStripMenuItem.Click
        SelectDesignTool(BaseLyr.ModeOfUseEnum.DesignColumn, PB_WB_PilastroToolStripMenuItem, BaseLyr.PlumbingType.ColumnPlumbing, formatType.FrameColumn)

        ' Same check as for beams, but True is passed because the column uses the FrameColumn
        ' format.
        utility.CheckcFormatInputFormat(CType(SplitContainer1.Panel2.Controls.Item(SplitContainer1.Panel2.Controls.Count - 1), CoordinateContainerControl2).CFormatInput1, True)
    End Sub

    Private Sub ToolStripMenuItem22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem29.Click, PB_WB_ToolStripMenuItem22.Click
        ' This tool takes two formats, FrameNotColumn first and FrameColumn second, and so uses
        ' DoublePlumbing.
        SelectDesignTool(BaseLyr.ModeOfUseEnum.PB_WB_WallTraceandHeight, PB_WB_ToolStripMenuItem22, BaseLyr.PlumbingType.DoublePlumbing, formatType.FrameNotColumn, formatType.FrameColumn)
        ' The two input checks mirror the two formats: CFormatInput1 with False for the non-column
        ' format, CFormatInput2 with True for the column format.
        utility.CheckcFormatInputFormat(CType(SplitContainer1.Panel2.Controls.Item(SplitContainer1.Panel2.Controls.Count - 1), CoordinateContainerControl2).CFormatInput1, False)
        utility.CheckcFormatInputFormat(CType(SplitContainer1.Panel2.Controls.Item(SplitContainer1.Panel2.Controls.Count - 1), CoordinateContainerControl2).CFormatInput2, True)
    End Sub

    Private Sub ToolStripMenuItem24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolaioRettangolareToolStripMenuItem.Click, PBSolaioRettToolStripMenuItem.Click
        ' Floor tools skip the plumbing argument, so it stays None, and pass only the Floor
        ' format.
        SelectDesignTool(BaseLyr.ModeOfUseEnum.DesignSolaioRect, PBSolaioRettToolStripMenuItem, , formatType.Floor)
    End Sub

    Private Sub SolaioToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolaioPoligonaleToolStripMenuItem.Click, PB_SolaioPolToolStripMenuItem.Click
        SelectDesignTool(BaseLyr.ModeOfUseEnum.DesignSolaioPoligonale, PB_SolaioPolToolStripMenuItem, , formatType.Floor)
    End Sub

    Private Sub LineaDiTaglioToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WB_LineaDiTaglioToolStripMenuItem.Click, LineeDiTaglioToolStripMenuItem.Click
        SelectDesignTool(BaseLyr.ModeOfUseEnum.WB_SplitDrawLine, WB_LineaDiTaglioToolStripMenuItem)
    End Sub

    Private Sub CerottoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WB_CerottoToolStripMenuItem.Click, CerottoToolStripMenuItem.Click
        SelectDesignTool(BaseLyr.ModeOfUseEnum.WB_SplitDrawReplaceCertMu, WB_CerottoToolStripMenuItem)
    End Sub

    Private Sub ToolStripButton16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton16.Click, MisuraDistanzaToolStripMenuItem.Click
        ' ToolStripButton16 is a button, not a menu item, so a temporary ToolStripMenuItem built
        ' from its text and image is passed; SelectDesignTool passes Nothing to
        ' UpdateModeOfUseButtons for this mode.
        SelectDesignTool(BaseLyr.ModeOfUseEnum.MisureDistance, New ToolStripMenuItem(ToolStripButton16.Text, ToolStripButton16.Image))

    End Sub

    Private Sub ToolStripMenuItemCaricoPuntuale_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemCaricoPuntuale.Click
        ' Point loads use the CaricoPuntuale format, and SelectDesignTool does not update the
        ' mode-of-use buttons for this mode.
        SelectDesignTool(BaseLyr.ModeOfUseEnum.DesignPointLoad, ToolStripMenuItemCaricoPuntuale, , formatType.CaricoPuntuale)

    End Sub

    Private Sub ToolStripMenuItemPointDispe_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemPointDisp.Click
        SelectDesignTool(BaseLyr.ModeOfUseEnum.DesignPointDisp, ToolStripMenuItemCaricoPuntuale)

    End Sub


    ''' <summary>
    ''' Common entry for the drawing tools. format1 and format2 default to the enum's zero value
    ''' when omitted, and plumbing defaults to None. After this call, the menu and all three tool
    ''' strips are disabled.
    ''' </summary>
    Private Sub SelectDesignTool(ByVal ModeOfUse As BaseLyr.ModeOfUseEnum, ByVal tsmi As ToolStripMenuItem, Optional ByVal plumbing As BaseLyr.PlumbingType = BaseLyr.PlumbingType.None, Optional ByVal format1 As formatType = Nothing, Optional ByVal format2 As formatType = Nothing)
        ' When leaving Assign mode, the colour criterion is reset to None first, so Assign
        ' colouring does not remain while drawing.
        If utility.modeOfUseCurrent = BaseLyr.ModeOfUseEnum.Assign Then utility.SetColorCriterion(TDB.ColorCriteria.None, False)
        ' The mode is switched before the per-mode adjustments below.
        utility.DesignTool(ModeOfUse)
        ' Rectangle, rectangular floor, reinforcement damage and piers always turn ortho direction
        ' lines off. Opening turns them off only in wall context. All of these, and any mode not
        ' listed, highlight tsmi as the active button.
        Select Case ModeOfUse
            Case BaseLyr.ModeOfUseEnum.DesignRectangle
                model.DirectionLinesOrtho = False
                UpdateDirectionLinesControls()
                utility.UpdateModeOfUseButtons(tsmi)
            Case BaseLyr.ModeOfUseEnum.DesignOpening
                If utility._PreFilterContext = BaseLyr.BaseMain.PreFilterContextEnum.PreFilterContextWall Then
                    model.DirectionLinesOrtho = False
                    UpdateDirectionLinesControls()
                End If
                utility.UpdateModeOfUseButtons(tsmi)

            Case BaseLyr.ModeOfUseEnum.DesignSolaioRect, BaseLyr.ModeOfUseEnum.DesignReinforcementDamage, BaseLyr.ModeOfUseEnum.DesignPiers
                model.DirectionLinesOrtho = False
                UpdateDirectionLinesControls()
                utility.UpdateModeOfUseButtons(tsmi)

            ' Distance measuring highlights no mode button, because the item passed in is a
            ' temporary one not shown in any menu.
            Case BaseLyr.ModeOfUseEnum.MisureDistance
                utility.UpdateModeOfUseButtons(Nothing)
            ' Point load and point displacement leave the mode buttons unchanged; every other mode
            ' not named above highlights tsmi.
            Case Else
                If ModeOfUse = BaseLyr.ModeOfUseEnum.DesignPointLoad Then
                ElseIf ModeOfUse = BaseLyr.ModeOfUseEnum.DesignPointDisp Then
                Else
                    utility.UpdateModeOfUseButtons(tsmi)
                End If
        End Select
        ' Focus moves to ToolStripSplitButton1 after the mode buttons are updated.
        ToolStripSplitButton1.Select()
        ' Plumbing is set before SetDesignMode, so the design mode is set up with the plumbing
        ' chosen for this tool.
        utility.Plumbing = plumbing
        utility.SetDesignMode(tsmi, format1, format2)
        ' Toolbars are disabled without the mesh update; they stay disabled until
        ' SetToolBarEnabled is called with True.
        SetToolBarEnabled(False, False)
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Enables or disables the main menu and the three tool strips together, so they are always in
    ''' the same state.
    ''' </summary>
    Sub SetToolBarEnabled(ByVal enabled As Boolean, ByVal update As Boolean)
        MenuStrip1.Enabled = enabled
        ToolStripPlan.Enabled = enabled
        ToolStripWall.Enabled = enabled
        ToolStrip1.Enabled = enabled
        ' The model mesh update runs only when update is True, and it runs after the enabled state
        ' has been applied.
        If update Then ModelMesher.UpdateDeltaModelAndArretramenti(model, False, True)


    End Sub

    Private Sub PareteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PareteToolStripMenuItem.Click
        ' Switches element colouring to the Wall criterion.
        SetColorCriterion(TDB.ColorCriteria.Wall, False)
        Exit Sub
    End Sub

    Function GetLowerPlan(ByVal p As TDBPlan) As TDBPlan
        Return Nothing
    End Function

    Private Sub EditToolStripMenuItem_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditToolStripMenuItem.DropDownOpening
    End Sub

#Region "Toolbars"

    Private Sub ToolStripButton1_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.MouseEnter
        ' Tag holds a Boolean hover flag, True while the pointer is over the button. Invalidate
        ' forces a repaint, so drawing can reflect the flag. The other MouseEnter/MouseLeave pairs
        ' below follow the same pattern.
        ToolStripButton1.Tag = True
        ToolStripButton1.Invalidate()
    End Sub
    Private Sub ToolStripButton1_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.MouseLeave
        ToolStripButton1.Tag = False
        ToolStripButton1.Invalidate()
    End Sub

    Private Sub ToolStripSplitButton1_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ToolStripSplitButton1.Tag = True
        ToolStripSplitButton1.Invalidate()
    End Sub
    Private Sub ToolStripButton9_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton9.MouseEnter
        ToolStripButton9.Tag = True
        ToolStripButton9.Invalidate()
    End Sub
    Private Sub ToolStripButton9_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton9.MouseLeave
        ToolStripButton9.Tag = False
        ToolStripButton9.Invalidate()
    End Sub
    Private Sub ToolStripSplitButton1_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ToolStripSplitButton1.Tag = False
        ToolStripButton1.Invalidate()

    End Sub
    Private Sub ToolStripButton2_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.MouseEnter
        ToolStripButton2.Tag = True
        ToolStripButton2.Invalidate()
    End Sub
    Private Sub ToolStripButton2_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.MouseLeave
        ToolStripButton2.Tag = False
        ToolStripButton2.Invalidate()
    End Sub
    Private Sub ToolStripButton16_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton16.MouseEnter
        ToolStripButton16.Tag = True
        ToolStripButton16.Invalidate()
    End Sub
    Private Sub ToolStripButton16_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton16.MouseLeave
        ToolStripButton16.Tag = False
        ToolStripButton16.Invalidate()
    End Sub



    Private Sub ToolStripButton13_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub ToolStripButton7_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.MouseEnter
        ToolStripButton7.Tag = True
        ToolStripButton7.Invalidate()
    End Sub
    Private Sub ToolStripButton7_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.MouseLeave
        ToolStripButton7.Tag = False
        ToolStripButton7.Invalidate()
    End Sub

    Private Sub ToolStripDropDownButton2_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripDropDownButton2.MouseEnter
        ToolStripDropDownButton2.Tag = True
        ToolStripDropDownButton2.Invalidate()
    End Sub
    Private Sub ToolStripButton14_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TornaA3D.MouseEnter
        TornaA3D.Tag = True
        TornaA3D.Invalidate()
    End Sub

    Private Sub ToolStripDropDownButton2_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripDropDownButton2.MouseLeave
        ToolStripDropDownButton2.Tag = False
        ToolStripDropDownButton2.Invalidate()
    End Sub
    Private Sub ToolStripButton14_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TornaA3D.MouseLeave
        TornaA3D.Tag = False
        TornaA3D.Invalidate()
    End Sub

    Private Sub TuttoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TuttoToolStripMenuItem.Click

    End Sub



    Public Sub SetFilterAll(ByRef filter As TDB.ElementFilter)
        ' ByRef lets the caller's filter variable be overwritten in place; the same holds for
        ' SetFilterNone, ToggleFilter and SetOnlyFilter.
        filter = TDB.ElementFilter.All
    End Sub


    Public Function TestFilterAll(ByVal filter As TDB.ElementFilter) As Boolean
        ' The test is an exact equality with the combination of GeometryOutline,
        ' BackgroundGeometryFull and BackgroundImageOutline. A filter holding these three bits
        ' plus any other bit returns False.
        If filter = (TDB.ElementFilter.GeometryOutline + TDB.ElementFilter.BackgroundGeometryFull + TDB.ElementFilter.BackgroundImageOutline) Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub SetFilterNone(ByRef filter As TDB.ElementFilter)
        ' Zero clears every bit, so afterwards no element kind passes the filter.
        filter = 0
    End Sub

    Public Sub ToggleFilter(ByRef filter As TDB.ElementFilter, ByVal to_toggle As TDB.ElementFilter)

        ' Treats to_toggle as a bit flag: if any of its bits is set, it is subtracted, otherwise
        ' added. With a filter holding bits 1 and 4 (value 5), toggling 4 gives 5 And 4 = 4, so 5
        ' - 4 = 1; toggling 2 gives 5 And 2 = 0, so 5 + 2 = 7.
        If (filter And to_toggle) > 0 Then
            filter -= to_toggle
        Else
            filter += to_toggle
        End If

    End Sub
    Public Sub SetOnlyFilter(ByRef filter As TDB.ElementFilter, ByVal to_set As TDB.ElementFilter)
        ' Clearing first makes the result exactly to_set, so adding cannot carry into bits that
        ' were already on.
        SetFilterNone(filter)
        filter += to_set
    End Sub

    Public Function TestFilter(ByVal filter As TDB.ElementFilter, ByVal to_test As TDB.ElementFilter)
        ' True when filter and to_test share at least one bit; with filter 5 and to_test 6, 5 And
        ' 6 = 4 > 0, so the result is True even though bit 2 is absent.
        If (filter And to_test) > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function TestShowFilter(ByVal to_test As TDB.ElementFilter)
        ' Checks against the form's ShowFilter; TestSelectionFilter below does the same with
        ' SelectionFilter.
        Return TestFilter(Me.ShowFilter, to_test)
    End Function
    Public Function TestSelectionFilter(ByVal to_test As TDB.ElementFilter)
        Return TestFilter(Me.SelectionFilter, to_test)
    End Function


    Private Sub NascondiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NascondiToolStripMenuItem.Click
        ' ShowOutOfFilterHides is set True here and False by the next handler, so the two items
        ' select between its two states; each repaints at once.
        Me.ShowOutOfFilterHides = True
        Me.Refresh()
    End Sub

    Private Sub VisualizzaComeInattiviToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VisualizzaComeInattiviToolStripMenuItem1.Click
        Me.ShowOutOfFilterHides = False
        Me.Refresh()
    End Sub

    Private Sub EliminaTuttiIVincoliToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub


    Private Sub EditaLineeGuidaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditaLineeGuidaToolStripMenuItem.Click
        EditGuidelines()
    End Sub


    Private Sub ChiudiLEditorDiImpalcatoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChiudiLEditorDiImpalcatoToolStripMenuItem.Click
        ' Unlike the TornaA3D button, this closes the form directly and skips the steps in
        ' closeForm.
        Me.Close()
    End Sub

    Private Sub ImportaDaDXFToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportaDaDXFToolStripMenuItem1.Click
        ' The dialog title is looked up in the language dictionary each time before the dialog
        ' opens.
        OpenFileDialog1.Title = lang3dm.Language.GetFromDictionary("frmPlanBuilder", "frmPlanBuilder_Msg190")
        OpenFileDialog1.ShowDialog()
    End Sub





    Private Sub ToolStripMenuItem32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    Private Sub ToolStripMenuItem32_Click_1(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem32.Click

    End Sub


    Function UpdatePointsInPlans() As Boolean
    End Function

    Private Sub ToolStripMenuItem34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem34.Click
        ' Flips ShowMeshDown and repaints so the next draw uses the new value.
        ShowMeshDown = Not ShowMeshDown
        Me.Refresh()
    End Sub

    Private Sub ToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BaseLyr.BaseMain.ShowUserManual(129)
    End Sub


    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click

    End Sub

    ''' <summary>
    ''' A Nothing point leaves every label, and its colour, unchanged.
    ''' </summary>
    Friend Sub ShowCoordinate(ByVal p As TDBPoint, ByVal SnappedX As Boolean, ByVal SnappedY As Boolean)
        If Not p Is Nothing Then
            Dim valueX As String = String.Empty
            Dim valueY As String = String.Empty
            ' X and Y go through the same split with dfLen and the model's current units. Only the
            ' first output of the x split is displayed; both outputs are then reused for y, which
            ' fills label 3 and label 4.
            DimensionalValueSplitted(p.x, dfLen, valueX, valueY, model.CurrentUnits)
            ToolStripStatusLabel1.Text = valueX.ToString()


            DimensionalValueSplitted(p.y, dfLen, valueX, valueY, model.CurrentUnits)
            ToolStripStatusLabel3.Text = valueX.ToString()
            ToolStripStatusLabel4.Text = valueY
            ' An axis that snapped gets a yellow label background; otherwise the label goes back
            ' to the system Control colour, so a yellow mark from an earlier call never remains.
            If SnappedX Then
                ToolStripStatusLabel1.BackColor = Color.Yellow
            Else
                ToolStripStatusLabel1.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
            End If
            If SnappedY Then
                ToolStripStatusLabel3.BackColor = Color.Yellow
            Else
                ToolStripStatusLabel3.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fills the element and format labels from ModelSelector.ElementsSelectable. When several
    ''' elements are selectable, the first Trace is preferred, then the first TDBGeometryFrame, then
    ''' item 0.
    ''' </summary>
    Friend Sub ShowFormat()
        ' With no selectable elements, both labels are hidden.
        If ModelManagement.ModelSelector.ElementsSelectable.Count > 0 Then
            ToolStripStatusLabelElement.Visible = True
            ' A single element shows its own description, and its format name only if it has a
            ' format.
            If ModelManagement.ModelSelector.ElementsSelectable.Count = 1 Then
                ToolStripStatusLabelElement.Text = ModelManagement.ModelSelector.GetTypeDescription(0)
                If ModelManagement.ModelSelector.ElementsSelectable.Item(0).format IsNot Nothing Then
                    ToolStripStatusLabelFormat.Visible = True
                    ToolStripStatusLabelFormat.Text = ModelManagement.ModelSelector.ElementsSelectable.Item(0).format.name
                Else
                    ToolStripStatusLabelFormat.Visible = False
                End If

            Else
                ' The first Trace found decides the labels and the method exits, so later traces
                ' are never examined. If that trace has no format, both labels fall back to item
                ' 0, overwriting the trace's description.
                For i = 0 To ModelManagement.ModelSelector.ElementsSelectable.Count - 1
                    Dim o As Object = ModelManagement.ModelSelector.ElementsSelectable.Item(i)
                    If TypeOf (o) Is _3DMCore.Trace Then
                        ToolStripStatusLabelElement.Text = ModelManagement.ModelSelector.GetTypeDescription(i)
                        If Not o.format Is Nothing Then
                            ToolStripStatusLabelFormat.Visible = True
                            ToolStripStatusLabelFormat.Text = o.format.name
                        Else
                            ToolStripStatusLabelElement.Text = ModelManagement.ModelSelector.GetTypeDescription(0)
                            If ModelManagement.ModelSelector.ElementsSelectable.Item(0).format IsNot Nothing Then
                                ToolStripStatusLabelFormat.Visible = True
                                ToolStripStatusLabelFormat.Text = ModelManagement.ModelSelector.ElementsSelectable.Item(0).format.name
                            Else
                                ToolStripStatusLabelFormat.Visible = False
                            End If
                        End If
                        Exit Sub
                    End If
                Next

                ' Reached only when no Trace is selectable. The first TDBGeometryFrame wins in the
                ' same way, and a frame without a format also falls back to item 0.
                For i = 0 To ModelManagement.ModelSelector.ElementsSelectable.Count - 1
                    Dim o As Object = ModelManagement.ModelSelector.ElementsSelectable.Item(i)
                    If TypeOf (o) Is _3DMCore.TDBGeometryFrame Then
                        If Not o.format Is Nothing Then
                            ToolStripStatusLabelElement.Text = ModelManagement.ModelSelector.GetTypeDescription(i)
                            ToolStripStatusLabelFormat.Visible = True
                            ToolStripStatusLabelFormat.Text = o.format.name
                        Else
                            ToolStripStatusLabelElement.Text = ModelManagement.ModelSelector.GetTypeDescription(0)
                            If ModelManagement.ModelSelector.ElementsSelectable.Item(0).format IsNot Nothing Then
                                ToolStripStatusLabelFormat.Visible = True
                                ToolStripStatusLabelFormat.Text = ModelManagement.ModelSelector.ElementsSelectable.Item(0).format.name
                            Else
                                ToolStripStatusLabelFormat.Visible = False
                            End If


                        End If
                        Exit Sub
                    End If
                Next

                ' With neither a Trace nor a TDBGeometryFrame present, item 0 supplies the
                ' description and, if it has one, the format name.
                ToolStripStatusLabelElement.Text = ModelManagement.ModelSelector.GetTypeDescription(0)
                If ModelManagement.ModelSelector.ElementsSelectable.Item(0).format IsNot Nothing Then
                    ToolStripStatusLabelFormat.Visible = True
                    ToolStripStatusLabelFormat.Text = ModelManagement.ModelSelector.ElementsSelectable.Item(0).format.name
                Else
                    ToolStripStatusLabelFormat.Visible = False
                End If


            End If
        Else
            ' Both labels are hidden together, so no stale description from an earlier selection
            ' stays visible.
            ToolStripStatusLabelElement.Visible = False
            ToolStripStatusLabelFormat.Visible = False
        End If

    End Sub

#End Region

End Class
