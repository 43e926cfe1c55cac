' Form that returns the user to an earlier form. SetBackForm records that form, its window state,
' the button caption and a node-ID display option. Clicking the button hides this form, restores
' the recorded state, brings the earlier form forward, resets the model view, then closes. Without
' a prior SetBackForm call, the click only closes the form.
Imports ThemeManagementUI
Public Class frmBackToForm

    Dim backForm As Form
    Dim backFormState As FormWindowState
    Dim model As Model
    Dim ShowNodesIDbk As ViewOptions.ShowNodesIDEnum

    Public Sub New(m As Model)
        ' Chiamata richiesta dalla finestra di progettazione.
        model = m
        InitializeComponent()

        Button1.Image = Nothing
        InitDictionary()
        If ColorManagement.ApplyCustomTheme Then
            ColorManagement.ApplyThemeToControl(Me, False, False)
        End If
    End Sub
    Sub InitDictionary()
        Button1.Text = lang3dm.Language.GetFromDictionary("frmBackToForm", "Button1", "Text", "Controls")
        Me.Text = lang3dm.Language.GetFromDictionary("frmBackToForm", "Text", "Text", "Controls")
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Visible = False
        If backForm IsNot Nothing Then
            backForm.WindowState = backFormState
            backForm.BringToFront()
            ShowAll()
        End If
        Me.Close()
    End Sub

    Public Sub SetBackForm(frm As Form, txt As String, Optional _ShowNodesIDbk As ViewOptions.ShowNodesIDEnum = ViewOptions.ShowNodesIDEnum.Never)
        backForm = frm
        ' The window state is captured here, so the click restores it as it was at this call.
        backFormState = frm.WindowState
        ' Overrides the localized caption set by InitDictionary.
        Button1.Text = txt
        ShowNodesIDbk = _ShowNodesIDbk
    End Sub
    Private Sub ShowAll()
        If model IsNot Nothing Then
            model.UI.Camera.SetStandard(1) ' the first axonometric preset
            model.UI.ViewAllWalls()
            For Each lev As TDBFloorLevel In model.Levels
                lev.Show = True
            Next
            model.Levels.HiddenLevels = False
            model.ViewOptions.DrawFloors = True
            model.Selector.UnselectAll()
            model.RigeneraTutto(False)
            ' Applied last, after the regeneration; it is Never unless SetBackForm passed another
            ' value.
            model.ViewOptions.ShowNodesID = ShowNodesIDbk
        End If
    End Sub

End Class
