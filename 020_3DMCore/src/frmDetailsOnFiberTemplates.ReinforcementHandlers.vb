Imports ThemeManagementUI

Partial Public Class frmDetailsOnFiberTemplates

    ''' <summary>
    ''' The value matches frmDetailsOnElementTemplates.CaseToPrepareType.Fiber, which
    ''' frmEditTemplates passes to Prepare.
    ''' </summary>
    Public Enum CaseToPrepareType
        Fiber = 9
    End Enum

    ''' <summary>
    ''' Marks the current template and the template editor as modified. The advanced option
    ''' windows call it before writing their values.
    ''' </summary>
    Public Sub SetAsModified()
        If TypeOf CurrentFormat Is FibersTemplate Then CType(CurrentFormat, FibersTemplate).modify = True
        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
    End Sub

    ''' <summary>
    ''' The reverse of SetSelecteTabpage: the selected tab gives the reinforcement kind of the
    ''' current template (TabPage1 to TabPage5 for ReinforceTypeEnum 0 to 4).
    ''' </summary>
    Private Sub SetReinforceType()
        Dim p As FibersTemplate = TryCast(CurrentFormat, FibersTemplate)
        If p Is Nothing Then Exit Sub
        Dim t As FibersTemplate.ReinforceTypeEnum
        If TabControl2.SelectedTab Is TabPage1 Then
            t = FibersTemplate.ReinforceTypeEnum.Drape
        ElseIf TabControl2.SelectedTab Is TabPage2 Then
            t = FibersTemplate.ReinforceTypeEnum.Strip
        ElseIf TabControl2.SelectedTab Is TabPage3 Then
            t = FibersTemplate.ReinforceTypeEnum.MuraturaArmata
        ElseIf TabControl2.SelectedTab Is TabPage4 Then
            t = FibersTemplate.ReinforceTypeEnum.DalterenIntonacoArmato
        ElseIf TabControl2.SelectedTab Is TabPage5 Then
            t = FibersTemplate.ReinforceTypeEnum.Armox
        Else
            Exit Sub
        End If
        If p.ReinforceType <> t Then
            p.ReinforceType = t
            SetAsModified()
        End If
    End Sub

    ''' <summary>
    ''' Common start of the value handlers: nothing is written while the controls are being filled
    ''' (Suspend) or when no template is shown. Returns the template to write to.
    ''' </summary>
    Private Function EditedTemplate() As FibersTemplate
        If Suspend Then Return Nothing
        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        Return TryCast(CurrentFormat, FibersTemplate)
    End Function

#Region "Strip"

    Private Sub UnitsControl21_ValueChanged() Handles UnitsControl21.ValueChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing Then Exit Sub
        p.E_strip = UnitsControl21.GetValue(0)
    End Sub

    Private Sub UnitsControl22_ValueChanged() Handles UnitsControl22.ValueChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing Then Exit Sub
        p.epsilon_strip = UnitsControl22.GetValue(0)
    End Sub

    Private Sub UnitsControl26_ValueChanged() Handles UnitsControl26.ValueChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing Then Exit Sub
        p.fy_strip = UnitsControl26.GetValue(0)
    End Sub

    Private Sub UnitsControl27_ValueChanged() Handles UnitsControl27.ValueChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing Then Exit Sub
        p.step_v = UnitsControl27.GetValue(0)
    End Sub

    Private Sub UnitsControl31_ValueChanged() Handles UnitsControl31.ValueChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing Then Exit Sub
        p.step_h = UnitsControl31.GetValue(0)
    End Sub

#End Region

