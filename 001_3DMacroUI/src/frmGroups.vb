Imports lang3dm

Namespace Global._3DMCore

    ''' <summary>
    ''' The groups of elements of the model, with how many walls, panels, bodies and frames each
    ''' holds. Opened from an editor on a wall, it lists the groups that hold that wall or its
    ''' elements, and the editor calls UpdateDataGridView1 when another wall is selected.
    ''' </summary>
    Public Class frmGroups
        Inherits ThemeManagementUI.FormBase

        Private model As Model
        Private ParentEditor As Form

        Friend WithEvents DataGridView1 As DataGridView

        Public Sub New()
            DataGridView1 = New DataGridView() With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
                                                     .AllowUserToDeleteRows = False, .RowHeadersVisible = False,
                                                     .SelectionMode = DataGridViewSelectionMode.FullRowSelect,
                                                     .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
            For Each c As String In New String() {"ColumnName", "ColumnType", "ColumnWalls", "ColumnPanels", "ColumnBodies", "ColumnFrames"}
                DataGridView1.Columns.Add(c, Language.GetFromDictionary("frmGroups", c, "Text", "Controls"))
            Next
            Me.Controls.Add(DataGridView1)
            Me.Name = "frmGroups"
            Me.ClientSize = New Size(520, 300)
            Me.StartPosition = FormStartPosition.CenterParent
            Me.Text = Language.GetFromDictionary("frmGroups", "Text", "Text", "Controls")
        End Sub

        ''' <summary>
        ''' wall and parentEditor are Nothing when the window is opened from the main window.
        ''' </summary>
        Public Sub Prepare(ByVal m As Model, ByVal wall As Wall, ByVal parentEditor As Form)
            model = m
            ParentEditor = parentEditor
            UpdateDataGridView1(wall)
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, True, False)
        End Sub

        Public Sub UpdateDataGridView1(ByVal wall As Wall)
            DataGridView1.Rows.Clear()
            If model Is Nothing OrElse model.Elements.ElementGroups Is Nothing Then Exit Sub
            For i As Integer = 0 To model.Elements.ElementGroups.Count - 1
                Dim g As ElementGroup = model.Elements.ElementGroups(i)
                If wall IsNot Nothing AndAlso Not HoldsWall(g, wall) Then Continue For
                Dim r As Integer = DataGridView1.Rows.Add(g.Name, g.TypeGroupFromEnumToString(), g.Walls.Count, g.Panels.Count, g.Bodies.Count, g.Frames.Count)
                DataGridView1.Rows(r).Tag = g
            Next
        End Sub

        Private Shared Function HoldsWall(ByVal g As ElementGroup, ByVal wall As Wall) As Boolean
            For i As Integer = 0 To g.Walls.Count - 1
                If g.Walls(i) Is wall Then Return True
            Next
            For Each p As WallElement In g.Panels
                If p.Wall Is wall Then Return True
            Next
            For Each b As WallElement In g.Bodies
                If b.Wall Is wall Then Return True
            Next
            For Each f As WallElement In g.Frames
                If f.Wall Is wall Then Return True
            Next
            Return False
        End Function

    End Class

End Namespace
