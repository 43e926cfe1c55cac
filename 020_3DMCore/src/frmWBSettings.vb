' A settings form whose Prepare call loads localized captions and then applies the colour theme.
' The theme is applied first to the form and then to each UnitsControl found inside it. Both
' buttons simply dispose the form.
Imports BaseLyr

Public Class frmWBSettings

    ''' <summary>
    ''' Call this before showing the form, so the captions are translated before any themed control
    ''' is painted.
    ''' </summary>
    Public Sub Prepare()
        InitDictionary()
        Dim obj As Control = Me
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(obj, False, False)

        ' Collects the nested UnitsControl instances so each one gets the theme explicitly as well
        ' as the form itself.
        Dim lst As IEnumerable(Of Control) = UtilBase.GetAll(Me, GetType(UnitsControl))
        For Each item In lst
            obj = item
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(obj, False, False)
            Dim uc As UnitsControl = obj
        Next
    End Sub

    Private Sub InitDictionary()
        Button1.Text = lang3dm.Language.GetFromDictionary("frmWBSettings", "Button1", "Text", "Controls")
        Button2.Text = lang3dm.Language.GetFromDictionary("frmWBSettings", "Button2", "Text", "Controls")
        CheckBox1.Text = lang3dm.Language.GetFromDictionary("frmWBSettings", "CheckBox1", "Text", "Controls")
        GroupBox1.Text = lang3dm.Language.GetFromDictionary("frmWBSettings", "GroupBox1", "Text", "Controls")
        GroupBox2.Text = lang3dm.Language.GetFromDictionary("frmWBSettings", "GroupBox2", "Text", "Controls")
        GroupBox3.Text = lang3dm.Language.GetFromDictionary("frmWBSettings", "GroupBox3", "Text", "Controls")
        Me.Text = lang3dm.Language.GetFromDictionary("frmWBSettings", "this", "Text", "Controls")
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Disposing closes the form without reading any of its controls here; Button2 does the
        ' same.
        Me.Dispose()
    End Sub

    Private Sub TrackBar2_Scroll(sender As Object, e As EventArgs) Handles TrackBar2.Scroll

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Dispose()
    End Sub
End Class
