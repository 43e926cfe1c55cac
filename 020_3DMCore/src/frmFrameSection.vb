Imports ThemeManagementUI

''' <summary>
''' Edits the model's frame sections from an element template. The list on the left holds the
''' model's sections and opens on the last one, the section the caller has just added for the
''' template; the detail panel of frmDetailsOnFrameSections edits it in place. Sections edited here
''' are brought up to date when the window closes.
''' </summary>
Public Class frmFrameSection
    Inherits ThemeManagementUI.FormBase

    Public model As Model
    Public FormatRepositories As FormatRepositories
    Public Template As PastableFormat
    Private Details As frmDetailsOnFrameSections

    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents DetailsContainer As System.Windows.Forms.Panel

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.DetailsContainer = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        Me.ListBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.ListBox1.Width = 200
        Me.ListBox1.Name = "ListBox1"
        Me.DetailsContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DetailsContainer.Name = "DetailsContainer"
        Me.ClientSize = New System.Drawing.Size(800, 600)
        Me.Controls.Add(Me.DetailsContainer)
        Me.Controls.Add(Me.ListBox1)
        Me.Name = "frmFrameSection"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmFrameSection"
        Me.ResumeLayout(False)
    End Sub

    Public Sub Prepare(ByVal m As Model, ByVal reps As FormatRepositories, ByVal template_ As PastableFormat)
        model = m
        FormatRepositories = reps
        Template = template_
        Details = New frmDetailsOnFrameSections
        Details.model = model
        Dim pan As System.Windows.Forms.Panel = Details.GetDetailsPanelFor(Nothing)
        pan.Dock = DockStyle.Fill
        DetailsContainer.Controls.Add(pan)
        ListBox1.Items.Clear()
        For Each s As Section In model.Elements.FrameSections
            ListBox1.Items.Add(s)
        Next
        If ListBox1.Items.Count > 0 Then ListBox1.SelectedIndex = ListBox1.Items.Count - 1
        ColorManagement.ApplyThemeToControl(Me)
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListBox1.SelectedIndexChanged
        If ListBox1.SelectedItem Is Nothing Then Exit Sub
        Details.ShowDetails(CType(ListBox1.SelectedItem, Section))
    End Sub

    Private Sub frmFrameSection_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        For Each s As Section In model.Elements.FrameSections
            Details.UpdateSectionNew(s)
        Next
        Details.Dispose()
    End Sub

End Class
