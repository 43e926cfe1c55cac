' Runs the checked analyses of a model through an external solver and reflects the results in the
' form's grid. RunSelected saves the form state into the model and writes the data file and model
' file. It then records every checked grid row in session.log and makes one pass per sub-model
' work path. Each pass starts slvr.exe, or an in-process debug solver, and reads solver.log back
' into AfterAnalysis, then calls AfterRun for post-processing. AfterAnalysis and the first
' SetAnalysisLine overload share the Current* fields to choose the grid row and progress column to
' paint. RunRemote drives the same callbacks through DLLCaller in remote mode, where AfterRun and
' AfterAnalysis skip their local-only steps.
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports Microsoft.Win32
Imports System.Runtime.InteropServices

Imports lang3dm
Imports ThemeManagementUI
Imports BaseLyr
Imports _3DMCore.SlvrRunner

Partial Public Class frmRun
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' The model the form runs on. VB names are case-insensitive and members are looked up before
    ''' types, so every bare `Model.` inside this class reads this field.
    ''' </summary>
    Private model As Model

    Private localui As LocalUI
    Private FormatRepositories As FormatRepositories
    ''' <summary>
    ''' How many analyses are available to run; RunSelected refuses to start when it is zero.
    ''' </summary>
    Private AnalysesCounter As Integer
    ''' <summary>
    ''' Set by RunRemote from the full file name it receives: the name with extension goes here and
    ''' the folder goes into RemoteWorkPath. Both are reset to empty when no name is given.
    ''' </summary>
    Public RemoteDataFileName As String
    Public RemoteWorkPath As String

    ''' <summary>
    ''' The analysis the solver is reporting on. AfterAnalysis marks it executed, and
    ''' SetAnalysisLine paints nothing while it is Nothing.
    ''' </summary>
    Private CurrentAnalysis As Analysis
    ''' <summary>
    ''' Chooses which progress column SetAnalysisLine fills: column 4 for the force phase, column 5
    ''' for the displacement phase.
    ''' </summary>
    Private CurrentAnalysisType As CurrentAnalysisTypeEnum
    Private CurrentAUStatic As AUStatic
    Private CurrentAUModal As AUModal
    ''' <summary>
    ''' Grid row of the current analysis; SetAnalysisLine skips the row update when it is -1 or
    ''' lower.
    ''' </summary>
    Private CurrentAnalysisRow As Integer
    ''' <summary>
    ''' When True, AfterRun leaves the detail view as it is, and closing the form passes True to
    ''' DLLCaller.StopTr.
    ''' </summary>
    Private AutoRun As Boolean

    ''' <summary>
    ''' Its count sets Model.NumOfWorkPath, the number of extra sub-model passes RunSelected makes
    ''' after the base one.
    ''' </summary>
    Private IsIncluded As List(Of Boolean)

    ''' <summary>
    ''' Target passed to ProcessAndCopyCsv once every sub-model pass is done.
    ''' </summary>
    Private _pathCSV As String


    ''' <summary>
    ''' The CloseAndRestart argument is overwritten from the checkbox at once, so the caller's value
    ''' never counts. Returns False when nothing runs or a file cannot be written, and True only on
    ''' the close-and-restart path. Every other path ends without a Return and so yields the Boolean
    ''' default, False.
    ''' </summary>
    Private Function RunSelected(Optional ByVal OnlyPrepared As Boolean = False, Optional ByVal OnlyPreparedFileName As String = "", Optional ByVal CloseAndRestart As Boolean = False) As Boolean
        CloseAndRestart = CheckBoxSolverExclusiveMode.Checked

        Me.UpdateModel()

        Model.CurrentWorkPath = ""

        Dim WorkPath As String = Model.GetWorkPath()
        Dim DataFileName As String

        ' The work folder holds the data file, session.log and solver.log, so it must exist before
        ' any of them is written.
        If My.Computer.FileSystem.DirectoryExists(WorkPath) = False Then
            My.Computer.FileSystem.CreateDirectory(WorkPath)
        End If

        If AnalysesCounter = 0 Then
            ' The message depends on which layout is shown: the simple panel is visible when
            ' Panel1 of SplitContainer4 is not collapsed.
            If Me.SplitContainer4.Panel1Collapsed = False Then
                ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmRun_noanalisystorun1", MsgBoxStyle.Exclamation, "3DMacro")
            Else
                ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmRun_noanalisystorun2", MsgBoxStyle.Exclamation, "3DMacro")
            End If
            Return False
        Else
            ' se sto iniziando la sessione azzero i nodi da calcolare....
            If Model.BlockLevel = Model.BlockLevels.None Then
                Model.Elements.SetAllComputationalNodeToCheck(False)
                Model.Elements.FrameCheckNodes.Clear()
            End If

            ' VB array bounds are upper indices, so each array holds 51 x 11 values. Both are
            ' rebuilt on every run, which drops whatever the previous run left in them.
            Model.RiskFactorPGA = New Single(50, 10) {}
            Model.RiskFactorTret = New Single(50, 10) {}

            Me.GoToDetailedView()
            ' Everything the user could use to change the selection is disabled for the run.
            ' AfterRun turns these back on, and so does ReenableRunControls when no analysis runs.
            Me.DataGridView1.Enabled = False
            Me.DataGridView1.ClearSelection()
            Me.ToolStripButton1.Enabled = False
            Me.Button2.Enabled = False

            Me.SplitContainer4.Panel1.Enabled = False
            Me.SplitContainer4.Panel2.Enabled = False
            Me.ToolStripButton12.Enabled = False
            Me.ToolStrip4.Enabled = False


            ' The data file gets a unique name inside the work folder, and the same full path is
            ' later passed to the solver as its second argument.
            DataFileName = IO.Path.Combine(WorkPath, Model.GetDataFileUniqueName())

            ' When the data file cannot be created, the controls disabled above are turned back on
            ' before returning False.
            If DataFile.CreateDataFile(Me, DataFileName, Model, Nothing) = False Then
                ReenableRunControls()
                Return False
            End If

            On Error GoTo 0

            ' With OnlyPrepared set, the run stops once the data file exists: the model is not
            ' saved and no solver is started.
            If OnlyPrepared = False Then

                Dim ModelFileName As String
                ' The model file path is the source folder and file name joined with a backslash.
                ModelFileName = Model.ModelSource.SourcePath & "\" & Model.ModelSource.FileName

                ' If saving the model fails, the controls come back on and the function falls
                ' through to its default False.
                If DataFile.xSaveToFile(Model, ModelFileName, True, False) = False Then
                    ReenableRunControls()

                Else

                    ' Each checked row writes exactly 13 lines: grid columns 1 to 5, the
                    ' direction, force name and steps, displacement name and steps, IC name and
                    ' initial count, and the model point count. Rows whose Tag is not an AUStatic,
                    ' and phases that are missing, write an empty line and a 0, so every row keeps
                    ' the same line count.
                    Dim Logger As New StreamWriter(WorkPath & "\session.log")
                    For i As Integer = 0 To DataGridView1.Rows.Count - 1
                        ' Column 0 holds the row's checkbox; only ticked rows are logged.
                        If CBool(Me.DataGridView1.Item(0, i).Value) = True Then
                            Logger.WriteLine(Me.DataGridView1.Item(1, i).Value)
                            Logger.WriteLine(Me.DataGridView1.Item(2, i).Value)
                            Logger.WriteLine(Me.DataGridView1.Item(3, i).Value)
                            Logger.WriteLine(Me.DataGridView1.Item(4, i).Value)
                            Logger.WriteLine(Me.DataGridView1.Item(5, i).Value)
                            'Direzione
                            If TypeOf (Me.DataGridView1.Rows(i).Tag) Is AUStatic Then
                                ' Direction is written as 0 for PositiveX or NegativeX and as 1
                                ' for any other direction. A row that is not an AUStatic always
                                ' writes 0.
                                If (CType(Me.DataGridView1.Rows(i).Tag, AUStatic).Direction = AUStatic.DirectionType.PositiveX Or CType(Me.DataGridView1.Rows(i).Tag, AUStatic).Direction = AUStatic.DirectionType.NegativeX) = True Then
                                    Logger.WriteLine(0) 'X
                                Else
                                    Logger.WriteLine(1) ' Y
                                End If

                            Else
                                Logger.WriteLine(0) 'X
                            End If
                            'Forze
                            If (Not Me.DataGridView1.Rows(i).Tag Is Nothing) AndAlso TypeOf (Me.DataGridView1.Rows(i).Tag) Is AUStatic Then
                                If Not CType(Me.DataGridView1.Rows(i).Tag, AUStatic).ForceAnalysis Is Nothing Then
                                    Logger.WriteLine(CType(Me.DataGridView1.Rows(i).Tag, AUStatic).ForceAnalysis.Name)
                                    Logger.WriteLine(CType(Me.DataGridView1.Rows(i).Tag, AUStatic).ForceAnalysis.nStep)
                                    ' An existing result file for the phase is deleted before the
                                    ' run, so any file found afterwards comes from this run.
                                    Dim file3n As String = CType(Me.DataGridView1.Rows(i).Tag, AUStatic).ForceAnalysis.Get3DNFilename(Model)
                                    If UtilBase.FileExists(file3n) Then
                                        ' DeleteResultFile closes the log writer before rethrowing
                                        ' a deletion error, so the exception leaves this method
                                        ' with session.log already closed.
                                        DeleteResultFile(file3n, Logger)
                                    End If
                                Else
                                    Logger.WriteLine("")
                                    Logger.WriteLine(0)
                                End If
                            Else
                                Logger.WriteLine("")
                                Logger.WriteLine(0)
                            End If
                            'Spost
                            If (Not Me.DataGridView1.Rows(i).Tag Is Nothing) AndAlso TypeOf (Me.DataGridView1.Rows(i).Tag) Is AUStatic Then
                                If Not CType(Me.DataGridView1.Rows(i).Tag, AUStatic).DisplacementAnalysis Is Nothing Then
                                    Logger.WriteLine(CType(Me.DataGridView1.Rows(i).Tag, AUStatic).DisplacementAnalysis.Name)
                                    Logger.WriteLine(CType(Me.DataGridView1.Rows(i).Tag, AUStatic).DisplacementAnalysis.nStep)
                                    Dim file3n As String = CType(Me.DataGridView1.Rows(i).Tag, AUStatic).DisplacementAnalysis.Get3DNFilename(Model)
                                    If UtilBase.FileExists(file3n) Then
                                        DeleteResultFile(file3n, Logger)
                                    End If
                                Else
                                    Logger.WriteLine("")
                                    Logger.WriteLine(0)
                                End If
                            Else
                                Logger.WriteLine("")
                                Logger.WriteLine(0)
                            End If
                            'IC
                            If (Not Me.DataGridView1.Rows(i).Tag Is Nothing) AndAlso (TypeOf (Me.DataGridView1.Rows(i).Tag) Is AUStatic) AndAlso (Not CType(Me.DataGridView1.Rows(i).Tag, AUStatic).ForceAnalysis Is Nothing) AndAlso (Not CType(Me.DataGridView1.Rows(i).Tag, AUStatic).ForceAnalysis.ICAnalysis Is Nothing) Then
                                Logger.WriteLine(CType(Me.DataGridView1.Rows(i).Tag, AUStatic).ForceAnalysis.ICAnalysis.Name)
                                ' The IC name comes from the force phase's ICAnalysis, but the
                                ' count written with it is the AUStatic's own Initial.N.
                                Logger.WriteLine(CType(Me.DataGridView1.Rows(i).Tag, AUStatic).Initial.N)
                            Else
                                Logger.WriteLine("")
                                Logger.WriteLine(0)
                            End If
                            'modellsici punti
                            If (Not Me.DataGridView1.Rows(i).Tag Is Nothing) AndAlso (TypeOf (Me.DataGridView1.Rows(i).Tag) Is AUStatic) Then
                                Logger.WriteLine(CType(Me.DataGridView1.Rows(i).Tag, AUStatic).ModelPoints.Count)
                            Else
                                Logger.WriteLine(0)
                            End If
                        End If
                    Next i
                    ' Closing flushes session.log to disk before any solver process is started.
                    Logger.Close()

                    Dim slvrExePath As String

                    Dim IsToDebug As Boolean = False
                    IsToDebug = False
                    ' In execution mode 2 the user is asked whether to debug. Answering Yes runs
                    ' SLVR.SLVRDebug in process instead of launching slvr.exe.
                    If ExecutionMode = 2 Then
                        If ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg013"), MsgBoxStyle.YesNo, "3DMacro", False, False, -1) = MsgBoxResult.Yes Then
                            IsToDebug = True
                        End If
                    End If
                    ' slvrExePath is assigned only when not debugging, and the launch below checks
                    ' both conditions.
                    If Not IsToDebug Then
                        slvrExePath = "slvr.exe"
                    End If

                    ' Rispondo a F9
                    System.Windows.Forms.Application.DoEvents()

                    'INIZIO CONTEGGIO SOTTOMODELLI DA ELABORARE
                    '-------------------------------------------------
                    If (Not Me.IsIncluded Is Nothing) Then
                        ' The pass loop below runs from 0 to this value inclusive. An IsIncluded
                        ' list of 3 therefore gives 4 passes, and no list gives exactly one pass.
                        Model.NumOfWorkPath = Me.IsIncluded.Count
                    Else
                        Model.NumOfWorkPath = 0
                    End If


                    'qui faccio il backup del materiale.... elasto plastico

                    Dim pfcElTiAp As New PastableFormatCollection
                    Dim pfcElTiNl As New PastableFormatCollection
                    Dim pfcElWoAp As New PastableFormatCollection
                    Dim pfcElWoNl As New PastableFormatCollection
                    ' The four collections are filled here and handed back in the same order to
                    ' RestoreMaterialsInIteration after the loop, so every pass starts from and
                    ' ends with the same material data.
                    BackUpMaterilsInIteration(pfcElTiAp, pfcElTiNl, pfcElWoAp, pfcElWoNl)

                    ' The upper bound NumOfWorkPath gives one slot per pass, indices 0 to
                    ' NumOfWorkPath.
                    Dim boolDone = New Boolean(Model.NumOfWorkPath) {}
                    Dim IsAnalysisAborted As Boolean = False


                    'INIZIO CICLO ITERAZIONI CON SOTTOMODELLI
                    '-----------------------------------------
                    For IntWorkPath As Integer = 0 To Model.NumOfWorkPath

                        ' RunIterations decides per pass whether this work path is solved at all;
                        ' a pass it rejects leaves its boolDone slot False.
                        If RunIterations(IntWorkPath, WorkPath, DataFileName) Then

                            LicInfo(WorkPath)

                            ' Arguments are, in order: work path, data file, form title, language
                            ' setting, "1" when sub-models exist or "0" otherwise, and the literal
                            ' "last". Each value goes through UtilBase.SubSpacesWithAt and the
                            ' values are joined by single spaces.
                            Dim strArguments As String = UtilBase.SubSpacesWithAt(WorkPath) & " " & UtilBase.SubSpacesWithAt(DataFileName) & " " & UtilBase.SubSpacesWithAt(Me.Text) & " " &
                                UtilBase.SubSpacesWithAt(My.Settings.ApplyLanguageDict) & " " &
                                If(Model.NumOfWorkPath > 0, "1", "0") & " last"

                            If CloseAndRestart Then
                                ' The restart mode appends a marker word, this application's
                                ' executable path and the model file path to the same argument
                                ' string.
                                strArguments &= " CloseAndRestart " & UtilBase.SubSpacesWithAt(System.Windows.Forms.Application.ExecutablePath) & " " & UtilBase.SubSpacesWithAt(Model.ModelSource.GetPathAndFileName())
                            End If

                            ' The solver is looked up next to the application's executable, or in
                            ' its x64 subfolder when the model asks for the 64-bit solver.
                            Dim solverPath = System.IO.Path.GetDirectoryName(Application.ExecutablePath)
                            If Model.SolverType = Model.SolverTypeEnum.x64 Then
                                solverPath = IO.Path.Combine(solverPath, "x64")
                            End If
                            If Not slvrExePath Is Nothing AndAlso Not IsToDebug Then
                                ' Detailed output routes the launch through SlvrMonitor; otherwise
                                ' StartProcess is used. Both receive Not CloseAndRestart as their
                                ' Boolean flag.
                                If Model.SolverDetailedOutput Then
                                    Dim vb6slvr As New SlvrMonitor(slvrExePath, solverPath, strArguments, WorkPath)
                                    vb6slvr.StartAndMonitor(Not CloseAndRestart)
                                Else
                                    StartProcess(slvrExePath, solverPath, strArguments, Not CloseAndRestart)
                                End If
                            End If

                            If IsToDebug Then
                                SLVR.SLVRDebug.Start("void", UtilBase.SubSpacesWithAt(WorkPath), UtilBase.SubSpacesWithAt(DataFileName))
                            End If

                            ' In restart mode the form closes with DialogResult.Yes right after
                            ' the launch, so solver.log is not read and AfterRun is not called
                            ' here.
                            If CloseAndRestart Then
                                Me.DialogResult = Windows.Forms.DialogResult.Yes
                                Me.Close()
                                Return True
                            End If

                            If My.Computer.FileSystem.FileExists(WorkPath & "\session.log") Then
                                ' session.log is kept when sub-models exist and is deleted only
                                ' after a run that has just the base model.
                                If Model.NumOfWorkPath = 0 Then
                                    My.Computer.FileSystem.DeleteFile(WorkPath & "\session.log")
                                End If
                            End If

                            ' Each solver.log record begins with a type line and a size line, read
                            ' through Val so a non-numeric line becomes 0. An AfterAnalysis record
                            ' then has four more lines: analysis name, steps, execution code and
                            ' end code. The log is deleted after reading so the next pass cannot
                            ' read it again.
                            If My.Computer.FileSystem.FileExists(WorkPath & "\solver.log") Then
                                Dim LogReader As New StreamReader(WorkPath & "\solver.log")
                                While LogReader.EndOfStream = False
                                    Dim RecordType As LogRecordTypeEnum = CType(CInt(Val(LogReader.ReadLine)), LogRecordTypeEnum)
                                    Dim RecordSize As Integer = CInt(Val(LogReader.ReadLine))
                                    Select Case RecordType
                                        Case LogRecordTypeEnum.AfterAnalysis
                                            Dim An As String = LogReader.ReadLine()
                                            Dim steps As Integer = CInt(Val(LogReader.ReadLine))
                                            Dim ExecCode As Integer = CInt(Val(LogReader.ReadLine))
                                            Dim EndCode As Integer = CInt(Val(LogReader.ReadLine))

                                            ' The logged name is looked up first among the static
                                            ' analyses. Failing that, it is compared with the
                                            ' modal analysis name after
                                            ' UtilBase.SubSpacesWithUnderscore, and a match makes
                                            ' the modal analysis current.
                                            CurrentAUStatic = Model.Elements.AUStatics.FindReference(An, CurrentAnalysis)
                                            If CurrentAUStatic Is Nothing Then
                                                If (Not Model.Elements.AUModal Is Nothing) AndAlso An = UtilBase.SubSpacesWithUnderscore(Model.Elements.AUModal.Name) Then
                                                    CurrentAUModal = Model.Elements.AUModal
                                                    CurrentAnalysis = CurrentAUModal
                                                End If

                                            End If

                                            AfterAnalysis(An, steps, ExecCode, EndCode)
                                    End Select 'una riga letta un analisys loggata
                                End While
                                LogReader.Close()
                                My.Computer.FileSystem.DeleteFile(WorkPath & "\solver.log")
                            End If

                            ' AfterRun gets code 0 for a normal end and hands back its abort flag
                            ' by reference, which is stored in this pass's boolDone slot.
                            AfterRun(Model, 0, Model.Name, Model.GetWorkPath(), IsAnalysisAborted)
                            boolDone(IntWorkPath) = IsAnalysisAborted

                        End If
                    Next

                    If Model.NumOfWorkPath > 0 Then
                        ' CSV results are processed only when sub-model passes exist, together
                        ' with the per-pass flags.
                        ProcessAndCopyCsv(_pathCSV, boolDone)
                    End If

                    RestoreMaterialsInIteration(pfcElTiAp, pfcElTiNl, pfcElWoAp, pfcElWoNl)
                    '-------------------------------------------------

                    Me.Model.UI.UpdateFormTitle(frmMain)

                End If
            End If

        End If

    End Function

    ''' <summary>
    ''' Turns back on the controls RunSelected turns off before it writes the data file, when the
    ''' data file or the model cannot be written and no analysis runs.
    ''' </summary>
    Private Sub ReenableRunControls()
        Me.DataGridView1.Enabled = True
        Me.DataGridView1.ClearSelection()
        Me.ToolStripButton1.Enabled = True
        Me.Button2.Enabled = True

        Me.SplitContainer4.Panel1.Enabled = True
        Me.SplitContainer4.Panel2.Enabled = True
        Me.ToolStripButton12.Enabled = True
        Me.ToolStrip4.Enabled = True
    End Sub

    ''' <summary>
    ''' Closes the caller's log writer before passing a deletion error on, so the session.log handle
    ''' is not left open when the exception escapes.
    ''' </summary>
    Private Sub DeleteResultFile(ByVal fileName As String, ByVal logger As StreamWriter)
        Try
            My.Computer.FileSystem.DeleteFile(fileName)
        Catch
            logger.Close()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Disables the run buttons, records where the remote data file lives, then switches DLLCaller
    ''' to remote mode. Remote mode makes AfterRun and AfterAnalysis skip their local-only work. The
    ''' callback target is set before Init and Start.
    ''' </summary>
    Private Sub RunRemote(Optional ByVal FileName As String = "")
        ToolStripButton1.Enabled = False
        Button2.Enabled = False

        If FileName = "" Then
            RemoteDataFileName = ""
            RemoteWorkPath = ""
        Else
            RemoteDataFileName = UtilBase.FileNameWithExt(FileName)
            RemoteWorkPath = UtilBase.FilePathOnly(FileName)
        End If

        DLLCaller.RemoteMode = True

        DLLCaller.SetCallBack(Me, Model)
        DLLCaller.Init()
        DLLCaller.Start()
    End Sub

    ''' <summary>
    ''' The grid and ToolStrip4 are re-enabled in every mode; all other post-processing runs only
    ''' outside remote mode. analysisAborted is ByRef so RunSelected can read whether the post-run
    ''' step was aborted.
    ''' </summary>
    Public Sub AfterRun(ByVal model As Model, ByVal code As Integer, ByVal ModelName As String, ByVal WorkPath As String, Optional ByRef analysisAborted As Boolean = False)
        Me.DataGridView1.Enabled = True

        Me.ToolStrip4.Enabled = True
        If DLLCaller.RemoteMode = False Then

            'AUTO RUN
            '----------------------------------------
            Dim AfterOBJ As New frmAfterRun
            AfterOBJ.Prepare(model, ModelName, WorkPath, localui.UIForm, Me.FormatRepositories)

            AfterOBJ.Show(Me)


            Dim IsAutoRunCompleted As Boolean = True

            ' DoAfterRun is called until it returns True. For example, returns of False, False,
            ' True give three calls before the loop ends.
            While IsAutoRunCompleted
                IsAutoRunCompleted = Not AfterOBJ.DoAfterRun()
            End While
            analysisAborted = AfterOBJ.analysisAborted

            'Fine prec codice auto run
            '-----------------------------------------
            AfterOBJ.Close()


            ' 999 is the code the stop button passes. It shows the stopped message and skips
            ' rebuilding the detail view.
            If code = 999 Then
                ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmRun_analisysstopped", MsgBoxStyle.Information, "3DMacro")
            Else
                ' Outside auto-run, the detail view is rebuilt and the first panel collapsed so
                ' the results are shown.
                If AutoRun = False Then
                    Me.PrepareDetails()
                    Me.SplitContainer1.Panel1Collapsed = True
                End If
            End If


            Me.SplitContainer4.Panel1.Enabled = True
            Me.SplitContainer4.Panel2.Enabled = True
            Me.ToolStripButton12.Enabled = True
            Me.ToolStrip4.Enabled = True

            Me.RadioButton1.Checked = True
            Me.SetGridFromSimple(-1, False, False, False)
        End If

        ' Pumps pending window messages, so the re-enabled controls repaint before control goes
        ' back to the caller.
        Application.DoEvents()
        Application.DoEvents()
        Application.DoEvents()

    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        ' The checkbox value passed here is read again inside RunSelected, which overwrites its
        ' own argument from the checkbox.
        RunSelected(False, "", CheckBoxSolverExclusiveMode.Checked)
    End Sub


    Public Sub SendToOutput(ByVal stringVar As String, ByVal timestamp As Single)

    End Sub

    ''' <summary>
    ''' Formats whole seconds as hh:mm:ss followed by a space, dropping the fraction with Int. For
    ''' example, 3725.9 becomes 3725, then h = 1, remainder 125, m = 2, s = 5, giving "01:02:05 ".
    ''' Right keeps two digits, so 100 hours or more shows only the last two digits of the hour.
    ''' </summary>
    Private Function TimeStampFormat(ByVal ts As Single) As String
        Dim its As Integer
        Dim remain As Integer
        Dim h As Integer
        Dim m As Integer
        Dim s As Integer

        its = Int(ts)
        h = its \ 3600
        remain = its Mod 3600
        m = remain \ 60
        s = remain Mod 60
        TimeStampFormat = VB.Right("00" & VB.Trim(Str(h)), 2) & ":" &
            VB.Right("00" & VB.Trim(Str(m)), 2) & ":" & VB.Right("00" & VB.Trim(Str(s)), 2) & " "
    End Function

    Public Sub SendToOutput2(ByVal stringVar As String, ByVal timestamp As Single)


    End Sub


    Public Sub SendToOutput2R(ByVal stringVar As String, ByVal timestamp As Single)

        SendToOutput2(stringVar, timestamp)


    End Sub
    Public Sub WarnToOutput(ByVal stringVar As String, ByVal timestamp As Single)
    End Sub

    Public Sub AfterStep(ByVal nStep As Integer, ByVal Fx As Single, ByVal Fy As Single, ByVal Fz As Single, ByVal Vbmax As Single)
    End Sub
    Public Sub AfterStepMJ(ByVal mjIndex As Integer, ByVal u As Single)


    End Sub
    Public Sub AfterStorey(ByVal Vx As Single, ByVal Vy As Single, ByVal Vz As Single, ByVal storeyIndex As Integer)
    End Sub

    Public Sub AfterLability(ByVal ElementType As Integer, ByVal ElementId As Integer, ByVal LocalDof As Integer)
    End Sub

    Public Sub SetProgressMax(ByVal n As Integer)
    End Sub

    ''' <summary>
    ''' A call from a non-UI thread is re-sent to the UI thread through Invoke. The message and
    ''' DLLCaller.SuspendTr therefore always run on the thread that owns the form.
    ''' </summary>
    Public Sub Pause()
        If InvokeRequired Then
            Dim d As New DLLCaller.CallBackVoid(AddressOf Pause)
            Invoke(d)
        Else
            SendToOutput(lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg014"), 0)
            DLLCaller.SuspendTr()
        End If
    End Sub

    ''' <summary>
    ''' Stops the solver without the auto-run flag, then runs AfterRun with code 999 and the model's
    ''' source folder as the work path.
    ''' </summary>
    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DLLCaller.StopTr(False)
        AfterRun(Model, 999, Model.Name, Model.ModelSource.SourcePath)
    End Sub

    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Pause()
    End Sub

    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DLLCaller.ResumeTr()
    End Sub

    Private Sub frmRun_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' StopTr returning False keeps the form open. Otherwise every static analysis and both of
        ' its phases lose their ExecutedNow flag before the model is updated from the form.
        If DLLCaller.StopTr(AutoRun) = False Then
            e.Cancel = True
        Else
            e.Cancel = False

            For Each au As AUStatic In Model.Elements.AUStatics
                au.ExecutedNow = False
                If Not au.ForceAnalysis Is Nothing Then
                    au.ForceAnalysis.ExecutedNow = False
                End If
                If Not au.DisplacementAnalysis Is Nothing Then
                    au.DisplacementAnalysis.ExecutedNow = False
                End If

            Next

            If Not Model Is Nothing Then
                Me.UpdateModel()
            End If
        End If
    End Sub



    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub


    Public Sub BeforeAnalysis(ByVal an As String, ByVal steps As Integer)
    End Sub

    ''' <summary>
    ''' Maps the solver execution code to a status text, color, completion and progress color index.
    ''' 0 gives orange, complete, index 2. 1 gives red, not complete, index 1. 2 and 3 give green,
    ''' complete, index 0. Any other code leaves an empty text, the default Color, not complete and
    ''' index 0. The executed flag and end code are stored on CurrentAnalysis only outside remote
    ''' mode.
    ''' </summary>
    Public Sub AfterAnalysis(ByVal an As String, ByVal steps As Integer, ByVal execcode As Integer, ByVal endcode As Integer)
        Dim StateString As String
        Dim col As Color
        Dim complete As Boolean
        Dim ProgressColor As Integer
        StateString = ""

        Select Case execcode
            Case 0

                StateString = lang3dm.Language.GetFromDictionary("slvrForm", "slvrForm_Msg034")

                col = Color.Orange
                complete = True
                ProgressColor = 2
            Case 1

                StateString = lang3dm.Language.GetFromDictionary("slvrForm", "slvrForm_Msg022")
                col = Color.Red
                complete = False
                ProgressColor = 1

            Case 2

                StateString = lang3dm.Language.GetFromDictionary("slvrForm", "slvrForm_Msg035")
                col = Color.Green
                complete = True
                ProgressColor = 0
            Case 3
                StateString = lang3dm.Language.GetFromDictionary("slvrForm", "slvrForm_Msg021")
                col = Color.Green
                complete = True
                ProgressColor = 0

        End Select

        SetAnalysisLine(StateString, steps, False, col, False, True, complete, ProgressColor)


        If DLLCaller.RemoteMode = False And Not CurrentAnalysis Is Nothing Then
            CurrentAnalysis.ExecutedNow = True
            CurrentAnalysis.SolverEndCode = CType(endcode, Analysis.SolverEndCodeEnum)
        End If
    End Sub

    ''' <summary>
    ''' Paints the current analysis row only when CurrentAnalysis and CurrentAUStatic are set and
    ''' CurrentAnalysisRow is not negative. The function never assigns a result, so it returns
    ''' Nothing.
    ''' </summary>
    Public Function SetAnalysisLine(ByVal StateString As String, ByVal nSteps As Integer, ByVal check As Boolean, ByVal color As Color, ByVal bold As Boolean, ByVal ShowDetailsButton As Boolean, ByVal ProgressComplete As Boolean, ByVal ProgressColor As Integer) As Object

        Dim fntBold As Font


        If Not CurrentAnalysis Is Nothing Then

            fntBold = New Font(Me.DataGridView1.DefaultCellStyle.Font, FontStyle.Bold)

            If Not CurrentAUStatic Is Nothing Then

                If Me.CurrentAnalysisRow > -1 Then
                    Dim Ri As Integer
                    Ri = Me.CurrentAnalysisRow
                    'X Scroll dataGridView
                    If Ri < Me.DataGridView1.FirstDisplayedScrollingRowIndex Then
                        Me.DataGridView1.FirstDisplayedScrollingRowIndex = Ri
                    Else
                        If Ri >= Me.DataGridView1.FirstDisplayedScrollingRowIndex + Me.DataGridView1.DisplayedRowCount(False) Then
                            Me.DataGridView1.FirstDisplayedScrollingRowIndex = Ri - Me.DataGridView1.DisplayedRowCount(False) + 1
                        End If
                    End If

                    Dim au As AUStatic
                    au = CurrentAUStatic

                    If bold Then
                        Me.DataGridView1.Item(1, Ri).Style.Font = fntBold
                        Me.DataGridView1.Item(2, Ri).Style.Font = fntBold
                        Me.DataGridView1.Item(3, Ri).Style.Font = fntBold
                    End If

                    Me.DataGridView1.Item(1, Ri).Style.ForeColor = color
                    Me.DataGridView1.Item(2, Ri).Style.ForeColor = color
                    Me.DataGridView1.Item(3, Ri).Style.ForeColor = color


                    ' The force phase uses progress column 4 and the displacement phase column 5.
                    ' Column 6 shows either the details prompt or the status text.
                    If CurrentAnalysisType = CurrentAnalysisTypeEnum.AUStaticForcePhase Then
                        If ShowDetailsButton Then
                            Me.DataGridView1.Item(6, Ri).Value = lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg018")

                        Else
                            Me.DataGridView1.Item(6, Ri).Value = StateString
                        End If
                        CType(Me.DataGridView1.Item(4, Ri), ProgressCell).Text = StateString & " (" & VB.Trim(Str(nSteps)) & lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg019")

                        If ProgressComplete Then
                            CType(Me.DataGridView1.Item(4, Ri), ProgressCell).Value = 100
                        Else
                            ' Progress is a percentage of the phase's step count: 30 of 120 steps
                            ' gives 25. This path reads ForceAnalysis.nStep, so it expects the
                            ' force phase to exist.
                            CType(Me.DataGridView1.Item(4, Ri), ProgressCell).Value = nSteps / au.ForceAnalysis.nStep * 100
                        End If
                        CType(Me.DataGridView1.Item(4, Ri), ProgressCell).ColorIndex = ProgressColor
                        CType(Me.DataGridView1.Item(4, Ri), ProgressCell).ShowText = True

                        Me.DataGridView1.Item(4, Ri).Style.ForeColor = color
                        Me.DataGridView1.Item(4, Ri).Style.BackColor = Color.White

                        If bold Then
                            Me.DataGridView1.Item(4, Ri).Style.Font = fntBold
                        End If
                        Me.DataGridView1.Item(6, Ri).Style.ForeColor = color
                        Me.DataGridView1.Item(6, Ri).Style.BackColor = Color.White
                        If bold Then
                            Me.DataGridView1.Item(6, Ri).Style.Font = fntBold
                        End If
                    ElseIf CurrentAnalysisType = CurrentAnalysisTypeEnum.AUStaticDisplacementPhase Then
                        If Not au.DisplacementAnalysis Is Nothing Then
                            If ShowDetailsButton Then
                                Me.DataGridView1.Item(6, Ri).Value = lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg020")

                            Else
                                Me.DataGridView1.Item(6, Ri).Value = StateString
                            End If

                            CType(Me.DataGridView1.Item(5, Ri), ProgressCell).Text = StateString & " (" & VB.Trim(Str(nSteps)) & lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg021")

                            If ProgressComplete Then
                                CType(Me.DataGridView1.Item(5, Ri), ProgressCell).Value = 100
                            Else
                                ' Same percentage as the force phase, but against the displacement
                                ' phase's step count, which the enclosing check has already made
                                ' sure exists.
                                CType(Me.DataGridView1.Item(5, Ri), ProgressCell).Value = nSteps / au.DisplacementAnalysis.nStep * 100
                            End If
                            CType(Me.DataGridView1.Item(5, Ri), ProgressCell).ColorIndex = ProgressColor
                            CType(Me.DataGridView1.Item(5, Ri), ProgressCell).ShowText = True
                            Me.DataGridView1.Item(5, Ri).Style.ForeColor = color
                            Me.DataGridView1.Item(5, Ri).Style.BackColor = Color.White

                            If bold Then
                                Me.DataGridView1.Item(5, Ri).Style.Font = fntBold
                            End If
                            Me.DataGridView1.Item(6, Ri).Style.ForeColor = color
                            Me.DataGridView1.Item(6, Ri).Style.BackColor = Color.White
                            If bold Then
                                Me.DataGridView1.Item(6, Ri).Style.Font = fntBold
                            End If
                        End If
                    End If
                End If

            End If

        End If

    End Function

    ''' <summary>
    ''' Finds the first static analysis whose force or displacement phase name matches 'an',
    ''' comparing upper-case names after UtilBase.SubSpacesWithUnderscore. It paints that row and
    ''' returns the matching phase, or Nothing when no phase matches or there is no model. Unlike
    ''' the other overload, progress is set to the raw step count, not a percentage.
    ''' </summary>
    Public Function SetAnalysisLine(ByVal an As String, ByVal StateString As String, ByVal nSteps As Integer, ByVal check As Boolean, ByVal color As Color, ByVal bold As Boolean) As Analysis
        Dim row As Integer

        Dim fntBold As Font

        fntBold = New Font(Me.DataGridView1.DefaultCellStyle.Font, FontStyle.Bold)

        an = UCase(an)

        If Not Me.model Is Nothing Then


            For Each au As AUStatic In Me.model.Elements.AUStatics

                If Not au.RunRow Is Nothing Then
                    row = au.RunRow.Index
                End If

                ' The force phase is tested before the displacement phase, so a name shared by
                ' both always resolves to the force phase.
                If Not au.ForceAnalysis Is Nothing AndAlso UCase(UtilBase.SubSpacesWithUnderscore(au.ForceAnalysis.Name)) = an Then

                    Me.DataGridView1.Item(6, row).Value = StateString
                    CType(Me.DataGridView1.Item(4, row), ProgressCell).Text = StateString & " (" & VB.Trim(Str(nSteps)) & lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg023")


                    CType(Me.DataGridView1.Item(4, row), ProgressCell).Value = nSteps
                    CType(Me.DataGridView1.Item(4, row), ProgressCell).ShowText = True
                    Me.DataGridView1.Item(4, row).Style.ForeColor = color
                    Me.DataGridView1.Item(4, row).Style.BackColor = Color.White
                    If bold Then
                        Me.DataGridView1.Item(4, row).Style.Font = fntBold
                    End If

                    Me.DataGridView1.Item(6, row).Style.ForeColor = color
                    Me.DataGridView1.Item(6, row).Style.BackColor = Color.White
                    If bold Then
                        Me.DataGridView1.Item(6, row).Style.Font = fntBold
                    End If
                    Return au.ForceAnalysis
                End If

                If Not au.DisplacementAnalysis Is Nothing AndAlso UCase(UtilBase.SubSpacesWithUnderscore(au.DisplacementAnalysis.Name)) = an Then
                    Me.DataGridView1.Item(6, row).Value = StateString
                    CType(Me.DataGridView1.Item(5, row), ProgressCell).Text = StateString & " (" & VB.Trim(Str(nSteps)) & lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg024")
                    CType(Me.DataGridView1.Item(5, row), ProgressCell).Value = nSteps
                    CType(Me.DataGridView1.Item(5, row), ProgressCell).ShowText = True
                    Me.DataGridView1.Item(5, row).Style.ForeColor = color
                    Me.DataGridView1.Item(5, row).Style.BackColor = Color.White
                    If bold Then
                        Me.DataGridView1.Item(5, row).Style.Font = fntBold
                    End If
                    Me.DataGridView1.Item(6, row).Style.ForeColor = color
                    Me.DataGridView1.Item(6, row).Style.BackColor = Color.White

                    If bold Then
                        Me.DataGridView1.Item(6, row).Style.Font = fntBold
                    End If
                    Return au.DisplacementAnalysis
                End If
            Next

        End If
        Return Nothing
    End Function

    Public Sub AddAnalysisLine(ByVal an As String, ByVal type As String, ByVal ci As String, ByVal s As String, ByVal nsteps As Integer, ByVal check As Boolean)

    End Sub

    Private Sub ToolStripButton10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton10.Click
        ' The work folder dialog runs modally and is disposed before the form is prepared again
        ' with the same model, so the grid reflects any change made in the dialog.
        Dim f As New frmWorkDir
        f.Prepare(Me.model)
        f.ShowDialog(Me)
        f.Dispose()

        If Not model Is Nothing Then
            Me.Prepare(model, Me.localui, FormatRepositories, Nothing, False)

        End If

    End Sub

    Public Sub HideRunAnalysisPanel()


    End Sub

End Class
