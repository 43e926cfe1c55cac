' Supplies the regulation identified by the short name "TU 2005" to the rest of the model through
' overrides of Regulation: masonry typologies, floor load types, load destinations with their
' combination factors, concrete and steel classes, seismic zone data and a design spectrum. The
' constructor builds all catalogue data once, and UpdateDictionary later relabels it by position,
' so the entry order in the constructor, SetLoadTypes and SetDestinations is a contract shared
' with ChangeTo, ChangeToLoad and saved files. Building settings are written and read as
' byte-tagged records between bracket markers. Spectral values use limit-state data set by
' SetDesignSpectrumData and an eta that GetSpectralValue recomputes from csi on every call.
' ChangeTo moves every material and load item to another regulation through fixed index tables, or
' through a recorded earlier change to the same target.
Imports System.IO
Imports ThemeManagementUI.ShowMessage
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports BaseLyr
Imports BaseLyr.BaseMain
Imports BaseLyr.FileUtilities
Imports BaseLyr.BinRead
Imports lang3dm


''' <summary>
''' One instance is built per model; passing Nothing as the rendering device skips the textures and
''' leaves MasonryTypologies unassigned by the constructor, while everything else is still set up.
''' </summary>
Public Class RegulationITA05
    Inherits Regulation

#Region "Regulation Settings"

    ''' <summary>
    ''' Record codes used by SerializeBuildingData and inSerializeBuildingData; every value in the
    ''' file is preceded by one of these bytes, so once files exist a code must keep its number and
    ''' meaning, and a new record needs a new, unused code.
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
    Private Const BFILE_PGA As Byte = 11
    ''' <summary>
    ''' Never written by SerializeBuildingData; inSerializeBuildingData still accepts it, reads its
    ''' string and drops it, so files carrying this code load instead of hitting error 200.
    ''' </summary>
    Private Const BFILE_COMUNE As Byte = 12
    Private Const BFILE_CONSTRUCTIONTYPE As Byte = 13
    Private Const BFILE_LIMITSTATES As Byte = 14

    ''' <summary>
    ''' Codes 15 to 17 carry the name strings; they are written after the limit states but, like all
    ''' records, may be read in any order.
    ''' </summary>
    Private Const BFILE_NAME As Byte = 15
    Private Const BFILE_SHORTNAME As Byte = 16
    Private Const BFILE_DESCRIPTION As Byte = 17


    Public NewBuilding As Boolean
    ''' <summary>
    ''' Meaningful values are 0 to 3, the cases GetTypeForDamageDescription names; any other value
    ''' makes that function return Nothing.
    ''' </summary>
    Public BuildingTypeForDamage As Integer
    ''' <summary>
    ''' Selects the spectrum constants in SetDesignSpectrumData, where B, C and E share one set;
    ''' stored in files as Integer.
    ''' </summary>
    Public Soil As SoilType = SoilType.A
    ''' <summary>
    ''' Set together with PGA by UpdateLocationSetting from the zone code of the location; the code
    ''' n in the data file becomes the value n - 1 here.
    ''' </summary>
    Public Zone As ZoneType = ZoneType.I
    ''' <summary>
    ''' Returned unchanged by GetPGAAmplifyFactor; GetImportanceDescription only recognises 1.0, 1.2
    ''' and 1.4 by exact comparison.
    ''' </summary>
    Public Importance As Single = 1.0F
    ''' <summary>
    ''' Drives eta through Updateeta: the default 5 gives sqrt(10 / 10) = 1, so the spectrum is not
    ''' reduced by default.
    ''' </summary>
    Public csi As Single = 5.0F
    ''' <summary>
    ''' Stored, serialized and copied, but GetSpectralValue calls Updateeta before every use, so a
    ''' value loaded from file or copied from another regulation is overwritten by the one derived
    ''' from csi.
    ''' </summary>
    Public eta As Single
    Public TopographicCondition As TopographicConditionType = TopographicConditionType.T1
    Public Vn As Integer
    ''' <summary>
    ''' The constructor sets 50; inSerializeBuildingData and CopyFrom overwrite it.
    ''' </summary>
    Public Tr As Integer
    ''' <summary>
    ''' Set from the zone code in UpdateLocationSetting and handed out by GetReference_ag; its
    ''' values are 0.35, 0.25, 0.15 or 0.05 when set there.
    ''' </summary>
    Public PGA As Single
    ''' <summary>
    ''' Default Classe1, whose value is 2; written to files as Integer and assigned back from
    ''' Integer on reading.
    ''' </summary>
    Public Construction As ConstructionType = ConstructionType.Classe1

    Public ConcreteTypologies As RegITA01_ConcreteTypologyCollection
    Public SteelTypologies As RegITA01_SteelTypologyCollection


    ''' <summary>
    ''' Kept after construction so UpdateSettingsPage can call Sett on the same form whose TabPage1
    ''' became SettingsPage.
    ''' </summary>
    Private frmSettings As RegulationSettingsITA05


