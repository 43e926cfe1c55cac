' Sets up the material properties used by the NTC 2018 regulation: masonry strength and stiffness
' derived from unit strength and mortar, concrete values derived from the strength class, and
' steel yield values with their partial or confidence factors. Each material routine writes
' straight into the material object it gets, and the combo-filling routines fix the list positions
' that the index-conversion routines and the class/type numbers must match. The rest of the class
' copies regulation settings and evaluates the elastic response spectrum, which reads the shared
' eta field. Updateeta must therefore run before spectral values are asked for.
Imports BaseLyr

Partial Public Class RegulationITA18
    Inherits Regulation

#Region "Dichiarazioni"


#Region "Dichiarazioni per NTC 2018 aggiuntive"

#End Region


#End Region

#Region "Malta"

    ''' <summary>
    ''' Works out fm, tau0, E, G and GammaM for new masonry from fbk, the mortar (class or
    ''' composition), the element type, the element category and the execution class. The label
    ''' arguments are not used in this body. A material flagged AllowAdvanced keeps its user-entered
    ''' values, because the method returns right after clearing the error state.
    ''' </summary>
    Public Overrides Sub SetNewMasonry(ByVal mt As MasonryMaterial, Optional ByVal label1 As RichLabel = Nothing, Optional ByVal label2 As RichLabel = Nothing)
        Dim Range As LookupTable.RangeEnum
        Dim Dfb, fM_temp, tau0_temp As Single 'DEFINIZIONE DI VARIABILE PER ACCORPAMENTO PUNTI 4.5.6.7.8.10.12

        ' The error state is cleared before the early exit, so an advanced material never keeps an
        ' error from an earlier run.
        mt.ErrorState = MasonryMaterial.MasonryErrorState.None
        'qua non c_ il gammaM della malta da usare per gli esistente, sarebbe 2....
        If mt.AllowAdvanced Then Exit Sub


        'VERIFICO CHE SIA USATA UNA MALTA CERTIFICATA E NON INVENTATA
        If mt.MortarCompositionSpec Then
            Select Case True
                Case mt.MortarComposition = 0
                Case mt.MortarComposition = 1
                Case mt.MortarComposition = 2
                Case mt.MortarComposition = 3
                Case mt.MortarComposition = 4
                Case mt.MortarComposition = 5
                Case mt.MortarComposition = 6
                    Dim temp As Single = mt.MortarDeclaredStrength
            End Select
        Else
            Select Case True
                Case mt.MortarClass = 0
                Case mt.MortarClass = 1
                Case mt.MortarClass = 2
                Case mt.MortarClass = 3
                Case mt.MortarClass = 4
                Case mt.MortarClass = 5
                    Dim temp As Single = mt.MortarDeclaredStrength
            End Select
        End If


        'Inserisco qua il controllo se c_ almeno un'angolata
        Dim valAngolata As Integer = 0
        Dim valMalta As Integer = 0

        ' Sorts fbk into three bands for the tau0 choice. For example, fbk 1.0 falls between 0.75
        ' and 1.5 and gives 2, fbk 0.5 gives 1, and fbk 2.0 gives 3.
        If mt.fbk > 1.5 Then
            valAngolata = 3
        ElseIf mt.fbk < 0.75 Then
            valAngolata = 1
        Else
            valAngolata = 2
        End If

        ' Mortar class 0 gives 1 and class 1 gives 2. Every other class, including the last combo
        ' entry (5), gives 3.
        If mt.MortarClass = 0 Then 'M 2.5
            valMalta = 1
        ElseIf mt.MortarClass = 1 Then 'M 5
            valMalta = 2
        Else
            valMalta = 3
        End If

        ' The nine X points are fbk breakpoints. The ColumnY lists added below must also hold
        ' exactly nine values each, in the same order, so that every fbk point is paired with an
        ' fM value.
        Dim LT As New LookupTable(9)
        LT.ColumnX.Add(0.2)
        LT.ColumnX.Add(0.3)
        LT.ColumnX.Add(0.5)
        LT.ColumnX.Add(0.75)
        LT.ColumnX.Add(1.0)
        LT.ColumnX.Add(1.5)
        LT.ColumnX.Add(2.0)
        LT.ColumnX.Add(3.0)
        LT.ColumnX.Add(4.0)

        ' Non-stone elements take their fM curve either from the mortar composition (when
        ' MortarCompositionSpec is set) or from the mortar class. Compositions 0–2 and class 0
        ' share one curve, and composition 3 and class 1 share another.
        If mt.ElementType <> MasonryMaterial.ElementTypeEnum.Lapideo Then
            If mt.MortarCompositionSpec Then
                Select Case mt.MortarComposition
                    Case 0, 1, 2 'Ia, Ib, Ic
                        LT.ColumnY.Add(0.12)
                        LT.ColumnY.Add(0.2)
                        LT.ColumnY.Add(0.3)
                        LT.ColumnY.Add(0.35)
                        LT.ColumnY.Add(0.41)
                        LT.ColumnY.Add(0.51)
                        LT.ColumnY.Add(0.61)
                        LT.ColumnY.Add(0.72)
                        LT.ColumnY.Add(0.72)
                    Case 3 'IIa 
                        LT.ColumnY.Add(0.12)
                        LT.ColumnY.Add(0.22)
                        LT.ColumnY.Add(0.33)
                        LT.ColumnY.Add(0.41)
                        LT.ColumnY.Add(0.47)
                        LT.ColumnY.Add(0.6)
                        LT.ColumnY.Add(0.7)
                        LT.ColumnY.Add(0.86)
                        LT.ColumnY.Add(1.04)
                    Case 4 'IIb
                        LT.ColumnY.Add(0.12)
                        LT.ColumnY.Add(0.22)
                        LT.ColumnY.Add(0.336)
                        LT.ColumnY.Add(0.434)
                        LT.ColumnY.Add(0.506)
                        LT.ColumnY.Add(0.642)
                        LT.ColumnY.Add(0.76)
                        LT.ColumnY.Add(0.944)
                        LT.ColumnY.Add(1.136)
                        'NB il profilo deformabilità non lo metto in quanto corrisponde a quello della classe (mt.MortarClass=4, 5,6) corrispondente
                    Case 5 'IIc
                        LT.ColumnY.Add(0.12)
                        LT.ColumnY.Add(0.22)
                        LT.ColumnY.Add(0.344)
                        LT.ColumnY.Add(0.47)
                        LT.ColumnY.Add(0.566)
                        LT.ColumnY.Add(0.73)
                        LT.ColumnY.Add(0.868)
                        LT.ColumnY.Add(1.08)
                        LT.ColumnY.Add(1.292)
                End Select
            Else
                Select Case mt.MortarClass
                    Case 0 'Ia
                        LT.ColumnY.Add(0.12)
                        LT.ColumnY.Add(0.2)
                        LT.ColumnY.Add(0.3)
                        LT.ColumnY.Add(0.35)
                        LT.ColumnY.Add(0.41)
                        LT.ColumnY.Add(0.51)
                        LT.ColumnY.Add(0.61)
                        LT.ColumnY.Add(0.72)
                        LT.ColumnY.Add(0.72)
                    Case 1 'IIa
                        LT.ColumnY.Add(0.12)
                        LT.ColumnY.Add(0.22)
                        LT.ColumnY.Add(0.33)
                        LT.ColumnY.Add(0.41)
                        LT.ColumnY.Add(0.47)
                        LT.ColumnY.Add(0.6)
                        LT.ColumnY.Add(0.7)
                        LT.ColumnY.Add(0.86)
                        LT.ColumnY.Add(1.04)
                    Case 2 'IIb
                        LT.ColumnY.Add(0.12)
                        LT.ColumnY.Add(0.22)
                        LT.ColumnY.Add(0.34)
                        LT.ColumnY.Add(0.45)
                        LT.ColumnY.Add(0.53)
                        LT.ColumnY.Add(0.67)
                        LT.ColumnY.Add(0.8)
                        LT.ColumnY.Add(1.0)
                        LT.ColumnY.Add(1.2)
                        'NB il profilo deformabilità non lo metto in quanto corrisponde a quello della classe (mt.MortarClass=4, 5,6) corrispondente
                    Case 3, 4, 5 'IIc
                        LT.ColumnY.Add(0.12)
                        LT.ColumnY.Add(0.22)
                        LT.ColumnY.Add(0.35)
                        LT.ColumnY.Add(0.5)
                        LT.ColumnY.Add(0.62)
                        LT.ColumnY.Add(0.82)
                        LT.ColumnY.Add(0.97)
                        LT.ColumnY.Add(1.2)
                        LT.ColumnY.Add(1.43)
                End Select


            End If

            ' tau0 comes from the weaker of the fbk band and the mortar band. Example: fbk 2.0
            ' (band 3) with mortar class 1 (band 2) gives Min = 2, so solid or semi-solid brick
            ' gets 0.02 and concrete blocks get 0.015. Non-stone types not listed here get the
            ' lower 0.001–0.003 range.
            If mt.ElementType = MasonryMaterial.ElementTypeEnum.LaterizioPieno Or mt.ElementType = MasonryMaterial.ElementTypeEnum.LaterizioSemipieno Then
                Select Case UtilBase.Min(valAngolata, valMalta)
                    Case 1
                        tau0_temp = 0.01
                    Case 2
                        tau0_temp = 0.02
                    Case 3
                        tau0_temp = 0.03
                End Select

            ElseIf mt.ElementType = MasonryMaterial.ElementTypeEnum.CalcestruzzoPieno Or mt.ElementType = MasonryMaterial.ElementTypeEnum.CalcestruzzoSemipieno Or mt.ElementType = MasonryMaterial.ElementTypeEnum.CalcestruzzoForato Then
                Select Case UtilBase.Min(valAngolata, valMalta)
                    Case 1
                        tau0_temp = 0.01
                    Case 2
                        tau0_temp = 0.015
                    Case 3
                        tau0_temp = 0.02
                End Select
            Else
                Select Case UtilBase.Min(valAngolata, valMalta)
                    Case 1
                        tau0_temp = 0.001
                    Case 2
                        tau0_temp = 0.002
                    Case 3
                        tau0_temp = 0.003
                End Select

            End If

        Else
            ' The stone-element tables match the ones above except that the first point is 0.1
            ' instead of 0.12 for every list but the class 3–5 one, which is the same as its
            ' non-stone counterpart.
            If mt.MortarCompositionSpec Then
                Select Case mt.MortarComposition
                    Case 0, 1, 2 'Ia, Ib, Ic
                        LT.ColumnY.Add(0.1)
                        LT.ColumnY.Add(0.2)
                        LT.ColumnY.Add(0.3)
                        LT.ColumnY.Add(0.35)
                        LT.ColumnY.Add(0.41)
                        LT.ColumnY.Add(0.51)
                        LT.ColumnY.Add(0.61)
                        LT.ColumnY.Add(0.72)
                        LT.ColumnY.Add(0.72)
                    Case 3 'IIa 
                        LT.ColumnY.Add(0.1)
                        LT.ColumnY.Add(0.22)
                        LT.ColumnY.Add(0.33)
                        LT.ColumnY.Add(0.41)
                        LT.ColumnY.Add(0.47)
                        LT.ColumnY.Add(0.6)
                        LT.ColumnY.Add(0.7)
                        LT.ColumnY.Add(0.86)
                        LT.ColumnY.Add(1.04)
                    Case 4 'IIb
                        LT.ColumnY.Add(0.1)
                        LT.ColumnY.Add(0.22)
                        LT.ColumnY.Add(0.336)
                        LT.ColumnY.Add(0.434)
                        LT.ColumnY.Add(0.506)
                        LT.ColumnY.Add(0.642)
                        LT.ColumnY.Add(0.76)
                        LT.ColumnY.Add(0.944)
                        LT.ColumnY.Add(1.136)
                        'NB il profilo deformabilità non lo metto in quanto corrisponde a quello della classe (mt.MortarClass=4, 5,6) corrispondente
                    Case 5 'IIc
                        LT.ColumnY.Add(0.1)
                        LT.ColumnY.Add(0.22)
                        LT.ColumnY.Add(0.344)
                        LT.ColumnY.Add(0.47)
                        LT.ColumnY.Add(0.566)
                        LT.ColumnY.Add(0.73)
                        LT.ColumnY.Add(0.868)
                        LT.ColumnY.Add(1.08)
                        LT.ColumnY.Add(1.292)
                End Select
            Else
                Select Case mt.MortarClass
                    Case 0 'Ia
                        LT.ColumnY.Add(0.1)
                        LT.ColumnY.Add(0.2)
                        LT.ColumnY.Add(0.3)
                        LT.ColumnY.Add(0.35)
                        LT.ColumnY.Add(0.41)
                        LT.ColumnY.Add(0.51)
                        LT.ColumnY.Add(0.61)
                        LT.ColumnY.Add(0.72)
                        LT.ColumnY.Add(0.72)
                    Case 1 'IIa
                        LT.ColumnY.Add(0.1)
                        LT.ColumnY.Add(0.22)
                        LT.ColumnY.Add(0.33)
                        LT.ColumnY.Add(0.41)
                        LT.ColumnY.Add(0.47)
                        LT.ColumnY.Add(0.6)
                        LT.ColumnY.Add(0.7)
                        LT.ColumnY.Add(0.86)
                        LT.ColumnY.Add(1.04)
                    Case 2 'IIb
                        LT.ColumnY.Add(0.1)
                        LT.ColumnY.Add(0.22)
                        LT.ColumnY.Add(0.34)
                        LT.ColumnY.Add(0.45)
                        LT.ColumnY.Add(0.53)
                        LT.ColumnY.Add(0.67)
                        LT.ColumnY.Add(0.8)
                        LT.ColumnY.Add(1.0)
                        LT.ColumnY.Add(1.2)
                        'NB il profilo deformabilità non lo metto in quanto corrisponde a quello della classe (mt.MortarClass=4, 5,6) corrispondente
                    Case 3, 4, 5 'IIc
                        LT.ColumnY.Add(0.12)
                        LT.ColumnY.Add(0.22)
                        LT.ColumnY.Add(0.35)
                        LT.ColumnY.Add(0.5)
                        LT.ColumnY.Add(0.62)
                        LT.ColumnY.Add(0.82)
                        LT.ColumnY.Add(0.97)
                        LT.ColumnY.Add(1.2)
                        LT.ColumnY.Add(1.43)

                End Select
            End If

            ' Stone elements use the same tau0 steps as concrete blocks: 0.01, 0.015 or 0.02 for
            ' Min 1, 2 or 3.
            Select Case UtilBase.Min(valAngolata, valMalta)
                Case 1
                    tau0_temp = 0.01
                Case 2
                    tau0_temp = 0.015
                Case 3
                    tau0_temp = 0.02
            End Select


        End If


        ' Reads fM at the material's fbk from the table built above. Range reports where fbk fell
        ' relative to the table, and a Range equal to 1 raises ErrorState by one step while still
        ' keeping the value read.
        fM_temp = LT.LookFor(mt.fbk, Range)

        If Range = 1 Then 'bisogna potenti DFb di un ordine di grandezza. Devo capire come spiegarlo al mio collega per quanto riguarda il suo tau0
            mt.ErrorState += 1

        End If

        If mt.ElementCategory = MasonryMaterial.ElementCategoryEnum.I Then
            If mt.MortarCompositionSpec Then
                If mt.ExecutionClass = MasonryMaterial.ExecutionClassEnum.First Then
                    Dfb = 2.2
                Else
                    Dfb = 2.7
                End If
            Else
                If mt.ExecutionClass = MasonryMaterial.ExecutionClassEnum.First Then
                    Dfb = 2.0
                Else
                    Dfb = 2.5
                End If
            End If
        Else
            If mt.ExecutionClass = MasonryMaterial.ExecutionClassEnum.First Then
                Dfb = 2.5
            Else
                Dfb = 3
            End If
        End If

        ' Example: fM_temp 0.41 with Dfb 2.0 gives fm 0.205, and tau0_temp 0.02 gives tau0 0.01.
        mt.fm = fM_temp / Dfb
        mt.tau0 = tau0_temp / Dfb

        ' Stiffness uses the undivided table value, so Dfb does not affect it. Example: fM_temp
        ' 0.41 gives E 410 and G 164.
        mt.E = 1000 * fM_temp
        mt.G = 0.4 * mt.E

        mt.GammaM = Dfb

    End Sub

    ''' <summary>
    ''' Returns True only for 5, the zero-based position of the last, localized entry that
    ''' MortarClassesToCombo adds.
    ''' </summary>
    Public Overrides Function MortarWithUserValue(ByVal mortar_class As Integer) As Boolean
        If mortar_class = 5 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The order of the six entries sets the MortarClass numbers that SetNewMasonry tests: 0 for M
    ''' 2.5 through 4 for M 20, then 5.
    ''' </summary>
    Public Overrides Sub MortarClassesToCombo(ByVal cb As System.Windows.Forms.ComboBox)
        cb.Items.Clear()
        cb.Items.Add("M 2.5")
        cb.Items.Add("M 5")
        cb.Items.Add("M 10")
        cb.Items.Add("M 15")
        cb.Items.Add("M 20")
        cb.Items.Add(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg089"))
    End Sub

    ''' <summary>
    ''' The six localized entries take positions 0–5, which are the MortarComposition values handled
    ''' by the table selection in SetNewMasonry.
    ''' </summary>
    Public Overrides Sub MortarCompositionToCombo(ByVal cb As System.Windows.Forms.ComboBox)
        cb.Items.Clear()
        'NB DA NTC2018 mancano i due tipi con cemento pozzolanico e flyash. Dopo un confronto con l'utente ho capito che lo scheletro della tipologia di malta viene mantenuto ma e' stato tolto
        cb.Items.Add(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg090"))
        cb.Items.Add(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg091"))
        cb.Items.Add(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg092"))
        cb.Items.Add(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg093"))
        cb.Items.Add(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg094"))
        cb.Items.Add(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg095"))
    End Sub

    ''' <summary>
    ''' Always True, so callers are told this regulation offers the mortar-composition choice
    ''' besides the mortar class.
    ''' </summary>
    Public Overrides Function UseMortarComposition() As Boolean
        Return True
    End Function
#End Region

#Region "Concrete"

    ''' <summary>
    ''' Lists sixteen strength classes from strongest to weakest, followed by one localized entry at
    ''' position 16.
    ''' </summary>
    Public Overrides Sub ConcreteClassesToCombo(ByVal cb As System.Windows.Forms.ComboBox)
        cb.Items.Clear()
        cb.Items.Add("C90/105")
        cb.Items.Add("C80/95")
        cb.Items.Add("C70/85")
        cb.Items.Add("C60/75")
        cb.Items.Add("C55/67")
        cb.Items.Add("C50/60")
        cb.Items.Add("C45/55")
        cb.Items.Add("C40/50")
        cb.Items.Add("C35/45")
        cb.Items.Add("C32/40")
        cb.Items.Add("C28/35")
        cb.Items.Add("C25/30")
        cb.Items.Add("C20/25")
        cb.Items.Add("C16/20")
        cb.Items.Add("C12/15")
        cb.Items.Add("C8/10")
        cb.Items.Add(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg096"))
    End Sub

    ''' <summary>
    ''' Fills Rck from the concrete class, sets Gamma1, and, when a base set is called for, derives
    ''' fc, E, ni, fct and the strain limits. New and existing materials use separate formulas, and
    ''' existing ones are reduced by a confidence factor.
    ''' </summary>
    Public Overrides Sub SetConcrete(ByVal ct As ConcreteMaterial, Optional ByVal SetUserByRck As Boolean = False)
        Dim Rckmpa As Single
        Dim SetBase As Boolean

        ' Rck is stored as the cube strength in the class name divided by 10. For example, C25/30
        ' gives 3. The user type keeps its own Rck and only recomputes values when SetUserByRck is
        ' True. A type not listed leaves SetBase False, so only Gamma1 is set.
        Select Case ct.ConcreteType
            Case ConcreteTypeEnum.C8_10
                ct.Rck = 1
                SetBase = True
            Case ConcreteTypeEnum.C12_15
                ct.Rck = 1.5
                SetBase = True
            Case ConcreteTypeEnum.C16_20
                ct.Rck = 2
                SetBase = True
            Case ConcreteTypeEnum.C20_25
                ct.Rck = 2.5
                SetBase = True
            Case ConcreteTypeEnum.C25_30
                ct.Rck = 3
                SetBase = True
            Case ConcreteTypeEnum.C28_35
                ct.Rck = 3.5
                SetBase = True
            Case ConcreteTypeEnum.C32_40
                ct.Rck = 4
                SetBase = True
            Case ConcreteTypeEnum.C35_45
                ct.Rck = 4.5
                SetBase = True
            Case ConcreteTypeEnum.C40_50
                ct.Rck = 5
                SetBase = True
            Case ConcreteTypeEnum.C45_55
                ct.Rck = 5.5
                SetBase = True
            Case ConcreteTypeEnum.C50_60
                ct.Rck = 6
                SetBase = True
            Case ConcreteTypeEnum.C55_67
                ct.Rck = 6.7
                SetBase = True
            Case ConcreteTypeEnum.C60_75
                ct.Rck = 7.5
                SetBase = True
            Case ConcreteTypeEnum.C70_85
                ct.Rck = 8.5
                SetBase = True
            Case ConcreteTypeEnum.C80_95
                ct.Rck = 9.5
                SetBase = True
            Case ConcreteTypeEnum.C90_105
                ct.Rck = 10.5
                SetBase = True
            Case ConcreteTypeEnum.User
                SetBase = SetUserByRck
        End Select

        'set gamma 
        If ct.NewMaterial Then
            ' Gamma1 is 1.5 for new concrete and for existing concrete flagged
            ' UseGammaForExisting. Otherwise it is 1.
            ct.Gamma1 = 1.5
        Else
            If ct.UseGammaForExisting Then
                ct.Gamma1 = 1.5
            Else
                ct.Gamma1 = 1
            End If
        End If

        ' When SetBase is False, fc, E, fct and the strains keep whatever values they already had.
        If SetBase Then
            'set fc,fct and E 
            If ct.NewMaterial Then
                ' Worked example for C25/30 (Rck 3): Rckmpa = 3.29, fc = 0.85·3·0.83 ≈ 2.117, and
                ' E ≈ 22000·1.429/10 ≈ 3145.
                Rckmpa = 0.83 * ct.Rck + 0.8
                ct.fc = 0.85 * ct.Rck * 0.83 'Rck espresso in daN/ cm^2 (o Kg/cm^2)
                ct.E = 22000 * Rckmpa ^ 0.3 / 10 'diviso per 10 per tornare in N/mm^2
                ct.ni = 0.2
                ' The change of formula happens at Rck 6 (C50/60). Example at Rck 3: 0.83·3·10 =
                ' 24.9, 24.9^(2/3) ≈ 8.53, and fct ≈ 0.21·8.53/10 ≈ 0.179.
                If ct.Rck <= 6 Then
                    ct.fct = (0.7 * 0.3 * (0.83 * ct.Rck * 10) ^ (2 / 3)) / 10
                    ct.epsc0 = 0.002
                    ct.epscu = 0.0035
                Else
                    ' For higher classes the peak strain grows with strength. Example at Rck 7.5:
                    ' 62.25 − 50 = 12.25, 12.25^0.53 ≈ 3.77, and epsc0 ≈ 0.002 + 0.00032 =
                    ' 0.00232.
                    ct.fct = (0.7 * 2.12 * Math.Log(1 + Rckmpa)) / 10
                    ct.epsc0 = 0.002 + 0.000085 * (0.83 * ct.Rck * 10 - 50) ^ 0.53
                    ct.epscu = 0.0026 + 0.035 * ((90 - 0.83 * ct.Rck * 10) / 100) ^ 4
                End If
            Else 'se sono materiali esistenti setto fct diviso per FC secondo tabella 11E.1 
                'v. Tabella 8A.1/8A.2 Appendice capitolo 8
                Rckmpa = 0.83 * ct.Rck
                'setto il fattore di confidenza
                ct.ConfidenceFactor = GetConfidenceFactor(ct.KnowledgeLevel, False, 0)
                'fc e' calcolato da descrizione sottoarticolo 11.2.10.1
                ct.fc = 0.85 * ct.Rck / ct.ConfidenceFactor * 0.83 'Rck espresso in daN/ cm^2 (o Kg/cm^2)
                ' For existing concrete, E is not divided by the confidence factor, and Rckmpa
                ' leaves out the 0.8 offset used for new material. Only fc and fct are reduced.
                ct.E = 22000 * Rckmpa ^ 0.3 / 10 'diviso per 10 per tornare in N/mm^2
                ct.ni = 0.2
                If ct.Rck <= 6 Then
                    ' These match the new-material formulas, divided by the ConfidenceFactor set
                    ' just above.
                    ct.fct = (0.7 * 0.3 * (0.83 * ct.Rck * 10) ^ (2 / 3)) / 10 / ct.ConfidenceFactor
                    ct.epsc0 = 0.002
                    ct.epscu = 0.0035
                Else
                    ct.fct = (0.7 * 2.12 * Math.Log(1 + Rckmpa)) / 10 / ct.ConfidenceFactor
                    ct.epsc0 = 0.002 + 0.000085 * (0.83 * ct.Rck * 10 - 50) ^ 0.53
                    ct.epscu = 0.0026 + 0.035 * ((90 - 0.83 * ct.Rck * 10) / 100) ^ 4
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns True only for 16, which is the position of the localized entry that
    ''' ConcreteClassesToCombo adds last.
    ''' </summary>
    Public Overrides Function UserRckRequired(ByVal concrete_type As Integer) As Boolean
        If concrete_type = 16 Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region

#Region "Steel"

    ''' <summary>
    ''' Reinforced-concrete steel gets four entries, plus two more when old is True. Steel-works
    ''' purpose gets seven grades. Every purpose ends with one localized entry, so the combo holds
    ''' 5, 7 or 8 items.
    ''' </summary>
    Public Overrides Sub SteelClassesToCombo(ByVal cb As System.Windows.Forms.ComboBox, ByVal old As Boolean, ByVal Pupose As SteelMaterial.SteelPurpose)

        cb.Items.Clear()

        If Pupose = SteelMaterial.SteelPurpose.ReinforcedConcrete Then
            cb.Items.Add("B 450 C")
            cb.Items.Add("B 450 A")
            cb.Items.Add(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg097"))
            cb.Items.Add(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg098"))

            ' The two extra entries appear only for old material. GetSteelComboIndex and
            ' GetSteelTypeFromComboIndex apply their shift of 2 so that positions and steel types
            ' still line up when these are missing.
            If old Then
                cb.Items.Add(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg099"))
                cb.Items.Add(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg100"))
            End If
        ElseIf Pupose = SteelMaterial.SteelPurpose.SteelWorks Then
            cb.Items.Add("S 235")
            cb.Items.Add("S 275")
            cb.Items.Add("S 355")
            cb.Items.Add("S 440")
            cb.Items.Add("Fe 360")
            cb.Items.Add("Fe 430")
            cb.Items.Add("Fe 510")
        End If

        cb.Items.Add(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg101"))
    End Sub

    ''' <summary>
    ''' Turns a steel type into its combo position by taking its offset from the first type of its
    ''' purpose, B450C or S235. It returns -1 when the offset falls outside the known range or past
    ''' the items the combo actually holds.
    ''' </summary>
    Public Overrides Function GetSteelComboIndex(ByVal st As SteelMaterial, ByVal cb As System.Windows.Forms.ComboBox) As Integer
        Dim Res As Integer
        Dim shift As Integer

        shift = 0

        If st.NewMaterial Then
            ' For new material the shift of 2 is subtracted from the offset below. This is the
            ' reverse of the +2 that GetSteelTypeFromComboIndex adds to positions above 3.
            If st.SteelType > 3 Then shift = 2 'in this case in the combo there's not the B32B/B44k
        End If


        If st.Purpose = SteelMaterial.SteelPurpose.ReinforcedConcrete Then
            ' Reinforced-concrete offsets 0–6 are accepted. The shift is added to the item count
            ' because the combo is shorter by the two omitted entries.
            If st.SteelType - SteelTypeEnum.B450C >= 0 And st.SteelType - SteelTypeEnum.B450C < 7 Then
                If st.SteelType - SteelTypeEnum.B450C < cb.Items.Count + shift Then
                    Res = st.SteelType - SteelTypeEnum.B450C - shift
                Else
                    Res = -1
                End If
            Else
                Res = -1
            End If

        Else
            ' Steel-works offsets 0–7 are accepted, and no shift applies to this purpose.
            If st.SteelType - SteelTypeEnum.S235 >= 0 And st.SteelType - SteelTypeEnum.S235 < 8 Then
                If st.SteelType - SteelTypeEnum.S235 < cb.Items.Count Then
                    Res = st.SteelType - SteelTypeEnum.S235
                Else
                    Res = -1
                End If
            Else
                Res = -1
            End If

        End If

        Return Res
    End Function

    ''' <summary>
    ''' Reverses GetSteelComboIndex. Example: for new reinforced-concrete steel, position 4 (the
    ''' final localized entry) becomes index 6, so T = B450C + 6.
    ''' </summary>
    Public Overrides Function GetSteelTypeFromComboIndex(ByVal index As Integer, ByVal st As SteelMaterial) As Integer
        Dim T As Integer
        If st.Purpose = SteelMaterial.SteelPurpose.ReinforcedConcrete Then
            If st.NewMaterial And index > 3 Then
                index += 2 'in this case in the combo there's not the B32B/B44k
            End If
            T = SteelTypeEnum.B450C + index
        Else
            T = SteelTypeEnum.S235 + index
        End If
        Return T
    End Function

    ''' <summary>
    ''' Sets fixed steel properties and fyk from the grade, then fy from either the partial factor
    ''' (new) or the confidence factor (existing). Steel types 6 and 107 keep the E, epsu, w, fyk
    ''' and fy they already carry.
    ''' </summary>
    Public Overrides Sub SetSteel(ByVal st As SteelMaterial)
        'Gluing 190219

        'ingegnerizzabile
        If st.SteelType <> 6 And st.SteelType <> 107 Then
            ' Every grade handled here gets the same modulus, ultimate strain and unit weight.
            ' Only fyk differs between grades.
            st.E = 21000
            st.epsu = 0.04
            st.w = 7.85 / 100000

            ' fyk is stored as the nominal grade value divided by 10. For example, S 355 gives
            ' 35.5 and B450C gives 45.
            Select Case st.SteelType
                Case SteelTypeEnum.B450C, SteelTypeEnum.B450A
                    st.fyk = 45
                Case SteelTypeEnum.FeB44k
                    st.fyk = 43
                Case SteelTypeEnum.FeB38k
                    st.fyk = 37.5
                Case SteelTypeEnum.FeB32k
                    st.fyk = 31.5
                Case SteelTypeEnum.FeB22k
                    st.fyk = 21.5
                Case SteelTypeEnum.S235, SteelTypeEnum.Fe360
                    st.fyk = 23.5
                Case SteelTypeEnum.S275, SteelTypeEnum.Fe430
                    st.fyk = 27.5
                Case SteelTypeEnum.S355, SteelTypeEnum.Fe510
                    st.fyk = 35.5
                Case SteelTypeEnum.S450
                    st.fyk = 44
            End Select

        End If

        ' This must run before fy is computed, because the new-material branch divides by the
        ' Gamma set here.
        SetDefaultGammaForSteel(st)

        'GLUING
        If st.NewMaterial Then
            'per materiali nuovi gyk rappresenta il valore caratteristico 
            If st.SteelType <> 6 And st.SteelType <> 107 Then
                ' Example: new B450C for reinforced concrete gives 45 / 1.15 ≈ 39.13.
                st.fy = st.fyk / st.Gamma

            End If
        Else 'per materiali esistenti
            ' Knowledge levels 1, 2 and 3 give confidence factors of 1.35, 1.2 and 1. Any other
            ' level leaves the previous ConfidenceFactor in place.
            Select Case st.KnowledgeLevel
                Case 1
                    st.ConfidenceFactor = 1.35
                Case 2
                    st.ConfidenceFactor = 1.2
                Case 3
                    st.ConfidenceFactor = 1
            End Select

            If st.SteelType <> 6 And st.SteelType <> 107 Then
                ' Existing steel divides by the confidence factor only, and Gamma is not applied
                ' here. Example: FeB38k at level 1 gives 37.5 / 1.35 ≈ 27.78.
                st.fy = st.fyk / st.ConfidenceFactor
            End If

        End If

    End Sub

    ''' <summary>
    ''' Reinforcing steel uses 1.15 and every other purpose uses 1.05. Existing material gets these
    ''' values only when UseGammaForExisting is set, and 1 otherwise.
    ''' </summary>
    Public Overrides Sub SetDefaultGammaForSteel(ByVal st As SteelMaterial)
        If st.NewMaterial Then
            If st.Purpose = SteelMaterial.SteelPurpose.ReinforcedConcrete Then
                st.Gamma = 1.15
            Else
                st.Gamma = 1.05
            End If
        Else
            If st.UseGammaForExisting Then
                If st.Purpose = SteelMaterial.SteelPurpose.ReinforcedConcrete Then
                    st.Gamma = 1.15
                Else
                    st.Gamma = 1.05
                End If
            Else
                st.Gamma = 1

            End If
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Recomputes the shared eta field from the class's csi field and returns it. GetSpectralValue
    ''' and GetSpectralValueForTr read eta, so this must be called after csi changes. The lower
    ''' limit is 0.55.
    ''' </summary>
    Public Function Updateeta() As Single

        ' Example: csi 5 gives √1 = 1, and csi 10 gives √0.667 ≈ 0.816. The 0.55 limit takes over
        ' once 10/(5+csi) drops to 0.3025, which is near csi 28.06.
        Dim value As Single = (10 / (5 + csi)) ^ 0.5
        If value > 0.55 Then
            eta = value
        Else
            eta = 0.55
        End If
        Return eta

    End Function

    ''' <summary>
    ''' Uses the csi argument, which here hides the field of the same name, so the field csi is left
    ''' unchanged. The eta field is still overwritten.
    ''' </summary>
    Public Function Updateeta(ByVal csi As Single) As Single

        Dim value As Single = (10 / (5 + csi)) ^ 0.5
        If value > 0.55 Then
            eta = value
        Else
            eta = 0.55
        End If
        Return eta

    End Function


    Public Overrides Function GetDefaultConcreteType() As Integer
        Return 12
    End Function

    Public Overrides Function GetDefaultSteelType(ByVal purpose As SteelMaterial.SteelPurpose) As Integer
        If purpose = SteelMaterial.SteelPurpose.ReinforcedConcrete Then
            Return SteelTypeEnum.B450C
        Else
            Return 105
        End If
    End Function

    ''' <summary>
    ''' Copies every NTC 2018 setting from R after the base copy. R must be a RegulationITA18, since
    ''' each CType raises InvalidCastException for any other Regulation type.
    ''' </summary>
    Public Overrides Sub CopyFrom(ByVal R As Regulation)
        MyBase.CopyFrom(R)
        Me.NewBuilding = CType(R, RegulationITA18).NewBuilding
        Me.BuildingTypeForDamage = CType(R, RegulationITA18).BuildingTypeForDamage
        Me.Soil = CType(R, RegulationITA18).Soil
        Me.Construction = CType(R, RegulationITA18).Construction
        Me.UseClass = CType(R, RegulationITA18).UseClass
        Me.csi = CType(R, RegulationITA18).csi
        Me.eta = CType(R, RegulationITA18).eta
        Me.TopographicCondition = CType(R, RegulationITA18).TopographicCondition
        Me.Vn = CType(R, RegulationITA18).Vn
        Me.Cu = CType(R, RegulationITA18).Cu
        Me.Vr = CType(R, RegulationITA18).Vr
        Me.St = CType(R, RegulationITA18).St
        Me.ag_475 = CType(R, RegulationITA18).ag_475
        Me.ag_50 = CType(R, RegulationITA18).ag_50
        Me.H = CType(R, RegulationITA18).H
        Me.H_opera = CType(R, RegulationITA18).H_opera

        ' Builds a new collection of new LimitStateDefinition objects bound to this instance's
        ' model, so changing a definition here does not alter R.
        Me.LimitStateDefinitions = New LimitStateDefinitionCollection
        For Each lsd As LimitStateDefinition In CType(R, RegulationITA18).LimitStateDefinitions
            Dim temp As New LimitStateDefinition(Me.model)
            temp.CopyFrom(lsd)
            Me.LimitStateDefinitions.Add(temp)
        Next

        Me.IsPGAAmplified = CType(R, RegulationITA18).IsPGAAmplified
        Me.PGAAmplifier = CType(R, RegulationITA18).PGAAmplifier

        Me.MasonryTypeNTC18 = CType(R, RegulationITA18).MasonryTypeNTC18
    End Sub

    ''' <summary>
    ''' Elastic spectrum ordinate for period T, using the current eta field. NaN or infinite periods
    ''' return 0.
    ''' </summary>
    Protected Overrides Function GetSpectralValue(ByVal T As Single, ByVal lsd As LimitStateDefinition) As Single
        If Single.IsNaN(T) Or Single.IsInfinity(T) Then Return 0

        ' The four branches meet at TB, TC and TD. Example with ag 0.2, S 1.2, eta 1 and F0 2.5: T
        ' = 0 gives 0.24, the plateau gives 0.6, and past TC the value falls as 1/T, then past TD
        ' as 1/T².
        If T < lsd.TB Then
            Return lsd.ag * lsd.S * eta * lsd.F0 * (T / lsd.TB + (1 - T / lsd.TB) / (eta * lsd.F0))
        ElseIf T < lsd.TC Then
            Return lsd.ag * lsd.S * eta * lsd.F0
        ElseIf T < lsd.TD Then
            Return lsd.ag * lsd.S * eta * lsd.F0 * lsd.TC / T
        Else
            Return lsd.ag * lsd.S * eta * lsd.F0 * lsd.TC * lsd.TD / T ^ 2
        End If
    End Function

    ''' <summary>
    ''' Computes the spectrum for a return period Tr through a temporary limit-state definition, and
    ''' passes that definition's ag back through the ByRef argument. Only the temporary object is
    ''' changed, and eta is read as it stands.
    ''' </summary>
    Protected Overrides Function GetSpectralValueForTr(ByVal T As Single, ByVal Tr As Single, ByRef ag As Single) As Single
        If Single.IsNaN(T) Or Single.IsInfinity(T) Then Return 0
        'ATTENZIONE: eta potrebbe essere non aggiornato correttamente: da rivedere
        'per NTC08, csi è in 3muri ed è un valore costante, la frequeza fondamentale dipende solo dalla rigidezza laterale dei maschi
        Dim lsd As LimitStateDefinition = New LimitStateDefinition("SL", 0, 0, Tr, 2.5, 0, 1, model, LimitStateDefinition.OutOfPlaneRoleEnum.DoNotVerify)
        ' The location values for the temporary definition are forced to refresh before the soil
        ' factors below are applied to its ag and F0.
        UpdateLocationSetting(Nothing, Nothing, Nothing, True, lsd) 'con la true forzo l'aggiornamento
        ' Soil types B–E derive Cc from T_c and Ss from F0·ag, then clamp Ss. For example, soil B
        ' with F0 2.5 and ag 0.2 gives 1.4 − 0.2 = 1.2, while ag 0.05 gives 1.35, which is cut to
        ' 1.2. Soil A sets both to 1.
        Select Case Soil
            Case SoilType.A
                lsd.Cc = 1
                lsd.Ss = 1
            Case SoilType.B
                lsd.Cc = 1.1 * lsd.T_c ^ -0.2
                lsd.Ss = 1.4 - 0.4 * lsd.F0 * lsd.ag
                If lsd.Ss < 1 Then lsd.Ss = 1
                If lsd.Ss > 1.2 Then lsd.Ss = 1.2
            Case SoilType.C
                lsd.Cc = 1.05 * lsd.T_c ^ -0.33
                lsd.Ss = 1.7 - 0.6 * lsd.F0 * lsd.ag
                If lsd.Ss < 1 Then lsd.Ss = 1
                If lsd.Ss > 1.5 Then lsd.Ss = 1.5
            Case SoilType.D
                lsd.Cc = 1.25 * lsd.T_c ^ -0.5
                lsd.Ss = 2.4 - 1.5 * lsd.F0 * lsd.ag
                If lsd.Ss < 0.9 Then lsd.Ss = 0.9
                If lsd.Ss > 1.8 Then lsd.Ss = 1.8
            Case SoilType.E
                lsd.Cc = 1.15 * lsd.T_c ^ -0.4
                lsd.Ss = 2 - 1.1 * lsd.F0 * lsd.ag
                If lsd.Ss < 1 Then lsd.Ss = 1
                If lsd.Ss > 1.6 Then lsd.Ss = 1.6
        End Select

        ' UpdateT and UpdateS are called only after Cc and Ss have been assigned, and the TB/TC/TD
        ' and S values they set are the ones the branches below use.
        lsd.UpdateT(Me, 0, 0, 0, 0)
        lsd.UpdateS(Me)

        ' ag is passed back before the spectrum is evaluated, so the caller gets the acceleration
        ' for this Tr whatever branch T selects.
        ag = lsd.ag

        If T < lsd.TB Then
            Return lsd.ag * lsd.S * eta * lsd.F0 * (T / lsd.TB + (1 - T / lsd.TB) / (eta * lsd.F0))
        ElseIf T < lsd.TC Then
            Return lsd.ag * lsd.S * eta * lsd.F0
        ElseIf T < lsd.TD Then
            Return lsd.ag * lsd.S * eta * lsd.F0 * lsd.TC / T
        Else
            Return lsd.ag * lsd.S * eta * lsd.F0 * lsd.TC * lsd.TD / T ^ 2
        End If
    End Function
End Class
