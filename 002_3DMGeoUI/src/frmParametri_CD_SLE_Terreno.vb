''' <summary>
''' Edits the short-term (CD) and consolidation (CND) settlement parameters of one soil object
''' through a working copy, so the caller's object changes only when the user confirms. The
''' constructor clones the object into TerrenoTemp, and prepare sets up the unit-aware input
''' controls and shows only the panels for the settlement methods chosen in modelGeo. Each change
''' handler writes its value into TerrenoTemp, calls AggiornaParametri and then AggiornaUI, which
''' recomputes derived values and read-only states. The suspendevents flag must be True whenever
''' code, rather than the user, sets control values, so that handlers do not write half-loaded
''' values back. Button1 validates the visible inputs and copies TerrenoTemp back into Terreno,
''' while Button2 closes and discards the copy.
''' </summary>
Public Class frmParametri_CD_SLE_Terreno
    ''' <summary>
    ''' Working copy that every handler edits. It is copied into Terreno only by Button1_Click after
    ''' DataValidate succeeds.
    ''' </summary>
    Private TerrenoTemp As _3DMGeoCore.Terreno
    ''' <summary>
    ''' The caller's object. It is read once to build the copy and written only on confirmation.
    ''' </summary>
    Private Terreno As _3DMGeoCore.Terreno
    ''' <summary>
    ''' True while prepare or AggiornaUI are setting controls. Every change handler returns at once
    ''' while it is True, which stops programmatic Assign/Checked changes from looping back into
    ''' TerrenoTemp.
    ''' </summary>
    Private suspendevents As Boolean

    ''' <summary>
    ''' Upper bound for OCR, computed once in prepare from Phi. It is used both as the validation
    ''' limit of ucOCR and in the alert text.
    ''' </summary>
    Private OCRmax As Single
    ''' <summary>
    ''' Lower bound for Vp, computed once in prepare from Vs. It is used as the validation limit of
    ''' ucVelocitaVp_CD and in the alert text.
    ''' </summary>
    Private VpMin As Single

    ''' <summary>
    ''' InitDictionary must run before prepare because prepare and AggiornaUI overwrite
    ''' AlertSchmertmann2.Text. In the reverse order the dictionary text would replace the computed
    ''' alert.
    ''' </summary>
    Public Sub New(ByRef Terreno_ As _3DMGeoCore.Terreno)

        ' Chiamata richiesta dalla progettazione.
        InitializeComponent()

        ' Impostazione valori iniziali dizionario
        InitDictionary()

        ' Imposta controlli personalizzati
        Terreno = Terreno_
        ' A new object built from the same Name, Model and modelGeo and then filled by CopyFrom,
        ' so edits in the form leave Terreno untouched until confirmation.
        TerrenoTemp = New _3DMGeoCore.Terreno(Terreno.Name, Terreno.Model, Terreno.modelGeo)
        TerrenoTemp.CopyFrom(Terreno)
        prepare()
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)
    End Sub

    ''' <summary>
    ''' Loads each control caption from the language dictionary, keyed by the form name and the
    ''' control name.
    ''' </summary>
    Private Sub InitDictionary()

        'AlertSchmertmann
        AlertSchmertmann.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "AlertSchmertmann", "Text", "Controls")

        'AlertSchmertmann2
        AlertSchmertmann2.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "AlertSchmertmann2", "Text", "Controls")

        'Button1
        Button1.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "Button1", "Text", "Controls")

        'Button2
        Button2.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "Button2", "Text", "Controls")

        'cbCalcolaEu
        cbCalcolaEu.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "cbCalcolaEu", "Text", "Controls")

        'CheckBoxBB_ghiaia
        CheckBoxBB_ghiaia.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "CheckBoxBB_ghiaia", "Text", "Controls")

        'CheckBoxBB_sabbia
        CheckBoxBB_sabbia.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "CheckBoxBB_sabbia", "Text", "Controls")

        'CheckBoxCalcolaE_CD
        CheckBoxCalcolaE_CD.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "CheckBoxCalcolaE_CD", "Text", "Controls")

        'GroupBoxBB
        GroupBoxBB.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "GroupBoxBB", "Text", "Controls")

        'GroupBoxCalcolaE_CD
        GroupBoxCalcolaE_CD.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "GroupBoxCalcolaE_CD", "Text", "Controls")

        'GroupBoxEdom
        GroupBoxEdom.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "GroupBoxEdom", "Text", "Controls")

        'GroupBoxPS
        GroupBoxPS.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "GroupBoxPS", "Text", "Controls")

        'GroupBoxSB
        GroupBoxSB.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "GroupBoxSB", "Text", "Controls")

        'GroupBoxSchmertmann
        GroupBoxSchmertmann.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "GroupBoxSchmertmann", "Text", "Controls")

        'Label1
        Label1.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "Label1", "Text", "Controls")

        'Label10
        Label10.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "Label10", "Text", "Controls")

        'Label18
        Label18.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "Label18", "Text", "Controls")

        'Label2
        Label2.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "Label2", "Text", "Controls")

        'Label3
        Label3.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "Label3", "Text", "Controls")

        'Label4
        Label4.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "Label4", "Text", "Controls")

        'Label5
        Label5.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "Label5", "Text", "Controls")

        'Label7
        Label7.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "Label7", "Text", "Controls")

        'Label8
        Label8.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "Label8", "Text", "Controls")

        'Label9
        Label9.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "Label9", "Text", "Controls")

        'RadioButtonOCR
        RadioButtonOCR.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "RadioButtonOCR", "Text", "Controls")

        'RadioButtonVp
        RadioButtonVp.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "RadioButtonVp", "Text", "Controls")

        'frmParametri_CD_SLE_Terreno
        Me.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "Text", "Text", "Controls")

    End Sub

    ''' <summary>
    ''' Sine of an angle given in degrees, converting to radians first; for example Sind(30) gives
    ''' 0.5 up to rounding.
    ''' </summary>
    Public Function Sind(ByVal a As Single) As Single
        Sind = Math.Sin(a / 180 * Math.PI)
    End Function

    ''' <summary>
    ''' Configures every input control once, fills the ones for the active methods from TerrenoTemp,
    ''' and ends by calling AggiornaUI. AggiornaUI clears suspendevents at its own end, so any step
    ''' added after that call would run with handlers live.
    ''' </summary>
    Private Sub prepare()

        ' Assign and Checked assignments below raise change events. This flag makes the handlers
        ' ignore them.
        suspendevents = True
        Dim Force_kgf As BaseLyr.UnitSet = TerrenoTemp.Model.UnitSets.Find("kgf", "m", "s")
        ' Unit set shown by all the modulus controls (ucE_CD, ucEed1-3, ucEu).
        Dim Force_kgf_cmq As BaseLyr.UnitSet = TerrenoTemp.Model.UnitSets.Find("kgf", "cm", "s")

        ' The Phi > 0 guard avoids dividing by zero in 1 / Sind(Phi). Example: Phi = 30 gives sin
        ' = 0.5 and (1 / 0.5)^(1 / 0.5) = 2^2 = 4, so OCRmax = 4. Phi <= 0 falls back to 2.
        If TerrenoTemp.Phi > 0 Then
            OCRmax = (1 / (1 - Sind(TerrenoTemp.Phi))) ^ (1 / Sind(TerrenoTemp.Phi))
        Else
            OCRmax = 2
        End If

        'Calcolo la velocita minima che comporta OCR = 1
        VpMin = Math.Sqrt(2) * TerrenoTemp.Vs ' m/s

        'Calcolo modulo elasticità - Schmertmann
        ucE_CD.Prepare(TerrenoTemp.Model, BaseLyr.DimensionalFiguresLibrary.dfForcePerSurface, _3DMCore.UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "frmParametri_CD_SLE_Terreno_Msg001"))
        ucE_CD.SetUnits(Force_kgf_cmq)
        ucOCR.Prepare(TerrenoTemp.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.Interval, 0, OCRmax, lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "frmParametri_CD_SLE_Terreno_Msg002"))
        ucVelocitaVp_CD.Prepare(TerrenoTemp.Model, BaseLyr.DimensionalFiguresLibrary.dfVelocity, _3DMCore.UnitsControl.ValidationType.LargerOrEqual, VpMin, 1, lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "frmParametri_CD_SLE_Terreno_Msg003"))

        ucN_CD.Prepare(TerrenoTemp.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "frmParametri_CD_SLE_Terreno_Msg004"))

        ucEed1.Prepare(TerrenoTemp.Model, BaseLyr.DimensionalFiguresLibrary.dfForcePerSurface, _3DMCore.UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "frmParametri_CD_SLE_Terreno_Msg005"))
        ucEed1.SetUnits(Force_kgf_cmq)

        'Skempton&Bjerrum
        ucEed2.Prepare(TerrenoTemp.Model, BaseLyr.DimensionalFiguresLibrary.dfForcePerSurface, _3DMCore.UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "frmParametri_CD_SLE_Terreno_Msg006"))
        ucEed2.SetUnits(Force_kgf_cmq)

        ucEu.Prepare(TerrenoTemp.Model, BaseLyr.DimensionalFiguresLibrary.dfForcePerSurface, _3DMCore.UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "frmParametri_CD_SLE_Terreno_Msg007"))
        ucEu.SetUnits(Force_kgf_cmq)

        ucA.Prepare(TerrenoTemp.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.Interval, 0, 1, lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "frmParametri_CD_SLE_Terreno_Msg008"))

        'Padfield&Sharrock
        ucEed3.Prepare(TerrenoTemp.Model, BaseLyr.DimensionalFiguresLibrary.dfForcePerSurface, _3DMCore.UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "frmParametri_CD_SLE_Terreno_Msg009"))
        ucEed3.SetUnits(Force_kgf_cmq)

        ucR0.Prepare(TerrenoTemp.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.Interval, 0, 1, lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "frmParametri_CD_SLE_Terreno_Msg010"))

        ucRc.Prepare(TerrenoTemp.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.Interval, 0, 1, lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "frmParametri_CD_SLE_Terreno_Msg011"))

        ' Exactly one of the two CD panels is shown. Panel1 holds the Schmertmann inputs (E, OCR,
        ' Vp); Panel2 holds the Nspt and sand/gravel inputs used otherwise.
        If TerrenoTemp.modelGeo.CalcoloCedCD = _3DMGeoCore.ModelGeo.CalcoloCedCDEnum.Schmertmann Then
            SplitContainer1.Panel1Collapsed = False
            SplitContainer1.Panel2Collapsed = True

            ucE_CD.Assign(TerrenoTemp.E, True)
            ' The calculate-E option counts only when CD_SLU is also True. Without CD_SLU the box
            ' is unchecked and disabled, whatever CalcolaE holds.
            CheckBoxCalcolaE_CD.Checked = (TerrenoTemp.CalcolaE And TerrenoTemp.CD_SLU)
            CheckBoxCalcolaE_CD.Enabled = TerrenoTemp.CD_SLU
            If TerrenoTemp.CalcolaE And TerrenoTemp.CD_SLU Then
                RadioButtonOCR.Checked = TerrenoTemp.CalcolaE_by_OCR
                RadioButtonVp.Checked = Not TerrenoTemp.CalcolaE_by_OCR
                ' Only the driving quantity (OCR or Vp) is loaded here. AggiornaUI then derives
                ' and shows the other one.
                If TerrenoTemp.CalcolaE_by_OCR = True Then
                    ucOCR.Assign(TerrenoTemp.OCR, True)
                    AlertSchmertmann2.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "frmParametri_CD_SLE_Terreno_Msg012") & BaseLyr.UtilBase.FormatStd(OCRmax, -2)

                Else
                    ucVelocitaVp_CD.Assign(TerrenoTemp.Vp, True)
                    AlertSchmertmann2.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "frmParametri_CD_SLE_Terreno_Msg013") & BaseLyr.UtilBase.FormatStd(VpMin / 100, -2) & " m/s"
                End If
            Else
                AlertSchmertmann2.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "frmParametri_CD_SLE_Terreno_Msg014")
            End If

            ' This runs after the branch above, so its message wins whenever CD_SLU is False.
            ' Clearing CalcolaE on the copy also makes that reset persist if the user confirms.
            If Not TerrenoTemp.CD_SLU Then
                AlertSchmertmann2.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "frmParametri_CD_SLE_Terreno_Msg015")
                TerrenoTemp.CalcolaE = False
            End If
        Else
            SplitContainer1.Panel1Collapsed = True
            SplitContainer1.Panel2Collapsed = False

            ucN_CD.Assign(TerrenoTemp.Nspt, True)
            CheckBoxBB_sabbia.Checked = TerrenoTemp.BB_Sabbia
            CheckBoxBB_ghiaia.Checked = TerrenoTemp.BB_Ghiaia
        End If

        ' Each CND method shows one panel and enables one group box. Edometrico uses
        ' SplitContainer2.Panel1; the other two collapse it and choose a panel of SplitContainer3.
        Select Case TerrenoTemp.modelGeo.CalcoloCedCND
            Case _3DMGeoCore.ModelGeo.CalcoloCedCNDEnum.Edometrico
                SplitContainer2.Panel1Collapsed = False
                SplitContainer2.Panel2Collapsed = True

                GroupBoxEdom.Enabled = True
                GroupBoxPS.Enabled = False
                GroupBoxSB.Enabled = False

                ucEed1.Assign(TerrenoTemp.Eed, True)

            Case _3DMGeoCore.ModelGeo.CalcoloCedCNDEnum.SkemptonBjerrum
                SplitContainer2.Panel1Collapsed = True
                SplitContainer3.Panel1Collapsed = False
                SplitContainer3.Panel2Collapsed = True

                GroupBoxEdom.Enabled = False
                GroupBoxPS.Enabled = False
                GroupBoxSB.Enabled = True

                ucEed2.Assign(TerrenoTemp.Eed, True)
                ucEu.Assign(TerrenoTemp.Eu, True)
                ucA.Assign(TerrenoTemp.Askempton, True)
                ' A zero Eu forces automatic calculation on, both on the checkbox and in
                ' TerrenoTemp, so the saved state matches what is shown.
                If TerrenoTemp.Eu = 0 Then
                    cbCalcolaEu.Checked = True
                    TerrenoTemp.CalcolaEu = True
                Else
                    cbCalcolaEu.Checked = TerrenoTemp.CalcolaEu
                End If

            Case _3DMGeoCore.ModelGeo.CalcoloCedCNDEnum.PadfieldSharrock
                SplitContainer2.Panel1Collapsed = True
                SplitContainer3.Panel1Collapsed = True
                SplitContainer3.Panel2Collapsed = False


                GroupBoxEdom.Enabled = False
                GroupBoxPS.Enabled = True
                GroupBoxSB.Enabled = False


                ucEed3.Assign(TerrenoTemp.Eed, True)
                ' The combo index is taken as the PStype value, so the item order in cPStype must
                ' follow the enum order.
                cPStype.SelectedIndex = TerrenoTemp.PStype
                ucR0.Assign(TerrenoTemp.PSCedIniziale, True)
                ucRc.Assign(TerrenoTemp.PSCedConsolidamento, True)
        End Select

        ' When the CND checks are already flagged on the soil (CND_SLE) or disabled in the model
        ' (CD_CND_SLE False), every CND input is locked. AggiornaUI and DataValidate test the
        ' negation of this same condition and skip the CND part.
        If TerrenoTemp.CND_SLE = True OrElse TerrenoTemp.modelGeo.CD_CND_SLE = False Then
            ucEed1.setreadonly(True, False)
            ucEed2.setreadonly(True, False)
            ucEu.setreadonly(True, False)
            ucA.setreadonly(True, False)
            cbCalcolaEu.Enabled = False
            ucEed3.setreadonly(True, False)
            cPStype.Enabled = False
            ucR0.setreadonly(True, False)
            ucRc.setreadonly(True, False)
        End If

        'Aggiorno l'interfaccia grafica
        AggiornaUI()
        suspendevents = False
    End Sub

    ''' <summary>
    ''' Recomputes derived values and control states from TerrenoTemp. It runs after prepare and
    ''' after every handler, under its own suspendevents guard so its Assign calls do not re-enter
    ''' the handlers.
    ''' </summary>
    Private Sub AggiornaUI()
        suspendevents = True

        If TerrenoTemp.modelGeo.CalcoloCedCD = _3DMGeoCore.ModelGeo.CalcoloCedCDEnum.Schmertmann Then

            GroupBoxSchmertmann.Enabled = True
            GroupBoxBB.Enabled = False

            ' Same combined condition as in prepare and DataValidate: calculated E applies only
            ' when both CalcolaE and CD_SLU are True.
            If TerrenoTemp.CalcolaE And TerrenoTemp.CD_SLU Then

                ucE_CD.SetReadOnly(True, True)
                GroupBoxCalcolaE_CD.Enabled = True

                ' In OCR mode OCR is editable and Vp is derived from it. In Vp mode it is the
                ' other way round. The radio button is set under the event guard to keep it in
                ' step with CalcolaE_by_OCR.
                If TerrenoTemp.CalcolaE_by_OCR Then
                    'OCR non fisso
                    ucOCR.SetReadOnly(False, True)
                    ucVelocitaVp_CD.SetReadOnly(True, True)

                    RadioButtonOCR.Checked = True

                    ' Vp is recomputed before it is shown, so the read-only field always shows the
                    ' value derived from the current OCR.
                    TerrenoTemp.CalcolaVpDaOCR()
                    ucVelocitaVp_CD.Assign(TerrenoTemp.Vp, True)
                    AlertSchmertmann2.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "frmParametri_CD_SLE_Terreno_Msg016") & BaseLyr.UtilBase.FormatStd(OCRmax, -2)

                Else
                    'Velocità delle onde elastiche fissa
                    ucOCR.SetReadOnly(True, True)
                    ucVelocitaVp_CD.SetReadOnly(False, True)

                    RadioButtonOCR.Checked = False

                    ' The mirror case: OCR is derived from the user's Vp and shown read-only.
                    TerrenoTemp.CalcolaOCRDaVp()
                    ucOCR.Assign(TerrenoTemp.OCR, True)
                    AlertSchmertmann2.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "frmParametri_CD_SLE_Terreno_Msg017") & BaseLyr.UtilBase.FormatStd(VpMin / 100, -2) & " m/s"
                End If

                ' E is read-only in this mode, so it is re-shown from TerrenoTemp after the
                ' recalculation.
                ucE_CD.Assign(TerrenoTemp.E, True)
            Else
                'Il modulo di elasticità è assegnato dall'utente
                ucE_CD.SetReadOnly(False, True)
                GroupBoxCalcolaE_CD.Enabled = False
                AlertSchmertmann2.Text = lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "frmParametri_CD_SLE_Terreno_Msg018")
            End If
        Else
            ' When the CD method is not Schmertmann, only the sand/gravel group is usable.
            GroupBoxSchmertmann.Enabled = False
            GroupBoxBB.Enabled = True
        End If

        If TerrenoTemp.CND_SLE = False AndAlso TerrenoTemp.modelGeo.CD_CND_SLE = True Then
            Select Case TerrenoTemp.modelGeo.CalcoloCedCND
                Case _3DMGeoCore.ModelGeo.CalcoloCedCNDEnum.SkemptonBjerrum
                    ' With automatic Eu, the computed value is shown locked. Otherwise the user
                    ' types it.
                    If TerrenoTemp.CalcolaEu = True Then
                        ucEu.Assign(TerrenoTemp.Eu, True)
                        ucEu.SetReadOnly(True, False)
                    Else
                        ucEu.SetReadOnly(False, False)
                    End If

                Case _3DMGeoCore.ModelGeo.CalcoloCedCNDEnum.PadfieldSharrock
                    Select Case TerrenoTemp.PStype
                        ' Preset types write fixed ratios into TerrenoTemp and lock both fields:
                        ' 0.6/0.4 for PsArgillaSC and 0.1/1 for PsArgillaNC. These values are
                        ' saved on confirmation. PsPersonalizzato unlocks both fields and keeps
                        ' the current values.
                        Case _3DMGeoCore.Terreno.PsTypeEnum.PsArgillaSC
                            TerrenoTemp.PSCedIniziale = 0.6
                            TerrenoTemp.PSCedConsolidamento = 0.4
                            ucR0.Assign(TerrenoTemp.PSCedIniziale, True)
                            ucR0.SetReadOnly(True, False)
                            ucRc.Assign(TerrenoTemp.PSCedConsolidamento, True)
                            ucRc.SetReadOnly(True, False)
                        Case _3DMGeoCore.Terreno.PsTypeEnum.PsArgillaNC
                            TerrenoTemp.PSCedIniziale = 0.1
                            TerrenoTemp.PSCedConsolidamento = 1
                            ucR0.Assign(TerrenoTemp.PSCedIniziale, True)
                            ucR0.SetReadOnly(True, False)
                            ucRc.Assign(TerrenoTemp.PSCedConsolidamento, True)
                            ucRc.SetReadOnly(True, False)
                        Case _3DMGeoCore.Terreno.PsTypeEnum.PsPersonalizzato
                            ucR0.SetReadOnly(False, False)
                            ucRc.SetReadOnly(False, False)


                    End Select
            End Select
        End If
        suspendevents = False
    End Sub

    ''' <summary>
    ''' Checks only the controls that belong to the active methods and returns False at the first
    ''' invalid one. CND controls are skipped under the same lock condition used in prepare.
    ''' </summary>
    Private Function DataValidate() As Boolean

        If TerrenoTemp.modelGeo.CalcoloCedCD = _3DMGeoCore.ModelGeo.CalcoloCedCDEnum.Schmertmann Then
            If Not ucE_CD.IsValid Then Return False
            ' OCR and Vp are validated only in calculated-E mode, where both are shown.
            If (TerrenoTemp.CalcolaE And TerrenoTemp.CD_SLU) = True Then
                If Not ucOCR.IsValid Then Return False
                If Not ucVelocitaVp_CD.IsValid Then Return False
            End If
        Else
            If Not ucN_CD.IsValid Then Return False

        End If
        If TerrenoTemp.CND_SLE = False AndAlso TerrenoTemp.modelGeo.CD_CND_SLE = True Then
            Select Case TerrenoTemp.modelGeo.CalcoloCedCND
                Case _3DMGeoCore.ModelGeo.CalcoloCedCNDEnum.Edometrico
                    If Not ucEed1.IsValid Then Return False
                Case _3DMGeoCore.ModelGeo.CalcoloCedCNDEnum.PadfieldSharrock
                    If Not ucEed3.IsValid Then Return False
                    If Not ucR0.IsValid Then Return False
                    If Not ucRc.IsValid Then Return False

                Case _3DMGeoCore.ModelGeo.CalcoloCedCNDEnum.SkemptonBjerrum
                    If Not ucEed2.IsValid Then Return False
                    If Not ucEu.IsValid Then Return False
                    If Not ucA.IsValid Then Return False
            End Select
        End If

        Return True
    End Function

    ''' <summary>
    ''' On success the copy is written back and the form disposed. On failure a warning is shown and
    ''' the form stays open with the edits kept.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        If DataValidate() Then
            Terreno.CopyFrom(TerrenoTemp)
            Me.Dispose()
        Else
            ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmParametri_CD_SLE_Terreno", "frmParametri_CD_SLE_Terreno_Msg019"), MsgBoxStyle.Exclamation, "3DMacro")
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Closes without copying, so every edit made to TerrenoTemp is dropped.
        Me.Dispose()
    End Sub

    ' Calcolo cedimenti a breve dipersione delle tensioni metodo di Schmertmann 
    Private Sub CheckBoxCalcolaE_CD_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxCalcolaE_CD.CheckedChanged
        ' Shared pattern of every handler below: store the control value in TerrenoTemp, let
        ' AggiornaParametri update the soil, then let AggiornaUI refresh the derived fields.
        If Not suspendevents Then
            TerrenoTemp.CalcolaE = CheckBoxCalcolaE_CD.Checked
            TerrenoTemp.AggiornaParametri()
            AggiornaUI()
        End If
    End Sub

    Private Sub ucE_CD_ValueChanged() Handles ucE_CD.ValueChanged
        If Not suspendevents Then
            ' Edits here happen only while E is editable, that is when calculated E is off. In
            ' calculated mode AggiornaUI locks the field.
            TerrenoTemp.E = ucE_CD.GetValue(0)
            TerrenoTemp.AggiornaParametri()
            AggiornaUI()
        End If
    End Sub

    Private Sub ucOCR_ValueChanged() Handles ucOCR.ValueChanged
        If Not suspendevents Then
            ' In OCR mode the next AggiornaUI call recomputes Vp from this OCR through
            ' CalcolaVpDaOCR.
            TerrenoTemp.OCR = ucOCR.GetValue(0)
            TerrenoTemp.AggiornaParametri()
            AggiornaUI()
        End If
    End Sub

    Private Sub ucVelocitaVp_CD_ValueChanged() Handles ucVelocitaVp_CD.ValueChanged
        If Not suspendevents Then
            ' In Vp mode the next AggiornaUI call recomputes OCR from this Vp through
            ' CalcolaOCRDaVp.
            TerrenoTemp.Vp = ucVelocitaVp_CD.GetValue(0)
            TerrenoTemp.AggiornaParametri()
            AggiornaUI()
        End If
    End Sub


    Private Sub RadioButtonOCR_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonOCR.CheckedChanged
        If Not suspendevents Then
            ' Both radio handlers write the same flag from their own button, so either one firing
            ' on a switch leaves CalcolaE_by_OCR matching the selection.
            TerrenoTemp.CalcolaE_by_OCR = RadioButtonOCR.Checked
            TerrenoTemp.AggiornaParametri()
            AggiornaUI()
        End If
    End Sub

    Private Sub RadioButtonVp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonVp.CheckedChanged
        If Not suspendevents Then
            TerrenoTemp.CalcolaE_by_OCR = Not RadioButtonVp.Checked
            TerrenoTemp.AggiornaParametri()
            AggiornaUI()
        End If
    End Sub

    ' Calcolo cedimenti a breve dipersione delle tensioni metodo di Burland e Burbidge
    Private Sub ucN_CD_ValueChanged() Handles ucN_CD.ValueChanged
        If Not suspendevents Then
            ' Nspt is edited only when the CD method is not Schmertmann, which is the only case
            ' where its panel is shown.
            TerrenoTemp.Nspt = ucN_CD.GetValue(0)
            TerrenoTemp.AggiornaParametri()
            AggiornaUI()
        End If
    End Sub

    Private Sub CheckBoxBB_sabbia_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxBB_sabbia.CheckedChanged
        If Not suspendevents Then
            ' Checking sand unchecks gravel. That uncheck fires the gravel handler first, which
            ' stores BB_Ghiaia = False and refreshes. Control then returns here to store BB_Sabbia
            ' = True.
            If CheckBoxBB_sabbia.Checked = True Then
                CheckBoxBB_ghiaia.Checked = False
            End If
            TerrenoTemp.BB_Sabbia = CheckBoxBB_sabbia.Checked

            TerrenoTemp.AggiornaParametri()
            AggiornaUI()
        End If
    End Sub

    Private Sub CheckBoxBB_ghiaia_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxBB_ghiaia.CheckedChanged
        If Not suspendevents Then
            ' Mirror of the sand handler: checking gravel first clears sand through its handler,
            ' so at most one of the two flags ends up True.
            If CheckBoxBB_ghiaia.Checked = True Then
                CheckBoxBB_sabbia.Checked = False
            End If
            TerrenoTemp.BB_Ghiaia = CheckBoxBB_ghiaia.Checked

            TerrenoTemp.AggiornaParametri()
            AggiornaUI()
        End If
    End Sub

    Private Sub cbCalcolaEu_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbCalcolaEu.CheckedChanged
        If Not suspendevents Then
            ' Turning this on makes AggiornaUI show TerrenoTemp.Eu locked. Turning it off unlocks
            ' ucEu for manual input.
            TerrenoTemp.CalcolaEu = cbCalcolaEu.Checked
            TerrenoTemp.AggiornaParametri()
            AggiornaUI()
        End If
    End Sub


    ' Verifiche agli SLE dei cedimenti di consolidazione
    ' Metodo edometrico
    Private Sub ucEed1_ValueChanged() Handles ucEed1.ValueChanged
        If Not suspendevents Then
            ' ucEed1, ucEed2 and ucEed3 all write the same Eed. Only the one for the active CND
            ' method is visible, so they do not conflict.
            TerrenoTemp.Eed = ucEed1.GetValue(0)
            TerrenoTemp.AggiornaParametri()
            AggiornaUI()
        End If
    End Sub

    ' Metodo di Skempton&Bjerrum (1957)
    Private Sub ucEed2_ValueChanged() Handles ucEed2.ValueChanged
        If Not suspendevents Then
            TerrenoTemp.Eed = ucEed2.GetValue(0)
            TerrenoTemp.AggiornaParametri()
            AggiornaUI()
        End If
    End Sub

    ' Metodo di Padfield e Sharrock
    Private Sub ucEed3_ValueChanged() Handles ucEed3.ValueChanged
        If Not suspendevents Then
            TerrenoTemp.Eed = ucEed3.GetValue(0)
            TerrenoTemp.AggiornaParametri()
            AggiornaUI()
        End If
    End Sub

    Private Sub cPStype_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cPStype.SelectedIndexChanged
        If Not suspendevents Then
            ' The selected index becomes PStype directly. For preset types AggiornaUI then
            ' overwrites PSCedIniziale and PSCedConsolidamento.
            TerrenoTemp.PStype = cPStype.SelectedIndex
            TerrenoTemp.AggiornaParametri()
            AggiornaUI()
        End If
    End Sub

    Private Sub ucR0_ValueChanged() Handles ucR0.ValueChanged
        If Not suspendevents Then
            ' Reached only for PsPersonalizzato, since preset types lock ucR0 and ucRc.
            TerrenoTemp.PSCedIniziale = ucR0.GetValue(0)
            TerrenoTemp.AggiornaParametri()
            AggiornaUI()
        End If
    End Sub

    Private Sub ucRc_ValueChanged() Handles ucRc.ValueChanged
        If Not suspendevents Then
            TerrenoTemp.PSCedConsolidamento = ucRc.GetValue(0)
            TerrenoTemp.AggiornaParametri()
            AggiornaUI()
        End If
    End Sub

    Private Sub ucEu_ValueChanged() Handles ucEu.ValueChanged
        If Not suspendevents Then
            ' Used when automatic Eu is off. With it on, the field is locked and refilled by
            ' AggiornaUI.
            TerrenoTemp.Eu = ucEu.GetValue(0)
            TerrenoTemp.AggiornaParametri()
            AggiornaUI()
        End If
    End Sub

    Private Sub ucA_ValueChanged() Handles ucA.ValueChanged
        If Not suspendevents Then
            ' Askempton input of the Skempton and Bjerrum method, validated as an interval when
            ' the form is confirmed.
            TerrenoTemp.Askempton = ucA.GetValue(0)
            TerrenoTemp.AggiornaParametri()
            AggiornaUI()
        End If
    End Sub
End Class
