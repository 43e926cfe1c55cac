' Handles the main window's own events. Before the body context menu opens, it fills that menu
' from the selected body. It also starts the plan and wall builders and gives the window custom
' maximize, minimize, close, drag-to-move and grip-resize behaviour. Each edge entry of the
' context menu stores the two computational nodes of that edge in the Tag of its first drop-down
' text box. Moving uses drag, mousex and mousey, and resizing uses GripDrag, InitialSizeX and
' InitialSizeY; in both cases MouseDown sets these fields, MouseMove reads them and MouseUp clears
' the flag.
Imports _3DMCore

Partial Public Class MainForm
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Runs every time the menu is about to show, so all labels, tooltips and tags describe the
    ''' body selected at that moment rather than an earlier one.
    ''' </summary>
    Private Sub ContextMenuStripBody_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripBody.Opening
        Dim b As Body

        b = model.Selector.Selection.GetAsBody
        RigidoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary(Me.Name, "ContextMenuStripPanel_OpeningMsg01") & " " & Trim(Str(b.Id))
        PareteToolStripMenuItem2.Text = lang3dm.Language.GetFromDictionary(Me.Name, "ContextMenuStripPanel_OpeningMsg02") & " " & b.Wall.GetNameQ & "..."
        SelezionaPareteToolStripMenuItem2.Visible = False
        EditaFormatoToolStripMenuItem2.Visible = False
        ImpostaNodoDiControlloToolStripMenuItem2.Visible = False

        ' The lines below index ComputationalNode directly, so a body without nodes first triggers
        ' RigeneraTutto(False, True) to build them.
        If b.ComputationalNode Is Nothing Then RigeneraTutto(False, True)

        ToolStripMenuItem47.Visible = (Not (Modeller) Is Nothing) AndAlso (Modeller.MouseModeManager.MouseMode = dxi.MouseModeManager.MouseModeType.Body)
        ' Edge labels go around the body's node ring. A three-node body gives 0-1, 1-2, 2-0 and a
        ' four-node body gives 0-1, 1-2, 2-3, 3-0, so the last edge always closes back on node 0.
        ToolStripMenuItem48.Text = "Nodi " & b.ComputationalNode(0).Id.ToString & " - " & b.ComputationalNode(1).Id.ToString
        ToolStripMenuItem49.Text = "Nodi " & b.ComputationalNode(1).Id.ToString & " - " & b.ComputationalNode(2).Id.ToString
        ' Each tooltip names the first node of the edge in the same position, the node the typed
        ' relative distance refers to.
        ToolStripTextBox7.ToolTipText = "Distanza relativa dal nodo " & b.ComputationalNode(0).Id.ToString
        ToolStripTextBox8.ToolTipText = "Distanza relativa dal nodo " & b.ComputationalNode(1).Id.ToString
        ToolStripTextBox9.ToolTipText = "Distanza relativa dal nodo " & b.ComputationalNode(2).Id.ToString
        If b.nNodes = 4 Then
            ToolStripMenuItem50.Text = "Nodi " & b.ComputationalNode(2).Id.ToString & " - " & b.ComputationalNode(3).Id.ToString
            ToolStripMenuItem51.Text = "Nodi " & b.ComputationalNode(3).Id.ToString & " - " & b.ComputationalNode(0).Id.ToString
            ToolStripMenuItem51.Visible = True
            ToolStripTextBox10.ToolTipText = "Distanza relativa dal nodo " & b.ComputationalNode(3).Id.ToString
        Else
            ' For a three-node body the third edge closes on node 0 and the fourth entry is
            ' hidden; ToolStripTextBox10's tooltip keeps whatever text it had before.
            ToolStripMenuItem50.Text = "Nodi " & b.ComputationalNode(2).Id.ToString & " - " & b.ComputationalNode(0).Id.ToString
            ToolStripMenuItem51.Visible = False
        End If

        ' The cast assumes the first drop-down item is a ToolStripTextBox. Clearing Text drops
        ' input left over from the previous opening. Tag gets a new NodeCollection holding the
        ' edge's two nodes in ring order, and .Tag.add is resolved at run time because Tag is
        ' typed as Object.
        With CType(Me.ToolStripMenuItem48.DropDownItems(0), ToolStripTextBox)
            .Text = ""
            .Tag = New NodeCollection
            .Tag.add(b.ComputationalNode(0))
            .Tag.add(b.ComputationalNode(1))
        End With

        With CType(Me.ToolStripMenuItem49.DropDownItems(0), ToolStripTextBox)
            .Text = ""
            .Tag = New NodeCollection
            .Tag.add(b.ComputationalNode(1))
            .Tag.add(b.ComputationalNode(2))
        End With

        If b.nNodes = 4 Then
            With CType(Me.ToolStripMenuItem50.DropDownItems(0), ToolStripTextBox)
                .Text = ""
                .Tag = New NodeCollection
                .Tag.add(b.ComputationalNode(2))
                .Tag.add(b.ComputationalNode(3))
            End With
            With CType(Me.ToolStripMenuItem51.DropDownItems(0), ToolStripTextBox)
                .Text = ""
                .Tag = New NodeCollection
                .Tag.add(b.ComputationalNode(3))
                .Tag.add(b.ComputationalNode(0))
            End With
        Else
            With CType(Me.ToolStripMenuItem50.DropDownItems(0), ToolStripTextBox)
                .Text = ""
                .Tag = New NodeCollection
                .Tag.add(b.ComputationalNode(2))
                .Tag.add(b.ComputationalNode(0))
            End With
        End If

        ' Element response is offered only in the Results block level with a current analysis;
        ' plain And evaluates both tests.
        If model.BlockLevel = Model.BlockLevels.Results And Not (model.CurrentAn) Is Nothing Then
            Me.RispostaDellelementoSelezionatoToolStripMenuItem2.Enabled = True
        Else
            Me.RispostaDellelementoSelezionatoToolStripMenuItem2.Enabled = False
        End If

    End Sub

    Private Sub SelezionaPareteToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelezionaPareteToolStripMenuItem2.Click
        Dim f As Surface

        ' SelectedWall(False) returning Nothing leaves the selection untouched. Otherwise the wall
        ' replaces the selection, and the tree view, info panel and drawing are then updated to
        ' match.
        f = model.SelectedWall(False)
        If f Is Nothing Then Exit Sub
        model.Selector.SelectWall(f, ModelSelector.SelectionModeType.SingleSelection)
        model.Drawer.ShowSelectionOnTreeView()
        model.UI.ShowSelectionInfo()
        Refresh()

    End Sub

    Private Sub RispostaDellelementoSelezionatoToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RispostaDellelementoSelezionatoToolStripMenuItem2.Click

        ShowElementResponse()

    End Sub


    ''' <summary>
    ''' The four KeyUp handlers differ only in which box's text and which edge menu item they pass
    ''' to the shared ToolStripTextBox_KeyUp.
    ''' </summary>
    Private Sub ToolStripTextBox7_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ToolStripTextBox7.KeyUp
        ToolStripTextBox_KeyUp(e, ToolStripTextBox7.Text, Me.ToolStripMenuItem48)
    End Sub

    Private Sub ToolStripTextBox8_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ToolStripTextBox8.KeyUp
        ToolStripTextBox_KeyUp(e, ToolStripTextBox8.Text, Me.ToolStripMenuItem49)
    End Sub

    Private Sub ToolStripTextBox9_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ToolStripTextBox9.KeyUp
        ToolStripTextBox_KeyUp(e, ToolStripTextBox9.Text, Me.ToolStripMenuItem50)
    End Sub

    Private Sub ToolStripTextBox10_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ToolStripTextBox10.KeyUp
        ToolStripTextBox_KeyUp(e, ToolStripTextBox10.Text, Me.ToolStripMenuItem51)
    End Sub

    ''' <summary>
    ''' Both builder handlers follow the same order. They set Develop to Active, switch away from
    ''' body mouse mode if it is on, open the builder with its own context, and then refresh the
    ''' block-level controls.
    ''' </summary>
    Private Sub ToolStripButton71_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlanBuilderButton.Click, InputImpalcatiToolStripMenuItem.Click
        BaseLyr.BaseMain.Develop = BaseLyr.BaseMain.DevelopEnum.Active
        If model.UI.MouseMgr.MouseMode = dxi.MouseModeManager.MouseModeType.Body Then
            utility.ActivateRotateViewFreeOrElementSelection(ToolStripButton37, ToolStripButton38, False)
        End If
        Call CallPlanBuilder(BaseLyr.BaseMain.PreFilterContextEnum.Planbulder)
        Call UpdateModelBlockControls()
    End Sub

    Private Sub ToolStripButton72_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WallBuilderButton.Click, InputParetiToolStripMenuItem.Click
        BaseLyr.BaseMain.Develop = BaseLyr.BaseMain.DevelopEnum.Active
        If model.UI.MouseMgr.MouseMode = dxi.MouseModeManager.MouseModeType.Body Then
            utility.ActivateRotateViewFreeOrElementSelection(ToolStripButton37, ToolStripButton38, False)
        End If
        Call CallPlanBuilder(BaseLyr.BaseMain.PreFilterContextEnum.WallBuilder)
        Call UpdateModelBlockControls()
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaximizeButton.Click
        Dim s As Screen
        s = Screen.FromHandle(Me.Handle)
        ' Capping MaximumSize at the working area keeps a maximized window from exceeding the area
        ' the screen leaves for windows.
        Me.MaximumSize = s.WorkingArea.Size

        If Me.WindowState = Windows.Forms.FormWindowState.Normal Then
            Me.Location = s.WorkingArea.Location
            Me.Width = s.WorkingArea.Width
            Me.Height = s.WorkingArea.Height
            Me.WindowState = FormWindowState.Maximized
        Else
            ' Restoring sizes the window to 80% of the working area. With a 1920x1040 working area
            ' that gives 1536x832, and the Decimal results are converted back to whole pixels.
            Me.Width = s.WorkingArea.Width * 0.8D
            Me.Height = s.WorkingArea.Height * 0.8D
            ' Centring uses the full screen Bounds, not the working area. On a 1920x1080 screen x
            ' is 384 and y is 248, so the window is placed at 192,124 from the screen's origin.
            Dim x = (s.Bounds.Width - Me.Width)
            Dim y = (s.Bounds.Height - Me.Height)
            Me.Location = New Point(s.Bounds.Location.X + x / 2, s.Bounds.Location.Y + y / 2)
            Me.WindowState = FormWindowState.Normal
        End If
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MinimizeButton.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub Panel3_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel3.MouseDown
        ' Stores the cursor's offset from the form's top-left corner so the form does not jump
        ' under the cursor while being dragged.
        drag = True
        mousex = Windows.Forms.Cursor.Position.X - Me.Left
        mousey = Windows.Forms.Cursor.Position.Y - Me.Top
    End Sub

    Private Sub Panel3_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel3.MouseUp
        drag = False
    End Sub

    Private Sub Panel3_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel3.MouseMove
        If drag Then
            ' Keeps the stored offset: the form's corner follows the cursor minus the offset taken
            ' at MouseDown.
            Me.Top = Windows.Forms.Cursor.Position.Y - mousey
            Me.Left = Windows.Forms.Cursor.Position.X - mousex
        End If
    End Sub

    ''' <summary>
    ''' Same toggle as the maximize button, so double-clicking the panel switches between maximized
    ''' and 80% centred.
    ''' </summary>
    Private Sub Panel3_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel3.MouseDoubleClick
        Dim s As Screen = Screen.FromHandle(Me.Handle)
        Me.MaximumSize = s.WorkingArea.Size

        If Me.WindowState = Windows.Forms.FormWindowState.Normal Then
            Me.Location = s.WorkingArea.Location
            Me.Width = s.WorkingArea.Width
            Me.Height = s.WorkingArea.Height
            Me.WindowState = FormWindowState.Maximized
        Else
            Me.Width = s.WorkingArea.Width * 0.8D
            Me.Height = s.WorkingArea.Height * 0.8D
            Dim x = (s.Bounds.Width - Me.Width)
            Dim y = (s.Bounds.Height - Me.Height)
            Me.Location = New Point(s.Bounds.Location.X + x / 2, s.Bounds.Location.Y + y / 2)
            Me.WindowState = FormWindowState.Normal
        End If
    End Sub


    Private Sub Grid_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Grid.MouseDown
        ' Only the left button starts a grip resize; other buttons leave GripDrag unchanged.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            GripDrag = True
            InitialSizeX = Me.Width
            InitialSizeY = Me.Height
        End If
    End Sub
    Private Sub Grid_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Grid.MouseMove
        If GripDrag Then
            ' Adds how far the cursor lies past the form's right or bottom edge. With Left 100,
            ' Width 800 and the cursor at X 950, the width becomes 800 + (950 - 900) = 850, so the
            ' right edge tracks the cursor.
            Me.Width = InitialSizeX + (Windows.Forms.Cursor.Position.X - (Me.Width + Me.Location.X))
            Me.Height = InitialSizeY + (Windows.Forms.Cursor.Position.Y - (Me.Height + Me.Location.Y))
            ' Saving the new size makes the next move measure from the edge just set rather than
            ' from the size at MouseDown.
            InitialSizeX = Me.Width
            InitialSizeY = Me.Height
            Refresh()
        End If


    End Sub

    Private Sub Grid_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Grid.MouseUp
        ' Ends the resize, so later mouse moves over the grip no longer change the size.
        GripDrag = False
    End Sub


End Class
