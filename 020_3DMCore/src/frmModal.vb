' Edits a model's modal-analysis settings in a dialog. Prepare must run first: it stores the
' model, builds a working AUModal (bkModal) from the model's own, and fills every control from it
' while suspendEvent is set. After that, the control handlers write each change straight into
' bkModal. A load-combination grid is kept in step with bkModal.LoadCombination through
' ShowLoadCombo (object to grid) and ProcessCombination (grid to object). Only the accept button
' puts bkModal into model.Elements.AUModal and marks the model modified; the close button leaves
' that reference as it was.
Imports BaseLyr
Imports ThemeManagementUI

Public Class frmModal

    Public model As Model
    Public FormatRepositories As FormatRepositories
    Public UISettings As ModelUISettings
    ''' <summary>
    ''' Working settings that every handler edits. It is Nothing until Prepare runs, which is why
    ''' several handlers check it before writing.
    ''' </summary>
    Public bkModal As AUModal
    ''' <summary>
    ''' Set while ShowLoadCombo fills the grid, so CellValueChanged does not call
    ''' ProcessCombination, which would clear the combination being read.
    ''' </summary>
    Public SuspendDataGridView2 As Boolean
    ''' <summary>
    ''' Lower limit enforced on the mode count by NumericUpDown1_ValueChanged; Prepare takes it from
    ''' AUStatics.MaximumNumOfRequiredModes.
    ''' </summary>
    Private MinimumNumModesToConsider As Int32
    ''' <summary>
    ''' True only inside Prepare, so the UnitsControl and mass checkbox handlers do not write back
    ''' values that are being loaded from bkModal.
    ''' </summary>
    Private suspendEvent As Boolean

    Function Prepare(ByVal m As Model, ByVal format_reps As FormatRepositories, ByVal ui_settings As ModelUISettings) As Boolean

        InitDictionary()
        Me.model = m
        bkModal = New AUModal(m.Elements.AUModal)
        Me.FormatRepositories = format_reps
        UISettings = ui_settings

        Me.MinimumNumModesToConsider = Me.model.Elements.AUStatics.MaximumNumOfRequiredModes

        Me.Label12.Text = lang3dm.Language.GetFromDictionary("frmModal", "frmModal_Msg001") + " " + Me.MinimumNumModesToConsider.ToString

        ' combocorreziosis is reused: first as the Initial combo index, then as the mass-source
        ' combo index.
        Dim i As Integer, combocorreziosis As Integer = 0

        suspendEvent = True

        Me.ToolStrip7.Visible = True
        'Il combo va compilato come se il numero modale fosse 0 e la geometria iniziale fosse
        'quella dell'AUStaticCollection(0)

        Me.ComboBox1.Items.Clear()
        Me.ComboBox1.Items.Add(lang3dm.Language.GetFromDictionary("frmModal", "frmModal_Msg002"))

        Me.ComboBox1.Items.Add(Me.model.Elements.AUStatics.AUStaticCollection(0).Name)

        ' Item 0 means no initial geometry, and item k maps to AUStaticCollection(k-1). For
        ' example, if Initial is AUStaticCollection(0), the combo selects index 1; if nothing
        ' matches, it stays at 0.
        For i = 0 To Me.model.Elements.AUStatics.Count - 1
            If bkModal.Initial Is Me.model.Elements.AUStatics.AUStaticCollection(i) Then
                combocorreziosis = i + 1
            End If
        Next
        Me.ComboBox1.SelectedIndex = combocorreziosis

        ' The iteration limit scales with the mode count. For example, 12 modes allow up to 120000
        ' iterations, and a stored niter of 150000 is shown clamped to 120000.
        Me.NumericUpDown2.Maximum = 10000 * Me.bkModal.NumModes
        Me.NumericUpDown1.Value = Me.bkModal.NumModes
        Me.NumericUpDown2.Value = UtilBase.Min(Me.bkModal.niter, NumericUpDown2.Maximum)

        Me.numLanczos_NuD.Value = Me.bkModal.ncv

        ' GetOneOfUs decides whether the subspace controls are shown at all and whether the
        ' mass-source controls can be changed.
        Me.subSpace_ChB.Visible = Me.model.GetOneOfUs
        Me.subSpace_ChB.Enabled = Me.model.GetOneOfUs
        Me.numLanczos_NuD.Visible = Me.model.GetOneOfUs
        Me.Label6.Visible = Me.model.GetOneOfUs

        If Me.model.GetOneOfUs Then
            If bkModal.UseSubspace = False Then
                Me.subSpace_ChB.Checked = False
                Me.numLanczos_NuD.Enabled = False
            Else
                Me.subSpace_ChB.Checked = True
                Me.numLanczos_NuD.Enabled = True
            End If
        End If

        Me.massSource_GrB.Enabled = Me.model.GetOneOfUs

        Me.massFrom_Combo.Enabled = Me.model.GetOneOfUs

        Me.UnitsControl1.PreparePure(model, UnitsControl.ValidationType.Positive, 0, 1, "", "", Nothing, Nothing, Nothing, Nothing, False)
        Me.UnitsControl1.Assign(Me.bkModal.Toll, True, 6)

        Me.UnitsControl2.PreparePure(model, UnitsControl.ValidationType.Positive, 0, 1, "", "", Nothing, Nothing, Nothing, Nothing, False)
        Me.UnitsControl2.Assign(Me.bkModal.ElementMassesCoefficient, True, 6)

        Me.UnitsControl3.PreparePure(model, UnitsControl.ValidationType.Positive, 0, 1, "", "", Nothing, Nothing, Nothing, Nothing, False)
        Me.UnitsControl3.Assign(Me.bkModal.LoadMassesCoefficient, True, 6)

        Me.UnitsControl4.PreparePure(model, UnitsControl.ValidationType.Positive, 0, 1, "", "", Nothing, Nothing, Nothing, Nothing, False)
        Me.UnitsControl4.Assign(Me.bkModal.ExplicitMassesCoefficient, True, 6)

        If Me.bkModal.EnableElementMasses = True Then
            Me.CheckBox2.Checked = True
            Me.UnitsControl2.Enabled = True
        Else
            Me.CheckBox2.Checked = False
            Me.UnitsControl2.Enabled = False
        End If

        If Me.bkModal.EnableLoadMasses = True Then
            Me.CheckBox3.Checked = True
            Me.UnitsControl3.Enabled = True
        Else
            Me.CheckBox3.Checked = False
            Me.UnitsControl3.Enabled = False
        End If

        If Me.bkModal.EnableExplicitMasses = True Then
            Me.CheckBox4.Checked = True
            Me.UnitsControl4.Enabled = True
        Else
            Me.CheckBox4.Checked = False
            Me.UnitsControl4.Enabled = False
        End If

        Me.massFrom_Combo.Items.Clear()
        Me.massFrom_Combo.Items.Add(lang3dm.Language.GetFromDictionary("frmModal", "frmModal_Msg003"))
        Me.massFrom_Combo.Items.Add("Vert")

        ' Index 1 ("Vert") means the masses come from the first static analysis, whose combination
        ' the grid shows read-only; index 0 means a custom combination edited in the grid.
        If Me.bkModal.LoadFromAUS Is Me.model.Elements.AUStatics.AUStaticCollection(0) Then
            combocorreziosis = 1
            Me.DataGridView2.Enabled = False
        Else
            combocorreziosis = 0
            Me.DataGridView2.Enabled = True

        End If
        Me.massFrom_Combo.SelectedIndex = combocorreziosis

        ' The first grid column lists load conditions by name; ProcessCombination later resolves
        ' those names back through model.Finder.
        DirectCast(Me.DataGridView2.Columns(0), DataGridViewComboBoxColumn).Items.Clear()
        Dim lc As LoadCondition
        For Each lc In Me.model.Elements.LoadConditions
            DirectCast(Me.DataGridView2.Columns(0), DataGridViewComboBoxColumn).Items.Add(lc.Name)
        Next

        If Me.bkModal.LoadCombination Is Nothing = False Then
            ShowLoadCombo(Me.bkModal.LoadCombination)
        Else
            Me.DataGridView2.Rows.Clear()
        End If
        suspendEvent = False

        ' Under a custom theme, the two toolbar buttons get the theme's icons, with their
        ' transparency key cleared.
        If ThemeManagementUI.ColorManagement.ApplyCustomTheme = True Then
            Dim theme As ThemeManagementUI.Theme = ThemeManagementUI.ColorManagement.Theme
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)

            Me.ToolStripButton8.ImageTransparentColor = Nothing
            Me.ToolStripButton8.Image = theme.Close_Icon_16
            Me.ToolStripButton6.ImageTransparentColor = Nothing
            Me.ToolStripButton6.Image = theme.Accept_Icon_16
        End If

        Return True

    End Function

    ''' <summary>
    ''' Text keys are the form's designer names, which do not always match the current control:
    ''' subSpace_ChB reads key CheckBox6 and CheckBox2 reads Label9. A rename must keep the key.
    ''' </summary>
    Private Sub InitDictionary()

        Me.Button1.Text = lang3dm.Language.GetFromDictionary("frmModal", "Button1", "Text", "Controls")
        Me.subSpace_ChB.Text = lang3dm.Language.GetFromDictionary("frmModal", "CheckBox6", "Text", "Controls")
        Me.GroupBox1.Text = lang3dm.Language.GetFromDictionary("frmModal", "GroupBox1", "Text", "Controls")
        Me.massSource_GrB.Text = lang3dm.Language.GetFromDictionary("frmModal", "GroupBox2", "Text", "Controls")
        Me.Label1.Text = lang3dm.Language.GetFromDictionary("frmModal", "Label1", "Text", "Controls")
        Me.CheckBox3.Text = lang3dm.Language.GetFromDictionary("frmModal", "Label10", "Text", "Controls")
        Me.CheckBox4.Text = lang3dm.Language.GetFromDictionary("frmModal", "Label11", "Text", "Controls")
        Me.Label12.Text = lang3dm.Language.GetFromDictionary("frmModal", "Label12", "Text", "Controls")
        Me.Label13.Text = lang3dm.Language.GetFromDictionary("frmModal", "Label13", "Text", "Controls")
        Me.Label2.Text = lang3dm.Language.GetFromDictionary("frmModal", "Label2", "Text", "Controls")
        Me.Label3.Text = lang3dm.Language.GetFromDictionary("frmModal", "Label3", "Text", "Controls")
        Me.Label4.Text = lang3dm.Language.GetFromDictionary("frmModal", "Label4", "Text", "Controls")
        Me.Label5.Text = lang3dm.Language.GetFromDictionary("frmModal", "Label5", "Text", "Controls")
        Me.Label6.Text = lang3dm.Language.GetFromDictionary("frmModal", "Label6", "Text", "Controls")
        Me.CheckBox2.Text = lang3dm.Language.GetFromDictionary("frmModal", "Label9", "Text", "Controls")
        Me.Text = lang3dm.Language.GetFromDictionary("frmModal", "Text", "Text", "Controls")
        Me.ToolStrip7.Text = lang3dm.Language.GetFromDictionary("frmModal", "ToolStrip7", "Text", "Controls")
        Me.ToolStripButton6.Text = lang3dm.Language.GetFromDictionary("frmModal", "ToolStripButton6", "Text", "Controls")
        Me.ToolStripButton8.Text = lang3dm.Language.GetFromDictionary("frmModal", "ToolStripButton8", "Text", "Controls")

    End Sub

    ''' <summary>
    ''' Not guarded by suspendEvent, so the assignment in Prepare also runs this handler and stores
    ''' the same Initial back.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        If Me.ComboBox1.SelectedIndex = 0 Then
            Me.bkModal.Initial = Nothing
        Else
            Me.bkModal.Initial = Me.model.Elements.AUStatics.AUStaticCollection(Me.ComboBox1.SelectedIndex - 1)
        End If

    End Sub

    Private Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged

        If Me.bkModal Is Nothing Then Exit Sub

        ' A value below the minimum shows a warning and is reset to the minimum. That reset raises
        ' this handler again, which then stores it. For example, with a minimum of 6, entering 4
        ' ends with NumModes = 6.
        If Me.NumericUpDown1.Value >= Me.MinimumNumModesToConsider Then
            Me.bkModal.NumModes = NumericUpDown1.Value
        Else
            ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmModal", "frmModal_Msg004"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            Me.NumericUpDown1.Value = Me.MinimumNumModesToConsider
        End If

    End Sub

    Private Sub NumericUpDown2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown2.ValueChanged

        If Me.bkModal Is Nothing Then Exit Sub

        ' Re-stores the mode count alongside the iteration count, so niter is never written with
        ' an out-of-date NumModes.
        Me.bkModal.NumModes = NumericUpDown1.Value

        Me.bkModal.niter = NumericUpDown2.Value

    End Sub

    Private Sub NumericUpDown3_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numLanczos_NuD.ValueChanged

        If Me.bkModal Is Nothing Then Exit Sub

        Me.bkModal.ncv = Me.numLanczos_NuD.Value

    End Sub

    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles massFrom_Combo.SelectedIndexChanged

        ' Switching source replaces bkModal.LoadCombination with a different object: the static
        ' analysis's combination or the custom one kept in bkModal. The grid is then redrawn from
        ' it.
        If Me.massFrom_Combo.SelectedIndex = 1 Then
            Me.bkModal.LoadFromAUS = Me.model.Elements.AUStatics.AUStaticCollection(0)
            Me.bkModal.LoadCombination = Me.bkModal.LoadFromAUS.LoadCombination
            Me.DataGridView2.Enabled = False
        Else
            Me.bkModal.LoadFromAUS = Nothing
            Me.bkModal.LoadCombination = Me.bkModal.CustomLoadCombination
            Me.DataGridView2.Enabled = True
        End If
        ShowLoadCombo(Me.bkModal.LoadCombination)

    End Sub

    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click

        ' Leaves model.Elements.AUModal pointing at the object it held before, so edits made in
        ' bkModal are not applied.
        Me.Close()

    End Sub

    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click

        ' The working object itself becomes the model's modal settings; Dispose then ends the
        ' dialog.
        Me.model.Elements.AUModal = Me.bkModal

        Me.model.SetModified()

        Me.Dispose()

    End Sub


    ''' <summary>
    ''' Rows are rebuilt from scratch with one row per combination item: condition name, coefficient
    ''' and UsePsi in columns 0 to 2.
    ''' </summary>
    Sub ShowLoadCombo(ByRef lc As LoadCombination)

        Me.DataGridView2.Rows.Clear()
        Dim i As Integer = 0

        Me.SuspendDataGridView2 = True

        For i = 0 To lc.Items.Count - 1
            Me.DataGridView2.Rows.Add()

            Me.DataGridView2.Item(0, i).Value = lc.Items.LoadCombinationItemCollection(i).Condition.Name

            Me.DataGridView2.Item(1, i).Value = lc.Items.LoadCombinationItemCollection(i).Coefficient

            Me.DataGridView2.Item(2, i).Value = lc.Items.LoadCombinationItemCollection(i).UsePsi

        Next

        Me.SuspendDataGridView2 = False

    End Sub

    ''' <summary>
    ''' Rebuilds bkModal.LoadCombination from every grid row, in row order. Rows whose column 0 name
    ''' finds no load condition, such as an empty new row, are dropped. Val reads the leading number
    ''' of the coefficient text, so "1.5" gives 1.5 and non-numeric text gives 0.
    ''' </summary>
    Private Sub ProcessCombination()

        Me.bkModal.LoadCombination.Clear()

        Dim i As Integer
        Dim lc As LoadCondition

        For i = 0 To Me.DataGridView2.Rows.Count - 1
            lc = Me.model.Finder.FindLoadCondition(Me.DataGridView2.Item(0, i).Value)

            If lc Is Nothing = False Then
                Me.bkModal.LoadCombination.Add(lc, Val(Me.DataGridView2.Item(1, i).Value), True, Val(Me.DataGridView2.Item(2, i).Value))
            End If
        Next

    End Sub

    Private Sub DataGridView2_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView2.CellValueChanged

        ' Guards against grid refills done by ShowLoadCombo.
        If Me.SuspendDataGridView2 Then Exit Sub

        If e.RowIndex < 0 Then Exit Sub

        Try

            With Me.DataGridView2
                ' Fills the partner cell of a half-completed row: choosing a condition with an
                ' empty coefficient defaults it to "1", and typing a coefficient with no condition
                ' picks the combo cell's first item. Each of these assignments raises this handler
                ' again.
                If e.ColumnIndex = 0 Then
                    If .Item(1, e.RowIndex).Value = "" Then
                        .Item(1, e.RowIndex).Value = "1"
                    End If
                ElseIf e.ColumnIndex = 1 Then
                    If .Item(0, e.RowIndex).Value = "" Then
                        .Item(0, e.RowIndex).Value = DirectCast(Me.DataGridView2.Item(0, e.RowIndex), DataGridViewComboBoxCell).Items(0)
                    End If
                ElseIf e.ColumnIndex = 2 Then
                End If


            End With
        Catch ex As Exception
            ' A failure while defaulting cells is only logged; the combination is still rebuilt
            ' from whatever the grid holds.
            Logger.Log(ex, "", DebugLevel.Error, False)
        End Try

        Call ProcessCombination()

    End Sub

    Private Sub DataGridView2_CurrentCellDirtyStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView2.CurrentCellDirtyStateChanged

        ' Commits combo and checkbox cells as soon as they change, so CellValueChanged fires
        ' without the user leaving the cell.
        If Me.DataGridView2.IsCurrentCellDirty Then
            Me.DataGridView2.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If

    End Sub

    Private Sub DataGridView2_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView2.CellContentClick


    End Sub

    Private Sub Updatencv()

        ' Example: 10 modes give 21 vectors. NumericUpDown1 holds at most 100 modes (its default
        ' Maximum), so the result stays within the 300 maximum of numLanczos_NuD.
        Me.bkModal.ncv = 2 * Me.bkModal.NumModes + 1
        Me.numLanczos_NuD.Value = bkModal.ncv

    End Sub

    ''' <summary>
    ''' Setting NumericUpDown2 raises its handler, which writes niter again together with the
    ''' current NumModes.
    ''' </summary>
    Private Sub Updateniter()
        Me.bkModal.niter = 100
        Me.NumericUpDown2.Value = Me.bkModal.niter
    End Sub

    ''' <summary>
    ''' Resets both solver parameters to defaults derived from the current mode count.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click


        Updatencv()

        Updateniter()

    End Sub

    Private Sub CheckBox6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles subSpace_ChB.CheckedChanged

        ' Checking the box only shows a message and unchecks it again; clearing it is the only
        ' path that writes UseSubspace, always to False, and disables the Lanczos vector count.
        If Me.subSpace_ChB.Checked Then
            ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmModal", "frmModal_Msg005"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            Me.subSpace_ChB.Checked = False
        Else
            Me.bkModal.UseSubspace = False
            Me.numLanczos_NuD.Enabled = False
        End If

    End Sub

    Private Sub UnitsControl1_ValueChanged() Handles UnitsControl1.ValueChanged
        If suspendEvent Then Exit Sub
        ' GetValue(0) returns the control's value; all four UnitsControls were prepared with
        ' Positive validation.
        Me.bkModal.Toll = Me.UnitsControl1.GetValue(0)

    End Sub

    Private Sub UnitsControl2_ValueChanged() Handles UnitsControl2.ValueChanged
        If suspendEvent Then Exit Sub
        Me.bkModal.ElementMassesCoefficient = Me.UnitsControl2.GetValue(0)

    End Sub

    Private Sub UnitsControl3_ValueChanged() Handles UnitsControl3.ValueChanged
        If suspendEvent Then Exit Sub
        Me.bkModal.LoadMassesCoefficient = Me.UnitsControl3.GetValue(0)

    End Sub

    Private Sub UnitsControl4_ValueChanged() Handles UnitsControl4.ValueChanged
        If suspendEvent Then Exit Sub
        Me.bkModal.ExplicitMassesCoefficient = Me.UnitsControl4.GetValue(0)

    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged

        ' Each mass checkbox sets its Enable flag in bkModal and enables the matching coefficient
        ' control only while that flag is True.
        If suspendEvent Then Exit Sub
        Me.bkModal.EnableElementMasses = Me.CheckBox2.Checked
        If Me.bkModal.EnableElementMasses = True Then
            Me.UnitsControl2.Enabled = True
        Else
            Me.UnitsControl2.Enabled = False
        End If


    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If suspendEvent Then Exit Sub

        Me.bkModal.EnableLoadMasses = Me.CheckBox3.Checked
        If Me.bkModal.EnableLoadMasses = True Then
            Me.UnitsControl3.Enabled = True
        Else
            Me.UnitsControl3.Enabled = False
        End If

    End Sub

    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        If suspendEvent Then Exit Sub
        Me.bkModal.EnableExplicitMasses = Me.CheckBox4.Checked
        If Me.bkModal.EnableExplicitMasses = True Then
            Me.UnitsControl4.Enabled = True
        Else
            Me.UnitsControl4.Enabled = False
        End If

    End Sub
End Class
