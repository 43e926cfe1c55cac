' Connects the main form to the structural model held in the shared model field: it selects
' elements and analyses, opens, creates and loads model files, shows context menus and moves the
' 3D camera. Most handlers delegate to model.Selector, model.UI, model.Serializer or
' model.Elements, then refresh through RigeneraTutto, RidisegnaTutto or DrawDX. A new model is
' built each time a model is created or loaded, and it is given the same set of form controls and
' timers. The FileOnLoading flag is shared across methods: AnalysisSelected and OpenModel set it,
' and BlockNone reads it to skip one regeneration and then clears it. Loading a 3DG file runs in a
' fixed order: drawing is suspended, generated elements are removed, the file is processed,
' results are read, totals are computed, and then drawing is resumed.
Imports BaseLyr.BaseMain
Imports BaseLyr.UtilBase
Imports dxi.Main
Imports _3DMCore
Imports _3DMCore.Main
Imports _3DMCore.ModelElement
Imports System.IO
Imports System.Math
Imports lang3dm.Language

Imports System.ComponentModel

Partial Public Class MainForm
    Inherits ThemeManagementUI.FormBase

#Region "ModelStatus"

#End Region

#Region "Analisi"

    ''' <summary>
    ''' Shows one element in the property panel by making it the only selection, or shows general
    ''' properties when el is Nothing.
    ''' </summary>
    Public Sub UpdatePropertyBoxForElement(ByVal el As Element)
        If model Is Nothing Then Exit Sub

        ' Clears every selection first, so only the chosen element is selected. Element types with
        ' an empty Case select nothing and still reach ShowSelectionInfo.
        model.Selector.UnselectAll()

        If el Is Nothing Then
            model.UI.ShowProps()
        Else
            Select Case el.Type
                Case ElementTypeCode.AnalysisCombo
                Case ElementTypeCode.TextBlock
                ' Each Select call passes 0 as the second argument. Types with no case here
                ' (FoundationSimBeam, for example) leave the selection empty.
                Case ElementTypeCode.Node : model.Selector.SelectNode(el.GetAsNode, 0)
                Case ElementTypeCode.Joint : model.Selector.SelectJoint(el.GetAsJoint, 0)
                Case ElementTypeCode.Panel : model.Selector.SelectPanel(el.GetAsPanel, 0)
                Case ElementTypeCode.Quad : model.Selector.SelectQuad(el.GetAsQuad, 0)
                Case ElementTypeCode.Body : model.Selector.SelectBody(el.GetAsBody, 0)
                Case ElementTypeCode.CompoundBody : model.Selector.SelectCompoundBody(el.GetAsCompoundBody, 0)
                Case ElementTypeCode.SimpleBody : model.Selector.SelectSimpleBody(el.GetAsSimpleBody, 0)
                Case ElementTypeCode.Frame : model.Selector.SelectFrame(el.GetAsFrame, 0)
                Case ElementTypeCode.Restraint : model.Selector.SelectRestraint(el.GetAsRestraint, 0)
                Case ElementTypeCode.GRestraint : model.Selector.SelectGRestraint(el.GetAsGRestraint, 0)
                Case ElementTypeCode.NLink : model.Selector.SelectNLink(el.GetAsNLink, 0)
                Case ElementTypeCode.Pilaster : model.Selector.SelectPilaster(el.GetAsPilaster, 0)
                Case ElementTypeCode.Interface : model.Selector.SelectInterface(el.GetAsInterface, 0)
                Case ElementTypeCode.Load_AnalysisCombo
                Case ElementTypeCode.LoadCombo : model.Selector.SelectLoadCombo(el.GetAsLoadCombo, 0)
                Case ElementTypeCode.LoadElement : model.Selector.SelectLoadElement(el.GetAsLoadElement, 0)
                Case ElementTypeCode.FloorLoad : model.Selector.SelectFloorLoad(el.GetAsFloorLoad, 0)
                Case ElementTypeCode.LineLoad : model.Selector.SelectLineLoad(el.GetAsLineLoad, 0)
                Case ElementTypeCode.Wall : model.Selector.SelectWall(el.GetAsWall, 0)
                Case ElementTypeCode.Spring : model.Selector.SelectSpring(el.GetAsSpring, 0)
                Case ElementTypeCode.VibrationMode
                Case ElementTypeCode.Group
                    model.Selector.SelectGroup(el.GetAsGroup, 0)
                Case ElementTypeCode.ElementsList
                Case ElementTypeCode.File_MaxCode
                Case ElementTypeCode.None
                Case ElementTypeCode.MaxCode
            End Select
        End If
        ' Runs on both branches, so the info panel always matches the selection that was just made
        ' or cleared.
        model.UI.ShowSelectionInfo()

    End Sub

    ''' <summary>
    ''' Switches the graph panels and the current analysis step to An. With An Nothing, SpecialCase
    ''' picks the reset: 0 clears CurrentAn, and 3 leaves it as it is.
    ''' </summary>
    Public Sub AnalysisSelected(ByVal An As Analysis, ByVal SpecialCase As Integer)
        If model Is Nothing Then Exit Sub

        If An IsNot Nothing Then
            ' An AUStatic is swapped for its ForceAnalysis, and the type checks below then test
            ' that analysis instead of the wrapper.
            If An.type = _3DMCore.AnalysisType.AUStatic Then
                An = CType(An, AUStatic).ForceAnalysis
            End If

            If An.type = _3DMCore.AnalysisType.StaticAnalysis Then
                ' Static analyses hide the dynamic graph pane (Panel2 of SplitContainer4) and draw
                ' the pushover curve through PushsetUI.
                SplitContainer4.Panel2Collapsed = True
                PushsetUI.MainPushSetUI.SetGraph(CType(An, _3DMCore.StaticAnalysis), CGraph1, SplitContainer3, Label2)
            ElseIf An.type = _3DMCore.AnalysisType.Dynamic Then
                ' Dynamic analyses hide Panel1 instead and plot the base shear against time.
                SplitContainer4.Panel1Collapsed = True

                ' disegno il grafico delle somme
                Dim accList As BaseLyr.NumericList
                Dim t As Single = CType(An, AUDynamic).AUD_DT
                ' Only the first accelerogram's direction decides the curve: X directions plot the
                ' Vx response and Y directions plot Vy.
                Select Case CType(An, AUDynamic).AccList.AccelerogramCollection(0).DirEnum
                    Case Accelerogram.DirectionType.PositiveX, Accelerogram.DirectionType.NegativeX
                        CGraphDyn.Prepare(model, System.Drawing.Color.LightYellow, GetFromDictionary(name, "AnalysisSelectedMsg01"), "Vx (KN)", True, True)
                        accList = An.AnalysisResponse.Vx
                    Case Accelerogram.DirectionType.PositiveY, Accelerogram.DirectionType.NegativeY
                        CGraphDyn.Prepare(model, System.Drawing.Color.LightYellow, GetFromDictionary(name, "AnalysisSelectedMsg01"), "Vy (KN)", True, True)
                        accList = An.AnalysisResponse.Vy
                End Select
                CGraphDyn.Area.XAxis.NoExponent = True
                CGraphDyn.Area.YAxis.NoExponent = True
                CGraphDyn.Area.Title = GetFromDictionary(name, "AnalysisSelectedMsg02")

                ' Builds the time axis as i × AUD_DT. For example, AUD_DT = 0.01 and 3 samples
                ' give 0, 0.01 and 0.02, one point for each value in accList.
                Dim x As New BaseLyr.NumericList(accList.NumOfData, False)
                For i As Integer = 0 To accList.NumOfData - 1
                    x.Add(i * t)
                Next

                CGraphDyn.Add("temp", x, accList, 0)
                CGraphDyn.ScaleFit()
            Else
                ' Any other analysis type has no graph, so the graph is hidden and a text message
                ' takes its place.
                CGraph1.Visible = False
                SplitContainer3.Panel1Collapsed = True
                SplitContainer4.Panel2Collapsed = True
                Label2.Text = GetFromDictionary(name, "AnalysisSelectedMsg03") & ControlChars.NewLine & ControlChars.NewLine & GetFromDictionary(name, "AnalysisSelectedMsg04")
            End If

            ' CurrentAn is created lazily on first use. SetTo then gets the analysis, its index in
            ' model.Elements.Analyses, and the slider's current step.
            If model.CurrentAn Is Nothing Then
                model.CurrentAn = New AnStep(model)
            End If
            model.CurrentAn.SetTo(An, An.type, model.Elements.Analyses.Find(An), StepSlider2.TrackBar1.Value, model.FilterDeformed)
        Else
            CGraph1.Visible = False
            SplitContainer3.Panel1Collapsed = True
            Label2.Text = GetFromDictionary(name, "AnalysisSelectedMsg05") & ControlChars.NewLine & ControlChars.NewLine & GetFromDictionary(name, "AnalysisSelectedMsg06")

            ' Case 3 does nothing here. Any other value leaves CurrentAn untouched as well.
            Select Case SpecialCase
                Case 0 ' nessuna 
                    If model.CurrentAn Is Nothing Then
                        model.CurrentAn = New AnStep(model)
                    End If
                    model.CurrentAn.SetTo(Nothing, 0, 0, 0, Nothing)
                Case 3
                    ' fatto prima
            End Select

            ' Regenerates the view and then sets FileOnLoading, so the next BlockNone call skips
            ' its own regeneration.
            RigeneraTutto()
            FileOnLoading = True
        End If
        model.UI.ShowSelectionInfo()

    End Sub

    ''' <summary>
    ''' Moves the current analysis to the slider step Value. It assumes model and model.CurrentAn
    ''' are already set, because neither is checked for Nothing.
    ''' </summary>
    Public Sub TrackStepScrolled(ByVal Value As Integer)
        model.CurrentAn.GoToStep(Value, model.FilterAll, StepSlider2.ToolStripProgressBar1, True)
        StepSlider2.SetLblAnStep(model.CurrentAnTime, Value, StepSlider2.TrackBar1.Maximum)
        ' Forces the progress bar to full after GoToStep, then DoEvents lets the label and bar
        ' repaint before the heavier redraw.
        StepSlider2.ToolStripProgressBar1.Value = StepSlider2.ToolStripProgressBar1.Maximum
        Application.DoEvents()
        model.UI.ShowSelectionInfo()
        If model.CurrentAn.AnType = _3DMCore.AnalysisType.Dynamic Then
            ' Only dynamic analyses recompute the global DOF data, using the solver step index
            ' plus one.
            model.GlobalGdlAfference(model.CurrentAn.AnStepSolver + 1)
        End If
        RigeneraTutto(True, True)
    End Sub

