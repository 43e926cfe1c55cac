' Edits a working collection of static analyses, AUStaticsbk, with one analysis per row of
' DataGridView1 and each row's Tag holding its AUStatic. ShowProperties fills the detail panel
' from the single selected row. While it loads values, it raises SuspendPanelEvents so that the
' control handlers do not write them back. Afterwards each handler finds the row through
' DataGridView1_SelectedRow and writes the edit straight into that row's AUStatic, often followed
' by ShowAnalyses(False). DataGridView2 mirrors the selected analysis's load combination, and
' ProcessCombination rebuilds the combination from the grid. The confirm button relinks references
' by name and installs the collection in the model, while any other close asks before discarding.
Imports System.Drawing.Drawing2D
Imports ThemeManagementUI
Imports BaseLyr
Imports System.Math
Imports lang3dm
Partial Public Class frmAUPushoverSet
    Inherits FormBase

    ''' <summary>
    ''' Reaches one of four outcomes: no selection, cells on more than one row, a row at or beyond
    ''' AUStaticsbk.Count, or a single analysis row. SuspendPanelEvents is raised only in the last
    ''' case, and every later exit must lower it again, or all panel handlers stay muted.
    ''' </summary>
    Public Sub ShowProperties()
        Me.SplitContainer3.Panel2Collapsed = True
        ToolStripButton15.Visible = False
        ToolStripButton19.Enabled = False
        ToolStripButton19.Enabled = True
        ToolStripButton19.Text = Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg033")
        ' With nothing selected, the detail panes collapse and the panel and toolbar actions are
        ' disabled. LinkArea(1, 0) has zero length, so no part of the hint text is clickable.
        If Me.DataGridView1.SelectedCells.Count = 0 Then
            ToolStripLabel2.Text = Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg034")
            ToolStripLabel3.Text = Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg035")
            SplitContainer3.Panel1Collapsed = True
            SplitContainer4.Panel2Collapsed = True
            LinkLabel3.Text = Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg036")
            LinkLabel3.LinkArea = New LinkArea(1, 0)
            ToolStripButton19.Enabled = False
            ToolStripButton17.Enabled = False
            Me.Panel1.Enabled = False
            Exit Sub
        End If
        ' Row and column of the first selected cell. When more cells are selected, the loop checks
        ' that they all sit on this row, and any cell on another row leads to the multi-row
        ' message.
        Dim row As Integer = Me.DataGridView1.SelectedCells(0).RowIndex
        Dim col As Integer = Me.DataGridView1.SelectedCells(0).ColumnIndex
        If Me.DataGridView1.SelectedCells.Count <> 1 Then
            For Each dc As DataGridViewCell In Me.DataGridView1.SelectedCells
                If dc.RowIndex <> row Then
                    ToolStripLabel2.Text = Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg050")
                    ToolStripLabel3.Text = Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg051")
                    SplitContainer3.Panel1Collapsed = True
                    SplitContainer4.Panel2Collapsed = True
                    LinkLabel3.Text = Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg052") & vbCrLf & Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg053")
                    LinkLabel3.LinkArea = New LinkArea(1, 0)
                    Me.Panel1.Enabled = False
                    ToolStripButton19.Enabled = True
                    ' CountMultipleRows gives the number of distinct rows. For example, cells
                    ' selected on rows 2, 2 and 5 give 2, and that number goes into the button
                    ' caption.
                    ToolStripButton19.Text = Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg054") & Trim(Str(CountMultipleRows())) & Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg055")
                    Exit Sub
                End If
            Next
        End If

        ' Such a row has no entry in the working collection. With 3 analyses, for instance, row 3
        ' lands here. EnableControls gets Nothing, so CheckBox1 ends unchecked and disabled.
        If row > Me.AUStaticsbk.Count - 1 Then
            Me.Panel1.Enabled = False
            ToolStripLabel2.Text = Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg037")
            ToolStripLabel3.Text = Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg038")
            EnableControls(Nothing, row)
            Exit Sub
        End If

        ' Set before any control changes, so that TextChanged, CheckedChanged and similar handlers
        ' return at once instead of storing the values being loaded.
        SuspendPanelEvents = True
        Me.Panel1.Enabled = True

        Dim aus As AUStatic = Me.DataGridView1.Rows(row).Tag
        ' A row without an analysis in its Tag leaves early, but lowers the flag first.
        If aus Is Nothing Then SuspendPanelEvents = False : Exit Sub
        EnableControls(aus, row)

        ToolStripLabel2.Text = aus.Name
        ToolStripLabel3.Text = aus.Description
        ToolStripButton19.Text = Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg039") & aus.Name & ")..."
        ToolStripButton19.Enabled = True

        ' Analyses that belong to a group cannot change the settings in GroupBox2.
        GroupBox2.Enabled = Not aus.IsInGroup

        ' Generated analyses show their source and their combination read-only. The LinkArea
        ' covers exactly the source name at the end of the text; a 30-character text ending in a
        ' 6-character name, for example, gives LinkArea(24, 6).
        If aus.Generated Then

            Me.SplitContainer3.Enabled = True

            Me.SplitContainer3.Panel1Collapsed = True
            Me.SplitContainer4.Panel2Collapsed = False

            LinkLabel3.Text = Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg040") & aus.GeneratedFrom.Name
            LinkLabel3.LinkArea = New LinkArea(Len(LinkLabel3.Text) - Len(aus.GeneratedFrom.Name), Len(aus.GeneratedFrom.Name))
            lblMain.Text = aus.LoadCombination.MainCondition.Name

            ' Combination items are split by their Favourable flag between the two list views.
            lvFav.Items.Clear()
            lvUnfav.Items.Clear()
            For Each lci As LoadCombinationItem In aus.LoadCombination.Items
                If lci.Favourable Then
                    lvFav.Items.Add(lci.Condition.Name)
                Else
                    lvUnfav.Items.Add(lci.Condition.Name)
                End If
            Next

        Else

            ' ForceTargetQuota is stored as a fraction and shown as a percentage, so 0.8 appears
            ' as 80. TextBox2_TextChanged divides by 100 on the way back.
            TextBox2.Text = UtilBase.FormatStd(aus.ForceTargetQuota * 100)

            ' For non-seismic analyses, the control point is not used. Merely displaying such an
            ' analysis also changes it: AutoControlPoint is cleared and ControlPoint set to none.
            If aus.AUAnalysisType = Analysis.AUAnalysisTypeEnum.NotSeismic Then
                CheckBox3.Checked = False
                CheckBox3.Enabled = False
                PointInput1.Enabled = False
                UnitsControl1.Enabled = True
                UnitsControl1.Assign(aus.DisplacementTargetDisplacement, True, UnitsNET.UnitsNet.Units.Displacement.cm)
                aus.AutoControlPoint = False
                aus.ControlPoint.SetNone()
                ToolStripButton17.Enabled = False
            Else
                CheckBox3.Enabled = True
                If aus.AutoControlPoint Then
                    CheckBox3.Checked = True
                    PointInput1.Enabled = False
                Else
                    CheckBox3.Checked = False
                    PointInput1.Enabled = True
                End If
                PointInput1.SetPoint(aus.ControlPoint)
                UnitsControl1.Enabled = True
                UnitsControl1.Assign(aus.DisplacementTargetDisplacement, True, UnitsNET.UnitsNet.Units.Displacement.cm)
                ' The ToolStripButton17 action is offered only once the analysis state differs
                ' from anNotExec.
                ToolStripButton17.Enabled = aus.CurrentState <> Analysis.anNotExec
            End If

            CheckBox4.Checked = aus.UseSLCriterion

            ' For SeismicOrDynamic analyses, TextBox3 names the direction and a label dn. dn is
            ' FromMenuText, or "Vert" when the Initial analysis is of Displacement type.
            If aus.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic Then
                Dim dn As String = aus.FromMenuText
                If Not aus.Initial Is Nothing Then
                    If aus.Initial.AUAnalysisType = Analysis.AUAnalysisTypeEnum.Displacement Then dn = "Vert"
                End If
                TextBox3.Text = Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg041") & vbCrLf & Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg042") & aus.DirectionName & Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg043") & vbCrLf & Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg044") & Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg045") & """" & dn & """."
                ' Which half of SplitContainer2 is collapsed follows UseDefaultLoadCombination.
                ' LinkLabel1 and LinkLabel2 switch between the two halves later.
                If aus.UseDefaultLoadCombination Then SplitContainer2.Panel2Collapsed = True Else SplitContainer2.Panel1Collapsed = True
                LinkLabel2.Visible = True
                CheckBox1.Enabled = True
            Else
                TextBox3.Text = ""
                SplitContainer2.Panel1Collapsed = True
                LinkLabel2.Visible = False
                CheckBox1.Enabled = False
            End If
            ' Same rule as at the end of EnableControls: GroupBox1 is enabled only when CheckBox1
            ' is both enabled and checked, and only then are the modal and adaptive settings
            ' copied in. CheckBox2 stays usable only while RadioButton2 is checked.
            If CheckBox1.Enabled Then GroupBox1.Enabled = CheckBox1.Checked Else GroupBox1.Enabled = False
            If GroupBox1.Enabled Then
                RadioButton2.Checked = aus.IsModal
                RadioButton1.Checked = Not aus.IsModal
                CheckBox2.Checked = aus.IsAdaptive ' es. cambio controllo
            End If
            CheckBox2.Enabled = RadioButton2.Checked
            ' Here ComboBox1 holds one entry. ComboBox2, the main-condition choice, is enabled
            ' only for the SLU, SLERara and SLEFrequente types.
            If aus.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic Then
                ComboBox1.Items.Clear()
                ComboBox1.Items.Add(Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg046"))
                ComboBox1.SelectedIndex = 0
                If Not aus.LoadCombination Is Nothing Then
                    aus.LoadCombination.Show(DataGridView2, ComboBox2, aus)
                    If aus.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLU Or aus.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLERara Or aus.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLEFrequente Then
                        ComboBox2.Enabled = True
                    Else
                        ComboBox2.Enabled = False
                    End If
                Else
                    Me.DataGridView2.Rows.Clear()
                    ComboBox2.Enabled = False
                End If
            Else
                ' Six entries. For every type but SLUGeo, the list index equals the
                ' CombinationType value, while SLUGeo is shown at index 5.
                ' ComboBox1_SelectedIndexChanged applies the same mapping in reverse.
                ComboBox1.Items.Clear()
                ComboBox1.Items.Add(Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg047"))
                ComboBox1.Items.Add(Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg048"))
                ComboBox1.Items.Add(Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg066"))
                ComboBox1.Items.Add(Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg067"))
                ComboBox1.Items.Add(Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg049"))
                ComboBox1.Items.Add(Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg068"))
                If Not aus.LoadCombination Is Nothing Then
                    If aus.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLUGeo Then
                        ComboBox1.SelectedIndex = 5
                    Else
                        ComboBox1.SelectedIndex = aus.LoadCombination.CombinationType
                    End If
                    aus.LoadCombination.Show(DataGridView2, ComboBox2, aus)
                    ' Unlike the seismic branch, SLUGeo also enables the main-condition choice
                    ' here.
                    If aus.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLU Or aus.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLUGeo Or aus.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLERara Or aus.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLEFrequente Then
                        ComboBox2.Enabled = True
                    Else
                        ComboBox2.Enabled = False
                    End If
                Else
                    Me.DataGridView2.Rows.Clear()
                    ComboBox2.Enabled = False
                End If
            End If
            ' An analysis that has generated others keeps SplitContainer3 disabled. A locked
            ' analysis only shows ToolStripButton15 and stays editable.
            If aus.HasGenerated(False) Then
                ToolStripButton15.Visible = True
                Me.SplitContainer3.Enabled = False
            Else
                If aus.LockedForce Or aus.LockedDisplacement Then
                    ToolStripButton15.Visible = True
                    Me.SplitContainer3.Enabled = True
                Else
                    Me.SplitContainer3.Enabled = True
                End If
            End If
        End If

        SuspendPanelEvents = False
    End Sub
    ''' <summary>
    ''' For each grid row, scans the selected cells and counts the row once at its first match, so
    ''' duplicates within a row never add more than one.
    ''' </summary>
    Private Function CountMultipleRows() As Integer
        CountMultipleRows = 0
        For ir As Integer = 0 To Me.DataGridView1.Rows.Count - 1
            For i As Integer = 0 To Me.DataGridView1.SelectedCells.Count - 1
                If Me.DataGridView1.SelectedCells(i).RowIndex = ir Then
                    CountMultipleRows = CountMultipleRows + 1
                    Exit For
                End If
            Next
        Next
    End Function
    ''' <summary>
    ''' Sets enabled states from the lock flags, where LockedDisplacement takes precedence over
    ''' LockedForce. Outside the displacement lock, CheckBox1 is checked exactly when Control is
    ''' anything other than Force. Then grid row r is restyled through SetGridRowFormat.
    ''' </summary>
    Private Sub EnableControls(p As AUStatic, r As Integer)

        If p Is Nothing Then
            ' With no analysis, CheckBox1 ends disabled. GroupBox1 is therefore disabled below,
            ' and p is never read.
            Me.TextBox2.Enabled = True
            GroupBox4.Enabled = False
            CheckBox1.Enabled = False
            CheckBox1.Checked = False
        Else
            If p.LockedDisplacement Then
                Me.TextBox2.Enabled = False
                GroupBox4.Enabled = False
                CheckBox1.Enabled = False
            ElseIf p.LockedForce Then
                Me.TextBox2.Enabled = False
                GroupBox4.Enabled = False
                CheckBox1.Enabled = True
                If p.Control = AUStatic.ControlType.Force Then CheckBox1.Checked = False Else CheckBox1.Checked = True
            Else
                Me.TextBox2.Enabled = True
                GroupBox4.Enabled = True
                CheckBox1.Enabled = True
                If p.Control = AUStatic.ControlType.Force Then CheckBox1.Checked = False Else CheckBox1.Checked = True
            End If
        End If

        If CheckBox1.Enabled Then
            GroupBox1.Enabled = CheckBox1.Checked
        Else
            GroupBox1.Enabled = False
        End If

        If GroupBox1.Enabled Then
            RadioButton2.Checked = p.IsModal
            RadioButton1.Checked = Not p.IsModal
            CheckBox2.Checked = p.IsAdaptive ' es.cambio criterio controllo
        End If
        CheckBox2.Enabled = RadioButton2.Checked

        SetGridRowFormat(p, r)

    End Sub
    ''' <summary>
    ''' Commits edits in every column but the first as soon as they occur, so the new value reaches
    ''' the grid without the user leaving the cell.
    ''' </summary>
    Private Sub DataGridView1_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles DataGridView1.CurrentCellDirtyStateChanged
        If DataGridView1.CurrentCell.ColumnIndex > 0 Then
            If DataGridView1.IsCurrentCellDirty Then
                DataGridView1.CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If
        End If
    End Sub
    Private Sub TextBox2_TextChanged(sender As Object, e As EventArgs) Handles TextBox2.TextChanged
        If SuspendPanelEvents Then Exit Sub
        Dim i As Integer = DataGridView1_SelectedRow()
        If i >= 0 Then
            Dim aus As AUStatic = Me.DataGridView1.Rows(i).Tag
            ' Val reads the leading number, so "80" stores 0.8 and text with no leading digits
            ' stores 0.
            aus.ForceTargetQuota = Val(TextBox2.Text) / 100
        End If
    End Sub
    Private Sub UnitsControl1_ValueChanged() Handles UnitsControl1.ValueChanged
        If SuspendPanelEvents Then Exit Sub
        Dim i As Integer = DataGridView1_SelectedRow()
        If i >= 0 Then
            Dim aus As AUStatic = Me.DataGridView1.Rows(i).Tag
            aus.DisplacementTargetDisplacement = UnitsControl1.GetValue(0)
        End If
    End Sub
    ''' <summary>
    ''' UserCancel stays set unless the confirm button cleared it. In that case, and only when the
    ''' model's BlockLevel is None, the user is asked, and answering No keeps the form open.
    ''' </summary>
    Private Sub frmAUPushoverSet_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If UserCancel Then
            If model.BlockLevel = Model.BlockLevels.None Then
                If CustomBoxMsgs("frmAUPushoverSet_nosave", 36, "3DMacro") = vbNo Then
                    e.Cancel = True
                End If
            End If
        End If
    End Sub
    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs)
        UpdateControl()
    End Sub
    ''' <summary>
    ''' Shared by the radio button handlers: re-applies the selected row's details through
    ''' UpdateDetails(i, False), and does nothing while the panel is loading or when no single row
    ''' is selected.
    ''' </summary>
    Private Sub UpdateControl()
        If SuspendPanelEvents Then Exit Sub
        Dim i As Integer = DataGridView1_SelectedRow()
        If i >= 0 Then
            UpdateDetails(i, False)
        End If
    End Sub
    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs)
        UpdateControl()
    End Sub
    Private Sub RadioButton3_CheckedChanged(sender As Object, e As EventArgs)
        UpdateControl()
    End Sub
    Private Sub RadioButton4_CheckedChanged(sender As Object, e As EventArgs)
        UpdateControl()
    End Sub
    Private Sub RadioButton5_CheckedChanged(sender As Object, e As EventArgs)
        UpdateControl()
    End Sub
    Private Sub CheckBox1_CheckedChanged_1(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        If SuspendPanelEvents Then Exit Sub
        Dim i As Integer = DataGridView1_SelectedRow()
        ' Also bounded by AUStaticsbk.Count, since rows past the collection carry no analysis.
        ' Checked means ForceAndDisplacement control, and unchecked means Force.
        If i >= 0 AndAlso i < Me.AUStaticsbk.Count Then
            Dim aus As AUStatic = Me.DataGridView1.Rows(i).Tag
            If CheckBox1.Checked Then aus.Control = AUStatic.ControlType.ForceAndDisplacement Else aus.Control = AUStatic.ControlType.Force
            GroupBox1.Enabled = CheckBox1.Checked ' es. cambio criterio controllo
            ShowAnalyses(False)
        End If
    End Sub
    Private Sub UnitsControl2_Load(sender As Object, e As EventArgs)

    End Sub
    Private Sub PointInput1_Load(sender As Object, e As EventArgs) Handles PointInput1.Load


    End Sub
    ''' <summary>
    ''' Stores the picked point in the analysis, then refreshes the details through UpdateControl.
    ''' </summary>
    Private Sub PointInput1_PointChosen(cp As ChosenPoint) Handles PointInput1.PointChosen
        If SuspendPanelEvents Then Exit Sub
        Dim i As Integer = DataGridView1_SelectedRow()
        If i >= 0 Then
            Dim aus As AUStatic = Me.DataGridView1.Rows(i).Tag
            aus.ControlPoint = cp
            UpdateControl()
        End If
    End Sub
    ''' <summary>
    ''' Discards the current items and rebuilds the combination from DataGridView2. Column 0 is a
    ''' condition name looked up in the model, column 1 a factor, and a nonzero column 2 sets the
    ''' flag. For example, the row ("G1", "1.3", "1") adds G1 with factor 1.3 and True. Rows whose
    ''' name finds no condition, such as an empty new row, are skipped.
    ''' </summary>
    Private Sub ProcessCombination()
        If SuspendPanelEvents Then Exit Sub
        Dim i As Integer = DataGridView1_SelectedRow()
        If i >= 0 Then
            Dim aus As AUStatic = Me.DataGridView1.Rows(i).Tag
            aus.LoadCombination.Clear()
            For ir As Integer = 0 To Me.DataGridView2.Rows.Count - 1
                Dim lc As LoadCondition = model.Finder.FindLoadCondition(DataGridView2(0, ir).Value)
                If Not lc Is Nothing Then
                    aus.LoadCombination.Add(lc, Val(DataGridView2(1, ir).Value), Val(DataGridView2(2, ir).Value) <> 0, True)
                End If
            Next
        End If
    End Sub


    Private Sub DataGridView2_CellBeginEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles DataGridView2.CellBeginEdit
        ' Remembers the row's condition name before editing, so that CellEndEdit can put it back.
        prevvalue = DataGridView2(0, e.RowIndex).Value
    End Sub
    Private Sub DataGridView2_CellEndEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView2.CellEndEdit
        If e.RowIndex < 0 Then Exit Sub
        If SuspendPanelEvents Then Exit Sub
        Dim aus As AUStatic = DirectCast(Me.DataGridView1.Rows(DataGridView1_SelectedRow).Tag, AUStatic)
        ' If the name now in column 0 already belongs to a combination item, the old value is
        ' restored with events muted. A row that had no name before is removed instead.
        For Each lci As LoadCombinationItem In aus.LoadCombination.Items
            If lci.Condition.Name = DataGridView2(0, e.RowIndex).Value Then
                SuspendPanelEvents = True
                DataGridView2(0, e.RowIndex).Value = prevvalue
                If prevvalue Is Nothing Then
                    DataGridView2.Rows.RemoveAt(e.RowIndex)
                Else
                    DataGridView2.CancelEdit()
                    DataGridView2.EndEdit()
                End If
                SuspendPanelEvents = False
                Exit For
            End If
        Next
        Try
            ' Fills defaults: a newly chosen condition gets factor "1", and a factor typed on a
            ' row without a name takes the first item of that row's combo cell. Failures are
            ' logged, not raised.
            If e.ColumnIndex = 0 Then
                If DataGridView2(1, e.RowIndex).Value Is Nothing Then DataGridView2(1, e.RowIndex).Value = "1"
            ElseIf e.ColumnIndex = 1 Then
                If DataGridView2(0, e.RowIndex).Value = "" Then DataGridView2(0, e.RowIndex).Value = DirectCast(DataGridView2(0, e.RowIndex), DataGridViewComboBoxCell).Items(0)
            Else
            End If
        Catch ex As Exception
            Logger.Log(ex, "", DebugLevel.Error, False)
        End Try
        DataGridView2.EndEdit()

        ' The whole combination is rebuilt from the grid after every edit.
        ProcessCombination()
    End Sub

    Private Sub DataGridView2_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DataGridView2.KeyDown
        ' Removes from the combination the first item whose condition name matches the selected
        ' grid row, then stops.
        If e.KeyCode = Keys.Delete Then
            Dim aus As AUStatic = DirectCast(Me.DataGridView1.Rows(DataGridView1_SelectedRow).Tag, AUStatic)
            For i As Integer = 0 To aus.LoadCombination.Items.Count - 1
                If aus.LoadCombination.Items(i).Condition.Name = DataGridView2(0, DataGridView2.SelectedRows(0).Index).Value Then
                    aus.LoadCombination.Items.Remove(i)
                    Return
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Commits each change at once, so CellEndEdit sees the new value.
    ''' </summary>
    Private Sub DataGridView2_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles DataGridView2.CurrentCellDirtyStateChanged
        If DataGridView2.IsCurrentCellDirty Then
            DataGridView2.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub
    ''' <summary>
    ''' Handling DataError, even with an empty body, stops DataGridView from showing its default
    ''' error dialog.
    ''' </summary>
    Private Sub DataGridView1_DataError(sender As Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
    End Sub
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        If SuspendPanelEvents Then Exit Sub
        Dim i As Integer = DataGridView1_SelectedRow()
        If i >= 0 Then
            Dim aus As AUStatic = Me.DataGridView1.Rows(i).Tag
            ' Changing the type of an analysis that starts others needs confirmation. On No, the
            ' previous index is restored with the same SLUGeo-to-5 mapping while events are muted,
            ' so this handler does not run again.
            If AUStaticsbk.IsStarterForSome(aus) Then
                SuspendPanelEvents = True
                Dim msg As String = Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg072") & """" & aus.Name & """" & Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg073")
                If ShowMsg(msg, 52, "3DMacro", False, False, -1) = vbNo Then
                    ComboBox1.SelectedIndex = If(aus.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLUGeo, 5, CInt(aus.LoadCombination.CombinationType))
                    SuspendPanelEvents = False
                    Exit Sub
                End If
            End If
            If aus.AUAnalysisType = Analysis.AUAnalysisTypeEnum.NotSeismic Then
                ' Index 5 maps to SLUGeo, and every other index is cast straight to the enum.
                aus.LoadCombination.CombinationType = If(ComboBox1.SelectedIndex = 5, LoadCombination.CombinationTypeEnum.SLUGeo, ComboBox1.SelectedIndex)
            Else
                ' Non-static analyses offer a single entry, and their combination type is always
                ' ProRalsalix.
                ComboBox1.SelectedIndex = 0
                aus.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.ProRalsalix
            End If
            ' For types that take a main condition, a missing selection defaults to the first
            ' ComboBox2 item. If that item is a LoadCondition, it becomes the main condition;
            ' otherwise the main condition is set to be generated. An empty list sets no main. All
            ' other types clear both the selection and the main condition.
            If aus.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLU Or aus.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLUGeo Or aus.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLERara Or aus.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLEFrequente Then
                ComboBox2.Enabled = True
                If ComboBox2.SelectedItem Is Nothing Then
                    If ComboBox2.Items.Count > 0 Then
                        ComboBox2.SelectedIndex = 0
                        If TypeOf ComboBox2.SelectedItem Is LoadCondition Then
                            aus.LoadCombination.SetMain(DirectCast(ComboBox2.SelectedItem, LoadCondition))
                        Else
                            aus.LoadCombination.SetToGenerate()
                        End If
                    Else
                        aus.LoadCombination.SetNoMain()
                    End If
                End If
            Else
                ComboBox2.Enabled = False
                ComboBox2.SelectedItem = Nothing
                aus.LoadCombination.SetNoMain()
            End If
            ShowAnalyses(False)

        End If
    End Sub
    ''' <summary>
    ''' Returns the row when every selected cell shares one row, and -1 otherwise. For example,
    ''' cells (4,1) and (4,3) give 4, while (4,1) and (5,1) give -1.
    ''' </summary>
    Private Function DataGridView1_SelectedRow() As Integer
        If Me.DataGridView1.SelectedCells.Count = 0 Then
            DataGridView1_SelectedRow = -1
        ElseIf Me.DataGridView1.SelectedCells.Count = 1 Then
            DataGridView1_SelectedRow = Me.DataGridView1.SelectedCells(0).RowIndex
        Else
            Dim row As Integer = Me.DataGridView1.SelectedCells(0).RowIndex
            For i As Integer = 1 To Me.DataGridView1.SelectedCells.Count - 1
                If Me.DataGridView1.SelectedCells(i).RowIndex <> row Then
                    DataGridView1_SelectedRow = -1
                    Exit Function
                End If
            Next
            DataGridView1_SelectedRow = row
        End If
    End Function
    Private Sub FaseAControlloDiSpostamentoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FaseAControlloDiSpostamentoToolStripMenuItem.Click
        Dim i As Integer = DataGridView1_SelectedRow()
        If i >= 0 Then
            Dim aus As AUStatic = Me.DataGridView1.Rows(i).Tag
            ' On Yes, the displacement results are dropped and the state is reset to anNotExec.
            ' EnableControls runs whatever the answer.
            If CustomBoxMsgs("frmAUPushoverSet_erasedispresults", 36, "3DMacro", aus.Name) = vbYes Then
                If Not aus.DisplacementAnalysis Is Nothing Then
                    aus.DisplacementAnalysis.AnalysisResponse = Nothing
                    aus.DisplacementAnalysis.CurrentState = Analysis.anNotExec
                End If
            End If
            EnableControls(aus, i)
        End If
    End Sub
    Private Sub ToolStripButton4_Click(sender As Object, e As EventArgs)
        ' Each filter button flips one flag of filter and redraws through ShowAnalyses(False).
        filter.ShowNotExecuted = Not filter.ShowNotExecuted
        ShowAnalyses(False)
    End Sub
    Private Sub ToolStripButton5_Click(sender As Object, e As EventArgs)
        filter.ShowExecuted = Not filter.ShowExecuted
        ShowAnalyses(False)
    End Sub
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        filter.ShowVert = Not filter.ShowVert
        ShowAnalyses(False)
    End Sub
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        filter.ShowSeismicX = Not filter.ShowSeismicX
        ShowAnalyses(False)
    End Sub
    Private Sub ToolStripButton6_Click(sender As Object, e As EventArgs) Handles ToolStripButton6.Click
        ' Turns all seven filter flags on at once.
        filter.ShowSeismicX = True
        filter.ShowSeismicY = True
        filter.ShowSeismicOthers = True
        filter.ShowNotSeismicSLUSLE = True
        filter.ShowVert = True
        filter.ShowExecuted = True
        filter.ShowNotExecuted = True
        ShowAnalyses(False)
    End Sub
    Private Sub ToolStripButton8_Click(sender As Object, e As EventArgs) Handles ToolStripButton8.Click
        filter.ShowSeismicY = Not filter.ShowSeismicY
        ShowAnalyses(False)
    End Sub

    Private Sub ToolStripButton7_Click(sender As Object, e As EventArgs) Handles ToolStripButton7.Click
        filter.ShowSeismicOthers = Not filter.ShowSeismicOthers
        ShowAnalyses(False)
    End Sub

    Private Sub ToolStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ToolStrip1.ItemClicked

    End Sub

    Private Sub ToolStripButton9_Click(sender As Object, e As EventArgs) Handles ToolStripButton9.Click, EsciToolStripMenuItem.Click

        ' Confirm path. It commits a pending cell edit first, so that the last edit is not lost,
        ' and records the first selected row index, or -1, in the model.
        If Me.DataGridView1.IsCurrentCellDirty Then Me.DataGridView1.CommitEdit(DataGridViewDataErrorContexts.Commit)

        If Me.DataGridView1.SelectedCells.Count = 0 Then
            model.AUStaticSelected = -1
        Else
            model.AUStaticSelected = Me.DataGridView1.SelectedCells(0).RowIndex
        End If

        ' Initial and GeneratedFrom are re-pointed by name to the objects inside AUStaticsbk, so
        ' that every link refers to the collection that now becomes the model's.
        For Each aus As AUStatic In AUStaticsbk
            If Not aus.Initial Is Nothing Then aus.Initial = AUStaticsbk(AUStaticsbk.FindByName(aus.Initial.Name))
            If aus.Generated Then aus.GeneratedFrom = AUStaticsbk(AUStaticsbk.FindByName(aus.GeneratedFrom.Name))
        Next

        model.Elements.AUStatics = AUStaticsbk

        model.UpdateSimpleAnalyses()

        ' i legami tra i punti e il diagramma non servono più
        ' mentre servono ora i legami tra le analisi punti e diagramma e AUModal -> ricreo
        UpdateAUModal(model.Elements.AUModal, model.Elements.AUStatics)

        ' Cleared so that FormClosing does not ask about discarding changes.
        UserCancel = False
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Same name-based relinking for the modal analysis: LoadFromAUS always, Initial only when set.
    ''' </summary>
    Private Sub UpdateAUModal(aum As AUModal, AUStatics As AUStaticCollection)
        aum.LoadFromAUS = AUStatics(AUStatics.FindByName(aum.LoadFromAUS.Name))
        If Not aum.Initial Is Nothing Then aum.Initial = AUStatics(AUStatics.FindByName(aum.Initial.Name))
    End Sub

    Private Sub CheckBox3_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox3.CheckedChanged
        If SuspendPanelEvents Then Exit Sub
        Dim i As Integer = DataGridView1_SelectedRow()
        If i >= 0 Then
            Dim aus As AUStatic = Me.DataGridView1.Rows(i).Tag
            ' Unchecking returns PointInput1 to its default before the full ShowProperties call
            ' refreshes the enabled states.
            If CheckBox3.Checked Then
                aus.AutoControlPoint = True
            Else
                aus.AutoControlPoint = False
                PointInput1.SelectDefault()
            End If
            ShowProperties()
            ShowAnalyses(False)

        End If
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Switches the analysis to a custom combination and collapses the default pane. The click
        ' is ignored while the panel is loading.
        If SuspendPanelEvents Then Exit Sub
        Dim i As Integer = DataGridView1_SelectedRow()
        If i >= 0 Then
            Dim aus As AUStatic = Me.DataGridView1.Rows(i).Tag
            aus.UseDefaultLoadCombination = False
            SplitContainer2.Panel1Collapsed = True
        End If
    End Sub

    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        ' The pane collapses even without a single selected row, and this handler does not check
        ' SuspendPanelEvents.
        SplitContainer2.Panel2Collapsed = True
        Dim i As Integer = DataGridView1_SelectedRow()
        If i >= 0 Then
            Dim aus As AUStatic = Me.DataGridView1.Rows(i).Tag
            aus.UseDefaultLoadCombination = True
        End If
    End Sub

    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        ' Closing this way passes through FormClosing with UserCancel still set, so the discard
        ' prompt can appear.
        Me.Close()
    End Sub
End Class
