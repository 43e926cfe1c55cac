' Lists the model's work paths in a grid and records the user's choice of one or several. Prepare
' must run first: for each incoming path it sets the model's suffix, reads the resolved path text
' and tags the row with that suffix. A double click or the button closes the form, leaving one
' suffix in model.CurrentWorkPath or, with several ticked rows, the ticked suffixes in
' workPathList.
Imports ThemeManagementUI

Public Class frmWorkPath

    Private model As Model
    Public addCurve As Boolean
    Public workPathList As List(Of String)
    Private multiselect As Integer

    Public Function Prepare(_model As Model, currentWorkPaths As List(Of String), Optional showAddCurve As Boolean = False, Optional showCheckCol As Boolean = False) As Boolean
        model = _model
        DataGridView1.Rows.Clear()
        For Each p In currentWorkPaths
            ' The suffix is the last three characters, so "...\W01" gives "W01", while "...\01"
            ' gives "\01", which holds a backslash and becomes empty.
            model.CurrentWorkPath = p.Substring(p.Length - 3)
            If model.CurrentWorkPath.Contains("\") Then
                model.CurrentWorkPath = ""
            End If
            ' GetWorkPath is read right after the suffix is set, so the shown text matches the
            ' row's tag.
            Dim s As String = model.GetWorkPath
            Dim row() As Object = {s, False}
            Dim r As Integer = DataGridView1.Rows.Add(row)
            DataGridView1.Rows(r).Tag = model.CurrentWorkPath
        Next

        ' Reset so the model does not stay on the last listed suffix; a suffix is set again when
        ' a row is chosen or when only one row is listed.
        model.CurrentWorkPath = ""

        ' With zero or one row there is nothing to choose: the form closes and returns False,
        ' leaving the only row's suffix, or empty, in CurrentWorkPath.
        If DataGridView1.Rows.Count - 1 <= 0 Then
            If DataGridView1.Rows.Count = 1 Then model.CurrentWorkPath = CStr(DataGridView1.Rows(0).Tag)
            Me.Close()
            Return False
        End If

        addCurve_Cb.Visible = showAddCurve
        addCurve = addCurve_Cb.Checked

        checkCol.Visible = showCheckCol
        workPathList = New List(Of String)
        ' The grid was cleared above, so no row is ticked and the counter starts at zero.
        multiselect = 0
        Return True
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' multiselect counts ticked rows; above one, every ticked suffix goes to workPathList,
        ' otherwise the first ticked row, or the selected row while the check column is hidden,
        ' sets CurrentWorkPath.
        If multiselect > 1 Then
            For Each row As DataGridViewRow In DataGridView1.Rows
                If CBool(row.Cells(1).Value) Then
                    workPathList.Add(CStr(row.Tag))
                End If
            Next
            Me.Close()
        Else
            For Each row As DataGridViewRow In DataGridView1.Rows
                If CBool(row.Cells(1).Value) OrElse (Not checkCol.Visible AndAlso row Is DataGridView1.CurrentRow) Then
                    model.CurrentWorkPath = row.Tag
                    Me.Close()
                    Exit Sub
                End If
            Next
            ShowMessage.ShowMsg("Attenzione: è necessario selezionare almeno un percorso.", MsgBoxStyle.Exclamation, "3DMacro")
        End If
    End Sub

    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        If e.RowIndex >= 0 AndAlso e.RowIndex < DataGridView1.Rows.Count Then
            model.CurrentWorkPath = DataGridView1.Rows(e.RowIndex).Tag
            Me.Close()
        End If
    End Sub

    Private Sub addCurve_Cb_CheckedChanged(sender As Object, e As EventArgs) Handles addCurve_Cb.CheckedChanged
        addCurve = addCurve_Cb.Checked
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        If e.ColumnIndex >= 1 AndAlso e.RowIndex >= 0 Then
            DataGridView1(e.ColumnIndex, e.RowIndex).Value = Not DataGridView1(e.ColumnIndex, e.RowIndex).Value
            If e.ColumnIndex = 1 Then
                ' Only the check column feeds the counter; ticking two rows then unticking one
                ' leaves 1, so the button goes back to single selection.
                multiselect += If(CBool(DataGridView1(e.ColumnIndex, e.RowIndex).Value), 1, -1)
            End If
        End If
    End Sub

    Private Sub addAll_Cb_CheckedChanged(sender As Object, e As EventArgs) Handles addAll_Cb.CheckedChanged
        For i = 0 To DataGridView1.Rows.Count - 1
            DataGridView1.Rows(i).Cells(DataGridView1.Columns("checkCol").Index).Value = addAll_Cb.Checked
        Next
        ' With three rows, ticking all sets the counter to 3, so the button collects every suffix;
        ' unticking sets it back to 0.
        multiselect = If(addAll_Cb.Checked, DataGridView1.Rows.Count, 0)
    End Sub
End Class