#End Region

#Region "Model"

#Region "Selection"

#End Region

#End Region

#Region "File"

    ''' <summary>
    ''' Replaces the current model with a new one once the user agrees to drop or save unsaved
    ''' changes (Ask = True), or at once when Ask is False.
    ''' </summary>
    Private Sub NewModel(Optional ByVal Ask As Boolean = True)
        Dim prject As Boolean = False
        ' Disables the form while the model is built. Both branches turn it back on.
        Me.Enabled = False
        If Ask Then
            If AskToSave() Then prject = True
        Else
            prject = True
        End If
        If prject Then
            NameCounter += 1
            ' NameCounter is incremented before each new Model is built.
            model = New Model(Me, PictureBox2, tmrCamera, ToolStripLabel3, tmrDongle, tmrAutoSave, MainUISettings, SplitContainerView, TimerUpdates, PictureBoxPassiveView, TreeView1, ContextUI)

            ' Applies the default model settings by preparing and accepting the settings form
            ' without showing it, then clears the modified flag so the fresh model is not reported
            ' as unsaved.
            Dim ss As New frmModelSettings()
            ss.Prepare(model, False)
            ss.Accept()
            model.ModelModified_NeedToSave = False
            Application.DoEvents()

            ' Shows the wizard when asked, or when the start-up setting asks for it, unless the
            ' global SuppressWizard is set. Otherwise the model is filled with DefaultModel.
            If (Ask Or MainUISettings.ShowWizardAtStartup) And (Not BaseLyr.BaseMain.SuppressWizard) Then
                Dim ws As New frmWizard()
                ws.Prepare(model, Me)
                ws.ShowDialog(Me)
            Else
                model.DefaultModel()
            End If

            ' The geotechnical menus and nodes follow the user's GeoAddOn right.
            OpzioniGeotecnicheToolStripMenuItem.Visible = UserInfo.GeoAddOn
            Terreni.Visible = UserInfo.GeoAddOn
            Stratigrafie.Visible = UserInfo.GeoAddOn
            VerificheGeotecniche.Visible = UserInfo.GeoAddOn

            SchedaDiSintesiDellaVerificaRalsalixToolStripMenuItem.Enabled = True

            Me.Enabled = True
            model.UI.ZoomAll()

            UpdateModelBlockControls()
        Else
            Me.Enabled = True
        End If
        ' Runs even when the user cancelled, so the existing model is also reset to the XY camera
        ' view and zoomed to fit.
        ShowComputationalModel = False
        model.UI.Camera.SetXY(False)
        model.UI.ZoomAll()
        TitleBox.Text = model.UI.UpdateFormTitle(Me)

        UpdateStatusBarVersionInfo()

    End Sub
    ''' <summary>
    ''' Builds an empty model with no prompt, no settings form and no wizard.
    ''' </summary>
    Public Sub VoidModel()
        NameCounter += 1
        model = New Model(Me, PictureBox2, tmrCamera, ToolStripLabel3, tmrDongle, tmrAutoSave, MainUISettings, SplitContainerView, TimerUpdates, PictureBoxPassiveView, TreeView1, ContextUI)
        model.UI.ZoomAll()
        UpdateModelBlockControls()
        TitleBox.Text = model.UI.UpdateFormTitle(Me)
    End Sub

    ''' <summary>
    ''' Asks to save first. IgnoreResults_ is stored in the settings before loading so that the
    ''' loader can read it.
    ''' </summary>
    Public Sub OpenModel(Optional ByVal IgnoreResults_ As Boolean = False)
        If AskToSave() Then
            MainUISettings.IgnoreResults = IgnoreResults_
            FileLoaded = False
            If OpenNativeFileDialog.ShowDialog() = DialogResult.OK Then
                ' FileOnLoading covers only the time of the load and is cleared afterwards.
                ' FileLoaded stays False if the dialog is cancelled.
                FileOnLoading = True
                LoadNativeFile(OpenNativeFileDialog.FileName)
                FileLoaded = True
                If Not model Is Nothing Then
                    TitleBox.Text = model.UI.UpdateFormTitle(Me)
                End If
                FileOnLoading = False
            End If
        End If
    End Sub

    Private Sub SaveFileDialog1_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog1.FileOk
        ' Updates the simple analyses on the model first, then writes the whole model to the
        ' chosen file.
        model.UpdateSimpleAnalyses()
        DataFile.CreateDataFile(Nothing, SaveFileDialog1.FileName, model, Nothing)
    End Sub

    Private Sub OpenFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        Dim FileName As String = OpenFileDialog1.FileName
        ' Refresh and DoEvents let the form repaint after the dialog closes, before the long load
        ' starts.
        Refresh()
        Application.DoEvents()
        model = New Model(Me, PictureBox2, tmrCamera, ToolStripLabel3, tmrDongle, tmrAutoSave, MainUISettings, SplitContainerView, TimerUpdates, PictureBoxPassiveView, TreeView1, ContextUI)
        ' A new model is given partial defaults before the 3DP data is loaded over it.
        model.PartialDefaults()
        model.Serializer.LoadModelFrom3DPFile(Me, FileName, False)
        If DefaultGUIPreferences Then
            model.UI.ZoomAll()
        End If
        TitleBox.Text = model.UI.UpdateFormTitle(Me)
    End Sub

    Private Sub OpenFileDialog2_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFile3DG.FileOk
        Dim CompleteFileName As String = OpenFile3DG.FileName
        Refresh()
        Application.DoEvents()
        Load3DGFile(CompleteFileName)
        TitleBox.Text = model.UI.UpdateFormTitle(Me)
    End Sub

    ''' <summary>
    ''' Loads a 3DG file into the current model and then reads its results. SilentMode switches
    ''' result reading to frmLoadAnalysis with no summary dialogs.
    ''' </summary>
    Public Overrides Sub Load3DGFile(ByVal CompleteFileName As String, Optional ByVal SilentMode As Boolean = False)
        MainUISettings.SuspendDrawing = True

        TreeView1.BeginUpdate()

        FormWait.HideFrmWait()
        FormWait.ShowFrmWait(Me, True, GetFromDictionary(name, "Load3DGFileMsg01"))
        Refresh()
        Application.DoEvents()

        MainUISettings.SuspendDrawing = True
        FormWait.frmWait.SetString(GetFromDictionary(name, "Load3DGFileMsg02"))
        ' Generated elements are removed before processing, so the file's content replaces them
        ' instead of being added next to them.
        model.Elements.RemoveGeneratedElements()

        FormWait.frmWait.SetString(GetFromDictionary(name, "Load3DGFileMsg03"))

        FormWait.frmWait.SetString(GetFromDictionary(name, "Load3DGFileMsg04"))
        Dim result As ppdfile.ProcessingResult = ppdfile.Process3DGWithFileName(model, CompleteFileName)

        ' The cases below leave early: what was set at the start is undone first.
        If result <> ppdfile.ProcessingResult.Processed Then
            TreeView1.EndUpdate()
            MainUISettings.SuspendDrawing = False
            FormWait.HideFrmWait()
        End If
        Select Case result
            ' For this result a blank model is created without a prompt, and the load stops.
            Case ppdfile.ProcessingResult.GoFirstToOldFile
                NewModel(False)
                Exit Sub
            Case ppdfile.ProcessingResult.Convert3DGToNativeFile
                RemoveAllFiles()
                ' The native path is read from the current model before NewModel replaces it. The
                ' wizard is suppressed for that one call, and its previous setting is restored
                ' afterwards.
                Dim nativeFile As String = Slashed(model.ModelSource.SourcePath) & model.ModelSource.FileName
                Dim OldsuppressWizard As Boolean = BaseLyr.BaseMain.SuppressWizard
                BaseLyr.BaseMain.SuppressWizard = True
                NewModel(False)
                BaseLyr.BaseMain.SuppressWizard = OldsuppressWizard
                LoadNativeFile(nativeFile)
                Exit Sub
        End Select
        FormWait.frmWait.SetString(GetFromDictionary(name, "Load3DGFileMsg05"))
        model.DoExtraGeneration(True)
        model.SetBlockGenerated()

        ' Lettura risultati
        FormWait.frmWait.SetString(GetFromDictionary(name, "Load3DGFileMsg06"))
        model.UpdateSimpleAnalyses()
        ' carica info in FIleUffAn per dialoghi esito delle armature
        If Not SilentMode Then
            ppdfile.GetAllPPAInfo(model)
            _3DOutFile.AnalysesSummary(model, False)
        Else
            Dim lm As New frmLoadAnalysis
            lm.OutputFormat = frmLoadAnalysis.OutputFormatCode.DirectlyFromElements
            lm.StartReading(model, SilentMode, True)
        End If
        FormWait.frmWait.SetString(GetFromDictionary(name, "Load3DGFileMsg07"))
        model.PostLoadCalculations()

        ' Each panel and then each frame of each wall recomputes its total parameters after
        ' PostLoadCalculations.
        For Each wall As Surface In model.Elements.Walls
            For Each p As _3DMCore.Panel In wall.Elements.Panels
                p.ComputeTotalParameters()
            Next
        Next
        For Each wall As Surface In model.Elements.Walls
            For Each f As _3DMCore.Frame In wall.Elements.Frames
                f.ComputeTotalParameters()
            Next
        Next

        ' Sets the results block level, then rebuilds the analysis combinations, before drawing
        ' resumes.
        model.SetBlockResults()

        model.Elements.RecompileAnalysisCombo()

        TreeView1.EndUpdate()

        MainUISettings.SuspendDrawing = False
        Refresh()
        FormWait.HideFrmWait()

        RigeneraTutto()

        TitleBox.Text = model.UI.UpdateFormTitle(Me)
    End Sub

    Private Sub MainForm_MaximizedBoundsChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.MaximizedBoundsChanged
    End Sub

    ''' <summary>
    ''' Repaints on resize only after the form has finished loading.
    ''' </summary>
    Private Sub Form1_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        If Loaded Then
            Invalidate()
        End If
    End Sub

