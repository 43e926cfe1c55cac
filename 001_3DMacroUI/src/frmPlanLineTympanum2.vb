Imports _3DMCore

''' <summary>
''' The top heights of a plan line (its tympanum line: the height at the start and at the end of
''' the line) or of a slab (the height of each of its nodes), edited in a grid and written back on
''' OK; the plan is redrawn.
''' </summary>
Public Class frmPlanLineTympanum2
    Inherits ThemeManagementUI.FormBase

    Private ReadOnly DataGridView1 As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .RowHeadersVisible = False}
    Private WithEvents Button1 As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
    Private Trace As Trace
    Private Floor As SimpleBody
    Private utility As frmPlanBuilder2Utility

    Public Sub New()
        DataGridView1.Columns.Add("ColumnPoint", "")
        DataGridView1.Columns.Add("ColumnZ", "Z")
        DataGridView1.Columns(0).ReadOnly = True
        Controls.AddRange(New Control() {DataGridView1, Button1})
        ClientSize = New Size(300, 200)
        StartPosition = FormStartPosition.CenterParent
        AcceptButton = Button1
    End Sub

    Public Sub Init(ByVal tr As Trace, ByVal utility_ As frmPlanBuilder2Utility)
        Trace = tr : utility = utility_
        DataGridView1.Rows.Add("0", tr.TympanumLine.p0.y)
        DataGridView1.Rows.Add("1", tr.TympanumLine.p1.y)
    End Sub

    Public Sub InitWB(ByVal tr As Trace, ByVal utility_ As frmPlanBuilder2Utility)
        Init(tr, utility_)
    End Sub

    Public Sub InitFloor(ByVal sb As SimpleBody, ByVal utility_ As frmPlanBuilder2Utility)
        Floor = sb : utility = utility_
        For i As Integer = 0 To sb.nNodes - 1
            DataGridView1.Rows.Add(sb.Node(i).ElementName(False), sb.Node(i).z)
        Next
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If Trace IsNot Nothing Then
            Trace.TympanumLine.p0.y = CSng(DataGridView1.Rows(0).Cells(1).Value)
            Trace.TympanumLine.p1.y = CSng(DataGridView1.Rows(1).Cells(1).Value)
        ElseIf Floor IsNot Nothing Then
            For i As Integer = 0 To Floor.nNodes - 1
                Floor.Node(i).z = CSng(DataGridView1.Rows(i).Cells(1).Value)
            Next
        End If
        If utility IsNot Nothing Then utility.UpdatePictureBox()
    End Sub
End Class
