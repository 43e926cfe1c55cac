Imports _3DMCore
Imports BaseLyr

Public Class MaterialPropertiesForm2

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

    Public Sub New(masonryReinforced As MasonryMaterial, masonryBase As MasonryMaterial, delta1 As Single, delta2 As Single, OverridingFeatures As PanelOverridingFeatures)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        TopMost = True
        MaterialPropertiesUserControl.Init(masonryReinforced, masonryBase, delta1, delta2, OverridingFeatures)
        Text = MaterialPropertiesUserControl.ToolStrip3.Text

        ' Widens the form by a fifth of its size after Init.
        Width *= 1.2F

        ' Apply an expected specific theme
        Try
            ' A theme failure is only logged, and the form still opens.
            ThemeManagementUI.ColorManagement.ApplyThemeToForm(Me)
        Catch ex As Exception
            Logger.Log(ex, "", DebugLevel.Error, False)
        End Try

    End Sub

End Class