#End Region

#Region "Block Status"

    ''' <summary>
    ''' BlockAll and BlockGeometry only refresh the controls that depend on the block level.
    ''' </summary>
    Public Sub BlockAll()
        UpdateModelBlockControls()
    End Sub

    Public Sub BlockGeometry()
        UpdateModelBlockControls()
    End Sub

    Public Sub BlockNone()
        UpdateModelBlockControls()
        ' When a file is loading, the regeneration is skipped. The flag is cleared either way, so
        ' only one call is skipped.
        If Not FileOnLoading Then
            RigeneraTutto()
        End If
        FileOnLoading = False
    End Sub

#End Region

#Region "Selezione"
    ''' <summary>
    ''' Chooses the context menu from the clicked element's type. Nothing gives the default menu,
    ''' and types with no case show no menu. The Single coordinates are converted to Integer on the
    ''' call.
    ''' </summary>
    Public Sub ShowContextMenu(ByVal Element As Element, ByVal x As Single, ByVal y As Single)
        If Element Is Nothing Then
            ShowDefaultContextMenu(x, y)
        Else
            Select Case Element.Type
                Case ElementTypeCode.Panel
                    ShowPanelContextMenu(x, y)
                Case ElementTypeCode.Body
                    ShowBodyContextMenu(x, y)
                Case ElementTypeCode.Frame
                    ShowFrameContextMenu(x, y)
                Case ElementTypeCode.SimpleBody
                    ShowFloorContextMenu(x, y)
                Case ElementTypeCode.FoundationSimBeam
                    ShowGRestraintContextMenu(x, y)
                Case ElementTypeCode.LineLoad
                    ShowLineLoadContextMenu(x, y)
            End Select
        End If
    End Sub

    Public Sub ShowContextMenu(ByVal snap As dxi.Snap3D, ByVal x As Single, ByVal y As Single)
        ShowSnap3DContextMenu(x, y)
    End Sub

    Public Sub ShowContextMenu(ByVal grl As dxi.GridLine3D, ByVal x As Single, ByVal y As Single)
        ShowGridLine3DContextMenu(grl, x, y)
    End Sub

    ''' <summary>
    ''' Each type-specific menu first checks that the current selection has the matching type and
    ''' returns if not. It then fills the add-to-group submenu and shows the menu at the point in
    ''' PictureBox2.
    ''' </summary>
    Public Sub ShowPanelContextMenu(ByVal x As Integer, ByVal y As Integer)
        If Not model.Selector.Selection.Type = ElementTypeCode.Panel Then Exit Sub
        Dim pt As New Point(x, y)
        AddElementGroupsInContextMenu(AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem2)
        ContextMenuStripPanel.Show(PictureBox2, pt)
    End Sub

    Public Sub ShowBodyContextMenu(ByVal x As Integer, ByVal y As Integer)
        If Not model.Selector.Selection.Type = ElementTypeCode.Body Then Exit Sub
        Dim pt As New Point(x, y)
        AddElementGroupsInContextMenu(AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem)
        ContextMenuStripBody.Show(PictureBox2, pt)
    End Sub

    Public Sub ShowGRestraintContextMenu(ByVal x As Integer, ByVal y As Integer)
        If model.Selector.Selection.Type <> ElementTypeCode.GRestraint Then Exit Sub
        Dim pt As New Point(x, y)
        AddElementGroupsInContextMenu(AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem1)
        ContextMenuStripGRestraint.Show(PictureBox2, pt)
    End Sub

    Public Sub ShowLineLoadContextMenu(ByVal x As Integer, ByVal y As Integer)
        If model.Selector.Selection.Type <> ElementTypeCode.LineLoad Then Exit Sub
        Dim pt As New Point(x, y)
        ContextMenuStripLineLoad.Show(PictureBox2, pt)
    End Sub

    Public Sub ShowDefaultContextMenu(ByVal x As Integer, ByVal y As Integer)
        Dim pt As New Point(x, y)
        ContextMenuStripDefault.Show(PictureBox2, pt)
    End Sub

    Public Sub ShowInterfaceContextMenu(ByVal x As Integer, ByVal y As Integer)
    End Sub

    Public Sub ShowFrameContextMenu(ByVal x As Integer, ByVal y As Integer)
        If model.Selector.Selection.Type <> ElementTypeCode.Frame Then Exit Sub
        Dim pt As New Point(x, y)
        AddElementGroupsInContextMenu(AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem3)
        ContextMenuStripFrame.Show(PictureBox2, pt)

    End Sub

    Public Sub ShowFloorContextMenu(ByVal x As Integer, ByVal y As Integer)
        If model.Selector.Selection.Type <> ElementTypeCode.SimpleBody Then Exit Sub
        ' The floor menu also requires the wall's ModelIndex to be 0 or less.
        If CType(model.Selector.Selection, WallElement).Wall.ModelIndex > 0 Then Exit Sub
        Dim pt As New Point(x, y)
        AddElementGroupsInContextMenu(AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem4)
        ContextMenuStripFloor.Show(PictureBox2, pt)
    End Sub

    ''' <summary>
    ''' The snap and grid-line menus share one strip. For a snap point, only inserting a reference
    ''' line is enabled.
    ''' </summary>
    Public Sub ShowSnap3DContextMenu(ByVal x As Integer, ByVal y As Integer)
        Dim pt As New Point(x, y)
        InserisciLineaDiRiferimentoToolStripMenuItem.Enabled = True
        OffsetLineaDiRiferimentoToolStripMenuItem.Enabled = False
        EliminaLineaDiRiferimentoToolStripMenuItem.Enabled = False
        ContextMenuStripSnap3D.Show(PictureBox2, pt)
    End Sub

    Public Sub ShowGridLine3DContextMenu(ByVal grl As dxi.GridLine3D, ByVal x As Integer, ByVal y As Integer)
        Dim pt As New Point(x, y)
        InserisciLineaDiRiferimentoToolStripMenuItem.Enabled = False
        ' For a grid line, inserting is disabled, deleting is enabled, and offsetting is allowed
        ' only when the line is not vertical.
        OffsetLineaDiRiferimentoToolStripMenuItem.Enabled = grl.Direction <> dxi.GridLine3D.DirectionEnum.vertical
        EliminaLineaDiRiferimentoToolStripMenuItem.Enabled = True
        ContextMenuStripSnap3D.Show(PictureBox2, pt)
    End Sub

    Private Sub ToggleSelectionFilter(ByVal type As Integer)
    End Sub

    Private Sub ActivateSingleSelectionFilter(ByVal type As Integer)
    End Sub
#End Region

    Private Sub PictureBox2_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseClick
    End Sub

    Private Sub PictureBox2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.MouseLeave
        ' Redraws when the mouse leaves the view.
        DrawDX()
    End Sub

    Private Sub PictureBox2_PreviewKeyDown(ByVal sender As Object, ByVal e As PreviewKeyDownEventArgs) Handles PictureBox2.PreviewKeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape clears the whole selection.
                model.Selector.UnselectAll()
        End Select
    End Sub


    Private Sub PropertyBox_AfterElementLinkClick(ByVal Element As Element)
        ShowPropsForElement(Element)
    End Sub

    ''' <summary>
    ''' Selects the element, syncs the tree view to match, and redraws, in that order.
    ''' </summary>
    Private Sub ShowPropsForElement(ByVal Element As Element)
        model.Selector.SelectElement(Element, 0)
        model.Drawer.ShowSelectionOnTreeView()
        RidisegnaTutto()
    End Sub

