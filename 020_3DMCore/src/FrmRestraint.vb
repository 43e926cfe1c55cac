''' <summary>
''' Takes one value from its units control and, on button click, creates restraints on the model and
''' then rebuilds it; Prepare must run first to bind the model.
''' </summary>
Public Class FrmRestraint
    Inherits ThemeManagementUI.FormBase
    Public m As Model
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim Numeroverticali As Single = UnitsControl1.GetValue(0)
        VaultDesigner.CreateRestraints(m, Numeroverticali)
        m.UpdateGeometricModel(False, False, "", False)
        m.RigeneraTutto(False)
    End Sub
    Public Sub Prepare(ByRef m_ As Model)
        m = m_
        UnitsControl1.PrepareLen(m, UnitsControl.ValidationType.None, 0.0!, 1.0!, "", Nothing, Nothing)
    End Sub
End Class
