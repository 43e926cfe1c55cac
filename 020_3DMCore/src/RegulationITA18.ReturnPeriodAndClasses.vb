' Supplies the NTC2018 regulation's lookups and seismic-hazard helpers: localized labels for
' construction types and material classes, confidence factors, the masonry reinforcement list with
' its compatibility rules, mortar strengths and the masonry typology table. Its core converts
' between ground acceleration and return period using the ag and TReturn tables (indices 0 to 8)
' plus any enabled limit states with custom spectrum data. Inside a range it interpolates on
' straight log-log segments; below the range it fits a power law, and above it scales in
' proportion. CorrectTReturn and CorrectPGA clamp values to the table ends unless the caller or
' the model ignores the limits. UpdateTr derives each limit state's Tr from Cu, Vn and its
' probability P, clamps it to 30..2475 and then calls UpdateS, so UpdateS always sees the clamped
' value.
Imports Microsoft.DirectX.Direct3D
Imports Microsoft.DirectX
Imports BaseLyr
Imports Res3dm
Imports lang3dm
Partial Public Class RegulationITA18
    Inherits Regulation
#Region "Construction Strings"

    ''' <summary>
    ''' Maps the current Construction value to its localized label; a value outside the three listed
    ''' cases leaves key unassigned, so the function returns Nothing.
    ''' </summary>
    Public Function GetConstructionString() As String
        Dim key As String
        Select Case Construction
            Case ConstructionType.OpereOrdinarie
                key = Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg107")
            Case ConstructionType.GrandiOpere
                key = Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg108")
            Case ConstructionType.OpereProvvisorie
                key = Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg109")
        End Select
        Return key
    End Function

