' Keeps the soil data sheet form and its terreno object in step. InitDictionary fills the captions
' and the soil-type list from the lang3dm dictionary, and the event handlers copy check boxes and
' combo selections into terreno. Six of the eight handlers do nothing while suspendupdate is True,
' so code that fills the controls can set them without writing back into terreno; the
' cbValoriDefault and ComboBoxTypeSoilEC8 handlers skip that check. Six handlers call
' AggiornaValori(Me) only after the new value is already on terreno. The cast in
' cbTipoTerreno_SelectedIndexChanged relies on the order of the soil-type list built in
' InitDictionary.
Imports _3DMCore.Constants
Imports _3DMGeoCore
Imports _3DMGeoCore.ModelGeo
Imports _3DMGeoCore.Terreno

Partial Public Class frmSchedaTerreno
    Inherits ThemeManagementUI.FormBase

#Region "MULTILANGUAGE"

    ''' <summary>
    ''' Every lookup passes the form name, the control's own name as key, "Text" and "Controls".
    ''' Renaming a control in the designer therefore needs the matching dictionary key renamed too,
    ''' or the lookup no longer matches that caption. The method can run more than once: captions
    ''' are simply overwritten, and the soil-type list is cleared before it is refilled.
    ''' </summary>
    Private Sub InitDictionary()
        bCD_SLE.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "bCD_SLE", "Text", "Controls")
        bCD_SLU.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "bCD_SLU", "Text", "Controls")
        bCND_SLE.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "bCND_SLE", "Text", "Controls")
        bCND_SLU.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "bCND_SLU", "Text", "Controls")
        Button65.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "Button65", "Text", "Controls")
        Button7.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "Button7", "Text", "Controls")
        ButtonAltriParametri.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "ButtonAltriParametri", "Text", "Controls")
        ButtonCD.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "ButtonCD", "Text", "Controls")
        ButtonCND.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "ButtonCND", "Text", "Controls")
        ButtonModifica1.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "ButtonModifica1", "Text", "Controls")
        cbCD_SLE.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "cbCD_SLE", "Text", "Controls")
        cbCD_SLU.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "cbCD_SLU", "Text", "Controls")
        cbCND_SLE.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "cbCND_SLE", "Text", "Controls")
        cbCND_SLU.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "cbCND_SLU", "Text", "Controls")
        cbValoriDefault.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "cbValoriDefault", "Text", "Controls")
        CheckBoxBB_ghiaia.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "CheckBoxBB_ghiaia", "Text", "Controls")
        CheckBoxBB_sabbia.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "CheckBoxBB_sabbia", "Text", "Controls")
        CheckBoxCalcolaE_CD.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "CheckBoxCalcolaE_CD", "Text", "Controls")
        CheckBoxCalcolaEed_CND.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "CheckBoxCalcolaEed_CND", "Text", "Controls")
        CheckBoxCalcolaEu_CND.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "CheckBoxCalcolaEu_CND", "Text", "Controls")
        CheckBoxCalcolaPeso.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "CheckBoxCalcolaPeso", "Text", "Controls")
        gbCD_SLE.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "gbCD_SLE", "Text", "Controls")
        gbCD_SLU.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "gbCD_SLU", "Text", "Controls")
        gbCND_SLE.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "gbCND_SLE", "Text", "Controls")
        gbCND_SLU.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "gbCND_SLU", "Text", "Controls")
        GroupBox_CD_SLE.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "GroupBox_CD_SLE", "Text", "Controls")
        GroupBox_CD_SLU.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "GroupBox_CD_SLU", "Text", "Controls")
        GroupBox_CND_SLE.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "GroupBox_CND_SLE", "Text", "Controls")
        GroupBox_CND_SLU.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "GroupBox_CND_SLU", "Text", "Controls")
        GroupBox1.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "GroupBox1", "Text", "Controls")
        GroupBox2.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "GroupBox2", "Text", "Controls")
        GroupBox3.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "GroupBox3", "Text", "Controls")
        GroupBox4.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "GroupBox4", "Text", "Controls")
        GroupBox8.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "GroupBox8", "Text", "Controls")
        GroupBoxBB.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "GroupBoxBB", "Text", "Controls")
        GroupBoxCalcolaE_CD.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "GroupBoxCalcolaE_CD", "Text", "Controls")
        GroupBoxCalcolaEed.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "GroupBoxCalcolaEed", "Text", "Controls")
        GroupBoxCalcolaPeso.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "GroupBoxCalcolaPeso", "Text", "Controls")
        GroupBoxPadfield.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "GroupBoxPadfield", "Text", "Controls")
        GroupBoxSchmertmann.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "GroupBoxSchmertmann", "Text", "Controls")
        GroupBoxSkempton.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "GroupBoxSkempton", "Text", "Controls")
        Label1.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "Label1", "Text", "Controls")
        Label10.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "Label10", "Text", "Controls")
        Label11.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "Label11", "Text", "Controls")
        Label12.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "Label12", "Text", "Controls")
        Label13.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "Label13", "Text", "Controls")
        Label14.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "Label14", "Text", "Controls")
        Label15.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "Label15", "Text", "Controls")
        Label16.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "Label16", "Text", "Controls")
        Label17.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "Label17", "Text", "Controls")
        Label18.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "Label18", "Text", "Controls")
        Label19.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "Label19", "Text", "Controls")
        Label2.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "Label2", "Text", "Controls")
        Label20.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "Label20", "Text", "Controls")
        Label21.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "Label21", "Text", "Controls")
        Label3.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "Label3", "Text", "Controls")
        Label4.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "Label4", "Text", "Controls")
        Label5.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "Label5", "Text", "Controls")
        Label52.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "Label52", "Text", "Controls")
        Label6.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "Label6", "Text", "Controls")
        Label7.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "Label7", "Text", "Controls")
        Label8.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "Label8", "Text", "Controls")
        Label9.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "Label9", "Text", "Controls")
        LabelCD_SLE.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "LabelCD_SLE", "Text", "Controls")
        LabelCND_SLE.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "LabelCND_SLE", "Text", "Controls")
        RadioButtonG.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "RadioButtonG", "Text", "Controls")
        RadioButtonOCR.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "RadioButtonOCR", "Text", "Controls")
        RadioButtonVp.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "RadioButtonVp", "Text", "Controls")
        RadioButtonVs.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "RadioButtonVs", "Text", "Controls")
        TabPage1.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "TabPage1", "Text", "Controls")
        TabPage2.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "TabPage2", "Text", "Controls")
        TabPage3.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "TabPage3", "Text", "Controls")
        TabPage4.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "TabPage4", "Text", "Controls")
        TabPage5.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "TabPage5", "Text", "Controls")
        TabPage6.Text = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "TabPage6", "Text", "Controls")

        ' For rich labels, only the word before the comma comes from the dictionary. The fixed
        ' markup suffix after ", " is appended literally, so it stays the same in every language
        ' and goes into RichText rather than Text.
        RichLabelAngoloAttrito.RichText = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "RichLabelAngoloAttrito", "Text", "Controls") + ", £@fç"
        RichLabelCoesioneDrenata.RichText = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "RichLabelCoesioneDrenata", "Text", "Controls") + ", £c"
        RichLabelCoesioneNonDrenata.RichText = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "RichLabelCoesioneNonDrenata", "Text", "Controls") + ", £c_u"
        RichLabelE_CD.RichText = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "RichLabelE_CD", "Text", "Controls") + ", £E"
        RichLabelEed.RichText = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "RichLabelEed", "Text", "Controls") + ", £E_ed"
        RichLabelEu.RichText = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "RichLabelEu", "Text", "Controls") + ", £E_u"
        RichLabelGamma.RichText = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "RichLabelGamma", "Text", "Controls") + ", £@g"
        RichLabelGammaEff.RichText = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "RichLabelGammaEff", "Text", "Controls") + ", £@gç"
        RichLabelNspt.RichText = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "RichLabelNspt", "Text", "Controls") + ", £N_spt"
        RichLabelVelocitàVs.RichText = _
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "RichLabelVelocitàVs", "Text", "Controls") + ", £V_s"
        ' Clearing first stops a second call from appending another seven entries after the
        ' existing ones.
        cbTipoTerreno.Items.Clear()
        ' These entries must stay in this order. cbTipoTerreno_item1 lands at index 0 and item7 at
        ' index 6, and cbTipoTerreno_SelectedIndexChanged casts that index straight to
        ' TipoTerrenoEnum. For example, choosing item3 stores the member whose underlying value is
        ' 2. Inserting or moving an entry shifts every later mapping.
        cbTipoTerreno.Items.Add(
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "cbTipoTerreno_item1", "Text", "Controls"))
        cbTipoTerreno.Items.Add(
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "cbTipoTerreno_item2", "Text", "Controls"))
        cbTipoTerreno.Items.Add(
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "cbTipoTerreno_item3", "Text", "Controls"))
        cbTipoTerreno.Items.Add(
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "cbTipoTerreno_item4", "Text", "Controls"))
        cbTipoTerreno.Items.Add(
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "cbTipoTerreno_item5", "Text", "Controls"))
        cbTipoTerreno.Items.Add(
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "cbTipoTerreno_item6", "Text", "Controls"))
        cbTipoTerreno.Items.Add(
            lang3dm.Language.GetFromDictionary _
                    ("frmSchedaTerreno", "cbTipoTerreno_item7", "Text", "Controls"))
    End Sub

