' Builds a dome in a model from a centre, radius, thickness and strip counts typed into unit-aware
' controls. Prepare must run first to store the model and set up the inputs; the button then reads
' them, creates the dome and regenerates the model.
Imports ThemeManagementUI.ColorManagement
Imports BaseLyr.UtilBase

Public Class FrmCalottaSferica

End Class

Public Class FrmDome
    
    Public m As Model

    Sub New()

        ' La chiamata è richiesta da Progettazione Windows Form.
        InitializeComponent()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim X_0, Y_0, Z_0, R, t As Single
        Dim N, Nb As Integer

        X_0 = UnitsControl1.GetValue(0)

        Y_0 = UnitsControl2.GetValue(0)

        Z_0 = UnitsControl3.GetValue(0)

        R = UnitsControl9.GetValue(0)

        t = UnitsControl7.GetValue(0)

        N = UnitsControl13.GetValue(0) 'numero fettuccie

        Nb = UnitsControl8.GetValue(0) 'numero nervature fettuccie

        ' Uses the first pastable panel format, so that collection needs at least one entry.
        VaultDesigner.CreaCupola(m, X_0, Y_0, Z_0, R, N, Nb, t, m.Elements.PanelTemplates.PastableFormatCollection(0))

        m.UpdateGeometricModel()
        m.RigeneraTutto()
    End Sub

    Public Sub Prepare(ByRef m_ As Model)
        m = m_

        UnitsControl1.PrepareLen(m, UnitsControl.ValidationType.None, 0, 1)
        UnitsControl2.PrepareLen(m, UnitsControl.ValidationType.None, 0, 1)
        UnitsControl3.PrepareLen(m, UnitsControl.ValidationType.None, 0, 1)
        UnitsControl7.PrepareLen(m, UnitsControl.ValidationType.None, 0, 1)
        ' The two strip counts are prepared as pure numbers; the other inputs are prepared as
        ' lengths.
        UnitsControl8.PreparePure(m, UnitsControl.ValidationType.None, 0, 1)
        UnitsControl9.PrepareLen(m, UnitsControl.ValidationType.None, 0, 1)
        UnitsControl13.PreparePure(m, UnitsControl.ValidationType.None, 0, 1)

        ApplyThemeToControl(Me)
        ' After theming the form itself, each UnitsControl that GetAll returns is themed as well.
        For Each c As UnitsControl In GetAll(Me, GetType(UnitsControl))
            ApplyThemeToControl(c)
        Next


    End Sub

End Class
