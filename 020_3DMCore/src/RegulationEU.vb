' Supplies the EU regulation to the model: material catalogues and strength formulas, floor-load
' types, load destinations with their combination factors, limit states named DL, SD and NC, and
' one national annex picked from ten built at construction. The constructor adds these lists in a
' fixed order. UpdateDictionary, the index tables in ChangeToLoad and ChangeTo all depend on that
' order. The return-period and PGA routines read the limit states by position 0, 1 and 2.
' SerializeBuildingData and inSerializeBuildingData exchange the same tagged fields, and ChangeTo
' moves loads and materials to an Italian regulation through fixed index maps.
Imports System.IO
Imports BaseLyr
Imports BaseLyr.BaseMain
Imports lang3dm
Imports ThemeManagementUI

''' <summary>
''' LimitStateDefinitions, MasonryTypologies, FLAreaItemTypes, RegDestinations, WindType and the
''' model reference are not declared in this class. It fills them in its constructor and set-up
''' overrides, and other members read them by position.
''' </summary>
Public Class RegulationEU
    Inherits Regulation
    ''' <summary>
    ''' Tag bytes that come before each field in the building-data stream. inSerializeBuildingData
    ''' dispatches on them, so a tag must keep its number for streams already written with it, and
    ''' no two tags may share a value.
    ''' </summary>
    Private Const BFILE_NEWBUILDING As Byte = 1
    Private Const BFILE_SOIL As Byte = 2
    ''' <summary>
    ''' Like BFILE_REGIONE, BFILE_REGIONNAME and BFILE_COMUNE, this tag is never written by
    ''' SerializeBuildingData and has no case in inSerializeBuildingData, so a stream that carries
    ''' it reaches Error 200.
    ''' </summary>
    Private Const BFILE_TYPEFORDAMAGE As Byte = 3
    Private Const BFILE_CSI As Byte = 4
    Private Const BFILE_ETA As Byte = 5
    Private Const BFILE_CONSTRUCTION As Byte = 6
    Private Const BFILE_USECLASS As Byte = 7
    Private Const BFILE_TOPOGRAPHICCONDITION As Byte = 8
    Private Const BFILE_VN As Byte = 9
    Private Const BFILE_CU As Byte = 10
    Private Const BFILE_VR As Byte = 11
    Private Const BFILE_ST As Byte = 12
    ''' <summary>
    ''' The PGA tags pair with fixed fields in both directions: PGA10 with ag_SD, PGA2 with ag_NC
    ''' and PGA20 with ag_DL. Changing only one side would load each value into the wrong limit
    ''' state.
    ''' </summary>
    Private Const BFILE_PGA10 As Byte = 13
    Private Const BFILE_MANUALZONATION As Byte = 14
    Private Const BFILE_REGIONE As Byte = 15
    Private Const BFILE_REGIONNAME As Byte = 16
    Private Const BFILE_COMUNE As Byte = 17
    Private Const BFILE_LATITUDINE As Byte = 18
    Private Const BFILE_LONGITUDINE As Byte = 19
    Private Const BFILE_H As Byte = 20
    Private Const BFILE_HOPERA As Byte = 21
    Private Const BFILE_LIMITSTATES As Byte = 22
    Private Const BFILE_NAME As Byte = 23
    Private Const BFILE_SHORTNAME As Byte = 24
    Private Const BFILE_DESCRIPTION As Byte = 25
    Private Const BFILE_PGA2 As Byte = 26
    Private Const BFILE_PGA20 As Byte = 27
    Private Const BFILE_SPECTRUMTYPE As Byte = 28
    Private Const BFILE_CONSEQUENCESCLASS As Byte = 29
    ''' <summary>
    ''' In the stream this tag is followed at once by the selected annex's own data. The reader can
    ''' parse that data only after it has picked the annex from the country value.
    ''' </summary>
    Private Const BFILE_Country As Byte = 30
    Private Const BFILE_ImportanceFactor As Byte = 31


    Public Enum ImportanceFactorType
        I = 0
        II = 1
        III = 2
        IV = 3
        V = 4
    End Enum
    ''' <summary>
    ''' Il tipo di suolo.
    ''' </summary>
    Public Enum SoilType
        A = 0
        B = 1
        C = 2
        D = 3
        E = 4
        S1 = 5
        S2 = 6
    End Enum

    ''' <summary>
    ''' Il tipo di opera.
    ''' </summary>
    Public Enum ConstructionType
        OpereProvvisorie = 0
        OpereOrdinarie = 1
        GrandiOpere = 2
    End Enum
    ''' <summary>
    ''' Like SoilType, TopographicConditionType and UseClassType go into the file as integers, so
    ''' reordering their members would change what stored values mean.
    ''' </summary>
    Public Enum TopographicConditionType
        T1 = 0
        T2 = 1
        T3 = 2
        T4 = 3
    End Enum
    Public Enum UseClassType
        I = 0
        II = 1
        III = 2
        IV = 3
    End Enum
    ''' <summary>
    ''' Lista dei possibili paesi.
    ''' </summary>
    Public Enum CountryEnum
        ''' <summary>
        ''' A member's value is not its position in NADs. The constructor adds the annexes in the
        ''' order EU, IT, HR, PT, ES, GR, UK, FR, CH, DE, so PT (value 1) sits at position 3. For
        ''' this reason annexes are found by short name.
        ''' </summary>
        EU = 0
        PT = 1
        IT = 2
        HR = 3
        ES = 4
        GR = 5
        UK = 6
        FR = 7
        CH = 8
        DE = 9

        ''' <summary>
        ''' Last has the same value 9 as DE, so a loop from EU to Last visits each country once;
        ''' Last is not an extra country.
        ''' </summary>
        Last = 9
    End Enum
    ''' <summary>
    ''' Display name for each country. EU, IT, HR and PT come from the language dictionary, the
    ''' other six are fixed English strings, and a value outside the listed members falls through
    ''' the Select and returns Nothing.
    ''' </summary>
    Public Shared Function GetCountry(Country As CountryEnum) As String
        Select Case Country
            Case CountryEnum.EU
                Return Language.GetFromDictionary("RegulationEU", "CEN_Default")
            Case CountryEnum.IT
                Return Language.GetFromDictionary("RegulationEU", "Italy")
            Case CountryEnum.HR
                Return Language.GetFromDictionary("RegulationEU", "Croatia")
            Case CountryEnum.PT
                Return Language.GetFromDictionary("RegulationEU", "Portugal")
            Case CountryEnum.ES
                Return "Spain"
            Case CountryEnum.GR
                Return "Greece"
            Case CountryEnum.UK
                Return "United Kingdom"
            Case CountryEnum.FR
                Return "France"
            Case CountryEnum.CH
                Return "Switzerland"
            Case CountryEnum.DE
                Return "Germany"
        End Select
    End Function
    ''' <summary>
    ''' Returns the member name, such as "IT". The constructor passes the same text when building
    ''' each annex, and FindNAD compares against it.
    ''' </summary>
    Public Shared Function GetCountryShortName(Country As CountryEnum) As String
        Return Country.ToString
    End Function
    ''' <summary>
    ''' Steps run in this order: defaults, then the three limit states, then textures and masonry
    ''' typologies (only when a device is given), then destinations, load types and reinforcements,
    ''' and last the national annexes. The first annex supplies the reference acceleration from
    ''' which ag_NC, ag_SD and ag_DL are set.
    ''' </summary>
    Public Sub New(ByVal m As Model, ByVal device As Microsoft.DirectX.Direct3D.Device)
        MyBase.New(m)
        Soil = SoilType.A
        Construction = ConstructionType.OpereOrdinarie
        UseClass = UseClassType.I
        TopographicCondition = TopographicConditionType.T1


        ManualZonation = False
        ImportanceFactor = ImportanceFactorType.I
        Importance = 1
        Country = CountryEnum.EU
        St = 1
        ' Nine entries each, indices 0 to 8.
        ag = New Single(8) {}
        f0 = New Single(8) {}
        tc = New Single(8) {}
        ' csi starts at 5, but eta is derived from csi only in Updateeta, which this constructor
        ' does not call. eta therefore stays at 0 until Updateeta runs, and GetSpectralValue uses
        ' whatever eta holds.
        csi = 5.0


        ' SetName assigns these same two texts again, so both places must use the same dictionary
        ' keys.
        Name = Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg001")
        ShortName = Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg002")
        ' Position matters here. UpdateLocationSetting, CorrectTReturn, CorrectPGA, ComputeTReturn
        ' and ComputeLogRegressionTr read index 0 as DL, 1 as SD and 2 as NC. The auto-setting
        ' routines match the names "DL", "SD" and "NC" exactly.
        LimitStateDefinitions = New LimitStateDefinitionCollection
        LimitStateDefinitions.Add(New LimitStateDefinition("DL", 0.0, 20, 225, 2.5, 0.0, 1, model, LimitStateDefinition.OutOfPlaneRoleEnum.SLD))
        LimitStateDefinitions.Add(New LimitStateDefinition("SD", 0.0, 10, 475, 2.5, 0.0, 2, model, LimitStateDefinition.OutOfPlaneRoleEnum.SLV))
        LimitStateDefinitions.Add(New LimitStateDefinition("NC", 0.0, 2, 2475, 2.5, 0.0, 3, model, LimitStateDefinition.OutOfPlaneRoleEnum.DoNotVerify))

        Soil = SoilType.A
        Construction = ConstructionType.OpereOrdinarie
        UseClass = UseClassType.II
        TopographicCondition = TopographicConditionType.T1

        SpectrumType = 1

        ' Two sets of partial factors, suffixed _Str and _Geo, each with a _fav_ counterpart.
        ' Neither serialization method in this class writes or reads them, so after a file load
        ' they keep the values set here unless the base class restores them.
        GammaVariable_Str = 1.5
        GammaPermanentStructural_Str = 1.35
        GammaPermanentNonStructural_Str = 1.35
        GammaPermanentNonStructuralDefined_Str = 1.35
        GammaVariable_fav_Str = 0.0
        GammaPermanentStructural_fav_Str = 1
        GammaPermanentNonStructural_fav_Str = 1
        GammaPermanentNonStructuralDefined_fav_Str = 1

        GammaVariable_Geo = 1.3
        GammaPermanentStructural_Geo = 1.0
        GammaPermanentNonStructural_Geo = 1.0
        GammaPermanentNonStructuralDefined_Geo = 1.0
        GammaVariable_fav_Geo = 1.3
        GammaPermanentStructural_fav_Geo = 0.0
        GammaPermanentNonStructural_fav_Geo = 0.0
        GammaPermanentNonStructuralDefined_fav_Geo = 0.0
        ' Without a Direct3D device, no textures are loaded and MasonryTypologies is not assigned
        ' here. UpdateDictionary walks that list, so it depends on this branch having run.
        If device IsNot Nothing Then
            ' Counts texture files that failed to load, including the tex_bradetix check. Its
            ' final value decides which warning is shown below.
            Dim texversion As Integer = 0
            Dim tex_1 As Bitmap, tex_2 As Bitmap, tex_3 As Bitmap, tex_4 As Bitmap, tex_5 As Bitmap, tex_6 As Bitmap, tex_7 As Bitmap, tex_8 As Bitmap, tex_9 As Bitmap, tex_10 As Bitmap
            Try
                ' Each texture is first read from the textures folder under ApplicationDataFolder.
                ' On any exception the error is logged and counted, and the built-in concrete
                ' texture is used instead, so a missing image does not stop construction.
                tex_1 = New Bitmap(ApplicationDataFolder & "res\textures\tex_1.jpg")
            Catch ex As Exception
                Logger.Log(ex)
                texversion += 1
                tex_1 = My.Resources.Resources.tex_concrete
            End Try
            Try
                tex_2 = New Bitmap(ApplicationDataFolder & "res\textures\tex_2.jpg")
            Catch ex As Exception
                Logger.Log(ex)
                texversion += 1
                tex_2 = My.Resources.Resources.tex_concrete
            End Try
            Try
                tex_3 = New Bitmap(ApplicationDataFolder & "res\textures\tex_3.jpg")
            Catch ex As Exception
                Logger.Log(ex)
                texversion += 1
                tex_3 = My.Resources.Resources.tex_concrete
            End Try
            Try
                tex_4 = New Bitmap(ApplicationDataFolder & "res\textures\tex_4.jpg")
            Catch ex As Exception
                Logger.Log(ex)
                texversion += 1
                tex_4 = My.Resources.Resources.tex_concrete
            End Try
            Try
                tex_5 = New Bitmap(ApplicationDataFolder & "res\textures\tex_5.jpg")
            Catch ex As Exception
                Logger.Log(ex)
                texversion += 1
                tex_5 = My.Resources.Resources.tex_concrete
            End Try
            Try
                tex_6 = New Bitmap(ApplicationDataFolder & "res\textures\tex_6.jpg")
            Catch ex As Exception
                Logger.Log(ex)
                texversion += 1
                tex_6 = My.Resources.Resources.tex_concrete
            End Try
            Try
                tex_7 = New Bitmap(ApplicationDataFolder & "res\textures\tex_7.jpg")
            Catch ex As Exception
                Logger.Log(ex)
                texversion += 1
                tex_7 = My.Resources.Resources.tex_concrete
            End Try
            Try
                ' From here the file names are descriptive rather than numbered. A failure still
                ' falls back to the same built-in concrete texture and adds one to the count.
                tex_8 = New Bitmap(ApplicationDataFolder & "res\textures\tex_mattoni_semipieni.jpg")
            Catch ex As Exception
                Logger.Log(ex)
                texversion += 1
                tex_8 = My.Resources.Resources.tex_concrete
            End Try
            Try
                tex_9 = New Bitmap(ApplicationDataFolder & "res\textures\tex_conci_pietra_tenera.jpg")
            Catch ex As Exception
                Logger.Log(ex)
                texversion += 1
                tex_9 = My.Resources.Resources.tex_concrete
            End Try
            Try
                tex_10 = New Bitmap(ApplicationDataFolder & "res\textures\tex_forati.jpg")
            Catch ex As Exception
                Logger.Log(ex)
                texversion += 1
                tex_10 = My.Resources.Resources.tex_concrete
            End Try
            Try
                ' This bitmap is only checked for whether it loads and is disposed at once; its
                ' result affects nothing but the failure count.
                Dim tex_11 As Bitmap = New Bitmap(ApplicationDataFolder & "res\textures\tex_bradetix.bmp")
                tex_11.Dispose()
            Catch ex As Exception
                Logger.Log(ex)
                texversion += 1
                Dim tex_11 As Bitmap = My.Resources.Resources.tex_concrete
                tex_11.Dispose()
            End Try
            tex_4.Dispose()
            tex_7.Dispose()
            tex_8.Dispose()
            tex_10.Dispose()
            ' With exactly one failure a fixed message is shown. With more, the second message
            ' also receives the count, so three missing files pass 3. With none, no message
            ' appears.
            If texversion = 1 Then
                ShowMessage.CustomBoxMsgs("RegulationITA08_textureserr1", MsgBoxStyle.Exclamation, "3DMacro")
            ElseIf texversion > 1 Then
                ShowMessage.CustomBoxMsgs("RegulationITA08_textureserr2", MsgBoxStyle.Exclamation, "3DMacro", texversion)
            End If
            ' The six typologies get positions 0 to 5 in this order, using textures 1, 2, 3, 9, 5
            ' and 6. UpdateDictionary assigns texts by walking them in this order, and ChangeTo
            ' swaps a material's typology for the target regulation's typology at the same Index.
            MasonryTypologies = New MasonryTypologyCollection
            'Manca il dimensionamento compiuto secondo EC6 (dimensioni e giunti).
            MasonryTypologies.Add(New RegEU_MasonryTypology(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg014"), Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg015"), tex_1, 150, 150, device, 69, 105, 23, 35, 0.1, 0.18, 0.002, 0.0032, 0.000019, 1.5, -1, 1.3, 1.5, 0.9, 2.0, 2.5, 1.0, BaseLyr.TipoMuroDalterenEnum.GeneralDalteRen))
            MasonryTypologies.Add(New RegEU_MasonryTypology(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg016"), "CaSiO3", tex_2, 150, 150, device, 102, 144, 34, 48, 0.2, 0.3, 0.0035, 0.0051, 0.00002, 1.4, 1.2, 1.2, 1.5, 0.8, 1.7, 2.0, 1.0, BaseLyr.TipoMuroDalterenEnum.GeneralDalteRen))
            MasonryTypologies.Add(New RegEU_MasonryTypology(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg017"), Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg018"), tex_3, 450, 450, device, 150, 198, 50, 66, 0.26, 0.38, 0.0056, 0.0074, 0.000021, 1.3, -1, 1.1, 1.3, 0.8, 1.5, 1.5, 1.0, BaseLyr.TipoMuroDalterenEnum.GeneralDalteRen))
            MasonryTypologies.Add(New RegEU_MasonryTypology(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg019"), Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg020"), tex_9, 150, 150, device, 90, 126, 30, 42, 0.14, 0.24, 0.0028, 0.0042, 0.000016, 1.5, 1.5, -1, 1.5, 0.9, 1.7, 2.0, 1.0, BaseLyr.TipoMuroDalterenEnum.GeneralDalteRen))
            MasonryTypologies.Add(New RegEU_MasonryTypology(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg021"), Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg022"), tex_5, 150, 150, device, 240, 320, 78, 64, 0.6, 0.8, 0.009, 0.012, 0.000022, 1.2, 1.2, -1, 1.2, 0.7, 1.2, 1.2, 1.0, BaseLyr.TipoMuroDalterenEnum.GeneralDalteRen))
            MasonryTypologies.Add(New RegEU_MasonryTypology(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg023"), Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg024"), tex_6, 160, 160, device, 120, 180, 40, 60, 0.24, 0.4, 0.006, 0.0092, 0.000018, 1.5, 1.5, -1, 1.3, 0.7, 1.5, 1.5, 1.0, BaseLyr.TipoMuroDalterenEnum.GeneralDalteRen))
        End If

        ' SetDestinations and SetLoadTypes each call the base version first and then replace the
        ' list with the EU set. The order in which they add items fixes the indices used by
        ' UpdateDictionary and ChangeToLoad.
        SetDestinations()
        SetLoadTypes()
        SetReinforces()


        ' Ten annexes, one per country, each given its display name and its enum name. NAD starts
        ' as the EU annex at position 0, and inSerializeBuildingData later replaces it with the
        ' stored country's annex from this same list.
        NADs = New List(Of NationalAnnex)
        NADs.Add(New NationalAnnex(model, GetCountry(CountryEnum.EU), CountryEnum.EU.ToString, Me))
        NADs.Add(New NationalAnnex(model, GetCountry(CountryEnum.IT), CountryEnum.IT.ToString, Me))
        NADs.Add(New NationalAnnex(model, GetCountry(CountryEnum.HR), CountryEnum.HR.ToString, Me))
        NADs.Add(New NationalAnnex(model, GetCountry(CountryEnum.PT), CountryEnum.PT.ToString, Me))
        NADs.Add(New NationalAnnex(model, GetCountry(CountryEnum.ES), CountryEnum.ES.ToString, Me))
        NADs.Add(New NationalAnnex(model, GetCountry(CountryEnum.GR), CountryEnum.GR.ToString, Me))
        NADs.Add(New NationalAnnex(model, GetCountry(CountryEnum.UK), CountryEnum.UK.ToString, Me))
        NADs.Add(New NationalAnnex(model, GetCountry(CountryEnum.FR), CountryEnum.FR.ToString, Me))
        NADs.Add(New NationalAnnex(model, GetCountry(CountryEnum.CH), CountryEnum.CH.ToString, Me))
        NADs.Add(New NationalAnnex(model, GetCountry(CountryEnum.DE), CountryEnum.DE.ToString, Me))
        NAD = NADs(0)

        ' The three values come from a single reference value. If Compute_ag_r returned 0.2, ag_NC
        ' would be 0.4, ag_SD 0.2 and ag_DL 0.1. These raw values are scaled by Importance only in
        ' UpdateLocationSetting.
        ag_NC = NAD.Compute_ag_r() * 2
        ag_SD = NAD.Compute_ag_r()
        ag_DL = NAD.Compute_ag_r() / 2

    End Sub
    ''' <summary>
    ''' Reapplies dictionary texts to items that already exist by walking them in creation order and
    ''' pairing each with a message number. The numbers must stay in step with the constructor,
    ''' SetLoadTypes and SetDestinations, because nothing checks the pairing.
    ''' </summary>
    Public Overrides Sub UpdateDictionary()
        Const module_name As String = "RegulationEU"
        ' Trace for the six typologies: the first takes description 14 and brief 15, and the
        ' second takes description 16. idx then reaches 17, so the skip applies. The rest take
        ' 17/18, 19/20, 21/22 and 23/24, which matches Msg014 to Msg024 in the constructor.
        Dim idx As Integer = 14
        For Each mt As MasonryTypology In MasonryTypologies
            mt.Description = GetFromDictionary(module_name, idx) : idx += 1
            ' The second typology's brief is a fixed formula, not a dictionary text.
            If idx = 17 Then Continue For
            mt.Brief = GetFromDictionary(module_name, idx) : idx += 1
        Next
        ' Load types take every second number from 25. The twenty non-wind types get 25, 27 and so
        ' on up to 63, matching the description keys Msg025 to Msg063 in SetLoadTypes; only
        ' Description is reassigned.
        idx = 25
        For Each tp As LoadItemType In FLAreaItemTypes
            ' The wind type uses text 73; every other type has two texts, the first being the description.
            If tp Is WindType Then
                tp.Description = GetFromDictionary(module_name, 73)
                Continue For
            End If
            tp.Description = GetFromDictionary(module_name, idx) : idx += 2
        Next
        ' SetDestinations takes texts 73 to 76 out of order.
        Dim destTexts As Integer() = {65, 66, 67, 68, 69, 70, 71, 72, 74, 76, 75, 73, 77}
        idx = 0
        ' Each destination takes one entry in creation order. The array holds 13 numbers to match
        ' the 13 destinations SetDestinations builds, so adding a destination without a new entry
        ' would index past the array.
        For Each rd As RegDestination In RegDestinations
            rd.Description = GetFromDictionary(module_name, destTexts(idx)) : idx += 1
        Next
    End Sub