#Region "OGLMethods"

    ''' <summary>
    ''' Each rotate or move method changes the camera and renders at once. The Minus, Left and
    ''' Downward variants pass the negated value to the same camera call.
    ''' </summary>
    Public Sub OGLRotatePlusX(ByVal angle As Single)
        model.UI.Camera.RotateX(angle)
        model.UI.DXView.CameraRender()
    End Sub
    Public Sub OGLRotateMinusX(ByVal angle As Single)
        model.UI.Camera.RotateX(-angle)
        model.UI.DXView.CameraRender()
    End Sub
    Public Sub OGLRotatePlusY(ByVal angle As Single)
        model.UI.Camera.RotateY(angle)
        model.UI.DXView.CameraRender()
    End Sub
    Public Sub OGLRotateMinusY(ByVal angle As Single)
        model.UI.Camera.RotateY(-angle)
        model.UI.DXView.CameraRender()
    End Sub
    Public Sub OGLRotatePlusZ(ByVal angle As Single)
        model.UI.Camera.RotateZ(angle)
        model.UI.DXView.CameraRender()
    End Sub
    Public Sub OGLRotateMinusZ(ByVal angle As Single)
        model.UI.Camera.RotateZ(-angle)
        model.UI.DXView.CameraRender()
    End Sub

    Public Sub OGLMoveRight(ByVal value As Single)
        model.UI.Camera.StrafeRight(value)
        model.UI.DXView.CameraRender()
    End Sub
    Public Sub OGLMoveLeft(ByVal value As Single)
        model.UI.Camera.StrafeRight(-value)
        model.UI.DXView.CameraRender()
    End Sub

    Public Sub OGLMoveUpward(ByVal value As Single)
        model.UI.Camera.MoveUpward(value)
        model.UI.DXView.CameraRender()
    End Sub
    Public Sub OGLMoveDownward(ByVal value As Single)
        model.UI.Camera.MoveUpward(-value)
        model.UI.DXView.CameraRender()
    End Sub

    ''' <summary>
    ''' Moves the camera toward the point (x, y, z) by factor − 1 of the gap between them. For
    ''' example, camera x = 0, point x = 10 and factor 1.5 give 0 + 10 × 0.5 = 5. A factor of 1
    ''' leaves it in place, 2 reaches the point, and a factor below 1 moves it away. Nothing is
    ''' rendered here.
    ''' </summary>
    Public Sub PanZoomed(ByVal x As Single, ByVal y As Single, ByVal z As Single, ByVal factor As Single)
        model.UI.Camera.Position.x += (x - model.UI.Camera.Position.x) * (factor - 1)
        model.UI.Camera.Position.y += (y - model.UI.Camera.Position.y) * (factor - 1)
        model.UI.Camera.Position.z += (z - model.UI.Camera.Position.z) * (factor - 1)
    End Sub

