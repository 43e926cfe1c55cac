Imports ThemeManagementUI

''' <summary>
''' Picks an item from a library file (sections of LibraryFormatSection) and adds it to the
''' template editor as a new template. With no file name given, the file is asked for.
''' </summary>
Public Class frmLibrary
    Inherits ThemeManagementUI.FormBase

    Private model As Model
    Private ParentFormEditTemplates As frmEditTemplates
    Private CurrentLibrary As Library

    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Button1 As System.Windows.Forms.Button

    Public Sub New()
        ListBox1 = New System.Windows.Forms.ListBox()
        Button1 = New System.Windows.Forms.Button()
        ListBox1.Dock = DockStyle.Fill
        ListBox1.SelectionMode = SelectionMode.MultiExtended
        ListBox1.DisplayMember = "Name"
        Button1.Dock = DockStyle.Bottom
        Button1.Text = "OK"
        Controls.Add(ListBox1)
        Controls.Add(Button1)
        ClientSize = New Size(360, 480)
        StartPosition = FormStartPosition.CenterParent
        Name = "frmLibrary"
        Text = "frmLibrary"
    End Sub

    Public Sub Prepare(ByVal m As Model, ByVal parent As frmEditTemplates, ByVal FileName As String, ByVal format As LibraryFormat)
        model = m
        ParentFormEditTemplates = parent
        If FileName = "" Then
            Using dlg As New OpenFileDialog
                dlg.Filter = format.FileExtension
                If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
                FileName = dlg.FileName
            End Using
        End If
        CurrentLibrary = New Library(format)
        CurrentLibrary.inSerialize(FileName, True)
        Text = CurrentLibrary.Name
        ListBox1.Items.Clear()
        For Each it As LibraryItem In CurrentLibrary.Items
            ListBox1.Items.Add(it)
        Next
        ColorManagement.ApplyThemeToControl(Me)
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        For Each it As LibraryItem In ListBox1.SelectedItems
            ParentFormEditTemplates.ChosenItem = it
            ParentFormEditTemplates.AddFromLibrary(it)
        Next
        Close()
    End Sub

End Class
