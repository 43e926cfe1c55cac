' Reads half-dome parameters from unit-aware input controls and passes them, with a shared Model,
' to VaultDesigner.CreaSemiCupola. Prepare must run before the button is clicked, because it
' stores the model the click handler uses and sets each control to lengths or plain numbers before
' applying the theme.
Imports BaseLyr
Imports ThemeManagementUI

Public Class FrmHalfDome
    Public m As Model


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Each value is read at index 0; the controls prepared with PrepareLen supply lengths, and
        ' those prepared with PreparePure supply plain numbers such as the counts and direction
        ' components.
        Dim X_0 As Single = UnitsControl1.GetValue(0)
        Dim Y_0 As Single = UnitsControl2.GetValue(0)
        Dim Z_0 As Single = UnitsControl3.GetValue(0)
        Dim n_X As Single = UnitsControl12.GetValue(0)
        Dim n_Y As Single = UnitsControl11.GetValue(0)
        Dim n_Z As Single = UnitsControl10.GetValue(0)
        Dim R As Single = UnitsControl9.GetValue(0)
        Dim s As Single = UnitsControl7.GetValue(0)
        Dim n As Integer = UnitsControl13.GetValue(0)
        Dim n_beta As Integer = UnitsControl8.GetValue(0)

        ' The first entry of the model's pastable panel formats is used, so that collection must
        ' not be empty.
        VaultDesigner.CreaSemiCupola(m, X_0, Y_0, Z_0, R, n_X, n_Y, n_Z, n, n_beta, s, m.Elements.PanelTemplates.PastableFormatCollection(0))
        m.UpdateGeometricModel()
        m.RigeneraTutto()
    End Sub

    Public Sub Prepare(ByRef m_ As Model)
        m = m_
        UnitsControl1.PrepareLen(m)
        UnitsControl2.PrepareLen(m)
        UnitsControl3.PrepareLen(m)
        UnitsControl7.PrepareLen(m)
        UnitsControl8.PreparePure(m)
        UnitsControl9.PrepareLen(m)
        UnitsControl10.PreparePure(m)
        UnitsControl11.PreparePure(m)
        UnitsControl12.PreparePure(m)
        UnitsControl13.PreparePure(m)

        ColorManagement.ApplyThemeToControl(Me)
        ' The form is themed first, then each UnitsControl that GetAll finds on it is themed on
        ' its own.
        Dim ll = UtilBase.GetAll(Me, GetType(UnitsControl))
        For Each l As UnitsControl In ll
            ColorManagement.ApplyThemeToControl(l)
        Next

    End Sub

End Class
