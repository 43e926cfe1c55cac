Imports _3DMCore
Imports lang3dm

''' <summary>
''' The views saved in the model: a check marks the views of the animated sequence; a view can be
''' shown or deleted.
''' </summary>
Public Class frmSavedViews
    Inherits ThemeManagementUI.FormBase

    Private model As Model

    Friend WithEvents CheckedListBox1 As CheckedListBox
    Friend WithEvents ButtonShow As Button
    Friend WithEvents ButtonDelete As Button
    Friend WithEvents ButtonClose As Button

    Public Sub New()
        CheckedListBox1 = New CheckedListBox() With {.Dock = DockStyle.Fill, .CheckOnClick = True, .IntegralHeight = False}
        ButtonShow = New Button() With {.Width = 90}
        ButtonDelete = New Button() With {.Width = 90}
        ButtonClose = New Button() With {.Width = 90, .DialogResult = DialogResult.OK}
        Dim buttons As New FlowLayoutPanel() With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
        buttons.Controls.AddRange(New Control() {ButtonClose, ButtonDelete, ButtonShow})
        Me.Controls.Add(CheckedListBox1)
        Me.Controls.Add(buttons)
        Me.Name = "frmSavedViews"
        Me.ClientSize = New Size(320, 300)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.AcceptButton = ButtonClose
        Me.Text = Language.GetFromDictionary("frmSavedViews", "Text", "Text", "Controls")
        ButtonShow.Text = Language.GetFromDictionary("frmSavedViews", "ButtonShow", "Text", "Controls")
        ButtonDelete.Text = Language.GetFromDictionary("frmSavedViews", "ButtonDelete", "Text", "Controls")
        ButtonClose.Text = Language.GetFromDictionary("frmSavedViews", "ButtonClose", "Text", "Controls")
    End Sub

    Public Sub Prepare(ByVal m As Model)
        model = m
        FillList()
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me)
    End Sub

    Private Sub FillList()
        CheckedListBox1.Items.Clear()
        If model.SavedViews Is Nothing Then Exit Sub
        For i As Integer = 0 To model.SavedViews.Count - 1
            CheckedListBox1.Items.Add(model.SavedViews(i).Name, model.SavedViews(i).IncludeInAnimatedSequence)
        Next
        ButtonShow.Enabled = False
        ButtonDelete.Enabled = False
    End Sub

    Private Sub CheckedListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CheckedListBox1.SelectedIndexChanged
        ButtonShow.Enabled = CheckedListBox1.SelectedIndex >= 0
        ButtonDelete.Enabled = CheckedListBox1.SelectedIndex >= 0
    End Sub

    Private Sub CheckedListBox1_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles CheckedListBox1.ItemCheck
        model.SavedViews(e.Index).IncludeInAnimatedSequence = (e.NewValue = CheckState.Checked)
    End Sub

    Private Sub ButtonShow_Click(sender As Object, e As EventArgs) Handles ButtonShow.Click, CheckedListBox1.DoubleClick
        If CheckedListBox1.SelectedIndex < 0 Then Exit Sub
        model.UI.SetView(model.SavedViews(CheckedListBox1.SelectedIndex))
    End Sub

    Private Sub ButtonDelete_Click(sender As Object, e As EventArgs) Handles ButtonDelete.Click
        If CheckedListBox1.SelectedIndex < 0 Then Exit Sub
        model.SavedViews.Remove(CheckedListBox1.SelectedIndex)
        FillList()
    End Sub

End Class