#Region "Reinforced masonry"

    Private Sub CFormatInputArmatura_ValueChanged() Handles CFormatInputArmatura.ValueChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing Then Exit Sub
        p.MaterialeArmatura = CFormatInputArmatura.GetFormat
    End Sub

    Private Sub UnitsControlInterasseArmaturaVerticale_ValueChanged() Handles UnitsControlInterasseArmaturaVerticale.ValueChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing Then Exit Sub
        p.InterasseArmaturaVert = UnitsControlInterasseArmaturaVerticale.GetValue(0)
    End Sub

    Private Sub UnitsControlInterasseArmaturaOrizzontale_ValueChanged() Handles UnitsControlInterasseArmaturaOrizzontale.ValueChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing Then Exit Sub
        p.InterasseArmaturaOr = UnitsControlInterasseArmaturaOrizzontale.GetValue(0)
    End Sub

    Private Sub UnitsControlDiamentroArmaturaVerticale_ValueChanged() Handles UnitsControlDiamentroArmaturaVerticale.ValueChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing Then Exit Sub
        p.DiamArmaturaVert = UnitsControlDiamentroArmaturaVerticale.GetValue(0)
    End Sub

    Private Sub UnitsControlDiametroArmaturaOrizzontale_ValueChanged() Handles UnitsControlDiametroArmaturaOrizzontale.ValueChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing Then Exit Sub
        p.DiamArmaturaOr = UnitsControlDiametroArmaturaOrizzontale.GetValue(0)
    End Sub

    Private Sub UnitsControlNumArmatureOrizzontali_ValueChanged() Handles UnitsControlNumArmatureOrizzontali.ValueChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing Then Exit Sub
        p.NumFileArmaturaOr = CInt(UnitsControlNumArmatureOrizzontali.GetValue(0))
    End Sub

#End Region

#Region "Reinforced plaster (Dalteren)"

    ''' <summary>
    ''' The kind of intervention, mesh and mortar decide which boxes are enabled and which values
    ''' are locked, so the template is shown again after the change.
    ''' </summary>
    Private Sub ComboBoxTipoDiIntervento_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxTipoDiIntervento.SelectedIndexChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing OrElse ComboBoxTipoDiIntervento.SelectedIndex < 0 Then Exit Sub
        p.SetTipoDiIntervento(ComboBoxTipoDiIntervento.SelectedIndex)
        tShowDetails(p)
    End Sub

    Private Sub ComboBoxTipoSemp_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxTipoSemp.SelectedIndexChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing OrElse ComboBoxTipoSemp.SelectedIndex < 0 Then Exit Sub
        p.TipoSemplificato = ComboBoxTipoSemp.SelectedIndex
    End Sub

    Private Sub ComboBoxTipoRete_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxTipoRete.SelectedIndexChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing OrElse ComboBoxTipoRete.SelectedIndex < 0 Then Exit Sub
        p.SetMagliaFibranet(ComboBoxTipoRete.SelectedIndex)
        tShowDetails(p)
    End Sub

    Private Sub ComboBoxTipoDiMalta_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxTipoDiMalta.SelectedIndexChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing OrElse ComboBoxTipoDiMalta.SelectedIndex < 0 Then Exit Sub
        p.SetMaltaFibranet(ComboBoxTipoDiMalta.SelectedIndex)
        tShowDetails(p)
    End Sub

    Private Sub ComboBoxTipoConnettori_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxTipoConnettori.SelectedIndexChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing OrElse ComboBoxTipoConnettori.SelectedIndex < 0 Then Exit Sub
        p.SetTipoTrefolo(ComboBoxTipoConnettori.SelectedIndex)
    End Sub

    ''' <summary> The items are the strand diameters in mm ("3", "5"); the template keeps cm. </summary>
    Private Sub ComboBox4_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox4.SelectedIndexChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing OrElse ComboBox4.SelectedIndex < 0 Then Exit Sub
        p.FBNET_Trefoli_fitref = CSng(ComboBox4.SelectedItem) / 10.0F
    End Sub

    Private Sub FBUnitsControlResistenzaACompressioneMalta_ValueChanged() Handles FBUnitsControlResistenzaACompressioneMalta.ValueChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing Then Exit Sub
        p.FBNET_Malta_fcint = FBUnitsControlResistenzaACompressioneMalta.GetValue(0)
    End Sub

    Private Sub FBUnitsControlResistenzaATrazioneMalta_ValueChanged() Handles FBUnitsControlResistenzaATrazioneMalta.ValueChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing Then Exit Sub
        p.FBNET_Malta_ftint = FBUnitsControlResistenzaATrazioneMalta.GetValue(0)
    End Sub

    Private Sub FBUnitsControlModuloElasticoMalta_ValueChanged() Handles FBUnitsControlModuloElasticoMalta.ValueChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing Then Exit Sub
        p.FBNET_Malta_Eint = FBUnitsControlModuloElasticoMalta.GetValue(0)
    End Sub

    Private Sub FBUnitsControlSpessoreMalta_ValueChanged() Handles FBUnitsControlSpessoreMalta.ValueChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing Then Exit Sub
        p.FBNET_Malta_tint = FBUnitsControlSpessoreMalta.GetValue(0)
    End Sub

    Private Sub FBUnitsControlNumeroTrefoli_ValueChanged() Handles FBUnitsControlNumeroTrefoli.ValueChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing Then Exit Sub
        p.FBNET_Trefoli_ntref = CInt(FBUnitsControlNumeroTrefoli.GetValue(0))
    End Sub

    Private Sub FBUnitsControlPassoMagliaTrefoli_ValueChanged() Handles FBUnitsControlPassoMagliaTrefoli.ValueChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing Then Exit Sub
        p.FBNET_Trefoli_ptref = FBUnitsControlPassoMagliaTrefoli.GetValue(0)
    End Sub

    Private Sub FBUnitsControlNumeroConnettoriTrasv_ValueChanged() Handles FBUnitsControlNumeroConnettoriTrasv.ValueChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing Then Exit Sub
        p.FBNET_Connettori_nconn = FBUnitsControlNumeroConnettoriTrasv.GetValue(0)
    End Sub

    Private Sub FBUnitsControlDimensioneMaglia_ValueChanged() Handles FBUnitsControlDimensioneMaglia.ValueChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing Then Exit Sub
        p.FBNET_Maglia_Pr = FBUnitsControlDimensioneMaglia.GetValue(0)
    End Sub

    Private Sub FBUnitsControlResistenzaATrazione_ValueChanged() Handles FBUnitsControlResistenzaATrazione.ValueChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing Then Exit Sub
        p.FBNET_Maglia_Fr = FBUnitsControlResistenzaATrazione.GetValue(0)
    End Sub

    Private Sub FBUnitsControlRigidezzaAssiale_ValueChanged() Handles FBUnitsControlRigidezzaAssiale.ValueChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing Then Exit Sub
        p.FBNET_Maglia_EAr = FBUnitsControlRigidezzaAssiale.GetValue(0)
    End Sub

    ''' <summary> Advanced settings of the reinforced plaster: ductility and strength limits. </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        If TypeOf CurrentFormat IsNot FibersTemplate Then Exit Sub
        Using f As New Form
            Dim grid As New DataGridView
            FormatFieldGrid.Setup(grid)
            f.Controls.Add(grid)
            f.Text = Button1.Text
            f.ClientSize = New Size(420, 360)
            f.StartPosition = FormStartPosition.CenterParent
            FormatFieldGrid.Fill(grid, CurrentFormat, New String() {"FBNET_Ductility", "IsLimited_Ductility", "FBNET_DuctilityCompression", "IsLimited_DuctilityCompression",
                "FBNET_DuctilityTraction", "IsLimited_DuctilityTraction", "IsLimited_tau0", "Limited_tau0", "IsLimited_fm", "Limited_fm", "IsLimited_fmt", "Limited_fmt"})
            AddHandler grid.CellValueChanged, Sub(s As Object, ev As DataGridViewCellEventArgs)
                                                  If ev.RowIndex >= 0 AndAlso FormatFieldGrid.Write(grid, CurrentFormat, ev.RowIndex) Then SetAsModified()
                                              End Sub
            ColorManagement.ApplyThemeToControl(f)
            f.ShowDialog(Me)
        End Using
    End Sub

    Private Sub PictureBox3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PictureBox3.Click
        ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "frmDetailsOnFiberTemplates_Msg009"), MsgBoxStyle.Information, "3DMacro")
    End Sub

