' Builds an export dialog in which the user picks element groups, result tables and analysis/step
' pairs, then writes them to an Excel file on a background thread. Prepare must run first: it
' stores the model and fills the group-type filter, the analysis choices of the grid and the group
' tree. The analysis chosen in a grid row's first column drives the step list of its second
' column, which is rebuilt when the analysis changes and when a step cell begins editing.
' Button1_Click gathers the checked groups, checked tables and grid rows into lists and passes
' them through RunThread to ExcelOutputManager. The analyses list links combo positions back to
' Analysis objects.
Imports _3DMCore
Imports System.Math
Imports ThemeManagementUI
Imports System.Runtime.InteropServices
Imports System.Threading

Public Class ElementGroupResponseForm

    ''' <summary>
    ''' Set by Prepare and read later by the export thread and the handlers, so the form is only
    ''' usable after Prepare.
    ''' </summary>
    Private model As Model

    ''' <summary>
    ''' Keyed by the position each analysis name got in Column1's items. Grid handlers turn a combo
    ''' position back into an Analysis through this list, so entries must be added in the same order
    ''' as the items.
    ''' </summary>
    Private analyses As New SortedList(Of Integer, Analysis)

    Public Sub New()

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)

    End Sub
    Public Sub Prepare(ByVal m As Model)

        model = m

        Dim tmp As String
        tmp = "Nessuno"
        ' Positions 0 and 1 are fixed: 0 unchecks every group and 1 checks every group. Entries
        ' from position 2 on are group types, handled by their text in SelectedIndexChanged.
        ComboBoxSelezionaGruppi.Items.Add(tmp)
        tmp = "Tutti"
        ComboBoxSelezionaGruppi.Items.Add(tmp)
        tmp = ElementGroup.TypeGroupString(ElementGroup.TypeGroupEnum.NodeMurario)

        ComboBoxSelezionaGruppi.Items.Add(tmp)
        tmp = ElementGroup.TypeGroupString(ElementGroup.TypeGroupEnum.MaschioMurario)
        ComboBoxSelezionaGruppi.Items.Add(tmp)
        tmp = ElementGroup.TypeGroupString(ElementGroup.TypeGroupEnum.Interface)
        ComboBoxSelezionaGruppi.Items.Add(tmp)
        tmp = ElementGroup.TypeGroupString(ElementGroup.TypeGroupEnum.Trave)
        ComboBoxSelezionaGruppi.Items.Add(tmp)
        tmp = ElementGroup.TypeGroupString(ElementGroup.TypeGroupEnum.MaschioMurario)
        ComboBoxSelezionaGruppi.Items.Add(tmp)
        tmp = ElementGroup.TypeGroupString(ElementGroup.TypeGroupEnum.FasciaMuraria)
        ComboBoxSelezionaGruppi.Items.Add(tmp)
        tmp = ElementGroup.TypeGroupString(ElementGroup.TypeGroupEnum.FasciaMuraria)
        ComboBoxSelezionaGruppi.Items.Add(tmp)

        ComboBoxSelezionaGruppi.DropDownStyle = ComboBoxStyle.DropDownList
        ' Setting index 0 raises SelectedIndexChanged, which unchecks the tree, but the tree is
        ' still empty at this point.
        ComboBoxSelezionaGruppi.SelectedIndex = 0

        DataGridView1.AutoGenerateColumns = False

        Dim idx As Integer
        ' The modal analysis is listed only when executed, while static analyses are listed
        ' whether executed or not.
        If model.Elements.AUModal.CurrentState = Analysis.anExec Then
            ' The returned item position becomes the key in analyses.
            idx = Column1.Items.Add(model.Elements.AUModal.Name)
            analyses.Add(idx, model.Elements.AUModal)
        End If
        For Each item As AUStatic In model.Elements.AUStatics
            If item.CurrentState = Analysis.anNotExec OrElse item.CurrentState = Analysis.anExec Then
                idx = Column1.Items.Add(item.Name)
                analyses.Add(idx, item)
            End If
        Next

        TreeViewElementGroups.BeginUpdate()
        For Each item As ElementGroup In model.Elements.ElementGroups
            Dim newG As String = item.Name + " (Tipo = " & item.TypeGroupFromEnumToString & ")"
            ' The Tag keeps the ElementGroup so later handlers read the group straight from the
            ' node.
            TreeViewElementGroups.Nodes.Add(newG).Tag = item
        Next
        TreeViewElementGroups.EndUpdate()

    End Sub

    Private Sub ComboBoxSelezionaGruppi_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxSelezionaGruppi.SelectedIndexChanged

        ' Picking a type only adds checks; nodes of other types keep their state, so choosing two
        ' types in turn leaves both checked.
        If ComboBoxSelezionaGruppi.SelectedIndex > 1 Then
            Dim groupTypeEnum As ElementGroup.TypeGroupEnum = ElementGroup.TypeGroupStringToEnum(ComboBoxSelezionaGruppi.SelectedItem)
            TreeViewElementGroups.BeginUpdate()
            For Each node As TreeNode In TreeViewElementGroups.Nodes
                Dim eg As ElementGroup = node.Tag
                If eg.TypeGroup = groupTypeEnum Then
                    node.Checked = True
                End If
            Next
            TreeViewElementGroups.EndUpdate()
        Else
            If ComboBoxSelezionaGruppi.SelectedIndex > -1 Then
                ' Index 1 gives True (check all), index 0 gives False (uncheck all).
                Dim bstate As Boolean = ComboBoxSelezionaGruppi.SelectedIndex = 1
                TreeViewElementGroups.BeginUpdate()
                For Each node As TreeNode In TreeViewElementGroups.Nodes
                    node.Checked = bstate
                Next
                TreeViewElementGroups.EndUpdate()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Worker thread of the running export; Button1_Click refuses a new export while it is alive.
    ''' </summary>
    Private trd As Thread

    Private Sub RunThread(ByVal FileName As String, ByVal groups As List(Of ElementGroup), ByVal tables As List(Of TableEnum), ByVal outputAnalyses As List(Of AnStepItem))

        ' The lambda captures the lists built on the UI thread, so the worker uses them as they
        ' were at the click.
        trd = New Thread(Sub() ThreadTask(FileName, groups, tables, outputAnalyses))
        ' As a background thread it does not keep the process running once the foreground threads
        ' end.
        trd.IsBackground = True
        trd.Start()

    End Sub

    Private Sub ThreadTask(ByVal FileName As String, ByVal groups As List(Of ElementGroup), ByVal tables As List(Of TableEnum), ByVal outputAnalyses As List(Of AnStepItem))

        ' With an empty file name nothing is written.
        If FileName <> "" Then
            Dim em As New ExcelOutputManager
            ' The progress bar and label are passed so the export can report its progress.
            em.CreateExcelFile(model, FileName, outputAnalyses, groups, tables, ProgressBar1, LabelInfo)
        End If

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        ' A click while an export thread is still alive does nothing and shows no message.
        If trd Is Nothing OrElse (Not trd.IsAlive) Then
            ' Check element group selected
            Dim groups As New List(Of ElementGroup)
            For Each node As TreeNode In TreeViewElementGroups.Nodes
                If node.Checked Then
                    groups.Add(node.Tag)
                End If
            Next
            If groups.Count = 0 Then
                System.Windows.Forms.MessageBox.Show("Nessun gruppo selezionato", "3DMacro")
                Exit Sub
            End If
            ' Check Table selected
            Dim bInput As Boolean = TreeViewTables.GetChecked(TreeViewTables.Nodes(0)) = TriStateTreeView.TriStateTreeView.CheckState.Checked
            Dim bOutput As Boolean = TreeViewTables.GetChecked(TreeViewTables.Nodes(1)) = TriStateTreeView.TriStateTreeView.CheckState.Checked
            Dim tbls As New List(Of TableEnum)
            For Each mainNode As TreeNode In TreeViewTables.Nodes
                CheckTreeNodeTable(tbls, mainNode)
            Next

            If tbls.Count = 0 Then
                System.Windows.Forms.MessageBox.Show("Nessuna tabella selezionata", "3DMacro")
                Exit Sub
            End If
            If Not bInput Then
                ' A count of 1 means only the last row exists, which is treated as the new-row
                ' placeholder, as the loop below also skips it, so no analysis row was entered.
                If bOutput AndAlso DataGridView1.Rows.Count = 1 Then
                    System.Windows.Forms.MessageBox.Show("Nessuna analisi selezionata", "3DMacro")
                    Exit Sub
                End If
            End If

            Dim sfd = New SaveFileDialog()
            sfd.Filter = "Excel file|*.xlsx"
            sfd.Title = "Save an Excel File"

            ' Default name example: first group "A*B" and a first-row text containing "+" give
            ' "A^B_+X"; text without "+", or an empty cell, gives "A^B_-X".
            sfd.FileName = Replace(groups(0).Name, "*", "^") & If(Convert.ToString(DataGridView1.Rows(0).Cells(0).Value).Contains("+"), "_+X", "_-X")
            Dim res As DialogResult = sfd.ShowDialog()
            If res = Windows.Forms.DialogResult.OK AndAlso sfd.FileName <> "" Then
                Dim OutputAnalysesSelected As New List(Of AnStepItem)
                ' Stopping at Count - 2 leaves out the last, placeholder row.
                For i As Integer = 0 To DataGridView1.Rows.Count - 2
                    Dim combo1 As DataGridViewComboBoxCell = DataGridView1.Rows(i).Cells(0)
                    Dim combo2 As DataGridViewComboBoxCell = DataGridView1.Rows(i).Cells(1)

                    ' The item position is the key under which Prepare stored the analysis.
                    Dim idx As Integer = combo1.Items.IndexOf(combo1.Value)
                    Dim anal As Analysis = analyses(idx)

                    Dim stepIdx As Integer = combo2.Items.IndexOf(combo2.Value)
                    ' Step lists start with the all-steps entry, so a position equals its step
                    ' number; position 0 becomes -1 for all steps, and a value missing from the
                    ' list also yields -1 from IndexOf.
                    If stepIdx = 0 Then
                        stepIdx = -1
                    End If
                    Dim temp As New AnStepItem
                    temp.Analysis = anal
                    temp.StepAnalysis = stepIdx
                    OutputAnalysesSelected.Add(temp)
                Next
                RunThread(sfd.FileName, groups, tbls, OutputAnalysesSelected)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds a TableEnum for each fully checked descendant of MainNode whose Tag is a positive
    ''' integer; tags of 0 or less are not added.
    ''' </summary>
    Private Sub CheckTreeNodeTable(ByRef tables As List(Of TableEnum), ByVal MainNode As TreeNode)

        For Each node As TreeNode In MainNode.Nodes
            If TreeViewTables.GetChecked(node) = TriStateTreeView.TriStateTreeView.CheckState.Checked Then
                Dim idx As Integer = CInt(node.Tag)
                If idx > 0 Then
                    Dim tb As TableEnum = idx
                    tables.Add(tb)
                End If
            End If
            ' Recursion goes into every node with children, so checked tables under a partly
            ' checked node are still found.
            If node.Nodes.Count > 0 Then
                CheckTreeNodeTable(tables, node)
            End If
        Next

    End Sub

    Private Sub DataGridView1_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles DataGridView1.CellBeginEdit

        ' Only cells of the step column need their list refreshed before editing.
        If DataGridView1.CurrentCell.ColumnIndex = 1 Then
            Dim currentpos As Point = DataGridView1.CurrentCellAddress
            If currentpos.X = 1 AndAlso currentpos.Y >= 0 AndAlso currentpos.Y < DataGridView1.Rows.Count Then
                Dim combo0 As DataGridViewComboBoxCell = DataGridView1.Rows(currentpos.Y).Cells(0)
                Dim combo1 As DataGridViewComboBoxCell = DataGridView1.Rows(currentpos.Y).Cells(1)

                ' With no analysis chosen in the row, IndexOf gives -1 and the step list is left
                ' as it is.
                Dim idx As Integer = combo0.Items.IndexOf(combo0.Value)
                If idx < 0 Then
                    Exit Sub
                End If
                Dim numSteps As Integer = -100
                Dim allstepstr As String
                Dim anal As Analysis = analyses(idx)

                ' Static analyses give their step count through GetTotalSteps and the "All steps"
                ' label; any other analysis uses nStep with "All modes".
                If TypeOf anal Is AUStatic Then
                    numSteps = CType(anal, AUStatic).GetTotalSteps
                    allstepstr = "All steps"
                Else
                    numSteps = anal.nStep
                    allstepstr = "All modes"
                End If

                ' Trace: a list "All steps", "1" to "5" has 6 items, so 6 - 2 = 4, which differs
                ' from numSteps 5 and the list is rebuilt; the rebuild runs whenever Count - 2
                ' differs from numSteps.
                If combo1.Items.Count - 2 <> numSteps Then
                    combo1.Items.Clear()
                    combo1.Items.Add(allstepstr)
                    For i As Integer = 1 To numSteps
                        combo1.Items.Add(i.ToString)
                    Next
                End If

            End If
        End If

    End Sub

    Private Sub DataGridView1_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DataGridView1.EditingControlShowing

        ' The grid reuses its editing control across cells, so removing the handler before adding
        ' it keeps exactly one subscription.
        If DataGridView1.CurrentCell.ColumnIndex = 0 AndAlso TypeOf e.Control Is ComboBox Then
            Dim combo As ComboBox = CType(e.Control, ComboBox)
            RemoveHandler combo.SelectedIndexChanged, AddressOf FirstColumnComboSelectionChanged
            AddHandler combo.SelectedIndexChanged, AddressOf FirstColumnComboSelectionChanged
        Else
            Dim combo As ComboBox = CType(e.Control, ComboBox)
            ' Detached for other columns so choosing a step does not run the analysis-change
            ' logic.
            RemoveHandler combo.SelectedIndexChanged, AddressOf FirstColumnComboSelectionChanged
        End If

    End Sub

    ''' <summary>
    ''' Runs while the user changes the analysis in a first-column cell, before the edit is
    ''' committed.
    ''' </summary>
    Private Sub FirstColumnComboSelectionChanged(ByVal sender As Object, ByVal e As EventArgs)

        Dim currentpos As Point = DataGridView1.CurrentCellAddress
        If currentpos.X = 0 AndAlso currentpos.Y >= 0 AndAlso currentpos.Y < DataGridView1.Rows.Count Then
            Dim senderCombo As DataGridViewComboBoxEditingControl = CType(sender, DataGridViewComboBoxEditingControl)
            ' Keys of analyses run from 0 to Count - 1, so this range check guards the lookup
            ' below.
            If senderCombo.SelectedIndex >= 0 AndAlso senderCombo.SelectedIndex < analyses.Count Then
                Dim combo0 As DataGridViewComboBoxCell = DataGridView1.Rows(currentpos.Y).Cells(0)
                Dim combo1 As DataGridViewComboBoxCell = DataGridView1.Rows(currentpos.Y).Cells(1)
                Dim anal As Analysis = analyses(senderCombo.SelectedIndex)
                Dim allstepstr As String
                Dim numSteps As Integer = -100
                If TypeOf anal Is AUStatic Then
                    numSteps = CType(anal, AUStatic).GetTotalSteps
                    allstepstr = "All steps"
                Else
                    numSteps = anal.nStep
                    allstepstr = "All modes"
                End If
                ' Same rebuild rule as in CellBeginEdit.
                If combo1.Items.Count - 2 <> numSteps Then
                    combo1.Items.Clear()
                    combo1.Items.Add(allstepstr)
                    For i As Integer = 1 To numSteps
                        combo1.Items.Add(i.ToString)
                    Next
                End If
                ' After an analysis change the step resets to the all-steps entry;
                ' InvalidateColumn repaints the step column with the new value.
                combo1.Value = allstepstr
                DataGridView1.InvalidateColumn(1)
            End If
        End If

    End Sub

    Private Sub DataGridView1_DataError(sender As Object, anError As DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError

        ' Errors the grid raises, for example when a cell value is not among its combo items after
        ' a list rebuild, are cancelled without an exception.
        anError.Cancel = True
        anError.ThrowException = False

    End Sub

    ''' <summary>
    ''' Toggles the progress bar between marquee and continuous style.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs)

        If ProgressBar1.Style = ProgressBarStyle.Marquee Then
            ProgressBar1.Style = ProgressBarStyle.Continuous
        Else
            ProgressBar1.Style = ProgressBarStyle.Marquee
        End If

    End Sub

End Class
