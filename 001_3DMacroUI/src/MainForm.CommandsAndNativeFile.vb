' Loads a saved model file into a fresh Model and wires up the main form's file, settings,
' plan-builder and diagram commands. LoadNativeFile drives the main path: it builds a new Model,
' deserializes the file, and picks a default phi type from the version history. It then offers to
' save a copy of older files, rebuilds the mesh and geometry, and optionally loads results from a
' .3dg file in the work path before rebinding checker limit states. Any failed or declined step
' follows the same rollback: drop the file from recent models, start a new empty model and hide
' the wait form. The MsgBox helpers share one lazily created MsgBoxWithDetails and must be called
' in the order Init, Add…, Show.
Imports _3DMCore
Imports BaseLyr
Imports ModelManagement
Imports thLic
Imports Res3dm
Imports lang3dm
Imports _3DMGeoCore
Imports PushsetUI
Imports System.Runtime.InteropServices
Imports ThemeManagementUI
Imports _3DMGeoUI
Imports System.ComponentModel
Imports AviFile
Imports System.Security.Cryptography

Partial Public Class MainForm
    Inherits FormBase

#Region "Form Fields"

    ''' <summary>
    ''' Replaces the current Model with one read from CompleteFileName; on any load failure or
    ''' refused conversion the form ends up on a new empty model instead.
    ''' </summary>
    Public Sub LoadNativeFile(CompleteFileName As String)

        FormWait.ShowFrmWait(Me, True, Language.GetFromDictionary(Name, "LoadNativeFileMsg01"), 100, Nothing, False)
        Model = New Model(Me, PictureBox2, tmrCamera, ToolStripLabel3, tmrDongle, tmrAutoSave, MainUISettings, SplitContainerView, TimerUpdates,
                                PictureBoxPassiveView, TreeView1, ContextUI)
        Model.PartialDefaults()

        ' -1 is a marker: if the serializer does not set the phi type, the block below derives it
        ' from the model's version history.
        Model.PhiTypeDefault = -1

        Dim Path As String = UtilBase.FilePathOnly(CompleteFileName)
        Dim File As String = UtilBase.FileNameWithExt(CompleteFileName)

        ' Raised only around the deserialization call so other code can tell a file load is in
        ' progress.
        FileOnLoading = True
        Dim Loaded As Boolean = Model.Serializer.LoadModelFromNativeFile(Path, File)
        FileOnLoading = False
        If Not Loaded Then
            MainUISettings.RemoveFromRecentModels(CompleteFileName)
            NewModel(False)
            FormWait.HideFrmWait()
            Exit Sub
        End If

        ' The version list is read as entry 1 (first) and entry Count (last). For a first release
        ' of "4.2.5", the minor part is 2, which is below 3, so the type is 0. For "4.10.0", the
        ' minor part is 10, so the type is 3. Only the middle number is compared; a release with
        ' fewer than three parts also gives 0.
        If Model.PhiTypeDefault = -1 Then
            If Model.CurrentVersList Is Nothing OrElse Model.CurrentVersList.Count = 0 OrElse
                    Model.CurrentVersList(1).CurrentRelease = "" Then
                Model.PhiTypeDefault = 0
            Else
                ' When the last recorded release equals the first recorded version, the default
                ' stays 0 without parsing any release string.
                If Model.CurrentVersList(Model.CurrentVersList.Count).CurrentRelease = Model.CurrentVersList(1).CurrentVersion Then
                    Model.PhiTypeDefault = 0
                Else
                    Dim Rel00 As String = "4.3.0"
                    Dim v00 As String() = Split(Rel00, ".")
                    Dim v As String() = Split(Model.CurrentVersList(1).CurrentRelease, ".")
                    If v.Count < 3 OrElse Convert.ToInt16(v(1)) < Convert.ToInt16(v00(1)) Then
                        Model.PhiTypeDefault = 0
                    Else
                        Model.PhiTypeDefault = 3
                    End If
                End If
            End If
        End If

        Dim OldRelease As Boolean = False
        Dim Translated As Boolean = False

        ' Each release class decides whether the user must save a copy before the model is used;
        ' Translated records that the model now lives under a new file name.
        Select Case Model.GetModelRelease()
            Case 0
                ' Very old files are only opened after OK, a successful save under the name with
                ' "_i" appended and a translation; OldRelease later forces a full remesh and a
                ' resave.
                If ShowMessage.ShowMsg(Language.GetFromDictionary("MainForm",
                            "WarningVersionOld1", "Text", "Messages"),
                            vbCritical + vbOKCancel, "3DMacro") = vbOK Then
                    ' SaveAs returns Nothing when the save is declined, and in VB Nothing = "" is
                    ' True, so a declined save is treated as empty here and in the checks below.
                    If SaveAs(UtilBase.FileNameOnly(CompleteFileName) & "_i") <> "" Then
                        FormWait.frmWait.SetString("Traduzione in corso...", 1, -1)
                        ModelOperations.TranslateModelFromOldRelease(Model)
                        OldRelease = True
                        Translated = True
                    Else
                        MainUISettings.RemoveFromRecentModels(CompleteFileName)
                        NewModel(False)
                        FormWait.HideFrmWait()
                        Exit Sub
                    End If
                Else
                    MainUISettings.RemoveFromRecentModels(CompleteFileName)
                    NewModel(False)
                    FormWait.HideFrmWait()
                    Exit Sub
                End If
            Case 1
                ' For this release class, answering No still opens the file in place, without a
                ' copy.
                If ShowMessage.ShowMsg(Language.GetFromDictionary("MainForm",
                            "WarningVersionOld2", "Text", "Messages"),
                            vbInformation + vbYesNo, "3DMacro") = MsgBoxResult.Yes Then
                    If SaveAs(UtilBase.FileNameOnly(CompleteFileName) & "_4.13.1") = "" Then
                        MainUISettings.RemoveFromRecentModels(CompleteFileName)
                        NewModel(False)
                        FormWait.HideFrmWait()
                        Exit Sub
                    End If
                    Translated = True
                End If
            Case 2, 3, 4
                Dim Rel As String = "4.13.1"
                Dim v00 As String() = Split(Rel, ".")
                ' Compares the minor number of the last recorded release with 13. For example,
                ' "4.12.0" gives 12 < 13, so the user is asked. For "4.13.0", no prompt appears.
                ' Declining calls utility.ClearFrameChecker instead.
                Dim v As String() = Split(Model.CurrentVersList(Model.CurrentVersList.Count).CurrentRelease, ".")
                If Convert.ToInt16(v(1)) < Convert.ToInt16(v00(1)) Then
                    If ShowMessage.ShowMsg(Language.GetFromDictionary("MainForm",
                                "WarningVersionOld3", "Text", "Messages") &
                                Model.CurrentVersList(Model.CurrentVersList.Count).CurrentRelease &
                                Language.GetFromDictionary("MainForm",
                                "WarningVersionOld4", "Text", "Messages"),
                                vbInformation + vbYesNo, "3DMacro") = vbYes Then
                        If SaveAs(UtilBase.FileNameOnly(CompleteFileName) & "_4.13.1") = "" Then
                            MainUISettings.RemoveFromRecentModels(CompleteFileName)
                            NewModel(False)
                            FormWait.HideFrmWait()
                            Exit Sub
                        Else
                            Translated = True
                        End If
                    Else
                        utility.ClearFrameChecker()
                    End If
                End If

                ' Runs for release classes 2, 3 and 4 whether or not the user chose to save a
                ' copy.
                ModelOperations.FramesWallsRemove(Model)

        End Select


        ' Skipped when the model was just saved under a new name; otherwise a True result from
        ' CheckFileName aborts the load with the usual rollback.
        If Not Translated AndAlso Model.UI.CheckFileName(DialogResult.OK, CompleteFileName) Then
            MainUISettings.RemoveFromRecentModels(CompleteFileName)
            NewModel(False)
            FormWait.HideFrmWait()
            Exit Sub
        End If

        ' Translated old-release models need the full UpdateModel pass; other files only need the
        ' post-load update.
        If OldRelease Then
            ModelManagement.ModelMesher.UpdateModel(Model, False, True, False, True, False)
        Else
            ModelManagement.ModelMesher.UpdatePostLoaded(Model)
        End If


        'Load results
        Dim sCodice As String = UtilBase.SubSpacesWithUnderscore(UtilBase.FileNameOnly(CompleteFileName))

        ' The results file name is the model's file name passed through SubSpacesWithUnderscore,
        ' with a .3dg extension.
        Dim res3dg As String = Model.GetWorkPath() & sCodice & ".3dg" ' 3dg files are saved in Work path
        Model.UpdateGeometricModel(True, MainUISettings.IgnoreResults, res3dg, True)

        Model.UpdateWindLoads()

        ' Each point foundation is re-restrained on its first node after geometry is rebuilt.
        For Each e As PointFoundation In Model.Elements.PointFoundations
            e.SetRestrainedFrame(e.Node(0))
        Next

        ' A translated model is written straight back so the saved copy holds the converted data.
        If OldRelease Then
            Model.UI.xSaveModel(Me, False, "")
        End If


        If UserInfo.OutOfPlaneAddOn Then
            Model.ProcessKinematicsCheckers()
        End If


        Model.TreeView1.EndUpdate()

        ' Title is updated
        TitleBox.Text = Model.UI.UpdateFormTitle(Me)

        Model.UI.ZoomAll()
        UpdateModelBlockControls()

        MainUISettings.AddToRecentModels(CompleteFileName)

        ' In Standard execution mode results load silently unless IgnoreResults is set; in other
        ' modes the user is asked, and IgnoreResults is not consulted.
        If My.Computer.FileSystem.FileExists(res3dg) Then
            If BaseMain.ExecutionMode = BaseMain.ExecutionModeType.Standard Then
                If Not MainUISettings.IgnoreResults Then
                    Load3DGFile(res3dg, False)
                End If
            Else
                If ShowMessage.ShowMsg(Language.GetFromDictionary(Name, "LoadNativeFileMsg02") &
                vbCr & Language.GetFromDictionary(Name, "LoadNativeFileMsg03"),
                vbQuestion + vbYesNo, "3DMacro") = vbYes Then
                    Load3DGFile(res3dg, False)
                End If
            End If
        End If
        ModelManagement.ModelMesher.UpdateNodeToCheck(Model)

        ' The settings form is prepared against the freshly loaded model without being shown.
        Dim form As New frmModelSettings
        form.Prepare(Model, False)

        OpzioniGeotecnicheToolStripMenuItem.Visible = UserInfo.GeoAddOn
        Terreni.Visible = UserInfo.GeoAddOn
        Stratigrafie.Visible = UserInfo.GeoAddOn
        VerificheGeotecniche.Visible = UserInfo.GeoAddOn

        If Not MainUISettings.IgnoreResults Then
            Dim form2 As New PushsetUI.FormsVulnerability(Me, Model, FormatRepositories)


            ' Pushover sets and checker limit-state links exist only when the model has AU static
            ' analyses, and only when results are not ignored.
            If Model.Elements.AUStatics.Count > 0 Then
                If BaseMain.ExecutionMode = BaseMain.ExecutionModeType.Standard Then
                    Model.PostProcessor.DefaultPushSets()
                Else
                    If ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary(Name,
                            "LoadNativeFileMsg04"),
                            vbQuestion + vbYesNo, "3DMacro") = vbYes Then
                        Model.PostProcessor.DefaultPushSets()
                    End If
                End If
                ' Checkers store a limit-state index; this rebinds each LimitState object from the
                ' analysis's collection. A negative index or a missing analysis or collection
                ' leaves it untouched.
                For Each s As Surface In Model.Elements.Walls
                    For Each f As Frame In s.Elements.Frames
                        If f.Checkers IsNot Nothing Then
                            For Each Fck As Checker In f.Checkers
                                If Fck.Analysis IsNot Nothing Then
                                    If Fck.Analysis.LimitStates IsNot Nothing Then
                                        If Fck.LimitStateIndex >= 0 Then
                                            Fck.LimitState = Fck.Analysis.LimitStates.AnalysisLimitStateCollection(Fck.LimitStateIndex)
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    Next
                Next
                ' Envelope checkers are rebound into the current regulation's limit-state
                ' definitions; an index of -1 means there is none to link.
                For Each s As Surface In Model.Elements.Walls
                    For Each f As Frame In s.Elements.Frames
                        If f.EnvelopeCheckers IsNot Nothing Then
                            For Each Fck As Checker In f.EnvelopeCheckers
                                If Fck.EnvelopeLimitStateDefinitionIndex > -1 Then
                                    Fck.EnvelopeLimitStateDefinition =
                                        Model.Regulations.RegulationCollection(Model.CurrentRegulation).LimitStateDefinitions.LimitStateDefinitionCollection(Fck.EnvelopeLimitStateDefinitionIndex)
                                End If
                            Next
                        End If
                    Next
                Next
            End If
        End If

        ' Cleared after all load-time updates so that opening a file does not count as an unsaved
        ' change.
        Model.ModelModified_NeedToSave = False
        ToolStripStatusLabel6.Text = Language.GetFromDictionary(Name, "LoadMsg03") & " " & Model.Regulations.RegulationCollection(Model.CurrentRegulation).GetShortName()

        UpdateStatusBarVersionInfo()

        utility.ActivateRotateViewFreeOrElementSelection(ToolStripButton37, ToolStripButton38, False)

        ' Lets queued UI messages run before the final zoom and full redraw.
        Application.DoEvents()

        Model.UI.ZoomAll()

        RidisegnaTutto()

        FormWait.HideFrmWait()
    End Sub
    ''' <summary>
    ''' Creates the shared details box on first use and resets it with a new title and text; call it
    ''' before any MsgBoxAdd or MsgBoxShow.
    ''' </summary>
    Public Sub MsgBoxInit(Text As String, Optional Title As String = "3DMacro")
        If MsgBoxWithDetails Is Nothing Then
            MsgBoxWithDetails = New MsgBoxWithDetails
        End If
        MsgBoxWithDetails.Init(Title)
        MsgBoxWithDetails.SetText(Text)
    End Sub
    Public Sub MsgBoxAdd(Detail As String)
        MsgBoxWithDetails.AddDetail(Detail)
    End Sub
    ''' <summary>
    ''' Appends the text followed by the element's name.
    ''' </summary>
    Public Sub MsgBoxAdd(Text As String, Element As Element)
        MsgBoxWithDetails.AddDetail(Text & " " & Element.ElementName(False))
    End Sub
    Public Sub MsgBoxAddSeparator()
        MsgBoxWithDetails.AddDetail("-------------------------------------------------------")
    End Sub
    ''' <summary>
    ''' Lists every node of the element, numbered from 1, with formatted coordinates. For example,
    ''' one line reads "   1) &lt;node name&gt; = (x, y, z)"; Str adds a leading space to positive
    ''' numbers.
    ''' </summary>
    Public Sub MsgBoxAddNodes(Text As String, Element As WallElement)
        MsgBoxWithDetails.AddDetail(Text)
        For ic As Integer = 0 To Element.nNodes - 1
            MsgBoxWithDetails.AddDetail("  " & Str(ic + 1) & ") " & Element.Node(ic).ElementName(False) & " = (" & UtilBase.FormatStd(Element.Node(ic).x) & ", " & UtilBase.FormatStd(Element.Node(ic).y) & ", " & UtilBase.FormatStd(Element.Node(ic).z) & ")")
        Next
    End Sub
    Public Sub MsgBoxShow()
        MsgBoxWithDetails.ShowDialog(Me)
    End Sub
    Private Sub ImpostazioneModelloToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImpostazioneModelloToolStripMenuItem.Click
        ModelSettings(True, False)
    End Sub
    ''' <summary>
    ''' The regulation type is captured before the dialog so a switch to ITA18 can be detected
    ''' afterwards.
    ''' </summary>
    Public Sub ModelSettings(Optional Backup As Boolean = True, Optional FromWizard As Boolean = False)

        Dim sRegType As Regulation.RegulationType = Model.Regulations.RegulationCollection(Model.CurrentRegulation).Type()

        frmModelSettings = New frmModelSettings
        frmModelSettings.Prepare(Model, FromWizard)

        FormWait.HideFrmWait()

        frmModelSettings.ShowDialog(Me)

        ToolStripStatusLabel6.Text = Language.GetFromDictionary(Name, "LoadMsg03") & " " & Model.Regulations.RegulationCollection(Model.CurrentRegulation).GetShortName()

        UpdatePropertyBoxForTreeView()
        UpdateModelBlockControls()

        ' Only a change into ITA18 from another type triggers UpdateGeo; staying on ITA18 does
        ' not.
        If Model.Regulations.RegulationCollection(Model.CurrentRegulation).Type = Regulation.RegulationType.ITA18 AndAlso sRegType <> Regulation.RegulationType.ITA18 Then
            UpdateGeo(DirectCast(Model.Regulations.RegulationCollection(Model.CurrentRegulation), RegulationITA18))
        End If

    End Sub
    ''' <summary>
    ''' Sets Approccio to Due on every third-party model whose ID is Geo.
    ''' </summary>
    Private Sub UpdateGeo(ByVal reg As RegulationITA18)
        For Each m As ThirdPartyModel In Model.ThirdPartyModels
            If m.GetID() = Model.ThirdPartyID.Geo Then
                CType(m, ModelGeo).Approccio = ModelGeo.ApproccioEnum.Due
            End If
        Next
    End Sub
    Private Sub QuoteImpalcatiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles QuoteImpalcatiToolStripMenuItem.Click
        SetGeometry(False)
    End Sub
    ''' <summary>
    ''' After the levels dialog, the model is regenerated only when it is not already flagged
    ''' IsToUpdate. Callers from the wizard skip UpdateModel.
    ''' </summary>
    Public Sub SetGeometry(Optional fromWizard As Boolean = False)

        frmLevels = New frmLevels2
        frmLevels.Prepare(Model, False, Nothing)
        frmLevels.ShowDialog(Me)

        If Not Model.IsToUpdate Then
            Model.RigeneraTutto(False)
        End If
        If Not fromWizard Then
            UpdateModel()
        End If

    End Sub
    ''' <summary>
    ''' Runs on the worker thread. Cancellation is checked only after the reload returns, so a
    ''' cancel request does not interrupt it.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)
        e.Result = AsynchResultsLoading(worker, 0)
        If (worker.CancellationPending) Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Reloads the current analysis of the model.
    ''' </summary>
    Public Function AsynchResultsLoading(ByVal bw As BackgroundWorker, ByVal arg As Integer) As Boolean
        Model.CurrentAn.Reload()
    End Function

    ''' <summary>
    ''' Runs back on the UI thread. An exception thrown in DoWork arrives here as e.Error and is
    ''' shown to the user.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Cursor = Cursors.Default
        If e.Error IsNot Nothing Then
            ShowMessage.ShowMsg(e.Error.Message, vbCritical, "3DMacro")
        End If
    End Sub

    ''' <summary>
    ''' Each units menu item carries its units value in Tag, read late-bound from sender.
    ''' </summary>
    Private Sub ClickOnUnits(sender As Object, e As EventArgs)
        Model.CurrentUnits = sender.tag

        Model.UnitsModified()
    End Sub
    Private Sub ClickOnUnitsOptions(sender As Object, e As EventArgs)
        Dim form As New frmUnitsOptions

        form.Prepare(Model)
        form.ShowDialog(Me)
    End Sub
    Private Sub InputImpalcatiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InputImpalcatiToolStripMenuItem.Click


        CallPlanBuilder()
    End Sub

    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click
        Model.UI.xSaveModel(Me, False, "")

        ' Title is updated
        TitleBox.Text = Model.UI.UpdateFormTitle(Me)
    End Sub

    Private Sub SaveAsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveAsToolStripMenuItem.Click
        SaveAs()
    End Sub
    ''' <summary>
    ''' A blocked model needs confirmation, and any answer other than No proceeds. Returns the path
    ''' from xSaveModel, or Nothing when the user declines.
    ''' </summary>
    Private Function SaveAs(Optional SuggestFileName As String = "") As String
        If Model.BlockLevel = Model.BlockLevels.None OrElse
            ShowMessage.CustomBoxMsgs("MainForm_saveas", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "3DMacro") <> MsgBoxResult.No Then

            Dim newfilename = Model.UI.xSaveModel(Me, True, SuggestFileName)

            ' Title is updated
            TitleBox.Text = Model.UI.UpdateFormTitle(Me)

            Return newfilename
        End If
    End Function

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Close()
    End Sub

    Private Sub OpenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenToolStripMenuItem.Click
        OpenModel(False)
    End Sub

    Private Sub NewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewToolStripMenuItem.Click
        NewModel(True)
    End Sub
    Private Sub NewToolStripButton_Click(sender As Object, e As EventArgs) Handles NewToolStripButton.Click
        NewModel(True)
    End Sub
    Private Sub PushoverToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles PushoverToolStripMenuItem1.Click
        Dim formAUPushoverSet As New frmAUPushoverSet
        formAUPushoverSet.Prepare(Model, False)
        formAUPushoverSet.ShowDialog()

    End Sub

    Private Sub EseguiAnalisiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EseguiAnalisiToolStripMenuItem.Click
        LaunchFormRun(Nothing, False)
    End Sub

    ''' <summary>
    ''' Opens the plan builder modally on the level nearest the selection, or on the last plan
    ''' shown. The 3D view is kept in passive mode for the whole session and restored to active on
    ''' every exit path.
    ''' </summary>
    Private Sub CallPlanBuilder(Optional ByVal PreFilterContext As BaseMain.PreFilterContextEnum = BaseMain.PreFilterContextEnum.InputPlans)

        Dim Q As Single 'valore di quota

        Model.UI.SetDXPassiveMode(True)

        Model.UpdateStrips()

        ' Backup model
        If Model.BlockLevel = Model.BlockLevels.None Then
            Model.UI.SaveBackupModel(MainUISettings.AutoSave)
        End If

        ' It is checked that at least one level is present
        Dim found As Boolean

        ' With no levels, a global horizontal guideline is added at the base level and the levels
        ' dialog is offered. If levels are still missing, the method warns and exits.
        If Model.Levels.Count = 0 Then

            Dim guideLine As New TDBGuideLine(Model, True, Model.BaseLevel, "", False, False)
            guideLine.GlobalLine = True
            guideLine.Horizontal = True
            guideLine.Position = Model.BaseLevel
            guideLine.Wall = Nothing
            Model.Elements.WBGuidelines.TryAdd(guideLine, False)

            If ShowMessage.CustomBoxMsgs("MainForm_quote1", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "3DMacro") = MsgBoxResult.Yes Then
                Dim formLevels As New frmLevels2
                formLevels.Prepare(Model, True, Nothing)

                formLevels.ShowDialog(Me)
            End If
            If Model.Levels.Count = 0 Then
                Call ShowMessage.CustomBoxMsgs("MainForm_quote2", MsgBoxStyle.Exclamation, "3DMacro")

                Model.UI.SetDXActiveMode()
                Exit Sub
            End If
        End If

        If Model.BlockLevel = Model.BlockLevels.None Then
            Model.SetModified()
        End If

        ' The height Q comes from the selection: a floor level for bodies, or the highest z of the
        ' first two or three nodes for panels, bodies and frames.
        found = False
        ' It is checked if there is an element currently selected
        If Model.Selector.Selection IsNot Nothing Then

            Select Case Model.Selector.Selection.Type
                Case ElementType.SimpleBody
                    Q = Model.Selector.Selection.GetAsSimpleBody().CBody.FloorLevel.Level
                    found = True
                Case ElementType.CompoundBody
                    Q = Model.Selector.Selection.GetAsCompoundBody().FloorLevel.Level
                    found = True
                Case ElementType.Panel
                    Dim CurrentPanel As _3DMCore.Panel = Model.Selector.Selection.GetAsPanel()
                    Q = UtilBase.Max(CurrentPanel.Node(0).z, CurrentPanel.Node(1).z, CurrentPanel.Node(2).z)
                    found = True
                Case ElementType.Body
                    Dim CurrentBody As Body = Model.Selector.Selection.GetAsBody()
                    Q = UtilBase.Max(CurrentBody.Node(0).z, CurrentBody.Node(1).z, CurrentBody.Node(2).z)
                    found = True
                Case ElementType.Frame
                    Dim CurrentFrame As Frame = Model.Selector.Selection.GetAsFrame()
                    Q = UtilBase.Max(CurrentFrame.Node(0).z, CurrentFrame.Node(1).z)
                    found = True
            End Select
        End If

        Dim LevelIndex As Integer
        If (found) Then
            LevelIndex = Model.Levels.FindLevel(Q, False)
        Else
            LevelIndex = Model.LastPlanShowed
        End If

        ' Clamps the index into 0..Count-1. For example, with 3 levels, a last plan of 5 becomes
        ' 2, and a FindLevel result of -1 becomes 0.
        If LevelIndex > Model.Levels.Count - 1 Then
            LevelIndex = Model.Levels.Count - 1
        End If
        If LevelIndex < 0 Then
            LevelIndex = 0
        End If

        ' Finally plan builder form is created and prepared
        FormWait.ShowFrmWait(Me, True, "3DMacro", 100, Nothing, True)

        ' Pumps messages until the wait form actually exists, since it may be created
        ' asynchronously.
        Do Until FormWait.frmWait IsNot Nothing
            Application.DoEvents()
        Loop

        Dim form As New frmPlanBuilder2
        ' If Prepare fails, the form is disposed and the method leaves without showing it.
        If Not form.Prepare(Model, PreFilterContext, FormatRepositories, LevelIndex) Then
            FormWait.HideFrmWait()

            ' It is necessary to restore the active mode.
            Model.UI.SetDXActiveMode()
            form.Dispose()
            Exit Sub
        Else
            FormWait.HideFrmWait()
            Application.DoEvents()
            form.Enabled = True
            ' While the plan builder is open, the main form is disabled, redraw is suspended and
            ' the global pre-filter points at the builder; all three are reset after the dialog
            ' closes.
            Me.Enabled = False
            Me.Model.SuspendRedraw = True

            BaseLyr.BaseMain.PreFilteringContext = PreFilterContext
            BaseLyr.BaseMain.PreFilteringForm = form


            form.ShowDialog(Me)


            BaseLyr.BaseMain.PreFilteringContext = BaseMain.PreFilterContextEnum.NoPreFilter

            BaseLyr.BaseMain.PreFilteringForm = Me


            form.Dispose()
            Me.Enabled = True
            Model.SuspendRedraw = False

        End If

        ' It is necessary to restore the active mode.
        Model.UI.SetDXActiveMode()
        ' The geometric model is rebuilt unless UpdateBecauseAutoCorner returns True.
        If Not utility.UpdateBecauseAutoCorner() Then
            Model.UpdateGeometricModel(False, False, "", False)
        End If
        PlanBuilderButton.Invalidate()
        ToolStrip1.Refresh()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        frmAbout = New About()
        frmAbout.frm = Me
        frmAbout.ShowDialog()

    End Sub
    ''' <summary>
    ''' Sets the shared flag, then gives every frame in every wall its diagram.
    ''' </summary>
    Public Sub ShowFrameDiagrams()
        FrameDiagramsAreShown = True
        For Each s As Surface In Model.Elements.Walls
            For Each f As Frame In s.Elements.Frames
                f.SetDiagram()
            Next
        Next
    End Sub
    ''' <summary>
    ''' Clears the shared flag and removes the diagram from every frame in every wall.
    ''' </summary>
    Public Sub HideFrameDiagrams()
        FrameDiagramsAreShown = False
        For Each s As Surface In Model.Elements.Walls
            For Each f As Frame In s.Elements.Frames
                f.NoDiagram()
            Next
        Next
    End Sub
    ''' <summary>
    ''' Sets the shared flag, then gives every interface in every wall its diagram.
    ''' </summary>
    Public Sub ShowInterfaceDiagrams()
        InterfaceDiagramsAreShown = True
        For Each w As Surface In Model.Elements.Walls
            For Each i As _Interface In w.Elements.Interfaces
                i.SetDiagram()
            Next
        Next

    End Sub
    ''' <summary>
    ''' Clears the shared flag and removes the diagram from every interface in every wall.
    ''' </summary>
    Public Sub HideInterfaceDiagrams()
        InterfaceDiagramsAreShown = False
        For Each w As Surface In Model.Elements.Walls
            For Each i As _Interface In w.Elements.Interfaces
                i.NoDiagram()
            Next
        Next
    End Sub

    Private Sub RispostaElementoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RispostaElementoToolStripMenuItem.Click
        ShowElementResponse()
    End Sub
    ''' <summary>
    ''' The response UI reads the model from a shared field, so it is assigned before showing.
    ''' </summary>
    Public Sub ShowElementResponse()
        FormsReponseUI.model = Model
        FormsReponseUI.ShowElementResponse()
    End Sub

    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        LaunchFormRun(Nothing, False)
    End Sub

#End Region


End Class