#End Region
    ''' <summary>
    ''' Seeds the model with two steel materials, one for reinforced concrete and one for steel
    ''' works, and one concrete material, each named from the dictionary and bound to this
    ''' regulation instance.
    ''' </summary>
    Public Overrides Sub CreateRegulationData()
        model.Elements.SteelMaterials.Add(New SteelMaterial(Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg128"), model, Me, "", "", _3DMCore.SteelMaterial.SteelPurpose.ReinforcedConcrete))
        model.Elements.SteelMaterials.Add(New SteelMaterial(Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg110"), model, Me, "", "", _3DMCore.SteelMaterial.SteelPurpose.SteelWorks))
        model.Elements.ConcreteMaterials.Add(New ConcreteMaterial(Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg129"), model, Me, "", ""))
    End Sub
#Region "PGA - MCR - VN - CU"

    ''' <summary>
    ''' NTC2018. Fattore di confidenza per livello di conoscenza LC
    ''' </summary>
    Public Overrides Function GetConfidenceFactor(ByVal LC As Integer, Optional FromUC As Boolean = False, Optional value As Single = 0) As Single
        ' Knowledge levels 1, 2 and 3 give 1.35, 1.2 and 1; any other level raises runtime error
        ' 200 through the Error statement instead of returning a value.
        Select Case LC
            Case 1
                Return 1.35
            Case 2
                Return 1.2
            Case 3
                Return 1
            Case Else
                Error 200
        End Select

    End Function
    ''' <summary>
    ''' Replaces the reinforcement collection with a new one holding six entries, so earlier entries
    ''' are discarded. Each entry pairs a localized name with its CCIDEnum code, four integer codes
    ''' and whether it applies to both properties or to strength only.
    ''' </summary>
    Public Shadows Sub SetReinforces()
        Me.Reinforces = New ReinforceCollection
        Me.Reinforces.Add(New Reinforce(Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg111"), "...", Regulation.CCIDEnum.MaltaBuona, 7, 13, 19, 26, Reinforce.ApplyToEnum.Both))
        Me.Reinforces.Add(New Reinforce(Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg112"), "...", Regulation.CCIDEnum.RicorsiListature, 8, 14, 20, 27, Reinforce.ApplyToEnum.Strenght))
        Me.Reinforces.Add(New Reinforce(Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg113"), "...", Regulation.CCIDEnum.ConnessioniTrasversali, 9, 15, 21, 28, Reinforce.ApplyToEnum.Strenght))
        Me.Reinforces.Add(New Reinforce(Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg114"), "...", Regulation.CCIDEnum.IniezioniDiMalta, 10, 16, 22, 29, Reinforce.ApplyToEnum.Both))
        Me.Reinforces.Add(New Reinforce(Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg115"), "...", Regulation.CCIDEnum.IntonacoArmato, 3, 5, 6, 25, Reinforce.ApplyToEnum.Both))
        Me.Reinforces.Add(New Reinforce(Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg116"), "...", Regulation.CCIDEnum.RistilaturaArmata, 33, 34, 35, 36, Reinforce.ApplyToEnum.Both))
    End Sub
    ''' <summary>
    ''' Check Overriding Compatibility inside Reinforce Item
    ''' </summary>
    Public Overrides Function CheckCCCompatibility(ByVal mat As MasonryMaterial, ByVal CCId As Regulation.CCIDEnum,
                                                   Optional ByVal reinforces As OverridingReinforceCollection = Nothing,
            Optional ByRef msg As String = "",
            Optional ByVal ShowSolution As Boolean = False, Optional ByVal PutInErrorStateList As OverridingReinforceCollection = Nothing) As Boolean
        ' Returns True only when the material already carries the companion interventions that a
        ' CCId requires. MaltaBuona needs IniezioniDiMalta, or both RicorsiListature and
        ' ConnessioniTrasversali. RicorsiListature needs MaltaBuona plus ConnessioniTrasversali.
        ' ConnessioniTrasversali needs MaltaBuona plus RicorsiListature, or IntonacoArmato.
        ' RistilaturaArmata needs IntonacoArmato. Any other CCId falls through to False. For
        ' example, a material whose only intervention is IntonacoArmato accepts
        ' ConnessioniTrasversali and RistilaturaArmata but rejects MaltaBuona.
        Select Case CCId
            Case Regulation.CCIDEnum.MaltaBuona
                'NTC 8.7.1
                If mat.GetCC(CCIDEnum.IniezioniDiMalta) Then Return True
                If mat.GetCC(CCIDEnum.RicorsiListature) AndAlso mat.GetCC(CCIDEnum.ConnessioniTrasversali) Then Return True
            Case Regulation.CCIDEnum.RicorsiListature
                'NTC 8.7.1
                If mat.GetCC(CCIDEnum.MaltaBuona) AndAlso mat.GetCC(CCIDEnum.ConnessioniTrasversali) Then Return True
            Case Regulation.CCIDEnum.ConnessioniTrasversali
                'NTC 8.7.1 sezione 8.7.1.3
                'NTC 8.7.1 rimuove la minima dell'intonaco armato
                If mat.GetCC(CCIDEnum.MaltaBuona) AndAlso mat.GetCC(CCIDEnum.RicorsiListature) Then Return True
                If mat.GetCC(CCIDEnum.IntonacoArmato) Then Return True
            Case Regulation.CCIDEnum.RistilaturaArmata
                If mat.GetCC(CCIDEnum.IntonacoArmato) Then Return True
        End Select
        Return False
    End Function

