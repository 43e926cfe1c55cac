' Keeps the main form's toolbars, menus and 3D view filters in step with the model, and forwards
' toolbar clicks to the model's selector, camera and view helpers. UpdateModelBlockControls reads
' model.BlockLevel and sets which analysis, check, editing and builder commands are usable, then
' zooms to fit. The wall display buttons act as one radio group through UpdateChechedButtonsView.
' They read the ShiftPressed flag, which KeyDown and KeyUp keep current, and clear it once they
' have used it. Most view changes end in RidisegnaTutto or RigeneraTutto so the drawing matches
' the new selection or visibility flags.
#Region " Imports "

Imports _3DMacroUI.Sicurezza
Imports _3DMCore
Imports _3DMCore.Interfaces.ExternalManager
Imports AviFile
Imports FEMIUtil
Imports FEMPGlobalDefinitions
Imports lang3dm
Imports MergeLib
Imports System.Drawing
Imports ThemeManagementUI

#End Region

Partial Public Class MainForm
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Sets every control that depends on the model's lock state in one pass. Each case below sets
    ''' the same group of controls, so a control that is left out of a case keeps whatever value an
    ''' earlier call gave it. For example, the Results case does not touch
    ''' ReinforcementFastInputMenuItem or the step slider button.
    ''' </summary>
    Public Sub UpdateModelBlockControls()

        ' Stato modello
        Select Case model.BlockLevel

            ' Locked without results: the results tab is disabled and the first tab is selected.
            ' Result-dependent commands and direct editing are turned off. The plan and wall
            ' builders stay clickable but show the locked icons, and unlocking is offered.
            Case _3DMCore.Model.BlockLevels.Generated
                ToolStripStatusLabel4.Visible = True
                ToolStripStatusLabel3.Visible = False
                Me.TabControl1.TabPages(1).Enabled = False
                ' Resets the step slider button to its localized initial-step caption and icon,
                ' because no result step can be shown at this level.
                StepSlider2.ToolStripDropDownButton1.Text = Language.GetFromDictionary(Name, "UpdateModelBlockControlsMsg01")
                StepSlider2.ToolStripDropDownButton1.Image = My.Resources.an_initial
                Me.TabControl1.SelectTab(0)

                RispostaElementoToolStripMenuItem.Enabled = False
                ToolStripButton63.Enabled = False
                CurvePushoverEStimaDellaVulnerabilitàToolStripMenuItem.Enabled = False
                StimaDiVulnerabilitàToolStripMenuItem.Enabled = False
                ToolStripButton6.Enabled = False
                ToolStripMenuItem20.Enabled = False

                ToolStripMenuItem6.Enabled = False : ToolStripMenuItem12.Enabled = False : ToolStripMenuItem16.Enabled = False : ToolStripMenuItem18.Enabled = False
                PareteToolStripMenuItem.Enabled = False : EditorDiImpalcatoToolStripMenuItem.Enabled = False : EditorDiPareteToolStripMenuItem.Enabled = False
                ' ToolStripButton51 is shown at both locked levels and hidden at None. The builder
                ' buttons and their matching menu items always swap images together.
                ToolStripButton51.Visible = True : PlanBuilderButton.Enabled = True : PlanBuilderButton.Image = planLocked : WallBuilderButton.Enabled = True : WallBuilderButton.Image = wallLocked
                InputImpalcatiToolStripMenuItem.Enabled = True : InputImpalcatiToolStripMenuItem.Image = planLocked : InputParetiToolStripMenuItem.Enabled = True : InputParetiToolStripMenuItem.Image = wallLocked

                SbloccaModelloToolStripMenuItem.Enabled = True

                EventiToolStripMenuItem.Enabled = False

                VerificheATaglioToolStripMenuItem.Enabled = False
                ToolStripButton62.Enabled = False
                ToolStripMenuItemFrmNodiChecks.Enabled = False
                ToolStripButton_NodeChecks.Enabled = False
                ' Out-of-plane checks need the add-on and a non-empty model. When regulations
                ' exist, the current regulation must also be of type EU, CAN_2011 or TWN_2015. For
                ' example, with the add-on and a non-empty model but any other regulation type,
                ' both controls are disabled. The same block repeats in every case.
                If Not model.Regulations Is Nothing Then
                    ' CurrentRegulation is used directly as an index into RegulationCollection, so
                    ' it must be a valid position whenever Regulations is set.
                    Dim currReg As Regulation = model.Regulations.RegulationCollection(model.CurrentRegulation)
                    VerificheFuoriPianoToolStripMenuItem.Enabled = (UserInfo.OutOfPlaneAddOn AndAlso model.SomethingPresent()) AndAlso (currReg.Type() = Regulation.RegulationType.EU OrElse currReg.Type() = Regulation.RegulationType.CAN_2011 OrElse currReg.Type() = Regulation.RegulationType.TWN_2015)
                    ToolStripButton9.Enabled = VerificheFuoriPianoToolStripMenuItem.Enabled
                Else
                    ' Without regulations there is no regulation-type test. The And operator
                    ' evaluates SomethingPresent even when the add-on is off.
                    VerificheFuoriPianoToolStripMenuItem.Enabled = (UserInfo.OutOfPlaneAddOn) And (model.SomethingPresent())
                    ToolStripButton9.Enabled = (UserInfo.OutOfPlaneAddOn) And (model.SomethingPresent())
                End If

                ToolStripMenuItem27.Enabled = False
                ToolStripButton60.Enabled = False
                ImmettiAstaToolStripMenuItem.Enabled = False


                VerificheStaticheToolStripMenuItem.Enabled = False

                ' At this level, fast reinforcement input follows the CAM add-on licence.
                ReinforcementFastInputMenuItem.Enabled = UserInfo.CAMAddOn

            ' Locked with results: result, event and static-check commands are enabled. Shear and
            ' node checks also require the mixed-structures add-on. Element insertion stays
            ' disabled, and the step slider and selected tab are left as they were.
            Case _3DMCore.Model.BlockLevels.Results, _3DMCore.Model.BlockLevels.Results
                ToolStripStatusLabel4.Visible = True
                ToolStripStatusLabel3.Visible = False
                Me.TabControl1.TabPages(1).Enabled = True

                RispostaElementoToolStripMenuItem.Enabled = True
                ToolStripButton63.Enabled = True
                CurvePushoverEStimaDellaVulnerabilitàToolStripMenuItem.Enabled = True
                StimaDiVulnerabilitàToolStripMenuItem.Enabled = True
                ToolStripButton6.Enabled = True
                ToolStripMenuItem20.Enabled = True

                ToolStripMenuItem6.Enabled = False : ToolStripMenuItem12.Enabled = False : ToolStripMenuItem16.Enabled = False : ToolStripMenuItem18.Enabled = False
                PareteToolStripMenuItem.Enabled = False : EditorDiImpalcatoToolStripMenuItem.Enabled = False : EditorDiPareteToolStripMenuItem.Enabled = False
                ToolStripButton51.Visible = True : PlanBuilderButton.Enabled = True : PlanBuilderButton.Image = planLocked : WallBuilderButton.Enabled = True : WallBuilderButton.Image = wallLocked
                InputImpalcatiToolStripMenuItem.Enabled = True : InputImpalcatiToolStripMenuItem.Image = planLocked : InputParetiToolStripMenuItem.Enabled = True : InputParetiToolStripMenuItem.Image = wallLocked

                SbloccaModelloToolStripMenuItem.Enabled = True

                EventiToolStripMenuItem.Enabled = True

                VerificheATaglioToolStripMenuItem.Enabled = UserInfo.MixedStructuresAddOn
                ToolStripButton62.Enabled = UserInfo.MixedStructuresAddOn
                ToolStripMenuItemFrmNodiChecks.Enabled = UserInfo.MixedStructuresAddOn
                ToolStripButton_NodeChecks.Enabled = UserInfo.MixedStructuresAddOn
                If Not model.Regulations Is Nothing Then
                    Dim currReg As Regulation = model.Regulations.RegulationCollection(model.CurrentRegulation)
                    VerificheFuoriPianoToolStripMenuItem.Enabled = (UserInfo.OutOfPlaneAddOn AndAlso model.SomethingPresent()) AndAlso (currReg.Type() = Regulation.RegulationType.EU OrElse currReg.Type() = Regulation.RegulationType.CAN_2011 OrElse currReg.Type() = Regulation.RegulationType.TWN_2015)
                    ToolStripButton9.Enabled = VerificheFuoriPianoToolStripMenuItem.Enabled
                Else
                    VerificheFuoriPianoToolStripMenuItem.Enabled = (UserInfo.OutOfPlaneAddOn) And (model.SomethingPresent())
                    ToolStripButton9.Enabled = (UserInfo.OutOfPlaneAddOn) And (model.SomethingPresent())
                End If

                ToolStripMenuItem27.Enabled = True
                ToolStripButton60.Enabled = True
                ImmettiAstaToolStripMenuItem.Enabled = False


                VerificheStaticheToolStripMenuItem.Enabled = True


            ' Unlocked: the status labels swap, editors and element insertion are enabled, the
            ' builders get their normal icons, and every result-dependent command is disabled.
            Case _3DMCore.Model.BlockLevels.None
                ToolStripStatusLabel4.Visible = False
                ToolStripStatusLabel3.Visible = True
                Me.TabControl1.TabPages(1).Enabled = False
                StepSlider2.ToolStripDropDownButton1.Text = Language.GetFromDictionary(Name, "UpdateModelBlockControlsMsg01")
                StepSlider2.ToolStripDropDownButton1.Image = My.Resources.an_initial
                Me.TabControl1.SelectTab(0)

                RispostaElementoToolStripMenuItem.Enabled = False
                ToolStripButton63.Enabled = False
                CurvePushoverEStimaDellaVulnerabilitàToolStripMenuItem.Enabled = False
                StimaDiVulnerabilitàToolStripMenuItem.Enabled = False
                ToolStripButton6.Enabled = False
                ToolStripMenuItem20.Enabled = False

                ToolStripMenuItem6.Enabled = True : ToolStripMenuItem12.Enabled = True : ToolStripMenuItem16.Enabled = True : ToolStripMenuItem18.Enabled = True
                PareteToolStripMenuItem.Enabled = True : EditorDiImpalcatoToolStripMenuItem.Enabled = True : EditorDiPareteToolStripMenuItem.Enabled = True
                ToolStripButton51.Visible = False : PlanBuilderButton.Enabled = True : WallBuilderButton.Enabled = True
                PlanBuilderButton.Image = planIcon : WallBuilderButton.Image = wallIcon
                SbloccaModelloToolStripMenuItem.Enabled = False
                InputImpalcatiToolStripMenuItem.Enabled = True : InputImpalcatiToolStripMenuItem.Image = planIcon : InputParetiToolStripMenuItem.Enabled = True : InputParetiToolStripMenuItem.Image = wallIcon

                EventiToolStripMenuItem.Enabled = False

                VerificheATaglioToolStripMenuItem.Enabled = False
                ToolStripButton62.Enabled = False
                ToolStripMenuItemFrmNodiChecks.Enabled = False
                ToolStripButton_NodeChecks.Enabled = False
                ToolStripMenuItem27.Enabled = False
                ToolStripButton60.Enabled = False

                If Not model.Regulations Is Nothing Then
                    Dim currReg As Regulation = model.Regulations.RegulationCollection(model.CurrentRegulation)
                    VerificheFuoriPianoToolStripMenuItem.Enabled = (UserInfo.OutOfPlaneAddOn AndAlso model.SomethingPresent()) AndAlso (currReg.Type() = Regulation.RegulationType.EU OrElse currReg.Type() = Regulation.RegulationType.CAN_2011 OrElse currReg.Type() = Regulation.RegulationType.TWN_2015)
                    ToolStripButton9.Enabled = VerificheFuoriPianoToolStripMenuItem.Enabled
                Else
                    VerificheFuoriPianoToolStripMenuItem.Enabled = (UserInfo.OutOfPlaneAddOn) And (model.SomethingPresent())
                    ToolStripButton9.Enabled = (UserInfo.OutOfPlaneAddOn) And (model.SomethingPresent())
                End If

                ImmettiAstaToolStripMenuItem.Enabled = True
                VerificheStaticheToolStripMenuItem.Enabled = False

                ReinforcementFastInputMenuItem.Enabled = True
        End Select
        ' Runs whatever the block level is. Clearing all results is offered only when at least one
        ' work path exists, so a count of zero disables it.
        SbloccaECancellaTuttiIRisultatiToolStripMenuItem.Enabled = (model.NumOfWorkPath > 0)
        ' Refits the camera after the control update, so every lock change also resets the view
        ' extent.
        model.UI.ZoomAll()
    End Sub
    ''' <summary>
    ''' The Tag holds the parent element shown in this box. An empty Tag means there is no parent,
    ''' so a click clears the selection, syncs the tree view and redraws instead of showing
    ''' properties.
    ''' </summary>
    Private Sub PBParent2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PBParent2.Click
        If PBParent2.Tag Is Nothing Then
            model.Selector.UnselectAll()
            model.Drawer.ShowSelectionOnTreeView()
            Call RidisegnaTutto()
            Exit Sub
        End If
        ' Tag is typed Object, so this assignment converts it to Element at run time. Only Element
        ' values or Nothing belong in it.
        Dim p As Element = PBParent2.Tag
        ShowPropsForElement(p)
    End Sub

    ''' <summary>
    ''' Same behaviour as PBParent2_Click, applied to the PBParent1 box.
    ''' </summary>
    Private Sub PBParent1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PBParent1.Click
        If PBParent1.Tag Is Nothing Then
            model.Selector.UnselectAll()
            model.Drawer.ShowSelectionOnTreeView()
            Call RidisegnaTutto()
            Exit Sub
        End If
        Dim p As Element = PBParent1.Tag
        ShowPropsForElement(p)
    End Sub

    Public Sub UpdateLocalToolBar()
        model.UI.MouseMgr.UpdateLocalToolbar()
    End Sub
    ''' <summary>
    ''' Both buttons are passed so the utility can update both of them. The Boolean picks which mode
    ''' becomes active: True for this button and False for ToolStripButton38.
    ''' </summary>
    Private Sub ToolStripButton37_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton37.Click
        utility.ActivateRotateViewFreeOrElementSelection(ToolStripButton37, ToolStripButton38, True)
    End Sub

    Private Sub ToolStripButton38_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton38.Click
        utility.ActivateRotateViewFreeOrElementSelection(ToolStripButton37, ToolStripButton38, False)
    End Sub

    ''' <summary>
    ''' Disposes any previous parameters form before creating a new one, so only one instance stays
    ''' alive in the shared field.
    ''' </summary>
    Private Sub ParametriDToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ParametriDToolStripMenuItem.Click
        If Not frmOutputParameters Is Nothing Then frmOutputParameters.Dispose()
        frmOutputParameters = New frmOutputParameters
        frmOutputParameters.Prepare(model)
        frmOutputParameters.ShowDialog()
    End Sub

    ''' <summary>
    ''' The filter is the localized description followed by the pattern. A description D gives
    ''' "D|*.3dp", which limits the dialog to .3dp files. The dialog result is not read in this
    ''' handler.
    ''' </summary>
    Private Sub ModelloCompletoPPDToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ModelloCompletoPPDToolStripMenuItem.Click
        With OpenFileDialog1
            .Title = Language.GetFromDictionary(Name, "ModelloCompletoPPDToolStripMenuItem_ClickMsg01")
            .Filter = Language.GetFromDictionary(Name, "ModelloCompletoPPDToolStripMenuItem_ClickMsg02") & "|*.3dp"
            .Multiselect = False
            .ShowDialog()
        End With
    End Sub
    ''' <summary>
    ''' Each of these toolbar buttons toggles the selection filter for a single element type. The
    ''' other types keep their current filter state.
    ''' </summary>
    Private Sub ToolStripButton18_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton18.Click
        ToggleSelectionFilter(ElementType.Panel)
    End Sub

    Private Sub ToolStripButton19_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton19.Click
        ToggleSelectionFilter(ElementType.Rigid)
    End Sub

    Private Sub ToolStripButton20_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton20.Click
        ToggleSelectionFilter(ElementType.Frame)
    End Sub

    Private Sub ToolStripButton21_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton21.Click
        ToggleSelectionFilter(ElementType.Restraint)
    End Sub

    Private Sub ToolStripButton22_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton22.Click
        ToggleSelectionFilter(ElementType.NLink)
    End Sub

    Private Sub ToolStripButton23_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton23.Click
        ToggleSelectionFilter(ElementType.Node)
    End Sub

    Private Sub ToolStripButton24_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton24.Click
        ToggleSelectionFilter(ElementType.Interface)
    End Sub

    Private Sub ToolStripButton25_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton25.Click
        model.UI.ZoomAll()
    End Sub

    Private Sub ToolStripMenuItem2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem2.Click

    End Sub

    ''' <summary>
    ''' Unlike the toolbar toggles, each "Solo" menu item makes its element type the only one that
    ''' can be selected.
    ''' </summary>
    Private Sub SoloPannelliToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SoloPannelliToolStripMenuItem.Click
        ActivateSingleSelectionFilter(ElementType.Panel)
    End Sub

    Private Sub SoloPannelliRigidToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SoloPannelliRigidToolStripMenuItem.Click
        ActivateSingleSelectionFilter(ElementType.Rigid)
    End Sub

    Private Sub SoloAsteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SoloAsteToolStripMenuItem.Click
        ActivateSingleSelectionFilter(ElementType.Frame)
    End Sub

    Private Sub SoloVincoliToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SoloVincoliToolStripMenuItem.Click
        ActivateSingleSelectionFilter(ElementType.Restraint)
    End Sub

    Private Sub SoloNLinksToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SoloNLinksToolStripMenuItem.Click
        ActivateSingleSelectionFilter(ElementType.NLink)
    End Sub

    Private Sub SoloNodiToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SoloNodiToolStripMenuItem.Click
        ActivateSingleSelectionFilter(ElementType.Node)
    End Sub

    Private Sub SoloInterfacceToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SoloInterfacceToolStripMenuItem.Click
        ActivateSingleSelectionFilter(ElementType.Interface)
    End Sub

    Private Sub ToolStripMenuItem3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem3.Click


    End Sub
    ''' <summary>
    ''' These three buttons switch how later picks combine with the current selection: replace it,
    ''' add to it or subtract from it.
    ''' </summary>
    Private Sub ToolStripButton17_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton17.Click
        model.Selector.SetSelectionMode(ModelSelector.SelectionModeType.SingleSelection)
    End Sub

    Private Sub ToolStripButton39_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton39.Click
        model.Selector.SetSelectionMode(ModelSelector.SelectionModeType.AddToSelection)
    End Sub

    Private Sub ToolStripButton40_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton40.Click
        model.Selector.SetSelectionMode(ModelSelector.SelectionModeType.SubtractFromSeleciton)
    End Sub

    ''' <summary>
    ''' Passes True as the first argument of RigeneraTutto, where the wall display handlers pass
    ''' False.
    ''' </summary>
    Private Sub ToolStripMenuItem7_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem7.Click
        RigeneraTutto(True, True)
    End Sub
    ''' <summary>
    ''' Adds images in a fixed order, so the trailing numbers are the indices that tree nodes use.
    ''' Inserting or reordering an entry shifts every later index and shows the wrong icons.
    ''' </summary>
    Private Sub PrepareImageLists()
        ImageListElements.Images.Add(My.Resources.sm_panel) '0
        ImageListElements.Images.Add(My.Resources.sm_rigid) '1
        ImageListElements.Images.Add(My.Resources.sm_frame) '2
        ImageListElements.Images.Add(My.Resources.sm_restranit) '3
        ImageListElements.Images.Add(My.Resources.sm_nlink) '4
        ImageListElements.Images.Add(My.Resources.sm_node) '5
        ImageListElements.Images.Add(My.Resources.sm_interface) '6
        ImageListElements.Images.Add(My.Resources.sm_folder) '7
        ImageListElements.Images.Add(My.Resources.sm_folder_open) '8
        ImageListElements.Images.Add(My.Resources.sm_wall) '9
        ImageListElements.Images.Add(My.Resources.sm_material) '10
        ImageListElements.Images.Add(My.Resources.sm_section) '11
        ImageListElements.Images.Add(My.Resources.sm_load) '12
        ImageListElements.Images.Add(My.Resources.sm_group) '13
        ImageListElements.Images.Add(My.Resources.sm_compoundbody) '14
        ImageListElements.Images.Add(My.Resources.sm_line_load) '15
        ImageListElements.Images.Add(My.Resources.sm_floor) '16
        ImageListElements.Images.Add(My.Resources.sm_foundation) '17

        ' A second list whose indices start again at 0, independent of ImageListElements.
        ImageListGeneral.Images.Add(My.Resources.sm_folder) '0
        ImageListGeneral.Images.Add(My.Resources.sm_propbox) '1
        ImageListGeneral.Images.Add(My.Resources.an_push) '2
    End Sub

    ''' <summary>
    ''' Marks "all walls" as the checked display mode before asking the view to show every wall.
    ''' </summary>
    Private Sub ToolStripButton4_Click_1(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton4.Click
        UpdateChechedButtonsView(ToolStripButton4)
        model.UI.ViewAllWalls()
    End Sub

    ''' <summary>
    ''' ShiftPressed records that Shift is held, for the wall display buttons that read it. Escape
    ''' clears the whole selection and redraws.
    ''' </summary>
    Private Sub Form1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.ShiftKey Then
            ShiftPressed = True
        End If
        If e.KeyCode = Keys.Escape Then
            model.Selector.UnselectAll()
            RidisegnaTutto()
        End If
    End Sub

    Private Sub Form1_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.ShiftKey Then
            ShiftPressed = False
        End If
    End Sub

    ''' <summary>
    ''' Shows only the selected walls. The flags of every wall are reset first, and then each wall
    ''' in the multiple selection is switched back on. The And operator evaluates both conditions,
    ''' so SelectedWall is called even when walls are already selected.
    ''' </summary>
    Private Sub ToolStripButton26_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton26.Click
        UpdateChechedButtonsView(ToolStripButton26)
        If model.Selector.MultipleSelection.Walls.Count = 0 And model.SelectedWall() Is Nothing Then
            ShowMessage.CustomBoxMsgs("MainForm_select2", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "3DMacro")
            Exit Sub
        End If
        Dim w As Wall

        'Corregge i flag delle pareti selezionate nellultimo gruppo di pareti che vanno rese visibili
        model.SetAllWallShow(False)
        For Each s As Surface In model.Selector.MultipleSelection.Walls
            s.Show = True
        Next
        ' Asks for the selected wall a second time, now passing the Shift state, which can choose
        ' a different wall from the first check.
        w = model.SelectedWall(ShiftPressed)
        'se w è nothing vuol dire semplicemente che la selezione corrente non contiene l'inviluppo di un pannello e quindi tengo conto dell'ultima parete visibile che è giusto tenere invariata
        If Not w Is Nothing Then
            ' Wall ID 0 is shown on its own only when the selection itself is a Wall. For example,
            ' if the selection is an element inside wall 0, the ID is 0 but the type is not Wall,
            ' so all walls are made visible instead.
            If w.ID <> 0 OrElse (w.ID = 0 AndAlso model.Selector.Selection.Type = ElementType.Wall) Then
                w.Show = True
                'Abilita la selezione dei frame posati sull'inviluppo del pannello
                model.UI.SelectAllFrameInWallFittizia(w)
            Else
                model.SetAllWallShow(True)
            End If
        End If

        ' Without the computational model a geometric update is enough. Otherwise the full
        ' regeneration rebuilds the displayed model.
        If Not ShowComputationalModel Then
            model.UpdateGeometricModel(False, False)
        Else
            RigeneraTutto(False, True)
        End If
        ' Clears the flag so Shift affects only this click, even if no KeyUp arrives.
        ShiftPressed = False
    End Sub

    Private Sub ToolStripButton27_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton27.Click
        UpdateChechedButtonsView(ToolStripButton27)
        model.UI.ViewOnlySelectedWall(ShiftPressed)
        ShiftPressed = False
    End Sub

    ''' <summary>
    ''' Keeps the three wall display buttons as a radio group: only the button passed in is checked.
    ''' Passing any other button unchecks all three.
    ''' </summary>
    Private Sub UpdateChechedButtonsView(ByVal tsb As ToolStripButton)
        ToolStripButton4.Checked = (tsb Is ToolStripButton4)
        ToolStripButton26.Checked = (tsb Is ToolStripButton26)
        ToolStripButton27.Checked = (tsb Is ToolStripButton27)
    End Sub

    ''' <summary>
    ''' Hides the selected wall, but wall ID 0 is hidden only when it was selected as a Wall, the
    ''' same rule ToolStripButton26 uses. Its elements are then selected with the False flag before
    ''' the view is rebuilt.
    ''' </summary>
    Private Sub ToolStripButton36_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton36.Click
        Dim w As Surface = model.SelectedWall()
        If w Is Nothing Then
            ShowMessage.CustomBoxMsgs("MainForm_select2", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "3DMacro")
            Exit Sub
        End If
        If w.ID <> 0 OrElse (w.ID = 0 AndAlso model.Selector.Selection.Type = ElementType.Wall) Then
            w.Show = False
        End If
        model.Selector.SelectElementsInWall(w, False)
        RigeneraTutto(False, True)
    End Sub

    Private Sub ShowGFrameInWall(ByVal w As Wall)
        For Each GFr As TDBGeometryFrame In model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0).GFrames
            If GFr.AfferenceWalls.Count = 1 Then
                Dim currWall = GFr.AfferenceWalls.WallCollection(0)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Hides every wall and then shows only the wall at position 0 of the collection, which must
    ''' exist.
    ''' </summary>
    Private Sub ToolStripButton5_Click_1(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton5.Click
        model.SetAllWallShow(False)
        model.Elements.Walls.WallCollection(0).Show = True
        RigeneraTutto(False, True)
    End Sub

    ''' <summary>
    ''' Steps to the previous wall, keeping "only selected" mode if ToolStripButton27 was checked.
    ''' In every other case ToolStripButton26 becomes checked, even if "all walls" was checked
    ''' before.
    ''' </summary>
    Private Sub ToolStripButton44_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton44.Click
        model.UI.ViewOnlyPrevWall(ToolStripButton27.Checked)
        If ToolStripButton27.Checked Then
            UpdateChechedButtonsView(ToolStripButton27)
        Else
            UpdateChechedButtonsView(ToolStripButton26)
        End If
    End Sub

    ''' <summary>
    ''' Same as ToolStripButton44_Click, but steps to the next wall.
    ''' </summary>
    Private Sub ToolStripButton45_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton45.Click
        model.UI.ViewOnlyNextWall(ToolStripButton27.Checked)
        If ToolStripButton27.Checked Then
            UpdateChechedButtonsView(ToolStripButton27)
        Else
            UpdateChechedButtonsView(ToolStripButton26)
        End If
    End Sub

    ''' <summary>
    ''' Clears the hide flag on every compound body in every wall, then refreshes the selection info
    ''' and the drawing.
    ''' </summary>
    Private Sub ToolStripButton42_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton42.Click
        For Each w As Surface In model.Elements.Walls
            For Each cb As CompoundBody In w.Elements.CBodies
                cb.Hide = False
            Next
        Next
        model.UI.ShowSelectionInfo()
        RigeneraTutto(False, True)
    End Sub

    Private Sub ToolStripButton43_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton43.Click
        ' Exactly one selected item is required, and it must be a simple or a compound body.
        If model.Selector.MultipleSelection.Count() <> 1 Then
            ShowMessage.CustomBoxMsgs("MainForm_solai2", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "3DMacro")
            Exit Sub
        End If
        ' Both type tests are evaluated because And is used. The same message key covers both a
        ' wrong count and a wrong type.
        If (model.Selector.Selection.Type <> ElementType.SimpleBody) And (model.Selector.Selection.Type <> ElementType.CompoundBody) Then
            ShowMessage.CustomBoxMsgs("MainForm_solai2", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "3DMacro")
            Exit Sub
        End If
        ' Hides the compound bodies of the wall at position 0 only, then unhides the selected
        ' body. For a simple body, its parent compound body is unhidden as well, so the simple
        ' body stays visible while its siblings stay hidden.
        For Each cb As CompoundBody In model.Elements.Walls.WallCollection(0).Elements.CBodies
            cb.Hide = True
        Next
        If model.Selector.Selection.Type = ElementType.CompoundBody Then
            model.Selector.Selection.GetAsCompoundBody().Hide = False
        Else
            model.Selector.Selection.GetAsSimpleBody().CBody.SetHide(False)
            model.Selector.Selection.GetAsSimpleBody().Hide = False
        End If
        model.UI.ShowSelectionInfo()
        RigeneraTutto(False, True)
    End Sub

    ''' <summary>
    ''' Each camera button follows the same sequence: PrepareToMove, change the camera, then
    ''' MoveNow. This button rotates by -45 about Z, and ToolStripButton33 rotates by +45.
    ''' </summary>
    Private Sub ToolStripButton32_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton32.Click
        model.UI.Camera.PrepareToMove()
        model.UI.Camera.RotateZ(-45)
        model.UI.Camera.MoveNow()
    End Sub

    Private Sub ToolStripButton33_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton33.Click
        model.UI.Camera.PrepareToMove()
        model.UI.camera.RotateZ(45)
        model.UI.camera.MoveNow()
    End Sub

    ''' <summary>
    ''' Turns the camera to the opposite side, using the same prepare-and-move sequence.
    ''' </summary>
    Private Sub ToolStripButton34_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton34.Click
        model.UI.camera.PrepareToMove()
        model.UI.camera.Opposite()
        model.UI.camera.MoveNow()
    End Sub

    ''' <summary>
    ''' Suggests a generated name. InputBox returns an empty string on Cancel, so Cancel, like a
    ''' blank or whitespace-only name, saves nothing.
    ''' </summary>
    Private Sub SalvaVistaToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SalvaVistaToolStripMenuItem.Click
        Dim str As String = InputBox(Language.GetFromDictionary(Name, "SalvaVistaToolStripMenuItem_ClickMsg01"), "3DMacro", model.GenerateNewSavedViewName)
        If Trim(str) <> "" Then
            SaveCurrentView(str)
        End If
    End Sub

    ''' <summary>
    ''' Opens the templates editor prepared for FU laws. It is non-modal and owned by this form, so
    ''' both windows stay usable.
    ''' </summary>
    Private Sub ToolStripMenuItem4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem4.Click

        Dim C As frmEditTemplates = New frmEditTemplates
        C.PrepareFULaws(model, Me.FormatRepositories, model.UI.UISettings)
        C.Show(Me)
    End Sub

    ''' <summary>
    ''' Opens the partial model form as a modal dialog on the current model.
    ''' </summary>
    Private Sub EseguiModelloParzialeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EseguiModelloParzialeToolStripMenuItem.Click
        Dim ModPar As frmPartialModel = New frmPartialModel
        ModPar.Prepare(model)
        ModPar.ShowDialog()
    End Sub

    Private Sub ElaborazionePPDToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ElaborazionePPDToolStripMenuItem.Click
        ImportGenerated()
    End Sub

    ''' <summary>
    ''' Shows the .3dg open dialog without checking its result. The title is refreshed afterwards
    ''' whether or not a file was chosen.
    ''' </summary>
    Private Sub ImportGenerated()
        With OpenFile3DG
            .Title = Language.GetFromDictionary(Name, "ImportGeneratedMsg01")
            .Filter = Language.GetFromDictionary(Name, "ImportGeneratedMsg02") & "|*.3dg"
            .Multiselect = False
            .ShowDialog()
        End With
        TitleBox.Text = model.UI.UpdateFormTitle(Me)
    End Sub

    Private Sub ToolStripButton46_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton46.Click
        ImportGenerated()
    End Sub

    ''' <summary>
    ''' Same editor as ToolStripMenuItem4_Click, prepared for functions. DoEvents processes pending
    ''' messages before the window is shown.
    ''' </summary>
    Private Sub FunzioniToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FunzioniToolStripMenuItem.Click
        Dim C As frmEditTemplates = New frmEditTemplates
        C.PrepareFunctions(model, Me.FormatRepositories, model.UI.UISettings)
        Application.DoEvents()
        C.Show(Me)
    End Sub

    ''' <summary>
    ''' Opens dynamic analysis as a modal dialog, passing False to Prepare.
    ''' </summary>
    Private Sub DinamicheToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DinamicheToolStripMenuItem.Click
        Dim dinamiche As frmDynamicAnalysis = New frmDynamicAnalysis
        dinamiche.Prepare(model, False)
        dinamiche.ShowDialog()
    End Sub

    ''' <summary>
    ''' Delegates report generation to OpenReportDocX.
    ''' </summary>
    Private Sub TabulatiToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TabulatiToolStripMenuItem.Click
        OpenReportDocX()
    End Sub
End Class
