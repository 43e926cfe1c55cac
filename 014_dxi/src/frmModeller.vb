''' <summary>
''' Hosts the tools of a Modeller. Prepare builds one toolbar button per tool, and clicking a button
''' makes that tool the modeller's current tool and starts it. The form reports back to the same
''' Modeller when it is disposed and when the completion, undo and grid commands are used. Three
''' check boxes each lock one coordinate to the value typed in its text box. Unproject uses those
''' locks to turn a mouse position into a 3D point, and callMouseMove fills the same boxes with live
''' coordinates. Prepare must run first, since the toolbar, grid, undo and unproject actions all go
''' through the modeller field.
''' </summary>
Public Class frmModeller
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Set only by Prepare and Nothing until then.
    ''' </summary>
    Public modeller As Modeller

    Public Sub Prepare(ByVal m As Modeller)
        modeller = m
        ToolStrip1.Items.Clear()
        ' Each button carries its tool in Tag, so the single shared handler can tell which tool
        ' was clicked.
        For Each T As mTool In modeller.Tools
            Dim tSt As New ToolStripButton(T.GetName, Nothing, evtToolClick)
            tSt.ToolTipText = T.GetName
            tSt.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            tSt.Tag = T
            ToolStrip1.Items.Add(tSt)
        Next
        Label1.Text = lang3dm.Language.GetFromDictionary("frmModeller", "frmModeller_Msg001")
        ' Starts in the same collapsed state that setVoidPanel restores.
        SplitContainer1.Panel2Collapsed = True
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me)
    End Sub
    ''' <summary>
    ''' A field initializer runs when the form is constructed, so this delegate already exists when
    ''' Prepare attaches it to the buttons.
    ''' </summary>
    Dim evtToolClick As New System.EventHandler(AddressOf ClickOnTool)

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Dispose()
    End Sub
    Private Sub frmModeller_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Every way of disposing the form, not only the close button, notifies the modeller.
        modeller.FormClosed()
    End Sub
    Private Sub ClickOnTool(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Late-bound read of the mTool that Prepare stored in the button's Tag.
        modeller.CurrentTool = sender.tag
        ' Clearing every check first leaves exactly one tool button marked active. The cast to
        ' ToolStripButton relies on Prepare having added only buttons.
        For Each T As ToolStripButton In Me.ToolStrip1.Items
            T.Checked = False
        Next
        CType(sender, ToolStripButton).Checked = True
        modeller.CurrentTool.Start()
    End Sub
    Public Sub setToolPanel(ByVal c As Control)
        toolPanel.Controls.Clear()
        toolPanel.Controls.Add(c)
        ' Hides the first panel so the tool's control gets the whole split, whereas setVoidPanel
        ' hides the second panel instead.
        SplitContainer1.Panel1Collapsed = True
    End Sub
    Public Sub setVoidPanel()
        Label1.Text = lang3dm.Language.GetFromDictionary("frmModeller", "frmModeller_Msg002")
        SplitContainer1.Panel2Collapsed = True
    End Sub

    Private Sub ToolStripButton1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        modeller.CompletedTool(False)
    End Sub
    Public Sub callMouseMove(ByRef x As Single, ByRef y As Single, ByRef z As Single)
        ' Str adds a leading space to non-negative numbers and Trim removes it, so 12.5 shows as
        ' "12.5".
        TextBox1.Text = Trim(Str(x))
        TextBox2.Text = Trim(Str(y))
        TextBox3.Text = Trim(Str(z))
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        ' When checked, the box becomes editable and highlighted, which marks this axis as locked
        ' for Unproject. When unchecked, it returns to a borderless read-only display.
        If CheckBox1.Checked Then
            TextBox1.BackColor = Color.Yellow
            TextBox1.ReadOnly = False
            TextBox1.BorderStyle = BorderStyle.Fixed3D
        Else
            TextBox1.BackColor = SystemColors.Control
            TextBox1.ReadOnly = True
            TextBox1.BorderStyle = BorderStyle.None
        End If
    End Sub

    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked Then
            TextBox2.BackColor = Color.Yellow
            TextBox2.ReadOnly = False
            TextBox2.BorderStyle = BorderStyle.Fixed3D
        Else
            TextBox2.BackColor = SystemColors.Control
            TextBox2.ReadOnly = True
            TextBox2.BorderStyle = BorderStyle.None
        End If
    End Sub

    Private Sub CheckBox3_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked Then
            TextBox3.BackColor = Color.Yellow
            TextBox3.ReadOnly = False
            TextBox3.BorderStyle = BorderStyle.Fixed3D
        Else
            TextBox3.BackColor = SystemColors.Control
            TextBox3.ReadOnly = True
            TextBox3.BorderStyle = BorderStyle.None
        End If
    End Sub

    Private Sub PianoXYToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PianoXYToolStripMenuItem.Click
        ' The three grid commands pass the same fixed numbers and differ only in plane and colour.
        modeller.AddXYGrid(Color.Red, 0, 0, 1000, 100, 0, 1000, 100)
    End Sub

    Private Sub PianoXZToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PianoXZToolStripMenuItem.Click
        modeller.AddXZGrid(Color.Blue, 0, 0, 1000, 100, 0, 1000, 100)
    End Sub

    Private Sub PianoYZToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PianoYZToolStripMenuItem.Click
        modeller.AddYZGrid(Color.Green, 0, 0, 1000, 100, 0, 1000, 100)
    End Sub

    Public Function SomeFilter() As Boolean
        Return CheckBox1.Checked Or CheckBox2.Checked Or CheckBox3.Checked
    End Function
    ''' <summary>
    ''' Counts locked axes from 0 to 3 so Unproject can tell the two-lock case from the three-lock
    ''' case.
    ''' </summary>
    Public Function FilterCount() As Integer
        Dim count As Integer = 0
        If CheckBox1.Checked Then
            count += 1
        End If
        If CheckBox2.Checked Then
            count += 1
        End If
        If CheckBox3.Checked Then
            count += 1
        End If
        Return count
    End Function
    ''' <summary>
    ''' Returns the 3D point under the mouse through the ByRef arguments. The number of locked axes
    ''' decides whether the point is interpolated, fixed or taken at 0.5 from the view.
    ''' </summary>
    Public Sub Unproject(XMouse As Single, YMouse As Single, ByRef x0 As Single, ByRef y0 As Single, ByRef z0 As Single)
        If Not SomeFilter() Then
            ' With no lock, the point comes straight from the view with 0.5 as the third argument.
            modeller.DxView.Unproject(XMouse, YMouse, 0.5, x0, y0, z0)
        Else
            Dim s_x0 As Single, s_y0 As Single, s_z0 As Single
            Dim e_x0 As Single, e_y0 As Single, e_z0 As Single
            Dim b As Single
            ' The two points returned for 0 and 1 define a line under the cursor, and b is a
            ' fraction along that line.
            modeller.DxView.Unproject(XMouse, YMouse, 0, s_x0, s_y0, s_z0)
            modeller.DxView.Unproject(XMouse, YMouse, 1, e_x0, e_y0, e_z0)
            b = 0.5
            If CheckBox1.Checked And Not CheckBox2.Checked And Not CheckBox3.Checked Then
                ' Val yields 0 for text that does not start with a number.
                Dim x As Single = Val(TextBox1.Text)
                If s_x0 <> e_x0 Then
                    ' If s_x0 = 0, e_x0 = 10 and the typed x is 4, then b = 0.4, and y and z are
                    ' taken 40% of the way from the start point to the end point.
                    b = (x - s_x0) / (e_x0 - s_x0)
                    x0 = x
                    y0 = s_y0 + b * (e_y0 - s_y0)
                    z0 = s_z0 + b * (e_z0 - s_z0)
                    Exit Sub
                Else
                    ' When both ends share the same x, no fraction can reach the typed x. The code
                    ' falls back to 0.5 and then overwrites x.
                    modeller.DxView.Unproject(XMouse, YMouse, b, x0, y0, z0)
                    x0 = x
                    Exit Sub
                End If
            ElseIf CheckBox2.Checked And Not CheckBox1.Checked And Not CheckBox3.Checked Then
                Dim y As Single = Val(TextBox2.Text)
                If s_y0 <> e_y0 Then
                    b = (y - s_y0) / (e_y0 - s_y0)
                    x0 = s_x0 + b * (e_x0 - s_x0)
                    y0 = y
                    z0 = s_z0 + b * (e_z0 - s_z0)
                    Exit Sub
                Else
                    modeller.DxView.Unproject(XMouse, YMouse, b, x0, y0, z0)
                    y0 = y
                    Exit Sub
                End If
            ElseIf CheckBox3.Checked And Not CheckBox1.Checked And Not CheckBox2.Checked Then
                Dim z As Single = Val(TextBox3.Text)
                If s_z0 <> e_z0 Then
                    b = (z - s_z0) / (e_z0 - s_z0)
                    x0 = s_x0 + b * (e_x0 - s_x0)
                    y0 = s_y0 + b * (e_y0 - s_y0)
                    z0 = z
                    Exit Sub
                Else
                    modeller.DxView.Unproject(XMouse, YMouse, b, x0, y0, z0)
                    z0 = z
                    Exit Sub
                End If
            Else
                ' When two axes are locked, only a message is shown, chosen by which axis is free.
                ' b stays 0.5 and execution falls through to the final Unproject.
                If FilterCount() = 2 Then
                    If Not CheckBox1.Checked Then
                        ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmModeller", "frmModeller_Msg003"), vbOKOnly, "3DMacro")
                    ElseIf Not CheckBox2.Checked Then
                        ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmModeller", "frmModeller_Msg004"), vbOKOnly, "3DMacro")
                    Else
                        ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmModeller", "frmModeller_Msg005"), vbOKOnly, "3DMacro")
                    End If
                Else
                    ' When all three axes are locked, the typed point is returned and the mouse
                    ' position is ignored.
                    x0 = Val(TextBox1.Text)
                    y0 = Val(TextBox2.Text)
                    z0 = Val(TextBox3.Text)
                    Exit Sub
                End If
            End If
            ' Reached only from the two-lock branch.
            modeller.DxView.Unproject(XMouse, YMouse, b, x0, y0, z0)
        End If
    End Sub

    Private Sub ToolStripButton2_ButtonClick(sender As Object, e As EventArgs) Handles ToolStripButton2.ButtonClick
        Dim G As New frmGrids
        G.Prepare(modeller)
        ' Opens the grid dialog modally, owned by this form and bound to the same modeller.
        G.ShowDialog(Me)
    End Sub

    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        modeller.UndoPoint()
    End Sub
End Class