#End Region
#Region "Get Description"

    ''' <summary>
    ''' Returns the standard class label for each enumerated concrete type; User and any unlisted
    ''' value get separate localized texts instead of a fixed label.
    ''' </summary>
    Public Overrides Function GetConcreteClass(ct As ConcreteMaterial) As String
        Select Case ct.ConcreteType
            Case RegulationITA18.ConcreteTypeEnum.C12_15
                Return "C12/15"
            Case RegulationITA18.ConcreteTypeEnum.C16_20
                Return "C16/20"
            Case RegulationITA18.ConcreteTypeEnum.C20_25
                Return "C20/25"
            Case RegulationITA18.ConcreteTypeEnum.C25_30
                Return "C25/30"
            Case RegulationITA18.ConcreteTypeEnum.C28_35
                Return "C28/35"
            Case RegulationITA18.ConcreteTypeEnum.C32_40
                Return "C32/40"
            Case RegulationITA18.ConcreteTypeEnum.C35_45
                Return "C35/45"
            Case RegulationITA18.ConcreteTypeEnum.C40_50
                Return "C40/50"
            Case RegulationITA18.ConcreteTypeEnum.C45_55
                Return "C45/55"
            Case RegulationITA18.ConcreteTypeEnum.C50_60
                Return "C50/60"
            Case RegulationITA18.ConcreteTypeEnum.C55_67
                Return "C55/67"
            Case RegulationITA18.ConcreteTypeEnum.C60_75
                Return "C60/75"
            Case RegulationITA18.ConcreteTypeEnum.C70_85
                Return "C70/85"
            Case RegulationITA18.ConcreteTypeEnum.C8_10
                Return "C8/10"
            Case RegulationITA18.ConcreteTypeEnum.C80_95
                Return "C80/95"
            Case RegulationITA18.ConcreteTypeEnum.C90_105
                Return "C90/105"
            Case RegulationITA18.ConcreteTypeEnum.User
                Return Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg123")
            Case Else
                Return Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg124")
        End Select
    End Function
    ''' <summary>
    ''' Same mapping for steel: reinforcing, structural and older grades return their fixed names.
    ''' The user-defined reinforced-concrete and steel-works types and any unlisted value each get
    ''' their own localized text.
    ''' </summary>
    Public Overrides Function GetSteelClass(ct As SteelMaterial) As String
        Select Case ct.SteelType
            Case RegulationITA18.SteelTypeEnum.B450A
                Return "B450A"
            Case RegulationITA18.SteelTypeEnum.B450C
                Return "B450C"
            Case RegulationITA18.SteelTypeEnum.Fe360
                Return "Fe360"
            Case RegulationITA18.SteelTypeEnum.Fe430
                Return "Fe430"
            Case RegulationITA18.SteelTypeEnum.Fe510
                Return "Fe510"
            Case RegulationITA18.SteelTypeEnum.FeB22k
                Return "FeB22k"
            Case RegulationITA18.SteelTypeEnum.FeB32k
                Return "FeB32k"
            Case RegulationITA18.SteelTypeEnum.FeB38k
                Return "FeB38k"
            Case RegulationITA18.SteelTypeEnum.FeB44k
                Return "FeB44k"
            Case RegulationITA18.SteelTypeEnum.S235
                Return "S235"
            Case RegulationITA18.SteelTypeEnum.S275
                Return "S275"
            Case RegulationITA18.SteelTypeEnum.S355
                Return "S355"
            Case RegulationITA18.SteelTypeEnum.S450
                Return "S450"
            Case RegulationITA18.SteelTypeEnum.UserRC
                Return Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg125")
            Case RegulationITA18.SteelTypeEnum.UserSW
                Return Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg126")
            Case Else
                Return Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg127")
        End Select
    End Function

#End Region
#Region "ag - TReturn"

    ''' <summary>
    ''' NTC2018. Fattore di confidenza per livello di conoscenza LC
    ''' </summary>
    Public Overrides Function GetConfidenceFactor(ByVal LC As Single) As Single
        ' Single-valued overload with the same three factors. A level other than exactly 1, 2 or
        ' 3, such as 2.5, matches no branch, and the function returns 0, the default for Single.
        If LC = 1 Then
            Return 1.35
        ElseIf LC = 2 Then
            Return 1.2
        ElseIf LC = 3 Then
            Return 1
        End If
    End Function

    Public Function Reset()
        last_lat = -1
        last_lon = -1
    End Function
    ''' <summary>
    ''' Converts a ground acceleration into a return period. When enabled limit states carry custom
    ''' spectrum data, their points replace the built-in table; otherwise the ag/TReturn table is
    ''' used directly.
    ''' </summary>
    Public Overrides Function ComputeTReturn(ByVal _ag As Single, Optional ByVal Ignore_T30_Limit As Boolean = False, Optional ByVal Ignore_T2475_Limit As Boolean = False) As Single
        ' At or beyond either table end the result is pinned to that end's return period unless
        ' the matching Ignore flag is set; only with a flag set do the extrapolation branches
        ' below run for out-of-range values.
        If _ag <= ag(0) AndAlso Not Ignore_T30_Limit Then
            Return TReturn(0)
        End If
        If _ag >= ag(8) AndAlso Not Ignore_T2475_Limit Then
            Return TReturn(8)
        End If
        Dim T1, T2, ag1, ag2, LogTret As Single
        Dim TrList, agList As New List(Of Single)
        'guarda se ha definito SLU personalizzati, apre il recupero della Tr estesa
        Dim BuiltUserSLU As Boolean = False
        ' Collects one (Tr, ag) point from each enabled limit state that uses custom spectrum
        ' data; a single such state is enough to switch to the custom branch.
        For Each lsd1 As LimitStateDefinition In LimitStateDefinitions
            If lsd1.Enabled AndAlso lsd1.UseSpectrumData(Regulation.RegulationType.baseclass) Then
                TrList.Add(lsd1.Tr)
                agList.Add(lsd1.ag)
                BuiltUserSLU = True
            End If
        Next
        If BuiltUserSLU Then
            'associa anche gli slu di default
            If TrList.Count < 3 Then
                For Each lsd1 As LimitStateDefinition In LimitStateDefinitions
                    If lsd1.Enabled AndAlso lsd1.UseSpectrumData(Regulation.RegulationType.baseclass) Then
                        TrList.Add(lsd1.CapacityTret)
                        agList.Add(lsd1.Capacity_ag)
                    End If
                Next
            End If
            'se non ci sono almeno 3 SLU attivati in range imposta anche Tr=30 e Tr=2475
            If TrList.Count < 3 Then
                If agList.Min > ag(0) Then
                    TrList.Add(TReturn(0))
                    agList.Add(ag(0))
                ElseIf agList.Max < ag(8) Then
                    TrList.Add(TReturn(8))
                    agList.Add(ag(8))
                End If
            End If
            ' The two lists are sorted independently, so each Tr stays paired with its ag only
            ' while a larger return period always comes with a larger acceleration.
            TrList.Sort()
            agList.Sort()
            'se _ag è minore dei punti indicanti espande a sinistra
            If _ag < agList.First Then
                Return ComputeLogRegressionTr(_ag, TrList.ToArray, agList.ToArray)
            ElseIf _ag > agList.Last Then
                ' Above the largest point, Tr scales linearly with ag: last point 2475 at 0.3 with
                ' _ag 0.36 gives 2475*0.36/0.3 = 2970.
                Return TrList.Last * _ag / agList.Last
            Else
                'compute loglog regression
                For i = 1 To TrList.Count - 1
                    If _ag < agList(i) Then
                        ag1 = agList(i - 1)
                        ag2 = agList(i)
                        T1 = TrList(i - 1)
                        T2 = TrList(i)
                        ' Straight line in log-log space between the bracketing points. With
                        ' ag1=0.1, T1=100, ag2=0.2, T2=400 and _ag=0.1414,
                        ' log10(_ag/ag1)/log10(ag2/ag1) is 0.5, so LogTret = 2 + 0.5*log10(4) =
                        ' 2.301 and Tr is about 200.
                        LogTret = Math.Log10(T1) + Math.Log10(_ag / ag1) * Math.Log10(T2 / T1) * Math.Log10(ag2 / ag1) ^ (-1)
                        Return 10 ^ LogTret
                    End If
                Next
            End If
        Else
            'NON CI SONO SLU CUSTOM
            If _ag < ag(0) Then
                'IMPLEMENTO ESTESA SOTTO 30 ANNI
                Return ComputeLogRegressionTr(_ag, TReturn, ag)
            ElseIf _ag > ag(8) Then
                ' Above the table the last return period is scaled by the ratio of accelerations,
                ' the same rule as in the custom branch.
                Return TReturn(8) * _ag / ag(8)
            End If
            'ho almeno un valore in mezzo
            For i = 1 To 8
                If _ag < ag(i) Then
                    'compute Log Log REgression
                    ag1 = ag(i - 1)
                    ag2 = ag(i)
                    T1 = TReturn(i - 1)
                    T2 = TReturn(i)
                    LogTret = Math.Log10(T1) + Math.Log10(_ag / ag1) * Math.Log10(T2 / T1) * Math.Log10(ag2 / ag1) ^ (-1)
                    Return 10 ^ LogTret
                End If
            Next
        End If
        'at this point return TReturn(8)=2475 years
        Return TReturn(8)
    End Function
    ''' <summary>
    ''' Fits ag = m*Tr^k to each of the pairs (0,1), (1,2) and (2,0), averages the three slopes and
    ''' the three factors, then inverts to Tr = (ag/m)^(1/k). It reads only the first three entries
    ''' of each array, so both need at least three, with distinct positive Tr and positive ag. For
    ''' points Tr 100, 400 and 1600 with ag 0.1, 0.2 and 0.4, every pair gives k=0.5 and m=0.01, so
    ''' _ag=0.05 returns (5)^2 = 25.
    ''' </summary>
    Public Function ComputeLogRegressionTr(_ag As Single, TrList() As Single, agList() As Single) As Single
        Dim k(2), m(2), dt(2) As Single
        For i = 0 To 2
            Dim j As Integer = If(i < 2, i + 1, 0)
            dt(i) = Math.Log10(TrList(i) / TrList(j))
            k(i) = Math.Log10(agList(i) / agList(j)) / dt(i)
            ' Intercept of the pair's line in log space, log m = (log agj*log Tri - log agi*log
            ' Trj)/(log Tri - log Trj), raised back to a linear factor.
            m(i) = 10 ^ ((Math.Log10(agList(j)) * Math.Log10(TrList(i)) - Math.Log10(agList(i)) * Math.Log10(TrList(j))) / dt(i))
        Next
        Dim AvK = (k(0) + k(1) + k(2)) / 3
        Dim AvM = (m(0) + m(1) + m(2)) / 3

        Return (_ag / AvM) ^ (1 / AvK)
    End Function
    ''' <summary>
    ''' Incapsula vincoli da rispettare secondo norma per T_return.
    ''' </summary>
    Public Overrides Sub CorrectTReturn(ByRef Tr As Single, ByVal ag As Single, ByVal Ignore_T30_Limit As Boolean, ByVal Ignore_T2475_Limit As Boolean)
        ' Overwrites Tr only when ag reaches a table end and the matching limit is not ignored;
        ' any Tr for an ag strictly inside the table is left as the caller passed it.
        If ag <= Me.ag(0) AndAlso Not Ignore_T30_Limit Then
            Tr = TReturn(0)
        End If
        If ag >= Me.ag(8) AndAlso Not Ignore_T2475_Limit Then
            Tr = TReturn(8)
        End If

    End Sub

    ''' <summary>
    ''' --------NTC2018 / OPCM 3274------
    ''' Raccomanda il suo utilizzo per diagrammi in PGA ma non nell'analisi a spettro di risposta.
    ''' 2009 (pendici, interpolazione loglog). Il rapporto tra ag/pga è costante 
    ''' (Ho riscontrato una leggera riduzione di questo rapporto al crescere periodo di ritorno).
    ''' Consente di usare le Tr nelle analisi pushover. Uso indiretto consigliato:
    ''' pga_desiderata-->Tr_pga_desiderata-->ag_Tr_pga_desiderata-->Tr_SLC-->ag_SLU
    ''' </summary>
    Public Overrides Sub CorrectPGA(ByRef pga As Single, Optional ByRef Tr_pga As Single = 10)
        ' For a return period between 0 and 10, the pga is moved along the log-log line through
        ' (Tr_pga, pga) and (TReturn(0), ag(0)) to its value at 10 years, and Tr_pga becomes 10.
        ' With Tr_pga=5, pga=0.02 and a first table point of 30 years at 0.05, the exponent is
        ' log10(2.5)*log10(2)/log10(6) = 0.154, so pga becomes about 0.0285.
        If Tr_pga < 10 AndAlso Tr_pga > 0 Then
            pga = 10 ^ (Math.Log10(pga) + Math.Log10(ag(0) / pga) * Math.Log10(10 / Tr_pga) / Math.Log10(TReturn(0) / Tr_pga))
            Tr_pga = 10
        ElseIf Not model.IgnoreTrLimit Then
            ' Otherwise a pga below ag(0) is raised to ag(0), but only when its return period is
            ' exactly the first table period.
            If pga < ag(0) AndAlso Tr_pga = TReturn(0) Then pga = ag(0)
        End If
        ' The upper cap at ag(8) applies after either branch, including a value just extrapolated
        ' to 10 years, unless the model ignores Tr limits.
        If Not model.IgnoreTrLimit Then
            If pga > ag(8) Then pga = ag(8)
        End If


    End Sub
    ''' <summary>
    ''' Corrects each acceleration with its own return period. With the default of 30 the
    ''' extrapolation branch is skipped unless the caller passes a period below 10.
    ''' </summary>
    Public Overrides Sub CorrectPGA2(ByRef pga1 As Single, ByRef pga2 As Single, Optional ByRef Tr_pga1 As Single = 30, Optional ByRef Tr_pga2 As Single = 30)
        CorrectPGA(pga1, Tr_pga1)
        CorrectPGA(pga2, Tr_pga2)
    End Sub

    Public Overrides Function GetReference_ag() As Single
        Return ag_475
    End Function

#End Region
#Region "Mortar classification"
    ''' <summary>
    ''' Return mortar strength (Mpa). In NTC-2008-2018, fm(N/mm²). Italian table.C8.7.4.
    ''' </summary>
    ''' <param name="mt"></param>
    ''' <param name="scale">Parametro per scalare di uscita, ad esempio consente di ottenre l'output in KPa con scale=1000</param>
    Public Overrides Function mortar_strength(mt As MasonryMaterial, Optional ByVal scale As Single = 1) As Single
        ' Every value, the declared strength of class 5 too, is multiplied by scale, so class 3
        ' with scale 1000 gives 1500.
        Select Case mt.MortarClass
            ' A MortarClass outside 0 to 5 matches no case, and the function returns 0, the
            ' default for Single.
            Case 0
                Return 0.25 * scale 'NTC 8.7.1
            Case 1
                Return 0.5 * scale 'NTC 8.7.1
            Case 2
                Return 1 * scale
            Case 3
                Return 1.5 * scale
            Case 4
                Return 2 * scale
            Case 5
                Return mt.MortarDeclaredStrength * scale 'Senza campionamento
        End Select
    End Function


#End Region
#Region "Update LimitStateDefinitions"
    ''' <summary>
    ''' Definitions driven by custom spectrum data are left untouched, as are names other than the
    ''' four listed, which pass through the Select unchanged.
    ''' </summary>
    Public Sub ResetLimitStateDefinition(ByVal lsd As LimitStateDefinition, ByVal model As Model)
        If lsd.UseSpectrumData(Regulation.RegulationType.baseclass) Then Exit Sub
        Select Case lsd.Name
            Case "SLO"
                lsd.Sett("SLO", 0, 81, 0, 2.5, 0, 1, model, LimitStateDefinition.OutOfPlaneRoleEnum.DoNotVerify)
            Case "SLD"
                lsd.Sett("SLD", 0, 63, 0, 2.5, 0, 2, model, LimitStateDefinition.OutOfPlaneRoleEnum.SLD)
            Case "SLV"
                lsd.Sett("SLV", 0, 10, 0, 2.5, 0, 3, model, LimitStateDefinition.OutOfPlaneRoleEnum.SLV)
            Case "SLC"
                lsd.Sett("SLC", 0, 5, 0, 2.5, 0, 4, model, LimitStateDefinition.OutOfPlaneRoleEnum.DoNotVerify)
        End Select
    End Sub
    Public Sub UpdateTr()
        For i = 0 To LimitStateDefinitions.Count - 1
            If LimitStateDefinitions.LimitStateDefinitionCollection(i).UseSpectrumData(Regulation.RegulationType.baseclass) Then Continue For
            ' Return period for a probability P percent of exceedance over the reference period
            ' Cu*Vn. With Cu=1 and Vn=50, P=10 gives -50/ln(0.9) = 474.6 and P=81 gives 30.1. P=0
            ' yields negative infinity and P=100 yields zero; the clamp below turns both into 30.
            LimitStateDefinitions.LimitStateDefinitionCollection(i).Tr = -Cu * Vn / Math.Log(1 - LimitStateDefinitions.LimitStateDefinitionCollection(i).P / 100)
            If LimitStateDefinitions.LimitStateDefinitionCollection(i).Tr < 30 Then
                LimitStateDefinitions.LimitStateDefinitionCollection(i).Tr = 30
            End If
            If LimitStateDefinitions.LimitStateDefinitionCollection(i).Tr > 2475 Then
                LimitStateDefinitions.LimitStateDefinitionCollection(i).Tr = 2475
            End If
            ' Called after clamping, so whatever UpdateS derives for the definition uses the final
            ' Tr.
            LimitStateDefinitions.LimitStateDefinitionCollection(i).UpdateS(Me)
        Next
    End Sub
    ''' <summary>
    ''' Single-definition form of the loop above, with the same formula and the same 30..2475 clamp.
    ''' </summary>
    Public Sub UpdateTr(ByVal lsd As LimitStateDefinition)
        ' This overload recomputes only definitions that do not use spectrum data.
        If Not lsd.UseSpectrumData(Regulation.RegulationType.baseclass) Then
            lsd.Tr = -Cu * Vn / Math.Log(1 - lsd.P / 100)
            'Limits Coded in Normativa:
            If lsd.Tr < 30 Then lsd.Tr = 30
            If lsd.Tr > 2475 Then lsd.Tr = 2475
            lsd.UpdateS(Me)
        End If
    End Sub
    ''' <summary>
    ''' Refreshes every definition, including those with custom spectrum data, which UpdateTr skips;
    ''' Tr is not recomputed here.
    ''' </summary>
    Public Sub UpdateS()
        For i = 0 To LimitStateDefinitions.Count - 1
            LimitStateDefinitions.LimitStateDefinitionCollection(i).UpdateS(Me)
        Next
    End Sub
#End Region
#Region "setMasonryTypology"

    Public Overrides Sub SetName()
        Me.Name = Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg001") & Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg002") & " (NTC2018)"
        Me.ShortName = "NTC2018"
    End Sub
    ''' <summary>
    ''' Builds the twelve masonry typologies. Each one takes a localized name and description from
    ''' consecutive dictionary keys, an image and sizes, the device, and a fixed row of numeric
    ''' parameters, with rows 4 to 7 passing two extra trailing values.
    ''' </summary>
    Private Sub SetMasomnryTypology(ByVal device As Device)
        Me.MasonryTypologies = New MasonryTypologyCollection
        Dim str(11, 1) As String
        Dim i, j As Integer
        'Italian Typologies
        For i = 0 To 11
            ' j advances by two per row so that each row takes its own key pair: row 0 reads
            ' Msg014 and Msg015, and row 11 reads Msg036 and Msg037.
            str(i, 0) = Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg0" & (j + 14).ToString)
            str(i, 1) = Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg0" & (j + 15).ToString)
            j += 2
        Next

        ' Rows are added in the same order as the str indices, so a typology's position in the
        ' collection matches the dictionary pair it was named from.
        Me.MasonryTypologies.Add(New RegITA18_MasonryTypology(str(0, 0), str(0, 1), img1, 150, 150, device, 69, 105, 23, 35, 0.1, 0.2, 0.0018, 0.0032, 0.000019, 1.5, 1.3, 1.5, 2, 2.5, 1.6, 3.5, 1.5, TipoMuroDalterenEnum.PietrameDisordinato))
        Me.MasonryTypologies.Add(New RegITA18_MasonryTypology(str(1, 0), str(1, 1), img2, 150, 150, device, 102, 144, 34, 48, 0.2, 0.2, 0.0035, 0.0051, 0.00002, 1.4, 1.2, 1.5, 1.7, 2, 1.5, 3, 1.5, TipoMuroDalterenEnum.Fibrene))
        Me.MasonryTypologies.Add(New RegITA18_MasonryTypology(str(2, 0), str(2, 1), img3, 450, 450, device, 150, 198, 50, 66, 0.26, 0.38, 0.0056, 0.0074, 0.000021, 1.3, 1.1, 1.3, 1.5, 1.5, 1.4, 2.4, 1.05, TipoMuroDalterenEnum.Nessuno))
        Me.MasonryTypologies.Add(New RegITA18_MasonryTypology(str(3, 0), str(3, 1), img9, 150, 150, device, 90, 126, 30, 42, 0.14, 0.22, 0.0028, 0.0042, 0.000016, 1.5, 1.2, 1.3, 1.4, 1.7, 1.1, 2, 1.05, TipoMuroDalterenEnum.Nessuno))
        Me.MasonryTypologies.Add(New RegITA18_MasonryTypology(str(4, 0), str(4, 1), img9, 150, 150, device, 120, 162, 40, 50, 0.2, 0.32, 0.004, 0.008, 0.000016, 1.6, -1, 1.2, 1.2, 1.5, 1.2, 1.8, 1.05, TipoMuroDalterenEnum.Nessuno, 0.01, 0.019))
        Me.MasonryTypologies.Add(New RegITA18_MasonryTypology(str(5, 0), str(5, 1), img5, 150, 150, device, 240, 330, 80, 110, 0.58, 0.82, 0.009, 0.012, 0.000022, 1.2, -1, 1.2, 1.2, 1.2, -1, 1.4, 1.05, TipoMuroDalterenEnum.BuonaTessitura, 0.018, 0.028))
        Me.MasonryTypologies.Add(New RegITA18_MasonryTypology(str(6, 0), str(6, 1), img6, 160, 160, device, 120, 180, 40, 60, 0.26, 0.43, 0.005, 0.013, 0.000018, 1.28, -1, 1.3, 1.2, 1.5, 1.2, 1.8, 1.05, TipoMuroDalterenEnum.BuonaTessitura, 0.013, 0.027)) 'Sull'atlante è indicata buona tessitura
        Me.MasonryTypologies.Add(New RegITA18_MasonryTypology(str(7, 0), str(7, 1), img8, 160, 160, device, 350, 560, 87.5, 140, 0.5, 0.8, 0.008, 0.017, 0.000015, 1.2, -1, -1, -1, 1.3, -1, 1.3, 1, TipoMuroDalterenEnum.BuonaTessitura, 0.02, 0.036))
        Me.MasonryTypologies.Add(New RegITA18_MasonryTypology(str(8, 0), str(8, 1), img10, 160, 160, device, 360, 540, 108, 162, 0.4, 0.6, 0.03, 0.04, 0.000012, -1, -1, -1, -1, -1, -1, 1, -1, TipoMuroDalterenEnum.BuonaTessitura))
        Me.MasonryTypologies.Add(New RegITA18_MasonryTypology(str(9, 0), str(9, 1), img10, 160, 160, device, 270, 360, 81, 108, 0.3, 0.4, 0.01, 0.013, 0.000011, -1, -1, -1, -1, -1, -1, 1, -1, TipoMuroDalterenEnum.BuonaTessitura))
        Me.MasonryTypologies.Add(New RegITA18_MasonryTypology(str(10, 0), str(10, 1), img7, 150, 150, device, 120, 160, 30, 40, 0.15, 0.2, 0.0095, 0.0125, 0.000012, -1, -1, -1, -1, -1, -1, 1, -1, TipoMuroDalterenEnum.BuonaTessitura))
        Me.MasonryTypologies.Add(New RegITA18_MasonryTypology(str(11, 0), str(11, 1), img7, 150, 150, device, 240, 352, 60, 88, 0.3, 0.44, 0.018, 0.024, 0.000014, -1, -1, -1, -1, -1, -1, 1, -1, TipoMuroDalterenEnum.BuonaTessitura))
    End Sub

#End Region

End Class
