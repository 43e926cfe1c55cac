Imports _3DMCore
Imports BaseLyr
Imports ModelManagement
Imports ThemeManagementUI
Imports lang3dm

' The members the main window's handlers and UI orders call: the view redraw, the model update,
' the warning list, the update notices, the property box and the handlers of the menu items, the
' 3D control and the context menus.
Partial Public Class MainForm
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' True while the update manager is being started, so the update timer and the tray icon
    ''' leave the program alone.
    ''' </summary>
    Private UpdateInProgress As Boolean

#Region "View and model"

    ''' <summary>
    ''' Redraws the 3D view. Nothing is drawn until a model with a view exists.
    ''' </summary>
    Public Sub DrawDX()
        If model Is Nothing OrElse model.UI Is Nothing OrElse model.UI.DXView Is Nothing Then Exit Sub
        RidisegnaTutto()
    End Sub

    ''' <summary>
    ''' Rebuilds the computational model of the walls flagged IsToUpdate, as the editors do when
    ''' they close, then regenerates the view.
    ''' </summary>
    Public Sub UpdateModel()
        If model Is Nothing Then Exit Sub
        ModelMesher.UpdateModel(model, True, False, True, True, False)
        RigeneraTutto(False, True)
    End Sub

    Private Sub CapturePushoverAndVulnerabilityImages()
        PushsetUI.MainPushSetUI.CaptureImages(model, Me, FormatRepositories)
    End Sub

#End Region

#Region "Warnings"

    ''' <summary>
    ''' Adds one warning to the list under the view and shows the list. Returns True once the list
    ''' holds MaxWarningNumber entries: the caller then drops the warnings still queued.
    ''' </summary>
    Private Function AddWarning(ByVal s As String) As Boolean
        If ListView2.Items.Count >= MaxWarningNumber Then Return True
        With ListView2.Items.Add(Trim(Str(ListView2.Items.Count + 1)))
            .SubItems.Add(s)
        End With
        SplitContainer1.Panel2Collapsed = False
        Return ListView2.Items.Count >= MaxWarningNumber
    End Function

    Private Sub ClearWarnings()
        ListView2.Items.Clear()
        SplitContainer1.Panel2Collapsed = True
    End Sub

#End Region

#Region "Execution mode"

    ''' <summary>
    ''' The debug tools are shown only in develop mode; the mode items carry the check of the
    ''' current mode.
    ''' </summary>
    Private Sub UpdateControlsForExecutionMode()
        Dim develop As Boolean = (BaseMain.ExecutionMode = BaseMain.ExecutionModeType.develop)
        StrumentiDiDebugToolStripMenuItem.Visible = develop
        UtenteNormaleToolStripMenuItem.Checked = (BaseMain.ExecutionMode = BaseMain.ExecutionModeType.normal)
        UtenteAvanzatoToolStripMenuItem.Checked = (BaseMain.ExecutionMode = BaseMain.ExecutionModeType.advanced)
        DeveloperToolStripMenuItem.Checked = develop
        RispristinaNormativaToolStripMenuItem.Visible = develop
        PersonalizzazioneDelPuntiModelloToolStripMenuItem.Visible = develop
    End Sub

#End Region

#Region "Updates"

    ''' <summary>
    ''' A click on the tray icon or on its balloon runs the check with its questions.
    ''' </summary>
    Private Sub NotifyUpdatesClick()
        If UpdateInProgress Then Exit Sub
        CheckUpdates(False)
    End Sub

    ''' <summary>
    ''' Runs on every tick of TimerUpdates: a silent check, only with a licence and with the checks
    ''' switched on.
    ''' </summary>
    Private Sub UpdatesTimerChecks()
        If BaseMain.Demo OrElse UpdateInProgress Then Exit Sub
        If MainUISettings Is Nothing OrElse Not MainUISettings.CheckUpdatesAtStartup Then Exit Sub
        CheckUpdates(True)
    End Sub

    ''' <summary>
    ''' Tells in the tray that the automatic checks are off; the balloon's menu switches them on.
    ''' </summary>
    Private Sub ShowUpdateDisabledBalloon()
        AttivaLaRicercaAutomaticaDegliAggiornamentiAllavvioDi3DMacroToolStripMenuItem.Visible = True
        ShowUpdateBalloon(Language.GetFromDictionary("MainForm", "ShowUpdateDisabledBalloonMsg01"), ToolTipIcon.Warning, False)
    End Sub

#End Region

#Region "Property box"

    ''' <summary>
    ''' Shows the selected element in the box, or the model itself when nothing is selected.
    ''' </summary>
    Private Sub ShowProps(ByVal box As Res3dm.GBox)
        If model Is Nothing Then Exit Sub
        If model.Selector.Selection IsNot Nothing Then
            model.Selector.Selection.ShowProps(box)
        Else
            box.Clear()
            box.Tag = Nothing
            box.AddGroup(Language.GetFromDictionary("MainForm", "ShowPropsMsg01"), model.ModelSource.ModelName)
            box.AddItem(Language.GetFromDictionary("MainForm", "ShowPropsMsg02"), model.ModelSource.NativeFileName, False)
            box.EditingCompleted()
        End If
        ShowCurrentElementPath()
    End Sub

    Private Sub ShowSelectionInfo()
        ShowProps(GBox1)
    End Sub

    ''' <summary>
    ''' The bar over the property box shows the selected element after its owners: the compound
    ''' body and the wall of a simple body, the wall of any other wall element. Each owner's Tag
    ''' holds it for PBParent1_Click and PBParent2_Click.
    ''' </summary>
    Private Sub ShowCurrentElementPath()
        Dim el As Element = Nothing
        If model IsNot Nothing Then el = model.Selector.Selection
        Dim parent1 As Element = Nothing
        Dim parent2 As Element = Nothing
        If TypeOf el Is SimpleBody AndAlso CType(el, SimpleBody).CBody IsNot Nothing Then
            parent1 = CType(el, SimpleBody).CBody
            parent2 = CType(el, SimpleBody).CBody.Wall
        ElseIf TypeOf el Is WallElement Then
            parent1 = CType(el, WallElement).Wall
        End If
        PBElement.Text = If(el Is Nothing, "", el.ElementName(False))
        PBParent1.Tag = parent1
        PBParent1.Text = If(parent1 Is Nothing, "", parent1.ElementName(False))
        PBParent1.Visible = parent1 IsNot Nothing
        PBParent2.Tag = parent2
        PBParent2.Text = If(parent2 Is Nothing, "", parent2.ElementName(False))
        PBParent2.Visible = parent2 IsNot Nothing
    End Sub

#End Region

#Region "Third-party models"

    ''' <summary>
    ''' A menu item added by a third-party model: its Tag is the ThirdPartyMenuItem. The model gets
    ''' the objects the item's strategy names and their data.
    ''' </summary>
    Public Sub onClickThirdParty(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim tpmi As ThirdPartyMenuItem = CType(CType(sender, ToolStripMenuItem).Tag, ThirdPartyMenuItem)
        Dim objs() As Element = tpmi.GetObjects(model)
        Dim data As New List(Of ThirdPartyData)
        If objs IsNot Nothing Then
            For Each el As Element In objs
                If el.ThirdPartyData IsNot Nothing Then
                    Dim d As ThirdPartyData = el.ThirdPartyData.Find(tpmi.tpModel)
                    If d IsNot Nothing Then data.Add(d)
                End If
            Next
        End If
        Dim obj() As Object = If(objs Is Nothing, New Object() {}, CType(objs, Object()))
        ProcessThirdPartyMenuItem(tpmi.tpModel, tpmi, data.ToArray, obj)
        RigeneraTutto(False, True)
    End Sub

    ''' <summary>
    ''' The geotechnical model of the current model, or Nothing.
    ''' </summary>
    Private Function GeoModel() As ThirdPartyModel
        If model Is Nothing OrElse model.ThirdPartyModels Is Nothing Then Return Nothing
        Return model.ThirdPartyModels.Find(Model.ThirdPartyID.Geo)
    End Function

    ''' <summary>
    ''' Opens a geotechnical format window (1 soils, 2 stratigraphies) through the format items'
    ''' own handler.
    ''' </summary>
    Private Sub OpenGeoFormats(ByVal LocalID As Integer)
        Dim geo As ThirdPartyModel = GeoModel()
        If geo Is Nothing OrElse geo.GetFormatInfo() Is Nothing Then Exit Sub
        For Each info As ThirdPartyFormatInfo In geo.GetFormatInfo()
            If info.LocalID = LocalID Then
                ClickOnThirdPartyFormat(New ToolStripMenuItem() With {.Tag = info}, EventArgs.Empty)
                Exit Sub
            End If
        Next
    End Sub

    Private Sub Terreni_Click(sender As Object, e As EventArgs) Handles Terreni.Click
        OpenGeoFormats(1)
    End Sub

    Private Sub Stratigrafie_Click(sender As Object, e As EventArgs) Handles Stratigrafie.Click
        OpenGeoFormats(2)
    End Sub

    Private Sub OpzioniGeotecnicheToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpzioniGeotecnicheToolStripMenuItem.Click
        Dim geo As ThirdPartyModel = GeoModel()
        If geo Is Nothing Then Exit Sub
        ClickOnThirdPartyOptions(New ToolStripMenuItem() With {.Tag = geo}, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The geotechnical checks of the foundations, in the window the geotechnical model opens.
    ''' </summary>
    Private Sub VerificheGeotecniche_Click(sender As Object, e As EventArgs) Handles VerificheGeotecniche.Click
        If GeoModel() Is Nothing Then Exit Sub
        Dim frm_GEO As New _3DMGeoUI.frmGEO
        If Not CBool(frm_GEO.Prepare(model, Nothing)) Then Exit Sub
        BaseMain.SetPreFilteringContext(BaseMain.PreFilterContextEnum.ConsegnaACQ, New _3DMGeoUI._3DMGeoUIMessageFilter, frm_GEO)
        frm_GEO.ShowDialog(Me)
        BaseMain.ResetPreFilteringContext()
    End Sub

    ''' <summary>
    ''' Adds the geotechnical model to a model that has none, with its default soils, and its menu
    ''' items.
    ''' </summary>
    Private Sub AggiungiGeotecnicaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AggiungiGeotecnicaToolStripMenuItem.Click
        If model Is Nothing OrElse GeoModel() IsNot Nothing Then Exit Sub
        model.ThirdPartyModels.Add(_3DMGeoUI.Main.CreateModel(model, True))
        AddThirdPartyControls()
    End Sub

    Private Sub ModelliThirdpartyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ModelliThirdpartyToolStripMenuItem.Click
        Dim s As String = ""
        If model IsNot Nothing AndAlso model.ThirdPartyModels IsNot Nothing Then
            For Each tpm As ThirdPartyModel In model.ThirdPartyModels
                s &= tpm.GetDescription() & vbCrLf
            Next
        End If
        ShowMessage.ShowMsg(s, MsgBoxStyle.Information, ModelliThirdpartyToolStripMenuItem.Text)
    End Sub

#End Region

#Region "Menu items"

    Private Sub ApriIlFileLogToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ApriIlFileLogToolStripMenuItem.Click
        Dim f As String = Logger.PathLogTextFile()
        If f <> "" AndAlso IO.File.Exists(f) Then BaseMain.ShellExecute(f)
    End Sub

    ''' <summary>
    ''' Clears the stored licence key and the licence file, as the licence manager does.
    ''' </summary>
    Private Sub DisattivazioneLicenzaSoftwareToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DisattivazioneLicenzaSoftwareToolStripMenuItem.Click
        utility.RunGSManager(False)
    End Sub

    Private Sub EditaLibreriaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditaLibreriaToolStripMenuItem.Click
        Dim f As New frmEditLibrary
        f.Prepare(model)
        f.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Removes the line foundations of every wall.
    ''' </summary>
    Private Sub EliminaFondazioni_Click(sender As Object, e As EventArgs) Handles EliminaFondazioni.Click
        For Each b As Surface In model.Elements.Walls
            For i As Integer = b.Elements.LineFoundations.Count - 1 To 0 Step -1
                b.RemoveLineFoundation(b.Elements.LineFoundations(i), False)
            Next
        Next
        RigeneraTutto(False, True)
    End Sub

    Private Sub GeneraDatiIndicePerLeSchedeDiVulnerabilitàToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GeneraDatiIndicePerLeSchedeDiVulnerabilitàToolStripMenuItem.Click
        Dim frm As New frmRiskIndex
        frm.Prepare(model, 0, True)
        frm.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Modes and frequencies: the modal analyses.
    ''' </summary>
    Private Sub ModiEFrequenzeToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ModiEFrequenzeToolStripMenuItem1.Click, ToolStripMenuItem43.Click
        Dim frm As New frmModal
        If frm.Prepare(model, FormatRepositories, model.UI.UISettings) Then frm.ShowDialog(Me)
    End Sub

    Private Sub TestColorMapPlotToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TestColorMapPlotToolStripMenuItem.Click
        Dim frm As New frmTestColorMapPlot
        frm.Prepare()
        frm.Show(Me)
    End Sub

    Private Sub ToolStripMenuItem8_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem8.Click
        WriteVersionStory(model.CurrentVersList)
    End Sub

    ''' <summary>
    ''' Lists the floor loads of every load condition that have no simple body to discharge on.
    ''' </summary>
    Private Sub VerificaGliScarichiDeiSolaiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VerificaGliScarichiDeiSolaiToolStripMenuItem.Click
        Dim n As Integer = 0
        MsgBoxInit(VerificaGliScarichiDeiSolaiToolStripMenuItem.Text)
        For Each lc As LoadCombo In model.Elements.LoadCombos
            If lc.FloorLoads Is Nothing Then Continue For
            For Each fl As FloorLoad In lc.FloorLoads
                If fl.SimpleBody Is Nothing Then
                    MsgBoxAdd(lc.Name & ": " & fl.ElementName(False))
                    n += 1
                End If
            Next
        Next
        MsgBoxAdd(Trim(Str(n)))
        MsgBoxShow()
    End Sub

    ''' <summary>
    ''' The 3D button starts the frame modeller with its panel on the left.
    ''' </summary>
    Private Sub ToolStripButton69_Click(sender As Object, e As EventArgs) Handles ToolStripButton69.Click
        StartModeller()
        If TypeOf Modeller.CurrentTool Is mdlr3dm.mToolCreateFrame Then Prepare3DControl(CType(Modeller.CurrentTool, mdlr3dm.mToolCreateFrame))
        ShowHide3DControl(True)
    End Sub

#End Region

#Region "3D control"

    Private Sub ToolStripButton70_Click(sender As Object, e As EventArgs) Handles ToolStripButton70.Click
        If Modeller IsNot Nothing Then Modeller.AbortTool()
        ShowHide3DControl(False)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If Modeller IsNot Nothing Then Modeller.CompletedTool(False)
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        If Modeller IsNot Nothing Then Modeller.CompletedTool(True)
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        If Modeller IsNot Nothing Then Modeller.UndoPoint()
        DrawDX()
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        If Modeller IsNot Nothing Then Modeller.AbortTool()
    End Sub

    ''' <summary>
    ''' Enters the point typed in the three boxes; an empty box counts as 0.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        If Modeller Is Nothing Then Exit Sub
        Modeller.PointInput(Val(TextBox4.Text), Val(TextBox5.Text), Val(TextBox6.Text))
        DrawDX()
    End Sub

    ''' <summary>
    ''' Copies the cursor's coordinates into the boxes of the typed point.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        TextBox4.Text = TextBox1.Text
        TextBox5.Text = TextBox2.Text
        TextBox6.Text = TextBox3.Text
        Label9.Visible = False
        Label10.Visible = False
        Label11.Visible = False
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        TextBox4.Clear()
        TextBox5.Clear()
        TextBox6.Clear()
        Label9.Visible = True
        Label10.Visible = True
        Label11.Visible = True
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        If Modeller Is Nothing Then Exit Sub
        Modeller.ShowGridLines = CheckBox1.Checked
        DrawDX()
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        If Modeller Is Nothing Then Exit Sub
        Dim f As New dxi.frmGrids
        f.Prepare(Modeller)
        f.ShowDialog(Me)
        DrawDX()
    End Sub

    Private Sub NumericUpDown2_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown2.ValueChanged
        If Modeller IsNot Nothing AndAlso TypeOf Modeller.CurrentTool Is mdlr3dm.mToolCreateFrame Then
            CType(Modeller.CurrentTool, mdlr3dm.mToolCreateFrame).CurrentAngle = CSng(NumericUpDown2.Value)
        End If
    End Sub

    ' Labels 9, 10 and 11 lie over the boxes of the typed point as hints and go away when the box
    ' is used.
    Private Sub Label9_Click(sender As Object, e As EventArgs) Handles Label9.Click
        Label9.Visible = False
        TextBox4.Focus()
    End Sub

    Private Sub Label10_Click(sender As Object, e As EventArgs) Handles Label10.Click
        Label10.Visible = False
        TextBox5.Focus()
    End Sub

    Private Sub Label11_Click(sender As Object, e As EventArgs) Handles Label11.Click
        Label11.Visible = False
        TextBox6.Focus()
    End Sub

    Private Sub TextBox4_GotFocus(sender As Object, e As EventArgs) Handles TextBox4.GotFocus
        Label9.Visible = False
    End Sub

    Private Sub TextBox5_GotFocus(sender As Object, e As EventArgs) Handles TextBox5.GotFocus
        Label10.Visible = False
    End Sub

    Private Sub TextBox6_GotFocus(sender As Object, e As EventArgs) Handles TextBox6.GotFocus
        Label11.Visible = False
    End Sub

    ''' <summary>
    ''' The boxes take numbers only; Enter enters the point.
    ''' </summary>
    Private Sub TextBox4_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox4.KeyPress, TextBox5.KeyPress, TextBox6.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            e.Handled = True
            Button7_Click(sender, e)
        ElseIf Not (Char.IsDigit(e.KeyChar) OrElse Char.IsControl(e.KeyChar) OrElse e.KeyChar = "."c OrElse e.KeyChar = "-"c) Then
            e.Handled = True
        End If
    End Sub

#End Region

#Region "Context menus"

    ''' <summary>
    ''' Enter in the box of an edge adds a snap point at that relative distance (0 to 1) from the
    ''' edge's first node. The box's Tag holds the edge's two nodes.
    ''' </summary>
    Private Sub ToolStripTextBox_KeyUp(ByVal e As KeyEventArgs, ByVal text As String, ByVal item As ToolStripMenuItem)
        If e.KeyCode <> Keys.Enter Then Exit Sub
        If Modeller Is Nothing Then Exit Sub
        Dim d As Single = CSng(Val(Replace(text, ",", ".")))
        If d < 0 OrElse d > 1 Then Exit Sub
        Dim nodes As NodeCollection = CType(item.DropDownItems(0).Tag, NodeCollection)
        If nodes Is Nothing OrElse nodes.Count < 2 Then Exit Sub
        Dim n0 As Node = nodes(0)
        Dim n1 As Node = nodes(1)
        Modeller.SnapsManager.AddIfNotPresent(n0.x + d * (n1.x - n0.x), n0.y + d * (n1.y - n0.y), n0.z + d * (n1.z - n0.z), True)
        ContextMenuStripPanel.Close()
        ContextMenuStripBody.Close()
        DrawDX()
    End Sub

    Private Sub ToolStripTextBox2_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ToolStripTextBox2.KeyUp
        ToolStripTextBox_KeyUp(e, ToolStripTextBox2.Text, Me.ToolStripMenuItem36)
    End Sub

    Private Sub ToolStripTextBox3_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ToolStripTextBox3.KeyUp
        ToolStripTextBox_KeyUp(e, ToolStripTextBox3.Text, Me.ToolStripMenuItem37)
    End Sub

    Private Sub ToolStripTextBox4_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ToolStripTextBox4.KeyUp
        ToolStripTextBox_KeyUp(e, ToolStripTextBox4.Text, Me.ToolStripMenuItem38)
    End Sub

    Private Sub ToolStripTextBox5_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ToolStripTextBox5.KeyUp
        ToolStripTextBox_KeyUp(e, ToolStripTextBox5.Text, Me.ToolStripMenuItem39)
    End Sub

    ''' <summary>
    ''' The last item of the edges menu adds a snap point at the centre of the panel or body.
    ''' </summary>
    Private Sub ToolStripMenuItem40_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem40.Click, ToolStripMenuItem52.Click
        If Modeller Is Nothing Then Exit Sub
        Dim el As WallElement = TryCast(model.Selector.Selection, WallElement)
        If el Is Nothing OrElse el.ComputationalNode Is Nothing Then Exit Sub
        Dim x, y, z As Single
        Dim n As Integer = el.nNodes
        For i As Integer = 0 To n - 1
            x += el.ComputationalNode(i).x
            y += el.ComputationalNode(i).y
            z += el.ComputationalNode(i).z
        Next
        Modeller.SnapsManager.AddIfNotPresent(x / n, y / n, z / n, True)
        DrawDX()
    End Sub

    ''' <summary>
    ''' Adds a reference line along the selected frame.
    ''' </summary>
    Private Sub ToolStripMenuItem41_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem41.Click
        If Modeller Is Nothing Then Exit Sub
        Dim f As Frame = model.Selector.Selection.GetAsFrame
        Dim n0 As Node = f.ComputationalNode(0)
        Dim n1 As Node = f.ComputationalNode(1)
        Modeller.AddGridLineOnFrame(n0.x, n0.y, n0.z, n1.x, n1.y, n1.z)
        DrawDX()
    End Sub

    ''' <summary>
    ''' Removes the selected frame.
    ''' </summary>
    Private Sub ToolStripMenuItem42_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem42.Click
        Dim f As Frame = model.Selector.Selection.GetAsFrame
        If f Is Nothing Then Exit Sub
        model.Selector.UnselectAll()
        model.Elements.RemoveFrame(f, False)
        RigeneraTutto(False, True)
    End Sub

    ''' <summary>
    ''' Enter in the angle box of the horizontal item adds a horizontal reference line through the
    ''' snap point, at that angle (degrees) from the X axis.
    ''' </summary>
    Private Sub ToolStripTextBox6_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ToolStripTextBox6.KeyUp
        If e.KeyCode <> Keys.Enter Then Exit Sub
        AddReferenceLines(True, False)
        ContextMenuStripSnap3D.Close()
    End Sub

    Private Sub VerticaleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VerticaleToolStripMenuItem.Click
        AddReferenceLines(False, True)
    End Sub

    Private Sub EntrambeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EntrambeToolStripMenuItem.Click
        AddReferenceLines(True, True)
    End Sub

    Private Sub AddReferenceLines(ByVal horizontal As Boolean, ByVal vertical As Boolean)
        If Modeller Is Nothing OrElse Modeller.SnapsManager.HighlightedSnap Is Nothing Then Exit Sub
        Dim p As Vector3F = Modeller.SnapsManager.HighlightedSnap.Point
        If horizontal Then Modeller.AddGridLine(p.x, p.y, p.z, False, CSng(Val(ToolStripTextBox6.Text)))
        If vertical Then Modeller.AddGridLine(p.x, p.y, p.z, True)
        DrawDX()
    End Sub

    Private Sub OffsetLineaDiRiferimentoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OffsetLineaDiRiferimentoToolStripMenuItem.Click
        If Modeller Is Nothing Then Exit Sub
        Dim gl As dxi.GridLine3D = Modeller.GridLines.IsSelected
        If gl Is Nothing Then Exit Sub
        Dim f As New frmGridLine3DOffset
        f.Prepare(gl, model, Modeller)
        f.ShowDialog(Me)
        DrawDX()
    End Sub

    Private Sub EliminaLineaDiRiferimentoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EliminaLineaDiRiferimentoToolStripMenuItem.Click
        If Modeller Is Nothing Then Exit Sub
        Dim gl As dxi.GridLine3D = Modeller.GridLines.IsSelected
        If gl Is Nothing Then Exit Sub
        Modeller.GridLines.RemoveObj(gl)
        DrawDX()
    End Sub

#End Region

#Region "Panel drag"

    ''' <summary>
    ''' The model tree's half of the panel drag (DragPanelPropsTo is the property box's): near the
    ''' left or right edge of the window the tree docks on that side and the transparent overlay
    ''' shows where it lands; elsewhere the tree stays hidden under the drag cursor.
    ''' </summary>
    Public Sub DragPanelTreeTo(ByVal p As Point)
        p = PointToClient(p)
        Dim geometry As Integer = 350
        Dim PanelIsVisible As Boolean = TransparentPanelModelTree.Visible
        Dim sc As SplitContainer = Nothing
        If p.X < geometry Then
            ShowModelTree()
            MoveModelTreeToLeft()
            sc = SplitContainerLeft
        ElseIf p.X > Me.ClientSize.Width - geometry Then
            ShowModelTree()
            MoveModelTreeToRight()
            sc = SplitContainerRight
        End If
        If sc IsNot Nothing Then
            ResetCursor()
            TransparentPanelModelTree.Location = PointToClient(sc.PointToScreen(sc.Panel1.Location))
            TransparentPanelModelTree.Size = sc.Panel1.ClientSize
            TransparentPanelModelTree.Visible = True
            TransparentPanelModelTree.BringToFront()
        Else
            TransparentPanelModelTree.Visible = False
            PictureBox2.Cursor = CustomCursors.CursorDragTree
            HideModelTree()
        End If
        If PanelIsVisible <> TransparentPanelModelTree.Visible Then
            SplitContainerView.Refresh()
            SplitContainerLeft.Refresh()
            SplitContainerRight.Refresh()
            Me.Refresh()
            Application.DoEvents()
        End If
    End Sub

#End Region

End Class