#End Region

#Region "Screen Refresh"

    Private Sub tmrCamera_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrCamera.Tick
        ' On each timer tick, the moving camera advances one step and the view is redrawn.
        model.UI.UISettings.CameraSettings.CameraWhichIsMoving.DoStep()
        DrawDX()
    End Sub

#End Region

#Region "Block Info"

    Public Function DrawText(ByVal eltype As Integer) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Returns True after showing a message when the model is locked at any level other than None.
    ''' Otherwise it returns False, the default Boolean value.
    ''' </summary>
    Public Function RequiresBlockNone() As Boolean
        If model.BlockLevel <> Model.BlockLevels.None Then
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("MainForm_sblocco3", MsgBoxStyle.OkOnly, "3DMacro")

            Return True
        End If
    End Function
    Public Function RequiresBlockResults() As Boolean
        ' Returns True with a message unless the block level is exactly Results.
        If model.BlockLevel <> Model.BlockLevels.Results Then
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("MainForm_noresult", MsgBoxStyle.OkOnly, "3DMacro")
            Return True
        End If
    End Function

#End Region

    Public Sub SaveCurrentView(ByVal name As String)
        ' Saves a copy of the current camera as a named view, using name for both name arguments.
        ' Names are not checked for duplicates.
        Dim Viewer As New Camera3DM(model.UI.Camera, name, name)
        model.SavedViews.Add(Viewer)
    End Sub

End Class
