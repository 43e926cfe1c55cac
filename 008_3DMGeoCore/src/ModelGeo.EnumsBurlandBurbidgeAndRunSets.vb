' Extends the geotechnical model with its option enumerations and a Burland and Burbidge
' settlement estimate. It also adds the colouring and reindexing hooks the host framework calls,
' and two run sets that choose which static analyses execute. CedimentoBurlandBurbidge drives the
' estimate: it computes the applied and overburden pressures, has NvettBurlandBurbidge fill two
' per-stratum arrays, and asks HsignificativaBurlandBurbidge for the significant depth. It then
' combines the correction factors, writing each intermediate into the ReportSLE it receives. The
' two run sets differ only in whether unit load combinations are included.
Imports _3DMCore
Imports lang3dm

Partial Public Class ModelGeo
    Inherits ThirdPartyModel
    'Geostruttura costituito a sua volta da dati geotecnici e sismici
    'dati messi in collezioni modificabili da gui specifiche.

    Public Enum ApproccioEnum
        Uno
        Due
        ' Names the report (012) reads; nothing in this part sets them.
        Geo_707853
        Geo_6133
    End Enum

    Public Enum CalcoloCapPortRalsalixEnum
        PaolucciPecker1
        PaolucciPecker2
        CasconeMaugeri
        EC8
        ' Names the report (012) reads; nothing in this part sets them.
        Bustamante_Doix
        Kumbasar_ElSharif
        Richards_Elms_Budhu_Choudury
        Vesic
        ' The seismic bearing-capacity check is not run (002 frmOpzioniGeoSismiche); outside the
        ' 0..3 that the options combo offers.
        DA_NON_ESEGUIRE = -1
    End Enum

    Public Enum CalcoloCedCDEnum
        Schmertmann
        BurlandBurbidge
        ' Names the report (012) reads; nothing in this part sets them.
        Richards_Elms_Budhu_Choudhury
        Whitman_Liao
    End Enum

    Public Enum CalcoloCedCNDEnum
        Edometrico
        SkemptonBjerrum
        PadfieldSharrock
        ' Names the report (012) reads; nothing in this part sets them.
        Richards_Elms_Budhu_Choudhury_e_Newmark
        Richards_Elms_Budhu_Choudhury
        Newmark
    End Enum

    Public Enum MyColorCriteria
        Stratigrafie
        ' The name the layer menu items use: a layer is coloured by the stratigraphy of its
        ' foundations.
        Layer = Stratigrafie
    End Enum

    Public Enum OpzRalsalixEnum
        DomandaCapacita
        Domanda
        Capacita
    End Enum

    ''' <summary>
    ''' The two ultimate states take 0 and 1 while SLE is fixed at 10, so any stored or compared
    ''' value must use these numbers rather than positions.
    ''' </summary>
    Public Enum SLenum
        SLUgeoA
        SLUgeoB
        SLE = 10
    End Enum

    Public Enum TypeSoilEC8Enum
        SabbieDense
        SabbieSciolteSecche
        SabbieSciolteSature
        ArgilleNonSensibili
        ArgilleSensibili
    End Enum

    Public Enum TypeFoundationEnum
        Rigido
        Deformabile
    End Enum

    Public Enum MenuItemID
        ''' <summary>
        ''' Values run 1 to 4 and then jump to 10; the aliases below share these numbers, so code
        ''' comparing a MenuItemID cannot tell an alias from the entry it equals.
        ''' </summary>
        AssegnaStratigrafia = 1
        AssegnaStratigrafiaTutte
        EliminaStratigrafiaTutte
        ColoraInBaseAStratigrafia
        VerificheGeotecniche = 10
        ' Names the data factories (CreateDefaultData/CreateVoidData) and the geotechnics UI use
        ' for the same menu entries.
        ModificaStratigrafiaSingola = AssegnaStratigrafia
        ModificaStratigrafieMultiple = AssegnaStratigrafiaTutte
        AssegnaGeotecnica = AssegnaStratigrafia
        ConfigurazioneFondazione = AssegnaStratigrafiaTutte
        RimuoviDallaFondazione = EliminaStratigrafiaTutte
        ColoraPerLayer = ColoraInBaseAStratigrafia
        Condomini = VerificheGeotecniche
    End Enum

    ''' <summary>
    ''' Fits a least-squares line of Nspt against stratum mid-depth, with p3 the slope and p2 the
    ''' intercept. A slope of zero or more (blow count not falling with depth) returns the table
    ''' interpolated at B plus D. A falling trend returns 2B + D.
    ''' </summary>
    Public Function HsignificativaBurlandBurbidge(ByVal N_() As Single, ByVal B As Single, ByVal D As Single, ByVal Stratigrafia As Stratigrafia) As Single 'spessore significativo in corrispondenza del quale a = 0
        'N_ = numero di colpi 
        'D = profondità di posa del piano di fondazione (m)
        Dim Z, p1, p2, p3, z3, zp, pz, z2 As Single
        Dim NN As Integer
        z3 = 0
        zp = 0
        pz = 0
        z2 = 0
        NN = 0
        For Each sta As Strato In Stratigrafia.Strati
            ' Only Hinf is compared with D, so a stratum that straddles the foundation level is
            ' included as well.
            If sta.Hinf > D Then 'strati compresi tra D e D + 2B
                NN += 1
                p1 = sta.Terreno.Nspt
                z = 0.5 * (sta.Hinf + sta.Hsup)

                z3 += p1
                zp += z
                pz += p1 * z
                z2 += z * z
            End If
        Next
        ' With no stratum below D, numerator and denominator are both zero and the Single division
        ' gives NaN; NaN >= 0 is False, so the result falls back to 2B + D.
        p3 = (NN * pz - z3 * zp) / (NN * z2 - (zp ^ 2))
        p2 = (z3 - p3 * zp) / NN
        If p3 >= 0 Then
            Dim x__() As Single = {200, 300, 500, 1000, 3000, 5000, 10000}
            Dim y__() As Single = {163, 219, 324, 556, 1300, 1986, 3400}
            Return Interpola(x__, y__, B) + D
        Else
            Return 2 * B + D
        End If
    End Function

    ''' <summary>
    ''' Returns 0 when NvettBurlandBurbidge reports failure, and otherwise a positive settlement. rE
    ''' is filled step by step, so after the early return it holds only q and SigmaVo besides
    ''' whatever NvettBurlandBurbidge wrote.
    ''' </summary>
    Public Function CedimentoBurlandBurbidge(ByVal Stratigrafia As Stratigrafia, ByVal B As Single, ByVal L As Single, ByVal D As Single, ByVal Nsd As Single, ByVal Time As Single, ByRef rE As ReportSLE) As Single
        Dim q, _q As Single
        Dim C1 As Single
        Dim C2 As Single
        Dim C3 As Single
        Dim Z As Single
        Dim N_() As Single
        Dim z_() As Single
        Dim Ic, Nav As Single
        Dim Cedimento As Single
        ' Load spread over the B by L footprint; the factor 10000 is divided out again before
        ' storing, so the report keeps the unscaled pressures.
        q = Nsd / (B * L) * 10000
        rE.q = q / 10000
        _q = qfunction(Stratigrafia, B, D, Stratigrafia.FaldaCD, Stratigrafia.ProfonditaFaldaCD) * 10000
        rE.SigmaVo = _q / 10000
        ReDim N_(Stratigrafia.Strati.Count - 1)
        ReDim z_(Stratigrafia.Strati.Count - 1)
        If NvettBurlandBurbidge(z_, N_, Stratigrafia, rE) = False Then
            CedimentoBurlandBurbidge = 0
            Exit Function
        End If
        Z = HsignificativaBurlandBurbidge(z_, B, D, Stratigrafia)
        rE.Zi = Z
        Nav = Interpola(N_, z_, Z)
        rE.Nav = Nav
        ' The compressibility index falls as the average blow count rises: Nav = 10 gives 1.706 /
        ' 25.12, about 0.068.
        Ic = 1.706F / (Nav ^ 1.4)
        rE.Ic = Ic
        ' Shape factor is 1 for a square footing (1.25 / 1.25) and grows with elongation: L/B = 3
        ' gives (3.75 / 3.25)², about 1.33.
        C1 = (1.25 * L / B / (L / B + 0.25)) ^ 2
        rE.C1 = C1
        ' Reduces the settlement when the stratigraphy ends above the significant depth:
        ' MaxProfondita / Z = 0.5 gives 0.5 × 1.5 = 0.75.
        If Stratigrafia.MaxProfondita < Z Then
            C2 = (Stratigrafia.MaxProfondita / Z) * (2 - (Stratigrafia.MaxProfondita / Z))
        Else
            C2 = 1
        End If
        rE.C2 = C2
        Dim m1 As Single = 0.3
        Dim m2 As Single = 0.2
        ' Times below 3 are clamped so the log term is never negative; Time = 30 gives 1.3 + 0.2 *
        ' log10 10 = 1.5.
        C3 = 1 + m1 + (m2 * Math.Log10(Math.Max(Time, 3) / 3))
        rE.C3 = C3
        ' Only the excess of q over two thirds of the overburden pressure produces settlement; B /
        ' 100 enters with exponent 0.7, and the product is then divided by 10.
        Cedimento = C1 * C2 * C3 * ((q - ((2 / 3) * _q)) * ((B / 100) ^ 0.7) * Ic)
        Cedimento /= 10
        ' A negative result, from overburden outweighing the load, is replaced by 1e-8, so a
        ' completed calculation returns a positive value while the failure path returns exactly 0.
        If Cedimento < 0 Then Cedimento = 0.00000001
        Return Cedimento
    End Function

    Public Overrides Function GetDescription() As String
        Return Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg099")
    End Function

    ''' <summary>
    ''' Only Stratigrafie does anything, and Layer matches it because it has the same value; obj
    ''' must be a TDBPlan or the casts throw. A fresh legend gets one entry per stratigraphy, with
    ''' its colour and name, before the plan is told to colour through this model with id.
    ''' </summary>
    Public Sub SetColorCriterion(ByVal id As MyColorCriteria, obj As Object)
        Select Case id
            Case MyColorCriteria.Stratigrafie
                CType(obj, TDBPlan).Legend = New VLegend

                CType(obj, TDBPlan).Legend.SetTitle(Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1094"))

                CType(obj, TDBPlan).VisualizationNotes = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1095")

                For Each s As Stratigrafia In Stratigrafie
                    CType(obj, TDBPlan).Legend.Add(s.MyColor, s.Name)
                Next
                CType(obj, TDBPlan).SetColorCriterion(TDB.ColorCriteria.ThirdParty, Me, id)

        End Select
    End Sub

    ''' <summary>
    ''' Sets each soil's and each stratigraphy's Index to its current position in its collection; a
    ''' collection that is Nothing is skipped.
    ''' </summary>
    Public Overrides Sub ReindexObjects()
        If Terreni IsNot Nothing Then
            For IND As Integer = 0 To Terreni.Count - 1
                Terreni.Item(IND).Index = IND
            Next
        End If
        If Stratigrafie IsNot Nothing Then
            For IND As Integer = 0 To Stratigrafie.Count - 1
                Stratigrafie.Item(IND).Index = IND
            Next
        End If
    End Sub
End Class

Public Class QuickRunSet_Geo1
    Inherits QuickRunSet
    Sub New(ByVal m As Model)
        MyBase.New(m)
    End Sub
    Public Overrides Function ToString() As String
        Return Language.GetFromDictionary("QuickRunSet_Geo1", "QuickRunSet_Geo1_Msg001")
    End Function
    ''' <summary>
    ''' Keeps only non-seismic static analyses whose load combination is SLU, SLUGeo or unit.
    ''' </summary>
    Public Overrides Function BuildAnalysesList() As AnalysisCollection
        Dim aus As New AnalysisCollection
        For Each au As AUStatic In model.Elements.AUStatics
            If au.AUAnalysisType = Analysis.AUAnalysisTypeEnum.NotSeismic Then
                ' Includes the unit combinations as well as the predefined SLU ones.
                If au.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLU Or au.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.Unit Or au.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLUGeo Then
                    aus.Add(au)
                End If
            End If
        Next
        Return aus
    End Function
End Class
Public Class QuickRunSet_Geo2
    Inherits QuickRunSet
    Sub New(ByVal m As Model)
        MyBase.New(m)
    End Sub
    Public Overrides Function ToString() As String
        Return Language.GetFromDictionary("QuickRunSet_Geo2", "QuickRunSet_Geo2_Msg001")
    End Function
    ''' <summary>
    ''' Same selection as QuickRunSet_Geo1 without the unit combinations, so only SLU and SLUGeo
    ''' analyses are run.
    ''' </summary>
    Public Overrides Function BuildAnalysesList() As AnalysisCollection
        Dim aus As New AnalysisCollection
        For Each au As AUStatic In model.Elements.AUStatics
            If au.AUAnalysisType = Analysis.AUAnalysisTypeEnum.NotSeismic Then
                If au.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLU Or au.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLUGeo Then
                    aus.Add(au) 'solo quelle predefinite
                End If
            End If
        Next
        Return aus
    End Function
End Class
