Public Class InitMain

    ''' <summary>
    ''' Public and set only in the constructor. Changing it later redirects AssociateExtension and
    ''' RelocFiles, but not the other two steps.
    ''' </summary>
    Public ApplicationDataFolder As String

    Public Sub New()
        InitializeComponent()
        ApplicationDataFolder = Application.StartupPath
    End Sub

    Private Sub InitMain_Shown(sender As System.Object, e As System.EventArgs) Handles Me.Shown

        AssociateExtension()
        ' RelocFiles runs before RemoveReadOnly, so .dat files just copied out of @reloc are
        ' included in the read-only sweep.
        RelocFiles()
        RemoveReadOnly()
        Update3DMUpdater()
        Me.Dispose()

    End Sub

    Public Sub RemoveReadOnly()
        Dim fInfo As System.IO.FileInfo, temp As String = ""
        Dim filePath As String
        Try
            ' Searches every subfolder of the startup folder. The extension test upper-cases the
            ' last four characters, so "Data.Dat" matches too.
            For Each filePath In My.Computer.FileSystem.GetFiles(Application.StartupPath, FileIO.SearchOption.SearchAllSubDirectories)
                ' The first exception ends the whole loop, and temp then names the file that was
                ' being processed.
                temp = filePath
                If UCase(Microsoft.VisualBasic.Right(temp, 4)) = ".DAT" Then
                    fInfo = New System.IO.FileInfo(temp)
                    fInfo.IsReadOnly = False
                End If
            Next filePath
        Catch ex As Exception
            MsgBox("Errore nell'inizializzazione dei files dell'applicazione: " & temp, MsgBoxStyle.Exclamation, "3DMacro")
        End Try
    End Sub

    Public Sub AssociateExtension()

        Label1.Text = "Registrazione estensioni 3DMacro nel registro di Windows..."
        ' Refresh repaints the label now, because the registry writes below block the UI thread
        ' until the handler returns.
        Me.Refresh()

        Try

            ' Each extension key's default value names a ProgID, and the ProgID key holds the
            ' description and a DefaultIcon. CreateSubKey opens an existing key, so rerunning just
            ' overwrites the values. Any failure jumps to the Catch and skips all later
            ' extensions.
            My.Computer.Registry.ClassesRoot.CreateSubKey(".tdm").SetValue("", "3DMacro.tdm", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.tdm").SetValue("", "Modello di 3DMacro", Microsoft.Win32.RegistryValueKind.String)
            ' Only .tdm files get an open command: the program (3DMacro.exe beside this one). The
            ' program and the "%l" argument are quoted so paths with spaces stay one argument each.
            My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.tdm\shell\open\command").SetValue("", Chr(34) & ApplicationDataFolder & "\3DMacro.exe" & Chr(34) & " " & Chr(34) & "%l" & Chr(34) & " ", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.tdm\DefaultIcon").SetValue("", ApplicationDataFolder & "\res\icons\3dmmodel.ico", Microsoft.Win32.RegistryValueKind.String)

            ' Every type after .tdm uses the gray icon; only .tdm uses the model icon.
            My.Computer.Registry.ClassesRoot.CreateSubKey(".3do").SetValue("", "3DMacro.3do", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.3do").SetValue("", "Risultati di 3DMacro", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.3do\DefaultIcon").SetValue("", ApplicationDataFolder & "\res\icons\3dmgray.ico", Microsoft.Win32.RegistryValueKind.String)

            My.Computer.Registry.ClassesRoot.CreateSubKey(".3dp").SetValue("", "3DMacro.3dp", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.3dp").SetValue("", "Informazioni per il post-processor di 3DMacro", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.3dp\DefaultIcon").SetValue("", ApplicationDataFolder & "\res\icons\3dmgray.ico", Microsoft.Win32.RegistryValueKind.String)

            My.Computer.Registry.ClassesRoot.CreateSubKey(".3dg").SetValue("", "3DMacro.3dg", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.3dg").SetValue("", "Elementi generati di 3DMacro", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.3dg\DefaultIcon").SetValue("", ApplicationDataFolder & "\res\icons\3dmgray.ico", Microsoft.Win32.RegistryValueKind.String)

            My.Computer.Registry.ClassesRoot.CreateSubKey(".3dj").SetValue("", "3DMacro.3dj", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.3dj").SetValue("", "Risultati di 3DMacro", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.3dj\DefaultIcon").SetValue("", ApplicationDataFolder & "\res\icons\3dmgray.ico", Microsoft.Win32.RegistryValueKind.String)

            My.Computer.Registry.ClassesRoot.CreateSubKey(".3bk").SetValue("", "3DMacro.3bk", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.3bk").SetValue("", "Copia di backup del modello di 3DMacro", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.3bk\DefaultIcon").SetValue("", ApplicationDataFolder & "\res\icons\3dmgray.ico", Microsoft.Win32.RegistryValueKind.String)

            My.Computer.Registry.ClassesRoot.CreateSubKey(".3dl").SetValue("", "3DMacro.3dl", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.3dl").SetValue("", "Risultati di 3DMacro", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.3dl\DefaultIcon").SetValue("", ApplicationDataFolder & "\res\icons\3dmgray.ico", Microsoft.Win32.RegistryValueKind.String)

            My.Computer.Registry.ClassesRoot.CreateSubKey(".3de").SetValue("", "3DMacro.3de", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.3de").SetValue("", "Risultati di 3DMacro", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.3de\DefaultIcon").SetValue("", ApplicationDataFolder & "\res\icons\3dmgray.ico", Microsoft.Win32.RegistryValueKind.String)

            My.Computer.Registry.ClassesRoot.CreateSubKey(".3dn").SetValue("", "3DMacro.3dn", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.3dn").SetValue("", "Risultati di 3DMacro", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.ClassesRoot.CreateSubKey("3DMacro.3dn\DefaultIcon").SetValue("", ApplicationDataFolder & "\res\icons\3dmgray.ico", Microsoft.Win32.RegistryValueKind.String)

            Label1.Text = "Operazione completata."
            Me.Refresh()

        Catch ex As Exception
            MsgBox("Errore durante la scrittura sul registro di Windows: impossibile registrare le estensioni dei tipi di files di 3DMacro.", MsgBoxStyle.Exclamation, "3DMacro")
        End Try

    End Sub

    Public Sub RelocFiles()

        Dim fileList As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
        Dim fileName As String, destPath As String, dirName As String
        Dim file As String

        ' No @reloc folder means nothing is staged, so the label is left untouched.
        If Not My.Computer.FileSystem.DirectoryExists(My.Computer.FileSystem.CombinePath(ApplicationDataFolder, "@reloc")) Then Exit Sub

        Label1.Text = "Finalizzazione dell'aggiornamento di 3DMacro..."
        Me.Refresh()

        destPath = ""
        ' GetFiles without a search option lists only the top level of @reloc, so subfolders are
        ' ignored.
        fileList = My.Computer.FileSystem.GetFiles(My.Computer.FileSystem.CombinePath(ApplicationDataFolder, "@reloc"))
        Try
        For Each file In fileList
            ' destPath is filled ByRef by the decoder and is used only when a name comes back.
            ' Files whose names don't decode are skipped here and are removed with the folder
            ' below.
            fileName = GetFileNameFromReloc(My.Computer.FileSystem.GetFileInfo(file).Name, destPath)
            dirName = My.Computer.FileSystem.GetFileInfo(file).DirectoryName
            If fileName <> "" Then
                ' The file is first renamed inside @reloc to its real name, after removing any
                ' same-named file there. It is then copied over any existing copy at
                ' ApplicationDataFolder\destPath.
                If My.Computer.FileSystem.FileExists(dirName & "\" & fileName) Then
                    My.Computer.FileSystem.DeleteFile(dirName & "\" & fileName)
                End If
                My.Computer.FileSystem.RenameFile(file, fileName)
                If My.Computer.FileSystem.FileExists(My.Computer.FileSystem.CombinePath(ApplicationDataFolder, destPath) & "\" & fileName) Then
                    My.Computer.FileSystem.DeleteFile(My.Computer.FileSystem.CombinePath(ApplicationDataFolder, destPath) & "\" & fileName)
                End If
                ' Copying rather than moving leaves the source in @reloc until the whole folder is
                ' deleted.
                My.Computer.FileSystem.CopyFile(dirName & "\" & fileName, My.Computer.FileSystem.CombinePath(ApplicationDataFolder, destPath) & "\" & fileName, True)
            End If
        Next
        Catch ex As Exception
            MsgBox("Errore durante la finalizzazione dell'aggiornamento di 3DMacro.", MsgBoxStyle.Exclamation, "3DMacro")
            ' On failure @reloc is kept, so files not yet copied stay on disk.
            Exit Sub
        End Try

        ' Reached only when the whole loop succeeded. It removes the renamed copies along with any
        ' undecodable files.
        My.Computer.FileSystem.DeleteDirectory(My.Computer.FileSystem.CombinePath(ApplicationDataFolder, "@reloc"), FileIO.DeleteDirectoryOption.DeleteAllContents)

        Label1.Text = "Operazione completata."
        Me.Refresh()

    End Sub

    Private Function GetFileNameFromReloc(upFileName As String, ByRef FilePath As String) As String
        Dim i As Integer, fName As String

        ' Twelve allows the ten-character suffix plus two characters, as in "a@.3dmupdate".
        If Len(upFileName) < 12 Then
            Return ""
        End If

        If UCase(Microsoft.VisualBasic.Right(upFileName, 10)) <> ".3DMUPDATE" Then
            Return ""
        End If

        i = Len(upFileName) - 10
        upFileName = Microsoft.VisualBasic.Left(upFileName, i)
        i = InStr(upFileName, "@", CompareMethod.Binary)
        fName = Microsoft.VisualBasic.Left(upFileName, i - 1)
        ' Checks the character right after the first '@'; in "app.cfg@@" it is the second '@',
        ' which selects the root.
        If Mid(upFileName, i + 1, 1) = "@" Then
            FilePath = ""
        Else
            FilePath = Mid(upFileName, i + 1)
            For i = 1 To Len(FilePath)
                ' Mid used as a statement replaces the character in place without changing the
                ' string's length.
                If Mid(FilePath, i, 1) = "@" Then Mid(FilePath, i, 1) = "\"
            Next
            If Microsoft.VisualBasic.Right(FilePath, 1) <> "\" Then FilePath = FilePath & "\"
        End If

        Return fName

    End Function

    Private Sub Update3DMUpdater()
        Dim dname As String
        Dim fname As String

        dname = Application.StartupPath
        ' A staged updater may sit beside the program under this name.
        fname = My.Computer.FileSystem.CombinePath(dname, "3dmupdr.$")

        If My.Computer.FileSystem.FileExists(fname) Then
            Try
                ' With overwrite set to True, an existing 3DMUpdater.exe is replaced and the
                ' staged file disappears. If the executable is in use, the move fails and the old
                ' updater stays.
                My.Computer.FileSystem.MoveFile(fname, My.Computer.FileSystem.CombinePath(dname, "3DMUpdater.exe"), True)
            Catch ex As Exception
                MsgBox("3DMUpdater non è aggiornato.", MsgBoxStyle.Exclamation, "3DMacro")
            End Try
        End If
    End Sub

End Class
