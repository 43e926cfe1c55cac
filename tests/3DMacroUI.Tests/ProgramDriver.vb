Imports System.IO
Imports System.Threading
Imports System.Diagnostics
Imports System.Windows.Forms

''' <summary>
''' Runs the program from its own Sub Main in an application domain based on the test's folder,
''' which holds the program with its dictionaries, data and solver stand-in (the runner is run from
''' there, as .ci/run does, so Application.StartupPath is that folder too), and plays its user: the
''' licence dialog is left with its close-and-run button, the start wizard with its close button,
''' questions with Yes and messages with OK; a job's steps then run on the program's thread through the
''' main window's own menu items and buttons, and the main window is closed.
''' </summary>
Public Class ProgramDriver
    Inherits MarshalByRefObject

    Private Steps As List(Of JobStep)
    Private ReadOnly Busy As New HashSet(Of Form)
    Private ReadOnly F As New Facts
    Private Done As Boolean
    ''' <summary>Files the next file dialogs take, in order.</summary>
    Friend Shared ReadOnly FileAnswers As New Queue(Of String)

    ''' <summary>
    ''' Starts the program in a new domain, plays the steps of the job named (a Shared Function of
    ''' Jobs taking Facts) and returns what they wrote down.
    ''' </summary>
    Public Shared Function Run(ByVal jobName As String) As Facts
        Dim bin As String = AppDomain.CurrentDomain.BaseDirectory
        Dim setup As New AppDomainSetup With {.ApplicationBase = bin, .ConfigurationFile = Path.Combine(bin, "3DMacro.exe.config")}
        Dim d As AppDomain = AppDomain.CreateDomain("3DMacro " & jobName, Nothing, setup)
        ' The domain is not unloaded: Mono's unload runs the finalizers of the dialogs the program never
        ' disposes, where its ToolStripControlHost lays out its tool strip with fonts already freed, and
        ' the unload then times out and ends the process. Each job runs in its own process in .ci/run.
        Dim drv As ProgramDriver = CType(d.CreateInstanceAndUnwrap(GetType(ProgramDriver).Assembly.FullName, GetType(ProgramDriver).FullName), ProgramDriver)
        drv.Start(jobName)
        d.ExecuteAssembly(Path.Combine(bin, "3DMacro.exe"))
        Return drv.Result()
    End Function

    Public Sub Start(ByVal jobName As String)
        Steps = New List(Of JobStep)(CType(GetType(Jobs).GetMethod(jobName).Invoke(Nothing, {F}), IEnumerable(Of JobStep)))
        Dim t As New Thread(AddressOf Play) With {.IsBackground = True}
        t.Start()
    End Sub

    Public Function Result() As Facts
        Return F
    End Function

    ''' <summary>
    ''' Runs each step of the job on the program's thread when its window is on top and free, answers
    ''' the other dialogs as they come, and after the last step ends the program's idle loop.
    ''' </summary>
    Private Sub Play()
        Dim t0 As Date = Now
        Dim lastTop As Form = Nothing
        Dim lastMove As Date = Now
        While (Now - t0).TotalSeconds < 600
            Thread.Sleep(300)
            Try
                ' The window on top: the last one open that waits for the user (the splash and wait
                ' windows run beside the program and wait for nobody).
                Dim top As Form = Nothing
                For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                    If frm.Visible AndAlso frm.GetType().Name <> "SplashScreen1" AndAlso frm.GetType().Name <> "frmWait" Then top = frm
                Next
                If top Is Nothing Then Continue While
                If top IsNot lastTop Then Trace("top " & top.GetType().Name) : lastTop = top : lastMove = Now
                Dim mf As _3DMacroUI.MainForm = _3DMacroUI.Main.frmMain
                ' The main window waits for the user once RunIdle, at the end of its Load, has
                ' stopped the splash.
                Dim ready As Boolean = top IsNot mf OrElse (mf.model IsNot Nothing AndAlso BaseLyr.BaseMain.StopSplash)
                Dim isBusy As Boolean
                SyncLock Busy
                    isBusy = Busy.Contains(top)
                End SyncLock
                If Not Done AndAlso Steps.Count > 0 AndAlso Steps(0).Form = top.GetType().Name AndAlso ready AndAlso Not isBusy Then
                    Dim st As JobStep = Steps(0)
                    Steps.RemoveAt(0)
                    Trace("step " & st.Form)
                    lastMove = Now
                    SyncLock Busy
                        Busy.Add(top)
                    End SyncLock
                    Dim target As Form = top
                    top.BeginInvoke(New Action(Sub()
                                                   Try
                                                       If target Is mf AndAlso Not InIdle() Then
                                                           ' The main window is still busy in its own
                                                           ' code (Load, RunIdle's model file): later.
                                                           Steps.Insert(0, st)
                                                       Else
                                                           st.Act(target)
                                                       End If
                                                   Catch ex As Exception
                                                       F("error") = ex.ToString()
                                                       Trace("error " & ex.ToString())
                                                       Steps.Clear()
                                                   End Try
                                                   SyncLock Busy
                                                       Busy.Remove(target)
                                                   End SyncLock
                                               End Sub))
                ElseIf top IsNot mf AndAlso Not isBusy Then
                    ' A window the job has no step for any more (its steps done or failed) is
                    ' closed, so that the program comes back to the main window and ends.
                    top.BeginInvoke(New Action(Sub() If Not Answer(top) AndAlso Steps.Count = 0 Then top.Close()))
                ElseIf Not Done AndAlso Steps.Count = 0 AndAlso top Is mf AndAlso ready AndAlso Not isBusy Then
                    Quit(mf)
                ElseIf Not Done AndAlso Steps.Count > 0 AndAlso Not isBusy AndAlso (Now - lastMove).TotalSeconds > 60 Then
                    ' The window of the next step did not come: the job stops there.
                    F("error") = "no " & Steps(0).Form & " came; " & top.GetType().Name & " stayed on top"
                    Trace("error " & F("error"))
                    Steps.Clear()
                End If
            Catch ex As Exception
                ' A form closing while it is looked at: the next pass sees the new state.
                Trace("pass: " & ex.Message)
            End Try
        End While
    End Sub

    ''' <summary>
    ''' True when the program's thread runs this from Main's idle loop, with no code of the program
    ''' in between: the main window waits for the user.
    ''' </summary>
    Private Shared Function InIdle() As Boolean
        For Each fr As StackFrame In New StackTrace().GetFrames()
            Dim t As Type = fr.GetMethod().DeclaringType
            If t Is Nothing OrElse t.Assembly Is GetType(ProgramDriver).Assembly Then Continue For
            If t Is GetType(_3DMacroUI.Main) Then Return fr.GetMethod().Name = "Idle"
            If Not t.Assembly.GetName().Name.StartsWith("System") AndAlso Not t.Assembly.GetName().Name.StartsWith("mscorlib") Then Return False
        Next
        Return False
    End Function

    Private Shared Sub Trace(ByVal s As String)
        Dim p As String = Environment.GetEnvironmentVariable("DRIVERLOG")
        If p <> "" Then File.AppendAllText(p, Now.ToString("HH:mm:ss.f") & " " & s & vbLf)
    End Sub

    Private Sub Quit(ByVal mf As _3DMacroUI.MainForm)
        Done = True
        Trace("quit " & String.Join("; ", F.Select(Function(k) k.Key & "=" & k.Value)))
        ' As the program's own quit does: Main's idle loop ends, and with it the program.
        mf.MainUISettings.QuitNoAsk = True
        BaseLyr.BaseMain.mQuit = True
    End Sub

    ''' <summary>
    ''' The answer a user gives each dialog the jobs meet; False for a window with no answer.
    ''' </summary>
    Private Shared Function Answer(ByVal frm As Form) As Boolean
        If frm.IsDisposed OrElse Not frm.Visible Then Return True
        Trace("answer " & frm.GetType().Name & " " & String.Join("|", AllControls(frm).Where(Function(c) c.Visible AndAlso (TypeOf c Is Button OrElse TypeOf c Is Label)).Select(Function(c) c.Name & "=" & c.Text)))
        Select Case frm.GetType().Name
            Case "frmActiveLicense"
                Click(frm, "closeAndRun_Btn")
            Case "frmWizard"
                Click(frm, "Button2")
            Case "CustomForm3", "frmMsgBox", "MessageBoxForm"
                ' Yes (or OK) to every question.
                Dim b As Button = AllControls(frm).OfType(Of Button).FirstOrDefault(Function(x) x.Visible AndAlso {"yes", "sì", "si", "ok"}.Contains(x.Text.Trim().ToLowerInvariant()))
                If b Is Nothing Then b = frm.Controls.Find("Button1", True).OfType(Of Button).FirstOrDefault()
                If b IsNot Nothing Then b.PerformClick() Else frm.Close()
            Case Else
                ' A file dialog (Mono's is a DialogForm): its file name box takes the next
                ' answer, then its accept button.
                Dim lbl As Control = AllControls(frm).FirstOrDefault(Function(c) TypeOf c Is Label AndAlso c.Text = "File name:")
                Dim box As Control = If(lbl Is Nothing, Nothing, AllControls(frm).Where(Function(c) TypeOf c Is ComboBox AndAlso c.Visible AndAlso c.Parent Is lbl.Parent).OrderBy(Function(c) Math.Abs(c.Top - lbl.Top)).FirstOrDefault())
                If box IsNot Nothing AndAlso FileAnswers.Count > 0 AndAlso frm.GetType().Name = "DialogForm" Then
                    box.Text = FileAnswers.Dequeue()
                    Dim ok As Button = CType(frm.AcceptButton, Button)
                    ok.PerformClick()
                Else
                    Return False
                End If
        End Select
        Return True
    End Function

    Private Shared Sub Click(ByVal frm As Form, ByVal name As String)
        For Each b As Button In frm.Controls.Find(name, True).OfType(Of Button)
            b.PerformClick()
            Exit Sub
        Next
    End Sub

    Friend Shared Iterator Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        For Each x As Control In c.Controls
            Yield x
            For Each y As Control In AllControls(x)
                Yield y
            Next
        Next
    End Function
End Class

''' <summary>
''' What a job saw, carried back from the program's domain.
''' </summary>
<Serializable>
Public Class Facts
    Inherits Dictionary(Of String, String)
    Public Sub New()
    End Sub
    Protected Sub New(info As Runtime.Serialization.SerializationInfo, context As Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
End Class

''' <summary>
''' One step of a job: what the user does on the window named (its class name) when it is on top.
''' </summary>
Public Class JobStep
    Public ReadOnly Form As String
    Public ReadOnly Act As Action(Of Form)
    Public Sub New(ByVal form As String, ByVal act As Action(Of Form))
        Me.Form = form
        Me.Act = act
    End Sub
End Class
