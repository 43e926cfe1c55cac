Imports ThemeManagementUI
Imports BaseLyr
Imports lang3dm.language
Imports Res3dm.Res3dm
Imports _3DMCore
Imports _3DMGeoCore

Partial Public Class frmSchedaTerreno
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' InitializeComponent must run first: InitDictionary and the theme calls work on the controls
    ''' it creates.
    ''' </summary>
    Public Sub New()


        ' This call is required by the designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitDictionary()

        ' The theme is applied here only when the custom theme is enabled; the RichLabel
        ' recolouring below depends on this branch.
        If ThemeManagementUI.ColorManagement.ApplyCustomTheme Then
            Dim colorTheme As ThemeManagementUI.Theme = ThemeManagementUI.ColorManagement.Theme
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)

            ' Collects the form's RichLabel controls so each one can be recoloured individually.
            Dim allrichLab = BaseLyr.UtilBase.GetAll(Me, GetType(RichLabel))

            For Each rl As RichLabel In allrichLab
                ' Every RichLabel is forced to black after the theme has been applied, overriding
                ' whatever fore colour the theme gave it.
                rl.ForeColor = Color.Black
            Next
        End If

        ' This call runs only when the custom theme is not enabled, so ApplyThemeToControl always
        ' reaches the form at least once.
        If Not ThemeManagementUI.ColorManagement.ApplyCustomTheme Then ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)


    End Sub

End Class
