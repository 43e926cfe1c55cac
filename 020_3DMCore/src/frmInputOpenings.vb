''' <summary>
''' Dialog that lists a wall's rectangular openings as editable rows of x, y, width and height, and
''' writes them back to the wall. Prepare must be called first, because it sets Wall before
''' ShowOpenings reads it. Grid values are offsets from Wall.Origin; in reverse mode x is measured
''' from the far end of the wall, using Wall.Wall.WBLen. The toolbar buttons apply the rows, close
''' the dialog, paste rows from the clipboard, toggle reverse mode and shift selected rows by their
''' width.
''' </summary>
Public Class frmInputOpenings
    Inherits ThemeManagementUI.FormBase
    Public Wall As Object
    Public ReverseMode As Boolean
    Public Sub Prepare(ByVal w As Object)
        ReverseMode = False
        UpdateButtons()
        Wall = w
        ShowOpenings()
        InitDictionary()
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)
    End Sub
    Private Sub InitDictionary()
        Me.Text = lang3dm.Language.GetFromDictionary("frmInputOpenings", "Text", "Text", "Controls")
        Me.ToolStripButton1.Text = lang3dm.Language.GetFromDictionary("frmInputOpenings", "ToolStripButton1", "Text", "Controls")
        Me.ToolStripButton2.Text = lang3dm.Language.GetFromDictionary("frmInputOpenings", "ToolStripButton2", "Text", "Controls")
        Me.ToolStripButton3.Text = lang3dm.Language.GetFromDictionary("frmInputOpenings", "ToolStripButton3", "Text", "Controls")
        Me.ToolStripButton4.Text = lang3dm.Language.GetFromDictionary("frmInputOpenings", "ToolStripButton4", "Text", "Controls")
        Me.ToolStripButton5.Text = lang3dm.Language.GetFromDictionary("frmInputOpenings", "ToolStripButton5", "Text", "Controls")
    End Sub
    Public Sub ShowOpenings()
        DataGridView1.Rows.Clear()
        Dim r As TDBGeometryRegion
        Dim x, y, b, h As Single
        For Each r In Wall.Regions
            ' Regions with a regular fill, and regions that are not rectangles, are not listed.
            If r.FillRegular = False AndAlso r.IsRectangle Then
                If ReverseMode Then
                    ' Mirrors x to the far end: with WBLen 500, origin x 0, left edge 100 and
                    ' width 80, x = 500 - 100 - 80 = 320, the distance from the far end to the
                    ' opening's right edge.
                    x = Wall.Wall.WBLen - (r.DownLeft.x - Wall.Origin.x) - r.Width
                Else
                    x = r.DownLeft.x - Wall.Origin.x
                End If
                y = r.DownLeft.y - Wall.Origin.y
                b = r.Width
                h = r.Height
                AddRow(x, y, b, h)
            End If
        Next
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        Wall.RemoveAllOpenings()
        Dim rows As Integer = DataGridView1.RowCount, i As Integer
        Dim x, y, b, h As Single
        Dim vf As New BaseLyr.Vector2FCollection()
        For i = 0 To rows - 1
            b = Val(CStr(DataGridView1.Item(2, i).Value))
            h = Val(CStr(DataGridView1.Item(3, i).Value))
            If ReverseMode Then
                ' Undoes the mirroring from ShowOpenings: grid x 320 with width 80 on a 500 wall
                ' gives 500 - 320 - 80 = 100.
                x = Wall.Wall.WBLen - Val(CStr(DataGridView1.Item(0, i).Value)) - b
            Else
                x = Val(CStr(DataGridView1.Item(0, i).Value))
            End If
            y = Val(CStr(DataGridView1.Item(1, i).Value))
            ' Rows with a zero or negative width or height are dropped without a message; blank
            ' cells read as "" and Val gives 0, so empty rows fall in this case.
            If b > 0 And h > 0 Then
                ' The single collection is reused for every opening, so it is cleared to give each
                ' region only its own four corners.
                vf.Clear()
                ' The corners go bottom-left, bottom-right, top-right, top-left, back in wall
                ' coordinates, as ShowOpenings measures them from Wall.Origin.
                x += Wall.Origin.x
                y += Wall.Origin.y
                vf.Add(x, y)
                vf.Add(x + b, y)
                vf.Add(x + b, y + h)
                vf.Add(x, y + h)
                Wall.AddGeometricRegion("temp", Nothing, vf, Nothing, False, False)
            End If
        Next
        Wall.frm.Refresh()
        MyBase.Dispose()
    End Sub
    Private Sub AddRow(ByVal x As Single, ByVal y As Single, ByVal b As Single, ByVal h As Single)
        ' The index is taken before Rows.Add. When the grid keeps its new-row placeholder, that
        ' placeholder sits at RowCount - 1, and the added row is inserted at that index.
        Dim i As Integer = DataGridView1.RowCount - 1
        Dim cell As System.Windows.Forms.DataGridViewTextBoxCell
        DataGridView1.Rows.Add()
        cell = New DataGridViewTextBoxCell()
        ' Str puts a leading space before non-negative numbers, hence Trim. Str and Val both use a
        ' period as the decimal sign, so values survive the round trip whatever the culture.
        cell.Value = Trim(Str(x))
        DataGridView1.Item(0, i) = cell

        cell = New DataGridViewTextBoxCell()
        cell.Value = Trim(Str(y))
        DataGridView1.Item(1, i) = cell

        cell = New DataGridViewTextBoxCell()
        cell.Value = Trim(Str(b))
        DataGridView1.Item(2, i) = cell

        cell = New DataGridViewTextBoxCell()
        cell.Value = Trim(Str(h))
        DataGridView1.Item(3, i) = cell
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        MyBase.Dispose()
    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    Private Sub DataGridView1_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEnter

    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        Dim s As String = Clipboard.GetData(DataFormats.StringFormat)
        BaseLyr.UtilBase.PrepareForExtractTab(s)
        Dim x, y, b, h As Single
        ' Each pass reads four tab-separated numbers into one row. Only the fourth read is
        ' checked; if it fails, a warning ends the loop and the rows already added stay. Pasted
        ' values go in as grid coordinates for the current mode.
        While s <> ""
            BaseLyr.UtilBase.DoubleExtractTab(s, x)
            BaseLyr.UtilBase.DoubleExtractTab(s, y)
            BaseLyr.UtilBase.DoubleExtractTab(s, b)
            If BaseLyr.UtilBase.DoubleExtractTab(s, h) = False Then
                ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmInputOpenings", "frmInputOpenings_Msg001"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                Exit While
            End If
            AddRow(x, y, b, h)
        End While
    End Sub
    ''' <summary>
    ''' Syncs the toggle button from ReverseMode; Prepare calls it after clearing the mode.
    ''' </summary>
    Public Sub UpdateButtons()
        Me.ToolStripButton4.Checked = ReverseMode
    End Sub

    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        Me.ToolStripButton4.Checked = Not Me.ToolStripButton4.Checked
        Me.ReverseMode = Me.ToolStripButton4.Checked
        ' Reloads the rows from the wall, so unsaved edits in the grid are replaced.
        Me.ShowOpenings()
    End Sub

    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        Dim x, b As Single
        Dim row As DataGridViewRow
        For Each row In Me.DataGridView1.SelectedRows
            x = Val(CStr(row.Cells(0).Value))
            b = Val(CStr(row.Cells(2).Value))
            ' Shifts x by the opening's width, for example 320 with width 80 becomes 240. Only
            ' rows in SelectedRows are changed.
            row.Cells(0).Value = Trim(Str(x - b))
        Next
    End Sub
End Class
