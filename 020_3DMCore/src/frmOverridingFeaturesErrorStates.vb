''' <summary>
''' Shows the panels whose overriding features are in an error state (ListView1, filled by
''' ModelElementManager.UpdateOverridingFeaturesErrorStates) and asks whether to go on. GoOn stays
''' True unless the user cancels.
''' </summary>
Public Class frmOverridingFeaturesErrorStates
    Inherits ThemeManagementUI.FormBase

    Friend WithEvents ListView1 As ListView
    Public GoOn As Boolean = True

    Private ReadOnly ButtonsPanel As New FlowLayoutPanel
    Private WithEvents GoOnButton As New Button
    Private WithEvents CancelButton_ As New Button

    Public Sub New()
        ListView1 = New ListView
        ListView1.Dock = DockStyle.Fill
        ListView1.View = View.Details
        ListView1.FullRowSelect = True
        ListView1.Columns.Add("", 200)
        ListView1.Columns.Add("", 300)
        ButtonsPanel.Dock = DockStyle.Bottom
        ButtonsPanel.FlowDirection = FlowDirection.RightToLeft
        ButtonsPanel.Height = 34
        CancelButton_.Text = "Cancel"
        GoOnButton.Text = "OK"
        ButtonsPanel.Controls.Add(CancelButton_)
        ButtonsPanel.Controls.Add(GoOnButton)
        Me.Controls.Add(ListView1)
        Me.Controls.Add(ButtonsPanel)
        Me.AcceptButton = GoOnButton
        Me.CancelButton = CancelButton_
        Me.ClientSize = New Size(540, 320)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "3DMacro"
    End Sub

    Private Sub GoOnButton_Click(sender As Object, e As EventArgs) Handles GoOnButton.Click
        GoOn = True
        Me.Close()
    End Sub

    Private Sub CancelButton__Click(sender As Object, e As EventArgs) Handles CancelButton_.Click
        GoOn = False
        Me.Close()
    End Sub

End Class
