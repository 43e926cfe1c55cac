' Defines the NTC2018 regulation as a subclass of Regulation, holding site, seismic and material
' settings in public fields with their defaults. The constructor sets names, return periods, four
' limit-state definitions and partial safety factors. When it receives a Direct3D device, it also
' loads textures and builds the masonry and bradetix typologies; it then always sets destinations,
' load types and reinforcements. InitializeAnalysis rebuilds the model's analysis units, and every
' seismic unit refers back to the first static unit it creates. UpdateDictionary reloads localized
' text by walking the typology, reinforcement, load-type and destination collections in order
' against consecutive integer dictionary keys.
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI

Partial Public Class RegulationITA18
    Inherits Regulation
    'IT 2018
    Private Const BFILE_NEWBUILDING As Byte = 1
    ''' <summary>
    ''' These byte tags run from 1 to 31 with no gaps, one per stored field, and each value has to
    ''' stay distinct from the others to tell the fields apart.
    ''' </summary>
    Private Const BFILE_SOIL As Byte = 2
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
    Private Const BFILE_PGA As Byte = 13
    Private Const BFILE_MANUALZONATION As Byte = 14 'non più supportato ma lo lasciamo per compatibilita da qui in poi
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
    Private Const BFILE_LOCALITY As Byte = 26
    Private Const BFILE_MINORISLE As Byte = 27
    Private Const BFILE_ISPGAAMPLIFIED As Byte = 28
    Private Const BFILE_PGAAMPLIFIER As Byte = 29
    Private Const BFILE_PGA_50 As Byte = 30
    Private Const BFILE_MasonryTypeNTC18 As Byte = 31
    Public NewBuilding As Boolean
    Public BuildingTypeForDamage As Integer
    Public Soil As SoilType = SoilType.A
    Public Construction As ConstructionType = ConstructionType.OpereOrdinarie
    Public UseClass As UseClassType = UseClassType.I
    Public TopographicCondition As TopographicConditionType = TopographicConditionType.T1
    ''' <summary>
    ''' Defaults of 50 for Vn and 1.0 for Cu hold until the fields are set elsewhere; the
    ''' constructor does not change them.
    ''' </summary>
    Public Vn As Int32 = 50
    Public Cu As Single = 1.0F
    Public Vr As Single 'Questo parametro viene valutato dal software, quindi non salviamo niente che lo riguarda
    Public ag_475 As Single
    Public ag_50 As Single 'valore celererazione rete nazionale 
    Public PGAAmplifier As String = 1
    Public IsPGAAmplified As Boolean = False
    Public St As Single
    Private last_lat As Single = -1.0F
    Private last_lon As Single = -1.0F
    ''' <summary>
    ''' Each array is declared with upper bound 8, so it holds nine entries at indices 0 to 8, the
    ''' same length as TReturn, whose nine values the constructor fills.
    ''' </summary>
    Public ag(8) As Single
    Public f0(8) As Single
    Public tc(8) As Single
    Public TReturn(8) As Single

    Public H As Single
    Public H_opera As Single
    ''' <summary>
    ''' The csi default of 5.0 is kept by the constructor; eta has no initializer and starts at 0.
    ''' </summary>
    Public csi As Single = 5.0F
    Public eta As Single

    Public ConcreteTypologies As RegITA01_ConcreteTypologyCollection
    Public SteelTypologies As RegITA01_SteelTypologyCollection

    'Texture LSC
    Private img1 As Bitmap 'Concrete
    ''' <summary>
    ''' Like img1, these bitmaps stay Nothing when the constructor receives no device; otherwise
    ''' each ends up holding either its file or the embedded concrete fallback.
    ''' </summary>
    Private img2 As Bitmap 'Concrete
    Private img3 As Bitmap 'Concrete
    Private img4 As Bitmap 'Concrete
    Private img5 As Bitmap 'Concrete
    Private img6 As Bitmap 'Concrete
    Private img7 As Bitmap 'Concrete
    Private img8 As Bitmap 'mattoni semipieni
    Private img9 As Bitmap 'pietra naturale
    Private img10 As Bitmap 'muri forati
    Private img11 As Bitmap 'Isoporr

    ''' <summary>
    ''' New instances start with the Ordinaria masonry type, and the constructor does not change it.
    ''' </summary>
    Public MasonryTypeNTC18 As MasonryTypeNTC18Enum = MasonryTypeNTC18Enum.Ordinaria

    ''' <summary>
    ''' Builds the regulation in three stages: fixed data (names, return periods, limit states,
    ''' gamma factors), then device-dependent textures and typologies, then the destinations, load
    ''' types and reinforcements that every instance gets.
    ''' </summary>
    Public Sub New(m As Model, device As Microsoft.DirectX.Direct3D.Device)
        MyBase.New(m)
        ' The display name joins two localized strings and appends " (NTC2018)", while ShortName
        ' stays a fixed code that does not depend on the language.
        Name = Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg001") & Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg002") & " (NTC2018)"
        ShortName = "NTC2018"
        ' The return periods are filled in ascending order, from 30 at index 0 to 2475 at index 8;
        ' index 6 holds 475, which matches the suffix of the ag_475 field.
        TReturn(0) = 30
        TReturn(1) = 50
        TReturn(2) = 72
        TReturn(3) = 101
        TReturn(4) = 140
        TReturn(5) = 201
        TReturn(6) = 475
        TReturn(7) = 975
        TReturn(8) = 2475
        ' Four limit states are created in order with indices 1 to 4 and second arguments 81, 63,
        ' 10 and 5. Only SLD and SLV are given an out-of-plane role; SLO and SLC are marked
        ' DoNotVerify.
        LimitStateDefinitions = New LimitStateDefinitionCollection
        LimitStateDefinitions.Add(New LimitStateDefinition("SLO", 0, 81, 0, 2.5F, 0, 1, model, LimitStateDefinition.OutOfPlaneRoleEnum.DoNotVerify))
        LimitStateDefinitions.Add(New LimitStateDefinition("SLD", 0, 63, 0, 2.5F, 0, 2, model, LimitStateDefinition.OutOfPlaneRoleEnum.SLD))
        LimitStateDefinitions.Add(New LimitStateDefinition("SLV", 0, 10, 0, 2.5F, 0, 3, model, LimitStateDefinition.OutOfPlaneRoleEnum.SLV))
        LimitStateDefinitions.Add(New LimitStateDefinition("SLC", 0, 5, 0, 2.5F, 0, 4, model, LimitStateDefinition.OutOfPlaneRoleEnum.DoNotVerify))
        Soil = SoilType.A
        Construction = ConstructionType.OpereOrdinarie
        UseClass = UseClassType.II
        TopographicCondition = TopographicConditionType.T1
        ' In each pair, the _fav_ value is never larger than its partner. For example,
        ' non-structural permanent loads are 0.8 against 1.5 for the structural set, and variable
        ' loads are 0 against 1.5, so a favourable variable load adds nothing.
        GammaPermanentStructural_fav_Str = 1.0F
        GammaPermanentStructural_Str = 1.3F
        GammaPermanentNonStructural_fav_Str = 0.8F
        GammaPermanentNonStructural_Str = 1.5F
        GammaVariable_fav_Str = 0.0F
        GammaVariable_Str = 1.5F
        GammaPermanentNonStructuralDefined_fav_Str = 1.0F
        GammaPermanentNonStructuralDefined_Str = 1.3F
        ' The geotechnical set repeats the same pattern with smaller upper factors: permanent
        ' structural 1.0 and 1.0, non-structural 0.8 and 1.3, variable 0 and 1.3.
        GammaPermanentStructural_fav_Geo = 1.0F
        GammaPermanentStructural_Geo = 1.0F
        GammaPermanentNonStructural_fav_Geo = 0.8F
        GammaPermanentNonStructural_Geo = 1.3F
        GammaVariable_fav_Geo = 0.0F
        GammaVariable_Geo = 1.3F
        GammaPermanentNonStructuralDefined_fav_Geo = 1.0F
        GammaPermanentNonStructuralDefined_Geo = 1.0F
        ' Textures and the masonry and bradetix typologies are built only when a device is given.
        ' Destinations, load types and reinforcements below are set in both cases.
        If device IsNot Nothing Then
            ' Counts how many of the eleven texture loads failed; it decides which warning, if
            ' any, is shown below.
            Dim nErr As Integer = 0
            ' Each load builds its path by plain concatenation, so ApplicationDataFolder has to
            ' end with a separator for the file to be found. On any exception the error is logged,
            ' the counter is raised and the embedded concrete texture is used, which keeps every
            ' bitmap non-Nothing after the block.
            Try
                img1 = New Bitmap(BaseMain.ApplicationDataFolder & "res\textures\tex_1.jpg")
            Catch ex As Exception
                Logger.Log(ex, "", DebugLevel.Error, False)
                nErr += 1
                img1 = My.Resources.Resources.tex_concrete
            End Try
            Try
                img2 = New Bitmap(BaseMain.ApplicationDataFolder & "res\textures\tex_2.jpg")
            Catch ex As Exception
                Logger.Log(ex, "", DebugLevel.Error, False)
                nErr += 1
                img2 = My.Resources.Resources.tex_concrete
            End Try
            Try
                img3 = New Bitmap(BaseMain.ApplicationDataFolder & "res\textures\tex_3.jpg")
            Catch ex As Exception
                Logger.Log(ex, "", DebugLevel.Error, False)
                nErr += 1
                img3 = My.Resources.Resources.tex_concrete
            End Try
            Try
                img4 = New Bitmap(BaseMain.ApplicationDataFolder & "res\textures\tex_4.jpg")
            Catch ex As Exception
                Logger.Log(ex, "", DebugLevel.Error, False)
                nErr += 1
                img4 = My.Resources.Resources.tex_concrete
            End Try
            Try
                img5 = New Bitmap(BaseMain.ApplicationDataFolder & "res\textures\tex_5.jpg")
            Catch ex As Exception
                Logger.Log(ex, "", DebugLevel.Error, False)
                nErr += 1
                img5 = My.Resources.Resources.tex_concrete
            End Try
            Try
                img6 = New Bitmap(BaseMain.ApplicationDataFolder & "res\textures\tex_6.jpg")
            Catch ex As Exception
                Logger.Log(ex, "", DebugLevel.Error, False)
                nErr += 1
                img6 = My.Resources.Resources.tex_concrete
            End Try
            Try
                img7 = New Bitmap(BaseMain.ApplicationDataFolder & "res\textures\tex_7.jpg")
            Catch ex As Exception
                Logger.Log(ex, "", DebugLevel.Error, False)
                nErr += 1
                img7 = My.Resources.Resources.tex_concrete
            End Try
            Try
                ' The three masonry textures and the bradetix texture use their own file names,
                ' but on failure they fall back to the same concrete resource as the others.
                img8 = New Bitmap(BaseMain.ApplicationDataFolder & "res\textures\tex_mattoni_semipieni.jpg")
            Catch ex As Exception
                Logger.Log(ex, "", DebugLevel.Error, False)
                nErr += 1
                img8 = My.Resources.Resources.tex_concrete
            End Try
            Try
                img9 = New Bitmap(BaseMain.ApplicationDataFolder & "res\textures\tex_conci_pietra_tenera.jpg")
            Catch ex As Exception
                Logger.Log(ex, "", DebugLevel.Error, False)
                nErr += 1
                img9 = My.Resources.Resources.tex_concrete
            End Try
            Try
                img10 = New Bitmap(BaseMain.ApplicationDataFolder & "res\textures\tex_forati.jpg")
            Catch ex As Exception
                Logger.Log(ex, "", DebugLevel.Error, False)
                nErr += 1
                img10 = My.Resources.Resources.tex_concrete
            End Try
            Try
                ' Only this texture is read as a .bmp; all the others are .jpg files.
                img11 = New Bitmap(BaseMain.ApplicationDataFolder & "res\textures\tex_bradetix.bmp")
            Catch ex As Exception
                Logger.Log(ex, "", DebugLevel.Error, False)
                nErr += 1
                img11 = My.Resources.Resources.tex_concrete
            End Try
            ' Exactly one failure shows the singular message, and two or more show the plural one
            ' with the count passed in. For example, three missing files give textureserr2 with
            ' {3}, and no failures show nothing.
            If nErr = 1 Then
                ShowMessage.CustomBoxMsgs("RegulationITA18_textureserr1", MsgBoxStyle.Exclamation, "3DMacro")
            ElseIf nErr > 1 Then
                ShowMessage.CustomBoxMsgs("RegulationITA18_textureserr2", MsgBoxStyle.Exclamation, "3DMacro", New Object() {nErr})
            End If
            ' Runs only after all eleven bitmaps are assigned and only when a device exists; the
            ' device is passed through to it.
            SetMasomnryTypology(device)
            ' Must come after the texture loads, since img11 is handed straight to the bradetix
            ' typology.
            BradetixTypologies = New BradetixTypologyCollection
            ' A single bradetix typology is registered, built from two localized strings, img11
            ' and the fixed values 160 and 160.
            BradetixTypologies.Add(New BradetixTypology(Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg036"), Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg037"), img11, 160, 160))
        End If
        ' These three run whether or not a device was given, so an instance built without a device
        ' still has destinations, load types and reinforcements.
        SetDestinations()
        SetLoadTypes()
        SetReinforces()
    End Sub

    ''' <summary>
    ''' Rebuilds the analysis units from scratch on each call. The static collection is cleared or
    ''' created first, so repeated calls do not pile up units. With both flags False, the statics
    ''' end up with 46 entries (6 named units plus 40 seismic ones); DispAddOn makes it 47.
    ''' </summary>
    Public Overrides Sub InitializeAnalysis(ByRef model As Model, OneOfUs As Boolean, DispAddOn As Boolean)
        '-----------------------------------AnalysisUnits
        If model.Elements.AUStatics Is Nothing Then model.Elements.AUStatics = New AUStaticCollection Else model.Elements.AUStatics.Clear()
        ' SeismicStatic is the unit every seismic, modal and displacement unit below is tied to.
        ' OneOfUsStatic and OneOfUsModal only receive the values returned by Add or the
        ' constructor.
        Dim SeismicStatic As AUStatic, OneOfUsStatic As AUStatic, OneOfUsModal As AUModal
        '****static SLU
        SeismicStatic = model.Elements.AUStatics.Add(New AUStatic(model, "Vert", LoadCombination.CombinationTypeEnum.ProRalsalix))
        ' One SLU unit and three SLE units (rare, frequent, quasi-permanent) follow, each with its
        ' own localized name.
        OneOfUsStatic = model.Elements.AUStatics.Add(New AUStatic(model, Language.GetFromDictionary("Model", "Model_Msg032"), LoadCombination.CombinationTypeEnum.SLU)) 'tutti i carichi
        '****static SLE
        OneOfUsStatic = model.Elements.AUStatics.Add(New AUStatic(model, Language.GetFromDictionary("Model", "Model_Msg033"), LoadCombination.CombinationTypeEnum.SLERara)) 'tutti i carichi
        OneOfUsStatic = model.Elements.AUStatics.Add(New AUStatic(model, Language.GetFromDictionary("Model", "Model_Msg034"), LoadCombination.CombinationTypeEnum.SLEFrequente)) 'tutti i carichi
        OneOfUsStatic = model.Elements.AUStatics.Add(New AUStatic(model, Language.GetFromDictionary("Model", "Model_Msg035"), LoadCombination.CombinationTypeEnum.SLEQuasiPermanente)) 'tutti i carichi
        '****static Geo
        model.Elements.AUStatics.Add(New AUStatic(model, Language.GetFromDictionary("Model", "Model_Msg036"), LoadCombination.CombinationTypeEnum.SLUGeo))
        '****modal
        OneOfUsModal = New AUModal(model, Language.GetFromDictionary("Model", "Model_Msg037"), LoadCombination.CombinationTypeEnum.SLEQuasiPermanente, SeismicStatic) : model.Elements.AUModal = OneOfUsModal
        'statiche per i viluppi Cut & Paste
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.PositiveX, AUStatic.ShapeType.Group2, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        ' Each block of eight covers positive and negative X and Y for Group2 and then Group1. The
        ' three blocks differ only in shape (plain, PositiveE, NegativeE), giving 24 units, all
        ' unnamed and all tied to SeismicStatic.
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.NegativeX, AUStatic.ShapeType.Group2, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.PositiveY, AUStatic.ShapeType.Group2, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.NegativeY, AUStatic.ShapeType.Group2, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.PositiveX, AUStatic.ShapeType.Group1, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.NegativeX, AUStatic.ShapeType.Group1, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.PositiveY, AUStatic.ShapeType.Group1, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.NegativeY, AUStatic.ShapeType.Group1, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        '
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.PositiveX, AUStatic.ShapeType.Group2PositiveE, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        ' Same eight direction and group pairs as the block above, with the PositiveE shapes.
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.NegativeX, AUStatic.ShapeType.Group2PositiveE, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.PositiveY, AUStatic.ShapeType.Group2PositiveE, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.NegativeY, AUStatic.ShapeType.Group2PositiveE, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.PositiveX, AUStatic.ShapeType.Group1PositiveE, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.NegativeX, AUStatic.ShapeType.Group1PositiveE, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.PositiveY, AUStatic.ShapeType.Group1PositiveE, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.NegativeY, AUStatic.ShapeType.Group1PositiveE, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        '
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.PositiveX, AUStatic.ShapeType.Group2NegativeE, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        ' Same eight pairs again, with the NegativeE shapes.
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.NegativeX, AUStatic.ShapeType.Group2NegativeE, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.PositiveY, AUStatic.ShapeType.Group2NegativeE, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.NegativeY, AUStatic.ShapeType.Group2NegativeE, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.PositiveX, AUStatic.ShapeType.Group1NegativeE, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.NegativeX, AUStatic.ShapeType.Group1NegativeE, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.PositiveY, AUStatic.ShapeType.Group1NegativeE, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.NegativeY, AUStatic.ShapeType.Group1NegativeE, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        'statiche per le composizioni direzionali
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.OnXPos16_70Deg, AUStatic.ShapeType.Group2, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        ' The directional units use eight named direction members, first with Group2 and then with
        ' Group1, adding 16 units. Their argument list matches the axis units above.
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.OnXPos73_30Deg, AUStatic.ShapeType.Group2, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.OnXPos106_70Deg, AUStatic.ShapeType.Group2, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.OnXPos163_30Deg, AUStatic.ShapeType.Group2, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.OnXPos196_70Deg, AUStatic.ShapeType.Group2, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.OnXPos253_30Deg, AUStatic.ShapeType.Group2, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.OnXPos286_70Deg, AUStatic.ShapeType.Group2, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.OnXPos343_30Deg, AUStatic.ShapeType.Group2, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        '
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.OnXPos16_70Deg, AUStatic.ShapeType.Group1, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.OnXPos73_30Deg, AUStatic.ShapeType.Group1, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.OnXPos106_70Deg, AUStatic.ShapeType.Group1, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.OnXPos163_30Deg, AUStatic.ShapeType.Group1, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.OnXPos196_70Deg, AUStatic.ShapeType.Group1, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.OnXPos253_30Deg, AUStatic.ShapeType.Group1, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.OnXPos286_70Deg, AUStatic.ShapeType.Group1, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.OnXPos343_30Deg, AUStatic.ShapeType.Group1, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        '****dynamic SLV - oneofus
        If OneOfUs Then
            ' When OneOfUs is False, the AUDynamics collection is not touched, so whatever it held
            ' before stays as it was.
            If model.Elements.AUDynamics Is Nothing Then model.Elements.AUDynamics = New AUDynamicCollection Else model.Elements.AUDynamics.Clear()
            ' Only one dynamic unit is added, with the same combination type as the first static
            ' unit.
            model.Elements.AUDynamics.Add(New AUDynamic(model, Language.GetFromDictionary("Model", "Model_Msg038"), LoadCombination.CombinationTypeEnum.ProRalsalix))
        End If
        '****static 1 - DISPLACEMENT
        If DispAddOn Then
            ' The displacement unit is added last, with no direction assigned and the Group2
            ' shape, and it is the only static unit whose analysis type is Displacement.
            model.Elements.AUStatics.Add(New AUStatic(model, Language.GetFromDictionary("Model", "Model_Msg039"), AUStatic.DirectionType.NotAsigned, AUStatic.ShapeType.Group2, SeismicStatic, 0, Analysis.AUAnalysisTypeEnum.Displacement, False))
        End If
    End Sub
    ''' <summary>
    ''' Reassigns localized text to existing items by running an integer key through each collection
    ''' in order. The item order in each collection therefore has to match the order of the
    ''' dictionary keys, and adding an item shifts the keys for every later item in that collection.
    ''' </summary>
    Public Overrides Sub UpdateDictionary()
        Dim k As Integer
        ' Masonry typologies use two keys each (description, then brief), starting at 14. Three
        ' typologies would read keys 14 to 19, and 48 is the most that fit before reaching 111.
        k = 14
        For Each i As MasonryTypology In Me.MasonryTypologies
            i.Description = GetFromDictionary("RegulationITA18", k) : k += 1
            i.Brief = GetFromDictionary("RegulationITA18", k) : k += 1

        Next
        ' Reinforcements use one key each from 111, so 19 of them fill keys 111 to 129 without
        ' overlapping the next range.
        k = 111
        For Each i As Reinforce In Me.Reinforces
            i.Name = GetFromDictionary("RegulationITA18", k) : k += 1
        Next
        ' Area load item types use two keys each (name, then description) from 130, so up to 27
        ' fit in 130 to 183.
        k = 130
        For Each i As LoadItemType In Me.FLAreaItemTypes
            i.Name = GetFromDictionary("RegulationITA18", k) : k += 1
            i.Description = GetFromDictionary("RegulationITA18", k) : k += 1
        Next
        ' Destinations take one key each from 184, and no later range limits how many there can
        ' be.
        k = 184
        For Each i As RegDestination In Me.RegDestinations
            i.Description = GetFromDictionary("RegulationITA18", k) : k += 1
        Next
    End Sub
    ''' <summary>
    ''' Returns the ITA18 value, which identifies this regulation through the base Regulation type.
    ''' </summary>
    Public Overrides Function Type() As Regulation.RegulationType
        Return Regulation.RegulationType.ITA18
    End Function


End Class
