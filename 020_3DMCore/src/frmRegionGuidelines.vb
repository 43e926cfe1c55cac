' Dialog that Prepare fills with a region and an orientation, showing localized, themed controls;
' either button closes it, but confirming first requires UnitsControl1 to hold a valid value.
Imports ThemeManagementUI
Imports BaseLyr
Imports lang3dm

Public Class frmRegionGuidelines

    Dim Region As TDBGeometryRegion

    Public Sub Prepare(ByVal r As TDBGeometryRegion, ByVal Vertical As Boolean)
        Region = r
        If Vertical Then
            ' True selects RadioButton1 and False selects RadioButton2, and Button1_Click later
            ' reads RadioButton1 as the vertical choice.
            RadioButton1.Checked = True
        Else
            RadioButton2.Checked = True
        End If
        InitDictionary()

        ColorManagement.ApplyThemeToControl(Me, False, False)
        ' A second theming pass runs over every UnitsControl that GetAll finds on the form.
        Dim ou = UtilBase.GetAll(Me, GetType(UnitsControl))
        For Each ucc As Control In ou
            ColorManagement.ApplyThemeToControl(ucc, False, False)
            Dim uc = CType(ucc, UnitsControl)
        Next
    End Sub

    Private Sub InitDictionary()
        Button1.Text = Language.GetFromDictionary("frmRegionGuidelines", "Button1", "Text", "Controls")
        Button2.Text = Language.GetFromDictionary("frmRegionGuidelines", "Button2", "Text", "Controls")
        Label1.Text = Language.GetFromDictionary("frmRegionGuidelines", "Label1", "Text", "Controls")
        RadioButton1.Text = Language.GetFromDictionary("frmRegionGuidelines", "RadioButton1", "Text", "Controls")
        RadioButton2.Text = Language.GetFromDictionary("frmRegionGuidelines", "RadioButton2", "Text", "Controls")
        Me.Text = Language.GetFromDictionary("frmRegionGuidelines", "Text", "Text", "Controls")
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Closes the form without reading any input.
        Me.Dispose()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' An invalid value shows the message and keeps the form open so the user can correct it.
        If Not UnitsControl1.IsValid Then
            ShowMessage.CustomBoxMsgs("frmRegionGuidelines_invaliddist", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If

        Dim IsVertical = RadioButton1.Checked

        Me.Dispose()
    End Sub
End Class
