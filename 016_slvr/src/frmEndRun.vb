' Shows the results of a finished solver session and, when the form closes, starts the stored GUI
' executable again on the model file. Prepare reads session.log into AnItem records and merges
' each AfterAnalysis record of solver.log into them by name. ListBox1 then holds a summary string
' followed by every record. Selecting the summary runs ShowReport, which counts analyses per
' suggestion category; selecting a record shows either its force and displacement results or, for
' modal ones, its single solver end code. All three views get their texts and advice from
' EndCodeMessage, and Prepare must run before the form closes because the close handler reads the
' paths it stores.
Imports lang3dm.Language
Imports ThemeManagementUI.ColorManagement

Public Class frmEndRun
    ''' <summary>
    ''' Advice category that EndCodeMessage derives from an end code. ShowReport counts analyses per
    ''' category, and ShowAUS and ShowAUM use it to show LinkLabel1, LinkLabel2 or Label5.
    ''' NoSuggestion is 0, so a variable of this type that is never assigned counts as no
    ''' suggestion.
    ''' </summary>
    Enum SolverEndCodeSuggestionEnum
        NoSuggestion = 0
        ModifyAnalysisOptions
        CheckTheModel
        ModifyUltimateLimitState
        CheckElementDisp
    End Enum

    ''' <summary>
    ''' Integer end codes as read from solver.log. EndCodeMessage has a case for each member, and
    ''' any other integer falls to its Case Else. Completed is 0, and both negative values map to
    ''' CheckTheModel.
    ''' </summary>
    Enum SolverEndCodeEnum
        Completed = 0
        InitialLability = -1
        NOTSTARTED = -2
        Lability = 1
        MaxDisplacement = 2
        MaxStep = 3
        MaxStepRd = 4
        MaxSubStep = 5
        ResV = 6
        FrameRotation = 7
        PanelRotation = 8
        LostAccuracy = 9
        PANELYIELDING = 10
        PANELRUPTURE = 11
        PIERS_FLEX_ROTATION = 12
        PIERS_SHEAR_ROTATION = 13
        PIERS_FLEX_AND_SHEAR_ROTATION = 14
        FrameRupture = 15
        NoLoadIncrement = 16
    End Enum

    ''' <summary>
    ''' One AnItem per block of session.log, in file order, filled only by Prepare. The same objects
    ''' are added to ListBox1, so the values merged from solver.log are what each list entry shows.
    ''' </summary>
    Dim analyses As New List(Of AnItem)

    ''' <summary>
    ''' Both paths are set by Prepare and used only when the form closes, to relaunch the GUI with
    ''' the model file.
    ''' </summary>
    Dim _PathGuiExe As String
    Dim _PathFileTDM As String

    ''' <summary>
    ''' Captions are translated right after the designer builds the controls; Prepare must still be
    ''' called to load the results.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        InitDictionary()
    End Sub

    ''' <summary>
    ''' Every caption is looked up in the frmRun section of the dictionary and keyed by control
    ''' name, so this form shares its texts with frmRun; the window title uses the key "this".
    ''' ShowReport later overwrites several of these (Label9 to Label12, Label16, Label21) with
    ''' counts and titles.
    ''' </summary>
    Public Sub InitDictionary()

        GroupBox6.Text = lang3dm.Language.GetFromDictionary("frmRun", "GroupBox6", "Text", "Controls")
        GroupBox7.Text = lang3dm.Language.GetFromDictionary("frmRun", "GroupBox7", "Text", "Controls")
        GroupBox8.Text = lang3dm.Language.GetFromDictionary("frmRun", "GroupBox8", "Text", "Controls")
        Label10.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label10", "Text", "Controls")
        Label11.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label11", "Text", "Controls")
        Label12.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label12", "Text", "Controls")
        Label13.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label13", "Text", "Controls")
        Label14.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label14", "Text", "Controls")
        Label15.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label15", "Text", "Controls")
        Label16.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label16", "Text", "Controls")
        Label17.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label17", "Text", "Controls")
        Label18.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label18", "Text", "Controls")
        Label19.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label19", "Text", "Controls")
        Label20.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label20", "Text", "Controls")
        Label21.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label21", "Text", "Controls")
        Label5.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label5", "Text", "Controls")
        Label6.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label6", "Text", "Controls")
        Label7.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label7", "Text", "Controls")
        Label8.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label8", "Text", "Controls")
        Label9.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label9", "Text", "Controls")
        Label26.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label26", "Text", "Controls")
        LinkLabel1.Text = lang3dm.Language.GetFromDictionary("frmRun", "LinkLabel1", "Text", "Controls")
        LinkLabel2.Text = lang3dm.Language.GetFromDictionary("frmRun", "LinkLabel2", "Text", "Controls")
        Me.Text = lang3dm.Language.GetFromDictionary("frmRun", "this", "Text", "Controls")


    End Sub

    ''' <summary>
    ''' Loads the session results and fills ListBox1. WorkPath is the folder holding session.log and
    ''' solver.log, joined with a backslash. If session.log has no records, the list stays empty. If
    ''' it has records but solver.log is missing, the form is disposed instead of filled.
    ''' </summary>
    Public Sub Prepare(WorkPath As String, PathFileTDM As String, PathGuiExe As String)
        _PathFileTDM = PathFileTDM
        _PathGuiExe = PathGuiExe

        Dim nan = 0
        Dim logPath As String = WorkPath & "\session.log"
        Dim logPath2 As String = WorkPath & "\solver.log"
        Dim NewAnsys As AnItem

        ' session.log is read as fixed blocks of 13 lines per analysis. Only the name, both
        ' sub-analysis names and their step counts are kept; the other lines are read only to skip
        ' them. Blocks must be complete: past the end of the file ReadLine returns Nothing, and
        ' Replace on Nothing throws.
        If My.Computer.FileSystem.FileExists(logPath) Then
            Using reader As New IO.StreamReader(logPath)
                While (Not (reader.EndOfStream))
                    NewAnsys = New AnItem
                    NewAnsys.name = reader.ReadLine
                    reader.ReadLine() 'TipoAnalisi
                    reader.ReadLine() 'LivelloCombinazione
                    reader.ReadLine() 'ModoCombinazione
                    reader.ReadLine()
                    reader.ReadLine()
                    ' Spaces become underscores so these names can be compared directly with the
                    ' names read from solver.log below.
                    NewAnsys.ForceAnalysisName = reader.ReadLine.Replace(" ", "_")
                    NewAnsys.ForceAnalysisNStep = Convert.ToInt32(reader.ReadLine)
                    NewAnsys.DisplacementAnalysisName = reader.ReadLine.Replace(" ", "_")
                    NewAnsys.DisplacementAnalysisNStep = Convert.ToInt32(reader.ReadLine)
                    reader.ReadLine()
                    reader.ReadLine()
                    reader.ReadLine() 'NloadStep
                    analyses.Add(NewAnsys)
                    nan = nan + 1
                End While
            End Using
        End If

        ' "Riepilogo" goes in first, at index 0. The selection handler tells it apart from the
        ' records because it is not an AnItem, and shows the summary for it.
        If analyses.Count > 0 Then
            ListBox1.Items.Add("Riepilogo")
            If My.Computer.FileSystem.FileExists(logPath2) Then
                Using reader As New IO.StreamReader(logPath2)
                    While (Not (reader.EndOfStream))
                        ' Each solver.log record starts with a type line and a version line. Val
                        ' parses the leading number and gives 0 for non-numeric text. Only
                        ' AfterAnalysis records read four more lines; for any other type only
                        ' these two lines are consumed.
                        Dim LogRecordType As SolverLog.LogRecordTypeEnum = CType(Val(reader.ReadLine), SolverLog.LogRecordTypeEnum)
                        Dim VersionNumber As Integer = CType(Val(reader.ReadLine), Integer)
                        If LogRecordType = SolverLog.LogRecordTypeEnum.AfterAnalysis Then
                            Dim Nome As String = reader.ReadLine
                            Dim NumStepEseguiti As Integer = CType(Val(reader.ReadLine), Integer)
                            Dim ExecCode As Integer = CType(Val(reader.ReadLine), Integer)
                            Dim EndCode As Integer = CType(Val(reader.ReadLine), Integer)
                            ' One solver result can update several AnItems: each record whose
                            ' force name, displacement name or underscored own name equals Nome is
                            ' changed. The tests run in that order, so a force-name match wins
                            ' over the other two within one record.
                            For Each AUItem In analyses
                                If AUItem.ForceAnalysisName = Nome Then
                                    AUItem.ForceAnalysisNStepEval = NumStepEseguiti
                                    AUItem.ForceAnalysisExecCode = ExecCode
                                    AUItem.ForceAnalysisEndCode = EndCode
                                ElseIf AUItem.DisplacementAnalysisName = Nome Then
                                    AUItem.DisplacementAnalysisNStepEval = NumStepEseguiti
                                    AUItem.DisplacementAnalysisExecCode = ExecCode
                                    AUItem.DisplacementAnalysisEndCode = EndCode
                                ElseIf AUItem.name.Replace(" ", "_") = Nome Then
                                    AUItem.ForceAnalysisExecCode = ExecCode
                                    AUItem.ForceAnalysisEndCode = EndCode
                                    AUItem.DisplacementAnalysisExecCode = AnItem.anNotExec
                                    AUItem.DisplacementAnalysisEndCode = 0
                                End If
                            Next
                        End If
                    End While
                End Using
                ' Records are listed after the summary entry, in session.log order.
                For Each AUItem In analyses
                    Me.ListBox1.Items.Add(AUItem)
                Next
                ' Selecting index 0 raises SelectedIndexChanged, so the summary is shown as soon
                ' as Prepare finishes filling the list.
                Me.ListBox1.SelectedIndex = 0
            Else
                Me.Dispose()
            End If
        End If

        applyTheme()
    End Sub

    Sub applyTheme()
        ' applico il tema grafico personalizzato a tutti i controlli della maschera
        If ApplyCustomTheme = True Then
            ApplyThemeToControl(Me, True, True)
        End If
    End Sub

    ''' <summary>
    ''' Routes the selection: a non-AnItem entry (the summary string) goes to ShowReport, and AnItem
    ''' entries go to ShowAUM when IsModal and to ShowAUS otherwise. A cleared selection changes
    ''' nothing.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        If Not ListBox1.SelectedItem Is Nothing Then
            If TypeOf (ListBox1.SelectedItem) Is slvr.AnItem Then
                Dim itm As AnItem = CType(ListBox1.SelectedItem, slvr.AnItem)
                If itm.IsModal Then
                    ShowAUM(itm)
                Else
                    ShowAUS(itm)
                End If
            Else
                ShowReport()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Summary view: uncollapses Panel1 of SplitContainer2 and counts analyses per suggestion
    ''' category. An analysis counts at most once per category, but it can land in two categories
    ''' when its force and displacement phases give different suggestions.
    ''' </summary>
    Private Sub ShowReport()
        Label21.Text = lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg044")
        SplitContainer2.Panel1Collapsed = False
        SplitContainer2.Panel2Collapsed = True
        Dim tot As Integer = analyses.Count
        Label9.Text = Trim(Str(tot))
        Dim suggestion1, suggestion2 As SolverEndCodeSuggestionEnum
        Dim numOptions = 0
        Dim numUls = 0
        Dim numCheckModel = 0
        Dim numDisplacement = 0
        ' Only the suggestion is used here; the message text is discarded. Both phases are
        ' evaluated for every analysis, and a displacement end code of 0, as set for results
        ' logged under the analysis's own name, adds no suggestion.
        For Each una In analyses
            suggestion1 = SolverEndCodeSuggestionEnum.NoSuggestion
            suggestion2 = SolverEndCodeSuggestionEnum.NoSuggestion
            EndCodeMessage(CType(una.DisplacementAnalysisEndCode, SolverEndCodeEnum), False, suggestion2)
            EndCodeMessage(CType(una.ForceAnalysisEndCode, SolverEndCodeEnum), False, suggestion1)
            If suggestion1 = SolverEndCodeSuggestionEnum.ModifyAnalysisOptions Or suggestion2 = SolverEndCodeSuggestionEnum.ModifyAnalysisOptions Then
                numOptions = numOptions + 1
            End If
            If suggestion1 = SolverEndCodeSuggestionEnum.ModifyUltimateLimitState Or suggestion2 = SolverEndCodeSuggestionEnum.ModifyUltimateLimitState Then
                numUls = numUls + 1
            End If
            If suggestion1 = SolverEndCodeSuggestionEnum.CheckTheModel Or suggestion2 = SolverEndCodeSuggestionEnum.CheckTheModel Then
                numCheckModel = numCheckModel + 1
            End If
            If suggestion1 = SolverEndCodeSuggestionEnum.CheckElementDisp Or suggestion2 = SolverEndCodeSuggestionEnum.CheckElementDisp Then
                numDisplacement = numDisplacement + 1
            End If
        Next

        ' The integer counts reach Text through VB's implicit conversion to String.
        Label10.Text = numOptions
        Label11.Text = numUls
        Label12.Text = numCheckModel
        Label27.Text = numDisplacement
        ' Label16 is what is left after the four counts. For example, 5 analyses with one needing
        ' options and one needing the ultimate limit state give 5 - (1 + 1 + 0 + 0) = 3. An
        ' analysis counted in two categories is subtracted twice, and codes with NoSuggestion,
        ' such as Lability or LostAccuracy, fall into this remainder.
        Label16.Text = tot - (numOptions + numUls + numDisplacement + numCheckModel)
    End Sub

    ''' <summary>
    ''' Detail view for a non-modal analysis: the force result goes to Label19 and the displacement
    ''' result to Label20. The suggestions from both phases together decide which advice controls
    ''' are shown.
    ''' </summary>
    Private Sub ShowAUS(AUStatic As AnItem)

        Label21.Text = AUStatic.name
        ' The panel to show is set first: .NET brings back the other panel when one collapses,
        ' Mono does not (here and below).
        SplitContainer2.Panel2Collapsed = False
        SplitContainer2.Panel1Collapsed = True
        ' End-code messages are shown only in the anExec or anIncomplete state; any other state
        ' shows the fixed texts of the Else branch.
        If AUStatic.CurrentState() = AnItem.anExec OrElse AUStatic.CurrentState() = AnItem.anIncomplete Then
            Dim txt As String = lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg036")
            Dim sug1 As SolverEndCodeSuggestionEnum
            ' The dictionary text first assigned to txt is replaced at once by the force end-code
            ' message.
            txt = EndCodeMessage(AUStatic.ForceAnalysisEndCode, False, sug1)
            Label19.Text = txt
            Dim txt2 As String = lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg037")
            ' sug2 keeps its default NoSuggestion when the displacement end code is not looked up,
            ' so only the force suggestion counts then.
            Dim sug2 As SolverEndCodeSuggestionEnum
            ' If the displacement phase is neither anIncomplete nor anExec, the dictionary text in txt2 is
            ' shown instead of an end-code message.
            If AUStatic.DisplacementAnalysisState() = AnItem.anExec OrElse AUStatic.DisplacementAnalysisState() = AnItem.anIncomplete Then
                txt2 = EndCodeMessage(AUStatic.DisplacementAnalysisEndCode, True, sug2)
            End If
            Label20.Text = txt2

            If sug1 = SolverEndCodeSuggestionEnum.ModifyAnalysisOptions Or sug2 = SolverEndCodeSuggestionEnum.ModifyAnalysisOptions Then
                LinkLabel1.Visible = True
            Else
                LinkLabel1.Visible = False
            End If
            If sug1 = SolverEndCodeSuggestionEnum.ModifyUltimateLimitState Or sug2 = SolverEndCodeSuggestionEnum.ModifyUltimateLimitState Then
                LinkLabel2.Visible = True
            Else
                LinkLabel2.Visible = False
            End If
            If sug1 = SolverEndCodeSuggestionEnum.CheckTheModel Or sug2 = SolverEndCodeSuggestionEnum.CheckTheModel Then
                Label5.Visible = True
            Else
                Label5.Visible = False
            End If
            ' CheckElementDisp shares Label5 with CheckTheModel. This second test can only turn
            ' the label on, so it shows if either suggestion is present.
            If sug1 = SolverEndCodeSuggestionEnum.CheckElementDisp Or sug2 = SolverEndCodeSuggestionEnum.CheckElementDisp Then
                Label5.Visible = True
            End If
            ' Panel1 of SplitContainer3 is shown when neither phase gives advice, and Panel2 when
            ' at least one does. The panel to show is uncollapsed first, for the reason given
            ' above.
            If sug1 = SolverEndCodeSuggestionEnum.NoSuggestion And sug2 = SolverEndCodeSuggestionEnum.NoSuggestion Then
                SplitContainer3.Panel1Collapsed = False
                SplitContainer3.Panel2Collapsed = True
            Else
                SplitContainer3.Panel2Collapsed = False
                SplitContainer3.Panel1Collapsed = True
            End If
        Else
            ' When the analysis did not run, the view falls back to Panel1 of SplitContainer2, the
            ' same layout ShowReport uses, with fixed texts in Label19 and Label20.
            Label19.Text = lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg038")
            Label20.Text = lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg039")
            SplitContainer2.Panel1Collapsed = False
            SplitContainer2.Panel2Collapsed = True
        End If

    End Sub

    ''' <summary>
    ''' Detail view for a modal analysis. It has a single SolverEndCode, so Label20 always shows
    ''' fixed text and sug2 is never assigned and stays NoSuggestion; only sug1 drives the advice
    ''' controls. Unlike ShowAUS, CheckElementDisp does not turn on Label5 here.
    ''' </summary>
    Private Sub ShowAUM(AuModal As AnItem)

        Label21.Text = AuModal.name
        SplitContainer2.Panel2Collapsed = False
        SplitContainer2.Panel1Collapsed = True
        If AuModal.CurrentState() = AnItem.anExec Or AuModal.CurrentState() = AnItem.anIncomplete Then
            Dim txt As String = lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg040")
            Dim sug1 As SolverEndCodeSuggestionEnum
            txt = EndCodeMessage(AuModal.SolverEndCode, False, sug1)
            Label19.Text = txt
            Dim txt2 As String = lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg041")
            Dim sug2 As SolverEndCodeSuggestionEnum
            Label20.Text = txt2
            If sug1 = SolverEndCodeSuggestionEnum.ModifyAnalysisOptions Or sug2 = SolverEndCodeSuggestionEnum.ModifyAnalysisOptions Then
                LinkLabel1.Visible = True
            Else
                LinkLabel1.Visible = False
            End If
            If sug1 = SolverEndCodeSuggestionEnum.ModifyUltimateLimitState Or sug2 = SolverEndCodeSuggestionEnum.ModifyUltimateLimitState Then
                LinkLabel2.Visible = True
            Else
                LinkLabel2.Visible = False
            End If
            If sug1 = SolverEndCodeSuggestionEnum.CheckTheModel Or sug2 = SolverEndCodeSuggestionEnum.CheckTheModel Then
                Label5.Visible = True
            Else
                Label5.Visible = False
            End If
            If sug1 = SolverEndCodeSuggestionEnum.NoSuggestion And sug2 = SolverEndCodeSuggestionEnum.NoSuggestion Then
                SplitContainer3.Panel1Collapsed = False
                SplitContainer3.Panel2Collapsed = True
            Else
                SplitContainer3.Panel2Collapsed = False
                SplitContainer3.Panel1Collapsed = True
            End If
        Else
            Label19.Text = lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg042")
            Label20.Text = lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg043")
            SplitContainer2.Panel1Collapsed = False
            SplitContainer2.Panel2Collapsed = True
        End If

    End Sub

    ''' <summary>
    ''' Maps an end code to its localized message and returns the matching advice through the ByRef
    ''' Suggestion, which every branch assigns. DisplacementAnalysis changes only the text returned
    ''' for Lability.
    ''' </summary>
    Function EndCodeMessage(endcode As SolverEndCodeEnum, DisplacementAnalysis As Boolean, ByRef Suggestion As SolverEndCodeSuggestionEnum) As String
        Select Case endcode
            Case SolverEndCodeEnum.Completed
                Suggestion = SolverEndCodeSuggestionEnum.NoSuggestion
                Return lang3dm.Language.GetFromDictionary("UtilModel", "UtilModel_Msg034")
            Case SolverEndCodeEnum.InitialLability
                Suggestion = SolverEndCodeSuggestionEnum.CheckTheModel
                Return lang3dm.Language.GetFromDictionary("UtilModel", "UtilModel_Msg035")
            Case SolverEndCodeEnum.NOTSTARTED
                Suggestion = SolverEndCodeSuggestionEnum.CheckTheModel
                ' This case returns a fixed literal instead of a dictionary entry, so its text is
                ' the same in every language.
                Return "Analisi non iniziata"
            Case SolverEndCodeEnum.Lability
                Suggestion = SolverEndCodeSuggestionEnum.NoSuggestion
                If DisplacementAnalysis = False Then
                    Return lang3dm.Language.GetFromDictionary("UtilModel", "UtilModel_Msg036")
                Else
                    Return lang3dm.Language.GetFromDictionary("UtilModel", "UtilModel_Msg037")
                End If
            Case SolverEndCodeEnum.MaxDisplacement
                Suggestion = SolverEndCodeSuggestionEnum.CheckElementDisp
                Return lang3dm.Language.GetFromDictionary("UtilModel", "UtilModel_Msg038")
            Case SolverEndCodeEnum.MaxStep
                Suggestion = SolverEndCodeSuggestionEnum.ModifyAnalysisOptions
                Return lang3dm.Language.GetFromDictionary("UtilModel", "UtilModel_Msg039")
            Case SolverEndCodeEnum.MaxStepRd
                Suggestion = SolverEndCodeSuggestionEnum.ModifyAnalysisOptions
                Return lang3dm.Language.GetFromDictionary("UtilModel", "UtilModel_Msg040")
            Case SolverEndCodeEnum.MaxSubStep
                Suggestion = SolverEndCodeSuggestionEnum.ModifyAnalysisOptions
                Return lang3dm.Language.GetFromDictionary("UtilModel", "UtilModel_Msg041")
            Case SolverEndCodeEnum.ResV
                Suggestion = SolverEndCodeSuggestionEnum.ModifyUltimateLimitState
                Return lang3dm.Language.GetFromDictionary("UtilModel", "UtilModel_Msg042")
            Case SolverEndCodeEnum.FrameRupture
                Suggestion = SolverEndCodeSuggestionEnum.ModifyUltimateLimitState
                Return lang3dm.Language.GetFromDictionary("UtilModel", "UtilModel_Msg061")
            Case SolverEndCodeEnum.FrameRotation
                Suggestion = SolverEndCodeSuggestionEnum.ModifyUltimateLimitState
                Return lang3dm.Language.GetFromDictionary("UtilModel", "UtilModel_Msg043")
            Case SolverEndCodeEnum.PanelRotation
                Suggestion = SolverEndCodeSuggestionEnum.ModifyUltimateLimitState
                Return lang3dm.Language.GetFromDictionary("UtilModel", "UtilModel_Msg044")
            Case SolverEndCodeEnum.LostAccuracy
                Suggestion = SolverEndCodeSuggestionEnum.NoSuggestion
                Return lang3dm.Language.GetFromDictionary("UtilModel", "UtilModel_Msg045")
            Case SolverEndCodeEnum.PANELYIELDING
                Suggestion = SolverEndCodeSuggestionEnum.NoSuggestion
                Return lang3dm.Language.GetFromDictionary("UtilModel", "UtilModel_Msg062")
            Case SolverEndCodeEnum.PANELRUPTURE
                Suggestion = SolverEndCodeSuggestionEnum.NoSuggestion
                Return lang3dm.Language.GetFromDictionary("UtilModel", "UtilModel_Msg063")
            Case SolverEndCodeEnum.PIERS_FLEX_ROTATION
                Suggestion = SolverEndCodeSuggestionEnum.NoSuggestion
                Return lang3dm.Language.GetFromDictionary("UtilModel", "UtilModel_Msg064")
            Case SolverEndCodeEnum.PIERS_SHEAR_ROTATION
                Suggestion = SolverEndCodeSuggestionEnum.NoSuggestion
                Return lang3dm.Language.GetFromDictionary("UtilModel", "UtilModel_Msg065")
            Case SolverEndCodeEnum.PIERS_FLEX_AND_SHEAR_ROTATION
                Suggestion = SolverEndCodeSuggestionEnum.NoSuggestion
                Return lang3dm.Language.GetFromDictionary("UtilModel", "UtilModel_Msg066")
            Case SolverEndCodeEnum.NoLoadIncrement
                Suggestion = SolverEndCodeSuggestionEnum.NoSuggestion
                Return lang3dm.Language.GetFromDictionary("UtilModel", "UtilModel_Msg067")
            ' Unknown codes get a generic message followed by the number. Str puts a leading space
            ' before positive values and Trim removes it, so code 20 appends "20".
            Case Else
                Suggestion = SolverEndCodeSuggestionEnum.NoSuggestion
                Return lang3dm.Language.GetFromDictionary("UtilModel", "UtilModel_Msg046") & Trim(Str(endcode))
        End Select
    End Function

    ''' <summary>
    ''' Closing the form always tries to restart the GUI. StartProcess is called without waiting, so
    ''' the close is not held up by the new process. If Prepare was never called, the paths are
    ''' Nothing, File.Exists returns False for them, and the not-found message is shown.
    ''' </summary>
    Private Sub frmEndRun_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' The program reads the model path in its "@" form (SubSpacesWithAt), as slvr got it.
        Dim pArgs As String = "CloseAndRestart " & BaseLyr.UtilBase.SubSpacesWithAt(_PathFileTDM)
        StartProcess(_PathGuiExe, System.Environment.CurrentDirectory, pArgs, False)
    End Sub

    ''' <summary> Fa partire un processo esterno e ritorna il codice di uscita restituito dal processo stesso. </summary>
    ''' <param name="fileName"> Nome dell' eseguibile. </param>
    ''' <param name="WorkingDirectory"> Directory di lavoro. </param>
    ''' <param name="args"> Argomenti per l' avvio. </param>
    ''' <returns></returns>
    Private Function StartProcess(fileName As String, WorkingDirectory As String, args As String, WaitForExit As Boolean) As Integer
        ' A missing executable is reported to the user and returns -1 without trying to start it.
        If IO.File.Exists(fileName) = False Then
            ThemeManagementUI.ShowMessage.ShowMsg("ATTENZIONE: il file " & Chr(34) & fileName & Chr(34) & " non è stato trovato. Impossibile avviare 3DMacro.", vbCritical + vbOKOnly, "3DMacro", False, False, -1)
            Return -1
        End If

        Try
            ' Disposing the Process object only releases its resources; the started program keeps
            ' running.
            Using p As New Process()
                p.StartInfo.FileName = fileName
                p.StartInfo.WorkingDirectory = WorkingDirectory
                p.StartInfo.Arguments = args
                p.Start()
                ' The exit code is returned only when waiting. Without waiting, or when Start
                ' throws (the exception is logged), the result is -1.
                If WaitForExit = True Then
                    p.WaitForExit()
                    Return p.ExitCode
                End If
            End Using
        Catch ex As Exception
            BaseLyr.Logger.Log(ex)
        End Try

        Return -1
    End Function
End Class
