' Dialog that lists a model's number of levels, area and volume in the model's current units, with
' captions taken from the language dictionary. Prepare fills the list and applies the theme, and
' the button disposes the form.
Imports BaseLyr.UtilBase
Imports lang3dm

Public Class frmDimensionalInfo
    Inherits ThemeManagementUI.FormBase
    Dim font As Font

    Public Sub Prepare(ByVal m As Model)
        ListView1.Items.Clear()
        ' Str puts a leading space before non-negative numbers, so Str(3) gives " 3", which Trim
        ' removes.
        ListView1.Items.Add(Language.GetFromDictionary("frmDimensionalInfo", "frmDimensionalInfo_Msg001")).SubItems.Add(Trim(Str(m.Levels.Count)))
        ListView1.Items.Add(Language.GetFromDictionary("frmDimensionalInfo", "frmDimensionalInfo_Msg002")).SubItems.Add(FormatUnits(m.InfoProvider.GetArea, BaseLyr.DimensionalFiguresLibrary.dfArea, m.CurrentUnits))
        ListView1.Items.Add(Language.GetFromDictionary("frmDimensionalInfo", "frmDimensionalInfo_Msg003")).SubItems.Add(FormatUnits(m.InfoProvider.GetVolume, BaseLyr.DimensionalFiguresLibrary.dfLen3, m.CurrentUnits))
        ' A width of -2 sizes each column to fit both its header and its contents.
        ListView1.Columns(0).Width = -2
        ListView1.Columns(1).Width = -2
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Dispose()
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Captions are set after InitializeComponent, because the controls must already exist.
        InitDictionary()
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub InitDictionary()
        'Controls
        Button1.Text = Language.GetFromDictionary("frmDimensionalInfo", "Button1", "Text", "Controls")
        ColumnHeader1.Text = Language.GetFromDictionary("frmDimensionalInfo", "ColumnHeader1", "Text", "Controls")
        ColumnHeader2.Text = Language.GetFromDictionary("frmDimensionalInfo", "ColumnHeader2", "Text", "Controls")
        Me.Text = Language.GetFromDictionary("frmDimensionalInfo", "Text", "Text", "Controls")
    End Sub
End Class