#End Region

#Region "Armox"

    Private Sub ArmUnitsControl_fcd_ValueChanged() Handles ArmUnitsControl_fcd.ValueChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing Then Exit Sub
        p.ARM_fcd = ArmUnitsControl_fcd.GetValue(0)
    End Sub

    Private Sub ArmUnitsControl_ftd_ValueChanged() Handles ArmUnitsControl_ftd.ValueChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing Then Exit Sub
        p.ARM_ftd = ArmUnitsControl_ftd.GetValue(0)
    End Sub

    Private Sub ArmUnitsControl_E_ValueChanged() Handles ArmUnitsControl_E.ValueChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing Then Exit Sub
        p.ARM_E = ArmUnitsControl_E.GetValue(0)
    End Sub

    Private Sub ArmUnitsControl_tint_ValueChanged() Handles ArmUnitsControl_tint.ValueChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing Then Exit Sub
        p.ARM_tint = ArmUnitsControl_tint.GetValue(0)
    End Sub

    Private Sub ArmUnitsControl_w_ValueChanged() Handles ArmUnitsControl_w.ValueChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing Then Exit Sub
        p.ARM_w = ArmUnitsControl_w.GetValue(0)
    End Sub

    Private Sub ArmUnitsControl_nbr_ValueChanged() Handles ArmUnitsControl_nbr.ValueChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing Then Exit Sub
        p.ARM_nbr = CInt(ArmUnitsControl_nbr.GetValue(0))
    End Sub

    ''' <summary> The items are the bar diameters in mm ("6", "8", "10"); ARM_phi keeps cm. </summary>
    Private Sub SetArmComboBox_phi(ByVal phi As Single)
        ArmComboBox_phi.SelectedIndex = -1
        For i As Integer = 0 To ArmComboBox_phi.Items.Count - 1
            If Math.Abs(CSng(ArmComboBox_phi.Items(i)) - phi * 10.0F) < 0.01F Then ArmComboBox_phi.SelectedIndex = i
        Next
    End Sub

    Private Sub ArmComboBox_phi_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ArmComboBox_phi.SelectedIndexChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing OrElse ArmComboBox_phi.SelectedIndex < 0 Then Exit Sub
        p.ARM_phi = CSng(ArmComboBox_phi.SelectedItem) / 10.0F
    End Sub

    ''' <summary> The certified values (fcd, ftd, E, unit weight) are locked while they are in use. </summary>
    Private Sub SetReadOnlyUC_Armox(ByVal yes As Boolean)
        FromSetReadOnly = True
        ArmUnitsControl_fcd.SetReadOnly(yes, False)
        ArmUnitsControl_ftd.SetReadOnly(yes, False)
        ArmUnitsControl_E.SetReadOnly(yes, False)
        ArmUnitsControl_w.SetReadOnly(yes, False)
        FromSetReadOnly = False
    End Sub

    ''' <summary>
    ''' Checked: the template takes the certified values (Tipo1); unchecked: the values become the
    ''' user's own (Personalizzato) and can be edited.
    ''' </summary>
    Private Sub UseSuggestedPar_CB_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles UseSuggestedPar_CB.CheckedChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing Then Exit Sub
        If UseSuggestedPar_CB.Checked Then
            p.SetTipoArmox(FibersTemplate.TipoArmoxEnum.Tipo1)
        Else
            p.SetTipoArmox(FibersTemplate.TipoArmoxEnum.Personalizzato)
        End If
        tShowDetails(p)
    End Sub

    Private Sub ARM_CB_Barre_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ARM_CB_Barre.CheckedChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing Then Exit Sub
        p.ARM_ActiveAnchor = ARM_CB_Barre.Checked
        ArmUnitsControl_nbr.Enabled = ARM_CB_Barre.Checked
        ArmComboBox_phi.Enabled = ARM_CB_Barre.Checked
    End Sub

    Private Sub ARMCFormatInput_BarMaterial_ValueChanged() Handles ARMCFormatInput_BarMaterial.ValueChanged
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing Then Exit Sub
        p.ARM_BarMaterial = ARMCFormatInput_BarMaterial.GetFormat
    End Sub

    ''' <summary> The CLT calibration button is offered only while the CLT parameters are active. </summary>
    Private Sub CLT_check_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CLT_check.CheckedChanged
        Btn_CLT.Visible = CLT_check.Checked
        Dim p As FibersTemplate = EditedTemplate() : If p Is Nothing Then Exit Sub
        p.IsCLT = CLT_check.Checked
    End Sub

    Private Sub Btn_advanced_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_advanced.Click
        If TypeOf CurrentFormat IsNot FibersTemplate Then Exit Sub
        Dim f As New frmAdvancedOptionsArmox
        f.Prepare(model, CType(CurrentFormat, FibersTemplate), Me)
        f.ShowDialog(Me)
    End Sub

    Private Sub Btn_CLT_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_CLT.Click
        If TypeOf CurrentFormat IsNot FibersTemplate Then Exit Sub
        Dim f As New frmAdvancedOptionsArmoxToCLT
        f.Prepare(model, CType(CurrentFormat, FibersTemplate), Me)
        f.ShowDialog(Me)
    End Sub

    Private Sub PictureBox8_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PictureBox8.Click
        ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "frmDetailsOnFiberTemplates_Msg010"), MsgBoxStyle.Information, "3DMacro")
    End Sub

#End Region

End Class
