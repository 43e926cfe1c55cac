' Dialog that gathers numeric inputs through unit-aware controls and regenerates the shared model
' on Button1. Prepare must run first: it stores the Model in m, binds each control to it as a
' length or a unitless value, and applies the theme. Button1_Click then reads the values and
' updates and regenerates that model.
Imports BaseLyr
Imports lang3dm
Public Class FrmDrum
    Inherits ThemeManagementUI.FormBase
    Public m As Model

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim x_0 As Double
        Dim y_0 As Double
        Dim z_0 As Double
        Dim r As Double
        Dim h As Double
        Dim s As Double
        Dim n_beta As Integer
        Dim n As Integer

        x_0 = UnitsControl1.GetValue(0)
        y_0 = UnitsControl2.GetValue(0)
        z_0 = UnitsControl3.GetValue(0)

        s = UnitsControl4.GetValue(0)

        h = UnitsControl7.GetValue(0)

        r = UnitsControl9.GetValue(0)
        ' CInt rounds to the nearest integer with ties to even, so 2.5 gives 2 and 3.5 gives 4.
        n = CInt(UnitsControl13.GetValue(0))

        n_beta = CInt(UnitsControl8.GetValue(0))
        ' Needs m set by Prepare; the geometric model is updated before RigeneraTutto regenerates
        ' everything.
        m.UpdateGeometricModel(False, False, "", False)
        m.RigeneraTutto(False)

    End Sub

    Public Sub Prepare(ByRef m_ As Model)
        m = m_

        UnitsControl1.PrepareLen(m, UnitsControl.ValidationType.None, 0.0F, 1.0F, "", Nothing, Nothing)
        UnitsControl2.PrepareLen(m, UnitsControl.ValidationType.None, 0.0F, 1.0F, "", Nothing, Nothing)
        UnitsControl3.PrepareLen(m, UnitsControl.ValidationType.None, 0.0F, 1.0F, "", Nothing, Nothing)
        UnitsControl4.PrepareLen(m, UnitsControl.ValidationType.None, 0.0F, 1.0F, "", Nothing, Nothing)
        UnitsControl7.PrepareLen(m, UnitsControl.ValidationType.None, 0.0F, 1.0F, "", Nothing, Nothing)
        ' UnitsControl8 and UnitsControl13 are prepared as pure values, not lengths, matching
        ' their integer reads on click.
        UnitsControl8.PreparePure(m, UnitsControl.ValidationType.None, 0.0F, 1.0F, "", "", Nothing, Nothing, Nothing, Nothing, False)
        UnitsControl9.PrepareLen(m, UnitsControl.ValidationType.None, 0.0F, 1.0F, "", Nothing, Nothing)
        UnitsControl13.PreparePure(m, UnitsControl.ValidationType.None, 0.0F, 1.0F, "", "", Nothing, Nothing, Nothing, Nothing, False)
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)

        ' Themes every UnitsControl found by GetAll individually, after the form itself.
        For Each ctr As UnitsControl In UtilBase.GetAll(Me, GetType(UnitsControl))
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(ctr, False, False)
        Next

    End Sub
End Class
