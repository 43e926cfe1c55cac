Imports System.IO

''' <summary>
''' Shows the folder where the solver writes the model's data and result files (Model.GetWorkPath)
''' and opens it in the file browser.
''' </summary>
Public Class frmWorkDir
    Inherits ThemeManagementUI.FormBase

    Private model As Model
    Private ReadOnly PathTextBox As New TextBox
    Private ReadOnly OpenButton As New Button
    Private ReadOnly CloseButton As New Button

    Public Sub New()
        Me.Text = "3DMacro"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(520, 80)
        PathTextBox.ReadOnly = True
        PathTextBox.SetBounds(10, 12, 500, 23)
        OpenButton.Text = "..."
        OpenButton.SetBounds(330, 45, 85, 26)
        CloseButton.Text = "OK"
        CloseButton.SetBounds(425, 45, 85, 26)
        CloseButton.DialogResult = DialogResult.OK
        Me.AcceptButton = CloseButton
        Me.Controls.AddRange(New Control() {PathTextBox, OpenButton, CloseButton})
        AddHandler OpenButton.Click, AddressOf OpenButton_Click
    End Sub

    Public Sub Prepare(ByVal m As Model)
        model = m
        PathTextBox.Text = model.GetWorkPath()
        OpenButton.Enabled = Directory.Exists(PathTextBox.Text)
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me)
    End Sub

    Private Sub OpenButton_Click(sender As Object, e As EventArgs)
        Try
            Process.Start(PathTextBox.Text)
        Catch ex As Exception
            BaseLyr.Logger.Log(ex)
        End Try
    End Sub

End Class
