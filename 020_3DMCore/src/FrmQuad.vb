' Builds one quadrilateral panel from four user-entered corners. Prepare binds the form to a model
' and sets each input's unit kind. Button1_Click reads six values per corner, makes each corner a
' node through QuadCatchNode, adds the quad to the model's first wall and updates the model.
' Prepare must run before the button is clicked, since only Prepare assigns m.
Imports BaseLyr

Public Class FrmQuad
    Public m As Model

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Each corner uses six controls: the first three values come from length-prepared controls
        ' and the last three from pure-prepared ones, matching the split set up in Prepare.
        Dim v1 As Single = UnitsControl1.GetValue(0)
        Dim v2 As Single = UnitsControl2.GetValue(0)
        Dim v3 As Single = UnitsControl3.GetValue(0)
        Dim v4 As Single = UnitsControl6.GetValue(0)
        Dim v5 As Single = UnitsControl5.GetValue(0)
        Dim v6 As Single = UnitsControl4.GetValue(0)

        Dim N1 As Node = m.Elements.QuadCatchNode(1, v1, v2, v3, 1, 0, 0, v4, v5, v6)

        ' From this corner on, controls are read in descending number order, so a control's number
        ' doesn't follow its argument position.
        v1 = UnitsControl12.GetValue(0)
        v2 = UnitsControl11.GetValue(0)
        v3 = UnitsControl10.GetValue(0)
        v4 = UnitsControl9.GetValue(0)
        v5 = UnitsControl8.GetValue(0)
        v6 = UnitsControl7.GetValue(0)

        Dim n2 As Node = m.Elements.QuadCatchNode(1, v1, v2, v3, 1, 0, 0, v4, v5, v6)


        v1 = UnitsControl18.GetValue(0)
        v2 = UnitsControl17.GetValue(0)
        v3 = UnitsControl16.GetValue(0)
        v4 = UnitsControl15.GetValue(0)
        v5 = UnitsControl14.GetValue(0)
        v6 = UnitsControl13.GetValue(0)

        Dim n3 As Node = m.Elements.QuadCatchNode(1, v1, v2, v3, 1, 0, 0, v4, v5, v6)


        v1 = UnitsControl24.GetValue(0)
        v2 = UnitsControl23.GetValue(0)
        v3 = UnitsControl22.GetValue(0)
        v4 = UnitsControl21.GetValue(0)
        v5 = UnitsControl20.GetValue(0)
        v6 = UnitsControl19.GetValue(0)

        Dim n4 As Node = m.Elements.QuadCatchNode(1, v1, v2, v3, 1, 0, 0, v4, v5, v6)


        ' The nodes are passed in corner order N1 to n4. This needs at least one wall and one
        ' pastable format, since both are taken at index 0.
        m.Elements.Walls.WallCollection(0).AddQuad(1, N1, n2, n3, n4, 0, 0).Format = m.Elements.PanelTemplates.PastableFormatCollection(0)

        m.UpdateGeometricModel()
        m.RigeneraTutto()


    End Sub

    Public Sub Prepare(ByRef m_ As Model)
        m = m_

        ' Keep these in step with Button1_Click: controls 1-3, 10-12, 16-18 and 22-24 feed each
        ' corner's first three values, and the rest feed its last three.
        UnitsControl1.PrepareLen(m)
        UnitsControl2.PrepareLen(m)
        UnitsControl3.PrepareLen(m)

        UnitsControl4.PreparePure(m)
        UnitsControl5.PreparePure(m)
        UnitsControl6.PreparePure(m)
        UnitsControl7.PreparePure(m)
        UnitsControl8.PreparePure(m)
        UnitsControl9.PreparePure(m)

        UnitsControl10.PrepareLen(m)
        UnitsControl11.PrepareLen(m)
        UnitsControl12.PrepareLen(m)

        UnitsControl13.PreparePure(m)
        UnitsControl14.PreparePure(m)
        UnitsControl15.PreparePure(m)
        UnitsControl16.PrepareLen(m)
        UnitsControl17.PrepareLen(m)
        UnitsControl18.PrepareLen(m)

        UnitsControl19.PreparePure(m)
        UnitsControl20.PreparePure(m)
        UnitsControl21.PreparePure(m)
        UnitsControl22.PrepareLen(m)
        UnitsControl23.PrepareLen(m)
        UnitsControl24.PrepareLen(m)


        ' The theme is applied to the form, then again to each UnitsControl that UtilBase.GetAll
        ' returns.
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)
        For Each UcCtrl As UnitsControl In UtilBase.GetAll(Me, GetType(UnitsControl))
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(UcCtrl, False, False)
        Next
    End Sub

End Class