#End Region

    ''' <summary>
    ''' This handler does not test suspendupdate, so it writes AllowAdvanced and calls
    ''' AggiornaValori even when the box is checked from code. The check state goes directly into
    ''' terreno.AllowAdvanced. cbTipoTerreno_SelectedIndexChanged also sets that property to True
    ''' whenever the soil type changes.
    ''' </summary>
    Private Sub cbValoriDefault_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbValoriDefault.CheckedChanged
        terreno.AllowAdvanced = cbValoriDefault.Checked
        AggiornaValori(Me)
    End Sub

    ''' <summary>
    ''' Keeps GroupBox_CD_SLU enabled exactly while terreno.CD_SLU is True. Both are set from the
    ''' same check state before AggiornaValori runs.
    ''' </summary>
    Private Sub cbCD_SLU_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbCD_SLU.CheckedChanged
        ' While suspendupdate is True, neither the group box's Enabled state nor terreno is
        ' touched, so only the check box itself changes.
        If (Not suspendupdate) Then
            If cbCD_SLU.Checked Then
                GroupBox_CD_SLU.Enabled = True
                terreno.CD_SLU = True
            Else
                GroupBox_CD_SLU.Enabled = False
                terreno.CD_SLU = False
            End If
            ' AggiornaValori comes after the write in both branches, so it already sees the new
            ' CD_SLU value.
            AggiornaValori(Me)
        End If
    End Sub

    ''' <summary>
    ''' The undrained counterpart of cbCD_SLU_CheckedChanged. GroupBox_CND_SLU is kept enabled
    ''' only while terreno.CND_SLU is True.
    ''' </summary>
    Private Sub cbCND_SLU_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbCND_SLU.CheckedChanged
        If (Not suspendupdate) Then
            If cbCND_SLU.Checked Then
                GroupBox_CND_SLU.Enabled = True
                terreno.CND_SLU = True
            Else
                GroupBox_CND_SLU.Enabled = False
                terreno.CND_SLU = False
            End If
            AggiornaValori(Me)
        End If
    End Sub

    ''' <summary>
    ''' Stores the chosen soil type and then turns AllowAdvanced on for every such change, whatever
    ''' cbValoriDefault currently shows. AggiornaValori runs last, after both properties are set.
    ''' </summary>
    Private Sub cbTipoTerreno_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbTipoTerreno.SelectedIndexChanged
        If (Not suspendupdate) Then
            ' The index becomes the enum member with the same underlying value; for example, index
            ' 4 gives the member whose value is 4. This holds only while the list order from
            ' InitDictionary matches the enum.
            terreno.TipoTerreno = CType(cbTipoTerreno.SelectedIndex, _3DMGeoCore.Terreno.TipoTerrenoEnum)
            terreno.AllowAdvanced = True
            AggiornaValori(Me)
        End If
    End Sub

    ''' <summary>
    ''' Opens frmDettagliParametriTerreno modally with terreno passed to its constructor and this
    ''' form as owner. Execution resumes here only after the dialog closes. No AggiornaValori call
    ''' follows the dialog.
    ''' </summary>
    Private Sub ButtonAltriParametri_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAltriParametri.Click
        If (Not suspendupdate) Then
            Dim f As New frmDettagliParametriTerreno(terreno)
            f.ShowDialog(Me)
            ' A form shown with ShowDialog is hidden rather than disposed when it closes, so it is
            ' released explicitly here.
            f.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Unlike the SLU handlers, the SLE check boxes copy their state straight into terreno and do
    ''' not enable or disable any group box.
    ''' </summary>
    Private Sub cbCD_SLE_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbCD_SLE.CheckedChanged
        If (Not suspendupdate) Then
            terreno.CD_SLE = cbCD_SLE.Checked
            AggiornaValori(Me)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as cbCD_SLE_CheckedChanged, applied to CND_SLE.
    ''' </summary>
    Private Sub cbCND_SLE_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbCND_SLE.CheckedChanged
        If (Not suspendupdate) Then
            terreno.CND_SLE = cbCND_SLE.Checked
            AggiornaValori(Me)
        End If
    End Sub


    ''' <summary>
    ''' The combo index means a different EC8 ground category for each soil type. For example, index
    ''' 2 gives A for Personalizzato but B for the three sands. Whatever fills
    ''' ComboBoxTypeSoilEC8 for a soil type must list the categories in the same order as that soil
    ''' type's case below.
    ''' </summary>
    Private Sub ComboBoxTypeSoilEC8_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxTypeSoilEC8.SelectedIndexChanged
        ' Which category an index means depends on the current soil type, so terreno.TipoTerreno
        ' must already be set when this fires. The handler neither checks suspendupdate nor calls
        ' AggiornaValori; the category is only written to terreno. An index outside a case's
        ' range, including -1 when the selection is cleared, leaves TypeSoilEC8 unchanged. So does
        ' a soil type with no case here.
        Select Case terreno.TipoTerreno

            ' The three clays offer only two choices: index 0 gives D and index 1 gives E.
            Case _3DMGeoCore.Terreno.TipoTerrenoEnum.ArgillaConsistente   '- Terreno granulare
                ' The clays' two entries match the first two entries of Personalizzato, so indexes
                ' 0 and 1 mean the same category for both.
                If ComboBoxTypeSoilEC8.SelectedIndex = 0 Then
                    terreno.TypeSoilEC8 = TypeSoilEC8Enum.ArgilleNonSensibili
                ElseIf ComboBoxTypeSoilEC8.SelectedIndex = 1 Then
                    terreno.TypeSoilEC8 = TypeSoilEC8Enum.ArgilleSensibili
                    ' This Exit Sub has the same effect as falling out of the Select Case, since
                    ' nothing follows it in the method.
                    Exit Sub
                End If

            ' Same two-entry mapping as ArgillaConsistente.
            Case _3DMGeoCore.Terreno.TipoTerrenoEnum.ArgillaMontmorillonitica   '- Terreno granulare
                If ComboBoxTypeSoilEC8.SelectedIndex = 0 Then
                    terreno.TypeSoilEC8 = TypeSoilEC8Enum.ArgilleNonSensibili
                ElseIf ComboBoxTypeSoilEC8.SelectedIndex = 1 Then
                    terreno.TypeSoilEC8 = TypeSoilEC8Enum.ArgilleSensibili
                    Exit Sub
                End If


            ' Same two-entry mapping as the other two clays.
            Case _3DMGeoCore.Terreno.TipoTerrenoEnum.ArgillaTenera '- Terreno granulare
                If ComboBoxTypeSoilEC8.SelectedIndex = 0 Then
                    terreno.TypeSoilEC8 = TypeSoilEC8Enum.ArgilleNonSensibili
                ElseIf ComboBoxTypeSoilEC8.SelectedIndex = 1 Then
                    terreno.TypeSoilEC8 = TypeSoilEC8Enum.ArgilleSensibili
                    Exit Sub
                End If


            ' Personalizzato is the only type that offers all five categories. Its order is D, E, A,
            ' C, B.
            Case _3DMGeoCore.Terreno.TipoTerrenoEnum.Personalizzato '- Terreno granulare
                ' SabbieDense sits at index 2 here but at index 0 for the sands, so the same
                ' category appears at different positions depending on the soil type.
                If ComboBoxTypeSoilEC8.SelectedIndex = 0 Then
                    terreno.TypeSoilEC8 = TypeSoilEC8Enum.ArgilleNonSensibili
                ElseIf ComboBoxTypeSoilEC8.SelectedIndex = 1 Then
                    terreno.TypeSoilEC8 = TypeSoilEC8Enum.ArgilleSensibili
                ElseIf ComboBoxTypeSoilEC8.SelectedIndex = 2 Then
                    terreno.TypeSoilEC8 = TypeSoilEC8Enum.SabbieDense
                ElseIf ComboBoxTypeSoilEC8.SelectedIndex = 3 Then
                    terreno.TypeSoilEC8 = TypeSoilEC8Enum.SabbieSciolteSature
                ElseIf ComboBoxTypeSoilEC8.SelectedIndex = 4 Then
                    ' Index 4 exists only for Personalizzato. For any other soil type, an index of
                    ' 4 changes nothing.
                    terreno.TypeSoilEC8 = TypeSoilEC8Enum.SabbieSciolteSecche
                End If


            ' The three sands share the three-entry order A, C, B.
            Case _3DMGeoCore.Terreno.TipoTerrenoEnum.SabbiaAssortitaAddensata '- Terreno granulare
                ' The sand list starts where Personalizzato's index 2 does, so sand index equals
                ' Personalizzato index minus 2 for these three categories. For example, sand index
                ' 1 and Personalizzato index 3 both give SabbieSciolteSature.
                If ComboBoxTypeSoilEC8.SelectedIndex = 0 Then
                    terreno.TypeSoilEC8 = TypeSoilEC8Enum.SabbieDense
                ElseIf ComboBoxTypeSoilEC8.SelectedIndex = 1 Then
                    terreno.TypeSoilEC8 = TypeSoilEC8Enum.SabbieSciolteSature
                ElseIf ComboBoxTypeSoilEC8.SelectedIndex = 2 Then
                    terreno.TypeSoilEC8 = TypeSoilEC8Enum.SabbieSciolteSecche
                End If


            ' Identical mapping to SabbiaAssortitaAddensata; changing the order for one sand
            ' without the others would make their lists disagree.
            Case _3DMGeoCore.Terreno.TipoTerrenoEnum.SabbiaUniformeAddensata
                If ComboBoxTypeSoilEC8.SelectedIndex = 0 Then
                    terreno.TypeSoilEC8 = TypeSoilEC8Enum.SabbieDense
                ElseIf ComboBoxTypeSoilEC8.SelectedIndex = 1 Then
                    terreno.TypeSoilEC8 = TypeSoilEC8Enum.SabbieSciolteSature
                ElseIf ComboBoxTypeSoilEC8.SelectedIndex = 2 Then
                    terreno.TypeSoilEC8 = TypeSoilEC8Enum.SabbieSciolteSecche
                End If


            ' Identical mapping to the other two sands, so an index of 3 or more leaves
            ' TypeSoilEC8 unchanged.
            Case _3DMGeoCore.Terreno.TipoTerrenoEnum.SabbiaUniformeNonAddensata
                If ComboBoxTypeSoilEC8.SelectedIndex = 0 Then
                    terreno.TypeSoilEC8 = TypeSoilEC8Enum.SabbieDense
                ElseIf ComboBoxTypeSoilEC8.SelectedIndex = 1 Then
                    terreno.TypeSoilEC8 = TypeSoilEC8Enum.SabbieSciolteSature
                ElseIf ComboBoxTypeSoilEC8.SelectedIndex = 2 Then
                    terreno.TypeSoilEC8 = TypeSoilEC8Enum.SabbieSciolteSecche
                End If

        End Select
    End Sub
End Class
