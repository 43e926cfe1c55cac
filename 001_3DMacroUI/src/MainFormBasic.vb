' Connects the main form's 3D view, side panels and many menu and toolbar commands to the loaded
' model and its UI helpers. Mouse presses, moves and releases on PictureBox2 go first to
' model.UI.MouseMgr, and the form then redraws through DrawDX. Moves only trigger a redraw once
' the pointer has travelled far enough from e_prev. Most command handlers read model.Selector,
' model.UI or model.Elements, then open an editor, move the camera, change BaseMain.ExecutionMode
' or switch the ShowComputationalModel display. Two debug commands turn tab-delimited text under
' ApplicationDataFolder into paired binary index and data files.
Option Strict Off
Option Explicit On

Imports dxi
Imports res3dm
Imports _3DMCore
Imports lang3dm
Imports BaseLyr
Imports System.Math
Imports BelleLio
Imports ThemeManagementUI
Imports PushsetUI

Partial Public Class MainForm

    Inherits ThemeManagementUI.FormBase

    Private Sub PictureBox2_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles PictureBox2.MouseDoubleClick

        ' The options dialog opens on any double-click except a right-button one while the mouse
        ' manager is in mmtFst_Free mode. The plain And evaluates both operands.
        If Not (model.UI.MouseMgr.MouseMode = MouseModeManager.MouseModeType.mmtFst_Free And e.Button = Windows.Forms.MouseButtons.Right) Then


            ' A new frmViewOpt replaces whatever frmDisplayOpt held before. ShowDialog blocks the
            ' handler until the dialog is closed.
            frmDisplayOpt = New frmViewOpt
            frmDisplayOpt.Prepare(Me, 0)
            frmDisplayOpt.ShowDialog(Me)

        End If

    End Sub


    Private Sub PictureBox2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseDown

        If model.UI.MouseMgr Is Nothing Then Exit Sub
        ' The mouse manager receives the press before the format syncing below, so any selection
        ' change it makes is already in model.Selector when the checks run.
        model.UI.MouseMgr.DXMouseDown(e)

        ' While a modelling tool is active and a frame is selected, a right click copies that
        ' frame's format into CFormatInput1 and any other button clears the selection.
        If Not Modeller Is Nothing Then
            If Not Modeller.CurrentTool Is Nothing Then
                If Not model.Selector.Selection Is Nothing Then
                    If model.Selector.Selection.Type = ElementType.Frame Then
                        If e.Button = Windows.Forms.MouseButtons.Right Then
                            CFormatInput1.SetFormat(model.Selector.Selection.GetAsFrame.Format, False)
                        Else
                            model.Selector.UnselectAll()
                        End If
                    End If
                End If
                ' Order matters: for a left click on a selected frame, the selection is cleared
                ' first and then CFormatInput1 is overwritten with the tool's current format. The
                ' CType requires CurrentTool to be an mToolCreateFrame.
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    CFormatInput1.SetFormat(CType(Modeller.CurrentTool, mdlr3dm.mToolCreateFrame).CurrentFormat, False)
                End If
            End If
        End If

        ' Every press redraws, whichever branch ran.
        DrawDX()
    End Sub

    Private Sub PictureBox2_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.MouseEnter

    End Sub


    Private Sub PictureBox2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseMove

        If model Is Nothing Then Exit Sub
        If model.UI.MouseMgr Is Nothing Then Exit Sub
        If model.UI.DXView Is Nothing Then Exit Sub

        model.UI.MouseMgr.DXMouseMove(e)

        If Not Modeller Is Nothing Then
            callMouseMove(CSng(e.X), CSng(e.Y))
        End If

        ' These five commands are re-evaluated from model.Overlimits on every mouse move, so their
        ' enabled state follows the model without a separate notification.
        SaveToolStripButton.Enabled = Not model.Overlimits
        SaveToolStripMenuItem.Enabled = Not model.Overlimits
        SaveAsToolStripMenuItem.Enabled = Not model.Overlimits
        ToolStripButton3.Enabled = Not model.Overlimits
        EseguiAnalisiToolStripMenuItem.Enabled = Not model.Overlimits

        ' Redraw throttle. The squared pixel distance from the last drawn point is compared with
        ' tol. Example: e_prev (100,100), e (103,104) gives 9+16=25; if tol were 30, no redraw
        ' happens and e_prev stays put, so small moves add up until the pointer is far enough from
        ' the last drawn point.
        If Not e_prev Is Nothing Then
            If ((e_prev.X - e.X) ^ 2) + ((e_prev.Y - e.Y) ^ 2) < tol Then
                ' not enough in-out to update pictureboxdx
            Else
                e_prev = e
                DrawDX()
            End If
        Else
            ' The first move after e_prev is unset always redraws and sets the reference point.
            e_prev = e
            DrawDX()
        End If

    End Sub

    Private Sub PictureBox2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseUp

        If model Is Nothing Then Exit Sub
        If model.UI.MouseMgr Is Nothing Then Exit Sub
        If model.UI.DXView Is Nothing Then Exit Sub

        ' Release only informs the mouse manager; unlike the press, it does not call DrawDX.
        model.UI.MouseMgr.DXMouseUp(e)
    End Sub

    ''' <summary>
    ''' Routes a wheel delta by screen position. Over PictureBox2 it zooms through DXMouseWheel,
    ''' redraws and returns True. Over a visible GBox1 it scrolls that panel and returns True. Over
    ''' TreeView1 or CGraph1 it only gives focus and returns False, as it does everywhere else. The
    ''' first matching area wins.
    ''' </summary>
    Public Function TryMouseWheelZoom(ByVal delta As Integer) As Boolean

        Dim minx, maxx, miny, maxy As Single
        Dim punto As System.Drawing.Point

        Dim from_center_x, from_center_y As Single
        Dim to_center_x, to_center_y As Single


        If model Is Nothing Then Return False
        If model.UI.MouseMgr Is Nothing Then Return False
        If model.UI.DXView Is Nothing Then Return False

        Dim mousex, mousey As Single

        ' Form.MousePosition is in screen coordinates, so each control's client origin is
        ' converted with PointToScreen before comparing.
        mousex = Form.MousePosition.X
        mousey = Form.MousePosition.Y

        punto = PictureBox2.PointToScreen(New Point(0, 0))
        minx = punto.X
        miny = punto.Y

        maxx = punto.X + (PictureBox2.ClientRectangle.Width)
        maxy = punto.Y + (PictureBox2.ClientRectangle.Height)

        ' The bounds are strict, so a pointer exactly on the left or top edge counts as outside.
        ' Example: origin (200,150) and client size 800x600 accept x 201..999 and y 151..749. A
        ' pointer at (500,400) becomes client point (300,250) for DXMouseWheel.
        If mousex > minx And mousex < maxx And
           mousey > miny And mousey < maxy Then
            Dim picpos As Point = PictureBox2.PointToClient(New Point(CType(mousex, Integer), CType(mousey, Integer)))
            model.UI.MouseMgr.DXMouseWheel(CType(picpos.X, Single), CType(picpos.Y, Single), delta)
            DrawDX()
            Return True
        End If

        ' Hidden panels are skipped, so a wheel over a collapsed GBox1 falls through to the later
        ' checks.
        If GBox1.Visible Then
            punto = GBox1.PointToScreen(New Point(0, 0))
            minx = punto.X
            miny = punto.Y

            maxx = punto.X + GBox1.ClientRectangle.Width
            maxy = punto.Y + GBox1.ClientRectangle.Height

            If mousex > minx And mousex < maxx And
               mousey > miny And mousey < maxy Then
                GBox1.ScrollMouseWheel(delta)
                Return True
            End If
        End If

        If TreeView1.Visible Then
            punto = TreeView1.PointToScreen(New Point(0, 0))
            minx = punto.X
            miny = punto.Y

            maxx = punto.X + TreeView1.ClientRectangle.Width
            maxy = punto.Y + TreeView1.ClientRectangle.Height

            If mousex > minx And mousex < maxx And
               mousey > miny And mousey < maxy Then
                ' Focus is moved only when missing. The wheel is still reported as unhandled.
                If TreeView1.Focused = False Then TreeView1.Focus()

                Return False
            End If
        End If

        If CGraph1.Visible Then
            punto = CGraph1.PointToScreen(New Point(0, 0))
            minx = punto.X
            miny = punto.Y

            maxx = punto.X + CGraph1.ClientRectangle.Width
            maxy = punto.Y + CGraph1.ClientRectangle.Height

            If mousex > minx And mousex < maxx And
               mousey > miny And mousey < maxy Then
                If CGraph1.Focused = False Then CGraph1.Focus()

                Return False
            End If
        End If

        ' Outside every listed area, the wheel is not consumed.
        Return False
    End Function

    Private Sub ToolStripMenuItem20_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem20.Click
        Dim frm As New frmWeight
        frm.Prepare(model)
        ' The weight form is shown modeless and owned by this form, so this handler returns at
        ' once.
        frm.Show(Me)
    End Sub

    'DEFINISCI
    Private Sub DefinisciToolStripMenuItem_Click(targetSender As Object, e As EventArgs) Handles DefinisciToolStripMenuItem.Click
        ' The wind-load and earth-pressure items follow model.OffControlForEC each time this menu
        ' is clicked. The reinforcement dropdown is always enabled.
        RinforziToolStripMenuItems.DropDown.Enabled = True
        CaricoDaVentoToolStripMenuItem.Enabled = Not model.OffControlForEC
        SpinteDelleTerreToolStripMenuItem.Enabled = Not model.OffControlForEC
    End Sub

    Private Sub ToolStripMenuItem24_Click(targetSender As Object, e As EventArgs) Handles ToolStripMenuItem24.Click
        SchedaDiSintesiDellaVerificaRalsalixToolStripMenuItem.Enabled = Not model.OffControlForEC
    End Sub


    Private Sub FormatoToolStripMenuItem_Click(targetSender As Object, e As EventArgs) Handles FormatoToolStripMenuItem.Click
        ' The frame-format repository is rebuilt before being passed to the editor. The edited
        ' format is the current selection's, read through GetAsFrame, so a selection must exist.
        FormatRepositories.ctorRepository()

        Dim fmt As _3DMCore.FrameTemplate
        fmt = model.Selector.Selection.GetAsFrame.Format

        Dim frmEdit As New frmEditTemplates

        frmEdit.PrepareElements(model, FormatRepositories, model.UI.UISettings, 0)
        frmEdit.SwitchTo(fmt)
        frmEdit.ShowDialog(Me)

    End Sub

    Private Sub EditaFormatoToolStripMenuItem_Click(targetSender As Object, e As EventArgs) Handles EditaFormatoToolStripMenuItem.Click
        ' Same sequence as the frame-format editor, but it reads the selected panel's format. The
        ' CType requires that format to be a MasonryWallTemplate.
        FormatRepositories.ctorRepository()

        Dim fmt As MasonryWallTemplate

        fmt = CType(model.Selector.Selection.GetAsPanel.Format, MasonryWallTemplate)

        Dim frmEdit As New frmEditTemplates

        frmEdit.PrepareElements(model, FormatRepositories, model.UI.UISettings, 0)
        frmEdit.SwitchTo(fmt)
        frmEdit.ShowDialog(Me)

    End Sub
    Private Sub ManualeUtenteToolStripMenuItem_Click(targetSender As Object, e As EventArgs) Handles ManualeUtenteToolStripMenuItem.Click
        ' Each manual command calls GBox1.GroupStateChanged before opening its manual, always with
        ' argument 1.
        GBox1.GroupStateChanged()
        BaseMain.ShowUserManual(1)
    End Sub
    Private Sub ManualeTeoricoToolStripMenuItem_Click(targetSender As Object, e As EventArgs) Handles ManualeTeoricoToolStripMenuItem.Click
        GBox1.GroupStateChanged()
        BaseMain.ShowTeoricoManual(1)
    End Sub
    Private Sub ManualeUtenteModuloGeotecnicoToolStripMenuItem_Click(targetSender As Object, e As EventArgs) Handles ManualeUtenteModuloGeotecnicoToolStripMenuItem.Click
        GBox1.GroupStateChanged()
        BaseMain.ShowUserManualGeo(1)
    End Sub

    Private Sub ManualeTeoricoModuloGeotecnicoToolStripMenuItem_Click(targetSender As Object, e As EventArgs) Handles ManualeTeoricoModuloGeotecnicoToolStripMenuItem.Click
        GBox1.GroupStateChanged()
        BaseMain.ShowTeoricoManualGeo(1)
    End Sub

    Private Sub ContentsToolStripMenuItem_Click(targetSender As Object, e As EventArgs) Handles ContentsToolStripMenuItem.Click
        ' The develop-mode offer appears only outside demo mode, when UserInfo.OneOfUs is set and
        ' the mode is not already develop. Only a Yes answer switches the mode and refreshes the
        ' controls.
        If Not BaseMain.Demo AndAlso (UserInfo.OneOfUs And BaseMain.ExecutionMode <> BaseMain.ExecutionModeType.develop) Then
            If ShowMsg(
                 Language.GetFromDictionary("MainForm", "MainForm_Msg024"),
                 MsgBoxStyle.YesNo,
                Language.GetFromDictionary("MainForm", "MainForm_Msg025"), False, False, -1) = MsgBoxResult.Yes Then
                BaseMain.ExecutionMode = BaseMain.ExecutionModeType.develop
                ' set menu items
                UpdateControlsForExecutionMode()
            End If
        End If

    End Sub

    Private Sub ToolStripButton51_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton51.Click, SbloccaModelloToolStripMenuItem.Click
        ' The toolbar button and the unlock menu item share this handler. The item that also
        ' deletes results passes True instead.
        AskToUnlockModel(False)
    End Sub

    Private Sub SbloccaECancellaTuttiIRisultatiToolStripMenuItem_Click(targetSender As Object, e As EventArgs) Handles SbloccaECancellaTuttiIRisultatiToolStripMenuItem.Click
        AskToUnlockModel(True)
    End Sub

    Private Sub ToolStripButton41_Click(sender As Object, e As EventArgs) Handles ToolStripButton41.Click
        ' Hiding needs exactly one selected element, and it must be a simple or compound body.
        ' Each failure shows its own message and stops.
        If model.Selector.MultipleSelection.Count <> 1 Then
            CustomBoxMsgs("MainForm_solai2", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        ElseIf model.Selector.Selection.Type <> ElementType.SimpleBody _
            And model.Selector.Selection.Type <> ElementType.CompoundBody Then
            CustomBoxMsgs("IT_MainForm_solai2", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If

        If model.Selector.Selection.Type = ElementType.CompoundBody Then
            model.Selector.Selection.GetAsCompoundBody.Hide = True
        Else
            model.Selector.Selection.GetAsSimpleBody.Hide = True
        End If
        ' The selection is cleared after the body is hidden. The tree view and info panel are then
        ' refreshed to match before RigeneraTutto rebuilds the display.
        model.Selector.UnselectAll()
        model.Drawer.ShowSelectionOnTreeView()
        model.UI.ShowSelectionInfo()
        RigeneraTutto(False, True)
    End Sub

    Private Sub ToolStripSplitButton2_ButtonClick(sender As Object, e As EventArgs) Handles ToolStripSplitButton2.ButtonClick

        ' Material editors rebuild only the materials repository (ctorRepMaterials), not the
        ' format repository used by the template editors.
        FormatRepositories.ctorRepMaterials()

        Dim frmEdit As New frmEditTemplates

        frmEdit.PrepareMaterialsMasonry(model, FormatRepositories, model.UI.UISettings)
        frmEdit.ShowDialog(Me)

    End Sub

    Private Sub AltriMaterialiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AltriMaterialiToolStripMenuItem.Click
        FormatRepositories.ctorRepMaterials()

        Dim frmEdit As New frmEditTemplates

        ' Same as the masonry materials editor, but prepared for frame materials.
        frmEdit.PrepareMaterialsFrame(model, FormatRepositories, model.UI.UISettings)
        frmEdit.ShowDialog(Me)

    End Sub


    Private Sub ToolStripButton53_Click(sender As Object, e As EventArgs) Handles ToolStripButton53.Click
        OpenReportDocX()
    End Sub

    Private Sub ApriModelloPerIlDefaultToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ApriModelloPerIlDefaultToolStripMenuItem.Click
        Dim dflt_model As String = "C:\Users\3DMacro\Documents\Modelli 3DMacro\utente\ultimo modello.tdm"

        ' The InputBox is pre-filled with a default path. Cancel or an emptied box returns an
        ' empty string, and then nothing is loaded.
        dflt_model = InputBox(
            Language.GetFromDictionary("MainForm", "MainForm_Msg026"),
            Language.GetFromDictionary("MainForm", "MainForm_Msg027"),
            dflt_model)
        If dflt_model <> "" Then LoadNativeFile(dflt_model)

    End Sub

    Private Sub VistaAssonometricaStandardToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VistaAssonometricaStandardToolStripMenuItem.Click
        ' Every standard view uses the same order: PrepareToMove, SetStandard with the view
        ' number, zoom_all_nomoving to fit the model, then MoveNow to apply.
        model.UI.Camera.PrepareToMove()
        model.UI.Camera.SetStandard(1)
        model.UI.Camera.zoom_all_nomoving()
        model.UI.Camera.MoveNow()
    End Sub

    Private Sub VistaAssonometricaStardard2ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VistaAssonometricaStardard2ToolStripMenuItem.Click
        model.UI.Camera.PrepareToMove()
        model.UI.Camera.SetStandard(2)
        model.UI.Camera.zoom_all_nomoving()
        model.UI.Camera.MoveNow()
    End Sub

    Private Sub VistaAssonometricaStandard3ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        model.UI.Camera.PrepareToMove()
        model.UI.Camera.SetStandard(3)
        model.UI.Camera.zoom_all_nomoving()
        model.UI.Camera.MoveNow()
    End Sub

    Private Sub VistaAssonoToolStripMenuItem_Click(sender As Object, e As EventArgs)
        model.UI.Camera.PrepareToMove()
        model.UI.Camera.SetStandard(5)
        model.UI.Camera.zoom_all_nomoving()
        model.UI.Camera.MoveNow()
    End Sub

    Private Sub RigidoCompostoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RigidoCompostoToolStripMenuItem.Click
        ' From a selected simple body, this selects the compound body that owns it (.CBody) in
        ' single-selection mode, replacing the current selection. With any other selection it does
        ' nothing.
        If Not model.Selector.Selection Is Nothing AndAlso model.Selector.Selection.Type = ElementType.SimpleBody Then
            With CType(model.Selector.Selection, SimpleBody)
                model.Selector.SelectCompoundBody(.CBody, ModelSelector.SelectionModeType.SingleSelection)
                model.Drawer.ShowSelectionOnTreeView()
                model.UI.ShowSelectionInfo()
                Me.Refresh()
            End With
        End If

    End Sub


    Private Sub tmrDongle_Tick(sender As Object, e As EventArgs) Handles tmrDongle.Tick
        ' Each tick runs the dongle check only while BaseMain.StartDongleCheck is set.
        If BaseMain.StartDongleCheck Then DoDongleCheck()
    End Sub

    Private Sub ModelloComputaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ModelloComputaToolStripMenuItem.Click
        ShowComputationalModel = True
        Me.Refresh()
    End Sub

    Private Sub ElaboraModelloGeometricoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ElaboraModelloGeometricoToolStripMenuItem.Click
        ' Before the geometric view is shown, the geometric model is rebuilt with
        ' UpdateGeometricModel. The computational view only sets the flag and repaints.
        ShowComputationalModel = False
        model.UpdateGeometricModel(False, False, "", False)
        Me.Refresh()
    End Sub


    ' debug
    Private Sub SalvaModelloPerIlDebugToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SalvaModelloPerIlDebugToolStripMenuItem.Click
        ' Writes the current model to a fixed debug file, with both boolean options set.
        DataFile.xSaveToFile(model, "C:\Users\utente\Documents\3DMacro modelli\debug.tdb", True, True)
    End Sub

    ''' <summary>
    ''' Opens the autosave.3bk that tmrAutoSave_Tick writes in the folder of a model with a file of
    ''' its own. Where there is none, the autosave's message is shown and the model stays as it is
    ''' (LoadNativeFile replaces it before it reads the file).
    ''' </summary>
    Private Sub RecuperaBackupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RecuperaBackupToolStripMenuItem.Click
        Dim Path As String = AutoSavePath()
        ' AutoSavePath may return Nothing. AndAlso prevents FileExists from being called with it.
        If Path IsNot Nothing AndAlso My.Computer.FileSystem.FileExists(Path) Then
            LoadNativeFile(Path)
        Else
            CustomBoxMsgs("MainForm_autosave", MsgBoxStyle.Information, "3DMacro")
        End If
    End Sub

    ''' <summary>
    ''' For each tab-delimited row, writes to the index file an Integer length followed by the text
    ''' of column 1, and to the data file the Integer value of column 4. Example: a 6-character
    ''' column 1 adds the Integer 6 and then 6 characters to the index.
    ''' </summary>
    Private Sub ProcessaZoneSimsicheDM2005ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProcessaZoneSimsicheDM2005ToolStripMenuItem.Click

        Dim idxFileN As Integer = 1 'File Number
        Dim dataFileN As Integer = 2 'File Number
        Dim lenI As Integer
        Dim zoneS As String
        Dim zoneI As Integer
        ' File numbers 1 and 2 are fixed, and both files are opened in Binary mode, so every
        ' FilePut appends at the current position.
        FileOpen(idxFileN, BaseMain.ApplicationDataFolder + "res\geo\zidx.dat", OpenMode.Binary) ' Open file.
        FileOpen(dataFileN, BaseMain.ApplicationDataFolder + "res\geo\zdata.dat", OpenMode.Binary) ' Open file.

        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(BaseMain.ApplicationDataFolder + "src\geo\z.txt")
            MyReader.TextFieldType = FileIO.FieldType.Delimited
            MyReader.SetDelimiters(vbTab)
            Dim currentRow As String()
            ' Loop through all fields in the file.
            While Not MyReader.EndOfData
                currentRow = MyReader.ReadFields()
                ' Process current row here.
                zoneS = currentRow(1)
                ' Val stops at the first non-numeric character and returns 0 for text with no
                ' leading number. Its Double result is converted to Integer under Option Strict
                ' Off.
                zoneI = Val(currentRow(4))
                lenI = Len(zoneS)
                FilePut(idxFileN, lenI)
                FilePut(idxFileN, zoneS, , False)
                FilePut(dataFileN, zoneI)

            End While
        End Using
        ' A zero length after the last entry closes the index. The data file is closed first, then
        ' the index.
        FilePut(idxFileN, 0)
        FileClose(dataFileN)
        FileClose(idxFileN)
        CustomBoxMsgs("MainForm_end", MsgBoxStyle.OkOnly, "3DMacro")
    End Sub

    Private Sub ProcessaZoneRalsalixDM2008ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProcessaZoneRalsalixDM2008ToolStripMenuItem.Click
        Dim regione As Integer
        ' ridx holds the names of the source text files, selected by regione.
        Dim ridx As String() = {"abr", "bas", "cal", "cam", "emi", "fri", "laz", "lig", "lom", "mar", "mol", "pie", "pug", "sar", "sic", "tos", "tre", "umb", "val", "ven"}

        Dim idxFileN As Integer = 1 'File Number
        Dim dataFileN As Integer = 2 'File Number
        Dim lenI As Integer
        Dim zoneS As String
        Dim zona1, zona2 As Integer

        ' Only the region at index 7 is processed per run. Output names use regione+1 padded to
        ' two digits: Str(8) gives " 8", Trim gives "8", and Right("008",2) gives "08", so the
        ' files are r08_idx.dat and r08_zone.dat, read from src\geo\lig.txt.
        regione = 7

        FileOpen(idxFileN, BaseMain.ApplicationDataFolder + "res\geo\r" + Strings.Right("00" + Trim(Str(regione + 1)), 2) + "_idx.dat", OpenMode.Binary) ' Open file.
        FileOpen(dataFileN, BaseMain.ApplicationDataFolder + "res\geo\r" + Strings.Right("00" + Trim(Str(regione + 1)), 2) + "_zone.dat", OpenMode.Binary) ' Open file.

        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(BaseMain.ApplicationDataFolder + "src\geo\" + ridx(regione) + ".txt")
            MyReader.TextFieldType = FileIO.FieldType.Delimited
            MyReader.SetDelimiters(vbTab)
            Dim currentRow As String()
            ' Loop through all fields in the file.
            While Not MyReader.EndOfData
                currentRow = MyReader.ReadFields()
                ' Process current row here.
                zoneS = currentRow(0) + " " + currentRow(1)
                ' Under Option Strict Off the string converts implicitly. Unlike Val, non-numeric
                ' text raises an InvalidCastException here.
                zona1 = currentRow(2)
                zona2 = currentRow(3)

                lenI = Len(zoneS)
                FilePut(idxFileN, lenI)
                FilePut(idxFileN, zoneS, , False)
                FilePut(dataFileN, zona1)
                FilePut(dataFileN, zona2)

            End While
        End Using
        ' The same zero-length terminator is written as in the seismic-zone conversion.
        FilePut(idxFileN, 0)
        FileClose(dataFileN)
        FileClose(idxFileN)


    End Sub

    Private Sub UtenteNormaleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UtenteNormaleToolStripMenuItem.Click
        ' Each mode command sets BaseMain.ExecutionMode and then calls
        ' UpdateControlsForExecutionMode to refresh the controls.
        BaseMain.ExecutionMode = BaseMain.ExecutionModeType.normal
        ' set menu items
        UpdateControlsForExecutionMode()
    End Sub

    Private Sub UtenteAvanzatoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UtenteAvanzatoToolStripMenuItem.Click
        BaseMain.ExecutionMode = BaseMain.ExecutionModeType.advanced
        ' set menu items
        UpdateControlsForExecutionMode()
    End Sub

    Private Sub DeveloperToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeveloperToolStripMenuItem.Click
        BaseMain.ExecutionMode = BaseMain.ExecutionModeType.develop
        ' set menu items
        UpdateControlsForExecutionMode()
    End Sub

    Private Sub ModalitàNormalToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ModalitàNormalToolStripMenuItem.Click
        ' When the mode menu is clicked, the check marks are recomputed so exactly one matches the
        ' current BaseMain.ExecutionMode.
        UtenteNormaleToolStripMenuItem.Checked = (BaseMain.ExecutionMode = BaseMain.ExecutionModeType.normal)
        UtenteAvanzatoToolStripMenuItem.Checked = (BaseMain.ExecutionMode = BaseMain.ExecutionModeType.advanced)
        DeveloperToolStripMenuItem.Checked = (BaseMain.ExecutionMode = BaseMain.ExecutionModeType.develop)
    End Sub

    Private Sub ControllaNodiMeshDeiSolaiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ControllaNodiMeshDeiSolaiToolStripMenuItem.Click
        ' The check runs on any answer except No.
        If ShowMsg(
            Language.GetFromDictionary("MainForm", "MainForm_Msg042"),
            MsgBoxStyle.YesNo + MsgBoxStyle.Question,
            Language.GetFromDictionary("MainForm", "MainForm_Msg043"), False, False, -1) <> MsgBoxResult.No Then

            ' Only WallCollection(0) is walked. For each simple body, edges are indexed 0 to
            ' nNodes-1, and edges with no MeshNodes are skipped.
            For Each wcb As CompoundBody In model.Elements.Walls.WallCollection(0).Elements.CBodies
                For Each wsb As SimpleBody In wcb.Elements
                    For iEdge As Integer = 0 To wsb.nNodes - 1
                        If wsb.Edge(iEdge).MeshNodes.Count > 0 Then
                            Dim mnNode0_1 As Node = wsb.Edge(iEdge).ComputationalMeshNodes.NodeCollection(0)
                            Dim mnNode0_2 As Node = wsb.Edge(iEdge).ComputationalNode0
                            Dim mnNode0_3 As Node = wsb.Edge(iEdge).ComputationalMeshNodes.NodeCollection(0)
                            Dim mnNode0_4 As Node = wsb.Edge(iEdge).ComputationalNode1

                            wsb.Edge(iEdge).ComputationalMeshNodes.NodeCollection(0).GetAsVector3F.IsEqual(wsb.Edge(iEdge).ComputationalNode0.GetAsVector3F, 0.1)
                            wsb.Edge(iEdge).ComputationalMeshNodes.NodeCollection(0).GetAsVector3F.IsEqual(wsb.Edge(iEdge).ComputationalNode1.GetAsVector3F, 0.1)


                            ' Starting at m=1 pairs each computational mesh node with its
                            ' predecessor m-1 and with both end nodes, using tolerance 0.1.
                            For m As Integer = 1 To wsb.Edge(iEdge).ComputationalMeshNodes.Count - 1
                                Dim mNodem_1 As Node = wsb.Edge(iEdge).ComputationalMeshNodes.NodeCollection(m)
                                Dim mNodem_2 As Node = wsb.Edge(iEdge).ComputationalMeshNodes.NodeCollection(m - 1)
                                Dim mNodem_3 As Node = wsb.Edge(iEdge).ComputationalMeshNodes.NodeCollection(m)
                                Dim mNodem_4 As Node = wsb.Edge(iEdge).ComputationalNode0
                                Dim mNodem_5 As Node = wsb.Edge(iEdge).ComputationalMeshNodes.NodeCollection(m)
                                Dim mNodem_6 As Node = wsb.Edge(iEdge).ComputationalNode1

                                wsb.Edge(iEdge).ComputationalMeshNodes.NodeCollection(m).GetAsVector3F.IsEqual(wsb.Edge(iEdge).ComputationalMeshNodes.NodeCollection(m - 1).GetAsVector3F, 0.1)
                                wsb.Edge(iEdge).ComputationalMeshNodes.NodeCollection(m).GetAsVector3F.IsEqual(wsb.Edge(iEdge).ComputationalNode0.GetAsVector3F, 0.1)
                                wsb.Edge(iEdge).ComputationalMeshNodes.NodeCollection(m).GetAsVector3F.IsEqual(wsb.Edge(iEdge).ComputationalNode1.GetAsVector3F, 0.1)
                            Next
                        End If
                    Next
                Next

            Next

            ' The completion message appears once the whole walk is done.
            ShowMsg(
                 Language.GetFromDictionary("MainForm", "MainForm_Msg044"),
                 MsgBoxStyle.Information,
                  "3DMacro", False, False, -1)

        End If

    End Sub

    Private Sub RipulisciLineeGuidaWBToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RipulisciLineeGuidaWBToolStripMenuItem.Click
        ' The prompt starts with the trimmed guideline count. Only Yes clears
        ' model.Elements.WBGuidelines.
        If ShowMsg(
            "Sono presenti " + Trim(Str(model.Elements.WBGuidelines.Count)) _
            + Language.GetFromDictionary("MainForm", "MainForm_Msg045"),
            MsgBoxStyle.YesNo,
            "3DMacro - Debug", False, False, -1) = MsgBoxResult.Yes Then
            model.Elements.WBGuidelines.Clear()
        End If
    End Sub


    Private Sub AnalisiToolStripMenuItem2_Click(targetSender As Object, e As EventArgs) Handles AnalisiToolStripMenuItem2.Click
        Dim frm As New frmAUPushoverSet
        ' The pushover set form is prepared with False and shown through ShowDialoger.
        frm.Prepare(model, False)
        ShowDialoger(frm)
    End Sub

    Private Sub ToolStripMenuItem19_Click(targetSender As Object, e As EventArgs) Handles ToolStripMenuItem19.Click
        ToggleShowComputationalModel()
    End Sub

    Private Sub ToolStripButton6_Click_1(targetSender As Object, e As EventArgs) Handles ToolStripButton6.Click
        ShowVulnerabilityList()
    End Sub

    Private Sub ContattaciToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContattaciToolStripMenuItem.Click
        ' Process.Start with a web address opens it through the shell's default handler.
        System.Diagnostics.Process.Start("https://www.vendor.example/supporto")
    End Sub

    Private Sub NumericUpDown1_ValueChanged(targetSender As Object, e As EventArgs) Handles NumericUpDown1.ValueChanged
        ' DefScale is mirrored into model.ViewOptions.DefScaleTotal only when a model and its view
        ' options exist. The scale is then applied.
        DefScale = CSng(NumericUpDown1.Value)
        If Not model Is Nothing AndAlso Not model.ViewOptions Is Nothing Then model.ViewOptions.DefScaleTotal = DefScale
        ApplyDeformedScale()
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(targetSender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedIndex = 1 Then
            ' Assigning Value raises ValueChanged when it differs, which reapplies the deformed
            ' scale. Tab 1 always shows the computational model.
            NumericUpDown1.Value = CDec(DefScale)
            If Not ShowComputationalModel Then
                ToggleShowComputationalModel()
                ' The flag is set explicitly after the toggle on this branch. When leaving tab 1,
                ' the toggle alone switches back to the geometric model.
                ShowComputationalModel = True
                If model.NeedsComputationalUpdating Then
                End If
            End If
        ElseIf ShowComputationalModel Then
            ToggleShowComputationalModel() ' switch to geometric model
        End If

    End Sub

    Private Sub Button1_Click(targetSender As Object, e As EventArgs) Handles Button1.Click
        ApplyDeformedScale()
    End Sub

    Private Sub ToolStripButton55_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton55.Click
        ToggleShowComputationalModel()
    End Sub

    Private Sub RispostaDellelementoSelezionatoToolStripMenuItem_Click(targetSender As Object, e As EventArgs) Handles RispostaDellelementoSelezionatoToolStripMenuItem.Click
        ShowElementResponse()
    End Sub

    Private Sub RisposToolStripMenuItem_Click(targetSender As Object, e As EventArgs) Handles RisposToolStripMenuItem.Click
        ShowElementResponse()
    End Sub

    Private Sub CGraph1_MouseDown(targetSender As Object, e As MouseEventArgs) Handles CGraph1.MouseDown
        ' The graph index is zero-based and the slider one-based, so index 0 maps to slider value
        ' 1. A value outside the TrackBar's Minimum..Maximum makes the assignment throw.
        Dim idx As Integer = CGraph1.FindXCurrentIndex(0)
        CGraph1.SetCurrentPoint(idx, 0)
        StepSlider2.TrackBar1.Value = idx + 1
    End Sub

    Private Sub CGraphDyn_MouseDown(targetSender As Object, e As MouseEventArgs) Handles CGraphDyn.MouseDown
        ' Same mapping as CGraph1, applied to the dynamic graph.
        Dim idx As Integer = CGraphDyn.FindXCurrentIndex(0)
        CGraphDyn.SetCurrentPoint(idx, 0)
        StepSlider2.TrackBar1.Value = idx + 1
    End Sub

    Private Sub InformazioniSullacquistToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InformazioniSullacquistToolStripMenuItem.Click


        ' The purchase information page opens from this menu item and also from
        ' ToolStripStatusLabel7.
        System.Diagnostics.Process.Start("https://www.vendor.example/software/3dmacro/")
    End Sub

    Private Sub ToolStripStatusLabel7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripStatusLabel7.Click
        System.Diagnostics.Process.Start("https://www.vendor.example/software/3dmacro/")
    End Sub

    Private Sub ToolStripMenuItem10_Click_1(targetSender As Object, e As EventArgs) Handles ToolStripMenuItem10.Click
        ' The styles are summed and cast back to MsgBoxStyle. Only Yes removes the files.
        If CustomBoxMsgs("MainForm_eraseall", CType(MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.Critical, MsgBoxStyle), "3DMacro") = MsgBoxResult.Yes Then
            RemoveAllFiles()
        End If
    End Sub

    Private Sub ToolStripMenuItem14_Click(targetSender As Object, e As EventArgs) Handles ToolStripMenuItem14.Click, Button2.Click
        ' The menu item and Button2 share this handler.
        ShowLegend()
    End Sub

    ''' <summary>
    ''' The legend is refreshed only when the form exists, is not disposed and is visible. AndAlso
    ''' keeps IsDisposed from being read on Nothing. With no declared type, the function returns
    ''' Object, and Nothing here.
    ''' </summary>
    Public Function UpdateLegend()
        If Not frmLegend Is Nothing AndAlso Not frmLegend.IsDisposed AndAlso frmLegend.Visible Then
            frmLegend.UpdateLegend()
        End If
    End Function

    Private Sub InformazioniSulleDimensioniToolStripMenuItem_Click(sender As Object, e As EventArgs)
        ' The dimensional information dialog is prepared with the model and shown modally.
        Dim frm As New frmDimensionalInfo
        frm.Prepare(model)
        frm.ShowDialog(Me)
    End Sub


End Class
