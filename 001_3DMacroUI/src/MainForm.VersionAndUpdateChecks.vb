' Handles main-form tasks around licensing, updates and file housekeeping, plus a few view
' toggles. Dragging the property box docks it to the left or right panel, or hides it, depending
' on how close the pointer is to either edge. The license and lease checks run in a fixed order,
' and any failure disables tmrDongle, sets the quit flags and disposes the form. An update check
' first downloads a version CSV into a temp folder, then reads the last released row from it and
' compares encoded release numbers. The update path can hand off to the external manager and exit
' the application.
#Region " Imports "

Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Runtime.Versioning
Imports System.Threading

Imports ModelManagement
Imports TriStateTreeView

Imports BaseLyr
Imports _3DMCore
Imports _3DMCore.MainUISettings
Imports ThemeManagementUI
Imports lang3dm
Imports utility3DM
Imports VBUC.Framework

Imports PushsetUI.MainPushSetUI
Imports AviFile
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Linq
Imports System.Net
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Menu
Imports _3DMCore.GeometricElement

#End Region

Partial Public Class MainForm
    
    Inherits FormBase

    ''' <summary>
    ''' Converts the screen point to client coordinates and compares it to a 350-pixel band on each
    ''' edge. Inside the left band the box docks over the left container's Panel2, inside the right
    ''' band it docks over the right one, and anywhere else it is hidden and the drag cursor is
    ''' shown. For example, with a client width of 1200, X = 900 is greater than 850 and docks
    ''' right.
    ''' </summary>
    Public Sub DragPanelPropsTo(ByVal p As Point)
        p = PointToClient(p)
        Dim geometry As Integer = 350
        ' Visibility is captured before any change, so the repaint blocks below run only when this
        ' call actually shows or hides the box, not on every mouse move during a drag.
        Dim PanelIsVisible As Boolean = TransparentPanelPropertyBox.Visible
        If p.X < geometry Then
            ShowPropertyBox()
            Me.MovePropertyBoxToLeft()
            ResetCursor()
            ' Panel2's origin is mapped to screen coordinates and then back to form coordinates,
            ' so the overlay covers Panel2 exactly however deeply the split containers are nested.
            TransparentPanelPropertyBox.Location = PointToClient(SplitContainerLeft.PointToScreen(SplitContainerLeft.Panel2.Location))
            TransparentPanelPropertyBox.Size = SplitContainerLeft.Panel2.ClientSize
            TransparentPanelPropertyBox.Visible = True
            TransparentPanelPropertyBox.BringToFront()
            If PanelIsVisible <> TransparentPanelPropertyBox.Visible Then
                SplitContainerView.Refresh()
                SplitContainerLeft.Refresh()
                SplitContainerRight.Refresh()
                TransparentPanelPropertyBox.Refresh()
                Me.Refresh()
                ' Processes pending paint messages at once, so the new layout appears while the
                ' drag is still in progress.
                Application.DoEvents()
            End If
        ElseIf p.X > Me.ClientSize.Width - geometry Then
            ShowPropertyBox()
            Me.MovePropertyBoxToRight()
            ResetCursor()
            TransparentPanelPropertyBox.Location = PointToClient(SplitContainerRight.PointToScreen(SplitContainerRight.Panel2.Location))
            TransparentPanelPropertyBox.Size = SplitContainerRight.Panel2.ClientSize
            TransparentPanelPropertyBox.Visible = True
            TransparentPanelPropertyBox.BringToFront()
            If PanelIsVisible <> TransparentPanelPropertyBox.Visible Then
                SplitContainerView.Refresh()
                SplitContainerLeft.Refresh()
                SplitContainerRight.Refresh()
                TransparentPanelPropertyBox.Refresh()
                Me.Refresh()
                Application.DoEvents()
            End If
        Else
            TransparentPanelPropertyBox.Visible = False
            PictureBox2.Cursor = CustomCursors.CursorDragProps
            HidePropertyBox()
            If PanelIsVisible <> TransparentPanelPropertyBox.Visible Then
                SplitContainerView.Refresh()
                SplitContainerLeft.Refresh()
                SplitContainerRight.Refresh()
                Application.DoEvents()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Does nothing when no model is loaded. Checks run in order: license validity (with
    ''' newLicenseActive as a second chance), then the lease date, then a check tied to one serial
    ''' number. Each failing branch disables the timer and sets QuitNoAsk and mQuit, so closing does
    ''' not prompt, then shows a message and disposes the form.
    ''' </summary>
    Private Sub DoDongleCheck()
        If Not (model Is Nothing) Then
            Dim won As Boolean

            If Not BaseMain.licenseController.isLicenseValid() Then
                won = False
                If Not newLicenseActive(won) Then
                    Dim YourString As String = Language.GetFromDictionary("MainForm", "MainForm_Msg028") & Language.GetFromDictionary("MainForm", "MainForm_Msg029")
                    ' The error file is written only when the controller reports a non-empty
                    ' LastError. Its path is the current directory joined to a dictionary string.
                    If BaseMain.licenseController.LastError <> "" Then
                        Dim w As StreamWriter = New StreamWriter(Environment.CurrentDirectory & Language.GetFromDictionary("MainForm", "MainForm_Msg030"))
                        w.WriteLine(BaseMain.licenseController.LastError)
                        w.Close()
                    End If
                    tmrDongle.Enabled = False

                    MainUISettings.QuitNoAsk = True
                    mQuit = True
                    Dim risp As MsgBoxResult = ThemeManagementUI.ShowMessage.ShowMsg(YourString, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "3DMacro", False)
                    If (risp = MsgBoxResult.Yes) Then
                        ' Whichever button is chosen, the form is disposed right after.
                        utility.RunGSManager(Me.UserInfo.LicenseActive)
                    Else
                        Dim resp As MsgBoxResult = ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("MainForm", "MainForm_Msg032_b"), MsgBoxStyle.Critical, "3DMacro", False)
                    End If
                    Me.Dispose()

                    Exit Sub
                End If
            End If

            ' Builds yyyymmdd with zero-padded month and day, then keeps the last six characters.
            ' For example, 7 March 2025 gives "20250307", which becomes "250307".
            Dim odate As String = Strings.Right(DateTime.Today.Year.ToString & Strings.Right("0" & DateTime.Today.Month.ToString, 2) & Strings.Right("0" & DateTime.Today.Day.ToString, 2), 6)
            ' The comparison is between strings, so it matches date order only while LeaseDate
            ' holds six digits in the same form as odate.
            If Me.UserInfo.LeaseDate < odate Then
                tmrDongle.Enabled = False
                MainUISettings.QuitNoAsk = True
                mQuit = True
                Dim YourString As String = Language.GetFromDictionary("MainForm", "MainForm_Msg032") & FormatAAGGMMnnVersion(Me.UserInfo.LeaseDate) & ". " & Language.GetFromDictionary("MainForm", "MainForm_Msg032_b")
                Dim resp As MsgBoxResult = ThemeManagementUI.ShowMessage.ShowMsg(YourString, MsgBoxStyle.Critical, "3DMacro", False)
                Me.Dispose()

                Exit Sub
            End If



            ' The timer is switched off on every path that reaches this point, whatever the
            ' outcome of the serial check.
            tmrDongle.Enabled = False
            If Me.UserInfo.SerialNo = "000886" Then
                Dim perpetualna2 As String = "190215"
                ' Appending "01" makes odate eight characters, the same width as the literal, so
                ' the string comparison lines up character by character.
                If "26062401" > odate & "01" Then
                    tmrDongle.Enabled = False
                    MainUISettings.QuitNoAsk = True
                    mQuit = True
                    Dim resp As MsgBoxResult = ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("MainForm", "MainForm_Msg057"), MsgBoxStyle.Critical, "Windows", False)
                    Me.Dispose()

                    Exit Sub
                Else
                    ' Both sides are six-character strings in the odate form.
                    If odate > perpetualna2 Then
                        tmrDongle.Enabled = False
                        MainUISettings.QuitNoAsk = True
                        mQuit = True
                        ' The message is a hardcoded literal rather than a dictionary lookup,
                        ' unlike the other branches.
                        Dim YourString As String = "Attenzione non è stata rilevata la presenza di una licenza attiva. 3DMacro verrà chiuso. Contattare il servizio assistenza Veltra Software per maggiori informazioni."
                        Dim resp As MsgBoxResult = ThemeManagementUI.ShowMessage.ShowMsg(YourString, MsgBoxStyle.Critical, "3DMacro", False)
                        Me.Dispose()
                    End If
                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' Any exception from ShowDialog is logged and the dialog is not reopened.
    ''' </summary>
    Private Sub ShowDialoger(frmPush As _3DMCore.frmAUPushoverSet)
        Try
            frmPush.ShowDialog()
        Catch ex As Exception
            Logger.Log(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The flag is flipped first, so with no model loaded only the flag changes. Turning the view
    ''' off updates the geometric model, while turning it on regenerates everything. In both cases
    ''' the tree selection and the property box are refreshed afterwards.
    ''' </summary>
    Private Sub ToggleShowComputationalModel()
        ShowComputationalModel = Not ShowComputationalModel
        If Not (model Is Nothing) Then

            If Not ShowComputationalModel Then
                model.UpdateGeometricModel(False, False)
                ToolStripButton55.Image = GeometricIconMAXI
            Else
                ToolStripButton55.Image = ComputationalIconMAXI
                RigeneraTutto(True, True)
            End If
            model.Drawer.ShowSelectionOnTreeView()
            UpdatePropertyBoxForTreeView()
        End If
    End Sub


    ''' <summary>
    ''' The list is shown first, with the auto-save setting passed in. The refresh below only runs
    ''' for a nonlinear static analysis; it rebuilds the graph and resets the current analysis to
    ''' the step on StepSlider2.
    ''' </summary>
    Public Sub ShowVulnerabilityList()
        Dim nuovo As New PushsetUI.FormsVulnerability(Me, model, FormatRepositories)

        nuovo.ShowVulnerabilityList(MainUISettings.AutoSave)

        ' Any exception here, including a null model or null current analysis, is swallowed
        ' without logging.
        Try
            If model.CurrentAn.AnType = _3DMCore.AnalysisType.Static_NL Then
                PushsetUI.MainPushSetUI.SetGraph(model.CurrentAn.An, CGraph1, SplitContainer3, Label2)
                model.CurrentAn.SetTo(model.CurrentAn.An, model.CurrentAn.An.type, model.Elements.Analyses.Find(model.CurrentAn.An), StepSlider2.TrackBar1.Value, model.FilterDeformed)
                model.UI.ShowSelectionInfo()
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Forces the computational view on, then regenerates with (True, True), whether or not the
    ''' view was already on.
    ''' </summary>
    Private Sub ApplyDeformedScale()
        If Not ShowComputationalModel Then
            ShowComputationalModel = True
            If Not (model Is Nothing) Then
                If model.NeedsComputationalUpdating Then
                End If
            End If
        End If
        RigeneraTutto(True, True)
        Return
    End Sub

    ''' <summary>
    ''' Deletes files in the source folder that are derived from the model's name: the .3dp and .3dg
    ''' files, and every top-level match of name.*.3do, .3dj, .3dl and .3dn. Spaces in the name
    ''' become underscores. Each delete has its own Try, so a missing or locked file is logged and
    ''' the rest still go. GetFiles is outside any Try, so its exceptions reach the caller.
    ''' </summary>
    Public Sub RemoveAllFiles()
        If Not (model.ModelSource.SourcePath Is Nothing) Then
            Dim myCollection As ReadOnlyCollection(Of String)


            Try
                My.Computer.FileSystem.DeleteFile(Slashed(model.ModelSource.SourcePath) & SubSpacesWithUnderscore(model.ModelSource.NativeFileName) & ".3dp")
            Catch ex As Exception
                Logger.Log(ex)
            End Try
            Try
                My.Computer.FileSystem.DeleteFile(Slashed(model.ModelSource.SourcePath) & SubSpacesWithUnderscore(model.ModelSource.NativeFileName) & ".3dg")
            Catch ex As Exception
                Logger.Log(ex)
            End Try

            ' For example, NativeFileName "My House" gives the pattern "My_House.*.3do", which
            ' matches "My_House.1.3do" but not "My_House.3do".
            myCollection =
          My.Computer.FileSystem.GetFiles(
            Slashed(model.ModelSource.SourcePath), FileIO.SearchOption.SearchTopLevelOnly, SubSpacesWithUnderscore(model.ModelSource.NativeFileName) & ".*.3do")
            For i As Integer = 0 To myCollection.Count - 1
                Try
                    My.Computer.FileSystem.DeleteFile(myCollection.Item(i))
                Catch ex As Exception
                    Logger.Log(ex)
                End Try
            Next
            myCollection =
          My.Computer.FileSystem.GetFiles(
            Slashed(model.ModelSource.SourcePath), FileIO.SearchOption.SearchTopLevelOnly, SubSpacesWithUnderscore(model.ModelSource.NativeFileName) & ".*.3dj")
            For i As Integer = 0 To myCollection.Count - 1
                Try
                    My.Computer.FileSystem.DeleteFile(myCollection.Item(i))
                Catch ex As Exception
                    Logger.Log(ex)
                End Try
            Next
            myCollection =
          My.Computer.FileSystem.GetFiles(
            Slashed(model.ModelSource.SourcePath), FileIO.SearchOption.SearchTopLevelOnly, SubSpacesWithUnderscore(model.ModelSource.NativeFileName) & ".*.3dl")
            For i As Integer = 0 To myCollection.Count - 1
                Try
                    My.Computer.FileSystem.DeleteFile(myCollection.Item(i))
                Catch ex As Exception
                    Logger.Log(ex)
                End Try
            Next
            myCollection =
          My.Computer.FileSystem.GetFiles(
            Slashed(model.ModelSource.SourcePath), FileIO.SearchOption.SearchTopLevelOnly, SubSpacesWithUnderscore(model.ModelSource.NativeFileName) & ".*.3dn")
            For i As Integer = 0 To myCollection.Count - 1
                Try
                    My.Computer.FileSystem.DeleteFile(myCollection.Item(i))
                Catch ex As Exception
                    Logger.Log(ex)
                End Try
            Next
        End If
    End Sub
    ''' <summary>
    ''' Returns True when the program may continue. Demo mode skips every check. When the license is
    ''' invalid, the dongle timer is off and newLicenseActive fails, the method returns True at once
    ''' and skips the checks below.
    ''' </summary>
    Public Function CheckVersionCompatibility() As Boolean

        If BaseMain.Demo Then
            Return True
        End If

        If Not BaseMain.licenseController.isLicenseValid And Not tmrDongle.Enabled Then
            Dim won As Boolean
            won = False
            If Not newLicenseActive(won) Then
                Return True
            End If
        End If

        ' Fails only when there is no key, no valid license and no new license can be activated.
        If Not UserInfo.KeyPresent And Not BaseMain.licenseController.isLicenseValid Then
            Dim won As Boolean
            won = False
            If Not newLicenseActive(won) Then
                ShowMessage.CustomBoxMsgs("MainForm_sentinel1", MsgBoxStyle.Critical, "3DMacro")
                Return False
            End If
        End If
        ' RC and Light version codes are always rejected.
        If UserInfo.VersionCode = VersionManagement.VersionCodeEnum.RC Then
            ShowMessage.CustomBoxMsgs("MainForm_sentinel2", MsgBoxStyle.Critical, "3DMacro")
            Return False
        End If

        If UserInfo.VersionCode = VersionManagement.VersionCodeEnum.Light Then
            ShowMessage.CustomBoxMsgs("MainForm_sentinel3", MsgBoxStyle.Critical, "3DMacro")
            Return False
        End If

        ' UpdateAllowed is compared as a string against a fixed eight-character literal. When it
        ' is lower, the user is offered the manager (only if the license is valid) or a contact
        ' message. False is returned whatever the answer.
        If "26062401" > UserInfo.UpdateAllowed Then
            Dim arel As String = FormatAAGGMMnnVersion(UserInfo.UpdateAllowed)
            Dim risp As MsgBoxResult = ShowMessage.ShowMsg(Language.GetString("MainForm_sentinel4") & arel & Language.GetString("MainForm_sentinel5"), MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "3DMacro")
            If (risp = MsgBoxResult.Yes) Then
                If BaseMain.licenseController.isLicenseValid() Then
                    utility.RunGSManager(Me.UserInfo.LicenseActive)
                Else
                    Dim resp As MsgBoxResult = ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("MainForm", "ContactUsForUpdate"), MsgBoxStyle.Exclamation, "3DMacro", False)

                End If
            Else
                Dim resp As MsgBoxResult = ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("MainForm", "MainForm_Msg032_b"), MsgBoxStyle.Exclamation, "3DMacro", False)

            End If

            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Sets UpdateInProgress before asking, and Cancel leaves it set. An unsaved model gets
    ''' Yes/No/Cancel, where No skips saving; an unmodified model gets OK/Cancel. After that the
    ''' manager starts and the application exits with the quit flags set, so no second close prompt
    ''' appears.
    ''' </summary>
    Private Sub AskConfermationToRunGSManager()
        UpdateInProgress = True

        If model.ModelModified_NeedToSave Then

            Dim risp As MsgBoxResult = ShowMessage.CustomBoxMsgs("MainForm_updateprogram1", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "3DMacro")
            If (risp = MsgBoxResult.Cancel) Then
                Exit Sub
            ElseIf (risp = MsgBoxResult.Yes) Then

                Dim result As String = ""
                ' Repeats the save call for as long as it returns an empty string, so the update
                ' proceeds only once a save has produced a result.
                Do While result = ""
                    result = model.UI.xSaveModel(Me, False, "")
                Loop
            End If
        Else
            Dim risp As MsgBoxResult = ShowMessage.CustomBoxMsgs("MainForm_updateprogram2", MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "3DMacro")
            If (risp = MsgBoxResult.Cancel) Then
                Exit Sub
            End If

        End If
        utility.RunGSManager(Me.UserInfo.LicenseActive)
        MainUISettings.QuitNoAsk = True
        mQuit = True
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Shows the search icon, then downloads the CSV; a failed download ends the check without a
    ''' message. Silent mode reports through balloons, otherwise dialogs are used. An active license
    ''' leads to the updater, otherwise to the link stored under NewLicense.
    ''' </summary>
    Public Sub CheckUpdates(Optional ByVal Silent As Boolean = True)

        ShowUpdateSearchIcon()
        Dim result As Boolean
        result = DownloadCSV()
        If result = True Then

            Dim reldate As String = ""
            Dim ReleaseNumber As String
            Try
                ' A missing or unreadable CSV is logged and ends the check.
                ReleaseNumber = ReadLastReleaseFromCSV(reldate)
            Catch ex As Exception
                Logger.Log(ex)
                Return
            End Try

            ' For example, "2026.1.1" encodes to 2026*10000 + 1*100 + 1 = 20260101, so a released
            ' "2026.2.0" (20260200) counts as newer. An empty or malformed release encodes to 0
            ' and is never newer.
            Dim mcurrent As Integer = ConvertStringRelease(ReleaseNumber)
            Dim mlastversion = ConvertStringRelease("2026.1.1")
            If mcurrent > mlastversion Then
                If Me.UserInfo.LicenseActive Then
                    If Not Silent Then
                        ' Appending "00" to the six-digit release date gives an eight-digit
                        ' integer in the same form as UpdateAllowed; for example, "250307" becomes
                        ' 25030700. A non-numeric UpdateAllowed makes Convert.ToInt32 throw here,
                        ' uncaught.
                        If Convert.ToInt32(Me.UserInfo.UpdateAllowed) > Convert.ToInt32(reldate & "00") Then
                            Dim risp As MsgBoxResult = ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("MainForm", "MainForm_Msg063"), MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "3DMacro (rel. " & ReleaseNumber.ToString & ")", False)
                            If (risp = MsgBoxResult.Yes) Then
                                AskConfermationToRunGSManager()
                            End If
                        Else
                            Dim resp As MsgBoxResult = ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("MainForm", "MainForm_Msg059"), MsgBoxStyle.Information, "3DMacro", False)

                        End If

                    Else
                        ' The same date test chooses between two balloon texts: one closes the
                        ' parenthesis, the other adds a dictionary suffix.
                        If Convert.ToInt32(Me.UserInfo.UpdateAllowed) > Convert.ToInt32(reldate & "00") Then
                            ShowUpdateBalloon(Language.GetFromDictionary("MainForm", "MainForm_Msg060") & "rel. " & ReleaseNumber.ToString & ")", ToolTipIcon.Info, False)
                        Else
                            ShowUpdateBalloon(Language.GetFromDictionary("MainForm", "MainForm_Msg060") & "rel. " & ReleaseNumber.ToString & Language.GetFromDictionary("MainForm", "MainForm_Msg061"), ToolTipIcon.Info, False)
                        End If
                    End If
                Else
                    If Not Silent Then

                        If Convert.ToInt32(Me.UserInfo.UpdateAllowed) > Convert.ToInt32(reldate & "00") Then
                            Dim risp As MsgBoxResult = ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("MainForm", "MainForm_Msg063new"), MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "3DMacro (rel. " & ReleaseNumber.ToString & ")", False)
                            If (risp = MsgBoxResult.Yes) Then
                                ' Passes the dictionary string to the shell, which opens it with
                                ' its associated handler.
                                System.Diagnostics.Process.Start(Language.GetFromDictionary("MainForm", "NewLicense"))
                            End If
                        Else
                            Dim resp As MsgBoxResult = ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("MainForm", "MainForm_Msg059"), MsgBoxStyle.Information, "3DMacro", False)

                        End If

                    Else
                        If Convert.ToInt32(Me.UserInfo.UpdateAllowed) > Convert.ToInt32(reldate & "00") Then
                            ShowUpdateBalloon(Language.GetFromDictionary("MainForm", "MainForm_Msg060") & "rel. " & ReleaseNumber.ToString & ")", ToolTipIcon.Info, False)
                        Else
                            ShowUpdateBalloon(Language.GetFromDictionary("MainForm", "MainForm_Msg060") & "rel. " & ReleaseNumber.ToString & Language.GetFromDictionary("MainForm", "MainForm_Msg061"), ToolTipIcon.Info, False)
                        End If
                    End If
                End If
            Else
                ' When no newer release exists, only a non-silent check tells the user.
                If Not Silent Then
                    Dim resp As MsgBoxResult = ThemeManagementUI.ShowMessage.CustomBoxMsgs("MainForm_updateprogram5", MsgBoxStyle.Information, "3DMacro")
                End If
            End If


        End If
    End Sub

    ''' <summary>
    ''' Downloads the whole file into memory, then writes it to the temp folder's
    ''' 3DMacroManager\InfoVersion.csv. CreateDirectory does nothing if the folder already exists.
    ''' True is returned once the write completes, even if the retry also returned zero bytes.
    ''' </summary>
    Private Function DownloadCSV() As Boolean

        Try
            Dim myUri As New Uri("http://download.veltrasoftware.example/3DMacro/InfoVersion.csv")
            Dim filename As String = System.IO.Path.GetTempPath & "3DMacroManager"

            System.IO.Directory.CreateDirectory(filename)
            filename += "\InfoVersion.csv"

            Dim myWebClient As New WebClient()
            Dim myStringWebResource As Byte() = myWebClient.DownloadData(myUri)
            ' Retries once after 2 seconds when the server returns an empty body. Any exception
            ' ends the attempt and returns False.
            If myStringWebResource.Count = 0 Then
                Thread.Sleep(2000)

                myStringWebResource = myWebClient.DownloadData(myUri)
            End If

            ' FileMode.Create replaces any earlier copy, so the reader always sees the latest
            ' download.
            Dim myFile As FileStream = System.IO.File.Open(filename, FileMode.Create)
            myFile.Write(myStringWebResource, 0, myStringWebResource.Length)
            myFile.Close()
            Return True
        Catch ex As Exception
            Logger.Log(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Skips the header line, then reads semicolon-separated rows. A row is kept when it has at
    ''' least three fields, a non-empty first field and a third field that parses to 1. The last
    ''' kept row in file order wins, with no sorting. Both results are "" when nothing qualifies or
    ''' the formatted date plus "00" is not an Integer.
    ''' </summary>
    Private Function ReadLastReleaseFromCSV(ByRef reldate As String) As String


        Dim listaReleased As New List(Of String)
        Dim listaReleasedate As New List(Of String)
        Dim filename As String = System.IO.Path.GetTempPath & "3DMacroManager\InfoVersion.csv"

        Using reader As New StreamReader(filename)

            Dim sClientRecord As String
            'read the column headers
            sClientRecord = reader.ReadLine

            'read the first record - used to loop though
            sClientRecord = reader.ReadLine

            ' At end of file ReadLine returns Nothing, which equals "" in VB comparison, so the
            ' loop stops there. It also stops at the first blank line, so any rows after a blank
            ' line are ignored.
            Do While sClientRecord <> ""
                'create a new client list entry
                Dim NewListEntry As New List(Of String)

                'add the fields to the list
                NewListEntry = sClientRecord.Split(";").ToList
                Dim released As Double
                If NewListEntry.Count >= 3 AndAlso NewListEntry(0) <> "" Then
                    ' For example, "2026.2.0;<date>;1" is kept, while the same row with "0" in the
                    ' third field is skipped.
                    If Double.TryParse(NewListEntry(2), released) AndAlso released = 1 Then
                        listaReleased.Add(NewListEntry.First)
                        listaReleasedate.Add(NewListEntry(1))
                    End If
                End If
                sClientRecord = reader.ReadLine

            Loop
        End Using

        If listaReleased.Count = 0 Then
            reldate = ""
            Return ""
        End If

        ' The date comes from the same row as the release number, because both lists are filled
        ' together.
        reldate = FormatDateToAAMMGG(listaReleasedate.Last)
        Dim dateCode As Integer
        If Not Integer.TryParse(reldate & "00", dateCode) Then
            reldate = ""
            Return ""
        End If
        Return listaReleased.Last

    End Function
    ''' <summary>
    ''' Appends an "F" end marker and walks character pairs through three stages, weighting each
    ''' part's leading digits by 10000, 100 and 1. Tracing "5.2.3": '5' before '.' adds 50000, '2'
    ''' before '.' adds 200, and '3' before 'F' adds 3, giving 50203.
    ''' </summary>
    Private Function ConvertStringRelease_old(rel As String) As Integer
        rel += "F"
        Dim mrel As Integer = 0
        Dim stato As Integer = 1

        For i As Integer = 0 To rel.Count - 2
            Dim a As Char = rel(i)
            Dim b As Char = rel(i + 1)

            If stato = 1 Then

                If CType(a, String) <> "." Then
                    If CType(b, String) = "." Then
                        mrel = mrel + Convert.ToInt32(a.ToString) * 10000
                    Else
                        mrel = mrel + (Convert.ToInt32(a.ToString) * 10 + Convert.ToInt32(b.ToString)) * 10000
                    End If
                    stato = 2
                End If
            ElseIf stato = 2 Then

                If CType(a, String) <> "." Then
                    If CType(b, String) = "." Then
                        mrel = mrel + Convert.ToInt32(a.ToString) * 100
                    Else
                        mrel = mrel + (Convert.ToInt32(a.ToString) * 10 + Convert.ToInt32(b.ToString)) * 100
                    End If
                    stato = 3
                End If

            ElseIf stato = 3 Then
                If CType(a, String) <> "." Then

                    If CType(b, String) = "F" Then
                        mrel = mrel + Convert.ToInt32(a.ToString)

                    ElseIf CType(b, String) <> "." Then
                        mrel = mrel + (Convert.ToInt32(a.ToString) * 10 + Convert.ToInt32(b.ToString))
                        Exit For
                    End If
                End If
            End If
        Next
        Return mrel
    End Function
    ''' <summary>
    ''' Splits on dots and needs at least three integer parts; any further parts are ignored. The
    ''' sum is computed in Long, and results outside the Int32 range return 0, as do empty or
    ''' non-numeric input. For example, "2026.1.1" gives 20260101.
    ''' </summary>
    Private Function ConvertStringRelease(ByVal rel As String) As Integer

        If rel = "" Then Return 0

        Dim numbers = rel.ToString.Split(".")
        If numbers.Length < 3 Then Return 0
        Dim a As Integer
        Dim b As Integer
        Dim c As Integer
        If Not (Integer.TryParse(numbers(0), a) AndAlso Integer.TryParse(numbers(1), b) AndAlso Integer.TryParse(numbers(2), c)) Then Return 0
        Dim mrel As Long = CLng(a) * 10000 + CLng(b) * 100 + c
        If mrel < Integer.MinValue OrElse mrel > Integer.MaxValue Then Return 0
        Return mrel
    End Function

    ''' <summary>
    ''' A balloon appears only when automatic checks are turned off.
    ''' </summary>
    Private Sub ToggleAutoUpdates()
        MainUISettings.CheckUpdatesAtStartup = Not MainUISettings.CheckUpdatesAtStartup
        If Not MainUISettings.CheckUpdatesAtStartup Then ShowUpdateDisabledBalloon()
    End Sub
    Private Function NewUpdateInfoAvailable() As Boolean
    End Function

    ''' <summary>
    ''' An interval of 0 turns AutoSave off in the settings and disables the timer. Otherwise the
    ''' interval in minutes becomes milliseconds; for example, 5 becomes 300000. Interval and
    ''' Enabled are assigned only when they differ from the current values.
    ''' </summary>
    Public Sub SetAutoSaveTimer()

        If MainUISettings.AutoSaveInterval = 0 Then
            MainUISettings.AutoSave = False
            tmrAutoSave.Enabled = MainUISettings.AutoSave
            Exit Sub
        End If

        If tmrAutoSave.Interval <> 60000 * MainUISettings.AutoSaveInterval Then tmrAutoSave.Interval = 60000 * MainUISettings.AutoSaveInterval
        If tmrAutoSave.Enabled <> MainUISettings.AutoSave Then tmrAutoSave.Enabled = MainUISettings.AutoSave
    End Sub


End Class
