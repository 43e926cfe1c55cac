' A dialog that binds its numeric input controls to a Model in Prepare. On the button click it
' reads thirteen values, then updates and regenerates that model. Prepare must run before any
' click, because it assigns m, which the click handler uses.
Imports BaseLyr

Public Class FrmBarrelVault
    Public m As Model
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim x1 As Double = UnitsControl1.GetValue(0)
        Dim y1 As Double = UnitsControl2.GetValue(0)
        Dim z1 As Double = UnitsControl3.GetValue(0)
        Dim x2 As Double = UnitsControl6.GetValue(0)
        Dim y2 As Double = UnitsControl5.GetValue(0)
        Dim z2 As Double = UnitsControl4.GetValue(0)
        Dim nx As Double = UnitsControl12.GetValue(0)
        Dim ny As Double = UnitsControl11.GetValue(0)
        Dim nz As Double = UnitsControl10.GetValue(0)
        Dim R As Double = UnitsControl9.GetValue(0)
        Dim s As Double = UnitsControl7.GetValue(0)
        ' CInt rounds to the nearest integer, with halves going to even, so 2.5 gives 2 and 3.5
        ' gives 4; a value outside the Integer range throws.
        Dim N As Integer = CInt(UnitsControl13.GetValue(0))
        Dim NBeta As Integer = CInt(UnitsControl8.GetValue(0))
        m.UpdateGeometricModel(False, False, "", False)
        m.RigeneraTutto(False)
    End Sub
    Public Sub Prepare(ByRef m_ As Model)
        m = m_
        UnitsControl1.PrepareLen(m)
        UnitsControl2.PrepareLen(m)
        UnitsControl3.PrepareLen(m)
        UnitsControl4.PrepareLen(m)
        UnitsControl5.PrepareLen(m)
        UnitsControl6.PrepareLen(m)
        UnitsControl7.PrepareLen(m)
        ' Inputs 8 and 10 through 13 are prepared as pure values with no validation, while all the
        ' others are prepared as lengths.
        UnitsControl8.PreparePure(m, UnitsControl.ValidationType.None)
        UnitsControl9.PrepareLen(m)
        UnitsControl10.PreparePure(m, UnitsControl.ValidationType.None)
        UnitsControl11.PreparePure(m, UnitsControl.ValidationType.None)
        UnitsControl12.PreparePure(m, UnitsControl.ValidationType.None)
        UnitsControl13.PreparePure(m, UnitsControl.ValidationType.None)
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me)
        ' After the form is themed, each UnitsControl and cFormatInput that GetAll returns is
        ' themed on its own; the typed For Each casts each returned Control.
        Dim cc1 As IEnumerable(Of Control) = UtilBase.GetAll(Me, GetType(UnitsControl))
        For Each cc2 As UnitsControl In cc1
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(cc2)
        Next
        Dim cc3 As IEnumerable(Of Control) = UtilBase.GetAll(Me, GetType(cFormatInput))
        For Each cc4 As cFormatInput In cc3
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(cc4)
        Next
    End Sub
End Class
