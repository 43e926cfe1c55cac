Imports _3DMCore

''' <summary>
''' The guide lines of the plan (model.XGuideLines and YGuideLines): direction and position of
''' each, edited in a grid and written back on OK.
''' </summary>
Public Class TDBGridEdit2
    Inherits ThemeManagementUI.FormBase

    Private ReadOnly DataGridView1 As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .RowHeadersVisible = False}
    Private WithEvents Button1 As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
    Private ReadOnly Lines As New List(Of TDBGuideLine)

    Public Sub New()
        DataGridView1.Columns.Add("ColumnDir", "")
        DataGridView1.Columns.Add("ColumnPosition", "")
        DataGridView1.Columns(0).ReadOnly = True
        Controls.AddRange(New Control() {DataGridView1, Button1})
        ClientSize = New Size(260, 300)
        StartPosition = FormStartPosition.CenterParent
        AcceptButton = Button1
    End Sub

    Public Sub Prepare(ByVal m As Model, ByVal context As BaseLyr.BaseMain.PreFilterContextEnum, ByVal level As TDBFloorLevel, ByVal wall As Wall)
        For Each c As TDBGuideLineCollection In New TDBGuideLineCollection() {m.XGuideLines, m.YGuideLines}
            If c Is Nothing Then Continue For
            For Each g As TDBGuideLine In c
                Lines.Add(g)
                DataGridView1.Rows.Add(If(g.Horizontal, "Y", "X"), g.Position)
            Next
        Next
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        For i As Integer = 0 To Lines.Count - 1
            Lines(i).Position = CSng(DataGridView1.Rows(i).Cells(1).Value)
        Next
    End Sub
End Class
