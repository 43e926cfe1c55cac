' Handles deletion of rows from the analysis grid and the toolbar and side-panel actions of the
' pushover analysis form. Deletion runs in a set order: the Delete key handler stores the
' collection index in AUSIndexToRemove before each single-row RemoveAt, and the RowsRemoved
' handler then reads that index, refuses removal if other analyses depend on it, and otherwise
' takes it out of AUStaticsbk. The side-panel handlers write settings onto the AUStatic kept in
' the selected row's Tag, and most then call ShowAnalyses(False). The toolbar buttons toggle
' filter flags, open dialogs for the current analysis, and collapse or expand the split
' container's second panel.
Imports ThemeManagementUI
Imports lang3dm

Partial Public Class frmAUPushoverSet
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Index into AUStaticsbk, found by name, not a grid row index. Each deletion path sets it just
    ''' before a Rows.RemoveAt call, because RowsRemoved fires inside that call and reads it.
    ''' </summary>
    Private AUSIndexToRemove As Integer

    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer

    Private Sub DataGridView1_RowsRemoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles DataGridView1.RowsRemoved
        ' While SuspendRowRemoveEvent is set, row removals leave the collection untouched.
        If SuspendRowRemoveEvent Then Return
        ' Only single-row removals are handled. The delete paths remove one row per RemoveAt, so
        ' each analysis gets its own dependency check.
        If e.RowCount <> 1 Then Return
        ' Under Mono the grid takes its new row away and adds it back whenever it binds again (a
        ' column added, its window made, its parent's binding context changed): the last row
        ' going is that new row, not an analysis.
        If e.RowIndex >= DataGridView1.Rows.Count Then Return

        ' Removal is refused if any static analysis names this one in FromMenuText. The grid row
        ' is already gone while the analysis stays in AUStaticsbk, and ShowAnalyses(False) is
        ' called before returning.
        For Each aus As AUStatic In AUStaticsbk
            If aus.FromMenuText = AUStaticsbk.AUStaticCollection(AUSIndexToRemove).Name Then
                ShowMessage.ShowMsg(Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg056"), MsgBoxStyle.Exclamation, "3DMacro")
                ShowAnalyses(False)
                Return
            End If
        Next

        ' Same refusal when a dynamic analysis in the model starts from an analysis of this name.
        For Each aud As AUDynamic In model.Elements.AUDynamics
            If aud.Initial.Name = AUStaticsbk.AUStaticCollection(AUSIndexToRemove).Name Then
                ShowMessage.ShowMsg(Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg057"), MsgBoxStyle.Exclamation, "3DMacro")
                ShowAnalyses(False)
                Return
            End If
        Next

        ' Reached only when neither loop found a dependent.
        AUStaticsbk.RemoveAt(AUSIndexToRemove)
    End Sub

    ''' <summary>
    ''' Index 0 means the combination is generated. Any other item is a LoadCondition made the main
    ''' one. The change applies only to non-seismic analyses whose combination is SLU or one of the
    ''' three SLE kinds. Label11 is cleared first so an earlier message does not linger.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        If SuspendPanelEvents Then Return
        Label11.Text = ""
        Dim rowindex As Integer = DataGridView1_SelectedRow()
        If rowindex >= 0 Then

            Dim aus As AUStatic = CType(DataGridView1.Rows(rowindex).Tag, AUStatic)
            If aus.AUAnalysisType = AUStatic.AUAnalysisTypeEnum.NotSeismic Then
                If aus.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLU Or aus.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLEFrequente Or aus.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLEQuasiPermanente Or aus.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLERara Then
                    If Not ComboBox2.SelectedItem Is Nothing Then
                        If ComboBox2.SelectedIndex = 0 Then
                            aus.LoadCombination.SetToGenerate()
                            Label11.Text = Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg058") &
                                Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg059") &
                                Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg060")
                        Else
                            aus.LoadCombination.SetMain(ComboBox2.SelectedItem)
                            Label11.Text = Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg061") &
                                CType(ComboBox2.SelectedItem, LoadCondition).Name &
                                Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg062")
                        End If
                    End If
                End If
            End If
            ShowAnalyses(False)
        End If
    End Sub

    ''' <summary>
    ''' Returns an analysis only when every selected cell lies in one row. For example, cells in
    ''' rows 2 and 3 give Nothing. A row at or past AUStaticsbk.Count, such as the grid's trailing
    ''' new row, also gives Nothing.
    ''' </summary>
    Public Function GetCurrentAnalysis() As AUStatic
        If DataGridView1.SelectedCells.Count = 0 Then Return Nothing
        Dim row As Integer = DataGridView1.SelectedCells(0).RowIndex, i As Integer = DataGridView1.SelectedCells(0).ColumnIndex
        If DataGridView1.SelectedCells.Count <> 1 Then
            For Each c As DataGridViewCell In DataGridView1.SelectedCells
                If c.RowIndex <> row Then
                    Return Nothing
                End If
            Next
        End If
        If row > AUStaticsbk.Count - 1 Then Return Nothing
        Return CType(DataGridView1.Rows(row).Tag, AUStatic)
    End Function

    ''' <summary>
    ''' Opens the joints dialog for the current analysis, or warns when the selection spans several
    ''' rows or none.
    ''' </summary>
    Private Sub ToolStripButton17_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton17.Click
        Dim aus As AUStatic = GetCurrentAnalysis()
        If aus Is Nothing Then
            ShowMessage.ShowMsg(Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg063"), MsgBoxStyle.Exclamation, "3DMacro")
            Return
        End If
        Dim f As New frmAUSModelJoints
        f.Prepare(aus)
        f.ShowDialog()
    End Sub

    Private Sub ToolStripButton5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        filter.ShowNotSeismicSLUSLE = Not filter.ShowNotSeismicSLUSLE
        ShowAnalyses(False)
    End Sub

    ''' <summary>
    ''' The current cell's analysis is passed as the primary one, together with the analyses of all
    ''' selected cells. AddIfNotPresent keeps one entry when several cells share a row. The dialog
    ''' is disposed after closing, and UpdateControl runs once it has been dismissed.
    ''' </summary>
    Private Sub ToolStripButton19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton19.Click
        If DataGridView1.CurrentCell Is Nothing Then Exit Sub
        Dim rowindex As Integer = DataGridView1.CurrentCell.RowIndex, numSelectedRows As Integer = DataGridView1.SelectedRows.Count
        If rowindex < 0 Then Exit Sub
        Dim aus As AUStatic = CType(DataGridView1.Rows(rowindex).Tag, AUStatic)
        Dim auss As New AUStaticCollection
        For i As Integer = 0 To DataGridView1.SelectedCells.Count - 1
            auss.AddIfNotPresent(CType(DataGridView1.Rows(DataGridView1.SelectedCells(i).RowIndex).Tag, AUStatic))
        Next
        Dim f2 As New frmAnalysisOptions
        f2.Prepare(aus, auss)
        f2.ShowDialog(Me)
        f2.Dispose()
        UpdateControl()
    End Sub

    Private Sub ToolStripButton12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton12.Click
        filter.ShowGenerated = Not filter.ShowGenerated
        ShowAnalyses(False)
    End Sub

    Private Sub ToolStripButton13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton13.Click
        Reduce()
    End Sub

    Private Sub ToolStripButton14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton14.Click
        Enlarge()
    End Sub

    ''' <summary>
    ''' Collapsing shows ToolStripButton14, and Enlarge hides it again, so that button is visible
    ''' only while Panel2 is collapsed.
    ''' </summary>
    Private Sub Reduce()
        SplitContainer1.Panel2Collapsed = True
        ToolStripButton14.Visible = True
    End Sub

    Private Sub Enlarge()
        SplitContainer1.Panel2Collapsed = False
        ToolStripButton14.Visible = False
    End Sub

    ''' <summary>
    ''' Moves the current cell to the row whose Tag is the very object this analysis was generated
    ''' from, compared by reference. Nothing happens if it was not generated or its source is not in
    ''' the grid.
    ''' </summary>
    Private Sub LinkLabel3_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        Dim aus As AUStatic = CType(DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Tag, AUStatic)
        If aus.GeneratedFrom Is Nothing Then Exit Sub
        For i As Integer = 0 To DataGridView1.Rows.Count - 1
            If DataGridView1.Rows(i).Tag Is aus.GeneratedFrom Then
                DataGridView1.CurrentCell = DataGridView1.Item(0, i)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' After a Yes answer, the model unlocks the analysis under the current cell and the grid is
    ''' redrawn.
    ''' </summary>
    Private Sub ToolStripButton15_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton15.Click
        Dim aus As AUStatic = CType(DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Tag, AUStatic)
        Dim res As MsgBoxResult = ShowMessage.ShowMsg(Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg064") & vbNewLine & vbNewLine &
                 Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg065") & " """ & aus.Name & """?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "3DMacro")
        If res = MsgBoxResult.No Then Exit Sub
        model.UnlockAnalysis(aus)
        ShowAnalyses(False)
    End Sub

    ''' <summary>
    ''' Both radio buttons share this handler, so switching fires it twice. Each call writes the
    ''' same value, IsModal = RadioButton2.Checked. The range check keeps the trailing new row out.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged, RadioButton1.CheckedChanged
        If SuspendPanelEvents Then Return
        Dim rowindex As Integer = DataGridView1_SelectedRow()
        If rowindex < 0 OrElse rowindex >= AUStaticsbk.Count Then Return
        CType(DataGridView1.Rows(rowindex).Tag, AUStatic).IsModal = RadioButton2.Checked
        ShowAnalyses(False)
    End Sub

    ''' <summary>
    ''' Copies the check state into IsAdaptive of the selected row's analysis, with the same row
    ''' range check.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If SuspendPanelEvents Then Return
        Dim rowindex As Integer = DataGridView1_SelectedRow()
        If rowindex < 0 OrElse rowindex >= AUStaticsbk.Count Then Return
        CType(DataGridView1.Rows(rowindex).Tag, AUStatic).IsAdaptive = CheckBox2.Checked
        ShowAnalyses(False)
    End Sub

    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DataGridView1.KeyDown
        ' While model.BlockLevel is non-zero, Delete is swallowed so the grid does not remove rows
        ' itself.
        If e.KeyCode = Keys.Delete AndAlso CInt(model.BlockLevel) <> 0 Then
            e.SuppressKeyPress = True
            Exit Sub
        End If

        If DataGridView1.SelectedRows.Count = 0 Then Return

        ' The branch is chosen from the analysis of the first selected row.
        Dim aus As AUStatic = CType(DataGridView1.SelectedRows(0).Tag, AUStatic)
        If e.KeyCode = Keys.Delete Then
            ' The group check uses the analysis on the row of the first selected cell, guarded
            ' against running past the collection's end.
            Dim selAus As AUStatic = TryCast(DataGridView1.Rows(DataGridView1.SelectedCells(0).RowIndex).Tag, AUStatic)
            ' Grouped analyses are removed as a whole group after confirmation.
            If AUStaticsbk.Count > DataGridView1.SelectedCells(0).RowIndex AndAlso selAus IsNot Nothing AndAlso selAus.IsInGroup Then
                Dim res As MsgBoxResult = ShowMessage.ShowMsg(Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg070"), MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "3DMacro")
                If res = MsgBoxResult.No Then
                    e.SuppressKeyPress = True
                    Return
                Else
                    Dim tname As String = selAus.GroupName
                    ' Starts at RowCount - 2 to skip the trailing new row, and walks backwards so
                    ' each removal does not shift rows still to visit. For example, with a group
                    ' at rows 1 and 4, row 4 goes first and row 1 keeps its index.
                    For i As Integer = DataGridView1.RowCount - 2 To 0 Step -1
                        If CType(DataGridView1.Rows(i).Tag, AUStatic).IsInGroup And CType(DataGridView1.Rows(i).Tag, AUStatic).GroupName = tname Then
                            AUSIndexToRemove = AUStaticsbk.FindByName(DataGridView1.Rows(i).Cells(0).Value)
                            DataGridView1.Rows.RemoveAt(i)
                        End If
                    Next
                    ShowAnalyses(False)
                End If
            ElseIf aus.IsFromUser Then
                Dim res As MsgBoxResult = ShowMessage.ShowMsg(Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg071"), MsgBoxStyle.OkCancel Or MsgBoxStyle.Exclamation, "3DMacro")
                If res = MsgBoxResult.Ok Then
                    ' Walks the selection backwards. Selected rows that are not user-created stay
                    ' in place and the key press is suppressed.
                    For i As Integer = DataGridView1.SelectedRows.Count - 1 To 0 Step -1
                        AUSIndexToRemove = AUStaticsbk.FindByName(DataGridView1.SelectedRows(i).Cells(0).Value)
                        If AUStaticsbk.AUStaticCollection(AUSIndexToRemove).IsFromUser Then
                            DataGridView1.Rows.RemoveAt(DataGridView1.SelectedRows(i).Index)
                        Else
                            e.SuppressKeyPress = True
                        End If
                    Next
                    ShowAnalyses(False)
                Else
                    e.SuppressKeyPress = True
                End If
            Else
                ' An analysis that is neither grouped nor user-created cannot be deleted with the
                ' key.
                e.SuppressKeyPress = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The angular scan dialog gets the model and the working collection, and the grid is redrawn
    ''' after it closes.
    ''' </summary>
    Private Sub ToolStripButton16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton16.Click
        Dim f As New frmAngularScanSet
        f.Prepare(model, AUStaticsbk)
        f.ShowDialog(Me)
        ShowAnalyses(False)
    End Sub

    ''' <summary>
    ''' Writes UseSLCriterion on the selected row's analysis, with no redraw afterwards.
    ''' </summary>
    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        If SuspendPanelEvents Then Return
        Dim rowindex As Integer = DataGridView1_SelectedRow()
        If rowindex < 0 Then Return
        CType(DataGridView1.Rows(rowindex).Tag, AUStatic).UseSLCriterion = CheckBox4.Checked
    End Sub

End Class
