' Shows the length and angle of the last segment of an elastic line in a themed dialog. Every
' caption on the dialog is loaded from the language dictionary.
Imports BaseLyr
Imports lang3dm

Public Class frmShowDistance
    Inherits ThemeManagementUI.FormBase

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Captions are set once the designer has created the controls, and before the theme is
        ' applied.
        InitDictionary()
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)
    End Sub

    Private Sub InitDictionary()
        Button1.Text = Language.GetFromDictionary("frmShowDistance", "Button1", "Text", "Controls")
        Label1.Text = Language.GetFromDictionary("frmShowDistance", "Label1", "Text", "Controls")
        Label2.Text = Language.GetFromDictionary("frmShowDistance", "Label2", "Text", "Controls")
        Label3.Text = Language.GetFromDictionary("frmShowDistance", "Label3", "Text", "Controls")
        Label4.Text = Language.GetFromDictionary("frmShowDistance", "Label4", "Text", "Controls")
        Text = Language.GetFromDictionary("frmShowDistance", "Text", "Text", "Controls")
    End Sub

    Public Sub Prepare(ByVal el As TDBElasticLine)
        ' Needs at least two points. p is the second-to-last point and p1 the last, so both the
        ' distance and the angle are measured from the last point toward the one before it.
        Dim p As TDBPoint = el.Points.TDBPointCollection(el.Points.Count - 2)
        Dim p1 As TDBPoint = el.Points.TDBPointCollection(el.Points.Count - 1)
        TextBox1.Text = FormatStd(DistanceBetween(p1.Point, p.Point))
        TextBox2.Text = FormatStd(AngleWithXDeg(p1.Point, p.Point))
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dispose()
    End Sub
End Class
