' A selectable list entry for one PastableFormat. It paints the format's color in a swatch and
' lets the user pick a new color. Selection swaps the background between the stored standard color
' and the system highlight.
Imports ThemeManagementUI
Imports lang3dm.Language

Public Class formatDescriptor
    Public Format As PastableFormat
    Public FormatRepositories As FormatRepositories
    Public fContainer As Control
    Public Selected As Boolean
    Private ColorStandard As Color
    Private ColorSelected As Color
    Private OnButton As Boolean

    Public Sub New()

        ' This call is required by the Windows Form Designer..
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitDictionary()
        ' The current background is kept so UnSelect can restore it.
        ColorStandard = Me.BackColor
        ColorSelected = SystemColors.Highlight

    End Sub
    Public Sub InitDictionary()
        ' Captions are looked up by form, control and property, so they follow the active
        ' language.
        Button1.Text = GetFromDictionary("formatDescriptor", "Button1", "Text", "Controls")
        Label1.Text = GetFromDictionary("formatDescriptor", "Label1", "Text", "Controls")
    End Sub
    Public Sub DoSelect()
        ' The background is captured only when not already selected, so calling DoSelect twice
        ' does not store the highlight as the standard color.
        If Not Selected Then ColorStandard = Me.BackColor
        Selected = True
        Me.BackColor = ColorSelected
    End Sub
    Public Sub UnSelect()
        Selected = False
        Me.BackColor = ColorStandard
    End Sub
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        ' The whole swatch is filled with the format's current color.
        e.Graphics.Clear(Format.my_color)
    End Sub
    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        ColorDialog1.Color = Format.my_color
        If ColorDialog1.ShowDialog = DialogResult.OK Then
            ' Assigning through MyColor rebuilds the format's pen and brushes. Invalidate then
            ' repaints the swatch in the new color.
            Format.MyColor = ColorDialog1.Color
            PictureBox1.Invalidate()
        End If
    End Sub
    ''' <summary>
    ''' Returns the format's own brush and pen objects, not copies, so they reflect the most recent
    ''' MyColor assignment.
    ''' </summary>
    Public Function GetBrush() As System.Drawing.SolidBrush
        Return Format.ObjectBrush
    End Function
    Public Function GetPen() As System.Drawing.Pen
        Return Format.ObjectPen
    End Function
    Public Sub ShowButtons()
        Button1.Visible = True
    End Sub
    Public Sub HideButtons()
        Button1.Visible = False
    End Sub
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked

    End Sub
    Private Sub Label2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub
    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub formatDescriptor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub
    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click

    End Sub
End Class