#Region "Base Class"
    ''' <summary>
    ''' ChangeTo reads the target regulation's value of this to choose its branch, and returns True
    ''' with no changes when the target is also EU.
    ''' </summary>
    Public Overrides Function Type() As RegulationType
        Return RegulationType.EU
    End Function

    ''' <summary>
    ''' Does nothing when a single definition _lsd is passed. Otherwise it writes ag for DL, SD and
    ''' NC by position, each multiplied by Importance: with Importance 1.2 and ag_SD 0.2, SD gets
    ''' 0.24. lData is not read.
    ''' </summary>
    Public Overrides Sub UpdateLocationSetting(Optional lData As LocationData = Nothing, Optional LimitStatesLocked As Boolean? = Nothing, Optional bkBuildingStructure As Model.BuildingStructureType? = Nothing, Optional bkExistingBuilding As Boolean = True, Optional _lsd As LimitStateDefinition = Nothing)
        If _lsd IsNot Nothing Then Exit Sub
        LimitStateDefinitions(0).ag = ag_DL * Importance
        LimitStateDefinitions(1).ag = ag_SD * Importance
        LimitStateDefinitions(2).ag = ag_NC * Importance

        '' UPDATE LSD con OPZIONE
        For i As Integer = 0 To LimitStateDefinitions.Count - 1
            UpdateLimitStateDefinition(LimitStateDefinitions(i), LimitStatesLocked, bkBuildingStructure, bkExistingBuilding)
        Next


    End Sub

    ''' <summary>
    ''' Builds 21 load types in a fixed order. ChangeToLoad maps types by their position in this
    ''' list, and UpdateDictionary re-labels them in the same order. Every type gets the same 1, 1,
    ''' 1, 1.0 combination.
    ''' </summary>
    Public Overrides Sub SetLoadTypes()
        MyBase.SetLoadTypes()
        FLAreaItemTypes = New LoadItemTypeCollection
        Dim lt As LoadItemType
        ' Positions 0 and 1 hold the Own and PermanentStructural types. ChangeToLoad never remaps
        ' these two, because its type tables apply only to an Index greater than 1.
        lt = New LoadItemType(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg025"), Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg026"), LoadItemType.ItemSpecEnum.Own, False, Nothing, False)
        FLAreaItemTypes.Add(lt)
        SetLoadCombination(lt, 1, 1, 1, 1.0)
        lt = New LoadItemType(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg027"), Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg028"), LoadItemType.ItemSpecEnum.PermanentStructural, False, Nothing, False)
        FLAreaItemTypes.Add(lt)
        SetLoadCombination(lt, 1, 1, 1, 1.0)
        ' The eighteen Variable types from here fill positions 2 to 19. The type tables in
        ' ChangeToLoad are keyed on these positions, so inserting a type here would shift every
        ' mapping after it.
        lt = New LoadItemType(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg029"), Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg030"), LoadItemType.ItemSpecEnum.Variable, True, 0.0002, False)
        FLAreaItemTypes.Add(lt)
        SetLoadCombination(lt, 1, 1, 1, 1.0)
        lt = New LoadItemType(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg031"), Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg032"), LoadItemType.ItemSpecEnum.Variable, True, 0.0004, False)
        FLAreaItemTypes.Add(lt)
        SetLoadCombination(lt, 1, 1, 1, 1.0)
        lt = New LoadItemType(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg033"), Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg034"), LoadItemType.ItemSpecEnum.Variable, True, 0.0004, False)
        FLAreaItemTypes.Add(lt)
        SetLoadCombination(lt, 1, 1, 1, 1.0)
        lt = New LoadItemType(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg035"), Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg036"), LoadItemType.ItemSpecEnum.Variable, True, 0.0003, False)
        FLAreaItemTypes.Add(lt)
        SetLoadCombination(lt, 1, 1, 1, 1.0)
        lt = New LoadItemType(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg037"), Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg038"), LoadItemType.ItemSpecEnum.Variable, True, 0.0003, False)
        FLAreaItemTypes.Add(lt)
        SetLoadCombination(lt, 1, 1, 1, 1.0)
        lt = New LoadItemType(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg039"), Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg040"), LoadItemType.ItemSpecEnum.Variable, True, 0.0004, False)
        FLAreaItemTypes.Add(lt)
        SetLoadCombination(lt, 1, 1, 1, 1.0)
        lt = New LoadItemType(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg041"), Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg042"), LoadItemType.ItemSpecEnum.Variable, True, 0.0005, False)
        FLAreaItemTypes.Add(lt)
        SetLoadCombination(lt, 1, 1, 1, 1.0)
        lt = New LoadItemType(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg043"), Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg044"), LoadItemType.ItemSpecEnum.Variable, True, 0.0005, False)
        FLAreaItemTypes.Add(lt)
        SetLoadCombination(lt, 1, 1, 1, 1.0)
        lt = New LoadItemType(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg045"), Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg046"), LoadItemType.ItemSpecEnum.Variable, True, 0.00075, False)
        FLAreaItemTypes.Add(lt)
        SetLoadCombination(lt, 1, 1, 1, 1.0)
        lt = New LoadItemType(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg047"), Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg048"), LoadItemType.ItemSpecEnum.Variable, True, 0.0005, False)
        FLAreaItemTypes.Add(lt)
        SetLoadCombination(lt, 1, 1, 1, 1.0)
        lt = New LoadItemType(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg049"), Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg050"), LoadItemType.ItemSpecEnum.Variable, True, 0.0005, False)
        FLAreaItemTypes.Add(lt)
        SetLoadCombination(lt, 1, 1, 1, 1.0)
        lt = New LoadItemType(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg051"), Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg052"), LoadItemType.ItemSpecEnum.Variable, True, 0.00075, False)
        FLAreaItemTypes.Add(lt)
        SetLoadCombination(lt, 1, 1, 1, 1.0)
        lt = New LoadItemType(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg053"), Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg054"), LoadItemType.ItemSpecEnum.Variable, True, Nothing, False)
        FLAreaItemTypes.Add(lt)
        SetLoadCombination(lt, 1, 1, 1, 1.0)
        lt = New LoadItemType(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg055"), Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg056"), LoadItemType.ItemSpecEnum.Variable, True, 0.00025)
        FLAreaItemTypes.Add(lt)
        SetLoadCombination(lt, 1, 1, 1, 1.0)
        lt = New LoadItemType(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg057"), Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg058"), LoadItemType.ItemSpecEnum.Variable, True, 0.0005)
        FLAreaItemTypes.Add(lt)
        SetLoadCombination(lt, 1, 1, 1, 1.0)
        lt = New LoadItemType(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg059"), Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg060"), LoadItemType.ItemSpecEnum.Variable, True, 0.00004)
        FLAreaItemTypes.Add(lt)
        SetLoadCombination(lt, 1, 1, 1, 1.0)
        lt = New LoadItemType(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg061"), Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg062"), LoadItemType.ItemSpecEnum.Variable, False, 0.0)
        FLAreaItemTypes.Add(lt)
        SetLoadCombination(lt, 1, 1, 1, 1.0)
        lt = New LoadItemType(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg063"), Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg064"), LoadItemType.ItemSpecEnum.Variable, True, 0.0)
        FLAreaItemTypes.Add(lt)
        SetLoadCombination(lt, 1, 1, 1, 1.0)
        ' The wind-pressure type is added last, so it sits at position 20, the index ChangeToLoad
        ' tests for wind items. It is also kept in WindType, which UpdateDictionary uses to
        ' recognise it by reference.
        lt = New LoadItemType(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg073"), Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg073"), LoadItemType.ItemSpecEnum.WindPressure, False, 0.0)
        WindType = lt

        FLAreaItemTypes.Add(lt)
        SetLoadCombination(lt, 1, 1, 1, 1.0)
    End Sub
    ''' <summary>
    ''' Builds 13 destinations at positions 0 to 12, and each takes RegDestinations.Count as its
    ''' index when created. The four numbers passed to each RegEU_LoadCombinationRule follow the
    ''' order that SetLoadCombination names psi0, psi1, psi2 and phi.
    ''' </summary>
    Public Overrides Sub SetDestinations()
        MyBase.SetDestinations()
        RegDestinations = New RegDestinationCollection
        Dim dest As RegDestination

        dest = New RegDestination(Me, Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg065"), RegDestinations.Count, New RegEU_LoadCombinationRule(0.7, 0.5, 0.3, 1))
        RegDestinations.Add(dest)
        dest = New RegDestination(Me, Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg066"), RegDestinations.Count, New RegEU_LoadCombinationRule(0.7, 0.5, 0.3, 1))
        RegDestinations.Add(dest)
        dest = New RegDestination(Me, Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg067"), RegDestinations.Count, New RegEU_LoadCombinationRule(0.7, 0.7, 0.6, 1))
        RegDestinations.Add(dest)
        dest = New RegDestination(Me, Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg068"), RegDestinations.Count, New RegEU_LoadCombinationRule(0.7, 0.7, 0.6, 1))
        RegDestinations.Add(dest)
        dest = New RegDestination(Me, Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg069"), RegDestinations.Count, New RegEU_LoadCombinationRule(1, 0.9, 0.8, 1))
        RegDestinations.Add(dest)
        dest = New RegDestination(Me, Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg070"), RegDestinations.Count, New RegEU_LoadCombinationRule(0.7, 0.7, 0.6, 1))
        RegDestinations.Add(dest)
        dest = New RegDestination(Me, Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg071"), RegDestinations.Count, New RegEU_LoadCombinationRule(0.7, 0.5, 0.3, 1))
        RegDestinations.Add(dest)
        dest = New RegDestination(Me, Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg072"), RegDestinations.Count, New RegEU_LoadCombinationRule(0.0, 0.0, 0.0, 1))
        RegDestinations.Add(dest)
        ' Positions 8, 9 and 10 use messages 74, 76 and 75 in that order, and position 11 uses 73,
        ' the text also used by the wind load type. UpdateDictionary's destTexts array repeats
        ' exactly this order.
        dest = New RegDestination(Me, Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg074"), RegDestinations.Count, New RegEU_LoadCombinationRule(0.7, 0.5, 0.2, 1))
        RegDestinations.Add(dest)
        dest = New RegDestination(Me, Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg076"), RegDestinations.Count, New RegEU_LoadCombinationRule(0.7, 0.5, 0.2, 1.0))
        RegDestinations.Add(dest)
        dest = New RegDestination(Me, Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg075"), RegDestinations.Count, New RegEU_LoadCombinationRule(0.5, 0.2, 0.0, 1.0))
        RegDestinations.Add(dest)

        dest = New RegDestination(Me, Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg073"), RegDestinations.Count, New RegEU_LoadCombinationRule(0.6, 0.2, 0.0, 1.0))
        RegDestinations.Add(dest)

        dest = New RegDestination(Me, Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg077"), RegDestinations.Count, New RegEU_LoadCombinationRule(0.6, 0.5, 0.0, 1.0))
        RegDestinations.Add(dest)


    End Sub
    ''' <summary>
    ''' A new rule with psi0, psi1, psi2 and phi all set to 1, the same values SetLoadTypes gives
    ''' every load type.
    ''' </summary>
    Public Overrides Function GetNewLoadCombination() As LoadCombinationRule
        Return New RegEU_LoadCombinationRule(1, 1, 1, 1)
    End Function
    ''' <summary>
    ''' Each call creates its own rule object, so no two load types share a combination instance.
    ''' </summary>
    Public Sub SetLoadCombination(ByVal itemtype As LoadItemType, ByVal psi0 As Single, ByVal psi1 As Single, ByVal psi2 As Single, ByVal phi As Single)
        Dim comb As RegEU_LoadCombinationRule = New RegEU_LoadCombinationRule(psi0, psi1, psi2, phi)
        itemtype.SetCombination(comb)
    End Sub
    ''' <summary>
    ''' Writes one bracketed block of tagged fields. The reader does not depend on field order,
    ''' except that the limit-state count must come just before the definitions and the country just
    ''' before the annex data.
    ''' </summary>
    Public Overrides Sub SerializeBuildingData(nfile As FileStream)
        FileUtilities.BDataFileBracketAdd(nfile)

        FileUtilities.BinaryWrite(nfile, BFILE_NEWBUILDING, NewBuilding)
        FileUtilities.BinaryWrite(nfile, BFILE_SOIL, Soil)
        FileUtilities.BinaryWrite(nfile, BFILE_CSI, csi)
        FileUtilities.BinaryWrite(nfile, BFILE_ETA, eta)
        FileUtilities.BinaryWrite(nfile, BFILE_CONSTRUCTION, Construction)
        FileUtilities.BinaryWrite(nfile, BFILE_USECLASS, UseClass)
        FileUtilities.BinaryWrite(nfile, BFILE_TOPOGRAPHICCONDITION, TopographicCondition)
        FileUtilities.BinaryWrite(nfile, BFILE_VN, Vn)
        FileUtilities.BinaryWrite(nfile, BFILE_CU, Cu)
        FileUtilities.BinaryWrite(nfile, BFILE_VR, Vr)
        FileUtilities.BinaryWrite(nfile, BFILE_ST, St)
        FileUtilities.BinaryWrite(nfile, BFILE_PGA10, ag_SD)
        FileUtilities.BinaryWrite(nfile, BFILE_PGA2, ag_NC)
        FileUtilities.BinaryWrite(nfile, BFILE_PGA20, ag_DL)
        FileUtilities.BinaryWrite(nfile, BFILE_SPECTRUMTYPE, SpectrumType)
        FileUtilities.BinaryWrite(nfile, BFILE_MANUALZONATION, ManualZonation)
        FileUtilities.BinaryWrite(nfile, BFILE_LATITUDINE, latitudine)
        FileUtilities.BinaryWrite(nfile, BFILE_LONGITUDINE, longitudine)
        FileUtilities.BinaryWrite(nfile, BFILE_H, H)
        FileUtilities.BinaryWrite(nfile, BFILE_HOPERA, H_opera)
        ' Writes the count, and then each definition's own data follows without a tag of its own.
        ' The reader uses the count to know how many definitions to rebuild.
        FileUtilities.BinaryWrite(nfile, BFILE_LIMITSTATES, LimitStateDefinitions.Count)
        For Each lsd As LimitStateDefinition In LimitStateDefinitions
            lsd.Serialize(nfile)
        Next
        FileUtilities.BinaryWrite(nfile, BFILE_NAME, Name)
        FileUtilities.BinaryWrite(nfile, BFILE_SHORTNAME, ShortName)
        ' ConnectedRegulations is stored under the DESCRIPTION tag, and the reader puts it back
        ' into the same field.
        FileUtilities.BinaryWrite(nfile, BFILE_DESCRIPTION, ConnectedRegulations)
        FileUtilities.BinaryWrite(nfile, BFILE_CONSEQUENCESCLASS, ConsequencesClass)

        FileUtilities.BinaryWrite(nfile, BFILE_Country, Country)
        ' The active annex writes its own data straight after the country tag, which is the
        ' position where the reader expects it.
        NAD.Serialize(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_ImportanceFactor, ImportanceFactor)

        ' Closes the bracket opened at the start, which gives the reader the end code that stops
        ' its loop.
        FileUtilities.BDataFileBracketClose(nfile)
    End Sub
    ''' <summary>
    ''' Reads tagged fields in any order until the end-bracket code. Each known tag overwrites its
    ''' field. An unknown tag raises Error 200, and tags that are absent leave the current values as
    ''' they are.
    ''' </summary>
    Public Overrides Sub inSerializeBuildingData(nfile As FileStream)
        FileUtilities.BFileCheckAdd(nfile)

        Dim icode As Byte
        Do While True
            icode = BinRead.GetCode(nfile)
            Select Case icode
                Case BFILE_NEWBUILDING
                    NewBuilding = BinRead.GetBoolean(nfile)
                Case BFILE_SOIL
                    Soil = BinRead.GetInteger(nfile)
                Case BFILE_CSI
                    csi = BinRead.GetSingle(nfile)
                Case BFILE_ETA
                    eta = BinRead.GetSingle(nfile)
                Case BFILE_CONSTRUCTION
                    Construction = BinRead.GetInteger(nfile)
                Case BFILE_USECLASS
                    UseClass = BinRead.GetInteger(nfile)
                Case BFILE_TOPOGRAPHICCONDITION
                    TopographicCondition = BinRead.GetInteger(nfile)
                Case BFILE_VN
                    Vn = BinRead.GetInteger(nfile)
                Case BFILE_CU
                    Cu = BinRead.GetSingle(nfile)
                Case BFILE_VR
                    Vr = BinRead.GetSingle(nfile)
                Case BFILE_ST
                    St = BinRead.GetSingle(nfile)
                Case BFILE_PGA10
                    ag_SD = BinRead.GetSingle(nfile)
                Case BFILE_PGA2
                    ag_NC = BinRead.GetSingle(nfile)
                Case BFILE_PGA20
                    ag_DL = BinRead.GetSingle(nfile)
                Case BFILE_SPECTRUMTYPE
                    SpectrumType = BinRead.GetInteger(nfile)
                Case BFILE_MANUALZONATION
                    ManualZonation = BinRead.GetBoolean(nfile)
                Case BFILE_LATITUDINE
                    latitudine = BinRead.GetSingle(nfile)
                Case BFILE_LONGITUDINE
                    longitudine = BinRead.GetSingle(nfile)
                Case BFILE_H
                    H = BinRead.GetSingle(nfile)
                Case BFILE_HOPERA
                    H_opera = BinRead.GetSingle(nfile)
                Case BFILE_LIMITSTATES
                    ' Replaces the whole collection with fresh definitions built on this model and
                    ' passes each one its 1-based position. Other members read positions 0 to 2
                    ' directly, so a stream with fewer than three definitions leaves those reads
                    ' out of range.
                    Dim n0 = BinRead.GetInteger(nfile)
                    LimitStateDefinitions = New LimitStateDefinitionCollection

                    Dim lsd As LimitStateDefinition
                    For i0 = 1 To n0
                        lsd = New LimitStateDefinition(model)
                        lsd.inSerialize(nfile, i0)
                        LimitStateDefinitions.Add(lsd)
                    Next
                Case BFILE_NAME
                    Name = BinRead.GetString(nfile)
                Case BFILE_SHORTNAME
                    ShortName = BinRead.GetString(nfile)
                Case BFILE_DESCRIPTION
                    ConnectedRegulations = BinRead.GetString(nfile)
                Case BFILE_CONSEQUENCESCLASS
                    ConsequencesClass = BinRead.GetInteger(nfile)

                Case BFILE_Country
                    ' Looks up the annex whose short name equals the country's enum name and lets
                    ' that shared NADs entry read its own data. If no annex matches, Find returns
                    ' Nothing and the InSerialize call that follows fails.
                    Country = BinRead.GetInteger(nfile)
                    'find NAD
                    NAD = NADs.Find(AddressOf FindNAD)
                    NAD.InSerialize(nfile)

                Case BFILE_ImportanceFactor
                    ImportanceFactor = BinRead.GetInteger(nfile)
                ' After the end-bracket code, one more code is read and discarded before the loop
                ' ends.
                Case BinRead.FILECODE_ENDBRACKET
                    BinRead.GetCode(nfile)
                    Exit Do
                Case Else
                    ' The VB Error statement raises run-time error 200 here, which stops the read
                    ' at the first tag this reader does not know.
                    Error 200
            End Select
        Loop

    End Sub
    ''' <summary>
    ''' Predicate for NADs.Find. obj is typed Object, so ShortName is resolved late-bound, and it
    ''' matches the current Country's enum name.
    ''' </summary>
    Private Function FindNAD(obj As Object) As Boolean
        If obj.ShortName = GetCountryShortName(Country) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Update the advanced parameters of a masonry material according with the regulation.
    ''' </summary>
    ''' <param name="mt"></param>
    Public Overrides Sub SetNewMasonry(ByVal mt As MasonryMaterial, Optional ByVal label1 As RichLabel = Nothing, Optional ByVal label2 As RichLabel = Nothing)
        ' The error state is cleared in every case. When AllowAdvanced is set nothing else runs,
        ' so values the user entered are kept.
        mt.ErrorState = MasonryMaterial.MasonryErrorState.None
        If Not mt.AllowAdvanced Then
            ' EuroCode 6 - pag. 74
            Dim mortarStrength As Single = mortar_strength(mt)
            Dim m_min As Single = mt.fvk0 ' Hp. used for min yields stress.
            Dim m_max As Single = 0.0F ' Value not used into calculations...
            ' JointInterrupted scales mt.K linearly from half to full. At 0.4 the factor is 0.5 +
            ' 0/1.2 = 0.5, and at 1.0 it is 0.5 + 0.6/1.2 = 1.0.
            Dim K As Single = mt.K * (0.5 + ((mt.JointInterrupted - 0.4) / 1.2))
            Dim fvk As Single

            ' The strengths are multiplied by 10 before the power law and the result is divided by
            ' 10. Example: K 0.55, fbk 1.0 and mortar M10 (strength 1.0) give 0.55 × 10^0.7 ×
            ' 10^0.3 / 10 = 0.55.
            If mt.MortarType = MasonryMaterial.MortarTypeEnum.Ordinary Or mt.MortarType = MasonryMaterial.MortarTypeEnum.Light Then
                mt.fbkOrtho = K * (mt.fbk * 10.0) ^ 0.7 * (mortarStrength * 10.0) ^ 0.3 / 10.0
                If label1 IsNot Nothing Then label1.RichText = "= Kfb^0.7"
                If label2 IsNot Nothing Then label2.Visible = True
            ElseIf mt.MortarType = MasonryMaterial.MortarTypeEnum.Slim Then
                If label2 IsNot Nothing Then label2.Visible = False
                If mt.Group = 1 Or mt.Group = 4 Then
                    If label1 IsNot Nothing Then label1.RichText = "= Kfb^0.85"
                    mt.fbkOrtho = K * (mt.fbk * 10.0) ^ 0.85 / 10.0
                Else
                    If label1 IsNot Nothing Then label1.RichText = "= Kfb^0.7"
                    mt.fbkOrtho = K * (mt.fbk * 10.0) ^ 0.7 / 10.0
                End If
            End If
            If mt.VerticalFull Then
                fvk = Math.Min(m_min + 0.4 * m_max, 0.065 * mt.fbk)
            Else
                fvk = Math.Min(0.5 * m_min + 0.4 * m_max, 0.045 * mt.fbk)
            End If
            ' The annex sets mt.GammaM, and the next three lines divide by it, so this call must
            ' come first.
            NAD.SetGammaM(mt, Me)
            mt.fm = mt.fbkOrtho / mt.GammaM
            mt.tau0 = mt.fvk0 / mt.GammaM
            ' E is divided in place before G is derived from it. With fbkOrtho 0.55 and fi_inf 0,
            ' E becomes 550 and G 220; with fi_inf 1, E becomes 275 and G 110.
            mt.E = 1000 * mt.fbkOrtho
            mt.E /= 1 + mt.fi_inf
            mt.G = 0.4 * mt.E
            mt.fmt = mt.fxk1 / mt.GammaM
        End If

    End Sub

    ''' <summary>
    ''' Only Md, the last entry in MortarClassesToCombo, takes a value entered by the user;
    ''' mortar_strength then returns MortarDeclaredStrength for it.
    ''' </summary>
    Public Overrides Function MortarWithUserValue(ByVal mortar_class As Integer) As Boolean
        If mortar_class = MortarClassEnum.Md Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The position of each entry equals its MortarClassEnum value: M 1 is 0 and the dictionary
    ''' entry at position 8 is Md.
    ''' </summary>
    Public Overrides Sub MortarClassesToCombo(ByVal cb As System.Windows.Forms.ComboBox)
        cb.Items.Clear()
        cb.Items.Add("M 1")
        cb.Items.Add("M 2")
        cb.Items.Add("M 2.5")
        cb.Items.Add("M 5")
        cb.Items.Add("M 9")
        cb.Items.Add("M 10")
        cb.Items.Add("M 15")
        cb.Items.Add("M 20")
        cb.Items.Add(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg078"))

    End Sub
    ''' <summary>
    ''' Six composition entries. UseMortarComposition below reports True for this regulation.
    ''' </summary>
    Public Overrides Sub MortarCompositionToCombo(ByVal cb As System.Windows.Forms.ComboBox)
        cb.Items.Clear()
        cb.Items.Add(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg079"))
        cb.Items.Add(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg080"))
        cb.Items.Add(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg081"))
        cb.Items.Add(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg082"))
        cb.Items.Add(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg083"))
        cb.Items.Add(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg084"))

    End Sub
    Public Overrides Function UseMortarComposition() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The position of each entry equals its ConcreteTypeEnum value: C90/105 is 0, C12/15 is 13 and
    ''' the user entry is 14.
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
        cb.Items.Add("C30/37")
        cb.Items.Add("C25/30")
        cb.Items.Add("C20/25")
        cb.Items.Add("C16/20")
        cb.Items.Add("C12/15")
        cb.Items.Add(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg085"))
    End Sub
    ''' <summary>
    ''' Sets fck and Rck from the class, then derives the design values. Named classes always
    ''' continue to the derivation. User continues only when SetUserByRck is True, and any other
    ''' value leaves the material unchanged.
    ''' </summary>
    Public Overrides Sub SetConcrete(ByVal ct As ConcreteMaterial, Optional ByVal SetUserByRck As Boolean = False)
        Dim f As Boolean
        ' Both class numbers are divided by 10 before being stored, so C30/37 gives fck 3.0 and
        ' Rck 3.7.
        Select Case CType(ct.ConcreteType, ConcreteTypeEnum)
            Case ConcreteTypeEnum.C12_15
                ct.fck = 12 / 10
                ct.Rck = 15 / 10
                f = True
            Case ConcreteTypeEnum.C16_20
                ct.fck = 16 / 10
                ct.Rck = 20 / 10
                f = True
            Case ConcreteTypeEnum.C20_25
                ct.fck = 20 / 10
                ct.Rck = 25 / 10
                f = True
            Case ConcreteTypeEnum.C25_30
                ct.fck = 25 / 10
                ct.Rck = 30 / 10
                f = True
            Case ConcreteTypeEnum.C30_37
                ct.fck = 30 / 10
                ct.Rck = 37 / 10
                f = True
            Case ConcreteTypeEnum.C35_45
                ct.fck = 35 / 10
                ct.Rck = 45 / 10
                f = True
            Case ConcreteTypeEnum.C40_50
                ct.fck = 40 / 10
                ct.Rck = 50 / 10
                f = True
            Case ConcreteTypeEnum.C45_55
                ct.fck = 45 / 10
                ct.Rck = 55 / 10
                f = True
            Case ConcreteTypeEnum.C50_60
                ct.fck = 50 / 10
                ct.Rck = 60 / 10
                f = True
            Case ConcreteTypeEnum.C55_67
                ct.fck = 55 / 10
                ct.Rck = 67 / 10
                f = True
            Case ConcreteTypeEnum.C60_75
                ct.fck = 60 / 10
                ct.Rck = 75 / 10
                f = True
            Case ConcreteTypeEnum.C70_85
                ct.fck = 70 / 10
                ct.Rck = 85 / 10
                f = True
            Case ConcreteTypeEnum.C80_95
                ct.fck = 80 / 10
                ct.Rck = 95 / 10
                f = True
            Case ConcreteTypeEnum.C90_105
                ct.fck = 90 / 10
                ct.Rck = 105 / 10
                f = True
            ' For User, fck and Rck are not assigned here, so the derivation below uses whatever
            ' fck the material already holds.
            Case ConcreteTypeEnum.User
                f = SetUserByRck
        End Select
        If f Then
            ct.Gamma1 = 1.5
            ' a is fck plus 0.8 and feeds both the E formula and the logarithm in the
            ' high-strength tensile formula.
            Dim a As Single = ct.fck + 0.8
            ' New material, C25/30 as an example: fck 2.5 and a 3.3, so fc = 2.5/1.5 ≈ 1.667, E =
            ' 2200 × 3.3^0.3 ≈ 3148, and fct = 0.7 × 0.3 × 25^(2/3) / 10 / 1.5 ≈ 0.120.
            If ct.NewMaterial Then
                ct.fc = ct.fck / ct.Gamma1
                ct.E = 2200 * a ^ 0.3
                ct.ni = 0.2
                ' fck up to 5, which covers classes up to C50/60, uses the power-law tensile
                ' formula and fixed strains. Higher classes use the logarithmic formula and
                ' strains that depend on strength.
                If ct.fck <= 5 Then
                    ct.fct = 0.7 * 0.3 * (ct.fck * 10.0) ^ (2 / 3) / 10.0 / ct.Gamma1
                    ct.epsc0 = 0.002
                    ct.epscu = 0.0035
                Else
                    ct.fct = 0.7 * 2.12 * Math.Log(1 + a) / 10.0 / ct.Gamma1
                    ' For C60/75 (fck 6): epsc0 = 0.002 + 0.000085 × 10^0.53 ≈ 0.00229, and epscu
                    ' = 0.0026 + 0.035 × 0.3^4 ≈ 0.00288.
                    ct.epsc0 = 0.002 + 0.000085 * (ct.fck * 10 - 50) ^ 0.53
                    ct.epscu = 0.0026 + 0.035 * ((90 - ct.fck * 10) / 100) ^ 4
                End If
            Else
                ' For an existing material, the confidence factor (1.35, 1.2 or 1.0 by knowledge
                ' level) replaces Gamma1 as the divisor of fck and of the tensile formula,
                ' although Gamma1 is still set to 1.5.
                ct.ConfidenceFactor = GetConfidenceFactor(ct.KnowledgeLevel)
                ct.fc = 1 * ct.fck / ct.ConfidenceFactor
                ct.E = 2200 * a ^ 0.3
                ct.ni = 0.2

                If ct.fck <= 5 Then
                    ct.fct = 0.7 * 0.3 * (ct.fck * 10.0) ^ (2 / 3) / 10.0 / ct.ConfidenceFactor
                    ct.epsc0 = 0.002
                    ct.epscu = 0.0035
                Else
                    ct.fct = 0.7 * 2.12 * Math.Log(1 + a) / 10.0 / ct.ConfidenceFactor
                    ct.epsc0 = 0.002 + 0.000085 * (ct.fck * 10 - 50) ^ 0.53
                    ct.epscu = 0.0026 + 0.035 * ((90 - ct.fck * 10) / 100) ^ 4
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' True only for the User concrete type, value 14, which is also the last combo position.
    ''' </summary>
    Public Overrides Function UserRckRequired(ByVal concrete_type As Integer) As Boolean
        If concrete_type = ConcreteTypeEnum.User Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Reinforcing steel gets B 450 C and B 450 A, steelworks get S 235 to S 450, and every purpose
    ''' ends with the user entry. This gives 3 and 5 entries, the counts nRC and nSW.
    ''' </summary>
    Public Overrides Sub SteelClassesToCombo(ByVal cb As System.Windows.Forms.ComboBox, ByVal old As Boolean, ByVal Purpose As SteelMaterial.SteelPurpose)
        cb.Items.Clear()
        If Purpose = SteelMaterial.SteelPurpose.ReinforcedConcrete Then
            cb.Items.Add("B 450 C")
            cb.Items.Add("B 450 A")
        ElseIf Purpose = SteelMaterial.SteelPurpose.SteelWorks Then
            cb.Items.Add("S 235")
            cb.Items.Add("S 275")
            cb.Items.Add("S 355")
            cb.Items.Add("S 450")
        End If
        cb.Items.Add(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg086"))
    End Sub
    ''' <summary>
    ''' The combo position is the steel type minus its family base (RCBase 0 or SWBase 100), while
    ''' UserRC takes the last reinforcing position. Returns
    ''' -1 when the type falls outside the family's nRC or nSW range or beyond the list length.
    ''' Example: S355 (102) gives 2.
    ''' </summary>
    Public Overrides Function GetSteelComboIndex(ByVal st As SteelMaterial, ByVal cb As System.Windows.Forms.ComboBox) As Integer
        Dim idx As Integer

        If st.Purpose = SteelMaterial.SteelPurpose.ReinforcedConcrete Then
            ' UserRC is tested first because its value 3 minus RCBase is not below nRC, so the
            ' general range test would reject it.
            If CType(st.SteelType, SteelTypeEnum) = SteelTypeEnum.UserRC Then Return If(SteelTypeEnum.nRC - 1 < cb.Items.Count, SteelTypeEnum.nRC - 1, -1)
            If CType(st.SteelType, SteelTypeEnum) - SteelTypeEnum.RCBase >= 0 And CType(st.SteelType, SteelTypeEnum) - SteelTypeEnum.RCBase < SteelTypeEnum.nRC Then
                idx = CType(st.SteelType, SteelTypeEnum) - SteelTypeEnum.RCBase
                If idx < cb.Items.Count Then
                    Return idx
                Else
                    Return -1
                End If
            Else
                Return -1
            End If
        Else
            ' Every purpose other than ReinforcedConcrete is treated as steelworks. UserSW (104)
            ' gives position 4, the last of the five entries.
            If CType(st.SteelType, SteelTypeEnum) - SteelTypeEnum.SWBase >= 0 And CType(st.SteelType, SteelTypeEnum) - SteelTypeEnum.SWBase < SteelTypeEnum.nSW Then
                idx = CType(st.SteelType, SteelTypeEnum) - SteelTypeEnum.SWBase
                If idx < cb.Items.Count Then
                    Return idx
                Else
                    Return -1
                End If
            Else
                Return -1
            End If
        End If
    End Function
    ''' <summary>
    ''' Reverse of GetSteelComboIndex: adds the family base to the position, with no range check,
    ''' except that the last reinforcing position gives UserRC.
    ''' </summary>
    Public Overrides Function GetSteelTypeFromComboIndex(ByVal index As Integer, ByVal st As SteelMaterial) As Integer
        If st.Purpose = SteelMaterial.SteelPurpose.ReinforcedConcrete Then
            If index = SteelTypeEnum.nRC - 1 Then Return SteelTypeEnum.UserRC
            Return SteelTypeEnum.RCBase + index
        Else
            ' Position 3 gives 103 (S450) and position 4 gives 104 (UserSW).
            Return SteelTypeEnum.SWBase + index
        End If
    End Function

    ''' <summary>
    ''' User types are left untouched. For the other types, E, epsu and w are set first, and the
    ''' class may then override epsu.
    ''' </summary>
    Public Overrides Sub SetSteel(ByVal st As SteelMaterial)
        If st.SteelType <> SteelTypeEnum.UserRC And st.SteelType <> SteelTypeEnum.UserSW Then
            st.E = 21000
            st.epsu = 0.04
            st.w = 0.0000785
            Select Case CType(st.SteelType, SteelTypeEnum)
                ' Both B450 grades get fyk 45 and epsu 0.075, in place of the 0.04 set above.
                Case SteelTypeEnum.B450A, SteelTypeEnum.B450C
                    st.fyk = 45
                    st.epsu = 75 / 1000
                Case SteelTypeEnum.S235
                    st.fyk = 23.5
                Case SteelTypeEnum.S275
                    st.fyk = 27.5
                Case SteelTypeEnum.S355
                    st.fyk = 35.5
                Case SteelTypeEnum.S450
                    st.fyk = 44
            End Select
            ' New material: B450C gives fy = 45/1.15 ≈ 39.1, while S235 for steelworks gives fy =
            ' 23.5/1 = 23.5.
            If st.NewMaterial Then
                If st.Purpose = SteelMaterial.SteelPurpose.SteelWorks Then
                    st.Gamma = 1
                Else
                    st.Gamma = 1.15
                End If
                st.fy = st.fyk / st.Gamma
            Else
                ' Existing material: Gamma is 1 and fy is divided by the confidence factor, so
                ' B450C at limited knowledge gives 45/1.35 ≈ 33.3. A knowledge level outside the
                ' three cases leaves ConfidenceFactor as it was.
                st.Gamma = 1
                Select Case st.KnowledgeLevel
                    Case KnowledgeLevelEnum.LimitedEnumeration
                        st.ConfidenceFactor = 1.35
                    Case KnowledgeLevelEnum.ReducedEnumeration
                        st.ConfidenceFactor = 1.2
                    Case KnowledgeLevelEnum.FullEnumeration
                        st.ConfidenceFactor = 1.0
                End Select
                st.fy = st.fyk / st.ConfidenceFactor
            End If
        End If
    End Sub
    ''' <summary>
    ''' eta = √(10/(5+csi)), with 0.55 as the lowest value. csi 5 gives 1.0, csi 10 gives about
    ''' 0.816, and any csi from about 28.06 upward gives 0.55.
    ''' </summary>
    Public Sub Updateeta()
        Dim e As Single = (10 / (5 + csi)) ^ 0.5
        If e > 0.55 Then
            eta = e
        Else
            eta = 0.55
        End If
    End Sub
    ''' <summary>
    ''' C20_25 has value 11, which is also its position in ConcreteClassesToCombo.
    ''' </summary>
    Public Overrides Function GetDefaultConcreteType() As Integer
        Return ConcreteTypeEnum.C20_25
    End Function
    ''' <summary>
    ''' B450C (0) for reinforcing steel and S235 (100) for any other purpose.
    ''' </summary>
    Public Overrides Function GetDefaultSteelType(purpose As SteelMaterial.SteelPurpose) As Integer
        If purpose = SteelMaterial.SteelPurpose.ReinforcedConcrete Then
            Return SteelTypeEnum.B450C
        Else
            Return SteelTypeEnum.S235
        End If
    End Function
    ''' <summary>
    ''' R must be a RegulationEU, otherwise the CType conversion throws. The scalar settings are
    ''' copied field by field after the base class copy.
    ''' </summary>
    Public Overrides Sub CopyFrom(R As Regulation)
        MyBase.CopyFrom(R)
        Dim src As RegulationEU = CType(R, RegulationEU)
        NewBuilding = src.NewBuilding
        SpectrumType = src.SpectrumType
        Soil = src.Soil
        Construction = src.Construction
        UseClass = src.UseClass
        csi = src.csi
        eta = src.eta
        TopographicCondition = src.TopographicCondition
        Vn = src.Vn
        Cu = src.Cu
        Vr = src.Vr
        St = src.St
        ManualZonation = src.ManualZonation
        ag_NC = src.ag_NC
        ag_SD = src.ag_SD
        ag_DL = src.ag_DL
        H = src.H
        H_opera = src.H_opera
        latitudine = src.latitudine
        longitudine = src.longitudine
        ' Each limit state is copied into a new definition built on this regulation's model, so
        ' later edits to the source's definitions do not reach this one.
        LimitStateDefinitions = New LimitStateDefinitionCollection
        For Each lsd As LimitStateDefinition In src.LimitStateDefinitions
            Dim newLsd As LimitStateDefinition = New LimitStateDefinition(model)
            newLsd.CopyFrom(lsd)
            LimitStateDefinitions.Add(newLsd)
        Next
        ImportanceFactor = src.ImportanceFactor
        Importance = src.Importance
        ConsequencesClass = src.ConsequencesClass
        Country = src.Country
        ' The active annex is a separate copy. NADs, however, is the source's own list object, so
        ' both regulations hold the same list entries, and NAD is not one of them.
        NAD = New NationalAnnex(model)
        NAD.CopyFrom(src.NAD)
        NADs = src.NADs
    End Sub
    ''' <summary>
    ''' Piecewise spectrum with four branches that meet at TB, TC and TD. With ag 0.25, S 1.2, eta
    ''' 1, TB 0.15, TC 0.5 and TD 2, the plateau is 0.75, T = 1 gives 0.375, T = 4 gives 0.047, and
    ''' T = 0 gives 0.3.
    ''' </summary>
    Protected Overrides Function GetSpectralValue(T As Single, lsd As LimitStateDefinition) As Single
        If T < lsd.TB Then
            Return lsd.ag * lsd.S * (1 + T / lsd.TB * (eta * 2.5 - 1))
        ElseIf T < lsd.TC Then
            Return lsd.ag * lsd.S * eta * 2.5
        ElseIf T < lsd.TD Then
            Return lsd.ag * lsd.S * eta * 2.5 * lsd.TC / T
        Else
            Return lsd.ag * lsd.S * eta * 2.5 * lsd.TC * lsd.TD / T ^ 2
        End If
    End Function
    ''' <summary>
    ''' Moves the model to regulation newRegIndex: loads first through ChangeToLoad, then concrete,
    ''' steel and masonry. It returns True for the four Italian types and for EU (which changes
    ''' nothing), and False for any other type, with nothing changed.
    ''' </summary>
    Public Overrides Function ChangeTo(newRegIndex As Integer) As Boolean
        Dim newReg As Regulation = model.Regulations(newRegIndex)
        Dim newIndex As Integer
        Dim newType As LoadItemType
        Dim newDestination As RegDestination
        Select Case newReg.Type
            Case RegulationType.ITA03
                ' newIndex, newType and newDestination are passed ByVal, so they serve only as
                ' scratch variables inside ChangeToLoad and come back unchanged.
                ChangeToLoad(newReg, newRegIndex, newIndex, newType, newDestination)
                For Each ct As ConcreteMaterial In model.Elements.ConcreteMaterials
                    ' A material that already holds a recorded choice for this target regulation
                    ' gets it back. Only materials without one go through the fixed class table
                    ' below.
                    If ct.RegulationChanges(newRegIndex) > -1 Then
                        ct.SetRegulationChange(newRegIndex)
                    Else
                        ' Each EU concrete class is given a fixed code of the target regulation.
                        ' Several EU classes can share one code, so switching back cannot recover
                        ' the original class from the code alone.
                        Select Case ct.ConcreteType
                            Case ConcreteTypeEnum.C90_105, ConcreteTypeEnum.C80_95, ConcreteTypeEnum.C70_85, ConcreteTypeEnum.C60_75, ConcreteTypeEnum.C55_67, ConcreteTypeEnum.C50_60, ConcreteTypeEnum.C45_55, ConcreteTypeEnum.C40_50, ConcreteTypeEnum.C35_45
                                ct.ConcreteType = 8
                            Case ConcreteTypeEnum.C30_37
                                ct.ConcreteType = 0
                            Case ConcreteTypeEnum.C25_30
                                ct.ConcreteType = 2
                            Case ConcreteTypeEnum.C20_25
                                ct.ConcreteType = 3
                            Case ConcreteTypeEnum.C16_20
                                ct.ConcreteType = 4
                            Case ConcreteTypeEnum.C12_15
                                ct.ConcreteType = 5
                            Case ConcreteTypeEnum.User
                                ct.ConcreteType = 8
                        End Select
                    End If
                Next
                For Each st As SteelMaterial In model.Elements.SteelMaterials
                    If st.RegulationChanges(newRegIndex) > -1 Then
                        st.SetRegulationChange(newRegIndex)
                    Else
                        Select Case st.SteelType
                            Case SteelTypeEnum.B450C, SteelTypeEnum.B450A, SteelTypeEnum.UserRC
                                st.SteelType_ = 4
                            Case SteelTypeEnum.S235
                                st.SteelType_ = 100
                            Case SteelTypeEnum.S275
                                st.SteelType_ = 101
                            Case SteelTypeEnum.S355
                                st.SteelType_ = 102
                            Case SteelTypeEnum.S450
                                st.SteelType_ = 103
                            Case SteelTypeEnum.UserSW
                                st.SteelType_ = 107
                        End Select
                    End If
                Next
                Dim warning As Boolean = False
                For Each mt As MasonryMaterial In model.Elements.MasonryMaterials
                    ' The typology is replaced by the target's typology at the same Index, so the
                    ' target list must have at least as many entries as this regulation's six.
                    If mt.Typology IsNot Nothing Then
                        mt.Typology = newReg.MasonryTypologies(mt.Typology.Index)
                    End If
                    ' Only materials without advanced values are reset. When a typology is set,
                    ' its minimum values become the base values, the warning flag is raised and
                    ' the mortar-composition flag is cleared; then the material is recomputed.
                    If Not mt.AllowAdvanced Then
                        If mt.Typology IsNot Nothing Then
                            warning = True
                            mt.E_base = mt.Typology.Emin
                            mt.G_base = mt.Typology.Gmin
                            mt.fm_base = mt.Typology.fmmin
                            mt.tau0_base = mt.Typology.tau0min
                            mt.w = mt.Typology.w
                            mt.ShowMinWarning = True
                            If mt.MortarCompositionSpec Then
                                mt.MortarCompositionSpec = False
                            End If
                        End If
                        mt.UserValues = False
                        mt.UpdateComputingValues(False, 0)
                    End If
                    ' Each masonry material is pointed at a fixed slot of model.Regulations: slot
                    ' 0 here, 1 for ITA05, 2 for ITA08 and 4 for ITA18, whatever newRegIndex is.
                    mt.Regulation = model.Regulations(0)
                Next
                ' One warning covers all materials, and it is driven by whether any simple
                ' material had a typology.
                MasonryChangeWarning(warning)
                Return True
            Case RegulationType.ITA05
                ChangeToLoad(newReg, newRegIndex, newIndex, newType, newDestination)
                For Each ct As ConcreteMaterial In model.Elements.ConcreteMaterials
                    If ct.RegulationChanges(newRegIndex) > -1 Then
                        ct.SetRegulationChange(newRegIndex)
                    Else
                        Select Case ct.ConcreteType
                            Case ConcreteTypeEnum.C90_105, ConcreteTypeEnum.C80_95
                                ct.ConcreteType_ = 17
                            Case ConcreteTypeEnum.C70_85
                                ct.ConcreteType_ = 0
                            Case ConcreteTypeEnum.C60_75
                                ct.ConcreteType_ = 2
                            Case ConcreteTypeEnum.C55_67
                                ct.ConcreteType_ = 4
                            Case ConcreteTypeEnum.C50_60
                                ct.ConcreteType_ = 5
                            Case ConcreteTypeEnum.C45_55
                                ct.ConcreteType_ = 6
                            Case ConcreteTypeEnum.C40_50
                                ct.ConcreteType_ = 7
                            Case ConcreteTypeEnum.C35_45
                                ct.ConcreteType_ = 8
                            Case ConcreteTypeEnum.C30_37
                                ct.ConcreteType_ = 9
                            Case ConcreteTypeEnum.C25_30
                                ct.ConcreteType_ = 11
                            Case ConcreteTypeEnum.C20_25
                                ct.ConcreteType_ = 12
                            Case ConcreteTypeEnum.C16_20
                                ct.ConcreteType_ = 13
                            Case ConcreteTypeEnum.C12_15
                                ct.ConcreteType_ = 14
                            Case ConcreteTypeEnum.User
                                ct.ConcreteType_ = 17
                        End Select
                    End If
                Next
                For Each st As SteelMaterial In model.Elements.SteelMaterials
                    If st.RegulationChanges(newRegIndex) > -1 Then
                        st.SetRegulationChange(newRegIndex)
                    Else
                        Select Case st.SteelType
                            Case SteelTypeEnum.B450C
                                st.SteelType = 0
                            Case SteelTypeEnum.B450A
                                st.SteelType = 1
                            Case SteelTypeEnum.UserRC
                                st.SteelType = 6
                            Case SteelTypeEnum.S235
                                st.SteelType = 100
                            Case SteelTypeEnum.S275
                                st.SteelType = 101
                            Case SteelTypeEnum.S355
                                st.SteelType = 102
                            Case SteelTypeEnum.S450
                                st.SteelType = 103
                            Case SteelTypeEnum.UserSW
                                st.SteelType = 107
                        End Select
                    End If
                Next
                Dim warning As Boolean = False
                For Each mt As MasonryMaterial In model.Elements.MasonryMaterials
                    If mt.Typology IsNot Nothing Then
                        mt.Typology = newReg.MasonryTypologies(mt.Typology.Index)
                    End If
                    If Not mt.AllowAdvanced Then
                        If mt.Typology IsNot Nothing Then
                            warning = True
                            mt.E_base = mt.Typology.Emin
                            mt.G_base = mt.Typology.Gmin
                            mt.fm_base = mt.Typology.fmmin
                            mt.tau0_base = mt.Typology.tau0min
                            mt.w = mt.Typology.w
                            mt.ShowMinWarning = True
                            If mt.MortarCompositionSpec Then
                                mt.MortarCompositionSpec = False
                            End If
                        End If
                        mt.UserValues = False
                        mt.UpdateComputingValues(False, 0)
                    End If
                    mt.Regulation = model.Regulations(1)
                Next
                MasonryChangeWarning(warning)
                Return True
            Case RegulationType.ITA08
                ChangeToLoad(newReg, newRegIndex, newIndex, newType, newDestination)
                For Each ct As ConcreteMaterial In model.Elements.ConcreteMaterials
                    If ct.RegulationChanges(newRegIndex) > -1 Then
                        ct.SetRegulationChange(newRegIndex)
                    Else
                        Select Case ct.ConcreteType
                            Case ConcreteTypeEnum.C90_105, ConcreteTypeEnum.C80_95
                                ct.ConcreteType_ = 17
                            Case ConcreteTypeEnum.C70_85
                                ct.ConcreteType_ = 0
                            Case ConcreteTypeEnum.C60_75
                                ct.ConcreteType_ = 2
                            Case ConcreteTypeEnum.C55_67
                                ct.ConcreteType_ = 4
                            Case ConcreteTypeEnum.C50_60
                                ct.ConcreteType_ = 5
                            Case ConcreteTypeEnum.C45_55
                                ct.ConcreteType_ = 6
                            Case ConcreteTypeEnum.C40_50
                                ct.ConcreteType_ = 7
                            Case ConcreteTypeEnum.C35_45
                                ct.ConcreteType_ = 8
                            Case ConcreteTypeEnum.C30_37
                                ct.ConcreteType_ = 9
                            Case ConcreteTypeEnum.C25_30
                                ct.ConcreteType_ = 11
                            Case ConcreteTypeEnum.C20_25
                                ct.ConcreteType_ = 12
                            Case ConcreteTypeEnum.C16_20
                                ct.ConcreteType_ = 13
                            Case ConcreteTypeEnum.C12_15
                                ct.ConcreteType_ = 14
                            Case ConcreteTypeEnum.User
                                ct.ConcreteType_ = 17
                        End Select
                    End If
                Next
                For Each st As SteelMaterial In model.Elements.SteelMaterials
                    If st.RegulationChanges(newRegIndex) > -1 Then
                        st.SetRegulationChange(newRegIndex)
                    Else
                        Select Case st.SteelType
                            Case SteelTypeEnum.B450C
                                st.SteelType = 0
                            Case SteelTypeEnum.B450A
                                st.SteelType = 1
                            Case SteelTypeEnum.UserRC
                                st.SteelType = 6
                            Case SteelTypeEnum.S235
                                st.SteelType = 100
                            Case SteelTypeEnum.S275
                                st.SteelType = 101
                            Case SteelTypeEnum.S355
                                st.SteelType = 102
                            Case SteelTypeEnum.S450
                                st.SteelType = 103
                            Case SteelTypeEnum.UserSW
                                st.SteelType = 107
                        End Select
                    End If
                Next
                Dim warning As Boolean = False
                For Each mt As MasonryMaterial In model.Elements.MasonryMaterials
                    If mt.Typology IsNot Nothing Then
                        mt.Typology = newReg.MasonryTypologies(mt.Typology.Index)
                    End If
                    If Not mt.AllowAdvanced Then
                        If mt.Typology IsNot Nothing Then
                            warning = True
                            mt.E_base = mt.Typology.Emin
                            mt.G_base = mt.Typology.Gmin
                            mt.fm_base = mt.Typology.fmmin
                            mt.tau0_base = mt.Typology.tau0min
                            mt.w = mt.Typology.w
                            mt.ShowMinWarning = True
                            If mt.MortarCompositionSpec Then
                                mt.MortarCompositionSpec = False
                            End If
                        End If
                        ' Unlike the ITA03 and ITA05 branches, this branch rebuilds each simple
                        ' material's reinforcement list from the target's Reinforces, with every
                        ' entry marked NotApplied.
                        mt.CC = New OverridingReinforceCollection
                        For Each rf As Reinforce In newReg.Reinforces
                            mt.CC.Add(New OverridingReinforce(rf, OverridingReinforce.ReinforceStateEnum.NotApplied))
                        Next
                        mt.UserValues = False
                        mt.UpdateComputingValues(False, 0)
                    End If
                    mt.Regulation = model.Regulations(2)
                Next
                MasonryChangeWarning(warning)
                Return True
            ' Switching to EU from EU changes nothing and counts as success.
            Case RegulationType.EU
                Return True
            Case RegulationType.ITA18
                ChangeToLoad(newReg, newRegIndex, newIndex, newType, newDestination)
                For Each ct As ConcreteMaterial In model.Elements.ConcreteMaterials
                    If ct.RegulationChanges(newRegIndex) > -1 Then
                        ct.SetRegulationChange(newRegIndex)
                    Else
                        Select Case ct.ConcreteType
                            Case ConcreteTypeEnum.C90_105
                                ct.ConcreteType_ = 0
                            Case ConcreteTypeEnum.C80_95
                                ct.ConcreteType_ = 1
                            Case ConcreteTypeEnum.C70_85
                                ct.ConcreteType_ = 2
                            Case ConcreteTypeEnum.C60_75
                                ct.ConcreteType_ = 3
                            Case ConcreteTypeEnum.C55_67
                                ct.ConcreteType_ = 4
                            Case ConcreteTypeEnum.C50_60
                                ct.ConcreteType_ = 5
                            Case ConcreteTypeEnum.C45_55
                                ct.ConcreteType_ = 6
                            Case ConcreteTypeEnum.C40_50
                                ct.ConcreteType_ = 7
                            Case ConcreteTypeEnum.C35_45
                                ct.ConcreteType_ = 8
                            Case ConcreteTypeEnum.C30_37
                                ct.ConcreteType_ = 16
                            Case ConcreteTypeEnum.C25_30
                                ct.ConcreteType_ = 11
                            Case ConcreteTypeEnum.C20_25
                                ct.ConcreteType_ = 12
                            Case ConcreteTypeEnum.C16_20
                                ct.ConcreteType_ = 13
                            Case ConcreteTypeEnum.C12_15
                                ct.ConcreteType_ = 14
                            Case ConcreteTypeEnum.User
                                ct.ConcreteType_ = 16
                        End Select
                    End If
                Next
                For Each st As SteelMaterial In model.Elements.SteelMaterials
                    If st.RegulationChanges(newRegIndex) > -1 Then
                        st.SetRegulationChange(newRegIndex)
                    Else
                        Select Case st.SteelType
                            Case SteelTypeEnum.B450C
                                st.SteelType = 0
                            Case SteelTypeEnum.B450A
                                st.SteelType = 1
                            Case SteelTypeEnum.UserRC
                                st.SteelType = 6
                            Case SteelTypeEnum.S235
                                st.SteelType = 100
                            Case SteelTypeEnum.S275
                                st.SteelType = 101
                            Case SteelTypeEnum.S355
                                st.SteelType = 102
                            Case SteelTypeEnum.S450
                                st.SteelType = 103
                            Case SteelTypeEnum.UserSW
                                st.SteelType = 107
                        End Select
                    End If
                Next
                Dim warning As Boolean = False
                For Each mt As MasonryMaterial In model.Elements.MasonryMaterials
                    If mt.Typology IsNot Nothing Then
                        mt.Typology = newReg.MasonryTypologies(mt.Typology.Index)
                    End If
                    If Not mt.AllowAdvanced Then
                        If mt.Typology IsNot Nothing Then
                            warning = True
                            mt.E_base = mt.Typology.Emin
                            mt.G_base = mt.Typology.Gmin
                            mt.fm_base = mt.Typology.fmmin
                            mt.tau0_base = mt.Typology.tau0min
                            mt.w = mt.Typology.w
                            mt.ShowMinWarning = True
                            If mt.MortarCompositionSpec Then
                                mt.MortarCompositionSpec = False
                            End If
                        End If
                        mt.CC = New OverridingReinforceCollection
                        For Each rf As Reinforce In newReg.Reinforces
                            mt.CC.Add(New OverridingReinforce(rf, OverridingReinforce.ReinforceStateEnum.NotApplied))
                        Next
                        mt.UserValues = False
                        mt.UpdateComputingValues(False, 0)
                    End If
                    mt.Regulation = model.Regulations(4)
                Next
                MasonryChangeWarning(warning)
                ' After the materials are moved, the regulation in slot 4 prepares its analysis
                ' using the current user information.
                model.Regulations(4).InitializeAnalysis(model, model.UserInfo.OneOfUs(), model.UserInfo.DispAddOn)
                Return True
            ' Any other regulation type is refused without changes.
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Clears the list and adds nine dictionary texts, one per related standard part.
    ''' </summary>
    Public Overrides Sub AddConnectedRegulations(lb As System.Windows.Forms.ListBox)
        lb.Items.Clear()
        lb.Items.Add(Language.GetFromDictionary("RegulationEU", "RegulationEU_EC0"))
        lb.Items.Add(Language.GetFromDictionary("RegulationEU", "RegulationEU_EC1"))
        lb.Items.Add(Language.GetFromDictionary("RegulationEU", "RegulationEU_EC2"))
        lb.Items.Add(Language.GetFromDictionary("RegulationEU", "RegulationEU_EC3"))
        lb.Items.Add(Language.GetFromDictionary("RegulationEU", "RegulationEU_EC6_1"))
        lb.Items.Add(Language.GetFromDictionary("RegulationEU", "RegulationEU_EC6_2"))
        lb.Items.Add(Language.GetFromDictionary("RegulationEU", "RegulationEU_EC8_1"))
        lb.Items.Add(Language.GetFromDictionary("RegulationEU", "RegulationEU_EC8_3"))
        lb.Items.Add(Language.GetFromDictionary("RegulationEU", "RegulationEU_EC8_5"))
    End Sub
    Public Overrides Function GetBilinearStrategy() As BilinearStrategy
        Return BilinearStrategy.EUC
    End Function
    ''' <summary>
    ''' Returns True for every definition, so UpdateLimitStateDefinition enables each definition it
    ''' reaches.
    ''' </summary>
    Public Overrides Function LimitStateToBeConsideredByDefault(ls As LimitStateDefinition, Optional bkBuildingStructure As Model.BuildingStructureType? = Nothing) As Boolean
        Dim mdl As Model = ls.model
        Dim buildingStructure As Model.BuildingStructureType = If(bkBuildingStructure.HasValue, bkBuildingStructure.Value, mdl.BuildingStructure)
        Return True
    End Function
    ''' <summary>
    ''' The explicit flag wins when given; otherwise the model's LimitStatesLocked decides. Example:
    ''' with no flag and an unlocked model, the definition is left exactly as it was.
    ''' </summary>
    Public Overrides Sub UpdateLimitStateDefinition(lsd As LimitStateDefinition, Optional LimitStatesLocked As Boolean? = Nothing, Optional bkBuildingStructure As Model.BuildingStructureType? = Nothing, Optional bkExistingBuilding As Boolean = True)
        If Not LimitStatesLocked.HasValue Then
            If Not model.LimitStatesLocked Then Exit Sub
        ElseIf Not LimitStatesLocked.Value Then
            Exit Sub
        End If
        lsd.Enabled = LimitStateToBeConsideredByDefault(lsd, bkBuildingStructure)
        ' Only automatic definitions are rebuilt: all their settings are cleared first, then those
        ' for the structure type are applied. The structure type comes from the argument when
        ' given, else from the model.
        If lsd.Auto Then
            Dim buildingStructure As Model.BuildingStructureType = If(bkBuildingStructure.HasValue, bkBuildingStructure.Value, model.BuildingStructure)
            If lsd.Auto Then
                lsd.SettAllNone()
                Select Case buildingStructure
                    Case Model.BuildingStructureType.Masonry
                        LSAutoSettingsMasonryBuilding(lsd, bkExistingBuilding)
                    Case Model.BuildingStructureType.ReinforcedConcrete
                        LSAutoSettingsCABuilding(lsd)
                    ' A mixed structure receives both sets on the same definition, masonry first
                    ' and then reinforced concrete, with no clearing in between.
                    Case Model.BuildingStructureType.Mixed
                        LSAutoSettingsMasonryBuilding(lsd, bkExistingBuilding)
                        LSAutoSettingsCABuilding(lsd)
                End Select
            End If
        End If
    End Sub
    ''' <summary>
    ''' Chooses settings by the definition's name. A definition not named exactly DL, SD or NC gets
    ''' no settings, having already been cleared by SettAllNone.
    ''' </summary>
    Public Sub LSAutoSettingsMasonryBuilding(lsd As LimitStateDefinition, Optional bkExistingBuilding As Boolean = True)
        Select Case lsd.Name
            Case "DL"
                lsd.Sett(LimitStateDefinition.LDType.BilinearSystemYielding, 0)
                lsd.Sett(LimitStateDefinition.LDType.PanelMomentYielding, 0)
                lsd.Sett(LimitStateDefinition.LDType.PanelShearYielding, 0)
                lsd.Sett(LimitStateDefinition.LDType.OtherLimitState, 0)
            Case "SD"
                lsd.Sett(LimitStateDefinition.LDType.LimitStatePercentage2, 75)
                lsd.Sett(LimitStateDefinition.LDType.AllPiersRotation, 0.8)
                lsd.Sett(LimitStateDefinition.LDType.AllPiersShearDeformation, 0.4)
                lsd.Sett(LimitStateDefinition.LDType.OtherLimitState, 0)
            Case "NC"
                lsd.Sett(LimitStateDefinition.LDType.VbReduction, 80)
                ' These NC values are 4/3 of SD's 0.8 and 0.4 (1.0666667 and 0.53333336, as
                ' single-precision values).
                lsd.Sett(LimitStateDefinition.LDType.AllPiersRotation, 1.0666667)
                lsd.Sett(LimitStateDefinition.LDType.AllPiersShearDeformation, 0.53333336)
        End Select
    End Sub
    ''' <summary>
    ''' Settings for reinforced-concrete buildings, chosen by name in the same way. In a mixed
    ''' structure they are added after the masonry settings.
    ''' </summary>
    Public Sub LSAutoSettingsCABuilding(lsd As LimitStateDefinition)
        Select Case lsd.Name
            Case "DL"
                lsd.Sett(LimitStateDefinition.LDType.YieldingRotation, 1)
                lsd.Sett(LimitStateDefinition.LDType.OtherLimitState, 0)
            Case "SD"
                lsd.Sett(LimitStateDefinition.LDType.UltimateRotation075, 0)
                lsd.Sett(LimitStateDefinition.LDType.OtherLimitState, 0)
            Case "NC"
                lsd.Sett(LimitStateDefinition.LDType.UltimateRotation, 0)
                lsd.Sett(LimitStateDefinition.LDType.FrameLimitShear, 0)
        End Select
    End Sub
#End Region

    Private ag() As Single
    Private f0() As Single
    Private tc() As Single

    ''' <summary>
    ''' Site and seismic settings. SerializeBuildingData writes each field from here to H_opera,
    ''' inSerializeBuildingData reads it back, and CopyFrom copies it. Importance is the exception:
    ''' only CopyFrom carries it, so after a file load it keeps the value 1 set in the constructor.
    ''' </summary>
    Public NewBuilding As Boolean
    Public Soil As SoilType
    Public Construction As ConstructionType
    Public UseClass As UseClassType
    Public csi As Single
    Public eta As Single
    Public TopographicCondition As TopographicConditionType
    Public Vn As Integer
    Public Cu As Single
    Public Vr As Single
    Public St As Single
    ''' <summary>
    ''' Raw per-state accelerations for NC, SD and DL. UpdateLocationSetting multiplies them by
    ''' Importance before storing them on the limit-state definitions.
    ''' </summary>
    Public ag_NC As Single
    Public ag_SD As Single
    Public ag_DL As Single
    Public SpectrumType As Integer
    Public ManualZonation As Boolean
    Public ImportanceFactor As ImportanceFactorType
    Public Importance As Single
    Public latitudine As Single
    Public longitudine As Single
    Public H As Single
    Public H_opera As Single

    ''' <summary>
    ''' Each value equals the class's position in ConcreteClassesToCombo and is stored in materials,
    ''' so the numbering must stay as it is.
    ''' </summary>
    Public Enum ConcreteTypeEnum
        C90_105 = 0
        C80_95 = 1
        C70_85 = 2
        C60_75 = 3
        C55_67 = 4
        C50_60 = 5
        C45_55 = 6
        C40_50 = 7
        C35_45 = 8
        C30_37 = 9
        C25_30 = 10
        C20_25 = 11
        C16_20 = 12
        C12_15 = 13
        User = 14
    End Enum
    ''' <summary>
    ''' Reinforcing types count from RCBase 0 and steelworks types from SWBase 100, and the gap
    ''' keeps the two families apart. The combo lookups turn these values into list positions.
    ''' </summary>
    Public Enum SteelTypeEnum
        B450C = 0
        B450A = 1
        ''' <summary>
        ''' UserRC is 3, one above the last reinforcing combo position 2, so the combo methods map
        ''' it to that position by a special case.
        ''' </summary>
        UserRC = 3

        S235 = 100
        S275 = 101
        S355 = 102
        S450 = 103
        UserSW = 104

        ''' <summary>
        ''' nRC and nSW are the combo entry counts, user entry included. nRC shares value 3 with
        ''' UserRC, and RCBase and SWBase share values with B450C and S235.
        ''' </summary>
        nRC = 3
        nSW = 5

        RCBase = 0
        SWBase = 100
    End Enum

    ''' <summary>
    ''' Values 0 to 8 match the mortar combo positions. Md is the user-declared class, and NCLASSES
    ''' is the count of real classes, not a class of its own.
    ''' </summary>
    Public Enum MortarClassEnum As Integer
        M1 = 0
        M2 = 1
        M2_5 = 2
        M5 = 3
        M9 = 4
        M10 = 5
        M15 = 6
        M20 = 7
        Md = 8
        NCLASSES = 9
    End Enum



    ''' <summary>
    ''' Country chooses the annex, and inSerializeBuildingData finds that annex in NADs by its short
    ''' name. NAD is the active annex, whose ag_r, Compute_ag_r and SetGammaM feed the accelerations
    ''' and masonry factors.
    ''' </summary>
    Public Country As CountryEnum
    Public NAD As NationalAnnex
    Public NADs As List(Of NationalAnnex)
    Public ConcreteTypologies As RegITA01_ConcreteTypologyCollection
    Public SteelTypologies As RegITA01_SteelTypologyCollection

#Region "Italian National Annex"
    Public Function GetUseClassString() As String
        Select Case UseClass
            Case UseClassType.I
                Return "I"
            Case UseClassType.II
                Return "II"
            Case UseClassType.III
                Return "III"
            Case UseClassType.IV
                Return "IV"
            Case Else
                Return "Err"
        End Select
    End Function

    ''' <summary>
    ''' S1 and S2 have no label here and return "Err", just like an out-of-range value.
    ''' </summary>
    Public Function GetSoilString() As String
        Select Case Soil
            Case SoilType.A
                Return "A"
            Case SoilType.B
                Return "B"
            Case SoilType.C
                Return "C"
            Case SoilType.D
                Return "D"
            Case SoilType.E
                Return "E"
            Case Else
                Return "Err"
        End Select
    End Function
    Public Function GetTopographicString() As String
        Select Case TopographicCondition
            Case TopographicConditionType.T1
                Return "T1"
            Case TopographicConditionType.T2
                Return "T2"
            Case TopographicConditionType.T3
                Return "T3"
            Case TopographicConditionType.T4
                Return "T4"
            Case Else
                Return "Err"
        End Select
    End Function
    Public Function GetImportanceFactorType() As String
        Select Case ImportanceFactor
            Case ImportanceFactorType.I
                Return "I"
            Case ImportanceFactorType.II
                Return "II"
            Case ImportanceFactorType.III
                Return "III"
            Case ImportanceFactorType.IV
                Return "IV"
            Case ImportanceFactorType.V
                Return "Utente"
        End Select
    End Function

    ''' <summary>
    ''' Adds one reinforcing steel, one steelworks steel and one concrete material, all tied to this
    ''' regulation. Two of the names come from the RegulationITA08 dictionary module.
    ''' </summary>
    Public Overrides Sub CreateRegulationData()
        model.Elements.SteelMaterials.Add(New SteelMaterial(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg128"), model, Me, "", "", SteelMaterial.SteelPurpose.ReinforcedConcrete))
        model.Elements.SteelMaterials.Add(New SteelMaterial(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg092"), model, Me, "", "", SteelMaterial.SteelPurpose.SteelWorks))
        model.Elements.ConcreteMaterials.Add(New ConcreteMaterial(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg129"), model, Me, "", ""))
    End Sub
#End Region
    ''' <summary>
    ''' With FromUC set, the caller's value is returned without checks. Otherwise the three
    ''' knowledge levels give 1.35, 1.2 and 1.0, and any other level raises Error 200.
    ''' </summary>
    Public Overrides Function GetConfidenceFactor(LC As Integer, Optional FromUC As Boolean = False, Optional value As Single = Nothing) As Single
        If FromUC Then Return value
        Select Case LC
            Case KnowledgeLevelEnum.LimitedEnumeration
                Return 1.35
            Case KnowledgeLevelEnum.ReducedEnumeration
                Return 1.2
            Case KnowledgeLevelEnum.FullEnumeration
                Return 1.0
            Case Else
                Error 200
        End Select
    End Function
    ''' <summary>
    ''' Inverse of the combo labels, built from the ConcreteTypeEnum value. User gets its own
    ''' dictionary text, and an unlisted value gets a separate fallback text.
    ''' </summary>
    Public Overrides Function GetConcreteClass(ct As ConcreteMaterial) As String
        Select Case CType(ct.ConcreteType, ConcreteTypeEnum)
            Case ConcreteTypeEnum.C12_15
                Return "C12/15"
            Case ConcreteTypeEnum.C16_20
                Return "C16/20"
            Case ConcreteTypeEnum.C20_25
                Return "C20/25"
            Case ConcreteTypeEnum.C25_30
                Return "C25/30"
            Case ConcreteTypeEnum.C30_37
                Return "C30/37"
            Case ConcreteTypeEnum.C35_45
                Return "C35/45"
            Case ConcreteTypeEnum.C40_50
                Return "C40/50"
            Case ConcreteTypeEnum.C45_55
                Return "C45/55"
            Case ConcreteTypeEnum.C50_60
                Return "C50/60"
            Case ConcreteTypeEnum.C55_67
                Return "C55/67"
            Case ConcreteTypeEnum.C60_75
                Return "C60/75"
            Case ConcreteTypeEnum.C70_85
                Return "C70/85"
            Case ConcreteTypeEnum.C80_95
                Return "C80/95"
            Case ConcreteTypeEnum.C90_105
                Return "C90/105"
            Case ConcreteTypeEnum.User
                Return Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg093")
            Case Else
                Return Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg094")
        End Select
    End Function
    ''' <summary>
    ''' Class label from the steel type. The two user types have separate dictionary texts, and any
    ''' other value falls to a third text.
    ''' </summary>
    Public Overrides Function GetSteelClass(ct As SteelMaterial) As String
        Select Case CType(ct.SteelType, SteelTypeEnum)
            Case SteelTypeEnum.B450A
                Return "B450A"
            Case SteelTypeEnum.B450C
                Return "B450C"

            Case SteelTypeEnum.S235
                Return "S235"
            Case SteelTypeEnum.S275
                Return "S275"
            Case SteelTypeEnum.S355
                Return "S355"
            Case SteelTypeEnum.S450
                Return "S450"
            Case SteelTypeEnum.UserRC
                Return Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg095")
            Case SteelTypeEnum.UserSW
                Return Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg096")
            Case Else
                Return Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg097")
        End Select
    End Function
    ''' <summary>
    ''' Same three factors as the integer overload. Because this function has no Case Else, an
    ''' unlisted level returns 0 here rather than raising an error.
    ''' </summary>
    Public Overrides Function GetConfidenceFactor(LC As Single) As Single
        Select Case LC
            Case KnowledgeLevelEnum.LimitedEnumeration
                Return 1.35
            Case KnowledgeLevelEnum.ReducedEnumeration
                Return 1.2
            Case KnowledgeLevelEnum.FullEnumeration
                Return 1.0
        End Select
    End Function

    ''' <summary>
    ''' Clears the combo and fills it with six element-type texts from the dictionary.
    ''' </summary>
    Public Overrides Sub MasonryElementTypeToCombo(ByVal cb As ComboBox)
        cb.Items.Clear()
        cb.Items.Add(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg098"))
        cb.Items.Add(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg099"))
        cb.Items.Add(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg100"))
        cb.Items.Add(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg101"))
        cb.Items.Add(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg102"))
        cb.Items.Add(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg103"))
    End Sub

    ''' <summary>
    ''' Strength by mortar class, multiplied by scale: M5 with scale 10 gives 5.0. Md returns
    ''' MortarDeclaredStrength unscaled, and an unlisted class returns 0.
    ''' </summary>
    Public Overrides Function mortar_strength(mt As MasonryMaterial, Optional scale As Single = 1) As Single
        Select Case mt.MortarClass
            Case CInt(MortarClassEnum.M1)
                mortar_strength = 0.1 * scale
            Case CInt(MortarClassEnum.M2)
                mortar_strength = 0.2 * scale
            Case CInt(MortarClassEnum.M2_5)
                mortar_strength = 0.25 * scale
            Case CInt(MortarClassEnum.M5)
                mortar_strength = 0.5 * scale
            Case CInt(MortarClassEnum.M9)
                mortar_strength = 0.9 * scale
            Case CInt(MortarClassEnum.M10)
                mortar_strength = 1.0 * scale
            Case CInt(MortarClassEnum.M15)
                mortar_strength = 1.5 * scale
            Case CInt(MortarClassEnum.M20)
                mortar_strength = 2.0 * scale
            Case CInt(MortarClassEnum.Md)
                mortar_strength = mt.MortarDeclaredStrength
        End Select
    End Function


    ''' <summary>
    ''' Reapplies the same name texts the constructor sets, for example after a language change.
    ''' </summary>
    Public Overrides Sub SetName()
        Me.Name = Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg001")
        Me.ShortName = Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg002")
    End Sub
    ''' <summary>
    ''' Moves every load item to the target regulation. Floor-area items get type and destination
    ''' remapped, span and point items get destination only, and the wind area is handled last.
    ''' Every item's rule is then rebuilt as the target regulation's rule type.
    ''' </summary>
    Private Sub ChangeToLoad(newReg As Regulation, newRegIndex As Integer, newIndex As Integer, newType As LoadItemType, newDestination As RegDestination)
        Select Case newReg.Type
            Case RegulationType.ITA03
                For Each area As FLArea In model.Elements.FloorLoadAreas
                    For Each item As FLAreaItem In area.Items
                        Dim combination As RegEU_LoadCombinationRule
                        If item.RegulationChangeTypes(newRegIndex) IsNot Nothing Then
                            item.SetTypeForRegulationChange(newRegIndex)
                        Else
                            ' Type table for ITA03, which ITA05 and ITA08 share. For example,
                            ' types 12 and 13 go to position 9 and type 8 to position 4. Positions
                            ' 15 to 20 give -1 and keep their type, and positions 0 and 1 are
                            ' never touched.
                            If item.Type IsNot Nothing AndAlso item.Type.Index > 1 Then
                                Select Case item.Type.Index
                                    Case 2, 3
                                        newIndex = 2
                                    Case 4, 5
                                        newIndex = 3
                                    Case 8
                                        newIndex = 4
                                    Case 7, 9
                                        newIndex = 5
                                    Case 6
                                        newIndex = 6
                                    Case 12, 13
                                        newIndex = 9
                                    Case 10, 11
                                        newIndex = 10
                                    Case 14
                                        newIndex = 7
                                    Case Else
                                        newIndex = -1
                                End Select
                                If newIndex > -1 Then
                                    newType = newReg.FLAreaItemTypes(newIndex)
                                    item.SetTypeForRegulationChange(newType)
                                End If
                            End If
                        End If
                        ' Destination table: 0 and 1 go to 0, 2 and 3 to 1, 4 to 3, 5 and 6 to 6,
                        ' 7 to 2, 8 to 4, 9 and 10 to 5, and 11 to 0. For example, destination 9
                        ' becomes position 5.
                        If item.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            item.SetDestinationForRegulationChange(newRegIndex)
                        Else
                            If item.Destination IsNot Nothing Then
                                Select Case item.Destination.Index
                                    Case 0, 1
                                        newIndex = 0
                                    Case 2, 3
                                        newIndex = 1
                                    Case 4
                                        newIndex = 3
                                    Case 5, 6
                                        newIndex = 6
                                    Case 7
                                        newIndex = 2
                                    Case 8
                                        newIndex = 4
                                    Case 9, 10
                                        newIndex = 5
                                    Case 11
                                        newIndex = 0
                                    Case 12
                                        newIndex = 4
                                End Select
                                newDestination = newReg.RegDestinations(newIndex)
                                item.SetDestinationForRegulationChange(newDestination)
                            End If
                        End If
                        ' The existing rule is converted implicitly to RegEU_LoadCombinationRule
                        ' and wrapped in the target's rule class, so each item here must hold an
                        ' EU rule. The wind loop instead checks with TypeOf first.
                        combination = item.Combination
                        item.Combination = New RegITA03_LoadCombinationRule(combination)
                        item.Combination.SetCombination(item)
                    Next
                Next
                ' Span and point items carry no load type, so only their destination and rule are
                ' migrated, using the same destination table as floor items.
                For Each lspan As LoadSpan In model.Elements.LoadSpans
                    For Each item As LoadSpanItem In lspan.Items
                        Dim combination As RegEU_LoadCombinationRule
                        If item.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            item.SetDestinationForRegulationChange(newRegIndex)
                        Else
                            If item.Destination IsNot Nothing Then
                                Select Case item.Destination.Index
                                    Case 0, 1
                                        newIndex = 0
                                    Case 2, 3
                                        newIndex = 1
                                    Case 4
                                        newIndex = 3
                                    Case 5, 6
                                        newIndex = 6
                                    Case 7
                                        newIndex = 2
                                    Case 8
                                        newIndex = 4
                                    Case 9, 10
                                        newIndex = 5
                                    Case 11
                                        newIndex = 0
                                    Case 12
                                        newIndex = 4
                                End Select
                                newDestination = newReg.RegDestinations(newIndex)
                                item.SetDestinationForRegulationChange(newDestination)
                            End If
                        End If
                        combination = item.Combination
                        item.Combination = New RegITA03_LoadCombinationRule(combination)
                        item.Combination.SetCombination(item)
                    Next
                Next
                For Each lpoint As LoadPoint In model.Elements.LoadPoints
                    For Each item As LoadPointItem In lpoint.Items
                        Dim combination As RegEU_LoadCombinationRule
                        If item.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            item.SetDestinationForRegulationChange(newRegIndex)
                        Else
                            If item.Destination IsNot Nothing Then
                                Select Case item.Destination.Index
                                    Case 0, 1
                                        newIndex = 0
                                    Case 2, 3
                                        newIndex = 1
                                    Case 4
                                        newIndex = 3
                                    Case 5, 6
                                        newIndex = 6
                                    Case 7
                                        newIndex = 2
                                    Case 8
                                        newIndex = 4
                                    Case 9, 10
                                        newIndex = 5
                                    Case 11
                                        newIndex = 0
                                    Case 12
                                        newIndex = 4
                                End Select
                                newDestination = newReg.RegDestinations(newIndex)
                                item.SetDestinationForRegulationChange(newDestination)
                            End If
                        End If
                        combination = item.Combination
                        item.Combination = New RegITA03_LoadCombinationRule(combination)
                        item.Combination.SetCombination(item)
                    Next
                Next
                ' We do not save Wind Area Item Type for Regulation EU
                Dim warea As FLArea = model.Elements.WindPressureAreaLoad
                ' A model without a wind area skips this part. Floor, span and point items have
                ' already been migrated at this point.
                If warea Is Nothing Then Exit Select
                For Each item As FLAreaItem In warea.Items
                    If item.RegulationChangeTypes(newRegIndex) IsNot Nothing Then
                        item.SetTypeForRegulationChange(newRegIndex)
                    Else
                        If item.Type IsNot Nothing Then
                            ' For ITA03 no wind item type is remapped, so only the destination and
                            ' the rule change. ITA08 and ITA18 map type 20 to a target position.
                            If item.Type.Index <> 20 Then
                                newIndex = -1
                            Else
                                newIndex = -1
                            End If
                            If newIndex > -1 Then
                                newType = newReg.FLAreaItemTypes(newIndex)
                                item.SetTypeForRegulationChange(newType)
                            End If
                        End If
                    End If
                    If item.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                        item.SetDestinationForRegulationChange(newRegIndex)
                    Else
                        If item.Destination IsNot Nothing Then
                            ' The wind destination table differs from the floor table: 0 to 7 keep
                            ' their position, 8 to 11 shift to 10 to 13, and 12 goes to 4.
                            Select Case item.Destination.Index
                                Case 0
                                    newIndex = 0
                                Case 1
                                    newIndex = 1
                                Case 2
                                    newIndex = 2
                                Case 3
                                    newIndex = 3
                                Case 4
                                    newIndex = 4
                                Case 5
                                    newIndex = 5
                                Case 6
                                    newIndex = 6
                                Case 7
                                    newIndex = 7
                                Case 8
                                    newIndex = 10
                                Case 9
                                    newIndex = 11
                                Case 10
                                    newIndex = 12
                                Case 11
                                    newIndex = 13
                                Case 12
                                    newIndex = 4
                            End Select
                            newDestination = newReg.RegDestinations(newIndex)
                            item.SetDestinationForRegulationChange(newDestination)
                        End If
                    End If
                    ' Only a rule that is still an EU rule is converted, so an item already
                    ' holding another rule type keeps it.
                    If TypeOf item.Combination Is RegEU_LoadCombinationRule Then
                        Dim combination As RegEU_LoadCombinationRule = item.Combination
                        item.Combination = New RegITA03_LoadCombinationRule(combination)
                        item.Combination.SetCombination(item)
                    End If
                Next
            ' Same tables as ITA03. The only difference is that the rules become
            ' RegITA05_LoadCombinationRule.
            Case RegulationType.ITA05
                For Each area As FLArea In model.Elements.FloorLoadAreas
                    For Each item As FLAreaItem In area.Items
                        Dim combination As RegEU_LoadCombinationRule
                        If item.RegulationChangeTypes(newRegIndex) IsNot Nothing Then
                            item.SetTypeForRegulationChange(newRegIndex)
                        Else
                            If item.Type IsNot Nothing AndAlso item.Type.Index > 1 Then
                                Select Case item.Type.Index
                                    Case 2, 3
                                        newIndex = 2
                                    Case 4, 5
                                        newIndex = 3
                                    Case 8
                                        newIndex = 4
                                    Case 7, 9
                                        newIndex = 5
                                    Case 6
                                        newIndex = 6
                                    Case 12, 13
                                        newIndex = 9
                                    Case 10, 11
                                        newIndex = 10
                                    Case 14
                                        newIndex = 7
                                    Case Else
                                        newIndex = -1
                                End Select
                                If newIndex > -1 Then
                                    newType = newReg.FLAreaItemTypes(newIndex)
                                    item.SetTypeForRegulationChange(newType)
                                End If
                            End If
                        End If
                        If item.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            item.SetDestinationForRegulationChange(newRegIndex)
                        Else
                            If item.Destination IsNot Nothing Then
                                Select Case item.Destination.Index
                                    Case 0, 1
                                        newIndex = 0
                                    Case 2, 3
                                        newIndex = 1
                                    Case 4
                                        newIndex = 3
                                    Case 5, 6
                                        newIndex = 6
                                    Case 7
                                        newIndex = 2
                                    Case 8
                                        newIndex = 4
                                    Case 9, 10
                                        newIndex = 5
                                    Case 11
                                        newIndex = 0
                                    Case 12
                                        newIndex = 4
                                End Select
                                newDestination = newReg.RegDestinations(newIndex)
                                item.SetDestinationForRegulationChange(newDestination)
                            End If
                        End If
                        combination = item.Combination
                        item.Combination = New RegITA05_LoadCombinationRule(combination)
                        item.Combination.SetCombination(item)
                    Next
                Next
                For Each lspan As LoadSpan In model.Elements.LoadSpans
                    For Each item As LoadSpanItem In lspan.Items
                        Dim combination As RegEU_LoadCombinationRule
                        If item.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            item.SetDestinationForRegulationChange(newRegIndex)
                        Else
                            If item.Destination IsNot Nothing Then
                                Select Case item.Destination.Index
                                    Case 0, 1
                                        newIndex = 0
                                    Case 2, 3
                                        newIndex = 1
                                    Case 4
                                        newIndex = 3
                                    Case 5, 6
                                        newIndex = 6
                                    Case 7
                                        newIndex = 2
                                    Case 8
                                        newIndex = 4
                                    Case 9, 10
                                        newIndex = 5
                                    Case 11
                                        newIndex = 0
                                    Case 12
                                        newIndex = 4
                                End Select
                                newDestination = newReg.RegDestinations(newIndex)
                                item.SetDestinationForRegulationChange(newDestination)
                            End If
                        End If
                        combination = item.Combination
                        item.Combination = New RegITA05_LoadCombinationRule(combination)
                        item.Combination.SetCombination(item)
                    Next
                Next
                For Each lpoint As LoadPoint In model.Elements.LoadPoints
                    For Each item As LoadPointItem In lpoint.Items
                        Dim combination As RegEU_LoadCombinationRule
                        If item.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            item.SetDestinationForRegulationChange(newRegIndex)
                        Else
                            If item.Destination IsNot Nothing Then
                                Select Case item.Destination.Index
                                    Case 0, 1
                                        newIndex = 0
                                    Case 2, 3
                                        newIndex = 1
                                    Case 4
                                        newIndex = 3
                                    Case 5, 6
                                        newIndex = 6
                                    Case 7
                                        newIndex = 2
                                    Case 8
                                        newIndex = 4
                                    Case 9, 10
                                        newIndex = 5
                                    Case 11
                                        newIndex = 0
                                    Case 12
                                        newIndex = 4
                                End Select
                                newDestination = newReg.RegDestinations(newIndex)
                                item.SetDestinationForRegulationChange(newDestination)
                            End If
                        End If
                        combination = item.Combination
                        item.Combination = New RegITA05_LoadCombinationRule(combination)
                        item.Combination.SetCombination(item)
                    Next
                Next
                ' We do not save Wind Area Item Type for Regulation EU
                Dim warea As FLArea = model.Elements.WindPressureAreaLoad
                If warea Is Nothing Then Exit Select
                For Each item As FLAreaItem In warea.Items
                    If item.RegulationChangeTypes(newRegIndex) IsNot Nothing Then
                        item.SetTypeForRegulationChange(newRegIndex)
                    Else
                        If item.Type IsNot Nothing Then
                            If item.Type.Index <> 20 Then
                                newIndex = -1
                            Else
                                newIndex = -1
                            End If
                            If newIndex > -1 Then
                                newType = newReg.FLAreaItemTypes(newIndex)
                                item.SetTypeForRegulationChange(newType)
                            End If
                        End If
                    End If
                    If item.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                        item.SetDestinationForRegulationChange(newRegIndex)
                    Else
                        If item.Destination IsNot Nothing Then
                            Select Case item.Destination.Index
                                Case 0
                                    newIndex = 0
                                Case 1
                                    newIndex = 1
                                Case 2
                                    newIndex = 2
                                Case 3
                                    newIndex = 3
                                Case 4
                                    newIndex = 4
                                Case 5
                                    newIndex = 5
                                Case 6
                                    newIndex = 6
                                Case 7
                                    newIndex = 7
                                Case 8
                                    newIndex = 10
                                Case 9
                                    newIndex = 11
                                Case 10
                                    newIndex = 12
                                Case 11
                                    newIndex = 13
                                Case 12
                                    newIndex = 4
                            End Select
                            newDestination = newReg.RegDestinations(newIndex)
                            item.SetDestinationForRegulationChange(newDestination)
                        End If
                    End If
                    If TypeOf item.Combination Is RegEU_LoadCombinationRule Then
                        Dim combination As RegEU_LoadCombinationRule = item.Combination
                        item.Combination = New RegITA05_LoadCombinationRule(combination)
                        item.Combination.SetCombination(item)
                    End If
                Next
            ' Same tables as ITA03, except that destination 12 goes to 11, wind type 20 goes to
            ' 17, and the rules become RegITA08_LoadCombinationRule.
            Case RegulationType.ITA08
                For Each area As FLArea In model.Elements.FloorLoadAreas
                    For Each item As FLAreaItem In area.Items
                        Dim combination As RegEU_LoadCombinationRule
                        If item.RegulationChangeTypes(newRegIndex) IsNot Nothing Then
                            item.SetTypeForRegulationChange(newRegIndex)
                        Else
                            If item.Type IsNot Nothing AndAlso item.Type.Index > 1 Then
                                Select Case item.Type.Index
                                    Case 2, 3
                                        newIndex = 2
                                    Case 4, 5
                                        newIndex = 3
                                    Case 8
                                        newIndex = 4
                                    Case 7, 9
                                        newIndex = 5
                                    Case 6
                                        newIndex = 6
                                    Case 12, 13
                                        newIndex = 9
                                    Case 10, 11
                                        newIndex = 10
                                    Case 14
                                        newIndex = 7
                                    Case Else
                                        newIndex = -1
                                End Select
                                If newIndex > -1 Then
                                    newType = newReg.FLAreaItemTypes(newIndex)
                                    item.SetTypeForRegulationChange(newType)
                                End If
                            End If
                        End If
                        If item.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            item.SetDestinationForRegulationChange(newRegIndex)
                        Else
                            If item.Destination IsNot Nothing Then
                                Select Case item.Destination.Index
                                    Case 0, 1
                                        newIndex = 0
                                    Case 2, 3
                                        newIndex = 1
                                    Case 4
                                        newIndex = 3
                                    Case 5, 6
                                        newIndex = 6
                                    Case 7
                                        newIndex = 2
                                    Case 8
                                        newIndex = 4
                                    Case 9, 10
                                        newIndex = 5
                                    Case 11
                                        newIndex = 0
                                    Case 12
                                        ' For ITA08, destination 12 goes to position 11 rather
                                        ' than the 4 used for ITA03 and ITA05. Spans, points and
                                        ' the wind area use the same value.
                                        newIndex = 11
                                End Select
                                newDestination = newReg.RegDestinations(newIndex)
                                item.SetDestinationForRegulationChange(newDestination)
                            End If
                        End If
                        combination = item.Combination
                        item.Combination = New RegITA08_LoadCombinationRule(combination)
                        item.Combination.SetCombination(item)
                    Next
                Next
                For Each lspan As LoadSpan In model.Elements.LoadSpans
                    For Each item As LoadSpanItem In lspan.Items
                        Dim combination As RegEU_LoadCombinationRule
                        If item.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            item.SetDestinationForRegulationChange(newRegIndex)
                        Else
                            If item.Destination IsNot Nothing Then
                                Select Case item.Destination.Index
                                    Case 0, 1
                                        newIndex = 0
                                    Case 2, 3
                                        newIndex = 1
                                    Case 4
                                        newIndex = 3
                                    Case 5, 6
                                        newIndex = 6
                                    Case 7
                                        newIndex = 2
                                    Case 8
                                        newIndex = 4
                                    Case 9, 10
                                        newIndex = 5
                                    Case 11
                                        newIndex = 0
                                    Case 12
                                        newIndex = 11
                                End Select
                                newDestination = newReg.RegDestinations(newIndex)
                                item.SetDestinationForRegulationChange(newDestination)
                            End If
                        End If
                        combination = item.Combination
                        item.Combination = New RegITA08_LoadCombinationRule(combination)
                        item.Combination.SetCombination(item)
                    Next
                Next
                For Each lpoint As LoadPoint In model.Elements.LoadPoints
                    For Each item As LoadPointItem In lpoint.Items
                        Dim combination As RegEU_LoadCombinationRule
                        If item.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            item.SetDestinationForRegulationChange(newRegIndex)
                        Else
                            If item.Destination IsNot Nothing Then
                                Select Case item.Destination.Index
                                    Case 0, 1
                                        newIndex = 0
                                    Case 2, 3
                                        newIndex = 1
                                    Case 4
                                        newIndex = 3
                                    Case 5, 6
                                        newIndex = 6
                                    Case 7
                                        newIndex = 2
                                    Case 8
                                        newIndex = 4
                                    Case 9, 10
                                        newIndex = 5
                                    Case 11
                                        newIndex = 0
                                    Case 12
                                        newIndex = 11
                                End Select
                                newDestination = newReg.RegDestinations(newIndex)
                                item.SetDestinationForRegulationChange(newDestination)
                            End If
                        End If
                        combination = item.Combination
                        item.Combination = New RegITA08_LoadCombinationRule(combination)
                        item.Combination.SetCombination(item)
                    Next
                Next
                ' We do not save Wind Area Item Type for Regulation EU
                Dim warea As FLArea = model.Elements.WindPressureAreaLoad
                If warea Is Nothing Then Exit Select
                For Each item As FLAreaItem In warea.Items
                    If item.RegulationChangeTypes(newRegIndex) IsNot Nothing Then
                        item.SetTypeForRegulationChange(newRegIndex)
                    Else
                        If item.Type IsNot Nothing Then
                            If item.Type.Index <> 20 Then
                                newIndex = -1
                            Else
                                ' Only the wind-pressure type, position 20 in SetLoadTypes, is
                                ' mapped, to ITA08 position 17. Other types on the wind area keep
                                ' their type.
                                newIndex = 17
                            End If
                            If newIndex > -1 Then
                                newType = newReg.FLAreaItemTypes(newIndex)
                                item.SetTypeForRegulationChange(newType)
                            End If
                        End If
                    End If
                    If item.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                        item.SetDestinationForRegulationChange(newRegIndex)
                    Else
                        If item.Destination IsNot Nothing Then
                            Select Case item.Destination.Index
                                Case 0
                                    newIndex = 0
                                Case 1
                                    newIndex = 1
                                Case 2
                                    newIndex = 2
                                Case 3
                                    newIndex = 3
                                Case 4
                                    newIndex = 4
                                Case 5
                                    newIndex = 5
                                Case 6
                                    newIndex = 6
                                Case 7
                                    newIndex = 7
                                Case 8
                                    newIndex = 10
                                Case 9
                                    newIndex = 11
                                Case 10
                                    newIndex = 12
                                Case 11
                                    newIndex = 13
                                Case 12
                                    newIndex = 11
                            End Select
                            newDestination = newReg.RegDestinations(newIndex)
                            item.SetDestinationForRegulationChange(newDestination)
                        End If
                    End If
                    If TypeOf item.Combination Is RegEU_LoadCombinationRule Then
                        Dim combination As RegEU_LoadCombinationRule = item.Combination
                        item.Combination = New RegITA08_LoadCombinationRule(combination)
                        item.Combination.SetCombination(item)
                    End If
                Next
            ' ITA18 has its own tables. Types 7 and 9 go to 6, 6 to 7, 12 and 13 to 11, 10 and 11
            ' to 15, and 14 to 9. Any other type above 1 keeps its own index in the target list.
            Case RegulationType.ITA18
                For Each area As FLArea In model.Elements.FloorLoadAreas
                    For Each item As FLAreaItem In area.Items
                        Dim combination As RegEU_LoadCombinationRule
                        If item.RegulationChangeTypes(newRegIndex) IsNot Nothing Then
                            item.SetTypeForRegulationChange(newRegIndex)
                        Else
                            If item.Type IsNot Nothing AndAlso item.Type.Index > 1 Then
                                Select Case item.Type.Index
                                    Case 2, 3
                                        newIndex = 2
                                    Case 4, 5
                                        newIndex = 3
                                    Case 8
                                        newIndex = 4
                                    Case 7, 9
                                        newIndex = 6
                                    Case 6
                                        newIndex = 7
                                    Case 12, 13
                                        newIndex = 11
                                    Case 10, 11
                                        newIndex = 15
                                    Case 14
                                        newIndex = 9
                                    Case Else
                                        ' With no -1 case in this table, every floor item type
                                        ' above 1 is reassigned, and the target list must contain
                                        ' that same index.
                                        newIndex = item.Type.Index
                                End Select
                                newType = newReg.FLAreaItemTypes(newIndex)
                                item.SetTypeForRegulationChange(newType)
                            End If
                        End If
                        If item.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            item.SetDestinationForRegulationChange(newRegIndex)
                        Else
                            If item.Destination IsNot Nothing Then
                                Select Case item.Destination.Index
                                    Case 0, 1
                                        newIndex = 0
                                    Case 2, 3
                                        newIndex = 1
                                    Case 4
                                        newIndex = 3
                                    Case 5, 6
                                        newIndex = 6
                                    Case 7
                                        newIndex = 2
                                    Case 8
                                        ' For ITA18, destination 8 goes to 10 and destination 12
                                        ' to 13. The rest follow the shared table.
                                        newIndex = 10
                                    Case 9, 10
                                        newIndex = 5
                                    Case 11
                                        newIndex = 0
                                    Case 12
                                        newIndex = 13
                                End Select
                                newDestination = newReg.RegDestinations(newIndex)
                                item.SetDestinationForRegulationChange(newDestination)
                            End If
                        End If
                        combination = item.Combination
                        item.Combination = New RegITA18_LoadCombinationRule(combination)
                        item.Combination.SetCombination(item)
                    Next
                Next
                For Each lspan As LoadSpan In model.Elements.LoadSpans
                    For Each item As LoadSpanItem In lspan.Items
                        Dim combination As RegEU_LoadCombinationRule
                        If item.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            item.SetDestinationForRegulationChange(newRegIndex)
                        Else
                            If item.Destination IsNot Nothing Then
                                Select Case item.Destination.Index
                                    Case 0, 1
                                        newIndex = 0
                                    Case 2, 3
                                        newIndex = 1
                                    Case 4
                                        newIndex = 3
                                    Case 5, 6
                                        newIndex = 6
                                    Case 7
                                        newIndex = 2
                                    Case 8
                                        newIndex = 10
                                    Case 9, 10
                                        newIndex = 5
                                    Case 11
                                        newIndex = 0
                                    Case 12
                                        newIndex = 13
                                End Select
                                newDestination = newReg.RegDestinations(newIndex)
                                item.SetDestinationForRegulationChange(newDestination)
                            End If
                        End If
                        combination = item.Combination
                        item.Combination = New RegITA18_LoadCombinationRule(combination)
                        item.Combination.SetCombination(item)
                    Next
                Next
                For Each lpoint As LoadPoint In model.Elements.LoadPoints
                    For Each item As LoadPointItem In lpoint.Items
                        Dim combination As RegEU_LoadCombinationRule
                        If item.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            item.SetDestinationForRegulationChange(newRegIndex)
                        Else
                            If item.Destination IsNot Nothing Then
                                Select Case item.Destination.Index
                                    Case 0, 1
                                        newIndex = 0
                                    Case 2, 3
                                        newIndex = 1
                                    Case 4
                                        newIndex = 3
                                    Case 5, 6
                                        newIndex = 6
                                    Case 7
                                        newIndex = 2
                                    Case 8
                                        newIndex = 10
                                    Case 9, 10
                                        newIndex = 5
                                    Case 11
                                        newIndex = 0
                                    Case 12
                                        newIndex = 13
                                End Select
                                newDestination = newReg.RegDestinations(newIndex)
                                item.SetDestinationForRegulationChange(newDestination)
                            End If
                        End If
                        combination = item.Combination
                        item.Combination = New RegITA18_LoadCombinationRule(combination)
                        item.Combination.SetCombination(item)
                    Next
                Next
                ' We do not save Wind Area Item Type for Regulation EU
                Dim warea As FLArea = model.Elements.WindPressureAreaLoad
                If warea Is Nothing Then Exit Select
                For Each item As FLAreaItem In warea.Items
                    If item.RegulationChangeTypes(newRegIndex) IsNot Nothing Then
                        item.SetTypeForRegulationChange(newRegIndex)
                    Else
                        If item.Type IsNot Nothing Then
                            If item.Type.Index <> 20 Then
                                newIndex = -1
                            Else
                                ' The wind-pressure type goes to ITA18 position 25.
                                newIndex = 25
                            End If
                            If newIndex > -1 Then
                                newType = newReg.FLAreaItemTypes(newIndex)
                                item.SetTypeForRegulationChange(newType)
                            End If
                        End If
                    End If
                    If item.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                        item.SetDestinationForRegulationChange(newRegIndex)
                    Else
                        If item.Destination IsNot Nothing Then
                            Select Case item.Destination.Index
                                Case 0
                                    newIndex = 0
                                Case 1
                                    newIndex = 1
                                Case 2
                                    newIndex = 2
                                Case 3
                                    newIndex = 3
                                Case 4
                                    newIndex = 4
                                Case 5
                                    newIndex = 5
                                Case 6
                                    newIndex = 6
                                Case 7
                                    newIndex = 7
                                Case 8
                                    newIndex = 10
                                Case 9
                                    newIndex = 11
                                Case 10
                                    newIndex = 12
                                Case 11
                                    newIndex = 13
                                Case 12
                                    ' For ITA18, wind destinations 11 and 12 both map to position
                                    ' 13.
                                    newIndex = 13
                            End Select
                            newDestination = newReg.RegDestinations(newIndex)
                            item.SetDestinationForRegulationChange(newDestination)
                        End If
                    End If
                    If TypeOf item.Combination Is RegEU_LoadCombinationRule Then
                        Dim combination As RegEU_LoadCombinationRule = item.Combination
                        item.Combination = New RegITA18_LoadCombinationRule(combination)
                        item.Combination.SetCombination(item)
                    End If
                Next
            ' No load migration is needed when the target is EU.
            Case RegulationType.EU
        End Select
    End Sub

    ''' <summary>
    ''' The reference acceleration comes straight from the active annex, so it changes whenever NAD
    ''' is replaced.
    ''' </summary>
    Public Overrides Function GetReference_ag() As Single
        Return NAD.ag_r
    End Function

    ''' <summary>
    ''' The local H hides the H field and holds the model's building height, which is divided by 100
    ''' before the 0.75 power. A height of 1000 gives 0.05 × 10^0.75 ≈ 0.281.
    ''' </summary>
    Public Overrides Function ComputeT1(Optional assignedT1 As Boolean = False) As Single
        Const C1 As Single = 0.05
        Dim H As Single = model.GetBuildingHeight
        Return C1 * (H / 100) ^ 0.75
    End Function
    ''' <summary>
    ''' Clamps Tr to DL's return period when ag is at or below DL's ag, and to NC's when ag is at or
    ''' above NC's ag; each clamp has its own ignore flag. The NC test runs second, so it wins if
    ''' both hold.
    ''' </summary>
    Public Overrides Sub CorrectTReturn(ByRef Tr As Single, ag As Single, Ignore_T30_Limit As Boolean, Ignore_T2475_Limit As Boolean)
        If ag <= LimitStateDefinitions(0).ag AndAlso Not Ignore_T30_Limit Then Tr = LimitStateDefinitions(0).Tr
        If ag >= LimitStateDefinitions(2).ag AndAlso Not Ignore_T2475_Limit Then Tr = LimitStateDefinitions(2).Tr
    End Sub
    ''' <summary>
    ''' Brings a PGA given for a short return period to a 10-year value, then clamps it to the DL
    ''' and NC accelerations. Tr_pga is ByRef and is set to 10 when converted. Its default of 10
    ''' skips the conversion.
    ''' </summary>
    Public Overrides Sub CorrectPGA(ByRef pga As Single, Optional ByRef Tr_pga As Single = 10)
        Dim agmin As Single = LimitStateDefinitions(0).ag
        Dim agmax As Single = LimitStateDefinitions(2).ag
        Dim Tr_DL As Single = LimitStateDefinitions(0).Tr

        ' Log-log interpolation toward DL's point, evaluated at Tr 10. Example: pga 0.05 at Tr 5,
        ' DL ag 0.1 at Tr 50: log(0.05) + log 2 × log 2 / log 10 ≈ −1.210, so pga ≈ 0.062.
        If Tr_pga < 10 AndAlso Tr_pga > 0 Then
            pga = 10 ^ (Math.Log10(pga) + (Math.Log10(agmin / pga) * Math.Log10(10 / Tr_pga) / Math.Log10(Tr_DL / Tr_pga)))
            Tr_pga = 10
        Else
            ' Unless the model ignores return-period limits, a value below DL's ag is raised to
            ' it, but only when Tr_pga equals DL's return period exactly.
            If Not model.IgnoreTrLimit Then
                If pga < agmin AndAlso Tr_pga = Tr_DL Then pga = agmin
            End If
        End If

        ' Unless limits are ignored, any result above NC's ag is capped at that value, whichever
        ' branch ran before.
        If Not model.IgnoreTrLimit Then
            If pga > agmax Then pga = agmax
        End If
    End Sub
    ''' <summary>
    ''' Each value is corrected on its own with its own return period. Both defaults are 30, which
    ''' is not below 10, so no conversion runs unless callers pass shorter periods.
    ''' </summary>
    Public Overrides Sub CorrectPGA2(ByRef pga1 As Single, ByRef pga2 As Single, Optional ByRef Tr_pga1 As Single = 30, Optional ByRef Tr_pga2 As Single = 30)
        CorrectPGA(pga1, Tr_pga1)
        CorrectPGA(pga2, Tr_pga2)
    End Sub
    ''' <summary>
    ''' Maps an acceleration to a return period through the three limit states. Values past DL or NC
    ''' are clamped unless the matching ignore flag is set; otherwise the result comes from
    ''' regression, proportional scaling or log-log interpolation.
    ''' </summary>
    Public Overrides Function ComputeTReturn(_ag As Single, Optional Ignore_T30_Limit As Boolean = False, Optional Ignore_T2475_Limit As Boolean = False) As Single
        Dim agSLD As Single
        Dim TrSLD As Single
        Dim agSLV As Single
        Dim TrSLV As Single

        If _ag <= LimitStateDefinitions(0).ag AndAlso Not Ignore_T30_Limit Then
            Return LimitStateDefinitions(0).Tr
        ElseIf _ag >= LimitStateDefinitions(2).ag AndAlso Not Ignore_T2475_Limit Then
            Return LimitStateDefinitions(2).Tr
        Else
            ' Below DL's ag, the three-point regression is used. Above NC's ag, NC's return
            ' period is scaled in proportion to ag.
            If _ag < LimitStateDefinitions(0).ag Then
                Return ComputeLogRegressionTr(_ag)
            ElseIf _ag > LimitStateDefinitions(2).ag Then
                ' Example: NC ag 0.4 with Tr 2000 and _ag 0.6 give 2000 × 0.6 / 0.4 = 3000.
                Return LimitStateDefinitions(2).Tr * _ag / LimitStateDefinitions(2).ag
            Else
                ' A bracket is chosen only when _ag lies strictly between the DL and NC ag
                ' values.
                If _ag > LimitStateDefinitions(0).ag AndAlso _ag <= LimitStateDefinitions(1).ag Then
                    agSLD = LimitStateDefinitions(0).ag
                    agSLV = LimitStateDefinitions(1).ag
                    TrSLD = LimitStateDefinitions(0).Tr
                    TrSLV = LimitStateDefinitions(1).Tr
                ElseIf _ag > LimitStateDefinitions(1).ag AndAlso _ag < LimitStateDefinitions(2).ag Then
                    agSLD = LimitStateDefinitions(1).ag
                    agSLV = LimitStateDefinitions(2).ag
                    TrSLD = LimitStateDefinitions(1).Tr
                    TrSLV = LimitStateDefinitions(2).Tr
                End If

                Dim r As Single

                ' Straight line in log-log space between the bracket's end points. With DL 0.1 at
                ' Tr 50, SD 0.2 at Tr 500 and _ag 0.15: log 50 + log 1.5 × 1 / log 2 ≈ 2.284, so
                ' Tr ≈ 192.
                r = Math.Log10(TrSLD) + Math.Log10(_ag / agSLD) * Math.Log10(TrSLV / TrSLD) * (Math.Log10(agSLV / agSLD)) ^ -1
                Return 10 ^ r
            End If
        End If
    End Function
    ''' <summary>
    ''' Fits ag = a·Tr^m through the limit states and inverts it. Positions 0 to 2 are used, so at
    ''' least three definitions are needed, and they must have distinct return periods, or a log
    ''' ratio becomes zero and is divided by.
    ''' </summary>
    Public Function ComputeLogRegressionTr(_ag As Single) As Single
        Dim Trx As New List(Of Single)
        Dim ag As New List(Of Single)
        Dim mx As Single()
        Dim _ax As Single()
        Dim kx As Single()
        For Each ls In LimitStateDefinitions
            Trx.Add(ls.Tr)
            ag.Add(ls.ag)
        Next
        ReDim mx(2), _ax(2), kx(2)
        For i = 0 To 2
            ' Pairs are taken cyclically, (0,1), (1,2) and (2,0), so every pair of the three
            ' points contributes one slope and one intercept.
            Dim j As Integer = If(i < 2, i + 1, 0)
            kx(i) = Math.Log10(Trx(i) / Trx(j))
            mx(i) = Math.Log10(ag(i) / ag(j)) / kx(i)
            ' _ax is the ag where the line through points i and j reaches Tr = 1, that is 10
            ' raised to log ag_i − m·log Tr_i, rewritten here over kx.
            _ax(i) = 10 ^ ((Math.Log10(ag(j)) * Math.Log10(Trx(i)) - Math.Log10(ag(i)) * Math.Log10(Trx(j))) / kx(i))
        Next
        ' The slope and the intercept are each plain arithmetic means of the three pairs; the
        ' intercepts are averaged as values, not as logarithms.
        Dim m As Single = (mx(0) + mx(1) + mx(2)) / 3
        Dim _a As Single = (_ax(0) _
                        + _ax(1) _
                        + _ax(2)) / 3
        ' If the points lie on ag = 0.01·Tr^0.5 (Tr 100 → 0.1, 400 → 0.2, 2500 → 0.5), then m =
        ' 0.5 and a = 0.01, so _ag 0.05 gives (0.05/0.01)^2 = 25.
        Return (_ag / _a) ^ (1 / m)
    End Function

End Class
