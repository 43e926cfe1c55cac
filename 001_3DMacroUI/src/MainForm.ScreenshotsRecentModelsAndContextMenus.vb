' Handles part of the main window's user interface: the live coordinate readout, panel toggles,
' screenshots, the recent-models and saved-views menus, camera presets, maintenance commands, the
' context menus for frames, floors and ground restraints, and the materials editors. Most handlers
' act on the form's current `model` and its `Selector.Selection`, so a context menu is only
' meaningful when the selection holds an element of the matching kind. Several menus are rebuilt
' from scratch each time they open. Their generated items are wired to shared handlers such as
' `evtRecentModel`, `evtSavedView` and `evtFrameLoadSpan`, which read back each item's `Text` or
' `Tag`.
Imports _3DMCore
Imports lang3dm
Imports ModelManagement
Imports BaseLyr
Imports _3DMCore.FormatRepositories
Imports _3DMCore.UINodeSnapManager
Imports System.Windows.Forms
Imports System.Drawing
Imports ThemeManagementUI

Partial Public Class MainForm
    Inherits ThemeManagementUI.FormBase

#Region "FUNZIONI"

    ''' <summary>
    ''' Converts a screen position into world coordinates for the three readout text boxes. If a
    ''' snap is highlighted, its point replaces the unprojected one, so the boxes show the snapped
    ''' location rather than the raw cursor position.
    ''' </summary>
    Public Sub callMouseMove(ByVal XMouse As Single, ByVal YMouse As Single)

        Dim xm As Single
        Dim ym As Single
        Dim zm As Single

        ' Unproject fills xm, ym and zm by reference, using a fixed depth value of 0.5, so these
        ' values are the fallback when no snap applies.
        Modeller.DxView.Unproject(XMouse, YMouse, 0.5, xm, ym, zm)

        If Not (Modeller.SnapsManager Is Nothing) Then
            ' The snap manager is given the mouse position before HighlightedSnap is read, so the
            ' highlight reflects this move and not the previous one.
            Modeller.SnapsManager.MouseMove(XMouse, YMouse)

            If Not Modeller.SnapsManager.HighlightedSnap Is Nothing Then
                xm = Modeller.SnapsManager.HighlightedSnap.Point.x
                ym = Modeller.SnapsManager.HighlightedSnap.Point.y
                zm = Modeller.SnapsManager.HighlightedSnap.Point.z
            End If
        End If

        ' Each coordinate is formatted with the shared standard format and trimmed before display.
        TextBox1.Text = Trim(UtilBase.FormatStd(xm))
        TextBox2.Text = Trim(UtilBase.FormatStd(ym))
        TextBox3.Text = Trim(UtilBase.FormatStd(zm))

    End Sub

    ''' <summary>
    ''' A true value expands Panel1 of both splitters and collapses the left splitter's Panel2.
    ''' False does the reverse, so exactly one of the left splitter's two panels is collapsed after
    ''' each call.
    ''' </summary>
    Public Sub ShowHide3DControl(ByVal show As Boolean)

        SplitContainerMain.Panel1Collapsed = Not show
        SplitContainerLeft.Panel1Collapsed = Not show
        SplitContainerLeft.Panel2Collapsed = show

    End Sub

    ''' <summary>
    ''' Shared click handler for the load-span items built in ContextMenuStripFrame_Opening, where
    ''' each item's Tag holds its LoadSpan. Clicking a checked item removes the load from the
    ''' selected frame. Clicking an unchecked one assigns that item's LoadSpan, replacing any
    ''' previous load. The item is not checked here; the check marks are recomputed from the frame's
    ''' Load the next time the menu opens.
    ''' </summary>
    Public Sub ClickOnFrameLoadSpan(ByVal sender As System.Object, ByVal e As System.EventArgs)

        With CType(sender, ToolStripMenuItem)
            If .Checked Then
                .Checked = False
                model.Selector.Selection.GetAsFrame.Load = Nothing
            Else
                model.Selector.Selection.GetAsFrame.Load = sender.tag
            End If
        End With

        ' The model is regenerated before the property box is refreshed, so the box shows the
        ' frame after the load change has been applied.
        Me.RigeneraTutto(False, True)
        Me.UpdatePropertyBoxForElement(model.Selector.Selection.GetAsFrame) 'da aggiornare

    End Sub


    ''' <summary>
    ''' Pushes every grid line into the snap system through the modeller, and does nothing when no
    ''' modeller exists yet.
    ''' </summary>
    Private Sub UpDateSnapFromGridLine()

        Dim c As dxi.GridLine3D

        If Not Modeller Is Nothing Then
            For Each c In Modeller.GridLines
                Modeller.UpDateSnapFromGridLine(c)
            Next
        End If

    End Sub

    Private Sub EliminaElementoSelezionato()

    End Sub


#End Region

#Region "APPEARANCE UI"

    Private Sub ToolStripStatusLabel5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripStatusLabel5.Click
        ' Expands the second panel of SplitContainer1; ToolStripButton47 collapses it again.
        SplitContainer1.Panel2Collapsed = False
    End Sub

    Private Sub ToolStripButton47_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton47.Click
        SplitContainer1.Panel2Collapsed = True
    End Sub

    Private Sub ToolStripButton48_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton48.Click

        Dim res As DialogResult

        ' Asks for confirmation first; any answer other than Yes leaves the warnings untouched.
        res = ShowMessage.CustomBoxMsgs("MainForm_eraseadv", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "3DMacro")

        If res <> Windows.Forms.DialogResult.Yes Then Exit Sub

        Me.ClearWarnings()

    End Sub

#End Region

#Region "SCREEN CAPTURE"

    Private Sub CatturaScreenshotToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CatturaScreenshotToolStripMenuItem.Click

        ' Only opens the save dialog. The capture itself runs in SaveFileDialog2_FileOk, which
        ' fires only when the user confirms a file name.
        SaveFileDialog2.ShowDialog(Me)

    End Sub


    Private Sub SaveFileDialog2_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog2.FileOk

        ' Captures this form into the file chosen in the dialog.
        CaptureDesk.CaptureForm(SaveFileDialog2.FileName, Me)

    End Sub

#End Region

    Private Sub OraToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OraToolStripMenuItem.Click

        ' Runs the model element check with both option flags off.
        ModelOperations.ChechElementOfModel(model, False, False)

    End Sub

#Region "APRI / CHIUDI / VERSIONE"

    ''' <summary>
    ''' Rebuilds the recent-models submenu every time the File menu opens, so it always reflects the
    ''' current MainUISettings list.
    ''' </summary>
    Private Sub FileToolStripMenuItem1_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileToolStripMenuItem1.DropDownOpening

        ModelliRecentiToolStripMenuItem.DropDownItems.Clear()

        ' With no recent list, one disabled placeholder item is shown. The early exit also skips
        ' the test-suite visibility update at the end of the method.
        If MainUISettings.RecentModels Is Nothing Then
            Dim BMRecent As ToolStripMenuItem = ModelliRecentiToolStripMenuItem.DropDownItems.Add(Language.GetFromDictionary("MainForm", "MainForm_Msg006"), fileIcon)
            BMRecent.ImageScaling = ToolStripItemImageScaling.None
            BMRecent.ImageTransparentColor = Color.Magenta
            BMRecent.Enabled = False
            Exit Sub
        End If

        Dim i As Integer
        Dim BMRecentItem As ToolStripMenuItem
        ' Walks the list backwards, so the last stored entry appears first. For example, with
        ' entries at indexes 0, 1 and 2, the menu shows 2, 1, 0.
        For i = MainUISettings.RecentModels.Count - 1 To 0 Step -1
            BMRecentItem = ModelliRecentiToolStripMenuItem.DropDownItems.Add(MainUISettings.RecentModels.StringCollection(i), fileIcon, evtRecentModel)
            BMRecentItem.ImageScaling = ToolStripItemImageScaling.None
            BMRecentItem.ImageTransparentColor = Color.Magenta
        Next

        ' This item is visible only when the application runs in test-suite execution mode.
        ToolStripMenuItem10.Visible = (BaseMain.ExecutionMode = BaseMain.ExecutionModeType.TestSuite)

    End Sub

    ''' <summary>
    ''' Shared handler for recent-model items. The item's Text is used directly as the path to load,
    ''' so the menu text must stay identical to the stored string.
    ''' </summary>
    Public Sub ClickOnRecentModel(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' If AskToSave returns False, nothing is loaded and the current model is kept.
        If AskToSave() = False Then Exit Sub

        Dim modelAdress As String = CType(sender, ToolStripMenuItem).Text
        LoadNativeFile(modelAdress)

    End Sub

    ''' <summary>
    ''' Rebuilds the views drop-down each time it opens. The first enable settings are later
    ''' overridden by the auto-view timer checks, so the effective rule is: view commands are
    ''' disabled while tmrAutoView runs, and saved-view items also require at least one saved view.
    ''' </summary>
    Private Sub ToolStripButton35_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton35.DropDownOpening

        If model.SavedViews.Count > 0 Then
            VisteSalvateToolStripMenuItem.Enabled = True
            EliminaTutteLeVisteSalvateToolStripMenuItem.Enabled = True
        Else
            VisteSalvateToolStripMenuItem.Enabled = False
            EliminaTutteLeVisteSalvateToolStripMenuItem.Enabled = False
        End If


        ' Starting the animated sequence requires more than one sequence entry; with exactly one,
        ' the command stays disabled.
        If model.SavedViews.CountAnimatedSequence > 1 Then
            AvviaSequenzaVisteToolStripMenuItem.Enabled = True
        Else
            AvviaSequenzaVisteToolStripMenuItem.Enabled = False
        End If

        VisteSalvateToolStripMenuItem.DropDownItems.Clear()
        For Each v As dxi.Camera In model.SavedViews
            ' Each saved camera becomes an item whose text is the view name. ClickOnSavedView
            ' later finds the camera by that text.
            Dim BMRecentItem As ToolStripItem = VisteSalvateToolStripMenuItem.DropDownItems.Add(v.Name, VisteIcon, evtSavedView)
            BMRecentItem.ImageScaling = ToolStripItemImageScaling.None
            BMRecentItem.ImageTransparentColor = Color.Magenta
        Next

        AvviaSequenzaVisteToolStripMenuItem.Checked = tmrAutoView.Enabled

        VistaAssonometricaStandardToolStripMenuItem.Enabled = Not tmrAutoView.Enabled
        VistaAssonometricaStardard2ToolStripMenuItem.Enabled = Not tmrAutoView.Enabled
        EliminaTutteLeVisteSalvateToolStripMenuItem.Enabled = Not tmrAutoView.Enabled And (model.SavedViews.Count > 0)
        VisteSalvateToolStripMenuItem.Enabled = Not tmrAutoView.Enabled And (model.SavedViews.Count > 0)
        SalvaVistaToolStripMenuItem.Enabled = Not tmrAutoView.Enabled
        VisteToolStripMenuItem.Enabled = (Not tmrAutoView.Enabled) And (model.SavedViews.Count > 0)

    End Sub

    ''' <summary>
    ''' Looks up the clicked saved view by its displayed name and applies it to the UI camera. If no
    ''' view with that name exists any longer, a warning is shown instead.
    ''' </summary>
    Public Sub ClickOnSavedView(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim vistaName As String = CType(sender, ToolStripMenuItem).Text

        Dim vista As Camera3DM

        vista = model.SavedViews.Find(vistaName)

        If Not vista Is Nothing Then
            model.UI.SetView(vista)
        Else
            ShowMessage.CustomBoxMsgs("MainForm_noview", MsgBoxStyle.Exclamation, "3DMacro")
        End If
    End Sub

    ''' <summary>
    ''' Checks for unsaved changes, then opens a single-file dialog filtered to .3dp files. Loading
    ''' happens in OpenFileDialog3_FileOk.
    ''' </summary>
    Private Sub Solo3DPToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Solo3DPToolStripMenuItem.Click

        If AskToSave() = False Then Exit Sub

        With OpenFileDialog3
            .Title = Language.GetFromDictionary("MainForm", "MainForm_Msg007")
            .Filter = Language.GetFromDictionary("MainForm", "MainForm_Msg008") & "|*.3dp"
            .Multiselect = False
            .ShowDialog()
        End With

    End Sub

    Private Sub OpenFileDialog3_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog3.FileOk

        ' Repaints the form and pumps pending messages so the area under the closed dialog is
        ' redrawn before the load runs on the UI thread.
        Me.Refresh()
        System.Windows.Forms.Application.DoEvents()

        With OpenFileDialog3

            ' Replaces the form's model with a new Model bound to this form's controls, timers and
            ' settings. The partial defaults are applied before the file's data is read into it.
            model = New Model(Me, PictureBox2, tmrCamera, ToolStripLabel3, tmrDongle, tmrAutoSave, MainUISettings, SplitContainerView, TimerUpdates, PictureBoxPassiveView, TreeView1, ContextUI)
            model.PartialDefaults()


            model.Serializer.LoadModelFrom3DPFile(Me, .FileName, True)

            ' The view is zoomed to fit the loaded model only when DefaultGUIPreferences is set.
            If DefaultGUIPreferences = True Then
                model.UI.ZoomAll()
            End If

        End With

    End Sub

#End Region

    ''' <summary>
    ''' Debug command that calls CalculateGCentre on every body of every wall; the results are not
    ''' used here.
    ''' </summary>
    Private Sub MenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_DebugBtn_temp.Click

        'verifica della attendibilità di Elem3D.CalculateGCentre

        Dim p As Surface

        For Each p In model.Elements.Walls
            For Each b As Body In p.Elements.Bodies
                b.CalculateGCentre()
            Next
        Next

    End Sub

    Private Sub EliminaNodiNonUtilizzatiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EliminaNodiNonUtilizzatiToolStripMenuItem.Click

        ' ClearNodes returns the number of nodes removed, and that number is shown as the start of
        ' the message.
        ThemeManagementUI.ShowMessage.ShowMsg(Trim(Str(model.Keeper.ClearNodes())) & Language.GetFromDictionary("MainForm", "MainForm_Msg009"), vbInformation, "3DMacro", False)

    End Sub

    Private Sub ControllaNodiCoincidentiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ControllaNodiCoincidentiToolStripMenuItem.Click
        ' Coincident nodes are joined before the unused-node cleanup, so the cleanup sees the node
        ' set that the join produced.
        model.Keeper.JointNodes(True, 1.1F)
        model.Keeper.ClearNodes(False, False)
    End Sub

    ''' <summary>
    ''' Aligns the camera to the selected wall. PrepareToMove, then setting the target, then MoveNow
    ''' is the sequence used by every camera preset in this file.
    ''' </summary>
    Private Sub ToolStripButton31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton31.Click

        If model.SelectedWall(False) IsNot Nothing Then
            model.UI.Camera.PrepareToMove()
            model.UI.Camera.SetFrom(model.SelectedWall(False), False)
            model.UI.Camera.MoveNow()
        Else
            ShowMessage.CustomBoxMsgs("MainForm_select5", MsgBoxStyle.Exclamation, "3DMacro")
        End If

    End Sub

    ''' <summary>
    ''' Sets the XY orientation, then zoom_all_nomoving fits the model into the target view without
    ''' moving, and MoveNow applies the combined change. The XZ and YZ presets below follow the same
    ''' order.
    ''' </summary>
    Private Sub ToolStripButton28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton28.Click

        model.UI.Camera.PrepareToMove()
        model.UI.Camera.SetXY(False)
        model.UI.Camera.zoom_all_nomoving()
        model.UI.Camera.MoveNow()

    End Sub

    Private Sub ToolStripButton29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton29.Click

        model.UI.Camera.PrepareToMove()
        model.UI.Camera.SetXZ(False)
        model.UI.Camera.zoom_all_nomoving()
        model.UI.Camera.MoveNow()

    End Sub

    Private Sub ToolStripButton30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton30.Click

        model.UI.Camera.PrepareToMove()
        model.UI.Camera.SetYZ(False)
        model.UI.Camera.zoom_all_nomoving()
        model.UI.Camera.MoveNow()

    End Sub

    Private Sub OpzioniDellaMeshToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpzioniDellaMeshToolStripMenuItem.Click

        ' Mesh options are blocked in demo mode, and a message is shown.
        If BaseMain.Demo Then
            ShowMessage.CustomBoxMsgs("MainForm_demo3", MsgBoxStyle.Information, "3DMacro")
            Exit Sub
        End If

        frmOptInterfaces = New frmModelOptions
        frmOptInterfaces.Sett(model)
        frmOptInterfaces.ShowDialog()
        ' The model is updated only if the options dialog reports that the mesh needs updating.
        If frmOptInterfaces.update_mesh Then UpdateModel()

    End Sub

    Private Sub ZoomTuttoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomTuttoToolStripMenuItem.Click

        model.UI.ZoomAll()

    End Sub

    Private Sub ToolStripSplitButton1_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripSplitButton1.ButtonClick
        Me.OpenModel(False)
    End Sub

    ''' <summary>
    ''' Rebuilds the split button's recent-model list on each opening. Unlike the File menu, it
    ''' iterates in stored order, so the two lists show the same models in opposite orders.
    ''' </summary>
    Private Sub ToolStripSplitButton1_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripSplitButton1.DropDownOpening

        ToolStripSplitButton1.DropDownItems.Clear()

        If MainUISettings.RecentModels Is Nothing Then
            Dim BMRecent As ToolStripMenuItem = ToolStripSplitButton1.DropDownItems.Add(Language.GetFromDictionary("MainForm", "MainForm_Msg010"), fileIcon)
            BMRecent.ImageScaling = ToolStripItemImageScaling.None
            BMRecent.ImageTransparentColor = Color.Magenta
            BMRecent.Enabled = False
            Exit Sub
        End If

        For Each rm As String In MainUISettings.RecentModels
            Dim BMRecentItem As ToolStripMenuItem = ToolStripSplitButton1.DropDownItems.Add(rm, fileIcon, evtRecentModel)
            BMRecentItem.ImageScaling = ToolStripItemImageScaling.None
            BMRecentItem.ImageTransparentColor = Color.Magenta
        Next

    End Sub

    Private Sub ToolStripButton50_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton50.Click
        frmDisplayOpt = New frmViewOpt
        ' The display options dialog is prepared with this form as owner and the value 0 before it
        ' is shown modally.
        frmDisplayOpt.Prepare(Me, 0)
        frmDisplayOpt.ShowDialog(Me)
    End Sub


#Region "NOT YET ORDERED"

    Private Sub SalvaConNomeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalvaConNomeToolStripMenuItem.Click
        ' An empty string is passed to SaveAs, which handles the choice of file name.
        Me.SaveAs("")
    End Sub

    Private Sub SaveToolStripButton_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.ButtonClick
        model.UI.xSaveModel(Me, False, "")
    End Sub

#End Region

#Region "CONTEXTUAL MENU"

    Private Sub ToolStripMenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem6.Click

        CallPlanBuilder(BaseMain.PreFilterContextEnum.All)

    End Sub


    ''' <summary>
    ''' Builds the frame context menu from the current selection, read through GetAsFrame, so the
    ''' selection must be a frame. It sets the titles, the format entry, the load-span list and
    ''' three per-node submenus, and shows the node editing entries only in points mouse mode.
    ''' </summary>
    Private Sub ContextMenuStripFrame_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripFrame.Opening


        ' lineare
        ToolStripMenuItem5.Text = Language.GetFromDictionary("MainForm", "MainForm_Msg011") & Trim(Str(model.Selector.Selection.GetAsFrame.Id))

        ' The plan-builder entry names the wall only when the frame's geometry has exactly one
        ' afferent wall. With zero walls or several walls, a generic caption is used.
        If model.Selector.Selection.GetAsFrame.GeometryFrame IsNot Nothing AndAlso _
                model.Selector.Selection.GetAsFrame.GeometryFrame.AfferenceWalls.Count = 1 Then

            ToolStripMenuItem6.Text = Language.GetFromDictionary("MainForm", "MainForm_Msg012") & model.Selector.Selection.GetAsFrame.GeometryFrame.AfferenceWalls.WallCollection(0).GetNameQ & "..."
        Else
            ToolStripMenuItem6.Text = Language.GetFromDictionary("MainForm", "MainForm_Msg012b")
        End If

        ' Missing computational nodes trigger a full regeneration, because the node submenus below
        ' store ComputationalNode(i) in each item's Tag.
        If model.Selector.Selection.GetAsFrame.ComputationalNode Is Nothing Then Me.RigeneraTutto()

        'formato
        If model.Selector.Selection.GetAsFrame.Format Is Nothing Then
            FormatoToolStripMenuItem.Text = Language.GetFromDictionary("MainForm", "MainForm_Msg013")
            FormatoToolStripMenuItem.Enabled = False
        Else
            FormatoToolStripMenuItem.Text = Language.GetFromDictionary("MainForm", "MainForm_Msg014") & model.Selector.Selection.GetAsFrame.Format.Name & "..."
            ' With a format present, the format entry is enabled only for frames that are not
            ' Modeler3D.
            FormatoToolStripMenuItem.Enabled = Not model.Selector.Selection.GetAsFrame.Modeler3D

        End If

        Dim i As Integer, BMRecentItem As ToolStripMenuItem

        ToolStripMenuItem9.DropDownItems.Clear()
        ' Node(i), UserControlNode(i) and ComputationalNode(i) are read with the same index, so
        ' the per-node arrays are expected to share Node's length.
        For i = 0 To model.Selector.Selection.GetAsFrame.Node.Length - 1
            BMRecentItem = ToolStripMenuItem9.DropDownItems.Add(model.Selector.Selection.GetAsFrame.Node(i).ElementName & " " & model.Selector.Selection.GetAsFrame.Node(i).GetAsVector3F.GetString, model.Selector.Selection.GetAsFrame.Node(i).Icon(), evtPanelControlNode)
            BMRecentItem.ImageTransparentColor = Color.Magenta
            BMRecentItem.ImageScaling = ToolStripItemImageScaling.None
            BMRecentItem.Checked = model.Selector.Selection.GetAsFrame.UserControlNode(i)
            BMRecentItem.Tag = New PointOfElement(model.Selector.Selection.GetAsFrame.ComputationalNode(i), model.Selector.Selection.GetAsFrame)
        Next

        ' Response commands are enabled only when the model is blocked at the Results level and a
        ' current analysis exists.
        If model.BlockLevel = Model.BlockLevels.Results And model.CurrentAn IsNot Nothing Then
            RisposToolStripMenuItem.Enabled = True
        Else
            RisposToolStripMenuItem.Enabled = False
        End If

        ToolStripMenuItem33.DropDownItems.Clear()
        For i = 0 To model.Selector.Selection.GetAsFrame.Node.Length - 1
            BMRecentItem = ToolStripMenuItem33.DropDownItems.Add(model.Selector.Selection.GetAsFrame.Node(i).ElementName & " " & model.Selector.Selection.GetAsFrame.Node(i).GetAsVector3F.GetString, model.Selector.Selection.GetAsFrame.Node(i).Icon(), evtFramePointRestrain)
            BMRecentItem.ImageTransparentColor = Color.Magenta
            BMRecentItem.ImageScaling = ToolStripItemImageScaling.None
            BMRecentItem.Checked = model.Selector.Selection.GetAsFrame.NodeRestrained(i)
            BMRecentItem.Tag = New PointOfElement(model.Selector.Selection.GetAsFrame.ComputationalNode(i), model.Selector.Selection.GetAsFrame)
        Next

        ToolStripMenuItem34.DropDownItems.Clear()
        ' Lists every load span in the model. The check mark uses reference identity, so only the
        ' exact LoadSpan object assigned to the frame is checked.
        For Each load As LoadSpan In model.Elements.LoadSpans
            BMRecentItem = ToolStripMenuItem34.DropDownItems.Add(load.Name, Nothing, evtFrameLoadSpan)
            BMRecentItem.Tag = load
            If model.Selector.Selection.GetAsFrame.Load Is load Then BMRecentItem.Checked = True
        Next

        ' The node editing entries depend on the modeller existing and being in points mouse mode.
        ' AndAlso prevents the mouse mode from being read when Modeller is Nothing.
        Dim mSTATUS As Boolean = (Not Modeller Is Nothing AndAlso Modeller.MouseModeManager.MouseMode = dxi.MouseModeManager.MouseModeType.Points)

        ToolStripMenuItem33.Visible = mSTATUS And False
        ToolStripMenuItem34.Visible = mSTATUS And model.Selector.Selection.GetAsFrame.Modeler3D
        ToolStripSeparator50.Visible = mSTATUS
        ToolStripMenuItem41.Visible = mSTATUS

        RispostaNodoToolStripMenuItem.DropDownItems.Clear()
        For i = 0 To model.Selector.Selection.GetAsFrame.Node.Length - 1

            BMRecentItem = RispostaNodoToolStripMenuItem.DropDownItems.Add(model.Selector.Selection.GetAsFrame.Node(i).ElementName & " " & model.Selector.Selection.GetAsFrame.Node(i).GetAsVector3F.GetString, model.Selector.Selection.GetAsFrame.Node(i).Icon(), evtNodeResponse)
            BMRecentItem.ImageTransparentColor = Color.Magenta
            BMRecentItem.ImageScaling = ToolStripItemImageScaling.None
            ' Here the Tag holds the geometric node itself, not a PointOfElement as in the other
            ' node submenus.
            BMRecentItem.Tag = model.Selector.Selection.GetAsFrame.Node(i)

        Next


        RispostaNodoToolStripMenuItem.Visible = False

    End Sub

    ''' <summary>
    ''' Refuses to update when the model is blocked at any level. Otherwise it raises IsToUpdate for
    ''' the duration of the UpdateModel call, then lowers it before confirming the update.
    ''' </summary>
    Private Sub AggiornaMedianteLEditorDiPiantaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AggiornaModelloComputazionaleToolStripMenuItem.Click

        If model.BlockLevel <> Model.BlockLevels.None Then
            ThemeManagementUI.ShowMessage.ShowMsg("Attenzione, a modello bloccato non è possibile procedere all'aggiornamento del modello. L'aggiornamento non sarà eseguito.", MsgBoxStyle.Exclamation, "3DMacro", False)
            Exit Sub
        End If

        model.IsToUpdate = True
        UpdateModel()

        model.IsToUpdate = False

        ShowMessage.CustomBoxMsgs("MainForm_updatemodel", MsgBoxStyle.OkOnly, "3DMacro")

    End Sub


    ''' <summary>
    ''' Builds the floor context menu from a selection read through GetAsSimpleBody. The titles show
    ''' the body Id, its composite body Id and the floor level in cm.
    ''' </summary>
    Private Sub ContextMenuStripFloor_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripFloor.Opening

        ToolStripMenuItem11.Text = Language.GetFromDictionary("MainForm", "MainForm_Msg015") & Trim(Str(model.Selector.Selection.GetAsSimpleBody.Id))
        RigidoCompostoToolStripMenuItem.Text = Language.GetFromDictionary("MainForm", "MainForm_Msg016") & Trim(Str(model.Selector.Selection.GetAsSimpleBody.CBody.Id))
        ToolStripMenuItem12.Text = Language.GetFromDictionary("MainForm", "MainForm_Msg017") & Trim(Str(model.Selector.Selection.GetAsSimpleBody.CBody.FloorLevel.Level)) & " cm..."

        ' As in the frame menu, a full regeneration supplies the computational nodes that the
        ' control-node Tags need.
        If model.Selector.Selection.GetAsSimpleBody.ComputationalNode Is Nothing Then Me.RigeneraTutto(False, True)


        ' Floors whose format behaves as a load area get no control-node submenu; the method exits
        ' before building it.
        If model.Selector.Selection.GetAsSimpleBody.Format.StructuralBehaviour = FloorTemplate.StructuralType.LoadArea Then
            ToolStripMenuItem13.Visible = False
            Exit Sub
        Else
            ToolStripMenuItem13.Visible = True
            ToolStripMenuItem13.DropDownItems.Clear()
        End If

        Dim i As Integer, BMRecentItem As ToolStripMenuItem

        ' The loop is bounded by nNodes rather than Node.Length, and each item is checked from
        ' UserControlNode(i).
        For i = 0 To model.Selector.Selection.GetAsSimpleBody.nNodes - 1
            BMRecentItem = ToolStripMenuItem13.DropDownItems.Add(model.Selector.Selection.GetAsSimpleBody.Node(i).ElementName(False) & " " & model.Selector.Selection.GetAsSimpleBody.Node(i).GetAsVector3F.GetString(False, False), model.Selector.Selection.GetAsSimpleBody.Node(i).Icon(), evtPanelControlNode)
            BMRecentItem.ImageTransparentColor = Color.Magenta
            BMRecentItem.ImageScaling = ToolStripItemImageScaling.None
            BMRecentItem.Checked = model.Selector.Selection.GetAsSimpleBody.UserControlNode(i)
            BMRecentItem.Tag = New PointOfElement(model.Selector.Selection.GetAsSimpleBody.ComputationalNode(i), model.Selector.Selection.GetAsSimpleBody)
        Next


    End Sub

    Private Sub ToolStripMenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem12.Click

    End Sub

    ''' <summary>
    ''' Labels the restraint menu with the restraint's name and its wall's name. The foundation-beam
    ''' response entry follows the same Results-and-analysis rule as the frame menu.
    ''' </summary>
    Private Sub ContextMenuStripGRestraint_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripGRestraint.Opening

        ToolStripMenuItem15.Text = Language.GetFromDictionary("ModelInfo", "ModelInfo_Msg085") & " " & model.Selector.Selection.GetAsGRestraint.GetNameQ
        ToolStripMenuItem16.Text = Language.GetFromDictionary("MainForm", "MainForm_Msg018") & model.Selector.Selection.GetAsGRestraint.Wall.GetNameQ & "..."


        If model.BlockLevel = Model.BlockLevels.Results And model.CurrentAn IsNot Nothing Then
            RispostaDellaTraveDiFondazioneToolStripMenuItem.Enabled = True
        Else
            RispostaDellaTraveDiFondazioneToolStripMenuItem.Enabled = False
        End If

    End Sub

    Private Sub ToolStripMenuItem16_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem16.Click
        CallPlanBuilder(BaseMain.PreFilterContextEnum.All)
    End Sub

    Private Sub SelezionaPareteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelezionaPareteToolStripMenuItem.Click

        ' Does nothing without a selected wall. Otherwise it makes that wall the single selection,
        ' then syncs the tree view and the selection info so both match the new selection.
        Dim p As Surface = model.SelectedWall(False)
        If p Is Nothing Then Exit Sub

        model.Selector.SelectWall(p, _3DMCore.ModelSelector.SelectionModeType.SingleSelection)
        model.Drawer.ShowSelectionOnTreeView()
        model.UI.ShowSelectionInfo()
        Me.Refresh()

    End Sub

    Private Sub EliminaVincoliGeneratiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EliminaVincoliGeneratiToolStripMenuItem.Click

        Dim r As DialogResult

        ' Only a Yes answer continues; then the restraints are removed from every wall in the
        ' model.
        r = ShowMessage.CustomBoxMsgs("MainForm_eraserestraint", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "3DMacro")


        If r <> Windows.Forms.DialogResult.Yes Then Exit Sub

        Dim b As Surface

        For Each b In model.Elements.Walls

            b.RemoveAllRestraints(False)

        Next

    End Sub


    Private Sub OpzioniToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpzioniToolStripMenuItem1.Click

        ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("MainForm", "MainForm_Msg019"), MsgBoxStyle.OkOnly, "3DMacro", False)

    End Sub


    Private Sub ToolStripMenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem11.Click

    End Sub

    Private Sub SelezionaPannelliConNodiInComuneToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

#End Region

#Region "MATERIALI"

    Private Sub MaterialiPerElementiAstaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaterialiPerElementiAstaToolStripMenuItem.Click

        ' The material repositories are constructed before the editor is prepared, so the editor
        ' receives populated repositories. The masonry handler below uses the same order.
        FormatRepositories.ctorRepMaterials()
        Dim frmep As New _3DMCore.frmEditTemplates
        frmep.PrepareMaterialsFrame(model, FormatRepositories, model.UI.UISettings)
        frmep.ShowDialog(Me)

    End Sub

    Private Sub MaterialiMuraturaToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaterialiMuraturaToolStripMenuItem1.Click

        FormatRepositories.ctorRepMaterials()
        Dim frmep As New _3DMCore.frmEditTemplates
        frmep.PrepareMaterialsMasonry(model, FormatRepositories, model.UI.UISettings)
        frmep.ShowDialog(Me)

    End Sub

#End Region

End Class
