''' <summary>
''' Shows the regulation chosen in the settings combo and the regulations connected to it, as
''' listed in the settings list box.
''' </summary>
Public Class frmRegulationInfo
    Inherits ThemeManagementUI.FormBase

    Private ReadOnly NameLabel As New Label
    Private ReadOnly ConnectedList As New ListBox
    Private ReadOnly CloseButton As New Button

    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(400, 260)
        NameLabel.SetBounds(10, 10, 380, 22)
        NameLabel.Font = New Font(Me.Font, FontStyle.Bold)
        ConnectedList.SetBounds(10, 38, 380, 180)
        CloseButton.Text = "OK"
        CloseButton.SetBounds(305, 226, 85, 26)
        CloseButton.DialogResult = DialogResult.OK
        Me.AcceptButton = CloseButton
        Me.Controls.AddRange(New Control() {NameLabel, ConnectedList, CloseButton})
    End Sub

    Public Sub Prepare(ByVal Regulation As ComboBox, ByVal Connected As ListBox)
        Me.Text = Regulation.Text
        NameLabel.Text = Regulation.Text
        ConnectedList.Items.Clear()
        For Each item As Object In Connected.Items
            ConnectedList.Items.Add(item)
        Next
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me)
    End Sub

End Class
