' Links one loaded model to its Windows Forms window: the constructor gathers the controls, timers
' and settings, builds the camera, then the mouse-mode manager, then the DirectX view. The
' wall-viewing methods hide every wall, show one, sync the tree view, move the camera with
' PrepareToMove, SetFrom or SetTarget and MoveNow, then regenerate the drawing. SetDeformed and
' SetPlanViewForNodeCheck wait on the camera timer so the scene is redrawn from the final
' viewpoint before they return. Saving writes straight to the native file, with an optional backup
' rename, or goes through a save dialog that reopens while the name holds a rejected character.
' The passive and active modes swap which split-container panel is collapsed and stop or restart
' the update timer.
Imports BaseLyr
Imports ModelLyr
Imports lang3dm
Imports ThemeManagementUI
Imports Microsoft.Win32

Public Class UIConnection

    Public Const TitleName As String = "3DMacro"
    Public Const P As String = "1"
    Public Const CurrentVersion As String = "2026.1.1"
    Public Const CurrentRelease As String = "4.13.1"
    Public Const CurrentDataVersion As String = "26062401"
    ''' <summary>
    ''' Stays Nothing until GetInstalledVersion runs; after that it holds the data version read
    ''' from, or first written to, the registry.
    ''' </summary>
    Public Shared InstalledVersion As String
    ''' <summary>
    ''' Shared and computed once when the type initializes, from the constants above; it never
    ''' changes at run time.
    ''' </summary>
    Public Shared VerString As String = "Ver " & CurrentVersion & " (" & UtilBase.FormatAAGGMMnnVersion(CurrentDataVersion, True) & ")"
    '– Modello
    Public model As Model
    '– Contenitore per il disegno
    Public DrawingContext As Control
    '– 3D view element
    Public DXView As DXModelView
    '– Telecamera
    Public Camera As Camera3DM
    '– Timer accqs correlata
    Public tmrCamera As Timer
    Public tmrDongle As Timer
    Public tmrAutoSave As Timer
    '– Contiene i settaggi specifici del modello singolo
    Public UISettings As ModelUISettings
    '- Contiene i settaggi specifici del prodotto
    Public MainUISettings As MainUISettings
    '– Gestore dei mouse mode
    Public MouseMgr As MouseModeManager3DM
    '– Form response table
    Public frmResponseTable As frmResponseTable
    '- tree view object
    Public ModelTreeView As TreeView
    ''' <summary>
    ''' Only InitDirectX assigns this, to False; SetDXPassiveMode and SetDXActiveMode leave it
    ''' unchanged.
    ''' </summary>
    Public DXPassiveMode As Boolean
    Private SplitContainerView As SplitContainer
    ''' <summary>
    ''' Owned by this class: SetDXPassiveMode detaches it from the picture box and disposes it
    ''' before a new snapshot replaces it.
    ''' </summary>
    Private PassiveModeImage As System.Drawing.Image
    Private TimerUpdates As Timer
    Private PictureBoxPassiveView As PictureBox
    Private UIForm As Form

    Sub New(ByVal model_ As Model,
            ByVal drawing_context As Control,
            ByVal tmrCamera_ As Timer,
            ByVal label As ToolStripLabel,
            ByVal MainUISettings_ As MainUISettings,
            ByVal tmrDongle_ As Timer,
            ByVal uiform_ As Form,
            ByVal dxsplit_ As SplitContainer,
            ByVal tmrUpdates_ As Timer,
            ByVal tmrAutoSave_ As Timer,
            ByVal passivePB As PictureBox,
            ByVal model_tree_view As TreeView,
            ByVal LocalToolBar As ContextUI)
        Me.model = model_
        Me.MainUISettings = MainUISettings_
        Me.ModelTreeView = model_tree_view
        Me.DrawingContext = drawing_context
        Me.UISettings = New ModelUISettings
        Me.tmrCamera = tmrCamera_
        ' The camera must exist before the mouse manager and the DirectX view, since both receive
        ' it.
        Me.Camera = New Camera3DM(Me.model, Me.DrawingContext, Me.tmrCamera, Me.UISettings, True)
        Me.tmrDongle = tmrDongle_
        Me.tmrAutoSave = tmrAutoSave_
        ' MouseMgr is created before InitDirectX because DXView.Init takes it; DXView itself is
        ' assigned only in that later call.
        Me.MouseMgr = New MouseModeManager3DM(Me.model, Me.DrawingContext, label, Me.DXView, Me.Camera, LocalToolBar)
        ' Runs last in the constructor because it needs Camera and MouseMgr already built.
        Me.InitDirectX(uiform_, dxsplit_, tmrUpdates_, passivePB)

    End Sub

    Sub InitDirectX(ByVal uiform_ As Form, ByVal dxsplit_ As SplitContainer, ByVal tmrUpdates_ As Timer, ByVal passivePB As PictureBox)
        ' The DirectX view and the form, split container, update timer and picture box are set
        ' only for desktop models; SetDXPassiveMode and SetDXActiveMode need these fields, so
        ' they can only run after this branch.
        If Me.model.Software = BaseMain.SoftwareEnum.Macro3D Then
            Me.DXView = New DXModelView
            Me.DXView.Init(Me.model, Me.DrawingContext, Me.Camera, Me.MouseMgr, False)
            Me.DXPassiveMode = False
            Me.UIForm = uiform_
            Me.SplitContainerView = dxsplit_
            Me.TimerUpdates = tmrUpdates_
            Me.PictureBoxPassiveView = passivePB
            ' Start in active mode: Panel2, the picture box side, is collapsed and the update
            ' timer is enabled.
            Me.SetDXActiveMode()
            Me.frmResponseTable = Nothing
        End If

    End Sub

    ''' <summary>
    ''' The new camera gets the same model, drawing context, timer and settings as the live one, and
    ''' is appended to the model's saved views.
    ''' </summary>
    Public Function AddSavedView() As dxi.Camera
        Dim cm As dxi.Camera = New Camera3DM(Me.model, Me.DrawingContext, Me.tmrCamera, Me.UISettings, True)
        Me.model.SavedViews.Add(cm)
        Return cm
    End Function

    ''' <summary>
    ''' The live camera is animated toward destView: the move is prepared, the target set, then
    ''' started.
    ''' </summary>
    Public Sub SetView(ByVal destView As dxi.Camera)
        Me.Camera.PrepareToMove()
        Me.Camera.SetTarget(destView)
        Me.Camera.MoveNow()
    End Sub

    ''' <summary>
    ''' With nothing selected and exactly two walls, index 1 is taken, since index 0 is the wall
    ''' tied to the slab; e.g. Walls = {slab wall, wall A} shows wall A. Any other count shows a
    ''' warning and stops.
    ''' </summary>
    Public Sub ViewOnlySelectedWall(Optional ByVal ShiftPressed As Boolean = False)
        Dim w As Surface = Me.model.SelectedWall(ShiftPressed)
        If w Is Nothing Then
            If Me.model.Elements.Walls.Count = 2 Then
                w = Me.model.Elements.Walls(1)
            Else
                ShowMessage.CustomBoxMsgs("MainForm_select2", MsgBoxStyle.Exclamation, TitleName)
                Exit Sub
            End If
        End If
        ' A wall with Id 0 is shown only when the current selection is an opening. No element of
        ' this model is an opening: -1 is a Type no element returns.
        If w.Id <> 0 OrElse (w.Id = 0 AndAlso Me.model.Selector.Selection.Type = -1) Then
            Me.ViewOnlyWall(w)
        End If
    End Sub

    ''' <summary>
    ''' Flips the selected wall's visibility; the drawing is rebuilt only when the wall becomes
    ''' visible, and the geometric model is refreshed first when the computational model is not
    ''' shown.
    ''' </summary>
    Public Sub ToggleViewSelectedWall()
        Dim w As Surface = Me.model.SelectedWall(False)
        If Not w Is Nothing Then
            w.Show = Not w.Show
            If w.Show Then
                If Not Me.model.ShowComputationalModel Then
                    Me.model.UpdateGeometricModel(False, False, "", False)
                End If
                Me.model.RigeneraTutto(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hides every wall, shows only w, shows the slab frames lying in its plane when its Id is
    ''' negative, then moves the camera to face it and zooms to fit.
    ''' </summary>
    Public Sub ViewOnlyWall(ByVal w As Surface)
        Me.model.SetAllWallShow(False)
        w.Show = True

        Me.SelectAllFrameInWallFittizia(w)
        Me.model.Drawer.ShowSelectionOnTreeView()

        With Me.Camera
            .PrepareToMove()
            .SetFrom(w, False)
            .zoom_all_nomoving()
            .PreRender(False)
            .MoveNow()
        End With

    End Sub


    ''' <summary>
    ''' For a wall with a negative Id, shows each frame of Walls(0) whose two endpoints both lie
    ''' within 1 unit of the wall's plane in its local z. E.g. local z of 0.4 and -0.8 is shown; 0.4
    ''' and 1.2 is left as it was. Frames are only turned on, never hidden.
    ''' </summary>
    Sub SelectAllFrameInWallFittizia(ByVal w As Surface)
        If w.Id < 0 Then
            For Each fr As Frame In Me.model.Elements.Walls(0).Elements.Frames
                Dim geom As TDBGeometryFrame = fr.GeometryFrame
                If Not geom Is Nothing Then
                    If Math.Abs(w.ConvertToLocal(geom.V0).z) < 1.0F AndAlso Math.Abs(w.ConvertToLocal(geom.V1).z) < 1.0F Then
                        geom.Show = True
                    End If
                End If
            Next
        End If
    End Sub

    Public Sub ViewOnlyNextWall(ByVal inplane As Boolean)
        Dim w As Surface = Me.model.SelectedWall(False)
        If w Is Nothing Then
            ShowMessage.CustomBoxMsgs("MainForm_select2", MsgBoxStyle.Exclamation, TitleName)
            Exit Sub
        End If
        ' A negative Id steps from Walls(0) instead of from the selected wall itself.
        If w.Id < 0 Then
            w = Me.model.NextWall(Me.model.Elements.Walls(0)) '!! the first wall is a wall associated with slab
        Else
            w = Me.model.NextWall(w)
        End If
        ' The new wall becomes the single selection, so the SelectedWall call below returns it.
        Me.model.Selector.SelectWall(w, ModelSelector.SelectionModeType.SingleSelection)
        Me.model.SetAllWallShow(False)
        w.Show = True

        Me.model.Drawer.ShowSelectionOnTreeView()

        ' When inplane is False the wall changes but the camera stays where it was.
        If inplane = True Then
            With Me.Camera
                .PrepareToMove()
                .SetFrom(Me.model.SelectedWall(False), False)
                .zoom_all_nomoving()
                .PreRender(False)
                .MoveNow()
            End With
        End If

        ' Unlike ToggleViewSelectedWall, only one of the two refresh calls runs: the geometric
        ' update when the computational model is hidden, otherwise full regeneration.
        If Not Me.model.ShowComputationalModel Then
            Me.model.UpdateGeometricModel(False, False, "", False)
        Else
            Me.model.RigeneraTutto(False)
        End If
    End Sub

    ''' <summary>
    ''' Mirrors ViewOnlyNextWall, stepping with PrevWall; a negative Id again starts from Walls(0).
    ''' </summary>
    Public Sub ViewOnlyPrevWall(ByVal inplane As Boolean)
        Dim w As Surface = Me.model.SelectedWall(False)
        If w Is Nothing Then
            ShowMessage.CustomBoxMsgs("MainForm_select2", MsgBoxStyle.Exclamation, TitleName)
            Exit Sub
        End If
        If w.Id < 0 Then
            w = Me.model.PrevWall(Me.model.Elements.Walls(0))
        Else
            w = Me.model.PrevWall(w)
        End If
        Me.model.Selector.SelectWall(w, ModelSelector.SelectionModeType.SingleSelection)
        Me.model.SetAllWallShow(False)
        w.Show = True
        Me.model.Drawer.ShowSelectionOnTreeView()

        If inplane = True Then
            With Me.Camera
                .PrepareToMove()
                .SetFrom(Me.model.SelectedWall(False), False)
                .zoom_all_nomoving()
                .PreRender(False)
                .MoveNow()
            End With
        End If

        If Not Me.model.ShowComputationalModel Then
            Me.model.UpdateGeometricModel(False, False, "", False)
        Else
            Me.model.RigeneraTutto(False)
        End If

    End Sub

    ''' <summary>
    ''' Passes True as the last argument to the refresh call, where the single-wall methods pass
    ''' False.
    ''' </summary>
    Public Sub ViewAllWalls()
        Me.model.SetAllWallShow(True)
        If Not Me.model.ShowComputationalModel Then
            Me.model.UpdateGeometricModel(False, False, "", True)
        Else
            Me.model.RigeneraTutto(True)
        End If
    End Sub

    ''' <summary>
    ''' Blocks until tmrCamera is disabled, pumping messages so its Tick handlers can run meanwhile;
    ''' if the timer is never disabled this never returns.
    ''' </summary>
    Public Sub CompleteCamera()
        Do While Me.tmrCamera.Enabled
            Application.DoEvents()
        Loop
    End Sub

    Public Sub ZoomAll()
        With Me.Camera
            .PrepareToMove()
            .zoom_all_nomoving()
            .MoveNow()
        End With
    End Sub

    ''' <summary>
    ''' Shows only w, points the camera at it and selects the analysis step to draw. With st = 0 no
    ''' step is set. With st &gt; 0 and nStep = 5: st = 3 uses force step 3; st = 5 uses
    ''' displacement step 4. Returns False when there is no force analysis, or when a displacement
    ''' step is needed and none exists.
    ''' </summary>
    Public Function SetDeformed(ByVal p As AUStatic, ByVal st As Integer, ByVal w As Surface) As Boolean
        Me.model.SetAllWallShow(False)
        w.Show = True
        ' Duration is zeroed before SetNFrames and SetFrom so the move to the wall takes no
        ' animation time.
        Me.Camera.MCDuration = 0
        Me.Camera.SetNFrames()
        Me.Camera.SetFrom(w, True)
        Application.DoEvents()

        Dim outFilter As OutParameterFilter = New OutParameterFilter
        outFilter.SetAll()

        ' This check also applies when st is 0, so the undeformed view also needs a force
        ' analysis.
        If (p.ForceAnalysis Is Nothing) Then Return False
        If st > 0 Then    ' deformed
            If p.ForceAnalysis Is Nothing Then Exit Function
            If st < p.ForceAnalysis.nStep Then
                Me.model.SetCurrentAn(p.ForceAnalysis, st, outFilter)
            ElseIf Not p.DisplacementAnalysis Is Nothing Then
                Me.model.SetCurrentAn(p.DisplacementAnalysis, st - 1, outFilter)
            Else
                Return False
            End If
        End If
        ' Order matters: regenerate, zoom, wait for the camera to finish, then redraw, so the
        ' final drawing uses the settled viewpoint.
        Me.model.RigeneraTutto(False)
        Me.ZoomAll()
        Me.CompleteCamera()
        Me.model.RidisegnaTutto()
        Application.DoEvents()
        Return True
    End Function
    ''' <summary>
    ''' Same sequence as SetDeformed without choosing an analysis step, and it also shows the slab
    ''' frames in a negative-Id wall's plane; it always returns True.
    ''' </summary>
    Public Function SetPlanViewForNodeCheck(ByVal w As Surface) As Boolean
        Me.model.SetAllWallShow(False)
        w.Show = True

        Me.SelectAllFrameInWallFittizia(w)
        Me.Camera.MCDuration = 0
        Me.Camera.SetNFrames()
        Me.Camera.SetFrom(w, True)
        Application.DoEvents()
        Me.model.RigeneraTutto(False)
        Me.ZoomAll()
        Me.CompleteCamera()
        Me.model.RidisegnaTutto()
        Application.DoEvents()
        Return True
    End Function

    ''' <summary>
    ''' The value name depends on the Demo flag. It is read under the current user's Software key,
    ''' in a subkey named TitleName that is created if absent. On first run CurrentDataVersion is
    ''' stored and used; later runs keep whatever was stored then.
    ''' </summary>
    Public Sub GetInstalledVersion()
        Dim name As String
        If BaseMain.Demo Then
            name = "IVDemo"
        Else
            name = "IVFull"
        End If
        Using softwareKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software", True)
        Using key As RegistryKey = softwareKey.CreateSubKey(TitleName)
        Dim val As String = CStr(key.GetValue(name, ""))
        If val = "" Then
            InstalledVersion = CurrentDataVersion
            key.SetValue(name, InstalledVersion)
        Else
            InstalledVersion = val
        End If
        key.Close()
        End Using
        End Using
    End Sub

    ''' <summary>
    ''' Builds the window title from the execution mode, the version code and the EU add-on flag.
    ''' E.g. Sirio, Extended, EU gives "3DMacro Extended EU | serial user | source title". Advanced
    ''' and Shear ignore the EU flag. Other modes leave ext_str as Nothing, which concatenates as
    ''' empty. Returns the text it sets.
    ''' </summary>
    Function UpdateFormTitle(ByVal frm As Form) As String
        Dim ext_str As String = Nothing
        Dim CL_Extension As String = ""
        If model.UserInfo.EUAddOn = True Then
            CL_Extension = " EU"
        End If
        Select Case BaseMain.ExecutionMode
            Case BaseMain.ExecutionModeType.Sirio
                Select Case Me.model.UserInfo.VersionCode
                    Case VersionManagement.VersionCodeEnum.Extended
                        ext_str = " Extended" & CL_Extension
                    Case VersionManagement.VersionCodeEnum.NoReport
                        ext_str = Language.GetFromDictionary("UIConnection", "UIConnection_Msg005") & CL_Extension
                    Case VersionManagement.VersionCodeEnum.Light
                        ext_str = Language.GetFromDictionary("UIConnection", "UIConnection_Msg006") & CL_Extension
                    Case VersionManagement.VersionCodeEnum.StartUp
                        ext_str = " StartUp" & CL_Extension
                    Case VersionManagement.VersionCodeEnum.StartUpNoReport
                        ext_str = Language.GetFromDictionary("UIConnection", "UIConnection_Msg007") & CL_Extension
                    Case VersionManagement.VersionCodeEnum.Academy
                        ext_str = Language.GetFromDictionary("UIConnection", "UIConnection_Msg008") & CL_Extension
                    Case Else
                        ext_str = ""
                End Select

            Case BaseMain.ExecutionModeType.Advanced
                ext_str = " Advanced"

            Case BaseMain.ExecutionModeType.Shear
                ext_str = Language.GetFromDictionary("UIConnection", "UIConnection_Msg009")
        End Select

        If BaseMain.Demo Then
            frm.Text = "3DMacro Demo" & Language.GetFromDictionary("UIConnection", "UIConnection_Msg010") & Me.model.ModelSource.FormTitle()
        Else
            frm.Text = TitleName & ext_str & " | " & Me.model.UserInfo.SerialNo & " " & Me.model.UserInfo.UserName & " | " & Me.model.ModelSource.FormTitle()
        End If
        ' Appends the work path with underscores removed, e.g. "A_B" gives " - [AB]", or " - [00]"
        ' when the path is empty.
        If Me.model.GetOneOfUs() Then frm.Text &= If(Me.model.CurrentWorkPath <> "", " - [" & Me.model.CurrentWorkPath.Replace("_", "") & "]", " - [00]")
        Return frm.Text
    End Function

    ''' <summary>
    ''' Returns the saved file's full path, or "" when the direct save fails or the dialog is
    ''' cancelled.
    ''' </summary>
    Function xSaveModel(ByVal form As Form, Optional ByVal SaveAs As Boolean = False, Optional ByVal SuggestFileName As String = "") As String
        ' Direct save happens only for a plain Save of a model loaded from a native file; Save As
        ' or any other source opens the dialog.
        If SaveAs = False And Me.model.ModelSource.SourceType = ModelSourceInfo.ModelSourceType.NativeFile Then
            Dim fullfilename1 As String = Me.model.ModelSource.SourcePath & "\" & Me.model.ModelSource.FileName
            If Not Me.MainUISettings Is Nothing Then

                ' Backup keeps one copy: any earlier backup is deleted, then the current file is
                ' renamed to the base name plus a dictionary suffix before the fresh file is
                ' written.
                If Me.MainUISettings.AutoBackup Then
                    If My.Computer.FileSystem.FileExists(fullfilename1) Then
                        Dim filename As String = UtilBase.FileNameOnly(Me.model.ModelSource.FileName) & Language.GetFromDictionary("UIConnection", "UIConnection_Msg011")
                        Dim fullfilename2 As String = Me.model.ModelSource.SourcePath & "\" & filename
                        If My.Computer.FileSystem.FileExists(fullfilename2) Then
                            My.Computer.FileSystem.DeleteFile(fullfilename2)
                        End If
                        My.Computer.FileSystem.RenameFile(fullfilename1, filename)
                    End If
                End If
            End If

            'Lets try to save the new file
            If DataFile.xSaveToFile(Me.model, fullfilename1, True, False) Then
                Me.model.ModelModified_NeedToSave = False
                Return fullfilename1
            Else
                Return ""
            End If
        Else
            Using SaveNativeFileDialog As New SaveFileDialog
            SaveNativeFileDialog.DefaultExt = Language.GetFromDictionary("UIConnection", "UIConnection_Msg001")
            SaveNativeFileDialog.Filter = Language.GetFromDictionary("UIConnection", "UIConnection_Msg002")
            SaveNativeFileDialog.FilterIndex = 0
            SaveNativeFileDialog.Title = Language.GetFromDictionary("UIConnection", "UIConnection_Msg003")
            SaveNativeFileDialog.Tag = form
            SaveNativeFileDialog.FileName = SuggestFileName
            ' The property passed ByRef is copied back, so the suggested name gains ".tdm"; e.g.
            ' "" becomes ".tdm" and "House" becomes "House.tdm".
            CheckTDMExstension(SaveNativeFileDialog.FileName)

            Dim resp As Boolean = False
            Dim res As DialogResult
            ' The dialog reopens as long as CheckFileName reports a rejected character in a name
            ' confirmed with OK.
            Do
                res = SaveNativeFileDialog.ShowDialog(form)
                resp = CheckFileName(res, SaveNativeFileDialog.FileName)
            Loop While resp

            If res = DialogResult.OK Then
                ' The model is written only on OK; on Cancel the name is blanked so "" is
                ' returned.
                Me.SaveNativeFileDialog_FileOk(SaveNativeFileDialog)
            ElseIf res = DialogResult.Cancel Then
                SaveNativeFileDialog.FileName = ""
            End If
            Return SaveNativeFileDialog.FileName
            End Using
        End If
    End Function

    ''' <summary>
    ''' With autosave on, serializes the model to a fixed file in the user's Documents folder,
    ''' overwriting the last copy; nothing is written when the file cannot be opened.
    ''' </summary>
    Public Sub SaveBackupModel(ByVal autosave As Boolean)
        If autosave = True Then
            Dim Dfile As System.IO.FileStream = FileUtilities.BDataFileOpenWrite(UtilBase.Slashed(My.Computer.FileSystem.SpecialDirectories.MyDocuments) & "__3dmacro__.3bk")
            If Not Dfile Is Nothing Then
                Me.model.Serializer.Serialize(Dfile)
                Dfile.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' After a successful write the model is marked saved; the recent list and SetBlockNone are
    ''' updated only when MainUISettings is set.
    ''' </summary>
    Private Sub SaveNativeFileDialog_FileOk(ByVal SaveNativeFileDialog As SaveFileDialog)
        If DataFile.xSaveToFile(Me.model, SaveNativeFileDialog.FileName, True, False) Then
            Me.model.ModelModified_NeedToSave = False
            If Not Me.MainUISettings Is Nothing Then
                Me.MainUISettings.AddToRecentModels(SaveNativeFileDialog.FileName)
                Me.model.SetBlockNone(False, False)
            End If
            Dim frm As Form = CType(SaveNativeFileDialog.Tag, Form)
            ' The title is updated only when the dialog returned a file name.
            Dim nome As String = SaveNativeFileDialog.FileName
            If nome <> "" Then
                Me.model.UI.UpdateFormTitle(frm)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The result depends only on whether MouseMgr has been assigned.
    ''' </summary>
    Public Function SafeMouseMgrTest(ByVal t As Integer) As Boolean
        If MouseMgr Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' True only when the form exists, is not disposed and is visible; IsDisposed is checked before
    ''' Visible is read.
    ''' </summary>
    Public Function ResponseTableAvailable() As Boolean
        If Me.frmResponseTable Is Nothing Then
            Return False
        ElseIf Me.frmResponseTable.IsDisposed Then
            Return False
        ElseIf frmResponseTable.Visible Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Requires InitDirectX to have set the view, split container, timer and picture box. Stops
    ''' live updates, releases the previous snapshot, then either captures the DirectX view to a
    ''' bitmap in the report temp folder or leaves a dark gray box, and finally collapses the
    ''' DirectX panel.
    ''' </summary>
    Sub SetDXPassiveMode(ByVal useBitmap As Boolean)
        Me.TimerUpdates.Enabled = False
        If Not Me.PassiveModeImage Is Nothing Then
            Me.PictureBoxPassiveView.Image = Nothing
            Me.PassiveModeImage.Dispose()
            Me.PassiveModeImage = Nothing
        End If
        If useBitmap Then
            ' Messages are pumped before and after the capture so the view is drawn before
            ' GetImage and the picture box can update after.
            Application.DoEvents()
            Dim bitmapFilePath As String = BaseMain.ReportTempFolder & "PassiveModeBitmap.bmp"
            Me.PassiveModeImage = Me.DXView.GetImage(False, bitmapFilePath)
            Application.DoEvents()
            Me.PictureBoxPassiveView.Image = Me.PassiveModeImage
        Else
            Me.PassiveModeImage = Nothing
            Me.PictureBoxPassiveView.Image = Nothing
            Me.PictureBoxPassiveView.BackColor = Color.DarkGray
        End If
        Me.SplitContainerView.Panel1Collapsed = True
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Collapsing Panel2 makes the SplitContainer expand Panel1 again, undoing SetDXPassiveMode;
    ''' the form is refreshed before live updates restart.
    ''' </summary>
    Sub SetDXActiveMode()
        Me.SplitContainerView.Panel2Collapsed = True
        Me.UIForm.Refresh()
        Me.TimerUpdates.Enabled = True
    End Sub

    ''' <summary>
    ''' Both methods queue an order in MainUISettings.UIOrders rather than opening anything
    ''' directly.
    ''' </summary>
    Sub ShowProps()
        Me.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.ShowProps)
    End Sub
    Sub ShowSelectionInfo()
        Me.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.ShowSelectionProps)
    End Sub

    ''' <summary>
    ''' True only for OK with a rejected character, after showing a message naming it; e.g.
    ''' "house!.tdm" reports '!'. Return Nothing yields False for a Boolean.
    ''' </summary>
    Function CheckFileName(ByVal result As DialogResult, ByVal filename As String) As Boolean
        If result = DialogResult.OK Then
            Dim car As Char = ContainsChars(filename, "èòàùìéç°§!£$%&=@#")
            ' A Char set to Nothing is Chr(0), so this tests whether any listed character was
            ' found.
            If Not car.Equals(Nothing) Then
                Dim msg As String = "Attenzione nome del file non valido. Eliminare o sostituire il carattere speciale " & Chr(34) & CStr(car) & Chr(34) & ". "
                ShowMessage.ShowMsg(msg, 0, TitleName, False, False, -1)
                Return True
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Scans chars in order and returns the first one present in txt, not the first in txt; e.g.
    ''' txt "a&amp;b%" with '%' listed before '&amp;' returns '%'. Returns Chr(0) when none match.
    ''' </summary>
    Function ContainsChars(ByVal txt As String, ByVal chars As String) As Char
        Dim i As Integer
        For i = 0 To chars.Length - 1
            If txt.Contains(chars.Chars(i)) = True Then
                Return chars.Chars(i)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The test is a plain substring match, so ".tdm" anywhere in the name, e.g. "x.tdm.bak",
    ''' leaves it unchanged.
    ''' </summary>
    Private Sub CheckTDMExstension(ByRef filename As String)
        If filename.Contains(".tdm") = False Then
            filename &= ".tdm"
        End If
    End Sub

End Class
