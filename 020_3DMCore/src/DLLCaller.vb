' Wraps a native solver library: it declares the library's exported entry points, runs an analysis
' on one background thread and passes the library's progress callbacks on to a run form. Callers
' are expected to call Init to create the thread, then SetCallBack to hand over the form and
' model, then Start. StopTr, SuspendTr and ResumeTr act on that same thread. The process-wide
' current directory is saved, switched by SwitchToSolverDir and restored with ChDir around library
' calls, so these calls share it as state.
Imports System.Threading
Imports BaseLyr
Imports ThemeManagementUI

Public Module DLLCaller

    ''' <summary>
    ''' Takes no arguments and returns an integer version; GetSolverVersion formats it, and
    ''' CheckSolver treats a call that does not throw as proof the library can be loaded.
    ''' </summary>
    Declare Unicode Function SolverVersion Lib "3DMSolver.dll" Alias "_ver@0" () As Integer

    Declare Unicode Function RunSolverKinematics Lib "3DMSolver.dll" Alias "_runkinematics@16" ( ByVal InFile As String _
       , ByVal L1 As Integer _
       , ByVal OutFile As String _
       , ByVal L2 As Integer _
      ) As Integer
    ''' <summary>
    ''' The Declare statements above hard-code this same file name in their Lib clauses.
    ''' </summary>
    Public Const SolverDllName As String = "3DMSolver.dll"

    Dim SolverPanel As System.Windows.Forms.Panel
    Dim SolverInterface As SolverInterface
    ''' <summary>
    ''' SetCallBack sets this form, and the callback routines and RunAnalysis use it without a null
    ''' check, so SetCallBack must run before Start.
    ''' </summary>
    Dim CallBackForm As frmRun
    Dim model As Model

    ''' <summary>
    ''' Init creates this thread to run RunAnalysis; Start, StopTr, SuspendTr and ResumeTr all act
    ''' on it.
    ''' </summary>
    Public InstanceCaller As Thread
    ''' <summary>
    ''' When True, RunAnalysis takes its paths from the form's remote fields and
    ''' AfterAnalysisDefinition forwards its data; otherwise the model supplies the work path.
    ''' </summary>
    Public RemoteMode As Boolean

    ''' <summary>
    ''' Candidate install folders, built under the Program Files special directory.
    ''' </summary>
    Public SolverDllPath1 As String = UtilBase.Slashed(My.Computer.FileSystem.SpecialDirectories.ProgramFiles) & "Microsoft Visual Studio 12.0\3DMacro\"
    Public SolverDllPath2 As String = UtilBase.Slashed(My.Computer.FileSystem.SpecialDirectories.ProgramFiles) & "Microsoft Visual Studio 9.0\3DMacro\"
    Public SolverDllNotFound As Boolean
    Public SolverLocation As String

    ''' <summary>
    ''' Delegate signatures that match the callback routines below: for example CallBack fits
    ''' SendToOutput (text plus a Single timestamp), and CallBackAfterStep fits AfterStep (a step
    ''' number plus four Singles).
    ''' </summary>
    Public Delegate Sub CallBack(ByVal stringVar As String, ByVal singleVar As Single)
    Public Delegate Sub CallBackAfterAnalysis(ByVal s1 As String, ByVal intVar1 As Integer, ByVal intVar2 As Integer, ByVal intVar3 As Integer)
    Public Delegate Sub CallBackAfterAnalysisDefinition(ByVal s1 As String, ByVal s2 As String, ByVal s3 As String, ByVal s4 As String, ByVal intVar1 As Integer, ByVal b As Integer)
    Public Delegate Sub CallBackAfterExecution(ByVal intVar As Integer, ByVal s1 As String, ByVal s2 As String)
    Public Delegate Sub CallBackAfterLability(ByVal intVar1 As Integer, ByVal intVar2 As Integer, ByVal intVar3 As Integer)
    Public Delegate Sub CallBackAfterStep(ByVal intVar As Integer, ByVal single1 As Single, ByVal single2 As Single, ByVal single3 As Single, ByVal single4 As Single)
    Public Delegate Sub CallBackAfterStepMJ(ByVal intVar As Integer, ByVal single1 As Single)
    Public Delegate Sub CallBackAfterStorey(ByVal single1 As Single, ByVal single2 As Single, ByVal single3 As Single, ByVal intVar As Integer)
    Public Delegate Sub CallBackBeforeAnalysis(ByVal s1 As String, ByVal intVar1 As Integer)
    Public Delegate Sub CallBackInt(ByVal intVar As Integer)
    Public Delegate Sub CallBackInt2(ByVal intVar1 As Integer, ByVal intVar2 As Integer)
    Public Delegate Sub CallBackSpecializeSection(ByVal fId As Integer, ByVal N As Single)
    Public Delegate Sub CallBackVoid()

    ''' <summary>
    ''' A Thread that has already been started cannot be started again, so Init has to create a
    ''' fresh thread before each Start.
    ''' </summary>
    Public Sub Init()
        InstanceCaller = New Thread(AddressOf RunAnalysis)
    End Sub
    Public Sub SetCallBack(ByVal frm As frmRun, ByVal m As Model)
        CallBackForm = frm
        model = m
    End Sub

    ''' <summary>
    ''' Blocks a second concurrent run: while the thread is alive, the user sees a warning box and
    ''' nothing is started.
    ''' </summary>
    Public Sub Start()
        If InstanceCaller.IsAlive Then
            ShowMessage.CustomBoxMsgs("DLLCaller_solverinuse", MsgBoxStyle.Exclamation, "3DMacro")
        Else InstanceCaller.Start()
        End If
    End Sub

    ''' <summary>
    ''' Returns True when no analysis is running or it has just been stopped, and False when the
    ''' caller must not go on. With AutoRun, a running analysis is never interrupted and False comes
    ''' back without asking; otherwise the user confirms with a Yes/No box.
    ''' </summary>
    Public Function StopTr(ByVal AutoRun As Boolean) As Boolean
        If InstanceCaller Is Nothing Then Return True
        If InstanceCaller.IsAlive Then
            If AutoRun Then Return False
            If ShowMessage.CustomBoxMsgs("DLLCaller_solverstop", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "3DMacro") = MsgBoxResult.Yes Then
                ' A suspended thread has to be resumed before Abort, because aborting a suspended
                ' thread raises ThreadStateException in the caller instead of stopping it.
                If InstanceCaller.ThreadState = System.Threading.ThreadState.Suspended Then InstanceCaller.Resume()
                InstanceCaller.Abort()
                SendToOutput2("Esecuzione terminata dall'utente.", 0)
                Return True
            Else Return False
            End If
        Else Return True
        End If
    End Function

    Public Sub SuspendTr()
        InstanceCaller.Suspend()
    End Sub
    ''' <summary>
    ''' Resume raises ThreadStateException when the thread is not suspended; ResumeTr logs that and
    ''' carries on, while SuspendTr lets its failures propagate.
    ''' </summary>
    Public Sub ResumeTr()
        Try
            InstanceCaller.Resume()
        Catch ex As Exception
            Logger.Log(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Probes the library by calling SolverVersion. A load or entry-point failure surfaces as an
    ''' exception, which is logged with the directory that was current; the directory is restored
    ''' and False is returned. On success it returns True without calling ChDir.
    ''' </summary>
    Public Function CheckSolver() As Boolean

        Dim currentPath As String = CurDir()

        SwitchToSolverDir()

        Try
            SolverVersion()
        Catch ex As Exception
            Logger.Log(ex, " - CurrentPath = " & currentPath)
            ChDir(currentPath)

            Return False
        End Try

        Return True
    End Function
   
    Private Sub SwitchToSolverDir()

    End Sub

    ''' <summary>
    ''' Thread body that Start launches. It picks a work path and ModeType, makes sure a local work
    ''' path exists, then calls SolverVersion; if that throws, it restores the directory, shows a
    ''' critical message and ends the thread.
    ''' </summary>
    Private Sub RunAnalysis()

        Dim CurrentPath As String
        Dim WorkPath As String
        Dim mode As ModeType

        CurrentPath = CurDir()

        SwitchToSolverDir()

        ' Remote runs: an empty RemoteDataFileName selects Debug with an empty work path,
        ' otherwise Run in RemoteWorkPath. Local runs always use Run with the model's work path.
        If RemoteMode Then
            If CallBackForm.RemoteDataFileName = "" Then
                WorkPath = ""
                mode = ModeType.Debug
            Else
                My.Computer.FileSystem.CombinePath(CallBackForm.RemoteWorkPath, CallBackForm.RemoteDataFileName)
                WorkPath = CallBackForm.RemoteWorkPath
                mode = ModeType.Run
            End If
        Else
            Dim DataFilePath As String = UtilBase.Slashed(BaseMain.ApplicationTempFolder) & model.GetDataFileUniqueName
            WorkPath = model.GetWorkPath()
            mode = ModeType.Run
            ' CreateDirectory also creates any missing parent folders of the work path.
            If Not My.Computer.FileSystem.DirectoryExists(WorkPath) Then My.Computer.FileSystem.CreateDirectory(WorkPath)
        End If

        Dim v As Integer
        Try
            v = SolverVersion()
        Catch ex As Exception
            Logger.Log(ex, "")
            ChDir(CurrentPath)
            ShowMessage.CustomBoxMsgs("DLLCaller_solvermalfunction", MsgBoxStyle.Critical, "3DMacro")
            Exit Sub
        End Try

        If Not RemoteMode Then
            If BaseMain.ExecutionMode Then
            Else
            End If
        End If

        ChDir(CurrentPath)
    End Sub

#Region "Subroutine chiamata dalla DLL"

    ''' <summary>
    ''' The private forwarders call the form's methods directly without Invoke, so they run on
    ''' whatever thread the library calls them from.
    ''' </summary>
    Private Sub Pause()
        CallBackForm.Pause()
    End Sub

    Private Sub SendToOutput(ByVal stringVar As String, ByVal timestamp As Single)
        CallBackForm.SendToOutput(stringVar, timestamp)
    End Sub

    Private Sub SendToOutput2(ByVal stringVar As String, ByVal timestamp As Single)
        CallBackForm.SendToOutput2(stringVar, timestamp)
    End Sub

    Private Sub SendToOutput2R(ByVal stringVar As String, ByVal timestamp As Single)
        CallBackForm.SendToOutput2R(stringVar, timestamp)
    End Sub

    Private Sub WarnToOutput(ByVal stringVar As String, ByVal timestamp As Single)
        CallBackForm.WarnToOutput(stringVar, timestamp)
    End Sub

    Private Sub SetProgressMax(ByVal n As Integer)
        CallBackForm.SetProgressMax(n)
    End Sub

    Private Sub AfterStep(ByVal nStep As Integer, ByVal Fx As Single, ByVal Fy As Single, ByVal Fz As Single, ByVal Vbmax As Single)
        CallBackForm.AfterStep(nStep, Fx, Fy, Fz, Vbmax)
    End Sub

    Private Sub AfterStepMJ(ByVal mjIndex As Integer, ByVal u As Single)
        CallBackForm.AfterStepMJ(mjIndex, u)
    End Sub

    Private Sub AfterStorey(ByVal Vx As Single, ByVal Vy As Single, ByVal Vz As Single, ByVal storeyIndex As Integer)
        CallBackForm.AfterStorey(Vx, Vy, Vz, storeyIndex)
    End Sub

    Private Sub AfterLability(ByVal ElementType As Integer, ByVal ElementId As Integer, ByVal LocalDof As Integer)
        CallBackForm.AfterLability(ElementType, ElementId, LocalDof)
    End Sub

    ''' <summary>
    ''' The public callbacks go through Control.Invoke onto the form's UI thread, which blocks the
    ''' calling thread until the delegate stored on the form has run. AfterExecution also puts the
    ''' shared model in front of the library's arguments.
    ''' </summary>
    Public Sub AfterExecution(ByVal code As Integer, ByVal ModelName As String, ByVal WorkPath As String)
        CallBackForm.Invoke(CallBackForm.delegateAfterRun, model, code, ModelName, WorkPath)
    End Sub

    ''' <summary>
    ''' Forwards only in RemoteMode. The integer flag becomes a Boolean: 0 gives False, and any
    ''' other value, such as 1 or -1, gives True.
    ''' </summary>
    Public Sub AfterAnalysisDefinition(ByVal AnName As String, ByVal type As String, ByVal ci As String, ByVal s As String, ByVal AnSteps As Integer, ByVal check As Integer)
        If RemoteMode Then
            Dim check2 As Boolean
            If check = 0 Then check2 = False Else check2 = True
            CallBackForm.Invoke(CallBackForm.delegateAfterAnalysisDefinition, AnName, type, ci, s, AnSteps, check2)
        End If
    End Sub

    Public Sub BeforeAnalysis(ByVal AnName As String, ByVal AnSteps As Integer)
        CallBackForm.Invoke(CallBackForm.delegateBeforeAnalysis, AnName, AnSteps)
    End Sub

    Public Sub AfterAnalysis(ByVal AnName As String, ByVal AnSteps As Integer, ByVal ExecCode As Integer, ByVal EndCode As Integer)
        CallBackForm.Invoke(CallBackForm.delegateAfterAnalysis, AnName, AnSteps, ExecCode, EndCode)
    End Sub

    Public Sub SpecializeSection(ByVal FrameId As Integer, ByVal N As Single)
        CallBackForm.Invoke(CallBackForm.delegateSpecializeSection, FrameId, N)
    End Sub

    Public Sub SetError(ByVal code As Integer, ByVal arg As Integer)

    End Sub

#End Region

    ''' <summary>
    ''' Values are explicit and not contiguous; of these, RunAnalysis only ever picks Run or Debug.
    ''' </summary>
    Public Enum ModeType
        Info = 0
        Geometry = 1
        Generate = 2
        Run = 9
        Debug = -1
    End Enum

    ''' <summary>
    ''' Inserts a point before the last two digits of SolverVersion's integer. For 123, Str gives "
    ''' 123" (positives get a leading space), Trim gives "123", and "1" &amp; "." &amp; "23" gives
    ''' "1.23"; solvertype is then appended. A failed call returns "n/d" after restoring the
    ''' directory.
    ''' </summary>
    Public Function GetSolverVersion(Optional solvertype As String ="") As String
        Dim CurrentPath As String = CurDir()
        Dim StrRet As String

        SwitchToSolverDir()

        Dim v As Integer
        Try
            v = SolverVersion()
        Catch ex As Exception
            Logger.Log(ex, "")
            ChDir(CurrentPath)
            Return "n/d"
        End Try
        ChDir(CurrentPath)

        StrRet = Trim(Str(v))
        Return Left(StrRet, Len(StrRet) - 2) & "." & Right(StrRet, 2) & solvertype
    End Function


    ''' <summary>
    ''' Calls the kinematics entry point with both paths and their lengths. The integer it returns
    ''' stays local, so True only means the call finished without an exception, and False means it
    ''' threw and was logged.
    ''' </summary>
    Public Function RunKinematics(InFile As String, OutFile As String) As Boolean
        Dim CurrentPath As String
        CurrentPath = CurDir()

        SwitchToSolverDir()

        Try
            Dim ret As Integer = RunSolverKinematics(InFile, Len(InFile), OutFile, Len(OutFile))
        Catch ex As Exception
            Logger.Log(ex, "")
            ChDir(CurrentPath)
            Return False
        End Try

        ChDir(CurrentPath)
        Return True
    End Function


End Module
