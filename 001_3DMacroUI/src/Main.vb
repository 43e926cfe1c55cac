' Starts the desktop application: Main clears compatibility-layer flags and checks administrator
' rights, then MainCore checks the license, runs a splash screen on its own thread, prepares the
' temp folders, reads the command line and opens either the solver dialog or the main form. The
' splash thread is steered through StopSplash and tr: setting the flag ends the splash loop, and
' each restart joins the old thread, clears the flag and starts a new one. Idle pumps messages
' until mQuit is set. The remaining routines check and write the shell file associations for nine
' document extensions.
Option Explicit On
Imports BaseLyr
Imports BaseLyr.BaseMain
Imports BaseLyr.Logger
Imports System.IO
Imports _3DMCore.Model
Imports _3DMCore.DLLCaller
Imports AviFile
Imports BaseLyr.UtilBase
Imports System.Threading
Imports System.Globalization
Imports System.Windows.Forms.Form
Imports lang3dm.Language
Imports System.Environment
Imports Microsoft.Win32
Imports VersionManagement
Imports _3DMCore
Imports System.Security.Principal
Imports ThemeManagementUI

Module Main
    ''' <summary>
    ''' Created in MainCore before SetLogger, which reads its UserInfo, and read later by RunIdle
    ''' and Idle; Idle stops when it is Nothing.
    ''' </summary>
    Public frmMain As MainForm

    ''' <summary>
    ''' Starts at the enum's zero value and changes only when the license activation dialog runs;
    ''' the splash reads it when its thread starts, so only a splash started after activation shows
    ''' the new code.
    ''' </summary>
    Private versionCode As VersionCodeEnum
    ''' <summary>
    ''' Re-entrancy guard for DoEventsCaller; True while a message pump through that method is in
    ''' progress.
    ''' </summary>
    Private isRunningAppDoEvents As Boolean
    ''' <summary>
    ''' Current splash thread; it is assigned only in MainCore, which replaces it on every restart
    ''' of the splash and joins or aborts it.
    ''' </summary>
    Friend tr As Threading.Thread


    ''' <summary>
    ''' Compatibility flags are cleared first because that step may restart the process, and the
    ''' administrator check runs before any license or UI work, so a declined prompt ends the
    ''' program with nothing started.
    ''' </summary>
    Sub Main()

        Call CheckCompatibilityFlags()
        Application.EnableVisualStyles()
        Dim MyUser As New UserInfo
        BaseMain.licenseController.Init()

        MyUser.CheckVersion()
        ' False comes only for a non-administrator who answers No to either prompt; Main then
        ' returns and the process ends.
        If (Not IsWithElevatePermissions(MyUser.EUAddOn)) Then
            Exit Sub
        End If
        ' MainCore branches on these globals: with s3DMacro the splash thread is started and the
        ' s3DMVuln branch is skipped.
        ThisSoftware = SoftwareEnum.s3DMacro
        ExecutionMode = ExecutionModeType.STATIQUE
        MainCore(MyUser)
    End Sub


    Private Sub MainCore(u As UserInfo)


        ' Starts False and is changed only through the server license call below; True makes the
        ' no-connection message appear.
        Dim licenseedOnServer As Boolean

        ' The splash runs on a separate thread that creates and pumps its own form, so this thread
        ' keeps working; StopSplash is cleared before Start so the new loop does not end at once.
        If ThisSoftware = SoftwareEnum.s3DMacro Then
            StopSplash = False
            tr = New Thread(AddressOf ShowSplashScreen)
            tr.Start()
        End If

        ' demo or standard license check
        Demo = Not BaseMain.licenseController.isLicenseValid(False)

        ' set the language and the session dll directory
        Call SetPathSessionDir(Application.StartupPath, If(u.LicenseActive,
                                                            u.EUAddOn, (System.Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName <> "it")))

        ' Becomes True only when there is no local license and the server check also fails; it
        ' then forces the activation dialog below.
        Dim activateLicense As Boolean = False

        If Not u.LicenseActive Then
            ' no local license, check the server

            If newLicenseActive(False, licenseedOnServer) Then
                Demo = False
            Else
                activateLicense = True
            End If

            ' The splash is stopped first so the message box is not hidden behind it; the text
            ' ends with the local time now plus newlic.serverCheckExpires, so a span of seven days
            ' shows the moment seven days from now.
            If licenseedOnServer Then
                StopSplash = True
                Call ShowMessage.ShowMsg(GetFromDictionary("Messages",
                                                           "NoConnection_Msg", "Text", "Messages") & (
                                                           Date.UtcNow.ToLocalTime + newlic.serverCheckExpires).ToString &
                                         ".",
                                         MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            End If
        End If

        ' The user activates a license in a modal dialog; if it reports dontRun the program ends
        ' here, otherwise versionCode is taken from newlic.type and Demo is recomputed against the
        ' newly activated license.
        If activateLicense Then
            StopSplash = True
            Dim frm As New frmActiveLicense
            frm.Prepare()
            frm.ShowDialog()
            frm.Dispose()
            If frm.dontRun Then Exit Sub
            ' versionCode becomes the position of newlic.type in the enum's name list, so a type
            ' equal to the third name gives 2; a type that matches no name leaves versionCode
            ' unchanged.
            If [Enum].GetNames(GetType(VersionCodeEnum)).Contains(newlic.type) Then versionCode =
                Array.IndexOf(
                    [Enum].GetNames(GetType(VersionCodeEnum)).ToArray, newlic.type)
            Demo = Not newLicenseActive(False, False)
        End If

        ' StopSplash is True here only if a message or dialog above closed the splash; Join waits
        ' until that thread has hidden its form, then a fresh splash is started with the flag
        ' cleared first.
        If StopSplash = True Then
            tr.Join()
            StopSplash = False
            tr = New Thread(AddressOf ShowSplashScreen)
            tr.Start()
        End If

        ' Created before SetLogger because SetLogger reads frmMain.UserInfo.
        frmMain = New MainForm

        Application.EnableVisualStyles()

        ' set a log file
        Call SetLogger()

        NoDongle = False
        ' The filter is added for the whole application, before Init runs and before any form is
        ' shown.
        Application.AddMessageFilter(New GlobalMessageFilter)
        StartDongleCheck = False

        Call Init()

        Call TestDot()

        ' Base for the report and seismic sheet resource folders below and for the icon paths that
        ' AssociateExtension writes.
        ApplicationDataFolder = Slashed(Application.StartupPath)

        ' Fixed folder under the user's temp directory; it is deleted with all its contents and
        ' created again on every start, so nothing in it survives a restart.
        ApplicationTempFolder = My.Computer.FileSystem.CombinePath(My.Computer.FileSystem.SpecialDirectories.Temp,
                                                                   "3dmacro")

        ' A failed delete is only logged; the create below still runs on the folder as it stands.
        Try
            If My.Computer.FileSystem.DirectoryExists(ApplicationTempFolder) Then
                My.Computer.FileSystem.DeleteDirectory(ApplicationTempFolder,
                                                       FileIO.DeleteDirectoryOption.DeleteAllContents)
            End If
        Catch e As Exception
            Logger.Log(e, "", DebugLevel.Level2, False)
        End Try
        ' If the folder cannot be created, the splash thread is aborted and the main form hidden
        ' so the error message is visible; startup then carries on after the message.
        Try
            My.Computer.FileSystem.CreateDirectory(ApplicationTempFolder)
        Catch ex As Exception
            Logger.Log(ex, "", DebugLevel.Level2, False)
            tr.Abort()
            frmMain.WindowState = FormWindowState.Normal
            frmMain.Hide()
            ShowMessage.CustomBoxMsgs("Main_err1", MsgBoxStyle.Exclamation, "3DMacro")
        End Try

        ' The report temp folder lives inside the temp folder, so it is also emptied on every
        ' start; errors are handled the same way as above.
        Try
            ReportTempFolder = My.Computer.FileSystem.CombinePath(ApplicationTempFolder, "report")
            My.Computer.FileSystem.CreateDirectory(ReportTempFolder)
        Catch ex As Exception
            Logger.Log(ex, "", DebugLevel.Level2, False)
            tr.Abort()
            frmMain.WindowState = FormWindowState.Normal
            frmMain.Hide()
            ShowMessage.CustomBoxMsgs("Main_err1", MsgBoxStyle.Exclamation, "3DMacro")
        End Try
        ReportTempFolder = Slashed(ReportTempFolder)
        ReportFolder = My.Computer.FileSystem.CombinePath(ApplicationDataFolder, "res\report")
        ReportFolder = Slashed(ReportFolder)
        ' Pumps pending messages between the folder setup steps.
        Application.DoEvents()
        SeismicSheetFolder = My.Computer.FileSystem.CombinePath(ApplicationDataFolder, "res\SeismicSheet")
        SeismicSheetFolder = Slashed(SeismicSheetFolder)

        ' The s3DMVuln build never shows the main form: it builds a Model with the frmPOvr18 form,
        ' prepares both graphs with fixed labels, shows that form modally, and MainCore returns
        ' when it closes.
        If ThisSoftware = SoftwareEnum.s3DMVuln Then
            frmVuln = New PushsetUI.frmPOvr18
            Dim vc As New Model(CType(frmVuln, Form))
            CType(frmVuln, PushsetUI.frmPOvr18).Prepare(vc, Nothing, Nothing, Nothing)
            CType(frmVuln, PushsetUI.frmPOvr18).CGraph1.Prepare(Color.LightYellow, "spostamento (cm)",
                                                                "coeff. di taglio alla base", False, True,
                                                                -1.0F, -1.0F, -1.0F, -1.0F, False, False)
            CType(frmVuln, PushsetUI.frmPOvr18).CGraph1.Area.Title = "Curva di capacit&agrave;"
            CType(frmVuln, PushsetUI.frmPOvr18).CGraph1.Area.XAxis.NoExponent = True
            CType(frmVuln, PushsetUI.frmPOvr18).CGraph1.Area.YAxis.NoExponent = True
            CType(frmVuln, PushsetUI.frmPOvr18).CGraph2.Prepare(Color.LightYellow,
                                                                "deriva di piano (" & Chr(137) &
                                                                ")", "coeff. di taglio alla base", False, True,
                                                                -1.0F, -1.0F, -1.0F, -1.0F, False, False)
            CType(frmVuln, PushsetUI.frmPOvr18).CGraph2.Area.Title = "Curva di capacit&agrave;"
            frmVuln.ShowDialog()
            Exit Sub
        End If

        ' At most two tokens come back; unused slots are Nothing, which compares equal to "" in
        ' Visual Basic and so is skipped below.
        Dim s As String() = GetCommandLineArgs()
        Dim n As Integer = s.Length
        Dim solver As Boolean = False
        Dim closeAndRestart As Boolean = False
        Dim file As String = ""


        ' \SOLVER or /SOLVER in any case turns on solver mode, the exact token CloseAndRestart
        ' sets the restart flag, and any other non-empty token is taken as the file, the last one
        ' winning. For "C:\My Models\a.tdm" /solver this gives file C:\My Models\a.tdm and solver
        ' True.
        For i As Integer = 0 To n - 1
            If UCase(s(i)) = "\SOLVER" Or UCase(s(i)) = "/SOLVER" Then
                solver = True
            ElseIf s(i) = "CloseAndRestart" Then
                closeAndRestart = True
            ElseIf Not s(i) = "" Then
                file = s(i)
            End If
        Next i
        ' The file name is passed through SubAtWithSpaces only in the restart case.
        If closeAndRestart Then
            file = SubAtWithSpaces(file)
        End If
        ' Any file on the command line suppresses the wizard.
        If Not file = "" Then
            SuppressWizard = True
        Else
            SuppressWizard = False
        End If

        ' In solver mode a solver version of "n/d" marks the solver DLL as missing, aborts the
        ' splash and shows an error naming SolverDllPath2, but the run dialog is still opened
        ' afterwards.
        If solver Then     ' Associazione dei file finiti generati da 3DMacro 

            SolverDllNotFound = False
            If DLLCaller.GetSolverVersion("") = "n/d" Then

                SolverDllNotFound = True
                tr.Abort()
                frmMain.WindowState = FormWindowState.Normal
                frmMain.Hide()
                ShowMessage.CustomBoxMsgs("Main_err2", MsgBoxStyle.Critical,
                                          "3DMacro", SolverDllPath2)


            End If
            Dim s3 As New frmRun
            s3.Prepare()
            StopSplash = True
            s3.ShowDialog()
            ' Yes from the run dialog closes the whole application with QuitNoAsk set so no
            ' confirmation is asked; any other result falls through and MainCore returns without
            ' showing the main form.
            If s3.DialogResult = System.Windows.Forms.DialogResult.Yes Then
                mQuit = True
                frmMain.MainUISettings.QuitNoAsk = True
                frmMain.Close()
                frmMain.Dispose()
                Application.Exit()
                Exit Sub
            Else
                'se si è ottenuta la chiusura con l'analisi non in corso si deve lasciare al main() il controllo dell'applicazione
            End If        ' Apertura del programma di pre e post processing
        Else
            Application.DoEvents()
            ' Outside solver mode a missing solver DLL is only recorded in SolverDllNotFound; the
            ' splash is stopped, joined and started again.
            If DLLCaller.GetSolverVersion("") = "n/d" Then
                StopSplash = True
                SolverDllNotFound = True
                tr.Join()
                StopSplash = False
                tr = New Thread(AddressOf ShowSplashScreen)
                tr.Start()
            Else
                SolverDllNotFound = False
            End If
            Application.DoEvents()
            ' RunIdle takes these same two values, the file name and the restart flag, as its
            ' parameters.
            frmMain.File = file
            frmMain.CloseAndRestart = closeAndRestart

            ' store the main Form instance
            BaseLyr.BaseMain.frmMain = frmMain
            Application.DoEvents()
            ' Show is not modal, so MainCore returns right away; Idle below is a loop that pumps
            ' messages until mQuit is set.
            frmMain.Show()
        End If

    End Sub

    ''' <summary>
    ''' Ends the splash, checks version compatibility, loads and draws the given file, then enters
    ''' Idle. When the check fails, mQuit and QuitNoAsk are set, so the Idle call at the end returns
    ''' at once.
    ''' </summary>
    Public Sub RunIdle(File As String, CloseAndRestart As Boolean)
        mQuit = False
        StopSplash = True
        If Not frmMain.CheckVersionCompatibility() Then
            mQuit = True
            frmMain.MainUISettings.QuitNoAsk = True
            Application.Exit()
        End If
        ' An empty name skips loading; the model is tested for Nothing because loading may leave
        ' no model, and only then does it get SolverExclusiveMode from CloseAndRestart.
        If Not File = "" Then
            frmMain.LoadNativeFile(File)
            frmMain.DrawDX()
            If Not frmMain.model Is Nothing Then frmMain.model.SolverExclusiveMode = CloseAndRestart
        End If
        Idle()
    End Sub

    ''' <summary>
    ''' Creates the log folder under the roaming application data folder, points the Logger at
    ''' log.txt in it and writes the user's name, serial number, version code, lease date and update
    ''' flag at Level0. Any failure is logged and startup continues.
    ''' </summary>
    Private Sub SetLogger()
        Try
            My.Computer.FileSystem.CreateDirectory(Environment.GetFolderPath(SpecialFolder.ApplicationData) +
                                                   "\DrareVik\3DMacro")
            Logger.CreateInstance(Environment.GetFolderPath(SpecialFolder.ApplicationData) +
                                  "\DrareVik\3DMacro\log.txt")
            Logger.Log("UserName=" & frmMain.UserInfo.UserName, DebugLevel.Level0, True)
            Logger.Log("SerialNo=" & frmMain.UserInfo.SerialNo.ToString, DebugLevel.Level0, True)
            Logger.Log("VersionCode=" & CStr(CInt(frmMain.UserInfo.VersionCode)), DebugLevel.Level0, True)
            Logger.Log("LeaseDate=" & frmMain.UserInfo.LeaseDate, DebugLevel.Level0, True)
            Logger.Log("UpdateAllowed=" & frmMain.UserInfo.UpdateAllowed, DebugLevel.Level0, True)
        Catch ex As Exception
            Logger.Log(ex, "", DebugLevel.Level2, False)
        End Try
    End Sub

    ''' <summary>
    ''' Splits the text from Command(), which holds the arguments without the program name, into at
    ''' most n tokens on spaces outside double quotes. Example: "C:\My Models\a.tdm" /SOLVER gives
    ''' Args(0) = C:\My Models\a.tdm and Args(1) = /SOLVER.
    ''' </summary>
    Public Function GetCommandLineArgs() As String()
        Dim s As String = Command()
        Dim n As Integer = 2 ' "solver" e "nome file"
        Dim Args(n - 1) As String
        ' number of arguments to look for
        Dim ch As String
        Dim inQuote As Boolean = False
        Dim i As Integer = 0
        For pos As Integer = 1 To Len(s)
            ch = Mid(s, pos, 1)
            ' Quote characters only toggle the quoted state and are never copied into a token, so
            ' a quoted path with spaces stays one token.
            If ch = """" Then
                inQuote = Not inQuote
            Else

                ' A blank space ends the argument,
                ' if we are not in the middle of quoted text.
                ' If we already have n-1 arguments,
                ' ignore everything after the first blank space.
                If Not inQuote And ch = " " Then
                    ' Each unquoted space moves to the next slot, even when spaces follow each
                    ' other: "a  b" gives Args(0) = "a", leaves Args(1) as Nothing and drops b,
                    ' because i reaches n on the second space.
                    i = i + 1
                    ' Once n tokens have been started, the rest of the command line is ignored.
                    If i >= n Then
                        Exit For
                    End If
                Else
                    Args(i) = Args(i) & ch
                End If
            End If
        Next pos

        Return Args
    End Function

    ''' <summary>
    ''' Pumps messages with a 1 ms sleep between rounds until mQuit is set, frmMain is Nothing or
    ''' QuitNoAsk is set. A DeviceLostException thrown by DirectX during message handling is logged,
    ''' the view is told its device was lost, and the loop goes on.
    ''' </summary>
    Public Sub Idle()
        While Not mQuit
            If frmMain Is Nothing OrElse frmMain.MainUISettings.QuitNoAsk Then Exit Sub
            Try
                Application.DoEvents()
            Catch ex As Microsoft.DirectX.Direct3D.DeviceLostException
                Logger.Log(ex, "", DebugLevel.Level2, False)
                frmMain.model.UI.DXView.DeviceIsLost()
            End Try
            Thread.Sleep(1)
        End While
    End Sub

    Private Sub Idle3DMVuln()
        While Not mQuit

            Application.DoEvents()
            Thread.Sleep(1)
        End While
    End Sub


    Public Sub TestDot()
    End Sub

    ''' <summary>
    ''' Runs on the tr thread, so the splash form is created, pumped and hidden on that thread only;
    ''' versionCode is read once when the thread starts.
    ''' </summary>
    Private Sub ShowSplashScreen()
        Dim fSplash As New _3DMCore.SplashScreen1
        fSplash.SetVersioncode(versionCode)
        fSplash.Show()
        ' Runs on its own thread and pumps the splash until another thread sets StopSplash.
        ' The starter clears the flag before starting this thread, so the True that stopped
        ' an earlier splash does not end this one at once.
        While Not StopSplash
            Call DoEventsCaller()
        End While
        fSplash.Hide()
    End Sub

    ''' <summary>
    ''' Pumps Windows messages once; the flag makes any call that arrives while a pump is already
    ''' running return at once, and that also ends the nested call below straight away.
    ''' </summary>
    Public Sub DoEventsCaller()
        ' scongiura eventi hw eccessivi
        If isRunningAppDoEvents Then Exit Sub
        isRunningAppDoEvents = True
        Application.DoEvents()
        DoEventsCaller()
        isRunningAppDoEvents = False
    End Sub


    ''' <summary>
    ''' Writes the file associations when any .DAT file under the startup folder, searched through
    ''' all subfolders, is read-only; otherwise it writes them only when at least one of the nine
    ''' extensions fails CheckRegistryKey. A failure while scanning is logged and reported with the
    ''' current file name, and the registry check still runs.
    ''' </summary>
    Public Sub SystemInitialization()
        Dim Filename As String
        Try
            ' prima verifichiamo se ci sono file nella directory in readonly
            For Each Filename In My.Computer.FileSystem.GetFiles(Application.StartupPath,
                                                                 FileIO.SearchOption.SearchAllSubDirectories,
                                                                 New String(-1) {})
                ' Case-insensitive test of the last four characters, so a.dat and B.DAT both
                ' match.
                If UCase(Microsoft.VisualBasic.Strings.Right(Filename, 4)) = ".DAT" Then
                    Dim oFile As New System.IO.FileInfo(Filename)
                    If oFile.IsReadOnly Then
                        ' The first read-only .DAT file jumps straight to AssociateExtension,
                        ' skipping the rest of the scan and the registry check.
                        GoTo CheckAss
                    End If
                End If
            Next
        Catch ex As Exception
            Logger.Log(ex, "", DebugLevel.Level2, False)
            ShowMessage.CustomBoxMsgs("Main_err3", MsgBoxStyle.Exclamation, "3DMacro", Filename)
        End Try
        ' AndAlso stops at the first extension that fails; the routine exits only when all nine
        ' pass.
        If CheckRegistryKey(".tdm") = True AndAlso CheckRegistryKey(".3do") = True AndAlso
           CheckRegistryKey(".3dp") = True AndAlso CheckRegistryKey(".3dg") = True AndAlso
           CheckRegistryKey(".3dj") = True AndAlso CheckRegistryKey(".3bk") = True AndAlso
           CheckRegistryKey(".3dl") = True AndAlso CheckRegistryKey(".3de") = True AndAlso
           CheckRegistryKey(".3dn") = True Then Exit Sub
CheckAss:
        AssociateExtension()
    End Sub


    ''' <summary>
    ''' True only when three registry entries under the classes root agree: the extension key's
    ''' default value is the ProgID made from the fixed prefix plus the extension, the ProgID key
    ''' has a non-empty default value, and its DefaultIcon default names a file that exists. Any
    ''' missing key or value, or any exception, gives False; Finally closes whichever key is still
    ''' open.
    ''' </summary>
    Private Function CheckRegistryKey(FileExtension As String) As Boolean
        Dim SubKey As RegistryKey = Nothing
        Try
            SubKey = My.Computer.Registry.ClassesRoot.OpenSubKey(FileExtension, False)
            If SubKey Is Nothing Then Return False
            Dim val As Object = SubKey.GetValue("")
            ' A missing default value also fails this comparison and returns False.
            If val <> "3DMacro" & FileExtension Then Return False
            SubKey.Close()
            SubKey = My.Computer.Registry.ClassesRoot.OpenSubKey("3DMacro" & FileExtension, False)
            If SubKey Is Nothing Then Return False
            val = SubKey.GetValue("")
            If Len(val) = 0 Then Return False
            SubKey.Close()
            SubKey = My.Computer.Registry.ClassesRoot.OpenSubKey("3DMacro" & FileExtension & "\DefaultIcon", False)
            If SubKey Is Nothing Then Return False
            val = SubKey.GetValue("")
            If Len(val) = 0 Then Return False
            ' Associations whose icon file was moved or deleted count as missing, so they are
            ' written again.
            If Not My.Computer.FileSystem.FileExists(val) Then Return False
            Return True
        Catch ex As Exception
            Logger.Log(ex, "", DebugLevel.Level2, False)
            Return False
        Finally
            If SubKey IsNot Nothing Then SubKey.Close()
        End Try
    End Function

    ''' <summary>
    ''' For each of the nine extensions writes three keys under the classes root: the extension
    ''' pointing to its ProgID, the ProgID with a description, and the ProgID's DefaultIcon. Only
    ''' the .tdm ProgID also gets shell\open\command. These are the entries CheckRegistryKey reads
    ''' back. An exception stops the writing at that point, keeps the keys already written and shows
    ''' one localized message.
    ''' </summary>
    Public Sub AssociateExtension()
        'collega l'estensione al documento
        Try
            'associa le estensioni
            Dim key As RegistryKey
            'Extension for .tdm file
            key = My.Computer.Registry.ClassesRoot.CreateSubKey(".tdm")
            key.SetValue("", "3DMacro.tdm", RegistryValueKind.String)
            key.Close()

            'tdm  description
            key = My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.tdm")
            key.SetValue("", "Modello di 3DMacro", RegistryValueKind.String)
            key.Close()

            'tdm Command to execute 
            key = My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.tdm\shell\open\command")
            ' Quotes both the executable and the %l placeholder, which the shell replaces with the
            ' long file name; opening D:\My Files\m.tdm passes "D:\My Files\m.tdm", which
            ' GetCommandLineArgs keeps as one token.
            Dim executable As String = """" & Application.ExecutablePath & """" & " " & """" & "%l" & """" & " "
            key.SetValue("", executable, RegistryValueKind.String)
            key.Close()
            'tdm icon to use
            key = My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.tdm\DefaultIcon")
            ' Only the .tdm type uses the model icon; the other eight types use the gray icon.
            Dim myicon As String = ApplicationDataFolder & "\res\icons\3dmmodel.ico"
            key.SetValue("", myicon, RegistryValueKind.String)
            key.Close()

            'Extension for .3do file
            key = My.Computer.Registry.ClassesRoot.CreateSubKey(".3do")
            key.SetValue("", "3DMacro.3do", RegistryValueKind.String)
            key.Close()

            '3do description
            key = My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.3do")
            key.SetValue("", "Risultati di 3DMacro", RegistryValueKind.String)
            key.Close()

            '3do icon to use
            key = My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.3do\DefaultIcon")
            myicon = ApplicationDataFolder & "\res\icons\3dmgray.ico"
            key.SetValue("", myicon, RegistryValueKind.String)
            key.Close()

            'Extension for .3dp file (post-processor input file)
            key = My.Computer.Registry.ClassesRoot.CreateSubKey(".3dp")
            key.SetValue("", "3DMacro.3dp", RegistryValueKind.String)
            key.Close()

            '3dp description
            key = My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.3dp")
            key.SetValue("", "Informazioni per il post-processor di 3DMacro", RegistryValueKind.String)
            key.Close()

            '3dp icon to use
            key = My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.3dp\DefaultIcon")
            myicon = ApplicationDataFolder & "\res\icons\3dmgray.ico"
            key.SetValue("", myicon, RegistryValueKind.String)
            key.Close()

            'Extension for .3dg file
            key = My.Computer.Registry.ClassesRoot.CreateSubKey(".3dg")
            key.SetValue("", "3DMacro.3dg", RegistryValueKind.String)
            key.Close()

            '3dg description
            key = My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.3dg")
            key.SetValue("", "Elementi generati di 3DMacro", RegistryValueKind.String)
            key.Close()

            '3dg icon to use
            key = My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.3dg\DefaultIcon")
            myicon = ApplicationDataFolder & "\res\icons\3dmgray.ico"
            key.SetValue("", myicon, RegistryValueKind.String)
            key.Close()

            'Extension for .3dj file
            key = My.Computer.Registry.ClassesRoot.CreateSubKey(".3dj")
            key.SetValue("", "3DMacro.3dj", RegistryValueKind.String)
            key.Close()

            '3dj description
            key = My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.3dj")
            key.SetValue("", "Risultati di 3DMacro", RegistryValueKind.String)
            key.Close()

            '3dj icon to use
            key = My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.3dj\DefaultIcon")
            myicon = ApplicationDataFolder & "\res\icons\3dmgray.ico"
            key.SetValue("", myicon, RegistryValueKind.String)
            key.Close()

            'Extension for .3bk file
            key = My.Computer.Registry.ClassesRoot.CreateSubKey(".3bk")
            key.SetValue("", "3DMacro.3bk", RegistryValueKind.String)
            key.Close()

            '3bk description
            key = My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.3bk")
            key.SetValue("", "Copia di backup del modello di 3DMacro", RegistryValueKind.String)
            key.Close()

            '3bk icon to use
            key = My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.3bk\DefaultIcon")
            myicon = ApplicationDataFolder & "\res\icons\3dmgray.ico"
            key.SetValue("", myicon, RegistryValueKind.String)
            key.Close()


            'Extension for .3dl file (tabella di verifica lesioni)
            key = My.Computer.Registry.ClassesRoot.CreateSubKey(".3dl")
            key.SetValue("", "3DMacro.3dl", RegistryValueKind.String)
            key.Close()

            '3dl description
            key = My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.3dl")
            key.SetValue("", "Risultati di 3DMacro", RegistryValueKind.String)
            key.Close()

            '3dl icon to use
            key = My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.3dl\DefaultIcon")
            myicon = ApplicationDataFolder & "\res\icons\3dmgray.ico"
            key.SetValue("", myicon, RegistryValueKind.String)
            key.Close()


            'Extension for .3de file (script di esecuzione di operazioni in batch)
            key = My.Computer.Registry.ClassesRoot.CreateSubKey(".3de")
            key.SetValue("", "3DMacro.3de", RegistryValueKind.String)
            key.Close()

            '3de description
            key = My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.3de")
            key.SetValue("", "Risultati di 3DMacro", RegistryValueKind.String)
            key.Close()

            '3de icon to use
            key = My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.3de\DefaultIcon")
            myicon = ApplicationDataFolder & "\res\icons\3dmgray.ico"
            key.SetValue("", myicon, RegistryValueKind.String)
            key.Close()

            'Extension for .3dn file (elementi generati da macro esterna)
            key = My.Computer.Registry.ClassesRoot.CreateSubKey(".3dn")
            key.SetValue("", "3DMacro.3dn", RegistryValueKind.String)
            key.Close()

            '3dn description
            key = My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.3dn")
            key.SetValue("", "Risultati di 3DMacro", RegistryValueKind.String)
            key.Close()

            '3dn icon to use
            key = My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.3dn\DefaultIcon")
            myicon = ApplicationDataFolder & "\res\icons\3dmgray.ico"
            key.SetValue("", myicon, RegistryValueKind.String)
            key.Close()

        Catch ex As Exception
            MsgBox(GetFromDictionary("Messages", "InitMain_Msg", "Text", "Messages"), MsgBoxStyle.Exclamation, "3DMacro")
        End Try
    End Sub

    ''' <summary>
    ''' Administrators get True at once. Others see two yes/no prompts, and True comes only when
    ''' both are answered Yes. The prompt text comes from the dictionary, but when the lookup
    ''' returns text containing the not-found marker, built-in Italian texts are used instead.
    ''' </summary>
    Private Function IsWithElevatePermissions(EUaddon As Boolean) As Boolean
        Dim identity = WindowsIdentity.GetCurrent()
        Dim principal = New WindowsPrincipal(identity)
        Dim result = principal.IsInRole(WindowsBuiltInRole.Administrator)

        If result Then
            Return True
        Else
            ' EuVersion is set from the caller's flag only on this non-administrator path, before
            ' any message text is looked up.
            EuVersion = EUaddon
            If GetFromDictionary("Messages", "Main_permission").Contains("(Err1)String not found") Then
                If _
                    (ShowMessage.ShowMsg(
                        "L'applicazione non è stata avviata con i privilegi di amministratore. Per avviare 3DMacro con i privilegi di amministratore fare click col pulsante destro del mouse sull'icona 3DMacro e selezionare 'Esegui come amministratore'. Vuoi proseguire senza i privilegi di amminstratore?",
                        MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "3DMacro", False, False, -1) =
                            MsgBoxResult.Yes) Then
                    Return _
                        (ShowMessage.ShowMsg("3DMacro potrebbe manifestare dei malfunzionamenti. Continuare?",
                                             MsgBoxStyle.YesNo +
                                             MsgBoxStyle.Information, "3DMacro", False, False, -1) = MsgBoxResult.Yes)
                Else
                    Return False
                End If
            Else
                If _
                    (ShowMessage.ShowMsg(GetFromDictionary("Messages", "Main_permission"), MsgBoxStyle.YesNo + MsgBoxStyle.Critical,
                                         "3DMacro", False, False, -1) = MsgBoxResult.Yes) Then
                    Return _
                        (ShowMessage.ShowMsg(GetFromDictionary("Messages", "Main_permission2"),
                                             MsgBoxStyle.YesNo +
                                             MsgBoxStyle.Information, "3DMacro", False, False, -1) = MsgBoxResult.Yes)
                Else
                    Return False
                End If
            End If
        End If
    End Function


    ''' <summary>
    ''' Removes the per-program compatibility-layer entry, a value named by this executable's full
    ''' path under the AppCompatFlags\Layers key of the given hive. Returns True only when such a
    ''' value existed and was deleted; a missing Layers key gives False, errors inside the Try are
    ''' swallowed, and the opened key is always disposed.
    ''' </summary>
    Public Function CheckCompatibilityFlags(key As RegistryKey) As Boolean
        Dim currentkey As RegistryKey = key.OpenSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion\AppCompatFlags\Layers", True)
        Dim changed As Boolean = False
        If Not currentkey Is Nothing Then

            Try
                ' CStr of a missing value is Nothing, so this test holds only when the value
                ' exists.
                If CStr(currentkey.GetValue(Application.ExecutablePath)) IsNot Nothing Then
                    currentkey.DeleteValue(Application.ExecutablePath)
                    changed = True
                End If
            Catch
            Finally
                currentkey.Dispose()
            End Try
        End If
        Return changed
    End Function

    ''' <summary>
    ''' Only an administrator changes anything. OrElse checks the current-user hive first and looks
    ''' at the local machine hive only if nothing was removed there. After any removal the
    ''' application restarts and this process exits at once, so the rest of Main does not run in it.
    ''' </summary>
    Public Sub CheckCompatibilityFlags()
        Dim identity = WindowsIdentity.GetCurrent()
        Dim principal = New WindowsPrincipal(identity)
        Dim result = principal.IsInRole(WindowsBuiltInRole.Administrator)
        If result Then
            If CheckCompatibilityFlags(Registry.CurrentUser) OrElse CheckCompatibilityFlags(Registry.LocalMachine) Then
                Application.Restart()
                Environment.Exit(0)
            End If
        End If
    End Sub

End Module
