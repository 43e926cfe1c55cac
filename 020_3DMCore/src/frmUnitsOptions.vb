''' <summary>
''' Dialog that picks the model's default units for loads: by model, newtons or kilograms. Prepare
''' must receive the model before any radio button changes, because each CheckedChanged handler
''' writes straight to it. There is no cancel, so the choice is already stored when the button
''' disposes the form.
''' </summary>
Public Class frmUnitsOptions
    Inherits ThemeManagementUI.FormBase

    Public Sub New()
        InitializeComponent()
        InitDictionary()
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)
    End Sub

    Private Sub InitDictionary()
        ' Captions are looked up in the language dictionary by form and control name.
        Button1.Text = lang3dm.Language.GetFromDictionary("frmUnitsOptions", "Button1", "Text", "Controls")
        GroupBox1.Text = lang3dm.Language.GetFromDictionary("frmUnitsOptions", "GroupBox1", "Text", "Controls")
        RadioButton1.Text = lang3dm.Language.GetFromDictionary("frmUnitsOptions", "RadioButton1", "Text", "Controls")
        RadioButton2.Text = lang3dm.Language.GetFromDictionary("frmUnitsOptions", "RadioButton2", "Text", "Controls")
        RadioButton3.Text = lang3dm.Language.GetFromDictionary("frmUnitsOptions", "RadioButton3", "Text", "Controls")
        Me.Text = lang3dm.Language.GetFromDictionary("frmUnitsOptions", "Text", "Text", "Controls")
    End Sub

    Public model As Model

    Public Sub Prepare(m As Model)
        model = m
        ' Checking a button here fires its handler, which writes the same value back. If the value
        ' matches no case, no button is checked.
        Select Case model.LoadsDefaultUnits
            Case Model.LoadsUnitsEnum.ByModel
                RadioButton1.Checked = True
            Case Model.LoadsUnitsEnum.Newtons
                RadioButton2.Checked = True
            Case Model.LoadsUnitsEnum.Kilograms
                RadioButton3.Checked = True
        End Select
    End Sub


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Disposing closes the form; the handlers have already saved the setting.
        Me.Dispose()
    End Sub

    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked Then
            model.LoadsDefaultUnits = Model.LoadsUnitsEnum.ByModel
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked Then
            model.LoadsDefaultUnits = Model.LoadsUnitsEnum.Newtons
        End If
    End Sub

    Private Sub RadioButton3_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton3.Checked Then
            model.LoadsDefaultUnits = Model.LoadsUnitsEnum.Kilograms
        End If
    End Sub


End Class