#End Region

    ''' <summary>
    ''' Builds the catalogue in a fixed order: name and settings page, two limit states, partial
    ''' factors, textures and masonry typologies (only with a device), then destinations and load
    ''' types. Later positions in each collection are read by index elsewhere, so the order of these
    ''' steps and of the entries inside them matters.
    ''' </summary>
    Public Sub New(ByVal m As Model, ByVal device As Device)
        MyBase.New(m)

        ' SetName repeats these two assignments with the same texts; a change to one must be made
        ' in both.
        Me.Name = Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg001") + "(TU 2005)"
        Me.ShortName = "TU 2005"

        ' Sett(Me) runs before the assignments below, Tr = 50 among them; UpdateSettingsPage
        ' repeats the call when the form has to reflect values set afterwards.
        frmSettings = New RegulationSettingsITA05
        Me.SettingsPage = frmSettings.TabPage1
        frmSettings.Sett(Me)

        Me.LimitStateDefinitions = New LimitStateDefinitionCollection
        ' Created in this order, "SLD" then "SLC"; GetSpectralValue picks its formula by the exact
        ' name "SLD", so SLC and any other name take the amplified branch.
        Me.LimitStateDefinitions.Add(New LimitStateDefinition("SLD", 0, 10, 50.0, 2.5, 0, 1, Me.model, LimitStateDefinition.OutOfPlaneRoleEnum.SLD))
        Me.LimitStateDefinitions.Add(New LimitStateDefinition("SLC", 0, 50, 50.0, 2.5, 0, 2, Me.model, LimitStateDefinition.OutOfPlaneRoleEnum.SLV))

        ' Soil, Construction and TopographicCondition already hold these values from their field
        ' initialisers; only Tr changes from its default of 0 here.
        Me.Soil = SoilType.A
        Me.Construction = ConstructionType.Classe1
        Me.TopographicCondition = TopographicConditionType.T1
        Me.Tr = 50

        'Factors
        Me.GammaVariable_Str = 1.5
        Me.GammaPermanentStructural_Str = 1.4
        Me.GammaPermanentNonStructural_Str = 1.4
        Me.GammaPermanentNonStructuralDefined_Str = 1.4
        Me.GammaVariable_fav_Str = 1.5
        ' The _fav_Str factors repeat the plain ones: 1.5 for the variable load and 1.4 for each
        ' permanent kind.
        Me.GammaPermanentStructural_fav_Str = 1.4
        Me.GammaPermanentNonStructural_fav_Str = 1.4
        Me.GammaPermanentNonStructuralDefined_fav_Str = 1.4

        ' The _Geo factors are copied from the _Str values just assigned, so both sets start
        ' equal; these are value copies, so later changes to a _Str factor do not reach its _Geo
        ' counterpart.
        Me.GammaVariable_Geo = Me.GammaVariable_Str
        Me.GammaPermanentStructural_Geo = Me.GammaPermanentStructural_Str
        Me.GammaPermanentNonStructural_Geo = Me.GammaPermanentNonStructural_Str
        Me.GammaPermanentNonStructuralDefined_Geo = Me.GammaPermanentNonStructuralDefined_Str

        Me.GammaVariable_fav_Geo = Me.GammaVariable_fav_Str
        Me.GammaPermanentStructural_fav_Geo = Me.GammaPermanentStructural_fav_Str
        Me.GammaPermanentNonStructural_fav_Geo = Me.GammaPermanentNonStructural_fav_Str
        Me.GammaPermanentNonStructuralDefined_fav_Geo = Me.GammaPermanentNonStructuralDefined_fav_Str

        If device IsNot Nothing Then
            ' Counts textures that fell back to the built-in concrete image; after all ten
            ' attempts it chooses between no warning, a singular warning and a plural one.
            Dim qerrTextureNotFound As Integer = 0
            Dim b1, b2, b3, b4, b5, b6, b7, b8, b9, b10 As Bitmap
            Try
                ' Each texture is loaded from res\textures under ApplicationDataFolder; any
                ' exception is logged and replaced by My.Resources.tex_concrete, so every bitmap
                ' is set afterwards and construction never stops on a missing or unreadable file.
                b1 = New Bitmap(ApplicationDataFolder + "res\textures\tex_1.jpg")
            Catch ex As Exception
                Logger.Log(ex, "", CType(2, DebugLevel), False)
                qerrTextureNotFound += 1
                b1 = My.Resources.tex_concrete
            End Try
            Try
                b2 = New Bitmap(ApplicationDataFolder + "res\textures\tex_2.jpg")
            Catch ex As Exception
                Logger.Log(ex, "", CType(2, DebugLevel), False)
                qerrTextureNotFound += 1
                b2 = My.Resources.tex_concrete
            End Try
            Try
                b3 = New Bitmap(ApplicationDataFolder + "res\textures\tex_3.jpg")
            Catch ex As Exception
                Logger.Log(ex, "", CType(2, DebugLevel), False)
                qerrTextureNotFound += 1
                b3 = My.Resources.tex_concrete
            End Try
            Try
                b4 = New Bitmap(ApplicationDataFolder + "res\textures\tex_4.jpg")
            Catch ex As Exception
                Logger.Log(ex, "", CType(2, DebugLevel), False)
                qerrTextureNotFound += 1
                b4 = My.Resources.tex_concrete
            End Try
            Try
                b5 = New Bitmap(ApplicationDataFolder + "res\textures\tex_5.jpg")
            Catch ex As Exception
                Logger.Log(ex, "", CType(2, DebugLevel), False)
                qerrTextureNotFound += 1
                b5 = My.Resources.tex_concrete
            End Try
            Try
                b6 = New Bitmap(ApplicationDataFolder + "res\textures\tex_6.jpg")
            Catch ex As Exception
                Logger.Log(ex, "", CType(2, DebugLevel), False)
                qerrTextureNotFound += 1
                b6 = My.Resources.tex_concrete
            End Try
            Try
                b7 = New Bitmap(ApplicationDataFolder + "res\textures\tex_7.jpg")
            Catch ex As Exception
                Logger.Log(ex, "", CType(2, DebugLevel), False)
                qerrTextureNotFound += 1
                b7 = My.Resources.tex_concrete
            End Try
            Try
                b8 = New Bitmap(ApplicationDataFolder + "res\textures\tex_mattoni_semipieni.jpg")
            Catch ex As Exception
                Logger.Log(ex, "", CType(2, DebugLevel), False)
                qerrTextureNotFound += 1
                b8 = My.Resources.tex_concrete
            End Try
            Try
                b9 = New Bitmap(ApplicationDataFolder + "res\textures\tex_conci_pietra_tenera.jpg")
            Catch ex As Exception
                Logger.Log(ex, "", CType(2, DebugLevel), False)
                qerrTextureNotFound += 1
                b9 = My.Resources.tex_concrete
            End Try
            Try
                b10 = New Bitmap(ApplicationDataFolder + "res\textures\tex_forati.jpg")
            Catch ex As Exception
                Logger.Log(ex, "", CType(2, DebugLevel), False)
                qerrTextureNotFound += 1
                b10 = My.Resources.tex_concrete
            End Try
            ' b4 and b8 are passed to no typology below, so they are released right after loading;
            ' b7, b9 and b10 are each shared by two typologies.
            b4.Dispose()
            b8.Dispose()

            ' Exactly one failure shows the singular message; two or more show the plural one with
            ' the count passed in, e.g. three missing files give a count of 3.
            If qerrTextureNotFound = 1 Then
                CustomBoxMsgs("RegulationITA05_textureserr1", MsgBoxStyle.Exclamation, "3DMacro")
            ElseIf qerrTextureNotFound > 1 Then
                CustomBoxMsgs("RegulationITA05_textureserr2", MsgBoxStyle.Exclamation, "3DMacro", qerrTextureNotFound)
            End If

            ' ChangeTo gives each material the typology with the same Index in the target
            ' regulation, so inserting or reordering entries here changes which typology materials
            ' land on after a change of regulation.
            MasonryTypologies = New MasonryTypologyCollection

            ' UpdateDictionary later sets Description from key 14 and Brief from key 15, the same
            ' keys passed here in this order; each following typology uses the next pair.
            MasonryTypologies.Add(New RegITA05_MasonryTypology(Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg014"), Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg015"), b1, 150.0F, 150.0F, device, 69.0, 105.0, 11.5, 17.5, 0.06, 0.09, 0.002, 0.0032, 0.000019, 1.5, 1.3, 1.5, 2.0, 2.5))
            MasonryTypologies.Add(New RegITA05_MasonryTypology(Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg016"), Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg017"), b2, 150.0F, 150.0F, device, 102.0, 144.0, 17.0, 24.0, 0.11, 0.155, 0.0035, 0.0051, 0.00002, 1.4, 1.2, 1.5, 1.7, 2))
            MasonryTypologies.Add(New RegITA05_MasonryTypology(Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg018"), Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg019"), b3, 450.0F, 450.0F, device, 150.0, 198.0, 25.0, 33.0, 0.15, 0.2, 0.0056, 0.0074, 0.000021, 1.3, 1.1, 1.3, 1.5, 1.5))
            ' Position 3 uses texture b9, and b4 is passed to no typology; the numeric arguments
            ' of each typology are fixed constants passed as written.
            MasonryTypologies.Add(New RegITA05_MasonryTypology(Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg020"), Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg021"), b9, 150.0F, 150.0F, device, 90, 126, 15, 21, 0.08, 0.12, 0.0028, 0.0042, 0.000016, 1.5, -1, 1.5, 1.7, 2))
            MasonryTypologies.Add(New RegITA05_MasonryTypology(Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg022"), Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg023"), b5, 150.0F, 150.0F, device, 234.0, 282.0, 39.0, 47.0, 0.3, 0.4, 0.0078, 0.0098, 0.000022, 1.2, -1, 1.2, 1.2, 1.2))
            MasonryTypologies.Add(New RegITA05_MasonryTypology(Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg024"), Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg025"), b6, 160.0F, 160.0F, device, 180.0, 240.0, 30.0, 40.0, 0.18, 0.28, 0.006, 0.0092, 0.000018, 1.5, -1, 1.3, 1.5, 1.5))
            MasonryTypologies.Add(New RegITA05_MasonryTypology(Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg026"), Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg027"), b9, 160.0F, 160.0F, device, 280.0, 360.0, 56.0, 72.0, 0.38, 0.5, 0.024, 0.032, 0.000015, 1.3, -1, -1, -1, 1.3))
            MasonryTypologies.Add(New RegITA05_MasonryTypology(Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg028"), Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg029"), b10, 160.0F, 160.0F, device, 340.0, 440.0, 68.0, 88.0, 0.46, 0.6, 0.03, 0.04, 0.000012, 1.3, -1, -1, -1, 1.3))
            MasonryTypologies.Add(New RegITA05_MasonryTypology(Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg030"), Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg031"), b10, 160.0F, 160.0F, device, 258.0, 330.0, 43.0, 55.0, 0.3, 0.4, 0.01, 0.013, 0.000011, 1.3, -1, -1, -1, 1.3))
            MasonryTypologies.Add(New RegITA05_MasonryTypology(Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg032"), Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg033"), b7, 150.0F, 150.0F, device, 220.0, 280.0, 44.0, 56.0, 0.15, 0.2, 0.0095, 0.0125, 0.000012, 1.3, -1, -1, -1, 1.3))
            MasonryTypologies.Add(New RegITA05_MasonryTypology(Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg034"), Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg035"), b7, 150.0F, 150.0F, device, 270.0, 350.0, 54.0, 70.0, 0.3, 0.44, 0.018, 0.024, 0.000014, 1.3, -1, -1, -1, 1.3))
        End If

        ' Both calls run the base version first and then replace FLAreaItemTypes or
        ' RegDestinations with new collections, so whatever the base version put there is
        ' discarded.
        Me.SetDestinations()
        Me.SetLoadTypes()

    End Sub
    ''' <summary>
    ''' Relabels entries by position after a language change. Typology i gets keys 14 + 2i and 15 +
    ''' 2i, load type i gets 37 + 2i and destination i gets 61 + i. Inserting or reordering an entry
    ''' shifts every label after it.
    ''' </summary>
    Public Overrides Sub UpdateDictionary()
        Dim base As String = "RegulationITA05"
        Dim ln As Integer = 14
        For Each mt As MasonryTypology In MasonryTypologies
            mt.Description = GetFromDictionary(base, ln)
            ln += 1
            mt.Brief = GetFromDictionary(base, ln)
            ln += 1
        Next


        'FLAreaItemTypes  

        ln = 37
        ' Only Description is refreshed here; the second text each load type received at
        ' construction (keys 38, 40 and so on up to 60) is not updated by this loop.
        For Each item As LoadItemType In FLAreaItemTypes
            item.Description = GetFromDictionary(base, ln)
            ln += 2
        Next

        'RegDestinations
        ln = 61
        For Each dest As RegDestination In RegDestinations
            If ln > 67 Then Exit For ' keys 61 to 67 name the first seven; "Scale" keeps its fixed name
            dest.Description = GetFromDictionary(base, ln)
            ln += 1
        Next

    End Sub
    ''' <summary>
    ''' ChangeTo dispatches on the Type of the target regulation; this value selects its ITA05 case,
    ''' which changes nothing and returns True.
    ''' </summary>
    Public Overrides Function Type() As RegulationType
        Return RegulationType.ITA05
    End Function
    ''' <summary>
    ''' Adds two default steel materials, one for reinforced concrete and one for steelworks, and
    ''' one concrete material to the model; two of the three names are read from the RegulationITA08
    ''' dictionary section.
    ''' </summary>
    Public Overrides Sub CreateRegulationData()
        model.Elements.SteelMaterials.Add(New SteelMaterial(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg128"), model, Me, "", "", SteelMaterial.SteelPurpose.ReinforcedConcrete))
        model.Elements.SteelMaterials.Add(New SteelMaterial(Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg036"), model, Me, "", "", SteelMaterial.SteelPurpose.SteelWorks))
        model.Elements.ConcreteMaterials.Add(New ConcreteMaterial(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg129"), model, Me, "", ""))
    End Sub
    ''' <summary>
    ''' The index of each entry in FLAreaItemTypes is a contract with ChangeToLoad: indices 0 and 1
    ''' are never remapped and 2 to 11 go through fixed per-target tables, so a new type must be
    ''' appended and matching cases added there.
    ''' </summary>
    Public Overrides Sub SetLoadTypes()

        MyBase.SetLoadTypes()

        '--------------------------
        '-----Floor Load Areas-----
        '--------------------------
        'note that the normal load types MUST be declared from position 1 to position 12

        Me.FLAreaItemTypes = New LoadItemTypeCollection

        Dim item As LoadItemType


        ' Index 0. The first three entries are non-variable kinds with False and 0 as the last two
        ' arguments; the nine Variable entries that follow pass True and a per-type number.
        item = New LoadItemType(Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg037"), Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg038"), LoadItemType.ItemSpecEnum.Own, False, 0)
        Me.FLAreaItemTypes.Add(item)
        ' The four factors are psi0, psi1, psi2 and the seismic psi2, in the order the
        ' four-argument overload passes them to RegITA05_LoadCombinationRule.
        SetLoadCombination(item, 1, 1, 1, 1)

        item = New LoadItemType(Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg039"), Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg040"), LoadItemType.ItemSpecEnum.PermanentStructural, False, 0)
        Me.FLAreaItemTypes.Add(item)
        SetLoadCombination(item, 1, 1, 1, 1)

        item = New LoadItemType(Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg041"), Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg042"), LoadItemType.ItemSpecEnum.PermanentNonStructuralCD, False, 0)
        Me.FLAreaItemTypes.Add(item)
        SetLoadCombination(item, 1, 1, 1, 1)

        item = New LoadItemType(Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg043"), Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg044"), LoadItemType.ItemSpecEnum.Variable, True, 0.0002)
        Me.FLAreaItemTypes.Add(item)
        SetLoadCombination(item, 1, 1, 1, 1)

        item = New LoadItemType(Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg045"), Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg046"), LoadItemType.ItemSpecEnum.Variable, True, 0.0003)
        Me.FLAreaItemTypes.Add(item)
        SetLoadCombination(item, 1, 1, 1, 1)

        item = New LoadItemType(Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg047"), Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg048"), LoadItemType.ItemSpecEnum.Variable, True, 0.0004)
        Me.FLAreaItemTypes.Add(item)
        SetLoadCombination(item, 1, 1, 1, 1)

        ' Index 6 is the only load type with factors below 1: psi0 0.1, psi1 0.2, psi2 0.3 and
        ' seismic psi2 0.4; every other type here uses 1 for all four.
        item = New LoadItemType(Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg049"), Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg050"), LoadItemType.ItemSpecEnum.Variable, True, 0.0005)
        Me.FLAreaItemTypes.Add(item)
        SetLoadCombination(item, 0.1, 0.2, 0.3, 0.4)

        item = New LoadItemType(Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg051"), Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg052"), LoadItemType.ItemSpecEnum.Variable, True, 0.0004)
        Me.FLAreaItemTypes.Add(item)
        SetLoadCombination(item, 1, 1, 1, 1)

        item = New LoadItemType(Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg053"), Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg054"), LoadItemType.ItemSpecEnum.Variable, True, 0.0001)
        Me.FLAreaItemTypes.Add(item)
        SetLoadCombination(item, 1, 1, 1, 1)

        item = New LoadItemType(Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg055"), Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg056"), LoadItemType.ItemSpecEnum.Variable, True, 0.0001)
        Me.FLAreaItemTypes.Add(item)
        SetLoadCombination(item, 1, 1, 1, 1)

        item = New LoadItemType(Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg057"), Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg058"), LoadItemType.ItemSpecEnum.Variable, True, 0.00025)
        Me.FLAreaItemTypes.Add(item)
        SetLoadCombination(item, 1, 1, 1, 1)

        ' Index 11, the last entry; the ITA03, ITA08 and EU tables in ChangeToLoad keep it at 11,
        ' and the ITA18 table reaches 11 through its Case Else.
        item = New LoadItemType(Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg059"), Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg060"), LoadItemType.ItemSpecEnum.Variable, True, 0.0006)
        Me.FLAreaItemTypes.Add(item)
        SetLoadCombination(item, 1, 1, 1, 1)

    End Sub
    ''' <summary>
    ''' Builds eight destinations; each Index is the collection Count at creation, so they are
    ''' numbered 0 to 7 in the order written, the numbering ChangeToLoad's destination tables rely
    ''' on.
    ''' </summary>
    Public Overrides Sub SetDestinations()

        MyBase.SetDestinations()

        Me.RegDestinations = New RegDestinationCollection

        Dim dest As RegDestination

        ' Rule factors are psi0, psi1, psi2 and seismic psi2, here 0.7, 0.5, 0.3 and 0.3. Indices
        ' 2 and 5 are the destinations whose seismic psi2 differs from psi2: 0.2 against 0.3, and
        ' 0 against 0.1.
        dest = New RegDestination(Me, Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg061"), Me.RegDestinations.Count, New RegITA05_LoadCombinationRule(0.7, 0.5, 0.3, 0.3))
        Me.RegDestinations.Add(dest)
        dest = New RegDestination(Me, Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg062"), Me.RegDestinations.Count, New RegITA05_LoadCombinationRule(0.7, 0.7, 0.6, 0.6))
        Me.RegDestinations.Add(dest)
        dest = New RegDestination(Me, Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg063"), Me.RegDestinations.Count, New RegITA05_LoadCombinationRule(0.7, 0.5, 0.3, 0.2))
        Me.RegDestinations.Add(dest)
        dest = New RegDestination(Me, Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg064"), Me.RegDestinations.Count, New RegITA05_LoadCombinationRule(1, 0.9, 0.8, 0.8))
        Me.RegDestinations.Add(dest)
        dest = New RegDestination(Me, Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg065"), Me.RegDestinations.Count, New RegITA05_LoadCombinationRule(0.6, 0.2, 0, 0))
        Me.RegDestinations.Add(dest)
        dest = New RegDestination(Me, Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg066"), Me.RegDestinations.Count, New RegITA05_LoadCombinationRule(0.6, 0.3, 0.1, 0))
        Me.RegDestinations.Add(dest)
        dest = New RegDestination(Me, Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg067"), Me.RegDestinations.Count, New RegITA05_LoadCombinationRule(0.7, 0.7, 0.6, 0.6))
        Me.RegDestinations.Add(dest)

        ' Index 7 keeps the literal name "Scale", which UpdateDictionary never replaces, and
        ' repeats the factors of index 0.
        dest = New RegDestination(Me, "Scale", Me.RegDestinations.Count, New RegITA05_LoadCombinationRule(0.7, 0.5, 0.3, 0.3))
        Me.RegDestinations.Add(dest)


    End Sub
    ''' <summary>
    ''' Starts a new rule with 1 for psi0, psi1, psi2 and seismic psi2.
    ''' </summary>
    Public Overrides Function GetNewLoadCombination() As LoadCombinationRule
        Return New RegITA05_LoadCombinationRule(1, 1, 1, 1)
    End Function
    ''' <summary>
    ''' For a single floor-area item the seismic psi2 is set equal to psi2, e.g. (0.7, 0.5, 0.3)
    ''' becomes the rule (0.7, 0.5, 0.3, 0.3).
    ''' </summary>
    Public Overloads Sub SetLoadCombination(ByVal loaditem As FLAreaItem, ByVal psi0 As Single, ByVal psi1 As Single, ByVal psi2 As Single)

        Dim LC As New RegITA05_LoadCombinationRule(psi0, psi1, psi2, psi2)
        loaditem.SetCombination(LC)

    End Sub
    ''' <summary>
    ''' For a load type all four factors are given explicitly, as SetLoadTypes does for every entry.
    ''' </summary>
    Public Overloads Sub SetLoadCombination(ByVal itemtype As LoadItemType, ByVal psi0 As Single, ByVal psi1 As Single, ByVal psi2 As Single, ByVal psi2seismic As Single)
        Dim LC As New RegITA05_LoadCombinationRule(psi0, psi1, psi2, psi2seismic)
        itemtype.SetCombination(LC)
    End Sub
    ''' <summary>
    ''' Writes one bracketed block: twelve scalar records, the limit-state count followed by each
    ''' definition's own serialization, then the name strings. Enum fields are written as Integer so
    ''' inSerializeBuildingData can assign them back.
    ''' </summary>
    Public Overrides Sub SerializeBuildingData(ByVal nfile As System.IO.FileStream)

        'DATA FILE 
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
        BinaryWrite(nfile, BFILE_PGA, Me.PGA)
        BinaryWrite(nfile, BFILE_CONSTRUCTIONTYPE, CInt(Me.Construction))

        ' The count goes first because the definitions carry no end marker of their own: the
        ' reader reads exactly this many and then expects the next record code.
        BinaryWrite(nfile, BFILE_LIMITSTATES, Me.LimitStateDefinitions.Count)
        For Each lsd As LimitStateDefinition In Me.LimitStateDefinitions
            lsd.Serialize(nfile)
        Next

        BinaryWrite(nfile, BFILE_NAME, Name)
        BinaryWrite(nfile, BFILE_SHORTNAME, ShortName)
        ' ConnectedRegulations is stored under the DESCRIPTION code and read back from it.
        BinaryWrite(nfile, BFILE_DESCRIPTION, ConnectedRegulations)


        BDataFileBracketClose(nfile)

    End Sub
    ''' <summary>
    ''' Reads records until the close-bracket code; records may come in any order and any of them
    ''' may be absent, leaving the current value, the constructor default on a fresh instance, in
    ''' place. An unknown code raises run-time error 200, so a new record type needs a case here
    ''' before files carrying it can be read.
    ''' </summary>
    Public Overrides Sub inSerializeBuildingData(ByVal nfile As System.IO.FileStream)

        BFileCheckAdd(nfile)
        Dim b_idhead As Byte
        Dim b_id As Byte
dataelement:
        b_id = GetCode(nfile)
        Select Case b_id
            Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                GoTo datafileend
            Case BFILE_NEWBUILDING : Me.NewBuilding = GetBoolean(nfile)
            ' Integers go straight into the enum fields; a value outside the enum is kept as it is
            ' and then falls through every Select Case that switches on that field.
            Case BFILE_SOIL : Me.Soil = GetInteger(nfile)
            Case BFILE_ZONE : Me.Zone = GetInteger(nfile)
            Case BFILE_IMPORTANCE : Me.Importance = GetSingle(nfile)
            Case BFILE_TYPEFORDAMAGE : Me.BuildingTypeForDamage = GetInteger(nfile)
            Case BFILE_CSI : Me.csi = GetSingle(nfile)
            Case BFILE_ETA : Me.eta = GetSingle(nfile)
            Case BFILE_TOPOGRAPHICCONDITION : Me.TopographicCondition = GetInteger(nfile)
            Case BFILE_VN : Me.Vn = GetInteger(nfile)
            Case BFILE_TR : Me.Tr = GetInteger(nfile)
            Case BFILE_PGA : Me.PGA = GetSingle(nfile)
            ' The string is read and dropped so the stream stays aligned on the next record code.
            Case BFILE_COMUNE : GetString(nfile, False)
            Case BFILE_CONSTRUCTIONTYPE : Me.Construction = GetInteger(nfile)
            ' Replaces the whole collection; each new definition receives the 1-based loop index
            ' in inSerialize. A count of 0 leaves an empty collection.
            Case BFILE_LIMITSTATES
                Dim nd As Integer = GetInteger(nfile)
                Me.LimitStateDefinitions = New LimitStateDefinitionCollection
                Dim lsd As LimitStateDefinition
                For i As Integer = 1 To nd
                    lsd = New LimitStateDefinition(model)
                    lsd.inSerialize(nfile, i)
                    LimitStateDefinitions.Add(lsd)
                Next i

            Case BFILE_NAME : Me.Name = GetString(nfile, False)
            Case BFILE_SHORTNAME : Me.ShortName = GetString(nfile, False)
            Case BFILE_DESCRIPTION : ConnectedRegulations = GetString(nfile, False)
            Case Else : Error 200
        End Select

        GoTo dataelement
datafileend:
        ' Consumes the code that follows the close bracket, so the stream is positioned past it
        ' when the method returns.
        b_idhead = GetCode(nfile)


    End Sub

    ''' <summary>
    ''' Calls Sett again so the settings form shows the current field values, e.g. after loading or
    ''' CopyFrom.
    ''' </summary>
    Public Overrides Sub UpdateSettingsPage()
        frmSettings.Sett(Me)
    End Sub
    ''' <summary>
    ''' Always raises run-time error 200; limit states for this regulation come from the
    ''' constructor, inSerializeBuildingData or CopyFrom.
    ''' </summary>
    Public Overrides Sub SetDefaultLimitStates()
        Error 200
    End Sub

#Region "Analysis Data"

#Region "Soil Type"


    ''' <summary>
    ''' Values 0 to 4 are stored in files as Integer; GetSoilDescription and GetSoilName cover
    ''' exactly these five.
    ''' </summary>
    Public Enum SoilType
        A = 0
        B = 1
        C = 2
        D = 3
        E = 4
    End Enum
    ''' <summary>
    ''' A Soil outside A to E matches no Case and the function ends without Return, so it returns
    ''' Nothing.
    ''' </summary>
    Public Function GetSoilDescription() As String

        Select Case Me.Soil
            Case SoilType.A
                Return Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg068")
            Case SoilType.B
                Return Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg069")
            Case SoilType.C
                Return Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg070")
            Case SoilType.D
                Return Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg071")
            Case SoilType.E
                Return Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg072")
        End Select

    End Function

#End Region

#Region "TypeForDamage"

    ''' <summary>
    ''' Maps BuildingTypeForDamage 0 to 3 onto keys 073 to 076; any other value returns Nothing.
    ''' </summary>
    Public Function GetTypeForDamageDescription() As String

        Select Case Me.BuildingTypeForDamage
            Case 0
                Return Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg073")
            Case 1
                Return Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg074")
            Case 2
                Return Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg075")
            Case 3
                Return Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg076")
        End Select
    End Function

#End Region

#Region "Topographic Condition"

    Public Enum TopographicConditionType
        T1 = 0
        T2 = 1
        T3 = 2
        T4 = 3
    End Enum

#End Region

#Region "Construction Type"

    Public Enum ConstructionType
        StruttureProvvisorie = 0
        ComponentiSostituibili = 1
        Classe1 = 2
        Classe2 = 3
        ' Names the report (012) reads; nothing in this part sets them.
        importantBuilding = 4
    End Enum

#End Region

#Region "Zone Type"

    Public Enum ZoneType
        I = 0
        II = 1
        III = 2
        IV = 3
    End Enum

    Public Function GetZoneName() As String
        Select Case Me.Zone
            Case ZoneType.I
                Return Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg077")
            Case ZoneType.II
                Return Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg078")
            Case ZoneType.III
                Return Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg079")
            Case ZoneType.IV
                Return Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg080")
        End Select
    End Function
    ''' <summary>
    ''' Roman-numeral text of the zone; other values return Nothing.
    ''' </summary>
    Public Function GetZoneOrdinal() As String
        Select Case Me.Zone
            Case ZoneType.I
                Return "I"
            Case ZoneType.II
                Return "II"
            Case ZoneType.III
                Return "III"
            Case ZoneType.IV
                Return "IV"
        End Select
    End Function

    ''' <summary>
    ''' Letter of the soil class; other values return Nothing.
    ''' </summary>
    Public Function GetSoilName() As String
        Select Case Me.Soil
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
        End Select
    End Function

    ''' <summary>
    ''' Joins three texts: a zone-specific one (keys 081 to 084), one common to all zones (085) and
    ''' a second zone-specific one (086 to 089). For an out-of-range Zone neither Select matches, zd
    ''' starts as Nothing, which string concatenation treats as empty, and only the common text is
    ''' returned.
    ''' </summary>
    Public Function GetZoneDescription() As String
        Dim zd As String
        Select Case Me.Zone
            Case ZoneType.I
                zd = Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg081")
            Case ZoneType.II
                zd = Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg082")
            Case ZoneType.III
                zd = Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg083")
            Case ZoneType.IV
                zd = Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg084")
        End Select

        zd = zd + Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg085")

        Select Case Me.Zone
            Case ZoneType.I
                zd = zd + Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg086")
            Case ZoneType.II
                zd = zd + Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg087")
            Case ZoneType.III
                zd = zd + Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg088")
            Case ZoneType.IV
                zd = zd + Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg089")
        End Select

        Return zd
    End Function

#End Region

#Region "Importance"

    ''' <summary>
    ''' Compares the Single exactly with 1.0F, 1.2F and 1.4F; any other value, such as 1.25, returns
    ''' Nothing.
    ''' </summary>
    Public Function GetImportanceDescription() As String

        Select Case Me.Importance
            Case 1.0F
                Return "1.0"
            Case 1.2F
                Return "1.2"
            Case 1.4F
                Return "1.4"
        End Select

    End Function
    ''' <summary>
    ''' Returns Importance as it stands, with no further factor applied.
    ''' </summary>
    Public Overrides Function GetPGAAmplifyFactor() As Single

        Return Me.Importance

    End Function

#End Region

#Region "Confidence Factor"


    ''' <summary>
    ''' Knowledge level 1, 2 or 3 gives 1.35, 1.2 or 1.0; SetConcrete and SetSteel repeat the same
    ''' table inline, so a change here must be copied there. Other levels raise run-time error 200;
    ''' FromUC and value do not affect the result.
    ''' </summary>
    Public Overrides Function GetConfidenceFactor(ByVal LC As Integer, Optional ByVal FromUC As Boolean = False, Optional ByVal value As Single = 0) As Single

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

#End Region


    ''' <summary>
    ''' For every limit state, sets Ss, TB, TC and TD from Soil, then calls UpdateS and
    ''' UpdateLimitStateDefinition in that order, so UpdateS sees the new soil values. TD is 2.0 for
    ''' every soil. A Soil outside A to E leaves the previous four values in place but still calls
    ''' UpdateS.
    ''' </summary>
    Public Overrides Sub SetDesignSpectrumData()

        For Each lsd As LimitStateDefinition In Me.LimitStateDefinitions

            Select Case Me.Soil
                Case SoilType.A
                    lsd.Ss = 1.0
                    lsd.TB = 0.15
                    lsd.TC = 0.4
                    lsd.TD = 2.0
                ' B, C and E share Ss 1.25, TB 0.15 and TC 0.5; only D has a longer TB (0.2) and
                ' TC (0.8).
                Case SoilType.B, SoilType.E, SoilType.C
                    lsd.Ss = 1.25
                    lsd.TB = 0.15
                    lsd.TC = 0.5
                    lsd.TD = 2.0
                Case SoilType.D
                    lsd.Ss = 1.35
                    lsd.TB = 0.2
                    lsd.TC = 0.8
                    lsd.TD = 2.0
            End Select


            lsd.UpdateS(Me)
            Me.UpdateLimitStateDefinition(lsd)

        Next

    End Sub

#End Region

#Region "Masonry"

#Region "Mortar Class"

    ''' <summary>
    ''' Values 0 to 5 follow the order of MortarClassesToCombo, so a combo index is a mortar class,
    ''' and NCLASSES (6) is the count. SetNewMasonry and mortar_strength switch on the raw integers
    ''' 0 to 5, so reordering these names changes their results.
    ''' </summary>
    Public Enum MortarClassEnum
        M2_5
        M5
        M10
        M15
        M20
        Md
        NCLASSES
    End Enum
    ''' <summary>
    ''' Acts only on materials with AllowAdvanced False; advanced materials are left as they are.
    ''' Builds a nine-point table of fvk0 against fbk, choosing the curve by mortar class and by
    ''' whether the element type is Lapideo, picks gammam and tau0 from the element data, then
    ''' writes fm, tau0, E, G and GammaM. The label arguments are not touched.
    ''' </summary>
    Public Overrides Sub SetNewMasonry(ByVal mt As MasonryMaterial, Optional ByVal label1 As RichLabel = Nothing, Optional ByVal label2 As RichLabel = Nothing)

        Dim fm As Single
        Dim gammam As Single
        Dim lt As LookupTable
        Dim fvk0 As Single, fvk0_lim As LookupTable.RangeEnum
        Dim tau0 As Single

        If mt.AllowAdvanced = False Then
            Dim fd As Single
            Select Case mt.MortarClass
                Case 0
                Case 1
                Case 2
                Case 3
                Case 4
                Case 5
                    fd = mt.MortarDeclaredStrength
            End Select

            ' The X breakpoints are fbk values from 0.2 to 4.0; every Y column below must add
            ' exactly nine values in the same order.
            lt = New LookupTable(9)
            lt.ColumnX.Add(0.2)
            lt.ColumnX.Add(0.3)
            lt.ColumnX.Add(0.5)
            lt.ColumnX.Add(0.75)
            lt.ColumnX.Add(1)
            lt.ColumnX.Add(1.5)
            lt.ColumnX.Add(2.0)
            lt.ColumnX.Add(3.0)
            lt.ColumnX.Add(4.0)

            If mt.ElementType <> MasonryMaterial.ElementTypeEnum.Lapideo Then

                If mt.ElementCategory = MasonryMaterial.ElementCategoryEnum.I Then
                    gammam = 2.0
                Else
                    gammam = 2.5
                End If

                Select Case mt.MortarClass
                    Case 0
                        lt.ColumnY.Add(0.12)
                        lt.ColumnY.Add(0.2)
                        lt.ColumnY.Add(0.3)
                        lt.ColumnY.Add(0.35)
                        lt.ColumnY.Add(0.41)
                        lt.ColumnY.Add(0.51)
                        lt.ColumnY.Add(0.61)
                        lt.ColumnY.Add(0.72)
                        lt.ColumnY.Add(0.72)
                    Case 1
                        lt.ColumnY.Add(0.12)
                        lt.ColumnY.Add(0.22)
                        lt.ColumnY.Add(0.33)
                        lt.ColumnY.Add(0.41)
                        lt.ColumnY.Add(0.47)
                        lt.ColumnY.Add(0.6)
                        lt.ColumnY.Add(0.7)
                        lt.ColumnY.Add(0.86)
                        lt.ColumnY.Add(1.04)
                    Case 2
                        lt.ColumnY.Add(0.12)
                        lt.ColumnY.Add(0.22)
                        lt.ColumnY.Add(0.34)
                        lt.ColumnY.Add(0.45)
                        lt.ColumnY.Add(0.53)
                        lt.ColumnY.Add(0.67)
                        lt.ColumnY.Add(0.8)
                        lt.ColumnY.Add(1)
                        lt.ColumnY.Add(1.2)
                    ' Classes 3, 4 and 5 (M15, M20 and the user-declared Md) share the strongest
                    ' curve, so a declared mortar strength does not change fvk0 here.
                    Case 3, 4, 5
                        lt.ColumnY.Add(0.12)
                        lt.ColumnY.Add(0.22)
                        lt.ColumnY.Add(0.35)
                        lt.ColumnY.Add(0.5)
                        lt.ColumnY.Add(0.62)
                        lt.ColumnY.Add(0.82)
                        lt.ColumnY.Add(0.97)
                        lt.ColumnY.Add(1.2)
                        lt.ColumnY.Add(1.43)
                End Select


                ' The three Laterizio element types get tau0 0.02 up to fbk 1.5 and 0.03 above it;
                ' every other non-Lapideo type uses the rule below.
                If mt.ElementType = MasonryMaterial.ElementTypeEnum.LaterizioPieno Or mt.ElementType = MasonryMaterial.ElementTypeEnum.LaterizioSemipieno Or mt.ElementType = MasonryMaterial.ElementTypeEnum.LaterizioForato Then

                    If mt.fbk <= 1.5 Then
                        tau0 = 0.02
                    Else
                        tau0 = 0.03
                    End If

                Else
                    ' tau0 is 0.02 only when fbk is above 3.0 and the mortar is not M2_5; every
                    ' other combination gives 0.01.
                    If mt.fbk <= 3.0 Then
                        tau0 = 0.01
                    Else
                        If mt.MortarClass = MortarClassEnum.M2_5 Then
                            tau0 = 0.01
                        Else
                            tau0 = 0.02
                        End If
                    End If
                End If

            Else

                ' Lapideo elements always use gammam 2.5, whatever their category.
                gammam = 2.5
                Select Case mt.MortarClass
                    Case 0
                        ' These curves match the non-Lapideo ones except the first point, 0.1
                        ' instead of 0.12, for classes 0 to 2; classes 3 to 5 use the same column
                        ' in both branches.
                        lt.ColumnY.Add(0.1)
                        lt.ColumnY.Add(0.2)
                        lt.ColumnY.Add(0.3)
                        lt.ColumnY.Add(0.35)
                        lt.ColumnY.Add(0.41)
                        lt.ColumnY.Add(0.51)
                        lt.ColumnY.Add(0.61)
                        lt.ColumnY.Add(0.72)
                        lt.ColumnY.Add(0.72)
                    Case 1
                        lt.ColumnY.Add(0.1)
                        lt.ColumnY.Add(0.22)
                        lt.ColumnY.Add(0.33)
                        lt.ColumnY.Add(0.41)
                        lt.ColumnY.Add(0.47)
                        lt.ColumnY.Add(0.6)
                        lt.ColumnY.Add(0.7)
                        lt.ColumnY.Add(0.86)
                        lt.ColumnY.Add(1.04)
                    Case 2
                        lt.ColumnY.Add(0.1)
                        lt.ColumnY.Add(0.22)
                        lt.ColumnY.Add(0.34)
                        lt.ColumnY.Add(0.45)
                        lt.ColumnY.Add(0.53)
                        lt.ColumnY.Add(0.67)
                        lt.ColumnY.Add(0.8)
                        lt.ColumnY.Add(1)
                        lt.ColumnY.Add(1.2)
                    Case 3, 4, 5
                        lt.ColumnY.Add(0.12)
                        lt.ColumnY.Add(0.22)
                        lt.ColumnY.Add(0.35)
                        lt.ColumnY.Add(0.5)
                        lt.ColumnY.Add(0.62)
                        lt.ColumnY.Add(0.82)
                        lt.ColumnY.Add(0.97)
                        lt.ColumnY.Add(1.2)
                        lt.ColumnY.Add(1.43)
                End Select

                ' Same tau0 rule as the non-Laterizio branch above.
                If mt.fbk <= 3.0 Then
                    tau0 = 0.01
                Else
                    If mt.MortarClass = MortarClassEnum.M2_5 Then
                        tau0 = 0.01
                    Else
                        tau0 = 0.02
                    End If
                End If

            End If


            ' fvk0 is read from the table at the material's fbk; how values between or outside the
            ' breakpoints are handled is up to LookupTable.
            fvk0 = lt.LookFor(mt.fbk, fvk0_lim)


            ' Both strengths are divided by gammam times GammaRd, e.g. fvk0 0.53 and tau0 0.03
            ' with gammam 2.0 and GammaRd 1.0 give fm 0.265 and tau0 0.015.
            mt.fm = fvk0 / (gammam * mt.GammaRd)
            mt.tau0 = tau0 / (gammam * mt.GammaRd)
            ' E and G come from the unreduced fvk0: with fvk0 0.53, E = 530 and G = 0.4 * 530 =
            ' 212.
            mt.E = 1000 * fvk0
            mt.G = 0.4 * mt.E
            mt.GammaM = gammam


        End If

    End Sub

    ''' <summary>
    ''' Six items in MortarClassEnum order, the last one the user-declared class, so the selected
    ''' index can be stored directly as MortarClass.
    ''' </summary>
    Public Overrides Sub MortarClassesToCombo(ByVal cb As ComboBox)
        cb.Items.Clear()
        cb.Items.Add("M 2.5")
        cb.Items.Add("M 5")
        cb.Items.Add("M 10")
        cb.Items.Add("M 15")
        cb.Items.Add("M 20")
        cb.Items.Add(Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg090"))
    End Sub
    ''' <summary>
    ''' Returns True; SetNewMasonry divides by mt.GammaRd in addition to gammam.
    ''' </summary>
    Public Overrides Function UseGammaRd() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Classes 0 to 4 give 0.25, 0.5, 1.0, 1.5 and 2.0 times scale, e.g. M10 with scale 10 gives
    ''' 10. Class 5 returns MortarDeclaredStrength without scaling, and any other class returns 0.
    ''' </summary>
    Public Overrides Function mortar_strength(ByVal mt As MasonryMaterial, Optional ByVal scale As Single = 1) As Single
        Dim strength As Single
        Select Case mt.MortarClass
            Case 0
                strength = 0.25 * scale
            Case 1
                strength = 0.5 * scale
            Case 2
                strength = 1.0 * scale
            Case 3
                strength = 1.5 * scale
            Case 4
                strength = 2.0 * scale
            Case 5
                strength = mt.MortarDeclaredStrength
        End Select
        Return strength
    End Function

#End Region

#Region "Corrective Coefficients"

    ''' <summary>
    ''' Only CCId MaltaBuona is checked: it conflicts when IniezioniDiMalta is active, read from the
    ''' material itself when reinforces is Nothing and from reinforces for that material otherwise.
    ''' On conflict msg is filled and, when a list is given, both the IniezioniDiMalta entry and the
    ''' CCId entry are flagged with the same message; the result is True. Every other CCId returns
    ''' False and leaves msg as passed.
    ''' </summary>
    Public Overrides Function CheckCCCompatibility(ByVal mat As MasonryMaterial, ByVal CCId As CCIDEnum, Optional ByVal reinforces As OverridingReinforceCollection = Nothing, Optional ByRef msg As String = "", Optional ByVal ShowSolution As Boolean = False, Optional ByVal PutInErrorStateList As OverridingReinforceCollection = Nothing) As Boolean

        Dim incompatible As Boolean = False

        Select Case CCId
            Case CCIDEnum.MaltaBuona
                If reinforces Is Nothing Then
                    If mat.GetCC(CCIDEnum.IniezioniDiMalta) Then
                        incompatible = True
                    End If
                Else
                    If reinforces.GetCC(CCIDEnum.IniezioniDiMalta, mat) Then
                        incompatible = True
                    End If
                End If
        End Select

        If incompatible Then
            msg = Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg100")
            If ShowSolution Then
                ' The solution text is appended to the same message, so both flagged entries carry
                ' it too.
                msg = msg + Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg103")
            End If
            If PutInErrorStateList IsNot Nothing Then
                PutInErrorStateList.FindCC(CCIDEnum.IniezioniDiMalta).ErrorState = True
                PutInErrorStateList.FindCC(CCIDEnum.IniezioniDiMalta).ErrorMessage = msg
                PutInErrorStateList.FindCC(CCId).ErrorState = True
                PutInErrorStateList.FindCC(CCId).ErrorMessage = msg
            End If
            Return True
        Else
            Return False
        End If

    End Function

#End Region

#Region "Steel Class"

    ''' <summary>
    ''' Reinforced-concrete codes run 0 to 6 and steelworks codes 100 to 107; nRC and nSW are the
    ''' counts, and RCBase and SWBase are the offsets subtracted to get a combo index. RCBase shares
    ''' the value 0 with B450C and SWBase the value 100 with S235.
    ''' </summary>
    Public Enum SteelTypeEnum
        'steel for R.C.
        B450C = 0
        B450A = 1
        FeB44k = 2
        FeB38k = 3
        FeB32k = 4
        FeB22k = 5
        UserRC = 6
        'steelworks
        S235 = 100
        S275 = 101
        S355 = 102
        S450 = 103
        Fe360 = 104
        Fe430 = 105
        Fe510 = 106
        UserSW = 107
        'number of types per purpose
        nRC = 7
        nSW = 8

        RCBase = 0
        SWBase = 100
    End Enum
    ''' <summary>
    ''' Reinforced-concrete lists four classes, two more when old is True, then the user entry: 5
    ''' items without the extra pair, 7 with it, the user entry then at 6 as UserRC. Steelworks
    ''' lists seven classes plus the user entry at 7, matching UserSW minus SWBase. Any other
    ''' purpose gets only the user entry.
    ''' </summary>
    Public Overrides Sub SteelClassesToCombo(ByVal cb As ComboBox, ByVal old As Boolean, ByVal Purpose As SteelMaterial.SteelPurpose)

        cb.Items.Clear()
        If Purpose = SteelMaterial.SteelPurpose.ReinforcedConcrete Then
            cb.Items.Add("B 450 C")
            cb.Items.Add("B 450 A")
            cb.Items.Add(Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg091"))
            cb.Items.Add(Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg092"))
            If old Then
                cb.Items.Add(Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg093"))
                cb.Items.Add(Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg094"))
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


        cb.Items.Add(Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg095"))

    End Sub
    ''' <summary>
    ''' Turns a steel type into a combo index by subtracting the purpose's base, returning -1 when
    ''' the code is outside that purpose's range or beyond the combo's item count. For example a new
    ''' FeB22k (5) in a five-item combo gives -1, and Fe510 (106) gives 6.
    ''' </summary>
    Public Overrides Function GetSteelComboIndex(ByVal st As SteelMaterial, ByVal cb As System.Windows.Forms.ComboBox) As Integer

        If st.Purpose = SteelMaterial.SteelPurpose.ReinforcedConcrete Then
            ' New steel is listed without FeB32k and FeB22k, so UserRC (6) is at 4, as in ITA08.
            If st.NewMaterial AndAlso st.SteelType = SteelTypeEnum.UserRC Then Return If(4 < cb.Items.Count, 4, -1)
            If st.SteelType - SteelTypeEnum.RCBase >= 0 And st.SteelType - SteelTypeEnum.RCBase < SteelTypeEnum.nRC Then
                If st.SteelType - SteelTypeEnum.RCBase < cb.Items.Count Then
                    Return st.SteelType - SteelTypeEnum.RCBase
                Else
                    Return -1
                End If
            Else
                Return -1
            End If
        Else
            ' Any purpose other than ReinforcedConcrete is handled as steelworks here.
            If st.SteelType - SteelTypeEnum.SWBase >= 0 And st.SteelType - SteelTypeEnum.SWBase < SteelTypeEnum.nSW Then
                If st.SteelType - SteelTypeEnum.SWBase < cb.Items.Count Then
                    Return st.SteelType - SteelTypeEnum.SWBase
                Else
                    Return -1

                End If
            Else
                Return -1
            End If
        End If

    End Function
    ''' <summary>
    ''' Inverse of GetSteelComboIndex: index 4 on new reinforced-concrete steel gives UserRC (6);
    ''' otherwise the purpose's base is added back, e.g. steelworks index 2 gives 102 (S355) and old
    ''' reinforced-concrete index 3 gives 3 (FeB38k).
    ''' </summary>
    Public Overrides Function GetSteelTypeFromComboIndex(ByVal index As Integer, ByVal st As SteelMaterial) As Integer

        If st.Purpose = SteelMaterial.SteelPurpose.ReinforcedConcrete Then
            If st.NewMaterial AndAlso index = 4 Then Return SteelTypeEnum.UserRC
            Return SteelTypeEnum.RCBase + index
        Else
            Return SteelTypeEnum.SWBase + index
        End If

    End Function
    ''' <summary>
    ''' Codes outside the listed classes, such as 7, get the generic text from key 109.
    ''' </summary>
    Public Overrides Function GetSteelClass(ByVal ct As SteelMaterial) As String

        Select Case ct.SteelType
            Case SteelTypeEnum.B450A
                Return "B450A"
            Case SteelTypeEnum.B450C
                Return "B450C"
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
                Return Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg107")
            Case SteelTypeEnum.UserSW
                Return Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg108")
            Case Else
                Return Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg109")
        End Select

    End Function

#End Region

#Region "Concrete Class"

    ''' <summary>
    ''' Rck85 is 0 and Rck5 is 16, the reverse of strength order, and User is 17; the combo below
    ''' lists them in the same order, and ChangeTo's concrete tables use these raw numbers.
    ''' </summary>
    Public Enum ConcreteTypeEnum
        Rck85
        Rck80
        Rck75
        Rck70
        Rck65
        Rck60
        Rck55
        Rck50
        Rck45
        Rck40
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
    ''' Eighteen items, so the selected index equals the ConcreteTypeEnum value.
    ''' </summary>
    Public Overrides Sub ConcreteClassesToCombo(ByVal cb As ComboBox)

        cb.Items.Clear()
        cb.Items.Add("Rck 85 MPa")
        cb.Items.Add("Rck 80 MPa")
        cb.Items.Add("Rck 75 MPa")
        cb.Items.Add("Rck 70 MPa")
        cb.Items.Add("Rck 65 MPa")
        cb.Items.Add("Rck 60 MPa")
        cb.Items.Add("Rck 55 MPa")
        cb.Items.Add("Rck 50 MPa")
        cb.Items.Add("Rck 45 MPa")
        cb.Items.Add("Rck 40 MPa")
        cb.Items.Add("Rck 35 MPa")
        cb.Items.Add("Rck 30 MPa")
        cb.Items.Add("Rck 25 MPa")
        cb.Items.Add("Rck 20 MPa")
        cb.Items.Add("Rck 15 MPa")
        cb.Items.Add("Rck 10 MPa")
        cb.Items.Add("Rck 5 MPa")
        cb.Items.Add(Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg096"))
    End Sub
    ''' <summary>
    ''' Sets Rck to one tenth of the class number, e.g. Rck25 gives 2.5, and derives fc, fct, E, ni
    ''' and the strain limits from it. For User the values are derived only when SetUserByRck is
    ''' True, from the Rck already stored; a code outside the enum changes nothing.
    ''' </summary>
    Public Overrides Sub SetConcrete(ByVal ct As ConcreteMaterial, Optional ByVal SetUserByRck As Boolean = False)

        Dim cset As Boolean = False


        Select Case ct.ConcreteType
            Case ConcreteTypeEnum.Rck5
                ct.Rck = 0.5
                cset = True
            Case ConcreteTypeEnum.Rck10
                ct.Rck = 1.0
                cset = True
            Case ConcreteTypeEnum.Rck15
                ct.Rck = 1.5
                cset = True
            Case ConcreteTypeEnum.Rck20
                ct.Rck = 2.0
                cset = True
            Case ConcreteTypeEnum.Rck25
                ct.Rck = 2.5
                cset = True
            Case ConcreteTypeEnum.Rck30
                ct.Rck = 3.0
                cset = True
            Case ConcreteTypeEnum.Rck35
                ct.Rck = 3.5
                cset = True
            Case ConcreteTypeEnum.Rck40
                ct.Rck = 4.0
                cset = True
            Case ConcreteTypeEnum.Rck45
                ct.Rck = 4.5
                cset = True
            Case ConcreteTypeEnum.Rck50
                ct.Rck = 5.0
                cset = True
            Case ConcreteTypeEnum.Rck55
                ct.Rck = 5.5
                cset = True
            Case ConcreteTypeEnum.Rck60
                ct.Rck = 6.0
                cset = True
            Case ConcreteTypeEnum.Rck65
                ct.Rck = 6.5
                cset = True
            Case ConcreteTypeEnum.Rck70
                ct.Rck = 7.0
                cset = True
            Case ConcreteTypeEnum.Rck75
                ct.Rck = 7.5
                cset = True
            Case ConcreteTypeEnum.Rck80
                ct.Rck = 8.0
                cset = True
            Case ConcreteTypeEnum.Rck85
                ct.Rck = 8.5
                cset = True
            Case ConcreteTypeEnum.User
                cset = SetUserByRck
        End Select


        If cset Then

            ' Gamma1 and Gamma2 are set for every derived material, but only new materials divide
            ' by them; existing ones divide by the confidence factor instead.
            ct.Gamma1 = 1.9
            ct.Gamma2 = 1.6

            If ct.NewMaterial Then
                ' Rck is multiplied by 10 to get the class number and the root divided by 10
                ' again. For Rck25 (2.5): fc = 0.85 * 2.5 / 1.9 ≈ 1.118 and fct = 0.7 * 0.48 *
                ' sqrt(25) / 10 / 1.6 = 0.105.
                ct.fc = 0.85 * ct.Rck / ct.Gamma1
                ct.fct = 0.7 * 0.48 * (ct.Rck * 10) ^ 0.5 / 10 / ct.Gamma2

                ' For Rck25: 11000 * 25^(1/3) / 10 = 11000 * 2.924 / 10 ≈ 3216; the exponent 1 / 3
                ' is evaluated as a floating-point division.
                ct.E = 11000.0# * (ct.Rck * 10) ^ (1 / 3) / 10
                ct.ni = 0.2

                ' Rck above 5.5 means classes Rck60 to Rck85, which take the smaller strains;
                ' Rck55 and below take 0.0027 and 0.0035.
                If ct.Rck > 5.5 Then
                    ct.epsc0 = 0.0024
                    ct.epscu = 0.0027
                Else
                    ct.epsc0 = 0.0027
                    ct.epscu = 0.0035
                End If
            Else

                ' Same table as GetConfidenceFactor; a knowledge level outside 1 to 3 keeps the
                ' ConfidenceFactor already on the material. With level 2 and Rck25, fc = 0.85 *
                ' 2.5 / 1.2 ≈ 1.771.
                Select Case ct.KnowledgeLevel
                    Case 1
                        ct.ConfidenceFactor = 1.35
                    Case 2
                        ct.ConfidenceFactor = 1.2
                    Case 3
                        ct.ConfidenceFactor = 1.0
                End Select

                ct.fc = 0.85 * ct.Rck / ct.ConfidenceFactor
                ct.fct = 0.7 * 0.48 * (ct.Rck * 10) ^ 0.5 / 10 / ct.ConfidenceFactor

                ct.E = 11000.0# * (ct.Rck * 10) ^ (1 / 3) / 10
                ct.ni = 0.2

                If ct.Rck > 5.5 Then
                    ct.epsc0 = 0.0024
                    ct.epscu = 0.0027
                Else
                    ct.epsc0 = 0.0027
                    ct.epscu = 0.0035
                End If

            End If
        End If
    End Sub
    ''' <summary>
    ''' Labels follow the enum names; User and codes outside the enum get dictionary texts.
    ''' </summary>
    Public Overrides Function GetConcreteClass(ByVal ct As ConcreteMaterial) As String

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
            Case ConcreteTypeEnum.Rck45
                Return "Rck45"
            Case ConcreteTypeEnum.Rck5
                Return "Rck5"
            Case ConcreteTypeEnum.Rck50
                Return "Rck50"
            Case ConcreteTypeEnum.Rck55
                Return "Rck55"
            Case ConcreteTypeEnum.Rck60
                Return "Rck60"
            Case ConcreteTypeEnum.Rck65
                Return "Rck65"
            Case ConcreteTypeEnum.Rck70
                Return "Rck70"
            Case ConcreteTypeEnum.Rck75
                Return "Rck75"
            Case ConcreteTypeEnum.Rck80
                Return "Rck80"
            Case ConcreteTypeEnum.Rck85
                Return "Rck85"
            Case ConcreteTypeEnum.User
                Return Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg105")
            Case Else
                Return Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg106")
        End Select

    End Function

#End Region

#Region "Steel Materials"

    ''' <summary>
    ''' Codes above 1 are reset to 0 (B450C), so only B450C, B450A and negative codes keep their
    ''' value.
    ''' </summary>
    Public Overrides Sub ValidateSteelType(ByVal st As SteelMaterial)
        If st.SteelType > 1 Then st.SteelType = 0
    End Sub
    ''' <summary>
    ''' User types return at once, keeping every property the user set. Otherwise E, epsu and w are
    ''' fixed and fyk comes from the class; SetDefaultGammaForSteel runs before fy because new
    ''' materials divide fyk by Gamma, while existing ones divide it by the confidence factor for
    ''' their knowledge level.
    ''' </summary>
    Public Overrides Sub SetSteel(ByVal st As SteelMaterial)

        If st.SteelType = SteelTypeEnum.UserRC Or st.SteelType = SteelTypeEnum.UserSW Then Exit Sub

        st.E = 21000
        st.epsu = 0.01
        st.w = 0.0000785

        Select Case st.SteelType
            Case SteelTypeEnum.B450C, SteelTypeEnum.B450A
                st.fyk = 45.0F '45 kG/mmq
            Case SteelTypeEnum.FeB44k
                st.fyk = 43.0F
            Case SteelTypeEnum.FeB38k
                st.fyk = 37.5F
            Case SteelTypeEnum.FeB32k
                st.fyk = 31.5F
            Case SteelTypeEnum.FeB22k
                st.fyk = 21.5F
            ' Each S grade shares its fyk with the Fe grade in the same Case: 23.5, 27.5 and 35.5.
            Case SteelTypeEnum.S235, SteelTypeEnum.Fe360
                st.fyk = 23.5F
            Case SteelTypeEnum.S275, SteelTypeEnum.Fe430
                st.fyk = 27.5
            Case SteelTypeEnum.S355, SteelTypeEnum.Fe510
                st.fyk = 35.5F
            Case SteelTypeEnum.S450
                st.fyk = 44.0F
            Case SteelTypeEnum.UserRC
            Case Else

        End Select

        SetDefaultGammaForSteel(st)

        If st.NewMaterial Then
            st.fy = st.fyk / st.Gamma
        Else

            ' With FeB44k at knowledge level 2, fy = 43 / 1.2 ≈ 35.83; a level outside 1 to 3
            ' keeps the ConfidenceFactor already on the material.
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


#End Region

#End Region

#Region "Parameters"


    ''' <summary>
    ''' True only for the User concrete code 17, the only class without a fixed Rck in SetConcrete.
    ''' </summary>
    Public Overrides Function UserRckRequired(ByVal concrete_type As Integer) As Boolean

        If concrete_type = ConcreteTypeEnum.User Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Overrides Function UseGamma2() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' True only for Md (5), the class whose strength mortar_strength takes from
    ''' MortarDeclaredStrength.
    ''' </summary>
    Public Overrides Function MortarWithUserValue(ByVal mortar_class As Integer) As Boolean

        If mortar_class = MortarClassEnum.Md Then
            Return True
        Else
            Return False
        End If

    End Function


    ''' <summary>
    ''' eta = sqrt(10 / (5 + csi)), floored at 0.55. csi 5 gives 1, csi 10 gives sqrt(0.667) ≈
    ''' 0.816, and any csi above about 28.06 gives the floor 0.55.
    ''' </summary>
    Public Sub Updateeta()
        Dim maxeta As Single = (10 / (5 + csi)) ^ 0.5
        If maxeta > 0.55 Then
            eta = maxeta
        Else
            eta = 0.55
        End If
    End Sub
    ''' <summary>
    ''' Rck25, value 12.
    ''' </summary>
    Public Overrides Function GetDefaultConcreteType() As Integer
        Return ConcreteTypeEnum.Rck25
    End Function
    ''' <summary>
    ''' FeB44k (2) for reinforced concrete and Fe430 (105) for any other purpose; code 2 is within
    ''' the four classes the combo lists for new material.
    ''' </summary>
    Public Overrides Function GetDefaultSteelType(ByVal purpose As SteelMaterial.SteelPurpose) As Integer
        If purpose = SteelMaterial.SteelPurpose.ReinforcedConcrete Then
            Return SteelTypeEnum.FeB44k
        Else
            Return SteelTypeEnum.Fe430
        End If
    End Function

#End Region

#Region "Location"

    Public Overrides Sub UpdateLocationSetting(Optional ByVal lData As LocationData = Nothing, Optional ByVal LimitStatesLocked As Boolean? = Nothing, Optional ByVal bkBuildingStructure As Model.BuildingStructureType? = Nothing, Optional ByVal bkExistingBuilding As Boolean = True, Optional ByVal _lsd As LimitStateDefinition = Nothing)

        Dim locData As LocationData
        If lData Is Nothing Then
            ' Without lData, the model's own location is used.
            locData = model.LocationData
        Else
            locData = lData
        End If

        Dim zoneValue As Integer = BitConverter.ToInt32(My.Computer.FileSystem.ReadAllBytes(ApplicationDataFolder + "\res\geo\zdata.dat"), 4 * locData.OldTownIndex)
        Dim info As New LocationInfo With {.Zona = zoneValue, .Name = CStr(locData.OldTownIndex)}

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
        End Select

    End Sub
    ''' <summary>
    ''' The reference ag is the zone PGA, e.g. 0.25 for zone code 2.
    ''' </summary>
    Public Overrides Function GetReference_ag() As Single
        Return PGA
    End Function
    ''' <summary>
    ''' Same texts as in the constructor, so the two must change together.
    ''' </summary>
    Public Overrides Sub SetName()
        Me.Name = Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg001") + "(TU 2005)"
        Me.ShortName = "TU 2005"
    End Sub

#End Region

#Region "Copy From"
    ''' <summary>
    ''' R must be a RegulationITA05, or the casts throw InvalidCastException. Scalar settings are
    ''' copied field by field after the base copy; limit states are rebuilt as new instances bound
    ''' to this regulation's model, so the collection shares no entries with R.
    ''' </summary>
    Public Overrides Sub CopyFrom(ByVal R As Regulation)

        MyBase.CopyFrom(R)

        Me.NewBuilding = CType(R, RegulationITA05).NewBuilding
        Me.BuildingTypeForDamage = CType(R, RegulationITA05).BuildingTypeForDamage
        Me.Soil = CType(R, RegulationITA05).Soil
        Me.Zone = CType(R, RegulationITA05).Zone
        Me.Importance = CType(R, RegulationITA05).Importance
        Me.csi = CType(R, RegulationITA05).csi
        Me.eta = CType(R, RegulationITA05).eta
        Me.TopographicCondition = CType(R, RegulationITA05).TopographicCondition
        Me.Vn = CType(R, RegulationITA05).Vn
        Me.Tr = CType(R, RegulationITA05).Tr
        Me.PGA = CType(R, RegulationITA05).PGA

        Me.Construction = CType(R, RegulationITA05).Construction

        Me.LimitStateDefinitions = New LimitStateDefinitionCollection
        For Each lsds As LimitStateDefinition In CType(R, RegulationITA05).LimitStateDefinitions
            Dim lsd As New LimitStateDefinition(model)
            lsd.CopyFrom(lsds)
            Me.LimitStateDefinitions.Add(lsd)
        Next

    End Sub
    ''' <summary>
    ''' Updateeta runs first, so eta always reflects csi. "SLD" uses the unamplified shape: ag*S at
    ''' T = 0, rising to ag*S*eta on the plateau between TB and TC. Every other limit state is 2.5
    ''' times higher on the plateau but also starts at ag*S, since 2.5 * 0.4 = 1. From TC the value
    ''' falls as TC / T, and from TD as TC*TD / T^2.
    ''' </summary>
    Protected Overrides Function GetSpectralValue(ByVal T As Single, ByVal lsd As _3DMCore.LimitStateDefinition) As Single
        Me.Updateeta()
        If lsd.Name = "SLD" Then
            If T < lsd.TB Then
                Return lsd.ag * lsd.S * eta * (T / lsd.TB + (1 - T / lsd.TB) / eta)
            ElseIf T < lsd.TC Then
                Return lsd.ag * lsd.S * eta
            ElseIf T < lsd.TD Then
                Return lsd.ag * lsd.S * eta * lsd.TC / T
            Else
                Return lsd.ag * lsd.S * eta * lsd.TC * lsd.TD / T ^ 2
            End If
        Else
            ' Example with ag 0.25, S 1.25, eta 1, TC 0.5 and TD 2.0: the plateau is 0.25 * 1.25 *
            ' 2.5 = 0.781; at T = 1 it is 0.781 * 0.5 / 1 = 0.391; at T = 3 it is 0.781 * 0.5 * 2
            ' / 9 ≈ 0.087. The SLD branch with the same inputs has a plateau of 0.3125.
            If T < lsd.TB Then
                Return lsd.ag * lsd.S * eta * 2.5 * (T / lsd.TB + (0.4) / eta * (1 - T / lsd.TB))
            ElseIf T < lsd.TC Then
                Return lsd.ag * lsd.S * eta * 2.5
            ElseIf T < lsd.TD Then
                Return lsd.ag * lsd.S * eta * 2.5 * lsd.TC / T
            Else
                Return lsd.ag * lsd.S * eta * 2.5 * lsd.TC * lsd.TD / T ^ 2
            End If
        End If
    End Function
    ''' <summary>
    ''' Moves every material and load item to the regulation at newRegIndex, with one case per
    ''' target type. An item that records an earlier change to that index gets it back through
    ''' SetRegulationChange; the rest go through fixed tables of class codes. Load items are
    ''' converted first, by ChangeToLoad. Every branch returns True, and target ITA05 changes
    ''' nothing.
    ''' </summary>
    Public Overrides Function ChangeTo(ByVal newRegIndex As Integer) As Boolean

        Dim index As Integer
        Dim loadtype As LoadItemType
        Dim loaddestination As RegDestination
        Dim newReg As Regulation = model.Regulations.RegulationCollection(newRegIndex)

        Select Case newReg.Type
            Case RegulationType.ITA03
                ' index, loadtype and loaddestination are passed by value and serve only as
                ' scratch inside ChangeToLoad; nothing is read back from them here.
                Me.ChangeToLoad(newReg, newRegIndex, index, loadtype, loaddestination)
                For Each ct As ConcreteMaterial In model.Elements.ConcreteMaterials
                    'first check: if the material has already changed once (or type changed)
                    If ct.RegulationChanges(newRegIndex) > -1 Then
                        ct.SetRegulationChange(newRegIndex)
                    Else
                        ' Rck5 to Rck45 (codes 16 down to 9) become 7 down to 0, while Rck50 to
                        ' Rck85 (8 down to 0) and codes outside the enum all become 8, so several
                        ' classes collapse into one.
                        Select Case ct.ConcreteType
                            Case 16 : ct.ConcreteType_ = 7
                            Case 15 : ct.ConcreteType_ = 6
                            Case 14 : ct.ConcreteType_ = 5
                            Case 13 : ct.ConcreteType_ = 4
                            Case 12 : ct.ConcreteType_ = 3
                            Case 11 : ct.ConcreteType_ = 2
                            Case 10 : ct.ConcreteType_ = 1
                            Case 9 : ct.ConcreteType_ = 0
                            Case 8 : ct.ConcreteType_ = 8
                            Case 7 : ct.ConcreteType_ = 8
                            Case 6 : ct.ConcreteType_ = 8
                            Case 5 : ct.ConcreteType_ = 8
                            Case 4 : ct.ConcreteType_ = 8
                            Case 3 : ct.ConcreteType_ = 8
                            Case 2 : ct.ConcreteType_ = 8
                            Case 1 : ct.ConcreteType_ = 8
                            Case 0 : ct.ConcreteType_ = 8
                            Case 17 'user concrete : leave concrete type alone

                            Case Else : ct.ConcreteType_ = 8
                        End Select
                    End If
                Next

                For Each s As SteelMaterial In model.Elements.SteelMaterials
                    'first check: if the material has already changed once (or type changed)
                    If s.RegulationChanges(newRegIndex) > -1 Then
                        s.SetRegulationChange(newRegIndex)
                    Else
                        Select Case s.SteelType
                            ' Codes 0, 1 and 6 become 4, codes 2 to 5 shift down by two,
                            ' steelworks codes 100 to 106 are kept, 107 stays, and any other code
                            ' becomes 107.
                            Case 0 : s.SteelType_ = 4
                            Case 1 : s.SteelType_ = 4
                            Case 2 : s.SteelType_ = 0
                            Case 3 : s.SteelType_ = 1
                            Case 4 : s.SteelType_ = 2
                            Case 5 : s.SteelType_ = 3
                            Case 6 : s.SteelType_ = 4
                            Case 100 : s.SteelType_ = 100
                            Case 101 : s.SteelType_ = 101
                            Case 102 : s.SteelType_ = 102
                            Case 103 : s.SteelType_ = 103
                            Case 104 : s.SteelType_ = 104
                            Case 105 : s.SteelType_ = 105
                            Case 106 : s.SteelType_ = 106
                            Case 107 'user steel; leave type alone
                            Case Else : s.SteelType_ = 107
                        End Select
                    End If
                Next


                Dim bValueRead As Boolean = False
                For Each mt As MasonryMaterial In model.Elements.MasonryMaterials

                    ' The material takes the typology at the same Index in the target regulation,
                    ' so typology order has to correspond between the two regulations.
                    If mt.Typology IsNot Nothing Then mt.Typology = newReg.MasonryTypologies.MasonryTypologyCollection(mt.Typology.Index)

                    ' Non-advanced materials reload their base values from the typology minimums
                    ' and weight and are recomputed; bValueRead records that at least one material
                    ' did, for MasonryChangeWarning.
                    If mt.AllowAdvanced = False Then
                        If mt.Typology IsNot Nothing Then
                            bValueRead = True
                            mt.E_base = mt.Typology.Emin
                            mt.G_base = mt.Typology.Gmin
                            mt.fm_base = mt.Typology.fmmin
                            mt.tau0_base = mt.Typology.tau0min
                            mt.w = mt.Typology.w
                            mt.ShowMinWarning = True
                        End If
                        mt.UserValues = False
                        mt.UpdateComputingValues(False, 0)
                    End If

                    ' The regulation is looked up with the enum value ITA03 used as the collection
                    ' index.
                    mt.Regulation = model.Regulations.RegulationCollection(RegulationType.ITA03)

                Next
                Me.MasonryChangeWarning(bValueRead)

                Return True

            Case RegulationType.ITA05

                Return True

            Case RegulationType.ITA08

                Me.ChangeToLoad(newReg, newRegIndex, index, loadtype, loaddestination)

                For Each ct As ConcreteMaterial In model.Elements.ConcreteMaterials
                    'first check: if the material has already changed once (or type changed)
                    If ct.RegulationChanges(newRegIndex) > -1 Then
                        ct.SetRegulationChange(newRegIndex)
                    Else
                        ' Codes 4 to 16 keep their number; 3 becomes 4, 2 and 1 become 3, 0
                        ' becomes 2, 17 stays and any other code becomes 16.
                        Select Case ct.ConcreteType
                            Case 16 : ct.ConcreteType_ = 16
                            Case 15 : ct.ConcreteType_ = 15
                            Case 14 : ct.ConcreteType_ = 14
                            Case 13 : ct.ConcreteType_ = 13
                            Case 12 : ct.ConcreteType_ = 12
                            Case 11 : ct.ConcreteType_ = 11
                            Case 10 : ct.ConcreteType_ = 10
                            Case 9 : ct.ConcreteType_ = 9
                            Case 8 : ct.ConcreteType_ = 8
                            Case 7 : ct.ConcreteType_ = 7
                            Case 6 : ct.ConcreteType_ = 6
                            Case 5 : ct.ConcreteType_ = 5
                            Case 4 : ct.ConcreteType_ = 4
                            Case 3 : ct.ConcreteType_ = 4
                            Case 2 : ct.ConcreteType_ = 3
                            Case 1 : ct.ConcreteType_ = 3
                            Case 0 : ct.ConcreteType_ = 2
                            Case 17 'user concrete : leave concrete type alone

                            Case Else : ct.ConcreteType_ = 16
                        End Select
                    End If
                Next

                For Each s As SteelMaterial In model.Elements.SteelMaterials

                    If s.RegulationChanges(newRegIndex) > -1 Then
                        s.SetRegulationChange(newRegIndex)
                    Else
                        ' Only code 2 (FeB44k) changes, to 0; every other listed code is kept, and
                        ' codes outside the list become 107.
                        Select Case s.SteelType
                            Case 0 : s.SteelType = 0
                            Case 1 : s.SteelType = 1
                            Case 2 : s.SteelType = 0
                            Case 3 : s.SteelType = 3
                            Case 4 : s.SteelType = 4
                            Case 5 : s.SteelType = 5
                            Case 6 : s.SteelType = 6
                            Case 100 : s.SteelType = 100
                            Case 101 : s.SteelType = 101
                            Case 102 : s.SteelType = 102
                            Case 103 : s.SteelType = 103
                            Case 104 : s.SteelType = 104
                            Case 105 : s.SteelType = 105
                            Case 106 : s.SteelType = 106
                            Case 107 'user
                            Case Else : s.SteelType = 107
                        End Select
                    End If
                Next


                Dim bValueRead As Boolean = False
                For Each mt As MasonryMaterial In model.Elements.MasonryMaterials

                    If mt.Typology IsNot Nothing Then mt.Typology = newReg.MasonryTypologies.MasonryTypologyCollection(mt.Typology.Index)

                    If mt.AllowAdvanced = False Then
                        If mt.Typology IsNot Nothing Then
                            bValueRead = True
                            mt.E_base = mt.Typology.Emin
                            mt.G_base = mt.Typology.Gmin
                            mt.fm_base = mt.Typology.fmmin
                            mt.tau0_base = mt.Typology.tau0min
                            mt.w = mt.Typology.w
                            mt.ShowMinWarning = True
                        End If

                        ' ITA08 and ITA18 targets rebuild CC from the target's Reinforces, each in
                        ' state NotApplied, discarding the material's previous entries; the ITA03
                        ' and EU cases leave CC as it is.
                        mt.CC = New OverridingReinforceCollection
                        For Each reinf As Reinforce In newReg.Reinforces
                            mt.CC.Add(New OverridingReinforce(reinf, OverridingReinforce.ReinforceStateEnum.NotApplied))
                        Next


                        mt.UserValues = False
                        mt.UpdateComputingValues(False, 0)
                    End If

                    mt.Regulation = model.Regulations.RegulationCollection(RegulationType.ITA08)

                Next
                Me.MasonryChangeWarning(bValueRead)

                Return True

            Case RegulationType.EU

                Me.ChangeToLoad(newReg, newRegIndex, index, loadtype, loaddestination)

                For Each ct As ConcreteMaterial In model.Elements.ConcreteMaterials
                    'first check: if the material has already changed once (or type changed)
                    If ct.RegulationChanges(newRegIndex) > -1 Then
                        ct.SetRegulationChange(newRegIndex)
                    Else
                        Select Case ct.ConcreteType
                            ' Several codes share a target: 16, 15 and unknown codes go to 14,
                            ' 2 and 1 both go to 3, and 10 and 9 both go to 9. Converting back cannot restore the
                            ' original class.
                            Case 16 : ct.ConcreteType_ = 14
                            Case 15 : ct.ConcreteType_ = 14
                            Case 14 : ct.ConcreteType_ = 13
                            Case 13 : ct.ConcreteType_ = 12
                            Case 12 : ct.ConcreteType_ = 11
                            Case 11 : ct.ConcreteType_ = 10
                            Case 10 : ct.ConcreteType_ = 9
                            Case 9 : ct.ConcreteType_ = 9
                            Case 8 : ct.ConcreteType_ = 8
                            Case 7 : ct.ConcreteType_ = 7
                            Case 6 : ct.ConcreteType_ = 6
                            Case 5 : ct.ConcreteType_ = 5
                            Case 4 : ct.ConcreteType_ = 4
                            Case 3 : ct.ConcreteType_ = 4
                            Case 2 : ct.ConcreteType_ = 3
                            Case 1 : ct.ConcreteType_ = 3
                            Case 0 : ct.ConcreteType_ = 2
                            Case 17 'user concrete : leave concrete type alone

                            Case Else : ct.ConcreteType_ = 14
                        End Select
                    End If
                Next

                For Each s As SteelMaterial In model.Elements.SteelMaterials
                    'first check: if the material has already changed once (or type changed)
                    If s.RegulationChanges(newRegIndex) > -1 Then
                        s.SetRegulationChange(newRegIndex)
                    Else
                        ' Codes 2 to 6 all become 3, 105 and 106 become 104 like codes outside the
                        ' list, and 0, 1 and 100 to 104 are kept.
                        Select Case s.SteelType
                            Case 0 : s.SteelType = 0
                            Case 1 : s.SteelType = 1
                            Case 2 : s.SteelType = 3
                            Case 3 : s.SteelType = 3
                            Case 4 : s.SteelType = 3
                            Case 5 : s.SteelType = 3
                            Case 6 : s.SteelType = 3
                            Case 100 : s.SteelType = 100
                            Case 101 : s.SteelType = 101
                            Case 102 : s.SteelType = 102
                            Case 103 : s.SteelType = 103
                            Case 104 : s.SteelType = 104
                            Case 105 : s.SteelType = 104
                            Case 106 : s.SteelType = 104
                            Case 107 'user steel; leave the type alone
                            Case Else : s.SteelType = 104
                        End Select
                    End If
                Next


                Dim bValueRead As Boolean = False
                For Each mt As MasonryMaterial In model.Elements.MasonryMaterials

                    ' Unlike the other targets, an Index beyond the EU collection falls back to
                    ' the first typology.
                    If mt.Typology IsNot Nothing Then
                        If newReg.MasonryTypologies.Count > mt.Typology.Index Then
                            mt.Typology = newReg.MasonryTypologies.MasonryTypologyCollection(mt.Typology.Index)
                        Else
                            mt.Typology = newReg.MasonryTypologies.MasonryTypologyCollection(0)
                        End If
                    End If

                    If mt.AllowAdvanced = False Then
                        If mt.Typology IsNot Nothing Then
                            bValueRead = True
                            mt.E_base = mt.Typology.Emin
                            mt.G_base = mt.Typology.Gmin
                            mt.fm_base = mt.Typology.fmmin
                            mt.tau0_base = mt.Typology.tau0min
                            mt.w = mt.Typology.w
                            mt.ShowMinWarning = True
                        End If
                        mt.UserValues = False
                        mt.UpdateComputingValues(False, 0)
                    End If

                    mt.Regulation = model.Regulations.RegulationCollection(RegulationType.EU)
                Next
                Me.MasonryChangeWarning(bValueRead)

                Return True

            Case RegulationType.ITA18
                Me.ChangeToLoad(newReg, newRegIndex, index, loadtype, loaddestination)

                For Each ct As ConcreteMaterial In model.Elements.ConcreteMaterials
                    'first check: if the material has already changed once (or type changed)
                    If ct.RegulationChanges(newRegIndex) > -1 Then
                        ct.SetRegulationChange(newRegIndex)
                    Else
                        ' Same concrete table as the ITA08 target.
                        Select Case ct.ConcreteType
                            Case 16 : ct.ConcreteType_ = 16
                            Case 15 : ct.ConcreteType_ = 15
                            Case 14 : ct.ConcreteType_ = 14
                            Case 13 : ct.ConcreteType_ = 13
                            Case 12 : ct.ConcreteType_ = 12
                            Case 11 : ct.ConcreteType_ = 11
                            Case 10 : ct.ConcreteType_ = 10
                            Case 9 : ct.ConcreteType_ = 9
                            Case 8 : ct.ConcreteType_ = 8
                            Case 7 : ct.ConcreteType_ = 7
                            Case 6 : ct.ConcreteType_ = 6
                            Case 5 : ct.ConcreteType_ = 5
                            Case 4 : ct.ConcreteType_ = 4
                            Case 3 : ct.ConcreteType_ = 4
                            Case 2 : ct.ConcreteType_ = 3
                            Case 1 : ct.ConcreteType_ = 3
                            Case 0 : ct.ConcreteType_ = 2
                            Case 17 'user concrete : leave concrete type alone

                            Case Else : ct.ConcreteType_ = 16
                        End Select
                    End If
                Next

                For Each s As SteelMaterial In model.Elements.SteelMaterials
                    'first check: if the material has already changed once (or type changed)
                    If s.RegulationChanges(newRegIndex) > -1 Then
                        s.SetRegulationChange(newRegIndex)
                    Else
                        ' Same steel table as the ITA08 target.
                        Select Case s.SteelType
                            Case 0 : s.SteelType = 0
                            Case 1 : s.SteelType = 1
                            Case 2 : s.SteelType = 0
                            Case 3 : s.SteelType = 3
                            Case 4 : s.SteelType = 4
                            Case 5 : s.SteelType = 5
                            Case 6 : s.SteelType = 6
                            Case 100 : s.SteelType = 100
                            Case 101 : s.SteelType = 101
                            Case 102 : s.SteelType = 102
                            Case 103 : s.SteelType = 103
                            Case 104 : s.SteelType = 104
                            Case 105 : s.SteelType = 105
                            Case 106 : s.SteelType = 106
                            Case 107 'user steel; leave the type alone
                            Case Else : s.SteelType = 107
                        End Select
                    End If
                Next


                Dim bValueRead As Boolean = False
                For Each mt As MasonryMaterial In model.Elements.MasonryMaterials

                    If mt.Typology IsNot Nothing Then

                        mt.Typology = newReg.MasonryTypologies.MasonryTypologyCollection(mt.Typology.Index)

                    End If

                    If mt.AllowAdvanced = False Then
                        If mt.Typology IsNot Nothing Then
                            bValueRead = True
                            mt.E_base = mt.Typology.Emin
                            mt.G_base = mt.Typology.Gmin
                            mt.fm_base = mt.Typology.fmmin
                            mt.tau0_base = mt.Typology.tau0min
                            mt.w = mt.Typology.w
                            mt.ShowMinWarning = True
                        End If

                        mt.CC = New OverridingReinforceCollection
                        For Each reinf As Reinforce In newReg.Reinforces
                            mt.CC.Add(New OverridingReinforce(reinf, OverridingReinforce.ReinforceStateEnum.NotApplied))
                        Next



                        mt.UserValues = False
                        mt.UpdateComputingValues(False, 0)
                    End If

                    mt.Regulation = model.Regulations.RegulationCollection(RegulationType.ITA18)
                Next

                Me.MasonryChangeWarning(bValueRead)


                ' Runs after every material points at the ITA18 regulation, so the analysis is
                ' initialised on the converted model.
                model.Regulations.RegulationCollection(RegulationType.ITA18).InitializeAnalysis(model, model.UserInfo.OneOfUs, model.UserInfo.DispAddOn)


                Return True

            Case Else
                Return True

        End Select
    End Function
    ''' <summary>
    ''' Used by ChangeTo for every target: converts floor-area items (type and destination),
    ''' load-span and load-point items (destination only), then wraps each item's combination rule
    ''' in the target's rule type. Each item's Combination must be a RegITA05_LoadCombinationRule
    ''' for that conversion to succeed. The last three parameters are plain scratch variables.
    ''' </summary>
    Private Sub ChangeToLoad(ByVal newReg As Regulation, ByVal newRegIndex As Integer, ByVal newIndex As Integer, ByVal newType As LoadItemType, ByVal newDestination As RegDestination)

        Select Case newReg.Type

            Case RegulationType.ITA03

                For Each fl As FLArea In model.Elements.FloorLoadAreas
                    For Each loadItem As FLAreaItem In fl.Items
                        If loadItem.RegulationChangeTypes(newRegIndex) IsNot Nothing Then
                            'i have already changed once
                            loadItem.SetTypeForRegulationChange(newRegIndex)

                        Else 'first change

                            ' Items without a type and types with Index 0 or 1 are never remapped.
                            If loadItem.Type Is Nothing OrElse (loadItem.Type IsNot Nothing AndAlso loadItem.Type.Index <= 1) Then
                                'no changes
                            Else
                                'new floor load
                                Select Case loadItem.Type.Index
                                    'note: there is no change from index 0/1 (Own/PermanentStructural)
                                    '      and in any case that should NOT happen
                                    '      thus minimum index is 2
                                    Case 2 : newIndex = 2
                                    ' For ITA03 load types 2 to 11 keep their index.
                                    Case 3 : newIndex = 3
                                    Case 4 : newIndex = 4
                                    Case 5 : newIndex = 5
                                    Case 6 : newIndex = 6
                                    Case 7 : newIndex = 7
                                    Case 8 : newIndex = 8
                                    Case 9 : newIndex = 9
                                    Case 10 : newIndex = 10
                                    Case 11 : newIndex = 11
                                End Select

                                newType = newReg.FLAreaItemTypes.FLTypeCollection(newIndex)
                                loadItem.SetTypeForRegulationChange(newType)

                            End If
                        End If

                        If loadItem.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            'i have already changed once
                            loadItem.SetDestinationForRegulationChange(newRegIndex)
                        Else 'first change
                            If loadItem.Destination IsNot Nothing Then
                                'new destination
                                Select Case loadItem.Destination.Index
                                    ' For ITA03 destinations 0 to 7 keep their index.
                                    Case 0 : newIndex = 0
                                    Case 1 : newIndex = 1
                                    Case 2 : newIndex = 2
                                    Case 3 : newIndex = 3
                                    Case 4 : newIndex = 4
                                    Case 5 : newIndex = 5
                                    Case 6 : newIndex = 6
                                    Case 7 : newIndex = 7
                                End Select

                                newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)

                                loadItem.SetDestinationForRegulationChange(newDestination)

                            End If
                        End If

                        ' Runs after the type and destination are switched: the new rule is built
                        ' from the old one, and SetCombination then receives the item with its new
                        ' type and destination.
                        Dim rule As RegITA05_LoadCombinationRule = loadItem.Combination
                        loadItem.Combination = New RegITA03_LoadCombinationRule(rule)
                        loadItem.Combination.SetCombination(loadItem)

                    Next
                Next

                ' Load spans and load points have no type to remap, only their destination and
                ' combination.
                For Each ls As LoadSpan In model.Elements.LoadSpans

                    For Each loaditem As LoadSpanItem In ls.Items

                        If loaditem.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            'i have already changed once
                            loaditem.SetDestinationForRegulationChange(newRegIndex)
                        Else 'first change
                            If loaditem.Destination IsNot Nothing Then
                                'new destination
                                Select Case loaditem.Destination.Index
                                    Case 0 : newIndex = 0
                                    Case 1 : newIndex = 1
                                    Case 2 : newIndex = 2
                                    Case 3 : newIndex = 3
                                    Case 4 : newIndex = 4
                                    Case 5 : newIndex = 5
                                    Case 6 : newIndex = 6
                                    Case 7 : newIndex = 7
                                End Select

                                newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                                loaditem.SetDestinationForRegulationChange(newDestination)

                            End If
                        End If

                        Dim rule As RegITA05_LoadCombinationRule = loaditem.Combination
                        loaditem.Combination = New RegITA03_LoadCombinationRule(rule)
                        loaditem.Combination.SetCombination(loaditem)

                    Next
                Next

                For Each lp As LoadPoint In model.Elements.LoadPoints
                    For Each loaditem As LoadPointItem In lp.Items
                        If loaditem.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            'i have already changed once
                            loaditem.SetDestinationForRegulationChange(newRegIndex)

                        Else 'first change
                            If loaditem.Destination IsNot Nothing Then
                                'new destination
                                Select Case loaditem.Destination.Index
                                    Case 0 : newIndex = 0
                                    Case 1 : newIndex = 1
                                    Case 2 : newIndex = 2
                                    Case 3 : newIndex = 3
                                    Case 4 : newIndex = 4
                                    Case 5 : newIndex = 5
                                    Case 6 : newIndex = 6
                                    Case 7 : newIndex = 7
                                End Select

                                newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                                loaditem.SetDestinationForRegulationChange(newDestination)

                            End If
                        End If

                        Dim rule As RegITA05_LoadCombinationRule = loaditem.Combination
                        loaditem.Combination = New RegITA03_LoadCombinationRule(rule)
                        loaditem.Combination.SetCombination(loaditem)

                    Next
                Next


            Case RegulationType.ITA08
                For Each fl As FLArea In model.Elements.FloorLoadAreas
                    For Each loadItem As FLAreaItem In fl.Items

                        If loadItem.RegulationChangeTypes(newRegIndex) IsNot Nothing Then
                            'i have already changed once
                            loadItem.SetTypeForRegulationChange(newRegIndex)

                        Else
                            'first change
                            If loadItem.Type Is Nothing OrElse (loadItem.Type IsNot Nothing AndAlso loadItem.Type.Index <= 1) Then

                            Else
                                ' For ITA08: 3 goes to 4, 4 to 8, 5 to 7, 7 and 8 both to 14, and
                                ' 9 to 12; 2, 6, 10 and 11 keep their index.
                                Select Case loadItem.Type.Index
                                    Case 2 : newIndex = 2
                                    Case 3 : newIndex = 4
                                    Case 4 : newIndex = 8
                                    Case 5 : newIndex = 7
                                    Case 6 : newIndex = 6
                                    Case 7 : newIndex = 14
                                    Case 8 : newIndex = 14
                                    Case 9 : newIndex = 12
                                    Case 10 : newIndex = 10
                                    Case 11 : newIndex = 11
                                End Select

                                newType = newReg.FLAreaItemTypes.FLTypeCollection(newIndex)
                                loadItem.SetTypeForRegulationChange(newType)

                            End If
                        End If

                        If loadItem.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            'i have already changed once
                            loadItem.SetDestinationForRegulationChange(newRegIndex)
                        Else
                            'first change
                            If loadItem.Destination IsNot Nothing Then

                                ' Destination 1 and Scale (7) both go to 2; 2 goes to 7, 3 to 4, 4
                                ' to 8, 5 to 9 and 6 to 5, while 0 stays 0.
                                Select Case loadItem.Destination.Index
                                    Case 0 : newIndex = 0
                                    Case 1 : newIndex = 2
                                    Case 2 : newIndex = 7
                                    Case 3 : newIndex = 4
                                    Case 4 : newIndex = 8
                                    Case 5 : newIndex = 9
                                    Case 6 : newIndex = 5
                                    Case 7 : newIndex = 2
                                End Select

                                newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                                loadItem.SetDestinationForRegulationChange(newDestination)
                            End If
                        End If

                        Dim rule As RegITA05_LoadCombinationRule = loadItem.Combination
                        loadItem.Combination = New RegITA08_LoadCombinationRule(rule)
                        loadItem.Combination.SetCombination(loadItem)

                    Next
                Next

                For Each ls As LoadSpan In model.Elements.LoadSpans
                    For Each loaditem As LoadSpanItem In ls.Items
                        If loaditem.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            'i have already changed once
                            loaditem.SetDestinationForRegulationChange(newRegIndex)
                        Else
                            'first change
                            If loaditem.Destination IsNot Nothing Then
                                Select Case loaditem.Destination.Index
                                    Case 0 : newIndex = 0
                                    Case 1 : newIndex = 2
                                    Case 2 : newIndex = 7
                                    Case 3 : newIndex = 4
                                    Case 4 : newIndex = 8
                                    Case 5 : newIndex = 9
                                    Case 6 : newIndex = 5
                                    Case 7 : newIndex = 2
                                End Select

                                newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                                loaditem.SetDestinationForRegulationChange(newDestination)
                            End If
                        End If
                        Dim rule As RegITA05_LoadCombinationRule = loaditem.Combination
                        loaditem.Combination = New RegITA08_LoadCombinationRule(rule)
                        loaditem.Combination.SetCombination(loaditem)

                    Next
                Next

                For Each lp As LoadPoint In model.Elements.LoadPoints
                    For Each loaditem As LoadPointItem In lp.Items
                        If loaditem.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            'i have already changed once
                            loaditem.SetDestinationForRegulationChange(newRegIndex)
                        Else
                            'first change
                            If loaditem.Destination IsNot Nothing Then
                                Select Case loaditem.Destination.Index
                                    Case 0 : newIndex = 0
                                    Case 1 : newIndex = 2
                                    Case 2 : newIndex = 7
                                    Case 3 : newIndex = 4
                                    Case 4 : newIndex = 8
                                    Case 5 : newIndex = 9
                                    Case 6 : newIndex = 5
                                    Case 7 : newIndex = 2
                                End Select

                                newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                                loaditem.SetDestinationForRegulationChange(newDestination)
                            End If
                        End If
                        Dim rule As RegITA05_LoadCombinationRule = loaditem.Combination
                        loaditem.Combination = New RegITA08_LoadCombinationRule(rule)
                        loaditem.Combination.SetCombination(loaditem)

                    Next
                Next

            Case RegulationType.ITA18
                For Each fl As FLArea In model.Elements.FloorLoadAreas
                    For Each loadItem As FLAreaItem In fl.Items

                        If loadItem.RegulationChangeTypes(newRegIndex) IsNot Nothing Then
                            'i have already changed once
                            loadItem.SetTypeForRegulationChange(newRegIndex)

                        Else
                            'first change
                            If loadItem.Type Is Nothing OrElse (loadItem.Type IsNot Nothing AndAlso loadItem.Type.Index <= 1) Then

                            Else
                                ' For ITA18: 3 goes to 4, 4 to 10, 5 to 9, 6 to 7, 7 and 8 to 20,
                                ' 9 to 18 and 10 to 15; 2 and every other index, 11 included, keep
                                ' their value.
                                Select Case loadItem.Type.Index
                                    Case 2 : newIndex = 2
                                    Case 3 : newIndex = 4
                                    Case 4 : newIndex = 10
                                    Case 5 : newIndex = 9
                                    Case 6 : newIndex = 7
                                    Case 7 : newIndex = 20
                                    Case 8 : newIndex = 20
                                    Case 9 : newIndex = 18
                                    Case 10 : newIndex = 15
                                    Case Else
                                        newIndex = loadItem.Type.Index
                                End Select

                                newType = newReg.FLAreaItemTypes.FLTypeCollection(newIndex)
                                loadItem.SetTypeForRegulationChange(newType)

                            End If
                        End If

                        If loadItem.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            'i have already changed once
                            loadItem.SetDestinationForRegulationChange(newRegIndex)
                        Else
                            'first change
                            If loadItem.Destination IsNot Nothing Then

                                ' As for ITA08, except that 4 goes to 10 and 5 to 11.
                                Select Case loadItem.Destination.Index
                                    Case 0 : newIndex = 0
                                    Case 1 : newIndex = 2
                                    Case 2 : newIndex = 7
                                    Case 3 : newIndex = 4
                                    Case 4 : newIndex = 10
                                    Case 5 : newIndex = 11
                                    Case 6 : newIndex = 5
                                    Case 7 : newIndex = 2
                                End Select

                                newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                                loadItem.SetDestinationForRegulationChange(newDestination)
                            End If
                        End If

                        Dim rule As RegITA05_LoadCombinationRule = loadItem.Combination
                        loadItem.Combination = New RegITA18_LoadCombinationRule(rule)
                        loadItem.Combination.SetCombination(loadItem)
                    Next
                Next

                For Each ls As LoadSpan In model.Elements.LoadSpans
                    For Each loaditem As LoadSpanItem In ls.Items
                        If loaditem.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            'i have already changed once
                            loaditem.SetDestinationForRegulationChange(newRegIndex)
                        Else
                            'first change
                            If loaditem.Destination IsNot Nothing Then
                                Select Case loaditem.Destination.Index
                                    Case 0 : newIndex = 0
                                    Case 1 : newIndex = 2
                                    Case 2 : newIndex = 7
                                    Case 3 : newIndex = 4
                                    Case 4 : newIndex = 10
                                    Case 5 : newIndex = 11
                                    Case 6 : newIndex = 5
                                    Case 7 : newIndex = 2
                                End Select

                                newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                                loaditem.SetDestinationForRegulationChange(newDestination)
                            End If
                        End If
                        Dim rule As RegITA05_LoadCombinationRule = loaditem.Combination
                        loaditem.Combination = New RegITA18_LoadCombinationRule(rule)
                        loaditem.Combination.SetCombination(loaditem)
                    Next
                Next

                For Each lp As LoadPoint In model.Elements.LoadPoints
                    For Each loaditem As LoadPointItem In lp.Items
                        If loaditem.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            'i have already changed once
                            loaditem.SetDestinationForRegulationChange(newRegIndex)
                        Else
                            'first change
                            If loaditem.Destination IsNot Nothing Then
                                Select Case loaditem.Destination.Index
                                    Case 0 : newIndex = 0
                                    Case 1 : newIndex = 2
                                    Case 2 : newIndex = 7
                                    Case 3 : newIndex = 4
                                    Case 4 : newIndex = 10
                                    Case 5 : newIndex = 11
                                    Case 6 : newIndex = 5
                                    Case 7 : newIndex = 2
                                End Select

                                newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                                loaditem.SetDestinationForRegulationChange(newDestination)
                            End If
                        End If
                        Dim rule As RegITA05_LoadCombinationRule = loaditem.Combination
                        loaditem.Combination = New RegITA18_LoadCombinationRule(rule)
                        loaditem.Combination.SetCombination(loaditem)
                    Next
                Next

            Case RegulationType.EU

                For Each fl As FLArea In model.Elements.FloorLoadAreas
                    For Each loadItem As FLAreaItem In fl.Items
                        If loadItem.RegulationChangeTypes(newRegIndex) IsNot Nothing Then
                            'i have already changed once
                            loadItem.SetTypeForRegulationChange(newRegIndex)

                        Else
                            'first change
                            If loadItem.Type Is Nothing OrElse (loadItem.Type IsNot Nothing AndAlso loadItem.Type.Index <= 1) Then

                            Else
                                ' The EU type table is the same as the ITA08 one.
                                Select Case loadItem.Type.Index
                                    Case 2 : newIndex = 2
                                    Case 3 : newIndex = 4
                                    Case 4 : newIndex = 8
                                    Case 5 : newIndex = 7
                                    Case 6 : newIndex = 6
                                    Case 7 : newIndex = 14
                                    Case 8 : newIndex = 14
                                    Case 9 : newIndex = 12
                                    Case 10 : newIndex = 10
                                    Case 11 : newIndex = 11
                                End Select

                                newType = newReg.FLAreaItemTypes.FLTypeCollection(newIndex)
                                loadItem.SetTypeForRegulationChange(newType)

                            End If
                        End If

                        If loadItem.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            'i have already changed once
                            loadItem.SetDestinationForRegulationChange(newRegIndex)
                        Else
                            'first change
                            If loadItem.Destination IsNot Nothing Then

                                ' The EU destination table is the same as the ITA08 one.
                                Select Case loadItem.Destination.Index
                                    Case 0 : newIndex = 0
                                    Case 1 : newIndex = 2
                                    Case 2 : newIndex = 7
                                    Case 3 : newIndex = 4
                                    Case 4 : newIndex = 8
                                    Case 5 : newIndex = 9
                                    Case 6 : newIndex = 5
                                    Case 7 : newIndex = 2
                                End Select

                                newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                                loadItem.SetDestinationForRegulationChange(newDestination)
                            End If
                        End If

                        Dim rule As RegITA05_LoadCombinationRule = loadItem.Combination
                        loadItem.Combination = New RegEU_LoadCombinationRule(rule)
                        loadItem.Combination.SetCombination(loadItem)

                    Next
                Next

                For Each ls As LoadSpan In model.Elements.LoadSpans
                    For Each loaditem As LoadSpanItem In ls.Items
                        If loaditem.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            'i have already changed once
                            loaditem.SetDestinationForRegulationChange(newRegIndex)
                        Else
                            'first change
                            If loaditem.Destination IsNot Nothing Then
                                Select Case loaditem.Destination.Index
                                    Case 0 : newIndex = 0
                                    Case 1 : newIndex = 2
                                    Case 2 : newIndex = 7
                                    Case 3 : newIndex = 4
                                    Case 4 : newIndex = 8
                                    Case 5 : newIndex = 9
                                    Case 6 : newIndex = 5
                                    Case 7 : newIndex = 2
                                End Select

                                newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                                loaditem.SetDestinationForRegulationChange(newDestination)
                            End If
                        End If
                        Dim rule As RegITA05_LoadCombinationRule = loaditem.Combination
                        loaditem.Combination = New RegEU_LoadCombinationRule(rule)
                        loaditem.Combination.SetCombination(loaditem)

                    Next
                Next

                For Each lp As LoadPoint In model.Elements.LoadPoints
                    For Each loaditem As LoadPointItem In lp.Items
                        If loaditem.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            'i have already changed once
                            loaditem.SetDestinationForRegulationChange(newRegIndex)
                        Else
                            'first change
                            If loaditem.Destination IsNot Nothing Then
                                Select Case loaditem.Destination.Index
                                    Case 0 : newIndex = 0
                                    Case 1 : newIndex = 2
                                    Case 2 : newIndex = 7
                                    Case 3 : newIndex = 4
                                    Case 4 : newIndex = 8
                                    Case 5 : newIndex = 9
                                    Case 6 : newIndex = 5
                                    Case 7 : newIndex = 2
                                End Select

                                newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                                loaditem.SetDestinationForRegulationChange(newDestination)
                            End If
                        End If
                        Dim rule As RegITA05_LoadCombinationRule = loaditem.Combination
                        loaditem.Combination = New RegEU_LoadCombinationRule(rule)
                        loaditem.Combination.SetCombination(loaditem)

                    Next
                Next

            ' ITA05 itself and any other target leave every load item unchanged.
            Case RegulationType.ITA05
            Case Else
                Exit Sub

        End Select

    End Sub

#End Region

    ''' <summary>
    ''' Two lines; the second wraps the third text in double quotes after a space.
    ''' </summary>
    Public Overrides Sub AddConnectedRegulations(ByVal lb As System.Windows.Forms.ListBox)
        lb.Items.Clear()
        lb.Items.Add(Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg097"))
        lb.Items.Add(Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg098") + " """ + Language.GetFromDictionary("RegulationITA05", "RegulationITA05_Msg099") + """")
    End Sub
    Public Overrides Function GetBilinearStrategy() As BilinearStrategy
        Return BilinearStrategy.Ord3274
    End Function
    ''' <summary>
    ''' Left empty, so the call in SetDesignSpectrumData adds no further change to the limit states
    ''' for this regulation.
    ''' </summary>
    Public Overrides Sub UpdateLimitStateDefinition(ByVal lsd As LimitStateDefinition, Optional ByVal LimitStatesLocked As Boolean? = Nothing, Optional ByVal bkBuildingStructure As Model.BuildingStructureType? = Nothing, Optional ByVal bkExistingBuilding As Boolean = True)
    End Sub


End Class
