' Shows a soil record (the shared field terreno) on this form and handles the buttons that edit
' it. ImpostaUI copies terreno into the controls while the suspendupdate flag is set.
' ValoriDefault and AggiornaValori return at once while that flag is set, so control changes made
' during a refresh do not run them. AggiornaValori applies preset values, reads the soil category
' from the current regulation, recomputes with AggiornaParametri and then redraws through
' ImpostaUI. Each parameter button passes the same terreno object to a modal dialog and calls
' ImpostaUI once the dialog closes. ucSetReadOnly locks or unlocks the inputs to follow
' terreno.AllowAdvanced.
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Drawing.Design
Imports _3DMCore
Imports _3DMGeoCore

Partial Public Class frmSchedaTerreno
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Rebuilds every visible value from terreno. The dialog handlers call it after editing, and
    ''' AggiornaValori calls it after recomputing. The frm argument and Me are used interchangeably,
    ''' so callers pass the form itself.
    ''' </summary>
    Public Sub ImpostaUI(ByVal frm As frmSchedaTerreno)

        ' While this is True, ValoriDefault and AggiornaValori exit at once, so any handler that
        ' calls them while the controls below are being assigned does nothing.
        suspendupdate = True

        ' The enum value is used directly as the list index, so the order of items in
        ' cbTipoTerreno must match the order of TipoTerrenoEnum.
        frm.cbTipoTerreno.SelectedIndex = terreno.TipoTerreno
        ' The defaults checkbox mirrors AllowAdvanced. The same flag later locks the inputs and
        ' disables the parameter buttons.
        frm.cbValoriDefault.Checked = terreno.AllowAdvanced

        Me.rDescrizioneBreve.Text = terreno.DescrizioneBreve
        Me.rDescrizioneEstesa.Text = terreno.DescrizioneEstesa

        ' The EC8 soil list is filled only when the bearing capacity method is EC8. Clay types get
        ' the two clay entries, sand types get the three sand entries, and a custom soil gets all
        ' five.
        If terreno.modelGeo.CalcoloCapPortRalsalix = ModelGeo.CalcoloCapPortRalsalixEnum.EC8 Then

            ' Clearing first keeps repeated ImpostaUI calls from adding the entries again. It also
            ' resets SelectedIndex to -1 until a branch below sets it.
            Me.ComboBoxTypeSoilEC8.Items.Clear()

            Select Case terreno.TipoTerreno

                Case Terreno.TipoTerrenoEnum.ArgillaConsistente

                    Me.ComboBoxTypeSoilEC8.Items.Add("Argille non sensibili")
                    Me.ComboBoxTypeSoilEC8.Items.Add("Argille sensibili")

                    ' For clay layers only ArgilleNonSensibili maps to index 0, and every other EC8 value
                    ' falls to index 1. The index order set in each branch must match wherever the
                    ' chosen index is turned back into a TypeSoilEC8 value.
                    If terreno.TypeSoilEC8 = ModelGeo.TypeSoilEC8Enum.ArgilleNonSensibili Then
                        Me.ComboBoxTypeSoilEC8.SelectedIndex = 0
                    Else
                        Me.ComboBoxTypeSoilEC8.SelectedIndex = 1
                    End If

                Case Terreno.TipoTerrenoEnum.ArgillaMontmorillonitica

                    Me.ComboBoxTypeSoilEC8.Items.Add("Argille non sensibili")
                    Me.ComboBoxTypeSoilEC8.Items.Add("Argille sensibili")

                    If terreno.TypeSoilEC8 = ModelGeo.TypeSoilEC8Enum.ArgilleNonSensibili Then
                        Me.ComboBoxTypeSoilEC8.SelectedIndex = 0
                    Else
                        Me.ComboBoxTypeSoilEC8.SelectedIndex = 1
                    End If
                Case Terreno.TipoTerrenoEnum.ArgillaTenera

                    Me.ComboBoxTypeSoilEC8.Items.Add("Argille non sensibili")
                    Me.ComboBoxTypeSoilEC8.Items.Add("Argille sensibili")

                    If terreno.TypeSoilEC8 = ModelGeo.TypeSoilEC8Enum.ArgilleNonSensibili Then
                        Me.ComboBoxTypeSoilEC8.SelectedIndex = 0
                    Else
                        Me.ComboBoxTypeSoilEC8.SelectedIndex = 1
                    End If
                ' For a custom soil each EC8 value has its own position: clays at 0 and 1, sands
                ' at 2 to 4.
                Case Terreno.TipoTerrenoEnum.Personalizzato

                    Me.ComboBoxTypeSoilEC8.Items.Add("Argille non sensibili")
                    Me.ComboBoxTypeSoilEC8.Items.Add("Argille sensibili")
                    Me.ComboBoxTypeSoilEC8.Items.Add("Sabbie da medio dense a dense")
                    Me.ComboBoxTypeSoilEC8.Items.Add("Sabbie sciolte sature")
                    Me.ComboBoxTypeSoilEC8.Items.Add("Sabbie sciolte secche")

                    ' If TypeSoilEC8 matches none of the five tests, the index stays at -1 from
                    ' the Clear and the box shows nothing.
                    If terreno.TypeSoilEC8 = ModelGeo.TypeSoilEC8Enum.ArgilleNonSensibili Then
                        Me.ComboBoxTypeSoilEC8.SelectedIndex = 0
                    ElseIf terreno.TypeSoilEC8 = ModelGeo.TypeSoilEC8Enum.ArgilleSensibili Then
                        Me.ComboBoxTypeSoilEC8.SelectedIndex = 1
                    ElseIf terreno.TypeSoilEC8 = ModelGeo.TypeSoilEC8Enum.SabbieDense Then
                        Me.ComboBoxTypeSoilEC8.SelectedIndex = 2
                    ElseIf terreno.TypeSoilEC8 = ModelGeo.TypeSoilEC8Enum.SabbieSciolteSature Then
                        Me.ComboBoxTypeSoilEC8.SelectedIndex = 3
                    ElseIf terreno.TypeSoilEC8 = ModelGeo.TypeSoilEC8Enum.SabbieSciolteSecche Then
                        Me.ComboBoxTypeSoilEC8.SelectedIndex = 4
                    End If

                Case Terreno.TipoTerrenoEnum.SabbiaAssortitaAddensata

                    Me.ComboBoxTypeSoilEC8.Items.Add("Sabbie da medio dense a dense")
                    Me.ComboBoxTypeSoilEC8.Items.Add("Sabbie sciolte sature")
                    Me.ComboBoxTypeSoilEC8.Items.Add("Sabbie sciolte secche")

                    ' Sands have no fallback, unlike clays. A sand soil still holding
                    ' ArgilleSensibili matches no test, so the box stays blank instead of picking
                    ' index 1.
                    If terreno.TypeSoilEC8 = ModelGeo.TypeSoilEC8Enum.SabbieDense Then
                        Me.ComboBoxTypeSoilEC8.SelectedIndex = 0
                    ElseIf terreno.TypeSoilEC8 = ModelGeo.TypeSoilEC8Enum.SabbieSciolteSature Then
                        Me.ComboBoxTypeSoilEC8.SelectedIndex = 1
                    ElseIf terreno.TypeSoilEC8 = ModelGeo.TypeSoilEC8Enum.SabbieSciolteSecche Then
                        Me.ComboBoxTypeSoilEC8.SelectedIndex = 2
                    End If

                Case Terreno.TipoTerrenoEnum.SabbiaUniformeAddensata
                    Me.ComboBoxTypeSoilEC8.Items.Add("Sabbie da medio dense a dense")
                    Me.ComboBoxTypeSoilEC8.Items.Add("Sabbie sciolte sature")
                    Me.ComboBoxTypeSoilEC8.Items.Add("Sabbie sciolte secche")

                    If terreno.TypeSoilEC8 = ModelGeo.TypeSoilEC8Enum.SabbieDense Then
                        Me.ComboBoxTypeSoilEC8.SelectedIndex = 0
                    ElseIf terreno.TypeSoilEC8 = ModelGeo.TypeSoilEC8Enum.SabbieSciolteSature Then
                        Me.ComboBoxTypeSoilEC8.SelectedIndex = 1
                    ElseIf terreno.TypeSoilEC8 = ModelGeo.TypeSoilEC8Enum.SabbieSciolteSecche Then
                        Me.ComboBoxTypeSoilEC8.SelectedIndex = 2
                    End If
                Case Terreno.TipoTerrenoEnum.SabbiaUniformeNonAddensata

                    Me.ComboBoxTypeSoilEC8.Items.Add("Sabbie da medio dense a dense")
                    Me.ComboBoxTypeSoilEC8.Items.Add("Sabbie sciolte sature")
                    Me.ComboBoxTypeSoilEC8.Items.Add("Sabbie sciolte secche")

                    If terreno.TypeSoilEC8 = ModelGeo.TypeSoilEC8Enum.SabbieDense Then
                        Me.ComboBoxTypeSoilEC8.SelectedIndex = 0
                    ElseIf terreno.TypeSoilEC8 = ModelGeo.TypeSoilEC8Enum.SabbieSciolteSature Then
                        Me.ComboBoxTypeSoilEC8.SelectedIndex = 1
                    ElseIf terreno.TypeSoilEC8 = ModelGeo.TypeSoilEC8Enum.SabbieSciolteSecche Then
                        Me.ComboBoxTypeSoilEC8.SelectedIndex = 2
                    End If

            End Select

            ' The EC8 choice can be edited only when defaults are off, the same rule ucSetReadOnly
            ' applies to the other inputs.
            Me.ComboBoxTypeSoilEC8.Enabled = Not (terreno.AllowAdvanced)
            Me.ComboBoxTypeSoilEC8.Visible = True
            Me.Label22.Visible = True
            Me.Label23.Visible = True

        Else

            ' When the method is not EC8, the list and both of its labels are hidden. The items
            ' from any earlier fill are left as they were.
            Me.ComboBoxTypeSoilEC8.Visible = False
            Me.Label22.Visible = False
            Me.Label23.Visible = False

        End If

        ' Gamma is scaled by 1,000,000 and rounded to two decimals, so 0.000018 shows as 18. Str
        ' puts a leading space before a positive number, and the unit text comes from the language
        ' dictionary.
        Me.LabelGamma.Text = Str(CSng(Math.Round(terreno.Gamma * 1000000, 2))) & lang3dm.Language.GetFromDictionary("frmSchedaTerreno", "frmSchedaTerreno_Msg001")
        Me.LabelGammaEff.Text = Str(CSng(Math.Round(terreno.Gammaeff * 1000000, 2))) & lang3dm.Language.GetFromDictionary("frmSchedaTerreno", "frmSchedaTerreno_Msg002")
        ' Vs is divided by 100 and rounded to one decimal, so a stored 25000 shows as " 250 m/s".
        Me.LabelVs.Text = Str(CSng(Math.Round(terreno.Vs / 100, 1))) & " m/s"


        ' The drained ultimate-state flag chooses the header text and the unit suffixes. The
        ' friction angle turns red for Phi <= 0 only while this section is active, and it is black
        ' otherwise.
        If terreno.CD_SLU = True Then
            frm.LabelCD_SLU.Text = lang3dm.Language.GetFromDictionary("frmSchedaTerreno", "frmSchedaTerreno_Msg003")
            ' Cohesion is scaled by 100 with two decimals, so C = 0.05 shows as " 5".
            Me.LabelCoesione.Text = Str(CSng(Math.Round(terreno.C * 100, 2))) & lang3dm.Language.GetFromDictionary("frmSchedaTerreno", "frmSchedaTerreno_Msg004")
            Me.LabelAngoloAttrito.Text = Str(CSng(Math.Round(terreno.Phi, 2))) & lang3dm.Language.GetFromDictionary("frmSchedaTerreno", "frmSchedaTerreno_Msg005")
            If terreno.Phi <= 0 Then
                Me.LabelAngoloAttrito.ForeColor = Color.Red
            Else
                Me.LabelAngoloAttrito.ForeColor = Color.Black
            End If
        Else
            frm.LabelCD_SLU.Text = lang3dm.Language.GetFromDictionary("frmSchedaTerreno", "frmSchedaTerreno_Msg006")
            Me.LabelCoesione.Text = Str(CSng(Math.Round(terreno.C * 100, 2))) & lang3dm.Language.GetFromDictionary("frmSchedaTerreno", "frmSchedaTerreno_Msg007")
            Me.LabelAngoloAttrito.Text = Str(CSng(Math.Round(terreno.Phi, 2))) & lang3dm.Language.GetFromDictionary("frmSchedaTerreno", "frmSchedaTerreno_Msg008")
            Me.LabelAngoloAttrito.ForeColor = Color.Black
        End If

        ' The undrained section follows the same pattern. Cu is scaled by 100, and it is flagged
        ' red when zero or negative only while CND_SLU is on.
        If terreno.CND_SLU = True Then
            frm.LabelCND_SLU.Text = lang3dm.Language.GetFromDictionary("frmSchedaTerreno", "frmSchedaTerreno_Msg009")
            Me.LabelCoesioneNonDrenata.Text = Str(CSng(Math.Round(terreno.Cu * 100, 2))) & lang3dm.Language.GetFromDictionary("frmSchedaTerreno", "frmSchedaTerreno_Msg010")
            If terreno.Cu <= 0 Then
                Me.LabelCoesioneNonDrenata.ForeColor = Color.Red
            Else
                Me.LabelCoesioneNonDrenata.ForeColor = Color.Black
            End If
        Else
            frm.LabelCND_SLU.Text = lang3dm.Language.GetFromDictionary("frmSchedaTerreno", "frmSchedaTerreno_Msg011")
            Me.LabelCoesioneNonDrenata.Text = Str(CSng(Math.Round(terreno.Cu * 100, 2))) & lang3dm.Language.GetFromDictionary("frmSchedaTerreno", "frmSchedaTerreno_Msg012")
            Me.LabelCoesioneNonDrenata.ForeColor = Color.Black
        End If

        ' Only Schmertmann and BurlandBurbidge set the header. Any other CalcoloCedCD value leaves
        ' LabelCD_SLE with the text from the previous call.
        If terreno.CD_SLE = True Then
            Select Case frm.terreno.modelGeo.CalcoloCedCD
                Case ModelGeo.CalcoloCedCDEnum.Schmertmann
                    frm.LabelCD_SLE.Text = lang3dm.Language.GetFromDictionary("frmSchedaTerreno", "frmSchedaTerreno_Msg013")
                Case ModelGeo.CalcoloCedCDEnum.BurlandBurbidge
                    frm.LabelCD_SLE.Text = lang3dm.Language.GetFromDictionary("frmSchedaTerreno", "frmSchedaTerreno_Msg014")
            End Select
            ' E uses the same ×100 scaling as cohesion, and Nspt is shown unscaled.
            Me.LabelE_CD.Text = Str(CSng(Math.Round(terreno.E * 100, 2))) & lang3dm.Language.GetFromDictionary("frmSchedaTerreno", "frmSchedaTerreno_Msg015")
            Me.LabelNspt.Text = Str(terreno.Nspt)
        Else
            frm.LabelCD_SLE.Text = ""
            Me.LabelE_CD.Text = lang3dm.Language.GetFromDictionary("frmSchedaTerreno", "frmSchedaTerreno_Msg016")
            ' The integer 0 is converted implicitly to "0", without the leading space Str would
            ' add.
            Me.LabelNspt.Text = 0
        End If

        ' This reduces to CND_SLE Or modelGeo.CD_CND_SLE. A layer without its own undrained
        ' settlement flag still shows the section when the model enables combined settlement.
        If terreno.CND_SLE = True Or (terreno.CND_SLE = False And terreno.modelGeo.CD_CND_SLE = True) Then
            Select Case frm.terreno.modelGeo.CalcoloCedCND
                ' Eu has a numeric value only under SkemptonBjerrum. The edometric and
                ' PadfieldSharrock methods show a fixed dictionary text in its place.
                Case ModelGeo.CalcoloCedCNDEnum.Edometrico
                    frm.LabelCND_SLE.Text = lang3dm.Language.GetFromDictionary("frmSchedaTerreno", "frmSchedaTerreno_Msg017")
                    Me.LabelEed.Text = Str(CSng(Math.Round(terreno.Eed * 100, 2))) & lang3dm.Language.GetFromDictionary("frmSchedaTerreno", "frmSchedaTerreno_Msg018")
                    Me.LabelEu.Text = lang3dm.Language.GetFromDictionary("frmSchedaTerreno", "frmSchedaTerreno_Msg019")
                Case ModelGeo.CalcoloCedCNDEnum.SkemptonBjerrum
                    frm.LabelCND_SLE.Text = lang3dm.Language.GetFromDictionary("frmSchedaTerreno", "frmSchedaTerreno_Msg020")
                    Me.LabelEed.Text = Str(CSng(Math.Round(terreno.Eed * 100, 2))) & lang3dm.Language.GetFromDictionary("frmSchedaTerreno", "frmSchedaTerreno_Msg021")
                    Me.LabelEu.Text = Str(CSng(Math.Round(terreno.Eu * 100, 2))) & lang3dm.Language.GetFromDictionary("frmSchedaTerreno", "frmSchedaTerreno_Msg022")
                Case ModelGeo.CalcoloCedCNDEnum.PadfieldSharrock
                    frm.LabelCND_SLE.Text = lang3dm.Language.GetFromDictionary("frmSchedaTerreno", "frmSchedaTerreno_Msg023")
                    Me.LabelEed.Text = Str(CSng(Math.Round(terreno.Eed * 100, 2))) & lang3dm.Language.GetFromDictionary("frmSchedaTerreno", "frmSchedaTerreno_Msg024")
                    Me.LabelEu.Text = lang3dm.Language.GetFromDictionary("frmSchedaTerreno", "frmSchedaTerreno_Msg025")
            End Select
        Else
            frm.LabelCND_SLE.Text = ""
            Me.LabelEed.Text = lang3dm.Language.GetFromDictionary("frmSchedaTerreno", "frmSchedaTerreno_Msg026")
            Me.LabelEu.Text = lang3dm.Language.GetFromDictionary("frmSchedaTerreno", "frmSchedaTerreno_Msg027")
        End If

        ' The four section checkboxes are set while suspendupdate is still True, so they reflect
        ' terreno without any update running.
        frm.cbCD_SLU.Checked = terreno.CD_SLU
        frm.cbCD_SLE.Checked = terreno.CD_SLE
        frm.cbCND_SLU.Checked = terreno.CND_SLU
        frm.cbCND_SLE.Checked = terreno.CND_SLE

        ' The four section buttons and the general parameters button are disabled while defaults
        ' apply, so the presets cannot be edited through the dialogs.
        If terreno.AllowAdvanced = True Then
            ButtonModifica1.Enabled = False
            bCD_SLE.Enabled = False
            bCND_SLE.Enabled = False
            bCD_SLU.Enabled = False
            bCND_SLU.Enabled = False
        Else
            ButtonModifica1.Enabled = True
            bCD_SLE.Enabled = True
            bCND_SLE.Enabled = True
            bCD_SLU.Enabled = True
            bCND_SLU.Enabled = True
        End If

        ' This is called last, so the lock state always matches the AllowAdvanced value that was
        ' just shown in cbValoriDefault.
        frm.ucSetReadOnly(frm, terreno.AllowAdvanced)

        ' The flag is cleared only after every control agrees with terreno, so updates react to
        ' user changes from here on.
        suspendupdate = False

    End Sub

    ''' <summary>
    ''' When AllowAdvanced is set, overwrites frm.terreno with the preset for its soil type and
    ''' keeps the defaults box usable. A custom soil has no preset. The caller AggiornaValori has
    ''' already made terreno and frm.terreno the same object.
    ''' </summary>
    Public Sub ValoriDefault(ByVal frm As frmSchedaTerreno)

        ' Skipped while ImpostaUI is filling the controls.
        If suspendupdate = True Then Exit Sub

        If terreno.AllowAdvanced = True Then
            Select Case terreno.TipoTerreno
                Case Terreno.TipoTerrenoEnum.SabbiaUniformeNonAddensata
                    frm.terreno.ImpostaSabbiaUniformeNonAddensata()
                    frm.cbValoriDefault.Enabled = True
                Case Terreno.TipoTerrenoEnum.SabbiaUniformeAddensata
                    frm.terreno.ImpostaSabbiaUniformeAddensata()
                    frm.cbValoriDefault.Enabled = True
                Case Terreno.TipoTerrenoEnum.SabbiaAssortitaAddensata
                    frm.terreno.ImpostaSabbiaAssortitaAddensata()
                    frm.cbValoriDefault.Enabled = True
                Case Terreno.TipoTerrenoEnum.ArgillaTenera
                    frm.terreno.ImpostaArgillaTenera()
                    frm.cbValoriDefault.Enabled = True
                Case Terreno.TipoTerrenoEnum.ArgillaConsistente
                    frm.terreno.ImpostaArgillaConsistente()
                    frm.cbValoriDefault.Enabled = True
                Case Terreno.TipoTerrenoEnum.ArgillaMontmorillonitica
                    frm.terreno.ImpostaArgillaMontmorillonitica()
                    frm.cbValoriDefault.Enabled = True
                ' A custom soil has no default set. The box is cleared and disabled, and all fields are
                ' unlocked so the values must be typed in.
                Case Terreno.TipoTerrenoEnum.Personalizzato
                    frm.cbValoriDefault.Checked = False
                    frm.cbValoriDefault.Enabled = False
                    Call ucSetReadOnly(frm, False)
            End Select
        Else
            ' A custom soil forces the same unlocked state even when defaults are already off.
            If terreno.TipoTerreno = Terreno.TipoTerrenoEnum.Personalizzato Then
                frm.cbValoriDefault.Checked = False
                frm.cbValoriDefault.Enabled = False
                Call ucSetReadOnly(frm, False)
            End If
        End If

    End Sub

    ''' <summary>
    ''' disabilita True locks the form. It disables the checkboxes, radio buttons and descriptions,
    ''' and it puts each value box into read-only mode. False reverses this, except for the OCR and
    ''' Vp inputs, which follow terreno.CalcolaE_by_OCR.
    ''' </summary>
    Public Sub ucSetReadOnly(ByVal frm As frmSchedaTerreno, ByVal disabilita As Boolean)

        If disabilita = True Then

            frm.CheckBoxCalcolaPeso.Enabled = False
            frm.cbCD_SLU.Enabled = False
            frm.cbCND_SLU.Enabled = False
            frm.cbCD_SLE.Enabled = False
            frm.cbCND_SLE.Enabled = False

            ' The second argument is True in every call here, in both branches.
            frm.ucPesoSpecifico.SetReadOnly(True, True)
            frm.ucPesoSpecificoEfficace.SetReadOnly(True, True)
            frm.ucContenutoAcqua.SetReadOnly(True, True)
            frm.ucPesoSpecifcicoGrani.SetReadOnly(True, True)
            frm.ucVelocitaVs.SetReadOnly(True, True)
            frm.ucCoesioneDrenata.SetReadOnly(True, True)
            frm.ucAngoloAttritoDrenata.SetReadOnly(True, True)
            frm.ucCoesioneNonDrenata.SetReadOnly(True, True)
            frm.ucOCR.SetReadOnly(True, True)
            frm.ucVelocitaVp_CD.SetReadOnly(True, True)
            frm.ucVelocitaVp_CND.SetReadOnly(True, True)
            frm.ucEed.SetReadOnly(True, True)

            frm.RadioButtonG.Enabled = False
            frm.RadioButtonVs.Enabled = False
            frm.RadioButtonOCR.Enabled = False
            frm.RadioButtonVp.Enabled = False
            frm.CheckBoxCalcolaE_CD.Enabled = False

            ' These two boxes use Enabled rather than SetReadOnly, in both branches.
            frm.ucE_CD.Enabled = False
            frm.ucN_CD.Enabled = False

            frm.CheckBoxBB_sabbia.Enabled = False
            frm.CheckBoxBB_ghiaia.Enabled = False
            frm.rDescrizioneBreve.Enabled = False
            frm.rDescrizioneEstesa.Enabled = False

        Else

            frm.CheckBoxCalcolaPeso.Enabled = True
            frm.cbCD_SLU.Enabled = True
            frm.cbCD_SLE.Enabled = True
            frm.cbCND_SLU.Enabled = True
            frm.cbCND_SLE.Enabled = True
            frm.ucPesoSpecifico.SetReadOnly(False, True)
            frm.ucPesoSpecificoEfficace.SetReadOnly(False, True)
            frm.ucContenutoAcqua.SetReadOnly(False, True)
            frm.ucPesoSpecifcicoGrani.SetReadOnly(False, True)
            frm.ucVelocitaVs.SetReadOnly(False, True)
            frm.ucCoesioneDrenata.SetReadOnly(False, True)
            frm.ucAngoloAttritoDrenata.SetReadOnly(False, True)
            frm.ucCoesioneNonDrenata.SetReadOnly(False, True)
            ' Exactly one of OCR and Vp_CD is editable. With CalcolaE_by_OCR True, OCR is editable
            ' and Vp_CD is read-only. With it False, the reverse holds.
            frm.ucOCR.SetReadOnly(Not (terreno.CalcolaE_by_OCR), True)
            ' Enabled is set back to True only in this branch. The lock branch leaves Enabled
            ' unchanged on these two boxes.
            frm.ucOCR.Enabled = True
            frm.ucVelocitaVp_CD.SetReadOnly(terreno.CalcolaE_by_OCR, True)
            frm.ucVelocitaVp_CD.Enabled = True
            frm.ucVelocitaVp_CND.SetReadOnly(False, True)
            frm.ucEed.SetReadOnly(False, True)

            frm.RadioButtonG.Enabled = True
            frm.RadioButtonVs.Enabled = True
            frm.RadioButtonOCR.Enabled = True
            frm.RadioButtonVp.Enabled = True
            frm.CheckBoxCalcolaE_CD.Enabled = True

            frm.ucE_CD.Enabled = True
            frm.ucN_CD.Enabled = True

            frm.CheckBoxBB_sabbia.Enabled = True
            frm.CheckBoxBB_ghiaia.Enabled = True
            frm.rDescrizioneBreve.Enabled = True
            frm.rDescrizioneEstesa.Enabled = True

        End If

    End Sub

    ''' <summary>
    ''' Recomputes the soil and refreshes the form. The steps run in a fixed order: presets, soil
    ''' category, AggiornaParametri, then ImpostaUI. The recomputation therefore sees the preset
    ''' values and the current category, and the display shows the results.
    ''' </summary>
    Public Sub AggiornaValori(ByVal frm As frmSchedaTerreno)

        If suspendupdate = True Then Exit Sub

        ' The field is rebound to the form's object, so ValoriDefault, which uses both terreno and
        ' frm.terreno, changes a single instance.
        terreno = frm.terreno

        If terreno.AllowAdvanced = True Then
            ValoriDefault(frm)
        End If

        ' The picture is redrawn with an empty title, unlike Button65, which passes the soil name.
        Me.CPictureChoice1.Prepare("", terreno.Image, terreno.ImageW, terreno.ImageH)

        ' Regulation index 4 is read as RegulationITA18, the EU code as RegulationEU and every other
        ' index as RegulationITA08.
        If Me.terreno.Model.CurrentRegulation = 4 Then
            ' The entry at index 4 must be a RegulationITA18, or CType throws. In the Else branch,
            ' any entry that is not RegulationEU must likewise be a RegulationITA08.
            terreno.CatSuolo = CType(Me.terreno.Model.Regulations.RegulationCollection(Me.terreno.Model.CurrentRegulation), RegulationITA18).Soil
        ElseIf TypeOf Me.terreno.Model.Regulations.RegulationCollection(Me.terreno.Model.CurrentRegulation) Is RegulationEU Then
            terreno.CatSuolo = CType(Me.terreno.Model.Regulations.RegulationCollection(Me.terreno.Model.CurrentRegulation), RegulationEU).Soil
        Else
            terreno.CatSuolo = CType(Me.terreno.Model.Regulations.RegulationCollection(Me.terreno.Model.CurrentRegulation), RegulationITA08).Soil
        End If

        ' Runs after CatSuolo is set, so the recomputed parameters use the category of the current
        ' regulation.
        terreno.AggiornaParametri()
        ImpostaUI(frm)

    End Sub

    ''' <summary>
    ''' Opens the general parameters dialog on the shared terreno. Afterwards it only redraws
    ''' through ImpostaUI. AggiornaParametri is not called here, unlike in AggiornaValori.
    ''' </summary>
    Private Sub ButtonModifica1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonModifica1.Click

        Dim dlg As New frmParametriGeneraliTerreno(terreno)
        dlg.ShowDialog(Me)
        dlg.Dispose()
        Me.ImpostaUI(Me)

    End Sub

    Private Sub bCD_SLU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bCD_SLU.Click

        ' The box is ticked before the dialog opens, and ImpostaUI afterwards sets it again from
        ' terreno.CD_SLU. The tick therefore remains only if terreno.CD_SLU is True by then.
        Me.cbCD_SLU.Checked = True

        Dim dlg As New frmParametri_CD_SLU_Terreno(terreno)
        dlg.ShowDialog(Me)
        dlg.Dispose()
        Me.ImpostaUI(Me)

    End Sub

    Private Sub bCND_SLU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bCND_SLU.Click

        ' Same pattern for the undrained ultimate section. The final state of the box comes from
        ' terreno.CND_SLU in ImpostaUI.
        Me.cbCND_SLU.Checked = True

        Dim dlg As New frmParametri_CND_SLU_Terreno(terreno)
        dlg.ShowDialog(Me)
        dlg.Dispose()
        Me.ImpostaUI(Me)

    End Sub

    Private Sub bCD_SLE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bCD_SLE.Click

        ' Same pattern for the drained settlement section. The header shown afterwards depends on
        ' modelGeo.CalcoloCedCD.
        Me.cbCD_SLE.Checked = True

        Dim dlg As New frmParametri_CD_SLE_Terreno(terreno)
        dlg.ShowDialog(Me)
        dlg.Dispose()
        Me.ImpostaUI(Me)

    End Sub

    Private Sub bCND_SLE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bCND_SLE.Click

        ' Same pattern for the undrained settlement section. The section may still appear unticked
        ' but shown when modelGeo.CD_CND_SLE is on.
        Me.cbCND_SLE.Checked = True

        Dim dlg As New frmParametri_CND_SLE_Terreno(terreno)
        dlg.ShowDialog(Me)
        dlg.Dispose()
        Me.ImpostaUI(Me)

    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

        SelectTerrainImage()

    End Sub

    ''' <summary>
    ''' Lets the user pick a texture through frmTipologiaTerreno, which works on ComboBox36. The
    ''' selection is read after the dialog closes. Index 0 clears the user texture and keeps the
    ''' current image. Any other index copies that texture's image and size into terreno and clears
    ''' Texture.
    ''' </summary>
    Private Sub SelectTerrainImage()

        Dim user As Boolean = True

        Dim sel As New frmTipologiaTerreno
        sel.PrepareTexture(Me.terreno.Model, Me.ComboBox36, user, terreno.AllowAdvanced)
        sel.ShowDialog(Me)
        sel.Dispose()
        Dim selidx As Integer = Me.ComboBox36.SelectedIndex
        ' The selected item is used as a TextureRef below, so any entry other than index 0 must be
        ' of that type or the casts throw.
        Dim sel_obj As Object = Me.ComboBox36.SelectedItem
        If Me.ComboBox36.SelectedIndex = 0 Then
            Me.terreno.UserTexture = Nothing
            ' With no user texture, the picture is redrawn from the image fields already stored in
            ' terreno.
            Me.CPictureChoice1.Prepare("", terreno.Image, terreno.ImageW, terreno.ImageH)
        Else
            Me.terreno.UserTexture = sel_obj
            Me.terreno.Image = CType(sel_obj, TextureRef).Image
            Me.terreno.ImageW = CType(sel_obj, TextureRef).Width
            Me.terreno.ImageH = CType(sel_obj, TextureRef).Height
            ' Texture is cleared whenever a user texture is chosen, leaving Image, ImageW and
            ' ImageH as the source drawn below.
            Me.terreno.Texture = Nothing
            Me.CPictureChoice1.Prepare("", terreno.Image, terreno.ImageW, terreno.ImageH)
        End If

        ' Repaints the form so the new image shows at once.
        Invalidate()

    End Sub

    ''' <summary>
    ''' Opens the soil type dialog bound to cbTipoTerreno, then redraws the picture titled with the
    ''' soil name. It does not call AggiornaValori itself.
    ''' </summary>
    Private Sub Button65_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button65.Click

        Dim dlg As New frmTipologiaTerreno
        dlg.Prepare(Me.terreno.Model, Me.cbTipoTerreno)
        dlg.ShowDialog(Me)
        dlg.Dispose()
        Me.CPictureChoice1.Prepare(Me.terreno.Name, terreno.Image, terreno.ImageW, terreno.ImageH)

    End Sub

    ''' <summary>
    ''' The text goes straight into terreno with no suspendupdate check. When ImpostaUI assigns the
    ''' stored text, this handler only writes the same value back.
    ''' </summary>
    Private Sub rDescrizioneBreve_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rDescrizioneBreve.TextChanged

        terreno.DescrizioneBreve = rDescrizioneBreve.Text

    End Sub

    ''' <summary>
    ''' Same direct write-through for the long description.
    ''' </summary>
    Private Sub rDescrizioneEstesa_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rDescrizioneEstesa.TextChanged

        terreno.DescrizioneEstesa = rDescrizioneEstesa.Text

    End Sub

End Class
