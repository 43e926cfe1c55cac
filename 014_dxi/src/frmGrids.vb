''' <summary>
''' Lists the modeller's construction grids; the selected grid can be removed together with its
''' snap points.
''' </summary>
Public Class frmGrids
    Inherits ThemeManagementUI.FormBase

    Public modeller As Modeller

    Public Sub Prepare(ByVal m As Modeller)
        modeller = m
        FillList()
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me)
    End Sub

    Private Sub FillList()
        ListBox1.Items.Clear()
        For Each g As Grid3D In modeller.Grids
            ListBox1.Items.Add(g)
        Next
        ButtonRemove.Enabled = False
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        ButtonRemove.Enabled = ListBox1.SelectedItem IsNot Nothing
    End Sub

    Private Sub ButtonRemove_Click(sender As Object, e As EventArgs) Handles ButtonRemove.Click
        Dim g As Grid3D = ListBox1.SelectedItem
        If g Is Nothing Then Exit Sub
        modeller.Grids.Remove(g)
        modeller.RemoveSnapByGrid(g)
        FillList()
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub
End Class
