' Defines one seismic regulation profile for the model. Its constructor seeds two limit states,
' partial safety factors, eleven masonry typologies (only when a Direct3D device is supplied),
' eight load destinations and twelve floor-load types. The overrides then turn material classes
' into strengths, the soil class into spectrum corner periods, and a town index into a zone and
' PGA. Zone, Soil, Importance, eta and PGA are shared state: UpdateLocationSetting and
' SetDesignSpectrumData write them, and GetSpectralValue and the description helpers read them.
' Building data round-trips through tagged binary records. ChangeTo converts every load item
' first, through ChangeToLoad, and then the concrete, steel and masonry materials when the model
' moves to another regulation.
Imports System.IO
Imports BaseLyr.BaseMain
Imports BaseLyr.FileUtilities
Imports BaseLyr.BinRead
Imports Res3dm
Imports lang3dm

''' <summary>
''' Most public members here are overrides of Regulation, so the model reaches them through the base
''' type and their signatures have to match the base declarations.
''' </summary>
Public Class RegulationITA03
    Inherits Regulation

    ''' <summary>
    ''' Record tags for the building-data block. SerializeBuildingData writes each tag before its
    ''' value, and inSerializeBuildingData picks the reader by tag. Each code must therefore stay
    ''' unique and keep its number for saved files to load, and a code the reader does not know
    ''' raises error 200.
    ''' </summary>
    Private Const BFILE_NEWBUILDING As Byte = 1
    Private Const BFILE_SOIL As Byte = 2
    Private Const BFILE_ZONE As Byte = 3
    Private Const BFILE_IMPORTANCE As Byte = 4
    Private Const BFILE_TYPEFORDAMAGE As Byte = 5
    Private Const BFILE_CSI As Byte = 6
    Private Const BFILE_ETA As Byte = 7
    Private Const BFILE_TOPOGRAPHICCONDITION As Byte = 8
    Private Const BFILE_VN As Byte = 9
    Private Const BFILE_TR As Byte = 10
    Private Const BFILE_ST As Byte = 11
    Private Const BFILE_IMPORTANCEFACTOR As Byte = 12
    Private Const BFILE_PGA As Byte = 13
    Private Const BFILE_COMUNE As Byte = 14
    Private Const BFILE_LIMITSTATES As Byte = 15
    Private Const BFILE_NAME As Byte = 16
    Private Const BFILE_SHORTNAME As Byte = 17
    Private Const BFILE_DESCRIPTION As Byte = 18


    ''' <summary>
    ''' The ordinal order runs from Rck40 = 0 down to Rck5 = 7, with User = 8. This is the order in
    ''' which ConcreteClassesToCombo adds its items, so a combo index and an enum value coincide.
    ''' </summary>
    Public Enum ConcreteTypeEnum
        Rck40 = 0
        Rck35
        Rck30
        Rck25
        Rck20
        Rck15
        Rck10
        Rck5
        User
    End Enum

    ''' <summary>
    ''' NCLASSES follows the six compositions, so its value, 6, is their count.
    ''' </summary>
    Public Enum MortarCompositionEnum
        HydraulicM4 = 0
        PozzolanicM4
        BastardM4
        BastardM3
        CementM2
        CementM1

        NCLASSES
    End Enum

    ''' <summary>
    ''' M4 = 0 to M1 = 3 follows the item order of MortarClassesToCombo, so the selected index is
    ''' the enum value. NCLASSES, 4, is the class count.
    ''' </summary>
    Public Enum MortarClassEnum
        M4 = 0
        M3
        M2
        M1
        NCLASSES
    End Enum

    ''' <summary>
    ''' Two numbered blocks: reinforcing steels 0 to 4 and structural steels 100 to 107. The derived
    ''' members give each block's base and size: nRC = 4 - 0 + 1 = 5 and nSW = 107 - 100 + 1 = 8.
    ''' GetSteelComboIndex subtracts RCBase or SWBase to get a combo position, and
    ''' GetSteelTypeFromComboIndex adds it back, so the members of each block must stay contiguous.
    ''' </summary>
    Public Enum SteelTypeEnum
        FeB44k = 0
        FeB38k
        FeB32k
        FeB22k
        UserRC
        S235 = 100
        S275
        S355
        S450
        Fe360
        Fe430
        Fe510
        UserSW
        nRC = UserRC - 0 + 1
        nSW = UserSW - S235 + 1
        RCBase = 0
        SWBase = S235
    End Enum


    ''' <summary>
    ''' The four enums below are saved as Integer and restored with CType, so their ordinal values
    ''' are part of the file format. Reordering members would change how existing files read back.
    ''' </summary>
    Public Enum TopographicConditionType
        T1
        T2
        T3
        T4
    End Enum

    ''' <summary>
    ''' SetDesignSpectrumData picks Ss, TB, TC and TD from this class, and B, C and E share one set.
    ''' </summary>
    Public Enum SoilType
        A
        B
        C
        D
        E
    End Enum

    Public Enum ImportanceFactorType
        I
        II
        III
    End Enum

    Public Enum ZoneType
        I
        II
        III
        IV
    End Enum

    Public NewBuilding As Boolean

    ''' <summary>
    ''' An integer code from 0 to 3 that GetTypeForDamageDescription turns into text; any other
    ''' value gives Nothing there.
    ''' </summary>
    Public BuildingTypeForDamage As Integer

    ''' <summary>
    ''' Drives the spectrum corner periods. The constructor sets it to A again after this
    ''' initializer.
    ''' </summary>
    Public Soil As SoilType = SoilType.A

    Public Zone As ZoneType = ZoneType.I

    ''' <summary>
    ''' Returned as the PGA amplification factor. GetImportanceDescription knows only 1.0, 1.2 and
    ''' 1.4, and the constructor replaces this initial 1.4 with 1.0.
    ''' </summary>
    Public Importance As Single = 1.4

    ''' <summary>
    ''' Input to Updateeta. With the initial 5, (10 / (5 + 5)) ^ 0.5 = 1, which matches the initial
    ''' eta.
    ''' </summary>
    Public csi As Single = 5

    ''' <summary>
    ''' Scales the 2.5 plateau in GetSpectralValue; Updateeta keeps it at 0.55 or more.
    ''' </summary>
    Public eta As Single = 1

    Public TopographicCondition As TopographicConditionType = TopographicConditionType.T1

    Public Vn As Integer

    ''' <summary>
    ''' Saved, loaded and copied with the other site data; the constructor sets it to 50.
    ''' </summary>
    Public Tr As Integer

    Public St As Single

    ''' <summary>
    ''' The initial value is I, but the constructor sets III.
    ''' </summary>
    Public ImportanceFactor As ImportanceFactorType = ImportanceFactorType.I

    ''' <summary>
    ''' Set to 0.35, 0.25, 0.15 or 0.05 by UpdateLocationSetting and returned by GetReference_ag.
    ''' </summary>
    Public PGA As Single

    ''' <summary>
    ''' The town name, saved as a string record; UpdateLocationSetting does not change it.
    ''' </summary>
    Public Comune As String = "Abano Terme"

    Public ConcreteTypologies As RegITA01_ConcreteTypologyCollection

    Public SteelTypologies As RegITA01_SteelTypologyCollection


    ''' <summary>
    ''' device may be Nothing. In that case no textures are loaded and MasonryTypologies is not
    ''' assigned here, while all other setup still runs. MyBase.New(m) runs first, and the limit
    ''' states below read Me.model.
    ''' </summary>
    Public Sub New(ByVal m As Model, ByVal device As Microsoft.DirectX.Direct3D.Device)
        MyBase.New(m)
        ' SetName repeats these two assignments, so the name can be refreshed in the current
        ' language without rebuilding the object.
        Name = lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg001")
        ShortName = "OPCM 3431"

        'Limit states definition
        LimitStateDefinitions = New LimitStateDefinitionCollection
        ' Two limit states, SLD then SLC, with the second tied to the SLV out-of-plane role. Their
        ' order is the order in which SerializeBuildingData writes them and SetDesignSpectrumData
        ' walks them. A loaded file replaces the whole collection.
        LimitStateDefinitions.Add(New LimitStateDefinition("SLD", 0.0, 50, 50.0, 2.5, 0.0, 1, Me.model, LimitStateDefinition.OutOfPlaneRoleEnum.SLD))
        LimitStateDefinitions.Add(New LimitStateDefinition("SLC", 0.0, 10, 50.0, 2.5, 0.0, 2, Me.model, LimitStateDefinition.OutOfPlaneRoleEnum.SLV))
        ' These assignments override the field initializers, which VB runs before this part of the
        ' constructor body. As a result, ImportanceFactor ends at III rather than I, Importance at
        ' 1.0 rather than 1.4, and Tr at 50.
        Soil = SoilType.A
        ImportanceFactor = ImportanceFactorType.III
        TopographicCondition = TopographicConditionType.T1
        Tr = 50
        Importance = 1.0

        'Gammas initialization
        GammaVariable_Str = 1.5
        ' Structural partial factors: 1.5 for variable loads and 1.4 for every permanent kind.
        GammaPermanentStructural_Str = 1.4
        GammaPermanentNonStructural_Str = 1.4
        GammaPermanentNonStructuralDefined_Str = 1.4

        ' The favourable set uses the same numbers as the unfavourable one.
        GammaVariable_fav_Str = 1.5
        GammaPermanentStructural_fav_Str = 1.4
        GammaPermanentNonStructural_fav_Str = 1.4
        GammaPermanentNonStructuralDefined_fav_Str = 1.4

        ' The geotechnical sets are copied from the structural values just assigned, so these
        ' lines must stay after them. Editing a _Str value therefore changes the matching _Geo
        ' value as well.
        GammaVariable_Geo = GammaVariable_Str
        GammaPermanentStructural_Geo = GammaPermanentStructural_Str
        GammaPermanentNonStructural_Geo = GammaPermanentNonStructural_Str
        GammaPermanentNonStructuralDefined_Geo = GammaPermanentNonStructuralDefined_Str

        GammaVariable_fav_Geo = GammaVariable_fav_Str
        GammaPermanentStructural_fav_Geo = GammaPermanentStructural_fav_Str
        GammaPermanentNonStructural_fav_Geo = GammaPermanentNonStructural_fav_Str
        GammaPermanentNonStructuralDefined_fav_Geo = GammaPermanentNonStructuralDefined_fav_Str

        ' Textures and typologies need the Direct3D device, so construction without a device skips
        ' this whole block.
        If Not device Is Nothing Then

            'Masonry Materials Definitions
            Dim nTex As Integer = 0
            ' One bitmap per typology texture. Some of them are passed to more than one typology
            ' below.
            Dim texconcrete As Bitmap
            Dim texmortarrubble As Bitmap
            Dim texthinmortar As Bitmap
            Dim texordinarymortar As Bitmap
            Dim texbrickfull As Bitmap
            Dim texbricksoft As Bitmap
            Dim texclayblock As Bitmap
            Dim texcaveous As Bitmap

            'Fall back to the default texture if a file is not found
            Try
                ' Each file is opened in its own Try, so one missing texture does not stop the
                ' rest. On failure the exception is logged, nTex counts it, and the embedded
                ' concrete texture takes the file's place, so each bitmap handed to a typology is
                ' assigned on both paths.
                texconcrete = New Bitmap(ApplicationDataFolder & "res\textures\tex_1.jpg")
            Catch ex As Exception
                BaseLyr.Logger.Log(ex, , , False)
                nTex += 1
                texconcrete = My.Resources.tex_concrete

            End Try
            Try
                texmortarrubble = New Bitmap(ApplicationDataFolder & "res\textures\tex_2.jpg")
            Catch ex As Exception
                BaseLyr.Logger.Log(ex, , , False)
                nTex += 1
                texmortarrubble = My.Resources.tex_concrete
            End Try
            Try
                texthinmortar = New Bitmap(ApplicationDataFolder & "res\textures\tex_3.jpg")
            Catch ex As Exception
                BaseLyr.Logger.Log(ex, , , False)
                nTex += 1
                texthinmortar = My.Resources.tex_concrete
            End Try
            Try
                Dim texmediummortar As New Bitmap(ApplicationDataFolder & "res\textures\tex_4.jpg")
                texmediummortar.Dispose()
            Catch ex As Exception
                BaseLyr.Logger.Log(ex, , , False)
                nTex += 1
                Dim x = My.Resources.tex_concrete
            End Try
            Try
                texordinarymortar = New Bitmap(ApplicationDataFolder & "res\textures\tex_5.jpg")
            Catch ex As Exception
                BaseLyr.Logger.Log(ex, , , False)
                nTex += 1
                texordinarymortar = My.Resources.tex_concrete
            End Try
            Try
                texbrickfull = New Bitmap(ApplicationDataFolder & "res\textures\tex_6.jpg")
            Catch ex As Exception
                BaseLyr.Logger.Log(ex, , , False)
                nTex += 1
                texbrickfull = My.Resources.tex_concrete
            End Try
            Try
                texbricksoft = New Bitmap(ApplicationDataFolder & "res\textures\tex_7.jpg")
            Catch ex As Exception
                BaseLyr.Logger.Log(ex, , , False)
                nTex += 1
                texbricksoft = My.Resources.tex_concrete
            End Try
            Try
                Dim texholesfull As New Bitmap(ApplicationDataFolder & "res\textures\tex_mattoni_semipieni.jpg")
                texholesfull.Dispose()
            Catch ex As Exception
                BaseLyr.Logger.Log(ex, , , False)
                nTex += 1
                Dim x = My.Resources.tex_concrete
            End Try
            Try
                texcaveous = New Bitmap(ApplicationDataFolder & "res\textures\tex_conci_pietra_tenera.jpg")
            Catch ex As Exception
                BaseLyr.Logger.Log(ex, , , False)
                nTex += 1
                texcaveous = My.Resources.tex_concrete
            End Try
            Try
                texclayblock = New Bitmap(ApplicationDataFolder & "res\textures\tex_forati.jpg")
            Catch ex As Exception
                BaseLyr.Logger.Log(ex, , , False)
                nTex += 1
                texclayblock = My.Resources.tex_concrete
            End Try

            ' Zero failures show nothing, one failure shows the singular message, and more show
            ' the plural message with the count as argument. For example, three unreadable files
            ' give RegulationITA03_textureserr2 with {3}.
            If nTex = 1 Then
                ThemeManagementUI.ShowMessage.CustomBoxMsgs("RegulationITA03_textureserr1", MsgBoxStyle.Exclamation, "3DMacro")
            ElseIf nTex > 1 Then
                ThemeManagementUI.ShowMessage.CustomBoxMsgs("RegulationITA03_textureserr2", MsgBoxStyle.Exclamation, "3DMacro", {nTex})
            End If

            ' Typologies are identified by position. UpdateDictionary hands out keys 12 and 13 to
            ' the first, 14 and 15 to the second, and so on up to 33. ChangeTo matches a
            ' material's typology by Index in the target regulation. Inserting or reordering
            ' entries therefore shifts both. In each entry the multipliers only rescale the listed
            ' figures: 1000.0F * 0.069 is 69 and 1.9 / 100000.0F is 0.000019.
            MasonryTypologies = New MasonryTypologyCollection
            'Masonry Typology Creation
            MasonryTypologies.Add(New RegITA03_MasonryTypology( _
                                  lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg012"), _
                                  lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg013"), _
                                  texconcrete, 150, 150, device, _
                                  1000.0F * 0.069, 1000.0F * 0.105, 11.5F, 17.5F, _
                                  0.06, 0.09, 0.002, 0.0032, 1.9 / 100000.0F, _
                                  1.5, 1.3F, 1.5F, 2.0F, 2.5F))

            ' Same argument layout as the first entry; only the name keys, texture, the two size
            ' values and the figures differ.
            MasonryTypologies.Add(New RegITA03_MasonryTypology( _
                                  lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg014"), _
                                  lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg015"), _
                                  texmortarrubble, 150, 150, device, _
                                  1000.0F * 0.102, 1000.0F * 0.144, 17.0F, 24.0F, _
                                  0.11, 0.155, 0.0035, 0.0051, 2 / 100000.0F, _
                                  1.4, 1.2F, 1.5F, 1.7F, 2.0F))

            MasonryTypologies.Add(New RegITA03_MasonryTypology( _
                                  lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg016"), _
                                  lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg017"), _
                                  texthinmortar, 450, 450, device, _
                                  1000.0F * 0.15, 1000.0F * 0.198, 25.0F, 33.0F, _
                                  0.15, 0.2, 0.0056, 0.0074, 2.1 / 100000.0F, _
                                  1.3, 1.1F, 1.3F, 1.5F, 1.5F))

            ' From this entry on, the factor after the single 1.5, 1.2 or 1.3 value is -1.0F. In
            ' the last five entries, three of the final four factors are -1.0F.
            MasonryTypologies.Add(New RegITA03_MasonryTypology( _
                                  lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg018"), _
                                  lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg019"), _
                                  texcaveous, 150, 150, device, _
                                  1000.0F * 0.09, 1000.0F * 0.126, 15.0F, 21.0F, _
                                  0.08, 0.12, 0.0028, 0.0042, 1.6 / 100000.0F, _
                                  1.5, -1.0F, 1.5F, 1.7F, 2.0F))

            MasonryTypologies.Add(New RegITA03_MasonryTypology( _
                                  lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg020"), _
                                  lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg021"), _
                                  texordinarymortar, 150, 150, device, _
                                  1000.0F * 0.234, 1000.0F * 0.282, 39.0F, 47.0F, _
                                  0.3, 0.4, 0.0078, 0.0098, 2.2 / 100000.0F, _
                                  1.2, -1.0F, 1.2F, 1.2F, 1.2F))

            MasonryTypologies.Add(New RegITA03_MasonryTypology( _
                                  lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg022"), _
                                  lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg023"), _
                                  texbrickfull, 160, 160, device, _
                                  1000.0F * 0.18, 1000.0F * 0.24, 30.0F, 40.0F, _
                                  0.18, 0.28, 0.006, 0.0092, 1.8 / 100000.0F, _
                                  1.5, -1.0F, 1.3F, 1.5F, 1.5F))

            ' Reuses texcaveous, so two typologies share one Bitmap instance.
            MasonryTypologies.Add(New RegITA03_MasonryTypology( _
                                  lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg024"), _
                                  lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg025"), _
                                  texcaveous, 160, 160, device, _
                                  1000.0F * 0.28, 1000.0F * 0.36, 56.0F, 72.0F, _
                                  0.38, 0.5, 0.024, 0.032, 1.5 / 100000.0F, _
                                  1.3, -1.0F, -1.0F, -1.0F, 1.3F))

            ' texclayblock serves this entry and the next one.
            MasonryTypologies.Add(New RegITA03_MasonryTypology( _
                                  lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg026"), _
                                  lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg027"), _
                                  texclayblock, 160, 160, device, _
                                  1000.0F * 0.34, 1000.0F * 0.44, 68.0F, 88.0F, _
                                  0.46, 0.6, 0.03, 0.04, 1.2 / 100000.0F, _
                                  1.3, -1.0F, -1.0F, -1.0F, 1.3F))

            MasonryTypologies.Add(New RegITA03_MasonryTypology( _
                                  lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg028"), _
                                  lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg029"), _
                                  texclayblock, 160, 160, device, _
                                  1000.0F * 0.258, 1000.0F * 0.33, 43.0F, 55.0F, _
                                  0.3, 0.4, 0.01, 0.013, 1.1 / 100000.0F, _
                                  1.3, -1.0F, -1.0F, -1.0F, 1.3F))

            ' texbricksoft serves this entry and the final one.
            MasonryTypologies.Add(New RegITA03_MasonryTypology( _
                                  lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg030"), _
                                  lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg031"), _
                                  texbricksoft, 150, 150, device, _
                                  1000.0F * 0.22, 1000.0F * 0.28, 44.0F, 56.0F, _
                                  0.15, 0.2, 0.0095, 0.0125, 1.2 / 100000.0F, _
                                  1.3, -1.0F, -1.0F, -1.0F, 1.3F))

            MasonryTypologies.Add(New RegITA03_MasonryTypology( _
                                  lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg032"), _
                                  lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg033"), _
                                  texbricksoft, 150, 150, device, _
                                  1000.0F * 0.27, 1000.0F * 0.35, 54.0F, 70.0F, _
                                  0.3, 0.44, 0.018, 0.024, 1.4 / 100000.0F, _
                                  1.3, -1.0F, -1.0F, -1.0F, 1.3F))

        End If

        ' Destinations and load types are rebuilt after the materials. UpdateDictionary later
        ' relabels these lists by position, so it relies on the order these two methods create.
        SetDestinations()
        SetLoadTypes()

    End Sub


    ''' <summary>
    ''' Reapplies translated texts by consecutive key number: masonry typologies from 12 and load
    ''' types from 35, two keys each; destinations from 59, one key each. The lists must be in the
    ''' order in which they were built.
    ''' </summary>
    Public Overrides Sub UpdateDictionary()
        Dim n As Integer = 12 'Parte basic del Dictionary
        Dim XName = "RegulationITA03"

        ' Each typology takes two consecutive keys, description then brief; for example, the third
        ' typology gets keys 16 and 17.
        For Each m As MasonryTypology In MasonryTypologies
            m.Description = GetFromDictionary(XName, n) : n += 1
            m.Brief = GetFromDictionary(XName, n) : n += 1
        Next

        n = 35 'Parte basic del Dictionary
        ' Only the description is refreshed here, stepping over the brief's key, so the twelve
        ' types built in SetLoadTypes read keys 35, 37 and so on up to 57.
        For Each lt As LoadItemType In FLAreaItemTypes
            lt.Description = GetFromDictionary(XName, n) : n += 2
        Next

        n = 59 'Parte basic del Dictionary
        ' Keys 59 to 65 name the first seven destinations; the last, "Scale", keeps its fixed name.
        For Each d As RegDestination In RegDestinations
            If n <= 65 Then d.Description = GetFromDictionary(XName, n) : n += 1
        Next
    End Sub

    'Regulation type
    Public Overrides Function Type() As Regulation.RegulationType
        ' ChangeTo compares the target's Type with this value, and when both are ITA03 it returns
        ' True without converting anything.
        Type = RegulationType.ITA03
    End Function


    ''' <summary>
    ''' Seeds the model with one reinforcing steel, one structural steel and one concrete material,
    ''' all bound to this regulation. Two of the three names are read from the RegulationITA08
    ''' section of the dictionary.
    ''' </summary>
    Public Overrides Sub CreateRegulationData()
        'Create Italian Reinforced Steel and Italy Structural Steel and Italian Reinforced Concrete
        model.Elements.SteelMaterials.Add(New SteelMaterial(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg128"), model, Me, , , SteelMaterial.SteelPurpose.ReinforcedConcrete))
        model.Elements.SteelMaterials.Add(New SteelMaterial(Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg034"), model, Me, , , SteelMaterial.SteelPurpose.SteelWorks))
        model.Elements.ConcreteMaterials.Add(New ConcreteMaterial(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg129"), model, Me, , ))
    End Sub

    ''' <summary>
    ''' The base list is built first. FLAreaItemTypes is then replaced by twelve types in a fixed
    ''' order: Own, the two permanent kinds, categories A to Hc, and snow. ChangeToLoad maps items
    ''' by the Index of their type, and UpdateDictionary relabels types by position, so this order
    ''' has to be kept.
    ''' </summary>
    Public Overrides Sub SetLoadTypes()
        MyBase.SetLoadTypes()

        'Define load combinations for FL Types
        FLAreaItemTypes = New LoadItemTypeCollection

        Dim LoadType As LoadItemType

        'Own
        LoadType = New LoadItemType(Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg035"), Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg036"), LoadItemType.ItemSpecEnum.Own, False, 0)
        Me.FLAreaItemTypes.Add(LoadType)
        ' Own-weight and permanent types get 1.0 for psi0, psi1, psi2 and psi2seismic.
        SetLoadCombination(LoadType, 1.0, 1.0, 1.0, 1.0)

        'Permanent Structural
        LoadType = New LoadItemType(Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg037"), Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg038"), LoadItemType.ItemSpecEnum.PermanentStructural, False, 0)
        Me.FLAreaItemTypes.Add(LoadType)
        SetLoadCombination(LoadType, 1.0, 1.0, 1.0, 1.0)

        'Permanent Non Structural
        LoadType = New LoadItemType(Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg039"), Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg040"), LoadItemType.ItemSpecEnum.PermanentNonStructuralCD, False, 0)
        Me.FLAreaItemTypes.Add(LoadType)
        SetLoadCombination(LoadType, 1.0, 1.0, 1.0, 1.0)

        'Variable: Cat. A: Ambienti ad uso residenziale
        LoadType = New LoadItemType(Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg041"), Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg042"), LoadItemType.ItemSpecEnum.Variable, True, 0.0002)
        ' Variable types pass True and a per-category value, from 0.0001 to 0.0006, to the
        ' LoadItemType constructor.
        Me.FLAreaItemTypes.Add(LoadType)
        SetLoadCombination(LoadType, 1.0, 1.0, 1.0, 1.0)

        'Variable: Cat. B: Uffici
        LoadType = New LoadItemType(Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg043"), Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg044"), LoadItemType.ItemSpecEnum.Variable, True, 0.0003)
        Me.FLAreaItemTypes.Add(LoadType)
        SetLoadCombination(LoadType, 1.0, 1.0, 1.0, 1.0)

        'Variable: Cat. C: Ambienti suscettibili di affollamento (C1, C2, C3, C4, C5)
        LoadType = New LoadItemType(Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg045"), Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg046"), LoadItemType.ItemSpecEnum.Variable, True, 0.0004)
        Me.FLAreaItemTypes.Add(LoadType)
        SetLoadCombination(LoadType, 1.0, 1.0, 1.0, 1.0)

        'Variable: Cat. D: Ambienti ad uso commerciale
        LoadType = New LoadItemType(Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg047"), Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg048"), LoadItemType.ItemSpecEnum.Variable, True, 0.0005)
        Me.FLAreaItemTypes.Add(LoadType)
        ' Category D is the one type whose factors are not all 1.0: psi0 0.1, psi1 0.2, psi2 0.3
        ' and psi2seismic 0.4.
        SetLoadCombination(LoadType, 0.1, 0.2, 0.3, 0.4)

        'Variable: Cat. E: Biblioteche, archivi, magazzini e ambienti ad uso industriale
        LoadType = New LoadItemType(Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg049"), Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg050"), LoadItemType.ItemSpecEnum.Variable, True, 0.0004)
        Me.FLAreaItemTypes.Add(LoadType)
        SetLoadCombination(LoadType, 1.0, 1.0, 1.0, 1.0)

        'Variable: Cat. F: rimessa e parcheggi
        LoadType = New LoadItemType(Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg051"), Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg052"), LoadItemType.ItemSpecEnum.Variable, True, 0.0001)
        Me.FLAreaItemTypes.Add(LoadType)
        SetLoadCombination(LoadType, 1.0, 1.0, 1.0, 1.0)

        'Variable: Cat. G
        LoadType = New LoadItemType(Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg053"), Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg054"), LoadItemType.ItemSpecEnum.Variable, True, 0.0001)
        Me.FLAreaItemTypes.Add(LoadType)
        SetLoadCombination(LoadType, 1.0, 1.0, 1.0, 1.0)

        'Variable: Cat. Hc: coperture praticabili
        LoadType = New LoadItemType(Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg055"), Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg056"), LoadItemType.ItemSpecEnum.Variable, True, 0.00025)
        Me.FLAreaItemTypes.Add(LoadType)
        SetLoadCombination(LoadType, 1.0, 1.0, 1.0, 1.0)

        'Variable: Neve
        LoadType = New LoadItemType(Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg057"), Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg058"), LoadItemType.ItemSpecEnum.Variable, True, 0.0006)
        Me.FLAreaItemTypes.Add(LoadType)
        SetLoadCombination(LoadType, 1.0, 1.0, 1.0, 1.0)
    End Sub

    ''' <summary>
    ''' Builds eight destinations. Each gets its position from the count before it is added, 0 for
    ''' the first and 7 for Scale, and ChangeToLoad maps items by that Index. The rule arguments
    ''' follow SetLoadCombination's order (psi0, psi1, psi2, psi2seismic, then 1.0), and psi0 is 0.7
    ''' in all eight.
    ''' </summary>
    Public Overrides Sub SetDestinations()
        ' The base destinations are built first, and RegDestinations is then replaced by this
        ' regulation's own list.
        MyBase.SetDestinations()

        RegDestinations = New RegDestinationCollection

        'Define Destination for the Load Combinations
        Dim dst As RegDestination
        dst = New RegDestination(Me, Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg059"), Me.RegDestinations.Count, New RegITA03_LoadCombinationRule(0.7, 0.5, 0.2, 0.3, 1.0))
        RegDestinations.Add(dst)
        dst = New RegDestination(Me, Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg060"), Me.RegDestinations.Count, New RegITA03_LoadCombinationRule(0.7, 0.6, 0.3, 0.6, 1.0))
        RegDestinations.Add(dst)
        dst = New RegDestination(Me, Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg061"), Me.RegDestinations.Count, New RegITA03_LoadCombinationRule(0.7, 0.5, 0.3, 0.2, 1.0))
        RegDestinations.Add(dst)
        dst = New RegDestination(Me, Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg062"), Me.RegDestinations.Count, New RegITA03_LoadCombinationRule(0.7, 0.7, 0.6, 0.8, 1.0))
        RegDestinations.Add(dst)
        dst = New RegDestination(Me, Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg063"), Me.RegDestinations.Count, New RegITA03_LoadCombinationRule(0.7, 0.2, 0.0, 0.0, 1.0))
        RegDestinations.Add(dst)
        dst = New RegDestination(Me, Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg064"), Me.RegDestinations.Count, New RegITA03_LoadCombinationRule(0.7, 0.2, 0.1, 0.0, 1.0))
        RegDestinations.Add(dst)
        dst = New RegDestination(Me, Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg065"), Me.RegDestinations.Count, New RegITA03_LoadCombinationRule(0.7, 0.7, 0.6, 0.6, 1.0))
        RegDestinations.Add(dst)
        ' Scale carries the same factors as the fourth destination: 0.7, 0.7, 0.6 and 0.8.
        dst = New RegDestination(Me, "Scale", Me.RegDestinations.Count, New RegITA03_LoadCombinationRule(0.7, 0.7, 0.6, 0.8, 1.0))
        RegDestinations.Add(dst)

    End Sub


    ''' <summary>
    ''' A fresh rule has every factor set to 1.0, the same values the permanent load types receive.
    ''' </summary>
    Public Overrides Function GetNewLoadCombination() As LoadCombinationRule
        Return New RegITA03_LoadCombinationRule(1.0, 1.0, 1.0, 1.0, 1.0)
    End Function

    ''' <summary>
    ''' Overload for a single floor-load item, where psi2 fills both the psi2 and psi2seismic slots.
    ''' For example, (0.7, 0.5, 0.3) builds a rule with 0.7, 0.5, 0.3, 0.3 and 1.0.
    ''' </summary>
    Public Sub SetLoadCombination(ByVal loaditem As FLAreaItem, ByVal psi0 As Single, ByVal psi1 As Single, ByVal psi2 As Single)
        Dim combo As RegITA03_LoadCombinationRule = New RegITA03_LoadCombinationRule(psi0, psi1, psi2, psi2, 1.0)
        loaditem.SetCombination(combo)
    End Sub

    ''' <summary>
    ''' Overload for a load type; every type built in SetLoadTypes goes through it.
    ''' </summary>
    Public Sub SetLoadCombination(ByVal itemtype As LoadItemType, ByVal psi0 As Single, ByVal psi1 As Single, ByVal psi2 As Single, ByVal psi2seismic As Single)
        Dim combo As RegITA03_LoadCombinationRule = New RegITA03_LoadCombinationRule(psi0, psi1, psi2, psi2seismic, 1.0)
        itemtype.SetCombination(combo)
    End Sub


    ''' <summary>
    ''' Writes one bracketed block of tagged values, storing enums as their Integer value. The
    ''' limit-state count is written before the definitions, and each definition serializes itself
    ''' straight after it. This is the layout inSerializeBuildingData expects under the
    ''' BFILE_LIMITSTATES tag.
    ''' </summary>
    Public Overrides Sub SerializeBuildingData(ByVal nfile As System.IO.FileStream)
        BDataFileBracketAdd(nfile)
        BinaryWrite(nfile, BFILE_NEWBUILDING, Me.NewBuilding)
        BinaryWrite(nfile, BFILE_SOIL, CInt(Me.Soil))
        BinaryWrite(nfile, BFILE_ZONE, CInt(Me.Zone))
        BinaryWrite(nfile, BFILE_IMPORTANCE, Me.Importance)
        BinaryWrite(nfile, BFILE_TYPEFORDAMAGE, Me.BuildingTypeForDamage)
        BinaryWrite(nfile, BFILE_CSI, Me.csi)
        BinaryWrite(nfile, BFILE_ETA, Me.eta)
        BinaryWrite(nfile, BFILE_TOPOGRAPHICCONDITION, CInt(Me.TopographicCondition))
        BinaryWrite(nfile, BFILE_VN, Me.Vn)
        BinaryWrite(nfile, BFILE_TR, Me.Tr)
        BinaryWrite(nfile, BFILE_ST, Me.St)
        BinaryWrite(nfile, BFILE_IMPORTANCEFACTOR, CInt(Me.ImportanceFactor))
        BinaryWrite(nfile, BFILE_PGA, Me.PGA)
        BinaryWrite(nfile, BFILE_COMUNE, Me.Comune)
        BinaryWrite(nfile, BFILE_LIMITSTATES, LimitStateDefinitions.Count)

        ' The reader creates as many definitions as the count says and lets each read its own
        ' record back, so the count and the records must stay together.
        For Each lsd As LimitStateDefinition In LimitStateDefinitions
            lsd.Serialize(nfile)
        Next

        BinaryWrite(nfile, BFILE_NAME, Name)
        BinaryWrite(nfile, BFILE_SHORTNAME, ShortName)
        ' The BFILE_DESCRIPTION tag carries ConnectedRegulations, and the reader puts it back into
        ' the same field.
        BinaryWrite(nfile, BFILE_DESCRIPTION, ConnectedRegulations)
        BDataFileBracketClose(nfile)

    End Sub

    ''' <summary>
    ''' Reads tags until the closing bracket code, so record order does not matter, except that
    ''' limit-state records must directly follow their count. A tag absent from the file leaves the
    ''' current value, such as the constructor's, in place. After the loop, one further code is read
    ''' and discarded.
    ''' </summary>
    Public Overrides Sub inSerializeBuildingData(ByVal nfile As System.IO.FileStream)
        Dim xcode As Byte
        Dim ni As Integer
        Dim lsd As LimitStateDefinition

        BFileCheckAdd(nfile)

        While True
            xcode = GetCode(nfile)
            If xcode = BaseLyr.FileUtilities.BDATAFILE_BRACKET_CLOSE Then Exit While
            Select Case xcode
                Case BFILE_NEWBUILDING
                    NewBuilding = GetBoolean(nfile)
                Case BFILE_SOIL
                    ' CType from Integer does not check the range. A stored 7, for example,
                    ' becomes an undeclared SoilType value that matches no branch in the soil
                    ' helpers or in SetDesignSpectrumData.
                    Soil = CType(GetInteger(nfile), SoilType)
                Case BFILE_ZONE
                    Zone = CType(GetInteger(nfile), ZoneType)
                Case BFILE_IMPORTANCE
                    Importance = GetSingle(nfile)
                Case BFILE_TYPEFORDAMAGE
                    BuildingTypeForDamage = GetInteger(nfile)
                Case BFILE_CSI
                    csi = GetSingle(nfile)
                Case BFILE_ETA
                    eta = GetSingle(nfile)
                Case BFILE_TOPOGRAPHICCONDITION
                    TopographicCondition = CType(GetInteger(nfile), TopographicConditionType)
                Case BFILE_VN
                    Vn = GetInteger(nfile)
                Case BFILE_TR
                    Tr = GetInteger(nfile)
                Case BFILE_ST
                    St = GetSingle(nfile)
                Case BFILE_IMPORTANCEFACTOR
                    ImportanceFactor = CType(GetInteger(nfile), ImportanceFactorType)
                Case BFILE_PGA
                    PGA = GetSingle(nfile)
                Case BFILE_COMUNE
                    Comune = GetString(nfile)
                Case BFILE_LIMITSTATES
                    ni = GetInteger(nfile)
                    ' The collection is replaced rather than extended, so the two definitions made
                    ' by the constructor are dropped. i is passed 1-based to each definition's
                    ' reader.
                    LimitStateDefinitions = New LimitStateDefinitionCollection
                    For i = 1 To ni
                        lsd = New LimitStateDefinition(model)
                        lsd.inSerialize(nfile, i)
                        LimitStateDefinitions.Add(lsd)
                    Next
                Case BFILE_NAME
                    Name = GetString(nfile)
                Case BFILE_SHORTNAME
                    ShortName = GetString(nfile)
                Case BFILE_DESCRIPTION
                    ConnectedRegulations = GetString(nfile)
                Case Else
                    ' Error 200 raises a run-time error, which ends the read at the first unknown
                    ' tag.
                    Error 200
            End Select
        End While
        GetCode(nfile)

    End Sub

    ''' <summary>
    ''' Always raises run-time error 200. Limit states come from the constructor or from a loaded
    ''' file instead.
    ''' </summary>
    Public Overrides Sub SetDefaultLimitStates()
        Error 200
    End Sub

    'Auxiliary methods
    Public Function GetSoilDescription() As String
        ' Each soil class maps to one dictionary key, Msg066 to Msg070. A value outside A to E
        ' returns Nothing, the default for an unassigned String function result.
        Select Case Soil
            Case SoilType.A
                GetSoilDescription = Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg066")
            Case SoilType.B
                GetSoilDescription = Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg067")
            Case SoilType.C
                GetSoilDescription = Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg068")
            Case SoilType.D
                GetSoilDescription = Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg069")
            Case SoilType.E
                GetSoilDescription = Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg070")
        End Select
    End Function

    ''' <summary>
    ''' Codes 0 to 3 map to keys Msg071 to Msg074; other codes return Nothing.
    ''' </summary>
    Public Function GetTypeForDamageDescription() As String
        Select Case BuildingTypeForDamage
            Case 0
                GetTypeForDamageDescription = Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg071")
            Case 1
                GetTypeForDamageDescription = Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg072")
            Case 2
                GetTypeForDamageDescription = Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg073")
            Case 3
                GetTypeForDamageDescription = Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg074")
        End Select
    End Function

    ''' <summary>
    ''' Returns the translated zone name, whereas GetZoneOrdinal gives the fixed Roman numeral.
    ''' </summary>
    Public Function GetZoneName() As String
        Select Case Zone
            Case ZoneType.I
                GetZoneName = Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg075")
            Case ZoneType.II
                GetZoneName = Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg076")
            Case ZoneType.III
                GetZoneName = Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg077")
            Case ZoneType.IV
                GetZoneName = Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg078")
        End Select
    End Function
    Public Function GetZoneOrdinal() As String
        Select Case Zone
            Case ZoneType.I
                GetZoneOrdinal = "I"
            Case ZoneType.II
                GetZoneOrdinal = "II"
            Case ZoneType.III
                GetZoneOrdinal = "III"
            Case ZoneType.IV
                GetZoneOrdinal = "IV"
        End Select
    End Function

    ''' <summary>
    ''' Returns a fixed letter, unlike the translated text from GetSoilDescription.
    ''' </summary>
    Public Function GetSoilName() As String
        Select Case Soil
            Case SoilType.A
                GetSoilName = "A"
            Case SoilType.B
                GetSoilName = "B"
            Case SoilType.C
                GetSoilName = "C"
            Case SoilType.D
                GetSoilName = "D"
            Case SoilType.E
                GetSoilName = "E"
        End Select
    End Function

    ''' <summary>
    ''' Builds the text from three parts: a zone-specific key (Msg079 to Msg082), the shared key
    ''' Msg083, and a second zone-specific key (Msg084 to Msg087). Because it starts from an empty
    ''' string, an unknown zone still yields the text of Msg083 alone.
    ''' </summary>
    Public Function GetZoneDescription() As String
        GetZoneDescription = ""
        Select Case Zone
            Case ZoneType.I
                GetZoneDescription = Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg079")
            Case ZoneType.II
                GetZoneDescription = Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg080")
            Case ZoneType.III
                GetZoneDescription = Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg081")
            Case ZoneType.IV
                GetZoneDescription = Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg082")
        End Select
        GetZoneDescription = GetZoneDescription & Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg083")
        Select Case Zone
            Case ZoneType.I
                GetZoneDescription = GetZoneDescription & Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg084")
            Case ZoneType.II
                GetZoneDescription = GetZoneDescription & Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg085")
            Case ZoneType.III
                GetZoneDescription = GetZoneDescription & Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg086")
            Case ZoneType.IV
                GetZoneDescription = GetZoneDescription & Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg087")
        End Select
    End Function

    ''' <summary>
    ''' Select Case on a Single compares exactly, so only 1.0, 1.2 and 1.4 as stored in Single
    ''' match. Any other Importance, such as 1.3, returns Nothing.
    ''' </summary>
    Public Function GetImportanceDescription() As String
        Select Case Importance
            Case 1.0F
                GetImportanceDescription = "1.0"
            Case 1.2F
                GetImportanceDescription = "1.2"
            Case 1.4F
                GetImportanceDescription = "1.4"
        End Select
    End Function


    ''' <summary>
    ''' Importance is used directly as the amplification factor, so the constructor's 1.0 gives a
    ''' factor of 1.0.
    ''' </summary>
    Public Overrides Function GetPGAAmplifyFactor() As Single
        GetPGAAmplifyFactor = Importance
    End Function

    ''' <summary>
    ''' Knowledge level 1, 2 or 3 gives 1.35, 1.2 or 1.0. This is the same table SetSteel and
    ''' SetConcrete apply to existing materials. Any other level raises error 200.
    ''' </summary>
    Public Overrides Function GetConfidenceFactor(ByVal LC As Integer, Optional ByVal FromUC As Boolean = False, Optional ByVal value As Single = 0.0) As Single
        Select Case LC
            Case 1
                Return 1.35
            Case 2
                Return 1.2
            Case 3
                Return 1.0
            Case Else
                Error 200
        End Select
    End Function

    ''' <summary>
    ''' Applies one parameter set to every limit state according to Soil. Each definition then
    ''' recomputes S with UpdateS before UpdateLimitStateDefinition runs on it, so the corner
    ''' periods are already in place when UpdateS is called.
    ''' </summary>
    Public Overrides Sub SetDesignSpectrumData()
        For iLSD As Integer = 0 To LimitStateDefinitions.Count - 1
            Select Case Soil
                Case SoilType.A
                    LimitStateDefinitions(iLSD).Ss = 1
                    LimitStateDefinitions(iLSD).TB = 0.15
                    LimitStateDefinitions(iLSD).TC = 0.4
                    LimitStateDefinitions(iLSD).TD = 2.0
                ' B, C and E share Ss 1.25 with TC 0.5, while D uses 1.35, TB 0.2 and TC 0.8. TD
                ' is 2.0 for all soils.
                Case SoilType.B, SoilType.C, SoilType.E
                    LimitStateDefinitions(iLSD).Ss = 1.25
                    LimitStateDefinitions(iLSD).TB = 0.15
                    LimitStateDefinitions(iLSD).TC = 0.5
                    LimitStateDefinitions(iLSD).TD = 2.0
                Case SoilType.D
                    LimitStateDefinitions(iLSD).Ss = 1.35
                    LimitStateDefinitions(iLSD).TB = 0.2
                    LimitStateDefinitions(iLSD).TC = 0.8
                    LimitStateDefinitions(iLSD).TD = 2.0
            End Select
            LimitStateDefinitions(iLSD).UpdateS(Me)

            ' bkExistingBuilding is passed as True, and LimitStatesLocked is left empty so the
            ' model's own lock decides.
            UpdateLimitStateDefinition(LimitStateDefinitions(iLSD), , , True)
        Next
    End Sub


    'Automatic Masonry Strength Assignment
    Public Overrides Sub SetNewMasonry(ByVal mt As MasonryMaterial, Optional ByVal label1 As RichLabel = Nothing, Optional ByVal label2 As RichLabel = Nothing)

        ' Materials in advanced mode keep their user strengths; only the others are recomputed
        ' here.
        If mt.AllowAdvanced Then Exit Sub

        Dim lt As BaseLyr.LookupTable
        Dim tau0 As Single
        Dim rangeType As BaseLyr.LookupTable.RangeEnum
        ' Two nine-point tables map the element strength fbk (X) to fm (Y) by mortar class.
        ' Non-stone elements start at X 0.2 and Y 0.12, while stone (Lapideo) starts at X 0.15 and
        ' Y 0.1. From the second point on, both tables hold the same Y values for each class.
        If mt.ElementType <> MasonryMaterial.ElementTypeEnum.Lapideo Then
            lt = New BaseLyr.LookupTable(9)
            lt.ColumnX.Add(0.2!)
            lt.ColumnX.Add(0.3!)
            lt.ColumnX.Add(0.5!)
            lt.ColumnX.Add(0.75!)
            lt.ColumnX.Add(1.0!)
            lt.ColumnX.Add(1.5!)
            lt.ColumnX.Add(2.0!)
            lt.ColumnX.Add(3.0!)
            lt.ColumnX.Add(4.0!)

            Select Case mt.MortarClass
                Case MortarClassEnum.M1
                    lt.ColumnY.Add(0.12!)
                    lt.ColumnY.Add(0.22!)
                    lt.ColumnY.Add(0.35!)
                    lt.ColumnY.Add(0.5!)
                    lt.ColumnY.Add(0.62!)
                    lt.ColumnY.Add(0.82!)
                    lt.ColumnY.Add(0.97!)
                    lt.ColumnY.Add(1.2!)
                    lt.ColumnY.Add(1.43!)
                Case MortarClassEnum.M2
                    lt.ColumnY.Add(0.12!)
                    lt.ColumnY.Add(0.22!)
                    lt.ColumnY.Add(0.34!)
                    lt.ColumnY.Add(0.45!)
                    lt.ColumnY.Add(0.53!)
                    lt.ColumnY.Add(0.67!)
                    lt.ColumnY.Add(0.8!)
                    lt.ColumnY.Add(1.0!)
                    lt.ColumnY.Add(1.2!)
                Case MortarClassEnum.M3
                    lt.ColumnY.Add(0.12!)
                    lt.ColumnY.Add(0.22!)
                    lt.ColumnY.Add(0.33!)
                    lt.ColumnY.Add(0.41!)
                    lt.ColumnY.Add(0.47!)
                    lt.ColumnY.Add(0.6!)
                    lt.ColumnY.Add(0.7!)
                    lt.ColumnY.Add(0.86!)
                    lt.ColumnY.Add(1.04!)
                Case MortarClassEnum.M4
                    lt.ColumnY.Add(0.12!)
                    lt.ColumnY.Add(0.2!)
                    lt.ColumnY.Add(0.3!)
                    lt.ColumnY.Add(0.35!)
                    lt.ColumnY.Add(0.41!)
                    lt.ColumnY.Add(0.51!)
                    lt.ColumnY.Add(0.61!)
                    lt.ColumnY.Add(0.72!)
                    ' For M4 the last two points are both 0.72, at fbk 3.0 and 4.0.
                    lt.ColumnY.Add(0.72!)
            End Select

            ' Brick element types (LaterizioPieno, LaterizioSemipieno, LaterizioForato) take tau0
            ' from fbk alone: 0.02 up to 1.5 and 0.03 above. The other non-stone types use 0.01
            ' when fbk is 3 or less or the mortar is M4, and 0.03 otherwise.
            If mt.ElementType = MasonryMaterial.ElementTypeEnum.LaterizioPieno Or
                mt.ElementType = MasonryMaterial.ElementTypeEnum.LaterizioSemipieno Or
                mt.ElementType = MasonryMaterial.ElementTypeEnum.LaterizioForato Then
                If mt.fbk <= 1.5 Then
                    tau0 = 0.02
                Else
                    tau0 = 0.03
                End If
            Else
                If mt.fbk <= 3 Then
                    tau0 = 0.01
                ElseIf mt.MortarClass = MortarClassEnum.M4 Then
                    tau0 = 0.01
                Else
                    tau0 = 0.03
                End If
            End If
        Else
            lt = New BaseLyr.LookupTable(9)
            lt.ColumnX.Add(0.15!)
            lt.ColumnX.Add(0.3!)
            lt.ColumnX.Add(0.5!)
            lt.ColumnX.Add(0.75!)
            lt.ColumnX.Add(1.0!)
            lt.ColumnX.Add(1.5!)
            lt.ColumnX.Add(2.0!)
            lt.ColumnX.Add(3.0!)
            lt.ColumnX.Add(4.0!)

            Select Case mt.MortarClass
                Case MortarClassEnum.M1
                    lt.ColumnY.Add(0.1!)
                    lt.ColumnY.Add(0.22!)
                    lt.ColumnY.Add(0.35!)
                    lt.ColumnY.Add(0.5!)
                    lt.ColumnY.Add(0.62!)
                    lt.ColumnY.Add(0.82!)
                    lt.ColumnY.Add(0.97!)
                    lt.ColumnY.Add(1.2!)
                    lt.ColumnY.Add(1.43!)
                Case MortarClassEnum.M2
                    lt.ColumnY.Add(0.1!)
                    lt.ColumnY.Add(0.22!)
                    lt.ColumnY.Add(0.34!)
                    lt.ColumnY.Add(0.45!)
                    lt.ColumnY.Add(0.53!)
                    lt.ColumnY.Add(0.67!)
                    lt.ColumnY.Add(0.8!)
                    lt.ColumnY.Add(1.0!)
                    lt.ColumnY.Add(1.2!)
                Case MortarClassEnum.M3
                    lt.ColumnY.Add(0.1!)
                    lt.ColumnY.Add(0.22!)
                    lt.ColumnY.Add(0.33!)
                    lt.ColumnY.Add(0.41!)
                    lt.ColumnY.Add(0.47!)
                    lt.ColumnY.Add(0.6!)
                    lt.ColumnY.Add(0.7!)
                    lt.ColumnY.Add(0.86!)
                    lt.ColumnY.Add(1.04!)
                Case MortarClassEnum.M4
                    lt.ColumnY.Add(0.1!)
                    lt.ColumnY.Add(0.2!)
                    lt.ColumnY.Add(0.3!)
                    lt.ColumnY.Add(0.35!)
                    lt.ColumnY.Add(0.41!)
                    lt.ColumnY.Add(0.51!)
                    lt.ColumnY.Add(0.61!)
                    lt.ColumnY.Add(0.72!)
                    lt.ColumnY.Add(0.72!)
            End Select

            ' Stone follows the same rule as the non-brick types, but with 0.02 as the upper
            ' value.
            If mt.fbk <= 3 Then
                tau0 = 0.01
            ElseIf mt.MortarClass = MortarClassEnum.M4 Then
                tau0 = 0.01
            Else
                tau0 = 0.02
            End If
        End If


        '!!!N.B Nel caso di strutture nuove le fm e tau0 vanno divise per GammaM=2
        Dim fm As Single = lt.LookFor(mt.fbk, rangeType)
        ' Below the first tabulated fbk, only a warning is shown, and the looked-up fm is still
        ' used.
        If rangeType = BaseLyr.LookupTable.RangeEnum.LessThanMin Then _
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("RegulationITA03_resistencetooless", _
                                                        MsgBoxStyle.Exclamation, "3DMacro")

        Dim gammam As Single


        ' gammam is fixed at 2 here for every material passed in.
        gammam = 2

        ' fm and tau0 are divided by gammam, but E is built from the undivided fm and G is 0.4 E.
        ' Example: a full-brick material with M2 mortar and fbk 1.0 at the tabulated point gives
        ' fm 0.53. The results are mt.fm = 0.265, tau0 0.02 becoming 0.01, E = 530 and G = 212.
        mt.fm = fm / gammam
        mt.tau0 = tau0 / gammam
        mt.E = 1000.0F * fm
        mt.G = 0.4 * mt.E
        mt.GammaM = gammam


    End Sub

    ''' <summary>
    ''' Items go in M4, M3, M2, M1 order, so the selected index equals the MortarClassEnum value.
    ''' </summary>
    Public Overrides Sub MortarClassesToCombo(ByVal cb As ComboBox)
        cb.Items.Clear()

        cb.Items.Add("M 4")

        cb.Items.Add("M 3")

        cb.Items.Add("M 2")

        cb.Items.Add("M 1")


    End Sub

    ''' <summary>
    ''' The user-defined entry is appended last in every case, so its position follows the list
    ''' length. It sits at 2 for new reinforcing steel, at 4 when old adds FeB32k and FeB22k, and at
    ''' 7 for structural steel; with any other purpose it is the only entry. Positions 4 and 7 equal
    ''' UserRC - RCBase and UserSW - SWBase, which the two combo-index methods rely on.
    ''' </summary>
    Public Overrides Sub SteelClassesToCombo(ByVal cb As ComboBox, ByVal old As Boolean, ByVal Purpose As SteelMaterial.SteelPurpose)
        cb.Items.Clear()

        If Purpose = SteelMaterial.SteelPurpose.ReinforcedConcrete Then
            cb.Items.Add(lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg088"))
            cb.Items.Add(lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg089"))
            If old Then
                cb.Items.Add(lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg090"))
                cb.Items.Add(lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg091"))
            End If
        ElseIf Purpose = SteelMaterial.SteelPurpose.SteelWorks Then
            cb.Items.Add("S 235")
            cb.Items.Add("S 275")
            cb.Items.Add("S 355")
            cb.Items.Add("S 440")
            cb.Items.Add("Fe 360")
            cb.Items.Add("Fe 430")
            cb.Items.Add("Fe 510")
        End If
        cb.Items.Add(lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg092"))
    End Sub

    ''' <summary>
    ''' Converts a stored type to a combo position by subtracting its block base. It returns -1 when
    ''' the type lies outside the material's block or past the end of the list. Examples: Fe430
    ''' (105) gives 105 - 100 = 5, and FeB22k (3) gives 3 with the five-item old list but -1 with
    ''' the three-item new list.
    ''' </summary>
    Public Overrides Function GetSteelComboIndex(ByVal st As SteelMaterial, ByVal cb As ComboBox) As Integer
        If st.Purpose = SteelMaterial.SteelPurpose.ReinforcedConcrete Then
            ' New steel is listed without FeB32k and FeB22k, so UserRC (4) is at 2, as in ITA08.
            If st.NewMaterial AndAlso st.SteelType = SteelTypeEnum.UserRC Then Return If(2 < cb.Items.Count, 2, -1)
            ' The range check uses the reinforcing block size, nRC = 5, so types 0 to 4 qualify
            ' before the list-length check.
            If st.SteelType >= SteelTypeEnum.RCBase And st.SteelType < SteelTypeEnum.RCBase + SteelTypeEnum.nRC Then
                If st.SteelType - SteelTypeEnum.RCBase < cb.Items.Count Then
                    GetSteelComboIndex = st.SteelType - SteelTypeEnum.RCBase
                Else
                    Return -1
                End If
            Else
                Return -1
            End If
        Else
            ' Structural types 100 to 107 qualify, since nSW is 8.
            If st.SteelType >= SteelTypeEnum.SWBase And st.SteelType < SteelTypeEnum.SWBase + SteelTypeEnum.nSW Then
                If st.SteelType - SteelTypeEnum.SWBase < cb.Items.Count Then
                    GetSteelComboIndex = st.SteelType - SteelTypeEnum.SWBase
                Else
                    Return -1
                End If
            Else
                Return -1
            End If
        End If
    End Function

    ''' <summary>
    ''' Inverse of GetSteelComboIndex. Reinforcing positions map to 0 + index, except position 2 on
    ''' a new material, which is the user entry and maps to UserRC (4). Structural positions map to
    ''' 100 + index, so 7 gives UserSW. The index is not range-checked here.
    ''' </summary>
    Public Overrides Function GetSteelTypeFromComboIndex(ByVal index As Integer, ByVal st As SteelMaterial) As Integer
        If st.Purpose = SteelMaterial.SteelPurpose.ReinforcedConcrete Then
            If st.NewMaterial AndAlso index = 2 Then Return SteelTypeEnum.UserRC
            Return SteelTypeEnum.RCBase + index
        Else
            Return SteelTypeEnum.SWBase + index
        End If
    End Function


    ''' <summary>
    ''' Any stored type above FeB38k (1) is reset to FeB44k. That covers FeB32k, FeB22k, UserRC and
    ''' every structural type numbered from 100.
    ''' </summary>
    Public Overrides Sub ValidateSteelType(ByVal st As SteelMaterial)
        If st.SteelType > SteelTypeEnum.FeB38k Then st.SteelType = SteelTypeEnum.FeB44k
    End Sub


    ''' <summary>
    ''' User-defined types return before any change, so their entered values survive. Predefined
    ''' types get E 21000, epsu 0.01 and w = 78500 / 1e9 = 0.0000785, and then fyk by class. Each Fe
    ''' grade shares its fyk with the S grade on the same case line.
    ''' </summary>
    Public Overrides Sub SetSteel(ByVal st As SteelMaterial)


        If st.SteelType = SteelTypeEnum.UserRC Or st.SteelType = SteelTypeEnum.UserSW Then
            Exit Sub
        End If
        st.E = 21000.0
        st.epsu = 0.01
        st.w = 78500.0 / 1000000000.0

        Select Case st.SteelType
            Case SteelTypeEnum.FeB44k
                st.fyk = 43.0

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
                st.fyk = 44.0
        End Select

        ' For a new material, fy = fyk / 1.15; for example, FeB44k gives 43 / 1.15 = 37.4. For an
        ' existing material, Gamma is still set to 1.15, but fy = fyk / ConfidenceFactor, giving
        ' 43 / 1.2 = 35.8 at knowledge level 2. A level outside 1 to 3 keeps the previous
        ' ConfidenceFactor.
        If st.NewMaterial = True Then
            st.Gamma = 1.15
            st.fy = st.fyk / st.Gamma

        Else
            st.Gamma = 1.15
            Select Case st.KnowledgeLevel
                Case 1
                    st.ConfidenceFactor = 1.35
                Case 2
                    st.ConfidenceFactor = 1.2
                Case 3
                    st.ConfidenceFactor = 1.0
            End Select
            st.fy = st.fyk / st.ConfidenceFactor
        End If
    End Sub


    ''' <summary>
    ''' Item order matches ConcreteTypeEnum, so the index is the enum value, and the last item is
    ''' the user class.
    ''' </summary>
    Public Overrides Sub ConcreteClassesToCombo(ByVal cb As ComboBox)
        cb.Items.Clear()

        cb.Items.Add("Rck 40 MPa")
        cb.Items.Add("Rck 35 MPa")
        cb.Items.Add("Rck 30 MPa")
        cb.Items.Add("Rck 25 MPa")
        cb.Items.Add("Rck 20 MPa")
        cb.Items.Add("Rck 15 MPa")
        cb.Items.Add("Rck 10 MPa")
        cb.Items.Add("Rck 5 MPa")
        cb.Items.Add(lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg093"))

    End Sub


    ''' <summary>
    ''' err is the go-ahead flag: True for every predefined class and, for User, only when
    ''' SetUserByRck is passed. When it is False, the material is left as it was.
    ''' </summary>
    Public Overrides Sub SetConcrete(ByVal ct As ConcreteMaterial, Optional ByVal SetUserByRck As Boolean = False)
        Dim err As Boolean

        ' Rck is stored at one tenth of the labelled MPa figure, in steps of 0.5 from Rck5 = 0.5
        ' to Rck40 = 4.0. The formulas multiply by 10 to get back to the labelled value, so Rck 25
        ' is stored as 2.5 and used as 25.
        Select Case ct.ConcreteType
            Case ConcreteTypeEnum.Rck5
                ct.Rck = 0.5
                err = True
            Case ConcreteTypeEnum.Rck10
                ct.Rck = 1.0
                err = True
            Case ConcreteTypeEnum.Rck15
                ct.Rck = 1.5
                err = True
            Case ConcreteTypeEnum.Rck20
                ct.Rck = 2.0
                err = True
            Case ConcreteTypeEnum.Rck25
                ct.Rck = 2.5
                err = True
            Case ConcreteTypeEnum.Rck30
                ct.Rck = 3.0
                err = True
            Case ConcreteTypeEnum.Rck35
                ct.Rck = 3.5
                err = True
            Case ConcreteTypeEnum.Rck40
                ct.Rck = 4.0
                err = True
            Case ConcreteTypeEnum.User
                err = SetUserByRck
        End Select
        If err Then
            ct.Gamma1 = 1.6
            If ct.NewMaterial = True Then
                ' With Rck 2.5 and Gamma1 1.6: fc = 0.83 * 0.85 * 2.5 / 1.6 = 1.10; fct = 0.7 *
                ' 0.27 * 25^(2/3) / 10 / 1.6 = 0.101, where 25^(2/3) is about 8.55; and E = 5700 *
                ' 5 / 10 = 2850. In VB, 2 / 3 is floating-point division giving 0.667, not integer
                ' zero.
                ct.fc = 0.83 * 0.85 * ct.Rck / ct.Gamma1
                ct.fct = 0.7 * (0.27 * (10.0F * ct.Rck) ^ (2 / 3)) / 10 / ct.Gamma1
                ct.E = 5700 * ((10.0F * ct.Rck) ^ 0.5) / 10
                ct.ni = 0.2
                ct.epsc0 = 0.002
                ct.epscu = 0.0035
            Else
                ' Existing concrete divides by the confidence factor instead of Gamma1, although
                ' Gamma1 is still set to 1.6. E, ni and both strains match the new-material
                ' branch.
                Select Case ct.KnowledgeLevel
                    Case 1
                        ct.ConfidenceFactor = 1.35
                    Case 2
                        ct.ConfidenceFactor = 1.2
                    Case 3
                        ct.ConfidenceFactor = 1.0
                End Select
                ct.fc = 0.83 * 0.85 * ct.Rck / ct.ConfidenceFactor
                ct.fct = 0.7 * (0.27 * (10.0F * ct.Rck) ^ (2 / 3)) / 10 / ct.ConfidenceFactor
                ct.E = 5700 * ((10.0F * ct.Rck) ^ 0.5) / 10
                ct.ni = 0.2
                ct.epsc0 = 0.002
                ct.epscu = 0.0035
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only the User class needs an Rck to be typed in; it is the one type for which SetConcrete
    ''' depends on SetUserByRck.
    ''' </summary>
    Public Overrides Function UserRckRequired(ByVal concrete_type As Integer) As Boolean
        If concrete_type = ConcreteTypeEnum.User Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' eta = max(sqrt(10 / (5 + csi)), 0.55). For example, csi 5 gives 1.0, csi 10 gives 0.816, and
    ''' csi 30 gives 0.535, which is raised to the 0.55 floor.
    ''' </summary>
    Public Sub Updateeta()
        Dim x As Single
        x = (10 / (5 + csi)) ^ 0.5
        If x > 0.55 Then eta = x Else eta = 0.55
    End Sub

    ''' <summary>
    ''' Rck25 has value 3, the fourth combo entry.
    ''' </summary>
    Public Overrides Function GetDefaultConcreteType() As Integer
        Return ConcreteTypeEnum.Rck25
    End Function

    ''' <summary>
    ''' FeB44k for reinforcing steel, and Fe430 for every other purpose.
    ''' </summary>
    Public Overrides Function GetDefaultSteelType(ByVal purpose As SteelMaterial.SteelPurpose) As Integer
        If purpose = SteelMaterial.SteelPurpose.ReinforcedConcrete Then
            Return SteelTypeEnum.FeB44k
        Else
            Return SteelTypeEnum.Fe430
        End If
    End Function

    ''' <summary>
    ''' R must be a RegulationITA03, because each CType throws InvalidCastException otherwise. The
    ''' limit states are rebuilt as new LimitStateDefinition objects bound to this model, so the two
    ''' regulations do not share definition instances.
    ''' </summary>
    Public Overrides Sub CopyFrom(ByVal R As Regulation)
        ' The base copy runs first; the fields that follow are this regulation's own site data.
        MyBase.CopyFrom(R)

        NewBuilding = CType(R, RegulationITA03).NewBuilding
        BuildingTypeForDamage = CType(R, RegulationITA03).BuildingTypeForDamage
        Soil = CType(R, RegulationITA03).Soil
        Zone = CType(R, RegulationITA03).Zone
        Importance = CType(R, RegulationITA03).Importance
        csi = CType(R, RegulationITA03).csi
        eta = CType(R, RegulationITA03).eta
        TopographicCondition = CType(R, RegulationITA03).TopographicCondition
        Vn = CType(R, RegulationITA03).Vn
        Tr = CType(R, RegulationITA03).Tr
        St = CType(R, RegulationITA03).St
        ImportanceFactor = CType(R, RegulationITA03).ImportanceFactor
        PGA = CType(R, RegulationITA03).PGA
        Comune = CType(R, RegulationITA03).Comune

        LimitStateDefinitions = New LimitStateDefinitionCollection
        Dim selLSD As LimitStateDefinition
        Dim newLSD As LimitStateDefinition
        For Each selLSD In CType(R, RegulationITA03).LimitStateDefinitions
            newLSD = New LimitStateDefinition(model)
            newLSD.CopyFrom(selLSD)
            LimitStateDefinitions.Add(newLSD)
        Next

    End Sub


    'Response spectrum, old version
    Protected Overrides Function GetSpectralValue(ByVal T As Single, ByVal lsd As LimitStateDefinition) As Single
        ' Four branches in T: a linear rise from ag*S at T = 0 to ag*S*eta*2.5 at TB, a plateau
        ' until TC, decay as TC/T until TD, and then decay as TC*TD/T^2. Adjacent branches meet at
        ' TB, TC and TD. With soil A (TB 0.15, TC 0.4, TD 2.0), eta 1 and ag*S = 0.35: T 0.1 gives
        ' 0.35 * (1 + 0.667 * 1.5) = 0.70, T 0.3 gives 0.875, T 1.0 gives 0.35, and T 3.0 gives
        ' 0.078.
        If T < lsd.TB Then
            GetSpectralValue = lsd.ag * lsd.S * (1.0 + (T / lsd.TB) * (eta * 2.5 - 1.0))
        ElseIf T < lsd.TC Then
            GetSpectralValue = lsd.ag * lsd.S * eta * (2.5)
        ElseIf T < lsd.TD Then
            GetSpectralValue = lsd.ag * lsd.S * eta * (2.5) * lsd.TC / T
        Else
            GetSpectralValue = lsd.ag * lsd.S * eta * (2.5) * lsd.TC * lsd.TD / (T ^ 2)
        End If
    End Function

    ''' <summary>
    ''' Converts the model to the regulation at newRegIndex. For each supported target, load items
    ''' go first through ChangeToLoad, followed by concrete, steel and masonry. A material uses the
    ''' mapping already stored for that target when RegulationChanges returns more than -1;
    ''' otherwise the fixed table below chooses. Returns True for ITA05, ITA08, EU and ITA18, and
    ''' for ITA03 itself, which changes nothing; returns False for any other type.
    ''' </summary>
    Public Overrides Function ChangeTo(ByVal newRegIndex As Integer) As Boolean
        Dim newReg As Regulation = model.Regulations.RegulationCollection(newRegIndex)
        ' newIndex, newType and newDestination are passed by value, so whatever ChangeToLoad does
        ' with them does not flow back here.
        Dim newIndex As Integer
        Dim newType As LoadItemType
        Dim newDestination As RegDestination

        'Do not convert to the same regulation
        Select Case newReg.Type
            Case Regulation.RegulationType.ITA05
                Me.ChangeToLoad(newReg, newRegIndex, newIndex, newType, newDestination)

                ' Concrete moves one class up and into the EC02 set; for example, Rck20_ita08
                ' becomes Rck25_EC02. Any value not listed becomes Rck15_EC02.
                For Each cm As ConcreteMaterial In model.Elements.ConcreteMaterials
                    If cm.RegulationChanges(newRegIndex) > -1 Then
                        cm.SetRegulationChange(newRegIndex)
                    Else
                        Select Case cm.ConcreteType
                            Case ConcreteMaterial.ConcreteTypeEnum.Rck5_ita08
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck10_EC02
                            Case ConcreteMaterial.ConcreteTypeEnum.Rck10_ita08
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck15_EC02
                            Case ConcreteMaterial.ConcreteTypeEnum.Rck15_ita08
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck20_EC02
                            Case ConcreteMaterial.ConcreteTypeEnum.Rck20_ita08
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck25_EC02
                            Case ConcreteMaterial.ConcreteTypeEnum.Rck25_ita08
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck30_EC02
                            Case ConcreteMaterial.ConcreteTypeEnum.Rck30_ita08
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck35_EC02
                            Case ConcreteMaterial.ConcreteTypeEnum.Rck35_ita08
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck40_EC02
                            Case ConcreteMaterial.ConcreteTypeEnum.Rck40_ita08
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck45_EC02
                            ' Case 8 has no statements, so a concrete type with value 8 keeps its
                            ' type instead of falling through to Case Else; the same holds in the
                            ' other three branches.
                            Case 8
                            Case Else
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck15_EC02
                        End Select
                    End If
                Next

                ' Reinforcing grades map to the four FeB450 variants in order. S450 becomes S420,
                ' and the other structural grades keep their name. UserSW stays, and any other
                ' type becomes UserSW.
                For Each sm As SteelMaterial In model.Elements.SteelMaterials

                    If sm.RegulationChanges(newRegIndex) > -1 Then
                        sm.SetRegulationChange(newRegIndex)
                    Else
                        Select Case sm.SteelType
                            Case SteelMaterial.SteelTypeEnum.FeB44k
                                sm.SteelType_ = SteelMaterial.SteelTypeEnum.FeB450Ordinary
                            Case SteelMaterial.SteelTypeEnum.FeB38k
                                sm.SteelType_ = SteelMaterial.SteelTypeEnum.FeB450Ductile
                            Case SteelMaterial.SteelTypeEnum.FeB32k
                                sm.SteelType_ = SteelMaterial.SteelTypeEnum.FeB450High
                            Case SteelMaterial.SteelTypeEnum.FeB22k
                                sm.SteelType_ = SteelMaterial.SteelTypeEnum.FeB450_EC02
                            Case SteelMaterial.SteelTypeEnum.S235
                                sm.SteelType_ = SteelMaterial.SteelTypeEnum.S235
                            Case SteelMaterial.SteelTypeEnum.S275
                                sm.SteelType_ = SteelMaterial.SteelTypeEnum.S275
                            Case SteelMaterial.SteelTypeEnum.S355
                                sm.SteelType_ = SteelMaterial.SteelTypeEnum.S355
                            Case SteelMaterial.SteelTypeEnum.S450
                                sm.SteelType_ = SteelMaterial.SteelTypeEnum.S420
                            Case SteelMaterial.SteelTypeEnum.Fe360
                                sm.SteelType_ = SteelMaterial.SteelTypeEnum.Fe360
                            Case SteelMaterial.SteelTypeEnum.Fe430
                                sm.SteelType_ = SteelMaterial.SteelTypeEnum.Fe430
                            Case SteelMaterial.SteelTypeEnum.Fe510
                                sm.SteelType_ = SteelMaterial.SteelTypeEnum.Fe510
                            Case SteelMaterial.SteelTypeEnum.UserSW
                            Case Else
                                sm.SteelType_ = SteelMaterial.SteelTypeEnum.UserSW
                        End Select
                    End If

                Next

                ' doInitAnalysis records whether at least one material was reset from a typology,
                ' and MasonryChangeWarning receives it after the loop.
                Dim doInitAnalysis As Boolean = False
                For Each mt As MasonryMaterial In model.Elements.MasonryMaterials
                    If Not mt.Typology Is Nothing Then
                        ' The target's typology with the same Index replaces the current one, so
                        ' typology lists are matched by position.
                        mt.Typology = newReg.MasonryTypologies.MasonryTypologyCollection(mt.Typology.Index)
                    End If
                    ' Advanced-mode materials keep their values and only receive the new Typology
                    ' and Regulation.
                    If mt.AllowAdvanced = True Then
                    Else
                        If Not mt.Typology Is Nothing Then
                            doInitAnalysis = True
                            ' A non-advanced material with a typology loses its earlier base
                            ' values, which restart from the target typology's minimums and
                            ' weight.
                            mt.E_base = mt.Typology.Emin
                            mt.G_base = mt.Typology.Gmin
                            mt.fm_base = mt.Typology.fmmin
                            mt.tau0_base = mt.Typology.tau0min
                            mt.w = mt.Typology.w
                            mt.ShowMinWarning = True
                        End If
                        ' UserValues is cleared and the computing values are rebuilt for every
                        ' non-advanced material, with or without a typology.
                        mt.UserValues = False
                        mt.UpdateComputingValues()

                    End If

                    ' Every masonry material, advanced or not, is bound to the target regulation,
                    ' which is looked up by type value in the regulations collection.
                    mt.Regulation = model.Regulations.RegulationCollection(RegulationType.ITA05)
                Next

                MasonryChangeWarning(doInitAnalysis)

                Return True

            ' Concrete steps up one class within the ita08 set, with Rck40_ita08 going to
            ' Rck45_ita08, and unlisted values become Rck25_ita08. Steel uses the same table as
            ' the ITA05 branch.
            Case Regulation.RegulationType.ITA08
                Me.ChangeToLoad(newReg, newRegIndex, newIndex, newType, newDestination)

                For Each cm As ConcreteMaterial In model.Elements.ConcreteMaterials
                    If cm.RegulationChanges(newRegIndex) > -1 Then
                        cm.SetRegulationChange(newRegIndex)
                    Else
                        Select Case cm.ConcreteType
                            Case ConcreteMaterial.ConcreteTypeEnum.Rck5_ita08
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck10_ita08
                            Case ConcreteMaterial.ConcreteTypeEnum.Rck10_ita08
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck15_ita08
                            Case ConcreteMaterial.ConcreteTypeEnum.Rck15_ita08
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck20_ita08
                            Case ConcreteMaterial.ConcreteTypeEnum.Rck20_ita08
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck25_ita08
                            Case ConcreteMaterial.ConcreteTypeEnum.Rck25_ita08
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck30_ita08
                            Case ConcreteMaterial.ConcreteTypeEnum.Rck30_ita08
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck35_ita08
                            Case ConcreteMaterial.ConcreteTypeEnum.Rck35_ita08
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck40_ita08
                            Case ConcreteMaterial.ConcreteTypeEnum.Rck40_ita08
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck45_ita08
                            Case 8
                            Case Else
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck25_ita08
                        End Select
                    End If
                Next

                For Each sm As SteelMaterial In model.Elements.SteelMaterials

                    If sm.RegulationChanges(newRegIndex) > -1 Then
                        sm.SetRegulationChange(newRegIndex)
                    Else
                        Select Case sm.SteelType
                            Case SteelMaterial.SteelTypeEnum.FeB44k
                                sm.SteelType = SteelMaterial.SteelTypeEnum.FeB450Ordinary
                            Case SteelMaterial.SteelTypeEnum.FeB38k
                                sm.SteelType = SteelMaterial.SteelTypeEnum.FeB450Ductile
                            Case SteelMaterial.SteelTypeEnum.FeB32k
                                sm.SteelType = SteelMaterial.SteelTypeEnum.FeB450High
                            Case SteelMaterial.SteelTypeEnum.FeB22k
                                sm.SteelType = SteelMaterial.SteelTypeEnum.FeB450_EC02
                            Case SteelMaterial.SteelTypeEnum.S235
                                sm.SteelType = SteelMaterial.SteelTypeEnum.S235
                            Case SteelMaterial.SteelTypeEnum.S275
                                sm.SteelType = SteelMaterial.SteelTypeEnum.S275
                            Case SteelMaterial.SteelTypeEnum.S355
                                sm.SteelType = SteelMaterial.SteelTypeEnum.S355
                            Case SteelMaterial.SteelTypeEnum.S450
                                sm.SteelType = SteelMaterial.SteelTypeEnum.S420
                            Case SteelMaterial.SteelTypeEnum.Fe360
                                sm.SteelType = SteelMaterial.SteelTypeEnum.Fe360
                            Case SteelMaterial.SteelTypeEnum.Fe430
                                sm.SteelType = SteelMaterial.SteelTypeEnum.Fe430
                            Case SteelMaterial.SteelTypeEnum.Fe510
                                sm.SteelType = SteelMaterial.SteelTypeEnum.Fe510
                            Case SteelMaterial.SteelTypeEnum.UserSW
                                'Non cambiare il tipo
                            Case Else
                                sm.SteelType = SteelMaterial.SteelTypeEnum.UserSW
                        End Select
                    End If

                Next

                Dim doInitAnalysis As Boolean = False
                For Each mt As MasonryMaterial In model.Elements.MasonryMaterials
                    If Not mt.Typology Is Nothing Then
                        mt.Typology = newReg.MasonryTypologies.MasonryTypologyCollection(mt.Typology.Index)
                    End If
                    If mt.AllowAdvanced = True Then
                    Else
                        If Not mt.Typology Is Nothing Then
                            doInitAnalysis = True
                            mt.E_base = mt.Typology.Emin
                            mt.G_base = mt.Typology.Gmin
                            mt.fm_base = mt.Typology.fmmin
                            mt.tau0_base = mt.Typology.tau0min
                            mt.w = mt.Typology.w
                            mt.ShowMinWarning = True
                        End If
                        ' The reinforcement list is rebuilt from the target regulation's
                        ' reinforces, each starting as NotApplied, so reinforcement states set
                        ' before the change are dropped.
                        mt.CC = New OverridingReinforceCollection()
                        For Each rc As Reinforce In newReg.Reinforces
                            mt.CC.Add(New OverridingReinforce(rc, OverridingReinforce.ReinforceStateEnum.NotApplied))
                        Next
                        mt.UserValues = False
                        mt.UpdateComputingValues()

                    End If

                    mt.Regulation = model.Regulations.RegulationCollection(RegulationType.ITA08)
                Next

                MasonryChangeWarning(doInitAnalysis)

                Return True

            ' EU conversion is coarser. Every listed ita08 concrete class, from Rck5 to Rck45,
            ' becomes Rck10_ita08, and anything unlisted becomes Rck35_EC02. Every reinforcing
            ' grade becomes FeB450Ordinary and every structural grade becomes S235, while UserSW
            ' is kept.
            Case Regulation.RegulationType.EU
                Me.ChangeToLoad(newReg, newRegIndex, newIndex, newType, newDestination)

                For Each cm As ConcreteMaterial In model.Elements.ConcreteMaterials
                    If cm.RegulationChanges(newRegIndex) > -1 Then
                        cm.SetRegulationChange(newRegIndex)
                    Else
                        Select Case cm.ConcreteType
                            Case ConcreteMaterial.ConcreteTypeEnum.Rck5_ita08
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck10_ita08
                            Case ConcreteMaterial.ConcreteTypeEnum.Rck10_ita08
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck10_ita08
                            Case ConcreteMaterial.ConcreteTypeEnum.Rck15_ita08
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck10_ita08
                            Case ConcreteMaterial.ConcreteTypeEnum.Rck20_ita08
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck10_ita08
                            Case ConcreteMaterial.ConcreteTypeEnum.Rck25_ita08
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck10_ita08
                            Case ConcreteMaterial.ConcreteTypeEnum.Rck30_ita08
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck10_ita08
                            Case ConcreteMaterial.ConcreteTypeEnum.Rck35_ita08
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck10_ita08
                            Case ConcreteMaterial.ConcreteTypeEnum.Rck40_ita08
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck10_ita08
                            Case ConcreteMaterial.ConcreteTypeEnum.Rck45_ita08
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck10_ita08
                            Case 8
                            Case Else
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck35_EC02
                        End Select
                    End If
                Next

                For Each sm As SteelMaterial In model.Elements.SteelMaterials

                    If sm.RegulationChanges(newRegIndex) > -1 Then
                        sm.SetRegulationChange(newRegIndex)
                    Else
                        Select Case sm.SteelType
                            Case SteelMaterial.SteelTypeEnum.FeB44k
                                sm.SteelType = SteelMaterial.SteelTypeEnum.FeB450Ordinary
                            Case SteelMaterial.SteelTypeEnum.FeB38k
                                sm.SteelType = SteelMaterial.SteelTypeEnum.FeB450Ordinary
                            Case SteelMaterial.SteelTypeEnum.FeB32k
                                sm.SteelType = SteelMaterial.SteelTypeEnum.FeB450Ordinary
                            Case SteelMaterial.SteelTypeEnum.FeB22k
                                sm.SteelType = SteelMaterial.SteelTypeEnum.FeB450Ordinary
                            Case SteelMaterial.SteelTypeEnum.S235
                                sm.SteelType = SteelMaterial.SteelTypeEnum.S235
                            Case SteelMaterial.SteelTypeEnum.S275
                                sm.SteelType = SteelMaterial.SteelTypeEnum.S235
                            Case SteelMaterial.SteelTypeEnum.S355
                                sm.SteelType = SteelMaterial.SteelTypeEnum.S235
                            Case SteelMaterial.SteelTypeEnum.S450
                                sm.SteelType = SteelMaterial.SteelTypeEnum.S235
                            Case SteelMaterial.SteelTypeEnum.Fe360
                                sm.SteelType = SteelMaterial.SteelTypeEnum.S235
                            Case SteelMaterial.SteelTypeEnum.Fe430
                                sm.SteelType = SteelMaterial.SteelTypeEnum.S235
                            Case SteelMaterial.SteelTypeEnum.Fe510
                                sm.SteelType = SteelMaterial.SteelTypeEnum.S235
                            Case SteelMaterial.SteelTypeEnum.UserSW
                            Case Else
                                sm.SteelType = SteelMaterial.SteelTypeEnum.S235
                        End Select
                    End If

                Next

                Dim doInitAnalysis As Boolean = False
                For Each mt As MasonryMaterial In model.Elements.MasonryMaterials
                    If Not mt.Typology Is Nothing Then
                        ' Here the Index is checked against the target's typology count, with a
                        ' fallback to the first typology; for example, Index 9 against a six-entry
                        ' list selects entry 0.
                        If newReg.MasonryTypologies.Count > mt.Typology.Index Then
                            mt.Typology = newReg.MasonryTypologies.MasonryTypologyCollection(mt.Typology.Index)
                        Else
                            mt.Typology = newReg.MasonryTypologies.MasonryTypologyCollection(0)
                        End If
                    End If
                    If mt.AllowAdvanced = True Then
                    Else
                        If Not mt.Typology Is Nothing Then
                            doInitAnalysis = True
                            mt.E_base = mt.Typology.Emin
                            mt.G_base = mt.Typology.Gmin
                            mt.fm_base = mt.Typology.fmmin
                            mt.tau0_base = mt.Typology.tau0min
                            mt.w = mt.Typology.w
                            mt.ShowMinWarning = True
                        End If
                        mt.UserValues = False
                        mt.UpdateComputingValues()
                    End If

                    mt.Regulation = model.Regulations.RegulationCollection(RegulationType.EU)
                Next

                MasonryChangeWarning(doInitAnalysis)

                Return True

            ' Uses the same concrete step-up as ITA08, with Rck30_ita08 as the fallback, and the
            ' same steel table. Its masonry branch also rebuilds the reinforcements.
            Case Regulation.RegulationType.ITA18
                Me.ChangeToLoad(newReg, newRegIndex, newIndex, newType, newDestination)

                For Each cm As ConcreteMaterial In model.Elements.ConcreteMaterials
                    If cm.RegulationChanges(newRegIndex) > -1 Then
                        cm.SetRegulationChange(newRegIndex)
                    Else
                        Select Case cm.ConcreteType
                            Case ConcreteMaterial.ConcreteTypeEnum.Rck5_ita08
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck10_ita08
                            Case ConcreteMaterial.ConcreteTypeEnum.Rck10_ita08
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck15_ita08
                            Case ConcreteMaterial.ConcreteTypeEnum.Rck15_ita08
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck20_ita08
                            Case ConcreteMaterial.ConcreteTypeEnum.Rck20_ita08
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck25_ita08
                            Case ConcreteMaterial.ConcreteTypeEnum.Rck25_ita08
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck30_ita08
                            Case ConcreteMaterial.ConcreteTypeEnum.Rck30_ita08
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck35_ita08
                            Case ConcreteMaterial.ConcreteTypeEnum.Rck35_ita08
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck40_ita08
                            Case ConcreteMaterial.ConcreteTypeEnum.Rck40_ita08
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck45_ita08
                            Case 8
                            Case Else
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypeEnum.Rck30_ita08
                        End Select
                    End If
                Next

                For Each sm As SteelMaterial In model.Elements.SteelMaterials
                    If sm.RegulationChanges(newRegIndex) > -1 Then
                        sm.SetRegulationChange(newRegIndex)
                    Else
                        Select Case sm.SteelType
                            Case SteelMaterial.SteelTypeEnum.FeB44k
                                sm.SteelType = SteelMaterial.SteelTypeEnum.FeB450Ordinary
                            Case SteelMaterial.SteelTypeEnum.FeB38k
                                sm.SteelType = SteelMaterial.SteelTypeEnum.FeB450Ductile
                            Case SteelMaterial.SteelTypeEnum.FeB32k
                                sm.SteelType = SteelMaterial.SteelTypeEnum.FeB450High
                            Case SteelMaterial.SteelTypeEnum.FeB22k
                                sm.SteelType = SteelMaterial.SteelTypeEnum.FeB450_EC02
                            Case SteelMaterial.SteelTypeEnum.S235
                                sm.SteelType = SteelMaterial.SteelTypeEnum.S235
                            Case SteelMaterial.SteelTypeEnum.S275
                                sm.SteelType = SteelMaterial.SteelTypeEnum.S275
                            Case SteelMaterial.SteelTypeEnum.S355
                                sm.SteelType = SteelMaterial.SteelTypeEnum.S355
                            Case SteelMaterial.SteelTypeEnum.S450
                                sm.SteelType = SteelMaterial.SteelTypeEnum.S420
                            Case SteelMaterial.SteelTypeEnum.Fe360
                                sm.SteelType = SteelMaterial.SteelTypeEnum.Fe360
                            Case SteelMaterial.SteelTypeEnum.Fe430
                                sm.SteelType = SteelMaterial.SteelTypeEnum.Fe430
                            Case SteelMaterial.SteelTypeEnum.Fe510
                                sm.SteelType = SteelMaterial.SteelTypeEnum.Fe510
                            Case SteelMaterial.SteelTypeEnum.UserSW
                                'Non cambiare il tipo
                            Case Else
                                sm.SteelType = SteelMaterial.SteelTypeEnum.UserSW
                        End Select
                    End If
                Next

                Dim doInitAnalysis As Boolean = False
                For Each mt As MasonryMaterial In model.Elements.MasonryMaterials
                    If Not mt.Typology Is Nothing Then
                        mt.Typology = newReg.MasonryTypologies.MasonryTypologyCollection(mt.Typology.Index)
                    End If
                    If mt.AllowAdvanced = True Then
                    Else
                        If Not mt.Typology Is Nothing Then
                            doInitAnalysis = True
                            mt.E_base = mt.Typology.Emin
                            mt.G_base = mt.Typology.Gmin
                            mt.fm_base = mt.Typology.fmmin
                            mt.tau0_base = mt.Typology.tau0min
                            mt.w = mt.Typology.w
                            mt.ShowMinWarning = True
                        End If
                        mt.CC = New OverridingReinforceCollection()
                        For Each rc As Reinforce In newReg.Reinforces
                            mt.CC.Add(New OverridingReinforce(rc, OverridingReinforce.ReinforceStateEnum.NotApplied))
                        Next
                        mt.UserValues = False
                        mt.UpdateComputingValues()
                    End If

                    mt.Regulation = model.Regulations.RegulationCollection(RegulationType.ITA18)
                Next

                MasonryChangeWarning(doInitAnalysis)

                ' Once all materials are converted, the ITA18 regulation is initialised for
                ' analysis with the user's flags; only this branch does so.
                model.Regulations.RegulationCollection(RegulationType.ITA18).InitializeAnalysis(
                    model, model.UserInfo.OneOfUs, model.UserInfo.DispAddOn)

                Return True

            ' Converting to the current type changes nothing and still reports success.
            Case Regulation.RegulationType.ITA03
                Return True
            Case Else
                Return False
        End Select

    End Function
    ''' <summary>
    ''' For each floor-area, span and point item, a stored per-target choice wins over the tables.
    ''' Otherwise the type (floor areas only) and the destination are looked up by Index in the
    ''' target's lists. Finally, the item's rule is rebuilt as the target's rule type from its
    ''' current rule and applied back to the item. Each Combination must be a
    ''' RegITA03_LoadCombinationRule here, because assigning any other class to that variable throws
    ''' InvalidCastException.
    ''' </summary>
    Private Sub ChangeToLoad(ByVal newReg As Regulation, ByVal newRegIndex As Integer, ByVal newIndex As Integer, ByVal newType As LoadItemType, ByVal newDestination As RegDestination)
        Select Case newReg.Type
            Case Regulation.RegulationType.ITA05
                'FLoorLoadareas
                For Each fl As FLArea In model.Elements.FloorLoadAreas
                    For Each fp As FLAreaItem In fl.Items
                        If Not fp.RegulationChangeTypes(newRegIndex) Is Nothing Then
                            fp.SetTypeForRegulationChange(newRegIndex)
                        ElseIf Not fp.Type Is Nothing Then
                            ' Type indexes 0 and 1 are not remapped. For ITA05, both the type
                            ' table and the destination table map each index to itself.
                            If fp.Type.Index > 1 Then
                                Select Case fp.Type.Index
                                    Case 2 'Cat. A
                                        newIndex = 2
                                    Case 3 'Cat. B
                                        newIndex = 3
                                    Case 4 'Cat. C
                                        newIndex = 4
                                    Case 5 'Cat. D
                                        newIndex = 5
                                    Case 6 'Cat. E
                                        newIndex = 6
                                    Case 7 'Cat. F
                                        newIndex = 7
                                    Case 8 'Cat. G
                                        newIndex = 8
                                    Case 9 'Cat. Hc
                                        newIndex = 9
                                    Case 10 'Snow
                                        newIndex = 10
                                    Case 11
                                        newIndex = 11
                                End Select

                                ' newType is looked up in the target's collection and handed to
                                ' the item through SetTypeForRegulationChange.
                                newType = newReg.FLAreaItemTypes.FLTypeCollection(newIndex)
                                fp.SetTypeForRegulationChange(newType)
                            End If
                        End If
                        If Not fp.RegulationChangeDestinations(newRegIndex) Is Nothing Then
                            fp.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf Not fp.Destination Is Nothing Then
                            Select Case fp.Destination.Index
                                Case 0 'Common
                                    newIndex = 0
                                Case 1 'HabitationMainSecondary
                                    newIndex = 1
                                Case 2 'Habitation
                                    newIndex = 2
                                Case 3 'Office
                                    newIndex = 3
                                Case 4 'BuildingAccess
                                    newIndex = 4
                                Case 5 'Archive
                                    newIndex = 5
                                Case 6 'Pedestrian
                                    newIndex = 6
                                Case 7 'Vehicular
                                    newIndex = 7
                            End Select
                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            fp.SetDestinationForRegulationChange(newDestination)

                        End If

                        ' The old rule seeds a RegITA05 rule, which SetCombination then applies to
                        ' the item itself.
                        Dim olfa As RegITA03_LoadCombinationRule = fp.Combination
                        fp.Combination = New RegITA05_LoadCombinationRule(olfa)
                        fp.Combination.SetCombination(fp)
                    Next
                Next

                'linear loads
                For Each ls As LoadSpan In model.Elements.LoadSpans
                    ' Span items carry no load type, so only the destination is mapped before the
                    ' rule is rebuilt.
                    For Each fp As LoadSpanItem In ls.Items
                        If Not fp.RegulationChangeDestinations(newRegIndex) Is Nothing Then
                            fp.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf Not fp.Destination Is Nothing Then
                            Select Case fp.Destination.Index
                                Case 0 'Common
                                    newIndex = 0
                                Case 1 'HabitationMainSecondary
                                    newIndex = 1
                                Case 2 'Habitation
                                    newIndex = 2
                                Case 3 'Office
                                    newIndex = 3
                                Case 4 'BuildingAccess
                                    newIndex = 4
                                Case 5 'Archive
                                    newIndex = 5
                                Case 6 'Pedestrian
                                    newIndex = 6
                                Case 7 'Vehicular
                                    newIndex = 7
                            End Select
                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            fp.SetDestinationForRegulationChange(newDestination)

                        End If


                        Dim olf As RegITA03_LoadCombinationRule = fp.Combination
                        fp.Combination = New RegITA05_LoadCombinationRule(olf)
                        fp.Combination.SetCombination(fp)

                    Next
                Next

                'point loads
                For Each p As LoadPoint In model.Elements.LoadPoints
                    ' Point items are handled exactly like span items.
                    For Each fp As LoadPointItem In p.Items
                        If Not fp.RegulationChangeDestinations(newRegIndex) Is Nothing Then
                            fp.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf Not fp.Destination Is Nothing Then
                            Select Case fp.Destination.Index
                                Case 0 'Common
                                    newIndex = 0
                                Case 1 'HabitationMainSecondary
                                    newIndex = 1
                                Case 2 'Habitation
                                    newIndex = 2
                                Case 3 'Office
                                    newIndex = 3
                                Case 4 'BuildingAccess
                                    newIndex = 4
                                Case 5 'Archive
                                    newIndex = 5
                                Case 6 'Pedestrian
                                    newIndex = 6
                                Case 7 'Vehicular
                                    newIndex = 7
                            End Select
                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            fp.SetDestinationForRegulationChange(newDestination)

                        End If

                        Dim pf As RegITA03_LoadCombinationRule = fp.Combination
                        fp.Combination = New RegITA05_LoadCombinationRule(pf)
                        fp.Combination.SetCombination(fp)
                    Next
                Next
            ' ITA08 target type table: A 2 to 2, B 3 to 4, C 4 to 8, D 5 to 7, E 6 to 6, F and G
            ' (7 and 8) both to 14, Hc 9 to 12, snow 10 to 10, and 11 to 11.
            Case Regulation.RegulationType.ITA08
                'floorload areas
                For Each fl As FLArea In model.Elements.FloorLoadAreas
                    For Each fp As FLAreaItem In fl.Items
                        If Not fp.RegulationChangeTypes(newRegIndex) Is Nothing Then
                            fp.SetTypeForRegulationChange(newRegIndex)
                        ElseIf Not fp.Type Is Nothing Then
                            If fp.Type.Index > 1 Then
                                Select Case fp.Type.Index
                                    Case 2 'Cat. A “Casa”
                                        newIndex = 2
                                    Case 3 'Cat. B “Scuola”
                                        newIndex = 4
                                    Case 4 'Cat. C “Negozio”
                                        newIndex = 8
                                    Case 5 'Cat. D “Supermercato”
                                        newIndex = 7
                                    Case 6 'Cat. E “Locale macchina, accessi per utilizzo personale”
                                        newIndex = 6
                                    Case 7 'Cat. F "Veicoli DA 30 KN a 160 kN"
                                        newIndex = 14
                                    Case 8 'Cat. G "Veicoli DA 30 KN a 160 kN"
                                        newIndex = 14
                                    Case 9 'Cat. Hc: coperture praticabili
                                        newIndex = 12
                                    Case 10 'Snow
                                        newIndex = 10
                                    Case 11
                                        newIndex = 11
                                End Select
                                newType = newReg.FLAreaItemTypes.FLTypeCollection(newIndex)
                                fp.SetTypeForRegulationChange(newType)
                            End If
                        End If

                        If Not fp.RegulationChangeDestinations(newRegIndex) Is Nothing Then
                            fp.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf Not fp.Destination Is Nothing Then
                            ' ITA08 destination table: 0 to 0, 1 to 2, 2 to 7, 3 to 4, 4 to 8, 5
                            ' to 9, 6 to 5 and 7 to 2. The span and point loops below repeat it,
                            ' so a change has to be made in all three places.
                            Select Case fp.Destination.Index
                                Case 0 'Common
                                    newIndex = 0
                                Case 1 'AltreDestinated (Altro)
                                    newIndex = 2
                                Case 2 'Privati (Civili abitazioni)
                                    newIndex = 7
                                Case 3 'PubblicaAttenzione (Scuole)
                                    newIndex = 4
                                Case 4 'Pubblica (Uffici postali)
                                    newIndex = 8
                                Case 5 'Affollamento (Cinema)
                                    newIndex = 9
                                Case 6 'Commerciale (Negozio)
                                    newIndex = 5
                                Case 7 'DeroghePubbliche (Centrali elettriche)
                                    newIndex = 2
                            End Select

                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            fp.SetDestinationForRegulationChange(newDestination)

                        End If

                        Dim olfa As RegITA03_LoadCombinationRule = fp.Combination
                        fp.Combination = New RegITA08_LoadCombinationRule(olfa)
                        fp.Combination.SetCombination(fp)


                    Next
                Next



                For Each ls As LoadSpan In model.Elements.LoadSpans
                    For Each fp As LoadSpanItem In ls.Items
                        If Not fp.RegulationChangeDestinations(newRegIndex) Is Nothing Then
                            fp.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf Not fp.Destination Is Nothing Then
                            Select Case fp.Destination.Index
                                Case 0 'Common
                                    newIndex = 0
                                Case 1 'AltreDestinated (Altro)
                                    newIndex = 2
                                Case 2 'Privati (Civili abitazioni)
                                    newIndex = 7
                                Case 3 'PubblicaAttenzione (Scuole)
                                    newIndex = 4
                                Case 4 'Pubblica (Uffici postali)
                                    newIndex = 8
                                Case 5 'Affollamento (Cinema)
                                    newIndex = 9
                                Case 6 'Commerciale (Negozio)
                                    newIndex = 5
                                Case 7 'DeroghePubbliche (Centrali elettriche)
                                    newIndex = 2
                            End Select
                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            fp.SetDestinationForRegulationChange(newDestination)

                        End If

                        Dim olf As RegITA03_LoadCombinationRule = fp.Combination
                        fp.Combination = New RegITA08_LoadCombinationRule(olf)
                        fp.Combination.SetCombination(fp)

                    Next
                Next

                'point loads
                For Each p As LoadPoint In model.Elements.LoadPoints
                    For Each fp As LoadPointItem In p.Items
                        If Not fp.RegulationChangeDestinations(newRegIndex) Is Nothing Then
                            fp.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf Not fp.Destination Is Nothing Then
                            Select Case fp.Destination.Index
                                Case 0 'Common
                                    newIndex = 0
                                Case 1 'AltreDestinated (Altro)
                                    newIndex = 2
                                Case 2 'Privati (Civili abitazioni)
                                    newIndex = 7
                                Case 3 'PubblicaAttenzione (Scuole)
                                    newIndex = 4
                                Case 4 'Pubblica (Uffici postali)
                                    newIndex = 8
                                Case 5 'Affollamento (Cinema)
                                    newIndex = 9
                                Case 6 'Commerciale (Negozio)
                                    newIndex = 5
                                Case 7 'DeroghePubbliche (Centrali elettriche)
                                    newIndex = 2
                            End Select
                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            fp.SetDestinationForRegulationChange(newDestination)

                        End If

                        Dim pf As RegITA03_LoadCombinationRule = fp.Combination
                        fp.Combination = New RegITA08_LoadCombinationRule(pf)
                        fp.Combination.SetCombination(fp)
                    Next
                Next

            ' ITA18 differs from ITA08 in its larger target lists. Types map C 4 to 10, D 5 to 9,
            ' E 6 to 7, F and G to 20, Hc to 18, snow to 15, and any other index to itself.
            ' Destinations 4 and 5 go to 10 and 11.
            Case Regulation.RegulationType.ITA18
                'floorload areas
                For Each fl As FLArea In model.Elements.FloorLoadAreas
                    For Each fp As FLAreaItem In fl.Items
                        If Not fp.RegulationChangeTypes(newRegIndex) Is Nothing Then
                            fp.SetTypeForRegulationChange(newRegIndex)
                        ElseIf Not fp.Type Is Nothing Then
                            If fp.Type.Index > 1 Then
                                Select Case fp.Type.Index
                                    Case 2 'Cat. A “Casa”
                                        newIndex = 2
                                    Case 3 'Cat. B “Scuola”
                                        newIndex = 4
                                    Case 4 'Cat. C “Negozio”
                                        newIndex = 10
                                    Case 5 'Cat. D “Supermercato”
                                        newIndex = 9
                                    Case 6 'Cat. E “Locale macchina, accessi per utilizzo personale”
                                        newIndex = 7
                                    Case 7 'Cat. F "Veicoli DA 30 KN a 160 kN"
                                        newIndex = 20
                                    Case 8 'Cat. G "Veicoli DA 30 KN a 160 kN"
                                        newIndex = 20
                                    Case 9 'Cat. Hc: coperture praticabili
                                        newIndex = 18
                                    Case 10 'Snow
                                        newIndex = 15
                                    Case Else
                                        newIndex = fp.Type.Index
                                End Select
                                newType = newReg.FLAreaItemTypes.FLTypeCollection(newIndex)
                                fp.SetTypeForRegulationChange(newType)
                            End If
                        End If

                        If Not fp.RegulationChangeDestinations(newRegIndex) Is Nothing Then
                            fp.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf Not fp.Destination Is Nothing Then
                            Select Case fp.Destination.Index
                                Case 0 'Common
                                    newIndex = 0
                                Case 1 'AltreDestinated (Altro)
                                    newIndex = 2
                                Case 2 'Privati (Civili abitazioni)
                                    newIndex = 7
                                Case 3 'PubblicaAttenzione (Scuole)
                                    newIndex = 4
                                Case 4 'Pubblica (Uffici postali)
                                    newIndex = 10
                                Case 5 'Affollamento (Cinema)
                                    newIndex = 11
                                Case 6 'Commerciale (Negozio)
                                    newIndex = 5
                                Case 7 'DeroghePubbliche (Centrali elettriche)
                                    newIndex = 2
                            End Select

                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            fp.SetDestinationForRegulationChange(newDestination)

                        End If

                        Dim olfa As RegITA03_LoadCombinationRule = fp.Combination
                        fp.Combination = New RegITA18_LoadCombinationRule(olfa)
                        fp.Combination.SetCombination(fp)


                    Next
                Next

                'linear loads
                For Each ls As LoadSpan In model.Elements.LoadSpans
                    For Each fp As LoadSpanItem In ls.Items
                        If Not fp.RegulationChangeDestinations(newRegIndex) Is Nothing Then
                            fp.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf Not fp.Destination Is Nothing Then
                            Select Case fp.Destination.Index
                                Case 0 'Common
                                    newIndex = 0
                                Case 1 'AltreDestinated (Altro)
                                    newIndex = 2
                                Case 2 'Privati (Civili abitazioni)
                                    newIndex = 7
                                Case 3 'PubblicaAttenzione (Scuole)
                                    newIndex = 4
                                Case 4 'Pubblica (Uffici postali)
                                    newIndex = 10
                                Case 5 'Affollamento (Cinema)
                                    newIndex = 11
                                Case 6 'Commerciale (Negozio)
                                    newIndex = 5
                                Case 7 'DeroghePubbliche (Centrali elettriche)
                                    newIndex = 2
                            End Select
                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            fp.SetDestinationForRegulationChange(newDestination)

                        End If

                        Dim olf As RegITA03_LoadCombinationRule = fp.Combination
                        fp.Combination = New RegITA18_LoadCombinationRule(olf)
                        fp.Combination.SetCombination(fp)

                    Next
                Next

                'point loads
                For Each p As LoadPoint In model.Elements.LoadPoints
                    For Each fp As LoadPointItem In p.Items
                        If Not fp.RegulationChangeDestinations(newRegIndex) Is Nothing Then
                            fp.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf Not fp.Destination Is Nothing Then
                            Select Case fp.Destination.Index
                                Case 0 'Common
                                    newIndex = 0
                                Case 1 'AltreDestinated (Altro)
                                    newIndex = 2
                                Case 2 'Privati (Civili abitazioni)
                                    newIndex = 7
                                Case 3 'PubblicaAttenzione (Scuole)
                                    newIndex = 4
                                Case 4 'Pubblica (Uffici postali)
                                    newIndex = 10
                                Case 5 'Affollamento (Cinema)
                                    newIndex = 11
                                Case 6 'Commerciale (Negozio)
                                    newIndex = 5
                                Case 7 'DeroghePubbliche (Centrali elettriche)
                                    newIndex = 2
                            End Select
                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            fp.SetDestinationForRegulationChange(newDestination)

                        End If

                        Dim pf As RegITA03_LoadCombinationRule = fp.Combination
                        fp.Combination = New RegITA18_LoadCombinationRule(pf)
                        fp.Combination.SetCombination(fp)
                    Next
                Next

            ' EU uses the same type and destination tables as ITA08, but builds RegEU rules
            ' instead.
            Case Regulation.RegulationType.EU

                'floorload areas
                For Each fl As FLArea In model.Elements.FloorLoadAreas
                    For Each fp As FLAreaItem In fl.Items
                        If Not fp.RegulationChangeTypes(newRegIndex) Is Nothing Then
                            fp.SetTypeForRegulationChange(newRegIndex)
                        ElseIf Not fp.Type Is Nothing Then
                            If fp.Type.Index > 1 Then
                                Select Case fp.Type.Index
                                    Case 2 'Cat. A “Casa”
                                        newIndex = 2
                                    Case 3 'Cat. B “Scuola”
                                        newIndex = 4
                                    Case 4 'Cat. C “Negozio”
                                        newIndex = 8
                                    Case 5 'Cat. D “Supermercato”
                                        newIndex = 7
                                    Case 6 'Cat. E “Locale macchina, accessi per utilizzo personale”
                                        newIndex = 6
                                    Case 7 'Cat. F "Veicoli DA 30 KN a 160 kN"
                                        newIndex = 14
                                    Case 8 'Cat. G "Veicoli DA 30 KN a 160 kN"
                                        newIndex = 14
                                    Case 9 'Cat. Hc: coperture praticabili
                                        newIndex = 12
                                    Case 10 'Snow
                                        newIndex = 10
                                    Case 11
                                        newIndex = 11
                                End Select
                                newType = newReg.FLAreaItemTypes.FLTypeCollection(newIndex)
                                fp.SetTypeForRegulationChange(newType)
                            End If
                        End If

                        If Not fp.RegulationChangeDestinations(newRegIndex) Is Nothing Then
                            fp.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf Not fp.Destination Is Nothing Then
                            Select Case fp.Destination.Index
                                Case 0 'Common
                                    newIndex = 0
                                Case 1 'AltreDestinated (Altro)
                                    newIndex = 2
                                Case 2 'Privati (Civili abitazioni)
                                    newIndex = 7
                                Case 3 'PubblicaAttenzione (Scuole)
                                    newIndex = 4
                                Case 4 'Pubblica (Uffici postali)
                                    newIndex = 8
                                Case 5 'Affollamento (Cinema)
                                    newIndex = 9
                                Case 6 'Commerciale (Negozio)
                                    newIndex = 5
                                Case 7 'DeroghePubbliche (Centrali elettriche)
                                    newIndex = 2
                            End Select
                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            fp.SetDestinationForRegulationChange(newDestination)
                        End If
                        Dim olfa As RegITA03_LoadCombinationRule = fp.Combination
                        fp.Combination = New RegEU_LoadCombinationRule(olfa)
                        fp.Combination.SetCombination(fp)
                    Next
                Next

                'linear loads
                For Each ls As LoadSpan In model.Elements.LoadSpans
                    For Each fp As LoadSpanItem In ls.Items
                        If Not fp.RegulationChangeDestinations(newRegIndex) Is Nothing Then
                            fp.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf Not fp.Destination Is Nothing Then
                            Select Case fp.Destination.Index
                                Case 0 'Common
                                    newIndex = 0
                                Case 1 'AltreDestinated (Altro)
                                    newIndex = 2
                                Case 2 'Privati (Civili abitazioni)
                                    newIndex = 7
                                Case 3 'PubblicaAttenzione (Scuole)
                                    newIndex = 4
                                Case 4 'Pubblica (Uffici postali)
                                    newIndex = 8
                                Case 5 'Affollamento (Cinema)
                                    newIndex = 9
                                Case 6 'Commerciale (Negozio)
                                    newIndex = 5
                                Case 7 'DeroghePubbliche (Centrali elettriche)
                                    newIndex = 2
                            End Select
                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            fp.SetDestinationForRegulationChange(newDestination)

                        End If
                        Dim olf As RegITA03_LoadCombinationRule = fp.Combination
                        fp.Combination = New RegEU_LoadCombinationRule(olf)
                        fp.Combination.SetCombination(fp)
                    Next
                Next

                'point loads
                For Each p As LoadPoint In model.Elements.LoadPoints
                    For Each fp As LoadPointItem In p.Items
                        If Not fp.RegulationChangeDestinations(newRegIndex) Is Nothing Then
                            fp.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf Not fp.Destination Is Nothing Then
                            Select Case fp.Destination.Index
                                Case 0 'Common
                                    newIndex = 0
                                Case 1 'AltreDestinated (Altro)
                                    newIndex = 2
                                Case 2 'Privati (Civili abitazioni)
                                    newIndex = 7
                                Case 3 'PubblicaAttenzione (Scuole)
                                    newIndex = 4
                                Case 4 'Pubblica (Uffici postali)
                                    newIndex = 8
                                Case 5 'Affollamento (Cinema)
                                    newIndex = 9
                                Case 6 'Commerciale (Negozio)
                                    newIndex = 5
                                Case 7 'DeroghePubbliche (Centrali elettriche)
                                    newIndex = 2
                            End Select
                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            fp.SetDestinationForRegulationChange(newDestination)
                        End If
                        Dim pf As RegITA03_LoadCombinationRule = fp.Combination
                        fp.Combination = New RegEU_LoadCombinationRule(pf)
                        fp.Combination.SetCombination(fp)
                    Next
                Next

            ' ITA03 and other targets leave load items untouched.
            Case Else

        End Select

    End Sub
    ''' <summary>
    ''' Five list entries, each made of two dictionary texts joined by a space.
    ''' </summary>
    Public Overrides Sub AddConnectedRegulations(ByVal lb As ListBox)
        lb.Items.Clear()

        lb.Items.Add(Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg094") & " " & Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg095"))
        lb.Items.Add(Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg096") & " " & Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg097"))
        lb.Items.Add(Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg098") & " " & Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg099"))
        lb.Items.Add(Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg100") & " " & Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg101"))
        lb.Items.Add(Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg102") & " " & Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg103"))
    End Sub

    ''' <summary>
    ''' A fixed strategy, independent of any site or material setting.
    ''' </summary>
    Public Overrides Function GetBilinearStrategy() As BilinearStrategy

        Return BilinearStrategy.Ord3274

    End Function

    ''' <summary>
    ''' The explicit LimitStatesLocked argument decides when it is given; otherwise
    ''' model.LimitStatesLocked decides. A locked state returns at once.
    ''' </summary>
    Public Overrides Sub UpdateLimitStateDefinition(ByVal lsd As LimitStateDefinition,
                                                    Optional ByVal LimitStatesLocked As Boolean? = Nothing,
                                                    Optional ByVal bkBuildingStructure As Model.BuildingStructureType? = Nothing,
                                                    Optional ByVal bkExistingBuilding As Boolean = True)


        If Not LimitStatesLocked.HasValue Then
            If Not model.LimitStatesLocked Then
                'Allow update
            Else
                'Do not update
                Exit Sub
            End If
        Else
            If Not (LimitStatesLocked) Then
                'Allow update
            Else
                'Do not update
                Exit Sub
            End If
        End If


    End Sub

    ''' <summary>
    ''' Only the IniezioniDiMalta intervention is tested: the given reinforces list is queried when
    ''' present, and the material's own list otherwise. On a conflict, msg receives three texts,
    ''' plus two more when ShowSolution is set. Both the IniezioniDiMalta entry and the CCId entry
    ''' in PutInErrorStateList are then flagged with msg, and True is returned. Other CCId values
    ''' return False.
    ''' </summary>
    Public Overrides Function CheckCCCompatibility(mat As MasonryMaterial, ByVal CCId As CCIDEnum,
                                   Optional ByVal reinforces As OverridingReinforceCollection = Nothing,
                                   Optional ByRef msg As String = "",
                                   Optional ByVal ShowSolution As Boolean = False,
                                   Optional ByVal PutInErrorStateList As OverridingReinforceCollection = Nothing) As Boolean

        Dim CCErr As Boolean = False
        Select Case CInt(CCId)
            Case CCIDEnum.IniezioniDiMalta
                If reinforces Is Nothing Then
                    If mat.GetCC(CCIDEnum.IniezioniDiMalta) Then CCErr = True
                Else
                    If reinforces.GetCC(CCIDEnum.IniezioniDiMalta, mat) Then CCErr = True
                End If
        End Select

        If CCErr Then
            msg = Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg104") & Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg105") & Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg106")
            If ShowSolution Then msg = msg & Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg107") & Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg108")
            If Not PutInErrorStateList Is Nothing Then
                PutInErrorStateList.FindCC(CCIDEnum.IniezioniDiMalta).ErrorState = True
                PutInErrorStateList.FindCC(CCIDEnum.IniezioniDiMalta).ErrorMessage = msg
                ' When CCId is IniezioniDiMalta, these two lines flag the same entry a second
                ' time.
                PutInErrorStateList.FindCC(CCId).ErrorState = True
                PutInErrorStateList.FindCC(CCId).ErrorMessage = msg
            End If
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Concrete label: fixed strings for the predefined classes, one translated key for User, and
    ''' another translated key for any other value.
    ''' </summary>
    Public Overrides Function GetConcreteClass(ct As ConcreteMaterial) As String

        Select Case ct.ConcreteType
            Case ConcreteTypeEnum.Rck10
                Return "Rck10"

            Case ConcreteTypeEnum.Rck15

                Return "Rck15"
            Case ConcreteTypeEnum.Rck20

                Return "Rck20"
            Case ConcreteTypeEnum.Rck25

                Return "Rck25"
            Case ConcreteTypeEnum.Rck30

                Return "Rck30"
            Case ConcreteTypeEnum.Rck35

                Return "Rck35"
            Case ConcreteTypeEnum.Rck40
                Return "Rck40"

            Case ConcreteTypeEnum.Rck5

                Return "Rck5"
            Case ConcreteTypeEnum.User

                Return lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg109")

            Case Else
                Return lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg110")
        End Select

    End Function

    ''' <summary>
    ''' Follows the same pattern for steel; the two user types have separate translated labels.
    ''' </summary>
    Public Overrides Function GetSteelClass(ct As SteelMaterial) As String

        Select Case ct.SteelType
            Case SteelTypeEnum.Fe360

                Return "Fe360"

            Case SteelTypeEnum.Fe430

                Return "Fe430"

            Case SteelTypeEnum.Fe510

                Return "Fe510"
            Case SteelTypeEnum.FeB22k

                Return "FeB22k"

            Case SteelTypeEnum.FeB32k

                Return "FeB32k"

            Case SteelTypeEnum.FeB38k

                Return "FeB38k"

            Case SteelTypeEnum.FeB44k

                Return "FeB44k"

            Case SteelTypeEnum.S235

                Return "S235"

            Case SteelTypeEnum.S275

                Return "S275"

            Case SteelTypeEnum.S355
                Return "S355"
            Case SteelTypeEnum.S450

                Return "S450"
            Case SteelTypeEnum.UserRC
                Return lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg111")
            Case SteelTypeEnum.UserSW
                Return lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg112")
            Case Else
                Return lang3dm.Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg113")
        End Select

    End Function

    Public Overrides Function GetReference_ag() As Single
        Return PGA
    End Function

    ''' <summary>
    ''' Uses lData when it is given, and the model's location otherwise. zdata.dat is read whole on
    ''' each call as a run of 32-bit integers, and the one at byte offset 4 * OldTownIndex is the
    ''' zone code; for OldTownIndex 10, that is bytes 40 to 43. BitConverter reads them in the
    ''' machine's byte order, and an offset past the end of the file throws.
    ''' </summary>
    Public Overrides Sub UpdateLocationSetting(Optional ByVal lData As LocationData = Nothing,
                                               Optional ByVal LimitStatesLocked As Boolean? = Nothing,
                                               Optional ByVal bkBuildingStructure As Model.BuildingStructureType? = Nothing,
                                               Optional ByVal bkExistingBuilding As Boolean = True,
                                               Optional ByVal _lsd As LimitStateDefinition = Nothing)

        Dim LocationData As LocationData


        If lData Is Nothing Then
            LocationData = model.LocationData
        Else
            LocationData = lData
        End If

        Dim zoneIndex As Integer = BitConverter.ToInt32(My.Computer.FileSystem.ReadAllBytes(BaseLyr.BaseMain.ApplicationDataFolder & "\res\geo\zdata.dat"), 4 * LocationData.OldTownIndex)

        Dim info As LocationInfo


        info = New LocationInfo With {.Zona = zoneIndex, .Name = LocationData.OldTownIndex}


        ' Only zone codes 1 to 4 set PGA, to 0.35, 0.25, 0.15 and 0.05, and Zone, to I to IV. Any
        ' other code returns with PGA and Zone left at their previous values.
        Select Case info.Zona
            Case 1
                PGA = 0.35

                Zone = ZoneType.I
            Case 2
                PGA = 0.25

                Zone = ZoneType.II

            Case 3
                PGA = 0.15

                Zone = ZoneType.III

            Case 4
                PGA = 0.05

                Zone = ZoneType.IV

            Case Else
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Class strengths are M1 0.25, M2 0.5, M3 1 and M4 1.5, each multiplied by scale; M4 with
    ''' scale 2 gives 3. Any other class leaves the Single result at 0.
    ''' </summary>
    Public Overrides Function mortar_strength(mt As MasonryMaterial, Optional scale As Single = 1) As Single
        Select Case mt.MortarClass

            Case MortarClassEnum.M1
                mortar_strength = 0.25 * scale


            Case MortarClassEnum.M2

                mortar_strength = 0.5 * scale
            Case MortarClassEnum.M3

                mortar_strength = 1 * scale


            Case MortarClassEnum.M4
                mortar_strength = 1.5 * scale


        End Select

    End Function

    ''' <summary>
    ''' Sets the same name and short name as the constructor, reread from the dictionary so they
    ''' follow the current language.
    ''' </summary>
    Public Overrides Sub SetName()

        Name = Language.GetFromDictionary("RegulationITA03", "RegulationITA03_Msg001")
        ShortName = "OPCM 3431"
    End Sub

End Class
