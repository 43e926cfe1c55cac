Imports System.IO
Imports System.Threading
Imports BaseLyr

''' <summary>
''' Main window of slvr.exe. The command line is WorkPath DataFile Title Language 1|0 last
''' [CloseAndRestart GuiExe ModelFile], spaces written as "@". It lists the analyses of
''' session.log, runs the data file through the solver library (DLLCaller.RunSolver) on a worker
''' thread, shows the solver's messages and progress, writes solver.log with one AfterAnalysis
''' record per analysis phase the solver reports, and closes. With CloseAndRestart it first shows
''' frmEndRun, whose closing starts the modelling program again; otherwise that program waits for
''' slvr.exe to end and reads solver.log itself.
''' </summary>
Public Class slvrForm

    ''' <summary>
    ''' Set by SLVRDebug.Start in place of the command line: item 0 stands for the program.
    ''' </summary>
    Public DebugCmdArguments As String()

    ''' <summary>
    ''' The solver's Run mode (DLLCaller.ModeType.Run in the modelling program).
    ''' </summary>
    Private Const RunMode As Integer = 9

    Private WorkPath As String
    Private DataFile As String
    Private CloseAndRestart As Boolean
    Private PathGuiExe As String
    Private PathFileTDM As String

    Private Sessions As New List(Of SessionDataItem)
    Private Log As New SolverLog
    Private Solver As Thread

    ' The solver calls back through these delegates while RunSolver runs; the fields keep them
    ' alive until the form goes.
    Private cbOutput As DLLCaller.CallBack = AddressOf SendToOutput
    Private cbOutput2 As DLLCaller.CallBack = AddressOf SendToOutput
    Private cbOutput2R As DLLCaller.CallBack = AddressOf SendToOutput
    Private cbWarn As DLLCaller.CallBack = AddressOf WarnToOutput
    Private cbAfterExecution As DLLCaller.CallBackAfterExecution = AddressOf AfterExecution
    Private cbBeforeAnalysis As DLLCaller.CallBackBeforeAnalysis = AddressOf BeforeAnalysis
    Private cbAfterAnalysis As DLLCaller.CallBackAfterAnalysis = AddressOf AfterAnalysis
    Private cbAfterAnalysisDefinition As DLLCaller.CallBackAfterAnalysisDefinition = AddressOf AfterAnalysisDefinition
    Private cbSetError As DLLCaller.CallBackInt2 = AddressOf SetError
    Private cbProgressMax As DLLCaller.CallBackInt = AddressOf SetProgressMax
    Private cbAfterStep As DLLCaller.CallBackAfterStep = AddressOf AfterStep
    Private cbAfterIteration As DLLCaller.CallBackAfterIteration = AddressOf AfterIteration
    Private cbAfterStepMJ As DLLCaller.CallBackAfterStepMJ = AddressOf AfterStepMJ
    Private cbAfterStorey As DLLCaller.CallBackAfterStorey = AddressOf AfterStorey
    Private cbSpecializeSection As DLLCaller.CallBackSpecializeSection = AddressOf SpecializeSection
    Private cbPause As DLLCaller.CallBackVoid = AddressOf Pause
    Private cbAfterLability As DLLCaller.CallBackAfterLability = AddressOf AfterLability

    Private Sub slvrForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim args() As String = If(DebugCmdArguments, Environment.GetCommandLineArgs())
        If args.Length < 3 Then
            AddText("slvr WorkPath DataFile [Title Language 1|0 last [CloseAndRestart GuiExe ModelFile]]")
            Exit Sub
        End If

        WorkPath = UtilBase.SubAtWithSpaces(args(1))
        DataFile = UtilBase.SubAtWithSpaces(args(2))
        If args.Length > 3 Then Me.Text = UtilBase.SubAtWithSpaces(args(3))
        If args.Length > 4 Then
            lang3dm.Language.ApplyLanguageDict = args(4)
            lang3dm.Language.SetPathSessionDir(Application.StartupPath, False)
        End If
        If args.Length > 9 AndAlso args(7) = "CloseAndRestart" Then
            CloseAndRestart = True
            PathGuiExe = UtilBase.SubAtWithSpaces(args(8))
            PathFileTDM = UtilBase.SubAtWithSpaces(args(9))
        End If

        Dim user As New UserInfo
        user.CheckVersion()
        ToolStripStatusLabel1.Text = user.UserName & " - " & user.SerialNo

        ReadSession()

        Solver = New Thread(AddressOf RunSolver) With {.IsBackground = True}
        Solver.Start()
    End Sub

    ''' <summary>
    ''' session.log holds 13 lines per analysis, as the modelling program's frmRun writes them.
    ''' </summary>
    Private Sub ReadSession()
        Dim logPath As String = Path.Combine(WorkPath, "session.log")
        If Not File.Exists(logPath) Then Exit Sub
        Using reader As New StreamReader(logPath)
            While Not reader.EndOfStream
                Dim sd As New SessionDataItem
                sd.AnalysisName = reader.ReadLine
                reader.ReadLine()
                reader.ReadLine()
                reader.ReadLine()
                reader.ReadLine()
                sd.AnalysisDirection = CInt(Val(reader.ReadLine))
                sd.ForceAnalysisName = reader.ReadLine.Replace(" ", "_")
                sd.ForceAnalysisNStep = reader.ReadLine
                sd.DisplacementAnalysisName = reader.ReadLine.Replace(" ", "_")
                sd.DisplacementAnalysisNStep = reader.ReadLine
                sd.InitialAnalysisName = reader.ReadLine
                sd.InitialAnalysisN = CSng(Val(reader.ReadLine))
                sd.MJCount = CInt(Val(reader.ReadLine))
                Sessions.Add(sd)
                ListView1.Items.Add(New ListViewItem(New String() {sd.AnalysisName, "", ""}))
            End While
        End Using
    End Sub

    Private Sub RunSolver()
        Try
            DLLCaller.RunSolver(Path.GetDirectoryName(DataFile), Path.GetFileName(DataFile), WorkPath,
                                cbOutput, cbOutput2, cbOutput2R, cbWarn, cbAfterExecution, cbBeforeAnalysis,
                                cbAfterAnalysis, cbAfterAnalysisDefinition, cbSetError, cbProgressMax,
                                cbAfterStep, cbAfterIteration, cbAfterStepMJ, cbAfterStorey,
                                cbSpecializeSection, cbPause, cbAfterLability, RunMode)
        Catch ex As DllNotFoundException
            DLLCaller.SolverDllNotFound = True
            WarnToOutput(ex.Message, 0)
        Catch ex As EntryPointNotFoundException
            WarnToOutput(ex.Message, 0)
        End Try
        Me.BeginInvoke(New MethodInvoker(AddressOf EndRun))
    End Sub

    Private Sub EndRun()
        ' The worker ends right after asking for EndRun; once it has, FormClosing lets the form go.
        Solver.Join()
        Log.Serialize(Path.Combine(WorkPath, "solver.log"))
        If CloseAndRestart Then
            Dim frm As New frmEndRun
            frm.Prepare(WorkPath, PathFileTDM, PathGuiExe)
            ' Prepare disposes the form when solver.log is missing.
            If Not frm.IsDisposed Then frm.ShowDialog(Me)
        End If
        Me.Close()
    End Sub

    Private Sub ToolStripButtonStop_Click(sender As Object, e As EventArgs) Handles ToolStripButtonStop.Click
        DLLCaller.StopAnalysis(True)
    End Sub

    ''' <summary>
    ''' While the solver runs, closing only asks it to stop; EndRun closes the form afterwards.
    ''' </summary>
    Private Sub slvrForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Solver IsNot Nothing AndAlso Solver.IsAlive Then
            DLLCaller.StopAnalysis(True)
            e.Cancel = True
        End If
    End Sub

    Private Sub OnUI(action As MethodInvoker)
        If Me.InvokeRequired Then Me.Invoke(action) Else action()
    End Sub

    Private Sub AddText(text As String)
        TextBox1.AppendText(text & vbCrLf)
    End Sub

#Region "Subroutine chiamate dalla DLL"

    Private Sub SendToOutput(ByVal stringVar As String, ByVal timestamp As Single)
        OnUI(Sub() AddText(stringVar))
    End Sub

    Private Sub WarnToOutput(ByVal stringVar As String, ByVal timestamp As Single)
        OnUI(Sub() AddText("! " & stringVar))
    End Sub

    Private Sub AfterExecution(ByVal code As Integer, ByVal ModelName As String, ByVal WorkDir As String)
        OnUI(Sub() AddText(ModelName & ": " & code.ToString))
    End Sub

    Private Sub BeforeAnalysis(ByVal AnName As String, ByVal AnSteps As Integer, ByVal Frestart As Single)
        OnUI(Sub() LabelAnalysis.Text = AnName)
    End Sub

    ''' <summary>
    ''' Each report becomes a solver.log record (name, steps, exec code, end code) and fills the
    ''' force or displacement column of the analysis it belongs to.
    ''' </summary>
    Private Sub AfterAnalysis(ByVal AnName As String, ByVal AnSteps As Integer, ByVal ExecCode As Integer, ByVal EndCode As Integer)
        OnUI(Sub()
                 Log.Records.Add(New SolverLogRecord(SolverLog.LogRecordTypeEnum.AfterAnalysis, New Object() {AnName, AnSteps, ExecCode, EndCode}))
                 Dim state As New AnItem With {.ForceAnalysisExecCode = ExecCode, .ForceAnalysisEndCode = EndCode}
                 Dim text As String = state.ForceAnalysisStateToString() & " (" & AnSteps.ToString & ")"
                 For i As Integer = 0 To Sessions.Count - 1
                     If Sessions(i).ForceAnalysisName = AnName Or Sessions(i).AnalysisName.Replace(" ", "_") = AnName Then
                         ListView1.Items(i).SubItems(1).Text = text
                     ElseIf Sessions(i).DisplacementAnalysisName = AnName Then
                         ListView1.Items(i).SubItems(2).Text = text
                     End If
                 Next
             End Sub)
    End Sub

    Private Sub AfterAnalysisDefinition(ByVal AnName As String, ByVal type As String, ByVal ci As String, ByVal s As String, ByVal AnSteps As Integer, ByVal check As Integer)
        OnUI(Sub() AddText(AnName & " - " & type & " - " & AnSteps.ToString))
    End Sub

    Private Sub SetError(ByVal code As Integer, ByVal arg As Integer)
        OnUI(Sub() AddText("! " & code.ToString & " - " & arg.ToString))
    End Sub

    Private Sub SetProgressMax(ByVal n As Integer)
        OnUI(Sub()
                 ProgressBar1.Maximum = Math.Max(n, 1)
                 ProgressBar1.Value = 0
             End Sub)
    End Sub

    Private Sub AfterStep(ByVal nStep As Integer, ByVal Fx As Single, ByVal Fy As Single, ByVal Fz As Single, ByVal Vbmax As Single, ByVal u As Single)
        OnUI(Sub() If ProgressBar1.Value < ProgressBar1.Maximum Then ProgressBar1.Value += 1)
    End Sub

    Private Sub AfterIteration(ByVal iteration As Integer, ByVal MaxIterations As Integer, ByVal load As Single)
    End Sub

    Private Sub AfterStepMJ(ByVal mjIndex As Integer, ByVal u As Single)
    End Sub

    Private Sub AfterStorey(ByVal Vx As Single, ByVal Vy As Single, ByVal Vz As Single, ByVal storeyIndex As Integer)
    End Sub

    ''' <summary>
    ''' slvr.exe holds no model, so sections keep the plastic moments the data file gave them.
    ''' </summary>
    Private Sub SpecializeSection(ByVal FrameId As Integer, ByVal N As Single)
    End Sub

    Private Sub Pause()
    End Sub

    Private Sub AfterLability(ByVal ElementType As Integer, ByVal ElementId As Integer, ByVal LocalDof As Integer)
        OnUI(Sub() AddText("! " & ElementType.ToString & " " & ElementId.ToString & " " & LocalDof.ToString))
    End Sub

#End Region

End Class
