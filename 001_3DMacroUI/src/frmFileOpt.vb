Imports lang3dm

''' <summary>
''' The file options of the main window: the automatic save of the model and its interval in
''' minutes, which the caller applies to the auto-save timer when the dialog closes.
''' </summary>
Public Class frmFileOpt
    Inherits ThemeManagementUI.FormBase

    Private frm As MainForm

    Friend WithEvents CheckBoxAutoSave As CheckBox
    Friend WithEvents LabelInterval As Label
    Friend WithEvents NumericInterval As NumericUpDown
    Friend WithEvents ButtonOk As Button
    Friend WithEvents ButtonCancel As Button

    Public Sub New()
        CheckBoxAutoSave = New CheckBox() With {.Location = New Point(12, 14), .Size = New Size(300, 20)}
        LabelInterval = New Label() With {.Location = New Point(28, 46), .Size = New Size(200, 20)}
        NumericInterval = New NumericUpDown() With {.Location = New Point(232, 44), .Size = New Size(70, 20), .Minimum = 0, .Maximum = 240}
        ButtonOk = New Button() With {.Location = New Point(132, 82), .Size = New Size(80, 25), .DialogResult = DialogResult.OK}
        ButtonCancel = New Button() With {.Location = New Point(222, 82), .Size = New Size(80, 25), .DialogResult = DialogResult.Cancel}
        Me.Controls.AddRange(New Control() {CheckBoxAutoSave, LabelInterval, NumericInterval, ButtonOk, ButtonCancel})
        Me.Name = "frmFileOpt"
        Me.ClientSize = New Size(316, 119)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.AcceptButton = ButtonOk
        Me.CancelButton = ButtonCancel
        Me.Text = Language.GetFromDictionary("frmFileOpt", "Text", "Text", "Controls")
        CheckBoxAutoSave.Text = Language.GetFromDictionary("frmFileOpt", "CheckBoxAutoSave", "Text", "Controls")
        LabelInterval.Text = Language.GetFromDictionary("frmFileOpt", "LabelInterval", "Text", "Controls")
        ButtonOk.Text = Language.GetFromDictionary("frmFileOpt", "ButtonOk", "Text", "Controls")
        ButtonCancel.Text = Language.GetFromDictionary("frmFileOpt", "ButtonCancel", "Text", "Controls")
    End Sub

    Public Sub Prepare(ByVal frm_ As MainForm)
        frm = frm_
        CheckBoxAutoSave.Checked = frm.MainUISettings.AutoSave
        NumericInterval.Value = Math.Min(Math.Max(frm.MainUISettings.AutoSaveInterval, 0), CInt(NumericInterval.Maximum))
        NumericInterval.Enabled = CheckBoxAutoSave.Checked
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me)
    End Sub

    Private Sub CheckBoxAutoSave_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxAutoSave.CheckedChanged
        NumericInterval.Enabled = CheckBoxAutoSave.Checked
    End Sub

    Private Sub ButtonOk_Click(sender As Object, e As EventArgs) Handles ButtonOk.Click
        frm.MainUISettings.AutoSave = CheckBoxAutoSave.Checked
        frm.MainUISettings.AutoSaveInterval = CInt(NumericInterval.Value)
        Me.Close()
    End Sub

End Class
