''' <summary>
''' A dialog that reads two corner points, a direction vector, two counts and a length from unit
''' controls, then asks VaultDesigner to build a plane wall in the bound Model and rebuilds the
''' model's geometry. Prepare must run before the button is used, because it binds the model and
''' sets up every input control.
''' </summary>
Public Class FrmPlaneWall

    ''' <summary>
    ''' Set only by Prepare, and Button1_Click relies on it being set.
    ''' </summary>
    Public m As Model

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        ' ********************************************************
        ' Questa subroutine richiama la funzione CreatePlaneWall()
        ' ********************************************************

        Dim X1 As Single = UnitsControl1.GetValue(0)
        Dim Y1 As Single = UnitsControl2.GetValue(0)
        Dim Z1 As Single = UnitsControl3.GetValue(0)
        ' The second corner reads controls 6, 5 and 4 in reverse order, and the direction reads
        ' 12, 11 and 10.
        Dim X2 As Single = UnitsControl6.GetValue(0)
        Dim Y2 As Single = UnitsControl5.GetValue(0)
        Dim Z2 As Single = UnitsControl4.GetValue(0)
        Dim nx As Single = UnitsControl12.GetValue(0)
        Dim ny As Single = UnitsControl11.GetValue(0)
        Dim nz As Single = UnitsControl10.GetValue(0)
        Dim n_ori As Integer = UnitsControl13.GetValue(0)
        Dim n_vert As Integer = UnitsControl8.GetValue(0)
        Dim s As Single = UnitsControl7.GetValue(0)

        ' The first entry of PastableFormatCollection is always passed as the panel format.
        VaultDesigner.CreatePlaneWall(m, X1, Y1, Z1, X2, Y2, Z2, nx, ny, nz, n_ori, n_vert, s, m.Elements.PanelTemplates.PastableFormatCollection(0), Nothing)

        ' The geometric model is updated before RigeneraTutto runs.
        m.UpdateGeometricModel()
        m.RigeneraTutto()

    End Sub


    Sub Prepare(ByRef m_ As Model)

        ' Assegnazione variabili
        m = m_

        ' Inizializzazione degli unitsControl
        UnitsControl1.PrepareLen(m)
        UnitsControl2.PrepareLen(m)
        UnitsControl3.PrepareLen(m)
        UnitsControl4.PrepareLen(m)
        UnitsControl5.PrepareLen(m)
        UnitsControl6.PrepareLen(m)
        UnitsControl7.PrepareLen(m)
        ' The wall dimensions and s use PrepareLen, while the counts and the vector components use
        ' PreparePure.
        UnitsControl8.PreparePure(m)
        UnitsControl10.PreparePure(m)
        UnitsControl11.PreparePure(m)
        UnitsControl12.PreparePure(m)
        UnitsControl13.PreparePure(m)

        'Aggiornamento colori grafici
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me)
        ' The theme is applied to the form, then again to each UnitsControl that GetAll finds.
        For Each c As UnitsControl In BaseLyr.UtilBase.GetAll(Me, GetType(UnitsControl))
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(c)
        Next c

    End Sub

End Class
