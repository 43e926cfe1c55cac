' Defines the NTC2008 regulation as a subclass of Regulation. It builds masonry typologies, load
' types, destinations, limit states and partial factors, computes site seismic data and elastic
' spectra, derives masonry, concrete and steel properties, and converts a model to other
' regulations. UpdateLocationSetting fills the nine-entry ag, f0 and tc arrays, aligned with
' TReturn, from island tables, a fixed regional table or an inverse-distance search over grid
' files, then hands them to the limit states. UpdateTr, UpdateSs, UpdateCc and the spectrum
' functions then work from limit-state fields. Serialization writes tagged binary fields that
' inSerializeBuildingData reads back in any order.
Imports BaseLyr.BaseMain
Imports System.IO
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.DirectX.Direct3D
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI

''' <summary>
''' UpdateLocationSetting passes ag, f0 and tc to each limit state through
''' UpdateSpectrumData_RegITA08. UpdateSs and UpdateCc then read each limit state's own F0, ag and
''' T_c, and the spectrum functions read eta from this object. So site data is set first, then the
''' soil factors, then spectral values are asked for.
''' </summary>
Public Class RegulationITA08
    Inherits Regulation

#Region "Costanti"

    ''' <summary>
    ''' Tag bytes written before each field by SerializeBuildingData and matched by
    ''' inSerializeBuildingData. Stored files depend on these numbers, so a value must not be reused
    ''' or renumbered. Tags 14 to 19, 26 and 27 are only read, never written, and feed the
    ''' LocationData rebuild at the end of reading.
    ''' </summary>
    Private Const BFILE_NEWBUILDING As Byte = 1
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
    Private Const BFILE_LOCALITY As Byte = 26
    Private Const BFILE_MINORISLE As Byte = 27
    Private Const BFILE_ISPGAAMPLIFIED As Byte = 28
    Private Const BFILE_PGAAMPLIFIER As Byte = 29
    Private Const BFILE_PGA_50 As Byte = 30

#End Region

#Region "Enums"

    ''' <summary>
    ''' Ordinal values double as ComboBox indexes. ConcreteClassesToCombo adds items from C90/105
    ''' down to C8/10 and then the user entry, so index 0 is C90_105 and 16 is User. ChangeTo also
    ''' maps these raw numbers to other regulations' numbers, so the order must not change.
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
        C32_40 = 9
        C28_35 = 10
        C25_30 = 11
        C20_25 = 12
        C16_20 = 13
        C12_15 = 14
        C8_10 = 15
        User = 16
    End Enum

    ''' <summary>
    ''' Stored as its integer under BFILE_CONSTRUCTION and turned into a dictionary text by
    ''' GetConstructionString.
    ''' </summary>
    Public Enum ConstructionType
        OpereProvvisorie = 0
        OpereOrdinarie = 1
        GrandiOpere = 2
    End Enum

    ''' <summary>
    ''' Order matches the MortarClassesToCombo items, so the combo index is the enum value; NCLASSES
    ''' counts the real classes and is not a class itself. SetNewMasonry derives its mortar
    ''' coefficient from these values (0 gives 1, 1 gives 2, anything higher 3), and mortar_strength
    ''' maps each one to a strength.
    ''' </summary>
    Public Enum MortarClassEnum
        M2_5 = 0
        M5 = 1
        M10 = 2
        M15 = 3
        M20 = 4
        Md = 5
        NCLASSES = 6
    End Enum

    ''' <summary>
    ''' Order matches MortarCompositionToCombo, and NCLASSES again counts the entries. When
    ''' MortarCompositionSpec is set, SetNewMasonry picks its fm column and its partial factor from
    ''' the composition instead of the class.
    ''' </summary>
    Public Enum MortarCompositionEnum
        HydraulicM2_5 = 0
        PozzolanicM2_5 = 1
        BastardM2_5 = 2
        BastardM5 = 3
        CementM8 = 4
        CementM12 = 5
        NCLASSES = 6
    End Enum

    ''' <summary>
    ''' LimitStateToBeConsideredByDefault switches SLO on by default only for III and IV;
    ''' GetUseClassString gives the Roman numeral.
    ''' </summary>
    Public Enum UseClassType
        I = 0
        II = 1
        III = 2
        IV = 3
    End Enum

    ' Classi suolo
    ' A 	Formazioni litoidi o suoli omogenei molto rigidi con Vs30>800 m/sec comprendenti eventuali strati di alterazione superficiale di spessore massimo pari a 5 m.
    'B 	Depositi di sabbie o ghiaie molto addensate o argille molto consistenti, con spessori superiori a 30 m, ceratterizzati da un miglioramento delle proprietà meccaniche con la profondità e da valori di Vs30 compresi tra 360 m/sec. e 800 m/sec (ovvero resistenza penetrometrica NSPT>50 nei terreni a grana grossa e cu>250 kPa nei terreni a grana fina).
    'C 	Depositi di sabbie o ghiaie mediamente addensate, o di argille di media consistenza, con spessori superiori a 30 m, caratterizzate da un miglioramento delle proprietà meccaniche con la profondità e da valori di VS,30 compresi tra 180 m/sec. e 360 m/sec. (ovvero 15<NSPT<50 nei terreni a grana grossa e 70<cu<250 kPa nei terreni a grana fina).
    'D  	Depositi di terreni granulari da sciolti a poco addensati oppure coesivi da poco a mediamente consistenti, caratterizzati da valori di VS,30 <180 m/sec(ovvero NSPT<15 nei terreni a grana grossa e cu<70 kPa nei terreni a grana fina).
    'E  	Profili di terreno costituiti da strati superficiali alluvionali, con valori di VS,30 simile a quelli dei tipi C o D e spessore compreso tra 5 m e 20 m, giacenti su di un substrato di materiale più rigido con VS,30>800 m/sec.

    Public Enum SoilType
        ''' <summary>
        ''' Chooses the Ss and Cc formulas in UpdateSs, UpdateCc and GetSpectralValueForTr. Class A
        ''' gives Ss = Cc = 1 whatever the site values are; the others depend on F0, ag and T_c.
        ''' </summary>
        A = 0
        B = 1
        C = 2
        D = 3
        E = 4
    End Enum

    ''' <summary>
    ''' Reinforcing steels use 0 to 6 and steelwork grades 100 to 107. RCBase and SWBase are the
    ''' offsets and nRC and nSW the counts that GetSteelComboIndex uses to turn a type into a combo
    ''' index (type minus base). Names therefore share values: B450C and RCBase are both 0, and S235
    ''' and SWBase are both 100.
    ''' </summary>
    Public Enum SteelTypeEnum
        B450C = 0
        B450A = 1
        FeB44k = 2
        FeB38k = 3
        FeB32k = 4
        FeB22k = 5
        UserRC = 6
        S235 = 100
        S275 = 101
        S355 = 102
        S450 = 103
        Fe360 = 104
        Fe430 = 105
        Fe510 = 106
        UserSW = 107
        nRC = 7
        nSW = 8
        RCBase = 0
        SWBase = 100
    End Enum

    ''' <summary>
    ''' Stored as its integer under BFILE_TOPOGRAPHICCONDITION and shown by GetTopographicString.
    ''' </summary>
    Public Enum TopographicConditionType
        T1 = 0
        T2 = 1
        T3 = 2
        T4 = 3
    End Enum

#End Region

#Region "Membri Variabili Pubblici"

    ''' <summary>
    ''' Both are persisted and copied as they are; no method of this class computes them.
    ''' </summary>
    Public NewBuilding As Boolean
    Public BuildingTypeForDamage As Integer

    Public Soil As SoilType = SoilType.A
    Public Construction As ConstructionType = ConstructionType.OpereOrdinarie
    Public UseClass As UseClassType = UseClassType.I
    Public TopographicCondition As TopographicConditionType = TopographicConditionType.T1 '(NTC08) added topographic condition

    ''' <summary>
    ''' Vn and Cu feed UpdateTr. With the defaults 50 and 1.0, a limit state with P = 10 gets Tr =
    ''' -50 / ln(0.9) ≈ 474.6. Vr is stored, read and copied but not computed here.
    ''' </summary>
    Public Vn As Integer = 50
    Public Cu As Single = 1.0F
    Public Vr As Single
    ''' <summary>
    ''' ag_475 and ag_50 are cached copies of ag(6) and ag(2), taken at the end of
    ''' UpdateLocationSetting after any amplification. inSerializeBuildingData also restores them
    ''' from file without recomputing, and the GetReference functions return them.
    ''' </summary>
    Public ag_475 As Single
    Public ag_50 As Single 'Pgan,50
    ''' <summary>
    ''' The amplifier is kept as text and parsed with UtilBase.ValSingle each time
    ''' UpdateLocationSetting runs. It acts only while IsPGAAmplified is True, and then it scales
    ''' all nine ag values but not f0 or tc.
    ''' </summary>
    Public PGAAmplifier As String = CStr(1)
    Public IsPGAAmplified As Boolean = False 'Campo booleano per la gestione della modifica del valore del PGAAmplifier

    Public [St] As Single 'fattore amplificazione topografica

#End Region

#Region "Membri variabili privati"

    ''' <summary>
    ''' Coordinates of the last grid interpolation, already rounded to three decimals; -1 marks that
    ''' none is stored, the same value that Reset writes back.
    ''' </summary>
    Private last_lat As Single = -1, last_lon As Single = -1

#End Region

#Region "Membri Pubblici"

    ''' <summary>
    ''' Nine site values indexed like TReturn, so entry i belongs to return period TReturn(i), from
    ''' 30 up to 2475. UpdateLocationSetting overwrites all of them on each call. ComputeTReturn,
    ''' CorrectTReturn and CorrectPGA treat ag(0) and ag(8) as the lower and upper bounds.
    ''' </summary>
    Public ag(8) As Single
    Public f0(8) As Single
    Public tc(8) As Single
    Public TReturn(8) As Single

    Public H As Single
    Public H_opera As Single
    ''' <summary>
    ''' csi starts at 5, which makes Updateeta give eta = sqrt(10 / 10) = 1. eta has no initial
    ''' value here, so it is 0 until Updateeta runs or a value is read from file or copied. It
    ''' multiplies every branch of the spectrum formulas.
    ''' </summary>
    Public csi As Single = 5.0F, eta As Single

    Public ConcreteTypologies As RegITA01_ConcreteTypologyCollection
    Public SteelTypologies As RegITA01_SteelTypologyCollection

#End Region

#Region "Sub and Functions"

    ''' <summary>
    ''' Sets names, return periods, the four limit states and partial factors. When a Direct3D
    ''' device is given, it also builds the textured masonry and bradetix typologies; without a
    ''' device, those two collections are not created here. Destinations, load types and
    ''' reinforcements are always set.
    ''' </summary>
    Public Sub New(ByVal m As Model, device As Device)
        MyBase.New(m)

        Me.Name = Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg001") +
                  Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg002") + " (NTC2008)"
        Me.ShortName = "NTC2008"

        ' Return periods paired by index with ag, f0 and tc. ComputeTReturn interpolates between
        ' consecutive entries, and the correction methods clamp results to TReturn(0) and
        ' TReturn(8).
        TReturn(0) = 30.0F
        TReturn(1) = 50.0F
        TReturn(2) = 72.0F
        TReturn(3) = 101.0F
        TReturn(4) = 140.0F
        TReturn(5) = 201.0F
        TReturn(6) = 475.0F
        TReturn(7) = 975.0F
        TReturn(8) = 2475.0F

        ' The four limit states are added in the fixed order SLO, SLD, SLV, SLC.
        ' ResetLimitStateDefinition re-applies the same arguments by name, so a change to one of
        ' these calls needs the same change there.
        LimitStateDefinitions = New LimitStateDefinitionCollection
        LimitStateDefinitions.Add(New LimitStateDefinition("SLO", 0.0F, 81, 0.0F, 2.5F, 0.0F, 1, model, LimitStateDefinition.OutOfPlaneRoleEnum.DoNotVerify))
        LimitStateDefinitions.Add(New LimitStateDefinition("SLD", 0.0F, 63, 0.0F, 2.5F, 0.0F, 2, model, LimitStateDefinition.OutOfPlaneRoleEnum.SLD))
        LimitStateDefinitions.Add(New LimitStateDefinition("SLV", 0.0F, 10, 0.0F, 2.5F, 0.0F, 3, model, LimitStateDefinition.OutOfPlaneRoleEnum.SLV))
        LimitStateDefinitions.Add(New LimitStateDefinition("SLC", 0.0F, 5, 0.0F, 2.5F, 0.0F, 4, model, LimitStateDefinition.OutOfPlaneRoleEnum.DoNotVerify))

        ' These repeat or override the field initializers; UseClass ends as II here, although the
        ' field starts as I.
        Me.Soil = SoilType.A
        Me.Construction = ConstructionType.OpereOrdinarie
        Me.UseClass = UseClassType.II
        Me.TopographicCondition = TopographicConditionType.T1

        ' Partial factors: the _Str and _Geo sets each hold unfavourable values for variable,
        ' structural permanent, non-structural permanent and defined non-structural loads. The
        ' _fav_ fields hold the favourable counterparts, with 0 for variable and non-structural
        ' loads and 1 for the other two.
        Me.GammaVariable_Str = 1.5F
        Me.GammaPermanentStructural_Str = 1.3F
        Me.GammaPermanentNonStructural_Str = 1.5F
        Me.GammaPermanentNonStructuralDefined_Str = 1.3F
        Me.GammaVariable_fav_Str = 0.0F
        Me.GammaPermanentStructural_fav_Str = 1.0F
        Me.GammaPermanentNonStructural_fav_Str = 0.0F
        Me.GammaPermanentNonStructuralDefined_fav_Str = 1.0F
        Me.GammaVariable_Geo = 1.3F
        Me.GammaPermanentStructural_Geo = 1.0F
        Me.GammaPermanentNonStructural_Geo = 1.3F
        Me.GammaPermanentNonStructuralDefined_Geo = 1.0F
        Me.GammaVariable_fav_Geo = 0.0F
        Me.GammaPermanentStructural_fav_Geo = 1.0F
        Me.GammaPermanentNonStructural_fav_Geo = 0.0F
        Me.GammaPermanentNonStructuralDefined_fav_Geo = 1.0F

        ' Textures, and the typologies that hold them, are built only when a device is given,
        ' because each RegITA08_MasonryTypology receives the device along with its bitmap.
        If device IsNot Nothing Then
            ' tx_err_cnt counts texture files that are missing or unreadable. Each failure is
            ' logged and replaced by the built-in tex_concrete resource, so construction continues
            ' with a plain texture instead of stopping.
            Dim tx_err_cnt As Integer = 0
            Dim tx1 As Bitmap, tx2 As Bitmap, tx3 As Bitmap, tx5 As Bitmap, tx6 As Bitmap, tx7 As Bitmap, tx8 As Bitmap, tx9 As Bitmap, tx10 As Bitmap
            Try
                tx1 = New Bitmap(ApplicationDataFolder + "res\textures\tex_1.jpg")
            Catch ex As Exception
                Logger.Log(ex)
                tx_err_cnt += 1
                tx1 = My.Resources.Resources.tex_concrete
            End Try
            Try
                tx2 = New Bitmap(ApplicationDataFolder + "res\textures\tex_2.jpg")
            Catch ex As Exception
                Logger.Log(ex)
                tx_err_cnt += 1
                tx2 = My.Resources.Resources.tex_concrete
            End Try
            Try
                tx3 = New Bitmap(ApplicationDataFolder + "res\textures\tex_3.jpg")
            Catch ex As Exception
                Logger.Log(ex)
                tx_err_cnt += 1
                tx3 = My.Resources.Resources.tex_concrete
            End Try
            Try
                Dim tx4t As Bitmap = New Bitmap(ApplicationDataFolder + "res\textures\tex_4.jpg")
                tx4t.Dispose()
            Catch ex As Exception
                Logger.Log(ex)
                tx_err_cnt += 1
                Dim tx4t As Bitmap = My.Resources.Resources.tex_concrete
            End Try
            Try
                tx5 = New Bitmap(ApplicationDataFolder + "res\textures\tex_5.jpg")
            Catch ex As Exception
                Logger.Log(ex)
                tx_err_cnt += 1
                tx5 = My.Resources.Resources.tex_concrete
            End Try
            Try
                tx6 = New Bitmap(ApplicationDataFolder + "res\textures\tex_6.jpg")
            Catch ex As Exception
                Logger.Log(ex)
                tx_err_cnt += 1
                tx6 = My.Resources.Resources.tex_concrete
            End Try
            Try
                tx7 = New Bitmap(ApplicationDataFolder + "res\textures\tex_7.jpg")
            Catch ex As Exception
                Logger.Log(ex)
                tx_err_cnt += 1
                tx7 = My.Resources.Resources.tex_concrete
            End Try
            Try
                tx8 = New Bitmap(ApplicationDataFolder + "res\textures\tex_mattoni_semipieni.jpg")
            Catch ex As Exception
                Logger.Log(ex)
                tx_err_cnt += 1
                tx8 = My.Resources.Resources.tex_concrete
            End Try
            Try
                tx9 = New Bitmap(ApplicationDataFolder + "res\textures\tex_conci_pietra_tenera.jpg")
            Catch ex As Exception
                Logger.Log(ex)
                tx_err_cnt += 1
                tx9 = My.Resources.Resources.tex_concrete
            End Try
            Try
                tx10 = New Bitmap(ApplicationDataFolder + "res\textures\tex_forati.jpg")
            Catch ex As Exception
                Logger.Log(ex)
                tx_err_cnt += 1
                tx10 = My.Resources.Resources.tex_concrete
            End Try
            ' The bradetix texture is a bmp file rather than a jpg, but it falls back to
            ' tex_concrete in the same way and adds to the same counter.
            Dim tx11 As Bitmap
            Try
                tx11 = New Bitmap(ApplicationDataFolder + "res\textures\tex_bradetix.bmp")
            Catch ex As Exception
                Logger.Log(ex)
                tx_err_cnt += 1
                tx11 = My.Resources.Resources.tex_concrete
            End Try
            ' One summary warning after all loads: the singular message for a single failure, the
            ' other message with the count when several fail, and nothing when every file loaded.
            If tx_err_cnt = 1 Then
                ShowMessage.CustomBoxMsgs("RegulationITA08_textureserr1", MsgBoxStyle.Exclamation, "3DMacro")
            ElseIf tx_err_cnt > 1 Then
                ShowMessage.CustomBoxMsgs("RegulationITA08_textureserr2", MsgBoxStyle.Exclamation, "3DMacro", tx_err_cnt)
            End If
            'Masonry Typologies
            MasonryTypologies = New MasonryTypologyCollection

            ' The order of these Add calls sets each typology's Index. UpdateDictionary assigns
            ' dictionary keys from 14 onward, two per typology, in this order. ChangeTo moves
            ' masonry materials to the typology with the same Index in the target regulation.
            ' Appending keeps existing indexes stable; inserting shifts all later ones.
            MasonryTypologies.Add(New RegITA08_MasonryTypology(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg014"),
                                                               Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg015"),
                                                               tx1, 150, 150, device,   'Bitmap, tex height e width 
                                                               69.0F, 105.0F, 23.0F, 35.0F,
                                                               0.1F, 0.18F, 0.002F, 0.0032F, 0.000019F, 1.5F,
                                                               -1, 1.3, 1.5, 0.9, 2.0, 2.5, 1.5,
                                                               TipoMuroDalterenEnum.OnlyReinforcedInjectionsGrid))

            MasonryTypologies.Add(New RegITA08_MasonryTypology(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg016"),
                                                               Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg017"),
                                                               tx2, 150, 150, device,   'Bitmap, tex height e width 
                                                               102.0F, 144.0F, 34.0F, 48.0F,
                                                               0.2F, 0.3F, 0.0035F, 0.0051F, 0.00002F, 1.4F,
                                                               1.2, 1.2, 1.5, 0.8, 1.7, 2.0, 1.5,
                                                               TipoMuroDalterenEnum.OnlyInnerVertifals))

            MasonryTypologies.Add(New RegITA08_MasonryTypology(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg018"),
                                                               Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg019"),
                                                               tx3, 450, 450, device,   'Bitmap, tex height e width 
                                                               150.0F, 198.0F, 50.0F, 66.0F,
                                                               0.26F, 0.38F, 0.0056F, 0.0074F, 0.000021F, 1.3F,
                                                               -1, 1.1, 1.3, 0.8, 1.5, 1.5, 1.05,
                                                               TipoMuroDalterenEnum.All))

            MasonryTypologies.Add(New RegITA08_MasonryTypology(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg020"),
                                                               Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg021"),
                                                               tx9, 150, 150, device,   'Bitmap, tex height e width 
                                                               90.0F, 126.0F, 30.0F, 42.0F,
                                                               0.14F, 0.24F, 0.0028F, 0.0042F, 0.000016F, 1.5F,
                                                               1.5, -1, 1.5, 0.9, 1.7, 2.0, 1.05,
                                                               TipoMuroDalterenEnum.All))

            MasonryTypologies.Add(New RegITA08_MasonryTypology(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg022"),
                                                               Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg023"),
                                                               tx5, 150, 150, device,   'Bitmap, tex height e width 
                                                               240.0F, 320.0F, 64.0F, 78.0F,
                                                               0.6F, 0.8F, 0.009F, 0.012F, 0.000022F, 1.2F,
                                                               1.2, -1.0, 1.2, 0.7, 1.2, 1.2, 1.05,
                                                               TipoMuroDalterenEnum.AllButDiagonals))

            MasonryTypologies.Add(New RegITA08_MasonryTypology(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg024"),
                                                               Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg025"),
                                                               tx6, 160, 160, device,   'Bitmap, tex height e width 
                                                               120.0F, 180.0F, 40.0F, 60.0F,
                                                               0.24F, 0.4F, 0.006F, 0.0092F, 0.000018F, 1.5F,
                                                               1.5, -1.0, 1.3, 0.7, 1.5, 1.5, 1.05,
                                                               TipoMuroDalterenEnum.AllButDiagonals))

            MasonryTypologies.Add(New RegITA08_MasonryTypology(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg026"),
                                                               Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg027"),
                                                               tx8, 160, 160, device,   'Bitmap, tex height e width 
                                                               350.0F, 560.0F, 87.5F, 140.0F,
                                                               0.5F, 0.8F, 0.024F, 0.032F, 0.000015F, -1.0,
                                                               -1.0, -1.0, -1.0, -1.0, -1.0, -1.0, 1,
                                                               TipoMuroDalterenEnum.AllButDiagonals))
            ' tx10 backs both this typology and the next one, and tx7 backs the last two, so one
            ' Bitmap object is shared by more than one typology.
            MasonryTypologies.Add(New RegITA08_MasonryTypology(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg028"),
                                                               Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg029"),
                                                               tx10, 160, 160, device,   'Bitmap, tex height e width 
                                                               360.0F, 540.0F, 108.0F, 162.0F,
                                                               0.4F, 0.6F, 0.03F, 0.04F, 0.000012F, -1.0,
                                                               -1.0, -1.0, -1.0, -1.0, -1.0, -1.0, 1,
                                                               TipoMuroDalterenEnum.AllButDiagonals))
            MasonryTypologies.Add(New RegITA08_MasonryTypology(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg030"),
                                                               Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg031"),
                                                               tx10, 160, 160, device,   'Bitmap, tex height e width 
                                                               270.0F, 360.0F, 81.0F, 108.0F,
                                                               0.3F, 0.4F, 0.01F, 0.013F, 0.000011F, -1.0,
                                                               -1.0, -1.0, -1.0, -1.0, -1.0, -1.0, 1,
                                                               TipoMuroDalterenEnum.AllButDiagonals))
            MasonryTypologies.Add(New RegITA08_MasonryTypology(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg032"),
                                                               Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg033"),
                                                               tx7, 150, 150, device,   'Bitmap, tex height e width 
                                                               120.0F, 160.0F, 30.0F, 40.0F,
                                                               0.15F, 0.2F, 0.0095F, 0.0125F, 0.000012F, -1,
                                                               -1, -1, -1, -1, -1, -1, 1,
                                                               TipoMuroDalterenEnum.AllButDiagonals))
            MasonryTypologies.Add(New RegITA08_MasonryTypology(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg034"),
                                                               Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg035"),
                                                               tx7, 150, 150, device,   'Bitmap, tex height e width 
                                                               240.0F, 352.0F, 60.0F, 88.0F,
                                                               0.3F, 0.44F, 0.018F, 0.024F, 0.000014F, -1,
                                                               -1, -1, -1, -1, -1, -1, 1,
                                                               TipoMuroDalterenEnum.AllButDiagonals))

            'Bradetix  (only one)
            BradetixTypologies = New BradetixTypologyCollection
            ' The bradetix keys Msg036 and Msg037 follow straight after the masonry keys;
            ' UpdateDictionary relies on this.
            BradetixTypologies.Add(New BradetixTypology(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg036"),
                                                    Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg037"),
                                                    tx11, 160, 160))
        End If

        ' Setta i tipi di carichi FL e relative caratteristiche sia per peso che per categoria
        Me.SetDestinations()
        Me.SetLoadTypes()
        ' SetReinforces is declared Shadows in this class, so this call binds to the version
        ' defined here and not to the base one.
        Me.SetReinforces()

    End Sub

    ''' <summary>
    ''' Reloads localized texts by numeric key, following the order in which the constructor,
    ''' SetLoadTypes, SetDestinations and SetReinforces created the items. Adding or reordering an
    ''' item in one of those methods shifts every following key here, so both sides must change
    ''' together.
    ''' </summary>
    Public Overrides Sub UpdateDictionary()
        Dim item As MasonryTypology
        Dim gr As String = "RegulationITA08"
        Dim i As Integer = 14
        ' Two keys per typology: the 11 typologies use keys 14 to 35, which leaves i at 36 for the
        ' bradetix entry.
        For Each item In Me.MasonryTypologies
            item.Description = GetFromDictionary(gr, i)
            i += 1
            item.Brief = GetFromDictionary(gr, i)
            i += 1
        Next
        ' Reads BradetixTypologies directly, so this needs the collection that the constructor
        ' creates only in its device branch.
        Me.BradetixTypologies.BradetixTypologyCollection(0).Description = GetFromDictionary(gr, i)
        i += 1
        Me.BradetixTypologies.BradetixTypologyCollection(0).Brief = GetFromDictionary(gr, i)

        ' Load types take every other key from 38, because each type has a description key and a
        ' brief key and only the description is refreshed here; the 19 types use 38, 40, ..., 74.
        i = 38
        Dim item2 As LoadItemType
        For Each item2 In Me.FLAreaItemTypes
            item2.Description = GetFromDictionary(gr, i)
            i += 2
        Next

        ' The 12 destinations use keys 76 to 87, one each.
        i = 76
        Dim itme3 As RegDestination
        For Each itme3 In Me.RegDestinations
            itme3.Description = GetFromDictionary(gr, i)
            i += 1
        Next

        ' The seven reinforcement names use keys 111 to 117, in SetReinforces order.
        i = 111
        Dim itme4 As Reinforce
        For Each itme4 In Me.Reinforces
            itme4.Name = GetFromDictionary(gr, i)
            i += 1
        Next
    End Sub

    Public Overrides Function Type() As RegulationType
        Return RegulationType.ITA08
    End Function

    ''' <summary>
    ''' Recomputes the soil factor Ss for each limit state from the soil class and that limit
    ''' state's own F0 and ag, clamps it to the class range, and then lets UpdateS rebuild S.
    ''' Example for soil B with F0 = 2.5 and ag = 0.3: 1.4 - 0.4 * 0.75 = 1.1, which lies inside
    ''' [1.0, 1.2], so Ss = 1.1.
    ''' </summary>
    Public Sub UpdateSs()
        Dim i As Integer
        For i = 0 To Me.LimitStateDefinitions.Count - 1
            ' Limit states flagged as using spectrum data keep their Ss and S as they are.
            If Not Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).UseSpectrumData(RegulationType.baseclass) Then

                Select Case Me.Soil
                    Case SoilType.A
                        Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss = 1.0F
                    Case SoilType.B
                        Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss = 1.4 - 0.4 * Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).F0 * Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).ag
                        If Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss < 1.0 Then
                            Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss = 1.0F
                        End If
                        If Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss > 1.2 Then
                            Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss = 1.2F
                        End If
                    Case SoilType.C
                        Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss = 1.7 - 0.6 * Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).F0 * Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).ag
                        If Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss < 1.0 Then
                            Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss = 1.0F
                        End If
                        If Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss > 1.5 Then
                            Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss = 1.5F
                        End If
                    Case SoilType.D
                        ' Soil D has the widest range, 0.9 to 1.8. With F0 = 2.5 and ag = 0.25 the
                        ' formula gives 2.4 - 0.9375 = 1.4625, which is kept unchanged.
                        Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss = 2.4 - 1.5 * Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).F0 * Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).ag
                        If Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss < 0.9 Then
                            Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss = 0.9F
                        End If
                        If Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss > 1.8 Then
                            Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss = 1.8F
                        End If
                    Case SoilType.E
                        Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss = 2.0 - 1.1 * Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).F0 * Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).ag
                        If Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss < 1.0 Then
                            Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss = 1.0F
                        End If
                        If Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss > 1.6 Then
                            Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Ss = 1.6F
                        End If
                End Select

                ' UpdateS runs after Ss is stored, so S is built from the new value.
                Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).UpdateS(Me)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets Cc for each limit state as a power of its T_c: Cc = a * T_c^b with (a, b) = (1.1, -0.2)
    ''' for B, (1.05, -0.33) for C, (1.25, -0.5) for D and (1.15, -0.4) for E, and Cc = 1 for A.
    ''' With T_c = 0.3 on soil C, Cc ≈ 1.05 * 1.488 ≈ 1.56. Limit states using spectrum data are
    ''' skipped.
    ''' </summary>
    Public Sub UpdateCc()
        Dim i As Integer
        For i = 0 To Me.LimitStateDefinitions.Count - 1
            If Not Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).UseSpectrumData(RegulationType.baseclass) Then

                Select Case Me.Soil
                    Case SoilType.A
                        Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Cc = 1.0F
                    Case SoilType.B
                        ' A T_c of 0 makes Math.Pow return positive infinity for these negative
                        ' exponents.
                        Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Cc = 1.1 * Math.Pow(Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).T_c, -0.2)
                    Case SoilType.C
                        Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Cc = 1.05 * Math.Pow(Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).T_c, -0.33)
                    Case SoilType.D
                        Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Cc = 1.25 * Math.Pow(Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).T_c, -0.5)
                    Case SoilType.E
                        Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Cc = 1.15 * Math.Pow(Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).T_c, -0.4)
                End Select

                Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).UpdateT(Me)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Fills ag, f0 and tc for the nine return periods from the site location and optionally scales
    ''' ag. It then hands the arrays either to every limit state or only to _lsd, and caches ag_475
    ''' and ag_50. lData, when given, replaces model.LocationData both for the coordinates and for
    ''' the choice of branch.
    ''' </summary>
    Public Overrides Sub UpdateLocationSetting(Optional lData As LocationData = Nothing, Optional LimitStatesLocked As Boolean? = Nothing,
                                  Optional bkBuildingStructure As Model.BuildingStructureType? = Nothing,
                                  Optional bkExistingBuilding As Boolean = True,
                                  Optional _lsd As LimitStateDefinition = Nothing)

        Dim latitude As Single, longitude As Single
        ' Coordinates are read before any branch, so the grid search further down can use them.
        If lData Is Nothing Then
            latitude = model.LocationData.Coordinates.latitude
            longitude = model.LocationData.Coordinates.longitude
        Else
            latitude = lData.Coordinates.latitude
            longitude = lData.Coordinates.longitude
        End If

        Dim i As Integer

        ' The hand-written island and Sardinia tables below are divided by this g; values
        ' interpolated from the spe.dat grid are not.
        Dim g As Single = 9.806F

        Dim minor_island_switch As Integer

        Dim tmp_dist_sq As Single
        Dim else_condition As Integer
        Dim cnt As Integer

        ' The branch is chosen from the same location that supplies the coordinates.
        Dim locData As LocationData = If(lData Is Nothing, model.LocationData, lData)
        ' Minor islands use fixed tables chosen by MinorIslandIndex. Indexes 0 to 7 share one set,
        ' and 8 and 9, 10 and 11, and 12 and 13 each share another; any other index falls to Case
        ' Else. The first set is the same as the Sardinia table further down.
        If locData.Type = LocationData.LocationType.MinorIslands Then
            minor_island_switch = locData.MinorIslandIndex
            Select Case minor_island_switch
                Case 0, 1, 2, 3, 4, 5, 6, 7
                    ag(0) = 0.186 / g
                    f0(0) = 2.61F
                    tc(0) = 0.273F
                    ag(1) = 0.235 / g
                    f0(1) = 2.67F
                    tc(1) = 0.296F
                    ag(2) = 0.274 / g
                    f0(2) = 2.7F
                    tc(2) = 0.303F
                    ag(3) = 0.314 / g
                    f0(3) = 2.73F
                    tc(3) = 0.307F
                    ag(4) = 0.351 / g
                    f0(4) = 2.78F
                    tc(4) = 0.313F
                    ag(5) = 0.393 / g
                    f0(5) = 2.82F
                    tc(5) = 0.322F
                    ag(6) = 0.5 / g
                    f0(6) = 2.88F
                    tc(6) = 0.34F
                    ag(7) = 0.603 / g
                    f0(7) = 2.98F
                    tc(7) = 0.372F
                    ag(8) = 0.747 / g
                    f0(8) = 3.09F
                    tc(8) = 0.401F
                Case 8, 9
                    ag(0) = 0.239 / g
                    f0(0) = 2.61F
                    tc(0) = 0.245F
                    ag(1) = 0.303 / g
                    f0(1) = 2.61F
                    tc(1) = 0.272F
                    ag(2) = 0.347 / g
                    f0(2) = 2.61F
                    tc(2) = 0.298F
                    ag(3) = 0.389 / g
                    f0(3) = 2.66F
                    tc(3) = 0.326F
                    ag(4) = 0.43 / g
                    f0(4) = 2.69F
                    tc(4) = 0.366F
                    ag(5) = 0.481 / g
                    f0(5) = 2.71F
                    tc(5) = 0.401F
                    ag(6) = 0.6 / g
                    f0(6) = 2.92F
                    tc(6) = 0.476F
                    ag(7) = 0.707 / g
                    f0(7) = 3.07F
                    tc(7) = 0.517F
                    ag(8) = 0.852 / g
                    f0(8) = 3.27F
                    tc(8) = 0.564F
                Case 10, 11
                    ag(0) = 0.429 / g
                    f0(0) = 2.5F
                    tc(0) = 0.4F
                    ag(1) = 0.554 / g
                    f0(1) = 2.5F
                    tc(1) = 0.4F
                    ag(2) = 0.661 / g
                    f0(2) = 2.5F
                    tc(2) = 0.4F
                    ag(3) = 0.776 / g
                    f0(3) = 2.5F
                    tc(3) = 0.4F
                    ag(4) = 0.901 / g
                    f0(4) = 2.5F
                    tc(4) = 0.4F
                    ag(5) = 1.056 / g
                    f0(5) = 2.5F
                    tc(5) = 0.4F
                    ag(6) = 1.5 / g
                    f0(6) = 2.5F
                    tc(6) = 0.4F
                    ag(7) = 1.967 / g
                    f0(7) = 2.5F
                    tc(7) = 0.4F
                    ag(8) = 2.725 / g
                    f0(8) = 2.5F
                    tc(8) = 0.4F
                Case 12, 13
                    ag(0) = 0.35 / g
                    f0(0) = 2.7F
                    tc(0) = 0.4F
                    ag(1) = 0.558 / g
                    f0(1) = 2.7F
                    tc(1) = 0.4F
                    ag(2) = 0.807 / g
                    f0(2) = 2.7F
                    tc(2) = 0.4F
                    ag(3) = 1.02 / g
                    f0(3) = 2.7F
                    tc(3) = 0.4F
                    ag(4) = 1.214 / g
                    f0(4) = 2.7F
                    tc(4) = 0.4F
                    ag(5) = 1.46 / g
                    f0(5) = 2.7F
                    tc(5) = 0.4F
                    ag(6) = 2.471 / g
                    f0(6) = 2.7F
                    tc(6) = 0.4F
                    ag(7) = 3.212 / g
                    f0(7) = 2.7F
                    tc(7) = 0.4F
                    ag(8) = 4.077 / g
                    f0(8) = 2.7F
                    tc(8) = 0.4F
                Case Else
                    ag(0) = 0.618 / g
                    f0(0) = 2.45F
                    tc(0) = 0.287F
                    ag(1) = 0.817 / g
                    f0(1) = 2.48F
                    tc(1) = 0.29F
                    ag(2) = 0.983 / g
                    f0(2) = 2.51F
                    tc(2) = 0.294F
                    ag(3) = 1.166 / g
                    f0(3) = 2.52F
                    tc(3) = 0.29F
                    ag(4) = 1.354 / g
                    f0(4) = 2.56F
                    tc(4) = 0.29F
                    ag(5) = 1.58 / g
                    f0(5) = 2.56F
                    tc(5) = 0.29F
                    ag(6) = 2.2 / g
                    f0(6) = 2.56F
                    tc(6) = 0.292F
                    ag(7) = 2.823 / g
                    f0(7) = 2.65F
                    tc(7) = 0.316F
                    ag(8) = 3.746 / g
                    f0(8) = 2.76F
                    tc(8) = 0.324F
            End Select
        Else
            ' Sardinia takes a single fixed table, with no file access and no interpolation.
            If (locData.IsSardinia()) Then
                ag(0) = 0.186 / g
                f0(0) = 2.61F
                tc(0) = 0.273F
                ag(1) = 0.235 / g
                f0(1) = 2.67F
                tc(1) = 0.296F
                ag(2) = 0.274 / g
                f0(2) = 2.7F
                tc(2) = 0.303F
                ag(3) = 0.314 / g
                f0(3) = 2.73F
                tc(3) = 0.307F
                ag(4) = 0.351 / g
                f0(4) = 2.78F
                tc(4) = 0.313F
                ag(5) = 0.393 / g
                f0(5) = 2.82F
                tc(5) = 0.322F
                ag(6) = 0.5 / g
                f0(6) = 2.88F
                tc(6) = 0.34F
                ag(7) = 0.603 / g
                f0(7) = 2.98F
                tc(7) = 0.372F
                ag(8) = 0.747 / g
                f0(8) = 3.09F
                tc(8) = 0.401F

            Else

                ' Per ognuno dei quattro quadranti attorno al sito si cerca il punto della griglia
                ' più vicino, poi si interpolano i parametri con pesi inversamente proporzionali
                ' alle distanze: parametro_sito = (sum parametro_i / d_i) / (sum 1 / d_i)
                Dim min_dist_sq(3) As Single
                ' Four slots, one per quadrant around the site, indexed by else_condition in the
                ' scan below.
                Dim min_latitude(3) As Single
                Dim min_longitude(3) As Single
                Dim min_lat_index(3) As Integer
                Dim min_lon_index(3) As Integer

                ' Per quadrant and per return period, these hold the raw values that become ag
                ' (spectra_a), f0 (spectra_b) and tc (spectra_c).
                Dim spectra_a(3, 8) As Single
                Dim spectra_b(3, 8) As Single
                Dim spectra_c(3, 8) As Single

                'Preset ag(), to avoid crash
                For i = 0 To 8
                    Me.ag(i) = 0.0F
                    Me.f0(i) = 0.0F
                    Me.tc(i) = 0.0F
                Next

                For i = 0 To 3
                    ' 100 is the starting best distance for each quadrant, so a grid point fills a
                    ' slot only if it is closer than that. A quadrant that no point reaches keeps
                    ' record 0 and coordinates 0, 0.
                    min_dist_sq(i) = 100
                    min_latitude(i) = 0.0F
                    min_longitude(i) = 0.0F
                Next
                ' first look for the 4 points (from spe_idx.dat) closer to the site 
                Dim strml As Integer = FreeFile()
                ' FreeFile gives an unused file number; the same number is reused for spe.dat
                ' after FileClose.
                FileOpen(strml, ApplicationDataFolder + "res\geo\spe_idx.dat", OpenMode.Binary, OpenAccess.Read)
                Dim stream_counter As Integer = 0
                While True
                    Try
                        Dim idaree As Integer
                        Dim lat_i As Integer
                        Dim long_i As Integer

                        ' Each index record is three Integers: idaree, then two coordinates stored
                        ' multiplied by 100000, so 4185000 reads as 41.85. An idaree of 0 ends the
                        ' list.
                        FileGet(strml, idaree)
                        If idaree = 0 Then Exit While
                        FileGet(strml, long_i)
                        FileGet(strml, lat_i)

                        Dim tmp_latitude As Single, tmp_longitude As Single
                        tmp_latitude = long_i / 100000.0F
                        tmp_longitude = lat_i / 100000.0F
                        ' DistanceBetween with both z values at 0 is used only to rank candidates;
                        ' the distances used as weights are computed again later.
                        tmp_dist_sq = UtilBase.DistanceBetween(tmp_latitude, tmp_longitude, 0.0F, latitude, longitude, 0.0F)
                        ' The two comparisons split grid points into four quadrants around the
                        ' site, numbered 0 to 3, so each corner of the surrounding cell keeps its
                        ' own nearest point.
                        If tmp_longitude < longitude Then
                            If tmp_latitude < latitude Then
                                else_condition = 0 ' true - true
                            Else
                                else_condition = 1 ' true - false
                            End If
                        Else
                            If tmp_latitude < latitude Then
                                else_condition = 2 ' false - true
                            Else
                                else_condition = 3 ' false - false
                            End If
                        End If
                        If tmp_dist_sq < min_dist_sq(else_condition) Then
                            min_dist_sq(else_condition) = tmp_dist_sq
                            ' min_latitude receives tmp_longitude and min_longitude receives
                            ' tmp_latitude. The distance calls below pass min_longitude first,
                            ' which keeps the pairing with the site's latitude and longitude.
                            min_latitude(else_condition) = tmp_longitude
                            min_longitude(else_condition) = tmp_latitude
                            ' stream_counter is the zero-based position of this record in
                            ' spe_idx.dat, and it serves as the record number in spe.dat.
                            min_lat_index(else_condition) = stream_counter 'record in spe.dat
                            min_lon_index(else_condition) = idaree
                        End If

                        stream_counter += 1
                    Catch ex As Exception
                        ' A read error, including reading past the end without meeting the 0
                        ' terminator, shows this message and stops the scan; the points found so
                        ' far are still used.
                        ShowMessage.ShowMsg(ex.ToString + vbCrLf + vbCrLf + "Errore nella lettura del file spe_idx.dat. Contatore di flusso: " + stream_counter.ToString + ". Contattare il servizio tecnico Esempio Software. ", MsgBoxStyle.Critical, "3DMacro")
                        Exit While
                    End Try

                End While
                FileClose(strml)
                ' next look for geo_val in the specific corresponding file
                Dim ipos As Integer = 27
                FileOpen(strml, ApplicationDataFolder + "res\geo\spe.dat", OpenMode.Binary, OpenAccess.Read)

                ' Each spe.dat record is 27 four-byte Integers, a, b and c for each of the nine
                ' return periods. Record k therefore starts at byte 4 * k * 27 + 1, since FileGet
                ' positions are one-based; record 2 starts at byte 217. Later reads continue
                ' sequentially.
                For i = 0 To 3
                    FileGet(strml, cnt, ((4 * min_lat_index(i)) * ipos) + 1)
                    ' a is divided by 100000 and b and c by 10000; a stored b of 25000 becomes an
                    ' f0 of 2.5.
                    spectra_a(i, 0) = CSng(CDbl(CSng(cnt)) / 10000 / 10.0)
                    FileGet(strml, cnt)
                    spectra_b(i, 0) = CSng(CDbl(CSng(cnt)) / 10000)
                    FileGet(strml, cnt)
                    spectra_c(i, 0) = CSng(CDbl(CSng(cnt)) / 10000)
                    For j As Integer = 1 To 8
                        FileGet(strml, cnt)
                        spectra_a(i, j) = CSng(CDbl(CSng(cnt)) / 10000 / 10.0)
                        FileGet(strml, cnt)
                        spectra_b(i, j) = CSng(CDbl(CSng(cnt)) / 10000)
                        FileGet(strml, cnt)
                        spectra_c(i, j) = CSng(CDbl(CSng(cnt)) / 10000)
                    Next
                Next
                FileClose(strml)

                ' Evaluate geo values
                Dim distances(3) As Single
                ' Site and corner coordinates are rounded to three decimals before the distances
                ' that serve as weights are computed.
                latitude = CSng(Math.Round(latitude, 3))
                longitude = CSng(Math.Round(longitude, 3))
                For i = 0 To 3
                    min_longitude(i) = CSng(Math.Round(min_longitude(i), 3))
                    min_latitude(i) = CSng(Math.Round(min_latitude(i), 3))
                    distances(i) = UtilBase.DistanceBetweenGeoPoint_SphericalLawCosines(min_longitude(i), min_latitude(i), latitude, longitude)
                    ' Each distance later becomes a divisor, so an exact 0 from the spherical-law
                    ' formula is replaced with the planar DistanceBetween result.
                    If distances(i).Equals(0.0F) Then distances(i) = UtilBase.DistanceBetween(min_longitude(i), min_latitude(i), 0.0F, latitude, longitude, 0.0F)
                Next
                For j As Integer = 0 To 8
                    ' Inverse-distance weighting, per return period. Example with distances 1, 2,
                    ' 2, 4 and corner ag values 0.10, 0.12, 0.14, 0.20: the numerator is 0.10 +
                    ' 0.06 + 0.07 + 0.05 = 0.28 and the weights sum to 1 + 0.5 + 0.5 + 0.25 =
                    ' 2.25, so ag = 0.1244.
                    ag(j) = ((spectra_a(0, j) / distances(0)) + (spectra_a(1, j) / distances(1)) +
                             (spectra_a(2, j) / distances(2)) + (spectra_a(3, j) / distances(3))) /
                            (1 / distances(0) + 1 / distances(1) + 1 / distances(2) + 1 / distances(3))
                    f0(j) = ((spectra_b(0, j) / distances(0)) + (spectra_b(1, j) / distances(1)) +
                             (spectra_b(2, j) / distances(2)) + (spectra_b(3, j) / distances(3))) /
                            (1 / distances(0) + 1 / distances(1) + 1 / distances(2) + 1 / distances(3))
                    tc(j) = ((spectra_c(0, j) / distances(0)) + (spectra_c(1, j) / distances(1)) +
                          (spectra_c(2, j) / distances(2)) + (spectra_c(3, j) / distances(3))) /
                         (1 / distances(0) + 1 / distances(1) + 1 / distances(2) + 1 / distances(3))
                Next
                last_lat = latitude
                last_lon = longitude

            End If

        End If
        ' Every branch above rebuilds ag from tables or files before this point, so scaling does
        ' not compound across repeated calls; f0 and tc stay unscaled.
        If Me.IsPGAAmplified Then
            ' Amplifica tutti i valori di accelerazione per il fattore PGAAmplifier digitato
            Dim SFactor As Single
            Logger.Log("Valore3 PGAAmplifier = " + Me.PGAAmplifier, DebugLevel.Production)
            SFactor = UtilBase.ValSingle(Me.PGAAmplifier)

            Logger.Log("Valore4 PGAAmplifier = " + SFactor.ToString, DebugLevel.Production)
            ' ag.Count is 9, covering every return period, so ag_475 and ag_50 set below also
            ' include the factor.
            For i = 0 To ag.Count - 1
                ag(i) *= SFactor
            Next
        End If

        Dim lsd_index As Integer
        ' With no _lsd, every limit state is updated and the last argument is True. With _lsd,
        ' only that object is updated, with False, and the collection is left alone;
        ' GetSpectralValueForTr relies on this.
        If _lsd Is Nothing Then
            For lsd_index = 0 To Me.LimitStateDefinitions.Count - 1
                Me.LimitStateDefinitions.LimitStateDefinitionCollection(lsd_index).UpdateSpectrumData_RegITA08(Me.ag, Me.f0, Me.tc, Me, LimitStatesLocked, bkBuildingStructure, True)
            Next
        Else
            _lsd.UpdateSpectrumData_RegITA08(Me.ag, Me.f0, Me.tc, Me, LimitStatesLocked, bkBuildingStructure, False)
        End If

        ' ag(6) is the entry for TReturn 475 and ag(2) the entry for TReturn 72.
        ag_475 = ag(6)
        ag_50 = ag(2)
    End Sub

    Public Overrides Function GetReference_ag_50() As Single
        Return Me.ag_50
    End Function

    ''' <summary>
    ''' Replaces the base list with this regulation's area load types. A type's position is its
    ''' Index: ChangeToLoad maps it to target-regulation indexes, and UpdateDictionary reads
    ''' descriptions from keys 38 upward in the same order. Every type starts with all four
    ''' combination factors at 1.0.
    ''' </summary>
    Public Overrides Sub SetLoadTypes()
        MyBase.SetLoadTypes()

        Dim lt As LoadItemType

        'Verticali
        FLAreaItemTypes = New LoadItemTypeCollection

        ' The first two types, Own and PermanentStructural, take Index 0 and 1; ChangeToLoad acts
        ' only on types with Index above 1, so these two are never remapped.
        lt = New LoadItemType(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg038"),
                                      Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg039"),
                                      LoadItemType.ItemSpecEnum.Own, False, 0.0F)
        Me.FLAreaItemTypes.Add(lt)
        Me.SetLoadCombination(lt, 1.0F, 1.0F, 1.0F, 1.0F)

        lt = New LoadItemType(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg040"),
                              Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg041"),
                              LoadItemType.ItemSpecEnum.PermanentStructural,
                              False, 0.0F)
        Me.FLAreaItemTypes.Add(lt)
        Me.SetLoadCombination(lt, 1.0F, 1.0F, 1.0F, 1.0F)

        lt = New LoadItemType(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg042"),
                              Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg043"),
                              LoadItemType.ItemSpecEnum.PermanentNonStructural,
                              False, 0.0F)
        Me.FLAreaItemTypes.Add(lt)
        Me.SetLoadCombination(lt, 1.0F, 1.0F, 1.0F, 1.0F)

        lt = New LoadItemType(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg044"),
                              Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg045"),
                              LoadItemType.ItemSpecEnum.PermanentNonStructuralCD,
                              False, 0.0F)
        Me.FLAreaItemTypes.Add(lt)
        Me.SetLoadCombination(lt, 1.0F, 1.0F, 1.0F, 1.0F)

        lt = New LoadItemType(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg046"),
                              Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg047"),
                              LoadItemType.ItemSpecEnum.Variable,
                              True, 0.0002F)
        Me.FLAreaItemTypes.Add(lt)
        Me.SetLoadCombination(lt, 1.0F, 1.0F, 1.0F, 1.0F)

        lt = New LoadItemType(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg048"),
                              Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg049"),
                              LoadItemType.ItemSpecEnum.Variable,
                              True, 0.0002F)
        Me.FLAreaItemTypes.Add(lt)
        Me.SetLoadCombination(lt, 1.0F, 1.0F, 1.0F, 1.0F)

        lt = New LoadItemType(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg050"),
                              Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg051"),
                              LoadItemType.ItemSpecEnum.Variable,
                              True, 0.0003F)
        Me.FLAreaItemTypes.Add(lt)
        Me.SetLoadCombination(lt, 1.0F, 1.0F, 1.0F, 1.0F)

        lt = New LoadItemType(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg052"),
                              Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg053"),
                              LoadItemType.ItemSpecEnum.Variable,
                              True, 0.0003F)
        Me.FLAreaItemTypes.Add(lt)
        Me.SetLoadCombination(lt, 1.0F, 1.0F, 1.0F, 1.0F)

        lt = New LoadItemType(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg054"),
                              Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg055"),
                              LoadItemType.ItemSpecEnum.Variable,
                              True, 0.0004F)
        Me.FLAreaItemTypes.Add(lt)
        Me.SetLoadCombination(lt, 1.0F, 1.0F, 1.0F, 1.0F)

        lt = New LoadItemType(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg056"),
                              Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg057"),
                              LoadItemType.ItemSpecEnum.Variable,
                              True, 0.0005F)
        Me.FLAreaItemTypes.Add(lt)
        Me.SetLoadCombination(lt, 1.0F, 1.0F, 1.0F, 1.0F)

        lt = New LoadItemType(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg058"),
                              Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg059"),
                              LoadItemType.ItemSpecEnum.Variable,
                              True, 0.0004F)
        Me.FLAreaItemTypes.Add(lt)
        Me.SetLoadCombination(lt, 1.0F, 1.0F, 1.0F, 1.0F)

        lt = New LoadItemType(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg060"),
                              Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg061"),
                              LoadItemType.ItemSpecEnum.Variable,
                              True, 0.0005F)
        Me.FLAreaItemTypes.Add(lt)
        Me.SetLoadCombination(lt, 1.0F, 1.0F, 1.0F, 1.0F)

        lt = New LoadItemType(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg062"),
                              Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg063"),
                              LoadItemType.ItemSpecEnum.Variable,
                              True, 0.0006F)
        Me.FLAreaItemTypes.Add(lt)
        Me.SetLoadCombination(lt, 1.0F, 1.0F, 1.0F, 1.0F)

        lt = New LoadItemType(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg064"), 'tetto 
                              Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg065"),
                              LoadItemType.ItemSpecEnum.Variable,
                              True, 0.0006F)
        Me.FLAreaItemTypes.Add(lt)
        Me.SetLoadCombination(lt, 1.0F, 1.0F, 1.0F, 1.0F)

        lt = New LoadItemType(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg066"),
                              Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg067"),
                              LoadItemType.ItemSpecEnum.Variable,
                              True, 0.00025F)
        Me.FLAreaItemTypes.Add(lt)
        Me.SetLoadCombination(lt, 1.0F, 1.0F, 1.0F, 1.0F)

        lt = New LoadItemType(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg068"),
                              Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg069"),
                              LoadItemType.ItemSpecEnum.Variable,
                              True, 0.00025F)
        Me.FLAreaItemTypes.Add(lt)
        Me.SetLoadCombination(lt, 1.0F, 1.0F, 1.0F, 1.0F)

        lt = New LoadItemType(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg070"),
                              Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg071"),
                              LoadItemType.ItemSpecEnum.Variable,
                              True, 0.00005F)
        Me.FLAreaItemTypes.Add(lt)
        Me.SetLoadCombination(lt, 1.0F, 1.0F, 1.0F, 1.0F)

        ' Novità e item non destinati ad area
        lt = New LoadItemType(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg072"),
                              Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg073"),
                              LoadItemType.ItemSpecEnum.WindPressure,
                              False, 0.0F)
        ' WindType and TerrainThrustType keep direct references to the last two entries, which are
        ' also in the list at Index 17 and 18; the EU wind conversion in ChangeToLoad looks for
        ' Index 17.
        WindType = lt
        Me.FLAreaItemTypes.Add(lt)
        Me.SetLoadCombination(lt, 1.0F, 1.0F, 1.0F, 1.0F)

        lt = New LoadItemType(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg074"),
                              Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg075"),
                              LoadItemType.ItemSpecEnum.TerrainThrust,
                              False, 0.0F)
        TerrainThrustType = lt
        Me.FLAreaItemTypes.Add(lt)
        Me.SetLoadCombination(lt, 1.0F, 1.0F, 1.0F, 1.0F)

    End Sub

    ''' <summary>
    ''' Builds twelve destinations, each with its ψ0, ψ1, ψ2 and seismic ψ2 values. The index
    ''' argument is Count before the Add, so each destination's index is its position, 0 to 11.
    ''' ChangeToLoad's destination tables and UpdateDictionary's keys 76 to 87 depend on that order.
    ''' </summary>
    Public Overrides Sub SetDestinations()
        MyBase.SetDestinations()

        Dim lt As RegDestination

        Me.RegDestinations = New RegDestinationCollection

        '0 FC
        lt = New RegDestination(Me, Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg076"), Me.RegDestinations.Count,
                                New RegITA08_LoadCombinationRule(0.7F, 0.5F, 0.3F, 0.3F))
        Me.RegDestinations.Add(lt)
        '1 FA
        lt = New RegDestination(Me, Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg077"), Me.RegDestinations.Count,
                                New RegITA08_LoadCombinationRule(0.7F, 0.5F, 0.3F, 0.3F))
        Me.RegDestinations.Add(lt)
        '2 FS_m
        lt = New RegDestination(Me, Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg078"), Me.RegDestinations.Count,
                                New RegITA08_LoadCombinationRule(0.7F, 0.7F, 0.6F, 0.6F))
        Me.RegDestinations.Add(lt)
        '3 FS_va
        lt = New RegDestination(Me, Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg079"), Me.RegDestinations.Count,
                                New RegITA08_LoadCombinationRule(0.7F, 0.7F, 0.6F, 0.6F))
        Me.RegDestinations.Add(lt)
        '4 AM
        lt = New RegDestination(Me, Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg080"), Me.RegDestinations.Count,
                                New RegITA08_LoadCombinationRule(1.0F, 0.9F, 0.8F, 0.8F))
        Me.RegDestinations.Add(lt)
        '5 cisterne
        lt = New RegDestination(Me, Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg081"), Me.RegDestinations.Count,
                                New RegITA08_LoadCombinationRule(0.7F, 0.7F, 0.6F, 0.6F))
        Me.RegDestinations.Add(lt)

        '6 terrazzi, scale, balconi
        lt = New RegDestination(Me, Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg082"), Me.RegDestinations.Count,
                                New RegITA08_LoadCombinationRule(0.7F, 0.5F, 0.3F, 0.3F))
        Me.RegDestinations.Add(lt)

        '7 Carichi verticali su fondazioni
        lt = New RegDestination(Me, Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg083"), Me.RegDestinations.Count,
                                New RegITA08_LoadCombinationRule(0.0F, 0.0F, 0.0F, 0.0F))
        Me.RegDestinations.Add(lt)

        '8 vento
        lt = New RegDestination(Me, Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg084"), Me.RegDestinations.Count,
                                New RegITA08_LoadCombinationRule(0.6F, 0.2F, 0.0F, 0.0F))
        Me.RegDestinations.Add(lt)

        '9 imbiancamento
        lt = New RegDestination(Me, Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg085"), Me.RegDestinations.Count,
                                New RegITA08_LoadCombinationRule(0.5F, 0.2F, 0.0F, 0.0F))
        Me.RegDestinations.Add(lt)

        '10 variabile con Psi2S>Psi0
        lt = New RegDestination(Me, Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg086"), Me.RegDestinations.Count,
                                New RegITA08_LoadCombinationRule(0.7F, 0.5F, 0.2F, 0.2F))
        Me.RegDestinations.Add(lt)

        '11 spinta del terreno
        lt = New RegDestination(Me, Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg087"), Me.RegDestinations.Count,
                                New RegITA08_LoadCombinationRule(0.6F, 0.5F, 0.0F, 0.0F))
        Me.RegDestinations.Add(lt)

    End Sub

    Public Overrides Function GetNewLoadCombination() As LoadCombinationRule
        ' A new combination starts with all four factors at 1.0, like the load types in
        ' SetLoadTypes.
        Return New RegITA08_LoadCombinationRule(1.0F, 1.0F, 1.0F, 1.0F)
    End Function

    ''' <summary>
    ''' FLAreaItem overload: psi2 fills both the ordinary and the seismic slot.
    ''' </summary>
    Public Sub SetLoadCombination(ByVal loaditem As FLAreaItem, ByVal psi0 As Single, ByVal psi1 As Single, ByVal psi2 As Single)
        Dim x As New RegITA08_LoadCombinationRule(psi0, psi1, psi2, psi2)
        loaditem.SetCombination(x)
    End Sub

    ''' <summary>
    ''' LoadItemType overload with a separate seismic ψ2; SetLoadTypes passes 1.0 for all four
    ''' values.
    ''' </summary>
    Public Sub SetLoadCombination(ByVal itemtype As LoadItemType, ByVal psi0 As Single, ByVal psi1 As Single, ByVal psi2 As Single, psi2seismic As Single)
        Dim x As New RegITA08_LoadCombinationRule(psi0, psi1, psi2, psi2seismic)
        itemtype.SetCombination(x)
    End Sub

    ''' <summary>
    ''' Writes one bracketed block of tag-value pairs. Enums are written as Integer, so their
    ''' numeric values are part of the file format. Limit states are written as a count under
    ''' BFILE_LIMITSTATES, followed by each definition's own serialized data;
    ''' inSerializeBuildingData reads them back the same way.
    ''' </summary>
    Public Overrides Sub SerializeBuildingData(ByVal nfile As FileStream)
        FileUtilities.BDataFileBracketAdd(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_NEWBUILDING, Me.NewBuilding)
        FileUtilities.BinaryWrite(nfile, BFILE_SOIL, CInt(Me.Soil))
        FileUtilities.BinaryWrite(nfile, BFILE_TYPEFORDAMAGE, Me.BuildingTypeForDamage)
        FileUtilities.BinaryWrite(nfile, BFILE_CSI, csi)
        FileUtilities.BinaryWrite(nfile, BFILE_ETA, eta)
        FileUtilities.BinaryWrite(nfile, BFILE_CONSTRUCTION, CInt(Me.Construction))
        FileUtilities.BinaryWrite(nfile, BFILE_USECLASS, CInt(Me.UseClass))
        FileUtilities.BinaryWrite(nfile, BFILE_TOPOGRAPHICCONDITION, CInt(Me.TopographicCondition))
        FileUtilities.BinaryWrite(nfile, BFILE_VN, Me.Vn)
        FileUtilities.BinaryWrite(nfile, BFILE_CU, Me.Cu)
        FileUtilities.BinaryWrite(nfile, BFILE_VR, Me.Vr)
        FileUtilities.BinaryWrite(nfile, BFILE_ST, Me.St)
        FileUtilities.BinaryWrite(nfile, BFILE_PGA, Me.ag_475)
        FileUtilities.BinaryWrite(nfile, BFILE_PGA_50, Me.ag_50)
        FileUtilities.BinaryWrite(nfile, BFILE_H, H)
        FileUtilities.BinaryWrite(nfile, BFILE_HOPERA, H_opera)

        FileUtilities.BinaryWrite(nfile, BFILE_LIMITSTATES, Me.LimitStateDefinitions.Count)
        Dim lsd As LimitStateDefinition
        For Each lsd In LimitStateDefinitions
            lsd.Serialize(nfile)
        Next

        FileUtilities.BinaryWrite(nfile, BFILE_NAME, Me.Name)
        FileUtilities.BinaryWrite(nfile, BFILE_SHORTNAME, Me.ShortName)
        ' The BFILE_DESCRIPTION tag carries ConnectedRegulations.
        FileUtilities.BinaryWrite(nfile, BFILE_DESCRIPTION, Me.ConnectedRegulations)
        FileUtilities.BinaryWrite(nfile, BFILE_ISPGAAMPLIFIED, Me.IsPGAAmplified)
        FileUtilities.BinaryWrite(nfile, BFILE_PGAAMPLIFIER, Me.PGAAmplifier)
        FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    ''' <summary>
    ''' Reads tags until the closing bracket, in any order, so a missing tag leaves the current
    ''' value. An unknown tag raises VB error 200. Location tags are not stored on this object: they
    ''' set _bLocations and fill locals that afterwards replace model.LocationData.
    ''' </summary>
    Public Overrides Sub inSerializeBuildingData(nfile As FileStream)
        Dim _m As Boolean
        Dim _igst As Integer
        Dim _name_old As String, _locality_old As String
        Dim _coordx_old As Single, _coordy_old As Single
        Dim _minorIsle As Boolean
        Dim _bLocations As Boolean = False
        Dim _n_lsd As Integer

        FileUtilities.BFileCheckAdd(nfile)
        Dim code As Byte
        Do
            code = BinRead.GetCode(nfile)
            Select Case code
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE ' fine blocco
                    Exit Do
                Case BFILE_NEWBUILDING : Me.NewBuilding = BinRead.GetBoolean(nfile)
                Case BFILE_SOIL : Me.Soil = CType(BinRead.GetInteger(nfile), SoilType)
                Case BFILE_TYPEFORDAMAGE : Me.BuildingTypeForDamage = BinRead.GetInteger(nfile)
                Case BFILE_CSI : Me.csi = BinRead.GetSingle(nfile)
                Case BFILE_ETA : Me.eta = BinRead.GetSingle(nfile)
                Case BFILE_CONSTRUCTION : Me.Construction = CType(BinRead.GetInteger(nfile), ConstructionType)
                Case BFILE_USECLASS : Me.UseClass = CType(BinRead.GetInteger(nfile), UseClassType)
                Case BFILE_TOPOGRAPHICCONDITION : Me.TopographicCondition = CType(BinRead.GetInteger(nfile), TopographicConditionType)
                Case BFILE_VN : Me.Vn = BinRead.GetInteger(nfile)
                Case BFILE_CU : Me.Cu = BinRead.GetSingle(nfile)
                Case BFILE_VR : Me.Vr = BinRead.GetSingle(nfile)
                Case BFILE_ST : Me.St = BinRead.GetSingle(nfile)
                Case BFILE_PGA : Me.ag_475 = BinRead.GetSingle(nfile)
                Case BFILE_PGA_50 : Me.ag_50 = BinRead.GetSingle(nfile)
                ' Tags 14 to 19, 26 and 27 are accepted here although SerializeBuildingData never
                ' writes them; any one of them triggers the LocationData rebuild after the loop.
                Case BFILE_MANUALZONATION : _bLocations = True : _m = BinRead.GetBoolean(nfile)
                Case BFILE_REGIONE : _bLocations = True : _igst = BinRead.GetInteger(nfile)
                Case BFILE_REGIONNAME : _bLocations = True : _name_old = BinRead.GetString(nfile)
                Case BFILE_COMUNE : _bLocations = True : _locality_old = BinRead.GetString(nfile)
                Case BFILE_LATITUDINE : _bLocations = True : _coordx_old = BinRead.GetSingle(nfile)
                Case BFILE_LONGITUDINE : _bLocations = True : _coordy_old = BinRead.GetSingle(nfile)
                ' The locality flag is read only to move past its bytes; its value is discarded.
                Case BFILE_LOCALITY : _bLocations = True : BinRead.GetBoolean(nfile)
                Case BFILE_MINORISLE : _bLocations = True : _minorIsle = BinRead.GetInteger(nfile) <> 0
                Case BFILE_H : Me.H = BinRead.GetSingle(nfile)
                Case BFILE_HOPERA : Me.H_opera = BinRead.GetSingle(nfile)
                Case BFILE_LIMITSTATES
                    _n_lsd = BinRead.GetInteger(nfile)
                    ' The collection is replaced, not merged; each definition is created for
                    ' Me.model and read with its 1-based position.
                    Me.LimitStateDefinitions = New LimitStateDefinitionCollection
                    For ls_i As Integer = 1 To _n_lsd
                        Dim _lsd As New LimitStateDefinition(Me.model)
                        _lsd.inSerialize(nfile, ls_i)
                        Me.LimitStateDefinitions.Add(_lsd)
                    Next
                Case BFILE_NAME : Me.Name = BinRead.GetString(nfile)
                Case BFILE_SHORTNAME : Me.ShortName = BinRead.GetString(nfile)
                Case BFILE_DESCRIPTION : Me.ConnectedRegulations = BinRead.GetString(nfile)
                Case BFILE_ISPGAAMPLIFIED : Me.IsPGAAmplified = BinRead.GetBoolean(nfile)
                Case BFILE_PGAAMPLIFIER : Me.PGAAmplifier = BinRead.GetString(nfile)
                Case Else
                    ' Error 200 raises a runtime error, so a block containing an unknown tag
                    ' cannot be skipped.
                    Error 200
            End Select
        Loop

        ' The rebuild uses one source, in priority order: minor island by locality name, then
        ' manual coordinates when _m was True, then town by region index, name and locality. The
        ' user sees Msg088 first, and UpdateCoords runs after whichever setter was used.
        If _bLocations Then
            Dim message As String = Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg088")

            ShowMessage.ShowMsg(message, MsgBoxStyle.Information, "3DMacro")

            model.LocationData = New LocationData

            If _minorIsle Then
                model.LocationData.SetIslands(_locality_old)
            ElseIf _m Then
                model.LocationData.SetCoordinates(_coordx_old, _coordy_old)
            Else
                model.LocationData.SetTown(_igst, _name_old, _locality_old)
            End If

            model.LocationData.UpdateCoords()
        End If
        BinRead.GetCode(nfile)

    End Sub

    ''' <summary>
    ''' Derives design fm, tau0, E, G and GammaM for a masonry material from its fbk, mortar and
    ''' element type; when AllowAdvanced is set, only ErrorState is reset. fm comes from a
    ''' nine-point fbk table whose column depends on mortar class or composition. tau0 comes from
    ''' the lower of the fbk class and the mortar coefficient. Both are divided by the partial
    ''' factor.
    ''' </summary>
    Public Overrides Sub SetNewMasonry(ByVal mt As MasonryMaterial, Optional ByVal label1 As RichLabel = Nothing, Optional ByVal label2 As RichLabel = Nothing)
        Dim fm As Single, tau0 As Single

        ' ErrorState is cleared first; the lookup further down may raise it by one.
        mt.ErrorState = MasonryMaterial.MasonryErrorState.None

        If mt.AllowAdvanced = False Then
            If mt.MortarCompositionSpec = True Then
                Select Case mt.MortarComposition
                    Case MortarCompositionEnum.HydraulicM2_5
                    Case MortarCompositionEnum.PozzolanicM2_5
                    Case MortarCompositionEnum.BastardM2_5
                    Case MortarCompositionEnum.BastardM5
                    Case MortarCompositionEnum.CementM8
                    Case MortarCompositionEnum.CementM12
                End Select
            Else
                Select Case mt.MortarClass
                    Case MortarClassEnum.M2_5
                    Case MortarClassEnum.M5
                    Case MortarClassEnum.M10
                    Case MortarClassEnum.M15
                    Case MortarClassEnum.M20
                    Case MortarClassEnum.Md
                End Select
            End If
            ' fbkClass is 3 above 1.5, 1 below 0.75 and 2 otherwise, so 1.5 itself is class 2.
            ' mortarClassCoeff reads MortarClass even when a composition is specified: M2_5 gives
            ' 1, M5 gives 2 and every other class 3.
            Dim fbkClass As Integer, mortarClassCoeff As Integer
            If mt.fbk > 1.5 Then
                fbkClass = 3
            ElseIf mt.fbk < 0.75 Then
                fbkClass = 1
            Else
                fbkClass = 2
            End If
            If mt.MortarClass = 0 Then
                mortarClassCoeff = 1
            ElseIf mt.MortarClass = 1 Then
                mortarClassCoeff = 2
            Else
                mortarClassCoeff = 3
            End If

            ' Nine fbk points, from 0.2 to 4.0, on X; every branch below adds exactly nine Y
            ' values so the two columns line up.
            Dim lut As New LookupTable(9)

            Dim ColumnX = lut.ColumnX
            ColumnX.Add(0.2F)
            ColumnX.Add(0.3F)
            ColumnX.Add(0.5F)
            ColumnX.Add(0.75F)
            ColumnX.Add(1.0F)
            ColumnX.Add(1.5F) ' fbk
            ColumnX.Add(2.0F)
            ColumnX.Add(3.0F)
            ColumnX.Add(4.0F)

            Dim ColumnY = lut.ColumnY
            ' Non-stone elements start each fm column at 0.12; the stone (Lapideo) branch further
            ' down uses the same columns but starts them at 0.1.
            If mt.ElementType <> MasonryMaterial.ElementTypeEnum.Lapideo Then
                If mt.MortarCompositionSpec = True Then
                    Select Case mt.MortarComposition
                        ' The three M2.5 compositions share the M2_5 class column. Its last two
                        ' points are both 0.72, so fm stops growing above fbk 3.0.
                        Case MortarCompositionEnum.HydraulicM2_5, MortarCompositionEnum.PozzolanicM2_5, MortarCompositionEnum.BastardM2_5
                            ColumnY.Add(0.12F)
                            ColumnY.Add(0.2F)
                            ColumnY.Add(0.3F)
                            ColumnY.Add(0.35F)
                            ColumnY.Add(0.41F)
                            ColumnY.Add(0.51F)
                            ColumnY.Add(0.61F)
                            ColumnY.Add(0.72F)
                            ColumnY.Add(0.72F)
                        Case MortarCompositionEnum.BastardM5
                            ColumnY.Add(0.12F)
                            ColumnY.Add(0.22F)
                            ColumnY.Add(0.33F)
                            ColumnY.Add(0.41F)
                            ColumnY.Add(0.47F)
                            ColumnY.Add(0.6F)
                            ColumnY.Add(0.7F)
                            ColumnY.Add(0.86F)
                            ColumnY.Add(1.04F)
                        Case MortarCompositionEnum.CementM8
                            ColumnY.Add(0.12F)
                            ColumnY.Add(0.22F)
                            ColumnY.Add(0.336F)
                            ColumnY.Add(0.434F)
                            ColumnY.Add(0.56F)
                            ColumnY.Add(0.642F)
                            ColumnY.Add(0.76F)
                            ColumnY.Add(0.944F)
                            ColumnY.Add(1.136F)
                        Case MortarCompositionEnum.CementM12
                            ColumnY.Add(0.12F)
                            ColumnY.Add(0.22F)
                            ColumnY.Add(0.344F)
                            ColumnY.Add(0.47F)
                            ColumnY.Add(0.566F)
                            ColumnY.Add(0.73F)
                            ColumnY.Add(0.868F)
                            ColumnY.Add(1.08F)
                            ColumnY.Add(1.292F)
                    End Select
                Else
                    Select Case mt.MortarClass
                        Case MortarClassEnum.M2_5
                            ColumnY.Add(0.12F)
                            ColumnY.Add(0.2F)
                            ColumnY.Add(0.3F)
                            ColumnY.Add(0.35F)
                            ColumnY.Add(0.41F)
                            ColumnY.Add(0.51F)
                            ColumnY.Add(0.61F)
                            ColumnY.Add(0.72F)
                            ColumnY.Add(0.72F)
                        Case MortarClassEnum.M5
                            ColumnY.Add(0.12F)
                            ColumnY.Add(0.22F)
                            ColumnY.Add(0.33F)
                            ColumnY.Add(0.41F)
                            ColumnY.Add(0.47F)
                            ColumnY.Add(0.6F)
                            ColumnY.Add(0.7F)
                            ColumnY.Add(0.86F)
                            ColumnY.Add(1.04F)
                        Case MortarClassEnum.M10
                            ColumnY.Add(0.12F)
                            ColumnY.Add(0.22F)
                            ColumnY.Add(0.34F)
                            ColumnY.Add(0.45F)
                            ColumnY.Add(0.53F)
                            ColumnY.Add(0.67F)
                            ColumnY.Add(0.8F)
                            ColumnY.Add(1.0F)
                            ColumnY.Add(1.2F)
                        ' M15, M20 and Md share one column.
                        Case MortarClassEnum.M15, MortarClassEnum.M20, MortarClassEnum.Md
                            ColumnY.Add(0.12F)
                            ColumnY.Add(0.22F)
                            ColumnY.Add(0.35F)
                            ColumnY.Add(0.5F)
                            ColumnY.Add(0.62F)
                            ColumnY.Add(0.82F)
                            ColumnY.Add(0.97F)
                            ColumnY.Add(1.2F)
                            ColumnY.Add(1.43F)
                    End Select
                End If

                ' tau0 depends on the element group and on min(fbkClass, mortarClassCoeff). Solid
                ' or semi-solid brick gets 0.01/0.02/0.03, concrete units 0.01/0.015/0.02, and any
                ' other non-stone element 0.001/0.002/0.003. Example: fbk 1.0 (class 2) with M10
                ' (coefficient 3) gives min 2, so solid brick gets 0.02.
                If (mt.ElementType = MasonryMaterial.ElementTypeEnum.LaterizioPieno Or
                    mt.ElementType = MasonryMaterial.ElementTypeEnum.LaterizioSemipieno) Then
                    Select Case UtilBase.Min(fbkClass, mortarClassCoeff)
                        Case 1
                            tau0 = 0.01F
                        Case 2
                            tau0 = 0.02F
                        Case 3
                            tau0 = 0.03F
                    End Select
                ElseIf (mt.ElementType = MasonryMaterial.ElementTypeEnum.CalcestruzzoPieno Or
                        mt.ElementType = MasonryMaterial.ElementTypeEnum.CalcestruzzoSemipieno Or
                        mt.ElementType = MasonryMaterial.ElementTypeEnum.CalcestruzzoForato) Then
                    Dim _min As Integer = UtilBase.Min(fbkClass, mortarClassCoeff)
                    Select Case _min
                        Case 1
                            tau0 = 0.01F
                        Case 2
                            tau0 = 0.015F
                        Case 3
                            tau0 = 0.02F
                    End Select
                Else
                    Dim _min As Integer = UtilBase.Min(fbkClass, mortarClassCoeff)
                    Select Case _min
                        Case 1
                            tau0 = 0.001F
                        Case 2
                            tau0 = 0.002F
                        Case 3
                            tau0 = 0.003F
                    End Select
                End If
            Else
                If mt.MortarCompositionSpec = True Then
                    Select Case mt.MortarComposition
                        Case MortarCompositionEnum.HydraulicM2_5, MortarCompositionEnum.PozzolanicM2_5, MortarCompositionEnum.BastardM2_5
                            ColumnY.Add(0.1F)
                            ColumnY.Add(0.2F)
                            ColumnY.Add(0.3F)
                            ColumnY.Add(0.35F)
                            ColumnY.Add(0.41F)
                            ColumnY.Add(0.51F)
                            ColumnY.Add(0.61F)
                            ColumnY.Add(0.72F)
                            ColumnY.Add(0.72F)
                        Case MortarCompositionEnum.BastardM5
                            ColumnY.Add(0.1F)
                            ColumnY.Add(0.22F)
                            ColumnY.Add(0.33F)
                            ColumnY.Add(0.41F)
                            ColumnY.Add(0.47F)
                            ColumnY.Add(0.6F)
                            ColumnY.Add(0.7F)
                            ColumnY.Add(0.86F)
                            ColumnY.Add(1.04F)
                        Case MortarCompositionEnum.CementM8
                            ColumnY.Add(0.1F)
                            ColumnY.Add(0.22F)
                            ColumnY.Add(0.336F)
                            ColumnY.Add(0.434F)
                            ColumnY.Add(0.56F)
                            ColumnY.Add(0.642F)
                            ColumnY.Add(0.76F)
                            ColumnY.Add(0.944F)
                            ColumnY.Add(1.136F)
                        Case MortarCompositionEnum.CementM12
                            ColumnY.Add(0.1F)
                            ColumnY.Add(0.22F)
                            ColumnY.Add(0.344F)
                            ColumnY.Add(0.47F)
                            ColumnY.Add(0.566F)
                            ColumnY.Add(0.73F)
                            ColumnY.Add(0.868F)
                            ColumnY.Add(1.08F)
                            ColumnY.Add(1.292F)
                    End Select
                Else
                    Select Case mt.MortarClass
                        Case MortarClassEnum.M2_5
                            ColumnY.Add(0.1F)
                            ColumnY.Add(0.2F)
                            ColumnY.Add(0.3F)
                            ColumnY.Add(0.35F)
                            ColumnY.Add(0.41F)
                            ColumnY.Add(0.51F)
                            ColumnY.Add(0.61F)
                            ColumnY.Add(0.72F)
                            ColumnY.Add(0.72F)
                        Case MortarClassEnum.M5
                            ColumnY.Add(0.1F)
                            ColumnY.Add(0.22F)
                            ColumnY.Add(0.33F)
                            ColumnY.Add(0.41F)
                            ColumnY.Add(0.47F)
                            ColumnY.Add(0.6F)
                            ColumnY.Add(0.7F)
                            ColumnY.Add(0.86F)
                            ColumnY.Add(1.04F)
                        Case MortarClassEnum.M10
                            ColumnY.Add(0.1F)
                            ColumnY.Add(0.22F)
                            ColumnY.Add(0.34F)
                            ColumnY.Add(0.45F)
                            ColumnY.Add(0.53F)
                            ColumnY.Add(0.67F)
                            ColumnY.Add(0.8F)
                            ColumnY.Add(1.0F)
                            ColumnY.Add(1.2F)
                        Case MortarClassEnum.M15, MortarClassEnum.M20, MortarClassEnum.Md
                            ColumnY.Add(0.1F)
                            ColumnY.Add(0.22F)
                            ColumnY.Add(0.35F)
                            ColumnY.Add(0.5F)
                            ColumnY.Add(0.62F)
                            ColumnY.Add(0.82F)
                            ColumnY.Add(0.97F)
                            ColumnY.Add(1.2F)
                            ColumnY.Add(1.43F)
                    End Select
                End If

                ' Stone elements use the concrete-unit tau0 steps whatever their subtype.
                Select Case UtilBase.Min(fbkClass, mortarClassCoeff)
                    Case 1
                        tau0 = 0.01F
                    Case 2
                        tau0 = 0.015F
                    Case 3
                        tau0 = 0.02F
                End Select

            End If

            Dim valuebounds As LookupTable.RangeEnum
            ' A LargerThanMax range result from the lookup increments ErrorState. Example: fbk = 1.0 with
            ' M10 gives fm = 0.53.
            fm = lut.LookFor(mt.fbk, valuebounds)
            If valuebounds = LookupTable.RangeEnum.LargerThanMax Then
                mt.ErrorState += 1
            End If

            Dim factor As Single
            If mt.ElementCategory = MasonryMaterial.ElementCategoryEnum.I Then
                If mt.MortarCompositionSpec = True Then
                    If mt.ExecutionClass = MasonryMaterial.ExecutionClassEnum.First Then
                        factor = 2.2F
                    Else
                        factor = 2.7F
                    End If
                Else
                    If mt.ExecutionClass = MasonryMaterial.ExecutionClassEnum.First Then
                        factor = 2.0F
                    Else
                        factor = 2.5F
                    End If
                End If
            Else
                If mt.ExecutionClass = MasonryMaterial.ExecutionClassEnum.First Then
                    factor = 2.5F
                Else
                    factor = 3.0F
                End If
            End If

            ' Continuing the fbk 1.0, M10, solid brick example in category I, execution class
            ' First, mortar by class: the factor is 2.0, so fm = 0.53 / 2 = 0.265 and tau0 = 0.01.
            ' E = 530 and G = 212 come from the undivided fm, and GammaM is 2.0.
            mt.fm = fm / factor
            mt.tau0 = tau0 / factor

            mt.E = 1000 * fm
            mt.G = 0.4 * mt.E

            mt.GammaM = factor
        End If

    End Sub

    ''' <summary>
    ''' True only for Md, the class whose strength mortar_strength takes from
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
    ''' Item positions equal MortarClassEnum values; the last item, localized, stands for Md.
    ''' </summary>
    Public Overrides Sub MortarClassesToCombo(ByVal cb As ComboBox)
        cb.Items.Clear()
        cb.Items.Add("M 2.5") '2.5 N/mmq   malta idraulica
        cb.Items.Add("M 5") '5       N/mmq   malta bastarda
        cb.Items.Add("M 10") '10      N/mmq
        cb.Items.Add("M 15") '15      N/mmq   malta di cemento
        cb.Items.Add("M 20") '20      N/mmq   malta di cemento
        cb.Items.Add(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg089"))
    End Sub

    ''' <summary>
    ''' Six localized items in MortarCompositionEnum order.
    ''' </summary>
    Public Overrides Sub MortarCompositionToCombo(ByVal cb As ComboBox)
        cb.Items.Clear()
        cb.Items.Add(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg090"))
        cb.Items.Add(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg091"))
        cb.Items.Add(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg092"))
        cb.Items.Add(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg093"))
        cb.Items.Add(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg094"))
        cb.Items.Add(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg095"))
    End Sub

    ''' <summary>
    ''' Tells callers that this regulation offers the mortar composition list as well as the
    ''' classes.
    ''' </summary>
    Public Overrides Function UseMortarComposition() As Boolean
        Return True
    End Function

    Public Overrides Sub ConcreteClassesToCombo(ByVal cb As ComboBox)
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
        cb.Items.Add(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg096"))
    End Sub

    ''' <summary>
    ''' Sets Rck from the class, then Gamma1. When the class changed, or when a user class is
    ''' confirmed through SetUserByRck, it recomputes fc, E, ni, fct and the strain limits from Rck.
    ''' Rck is the second number of the class name divided by 10 (C20/25 gives 2.5), and the
    ''' formulas multiply by 10 where they need the undivided value.
    ''' </summary>
    Public Overrides Sub SetConcrete(ByVal ct As ConcreteMaterial, Optional ByVal SetUserByRck As Boolean = False)
        Dim ConcreteChange As Boolean
        Select Case ct.ConcreteType
            Case ConcreteTypeEnum.C8_10
                ct.Rck = 1.0
                ConcreteChange = True
            Case ConcreteTypeEnum.C12_15
                ct.Rck = 1.5
                ConcreteChange = True
            Case ConcreteTypeEnum.C16_20
                ct.Rck = 2.0
                ConcreteChange = True
            Case ConcreteTypeEnum.C20_25
                ct.Rck = 2.5
                ConcreteChange = True
            Case ConcreteTypeEnum.C25_30
                ct.Rck = 3.0
                ConcreteChange = True
            Case ConcreteTypeEnum.C28_35
                ct.Rck = 3.5
                ConcreteChange = True
            Case ConcreteTypeEnum.C32_40
                ct.Rck = 4.0
                ConcreteChange = True
            Case ConcreteTypeEnum.C35_45
                ct.Rck = 4.5
                ConcreteChange = True
            Case ConcreteTypeEnum.C40_50
                ct.Rck = 5.0
                ConcreteChange = True
            Case ConcreteTypeEnum.C45_55
                ct.Rck = 5.5
                ConcreteChange = True
            Case ConcreteTypeEnum.C50_60
                ct.Rck = 6.0
                ConcreteChange = True
            Case ConcreteTypeEnum.C55_67
                ct.Rck = 6.7
                ConcreteChange = True
            Case ConcreteTypeEnum.C60_75
                ct.Rck = 7.5
                ConcreteChange = True
            Case ConcreteTypeEnum.C70_85
                ct.Rck = 8.5
                ConcreteChange = True
            Case ConcreteTypeEnum.C80_95
                ct.Rck = 9.5
                ConcreteChange = True
            Case ConcreteTypeEnum.C90_105
                ct.Rck = 10.5
                ConcreteChange = True

            ' A user class keeps its stored Rck; its properties are recomputed only when the
            ' caller passes SetUserByRck = True.
            Case ConcreteTypeEnum.User
                ConcreteChange = SetUserByRck

        End Select

        ' Gamma1 is 1.5 for new material and for existing material with UseGammaForExisting, and
        ' 1.0 otherwise; it is set even when nothing else changes.
        If ct.NewMaterial Then
            ct.Gamma1 = 1.5
        Else
            If ct.UseGammaForExisting Then
                ct.Gamma1 = 1.5
            Else
                ct.Gamma1 = 1.0
            End If
        End If

        If ConcreteChange Then
            If ct.NewMaterial Then
                '' Nuovo materiale
                Dim _fcm As Single = 0.83 * ct.Rck + 0.8

                ' Worked example for C20/25 (Rck 2.5): _fcm = 0.83 * 2.5 + 0.8 = 2.875, fc = 0.85
                ' * 0.83 * 2.5 ≈ 1.764, E = 22000 * 2.875^0.3 / 10 ≈ 3020, and fct = 0.7 * 0.3 *
                ' 20.75^(2/3) / 10 ≈ 0.159.
                ct.fc = 0.85 * 0.83 * ct.Rck
                ct.E = 22000 * _fcm ^ 0.3 / 10.0
                ct.ni = 0.2
                ' Up to Rck 6 (C50/60) the strains stay at 0.002 and 0.0035; above that they
                ' depend on 0.83 * Rck * 10. For C60/75 (Rck 7.5): epsc0 ≈ 0.002 + 0.000085 *
                ' 12.25^0.53 ≈ 0.00232 and epscu ≈ 0.0026 + 0.035 * 0.2775^4 ≈ 0.00281.
                If ct.Rck <= 6 Then
                    ct.fct = 0.7 * (0.3 * (0.83 * ct.Rck * 10) ^ (2.0# / 3.0)) / 10
                    ct.epsc0 = 0.002
                    ct.epscu = 0.0035
                Else
                    ct.fct = 0.7 * (2.12 * Math.Log(1 + _fcm)) / 10
                    ct.epsc0 = 0.002 + 0.000085 * (0.83 * ct.Rck * 10 - 50) ^ 0.53
                    ct.epscu = 0.0026 + 0.035 * ((90 - (0.83 * ct.Rck * 10)) / 100) ^ 4
                End If
            Else
                '' Materiale esistente
                Dim _fck As Single = 0.83# * ct.Rck
                ' Existing material uses fck in place of fcm for E and fct. fc and fct are divided
                ' by the confidence factor for the knowledge level: 1.35, 1.2 or 1.0 for levels 1
                ' to 3, while any other level raises error 200 in GetConfidenceFactor.
                ct.ConfidenceFactor = GetConfidenceFactor(ct.KnowledgeLevel, False)
                ct.fc = 0.85 * 0.83 * ct.Rck / ct.ConfidenceFactor
                ct.E = 22000 * _fck ^ 0.3 / 10.0
                ct.ni = 0.2
                If ct.Rck <= 6 Then
                    ct.fct = 0.7 * (0.3 * (0.83 * ct.Rck * 10) ^ (2.0# / 3.0)) / 10 / ct.ConfidenceFactor
                    ct.epsc0 = 0.002
                    ct.epscu = 0.0035
                Else
                    ct.fct = 0.7 * (2.12 * Math.Log(1 + _fck)) / 10 / ct.ConfidenceFactor
                    ct.epsc0 = 0.002 + 0.000085 * (0.83 * ct.Rck * 10 - 50) ^ 0.53
                    ct.epscu = 0.0026 + 0.035 * ((90 - (0.83 * ct.Rck * 10)) / 100) ^ 4
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' True only for the User class, the one whose Rck the caller must supply.
    ''' </summary>
    Public Overrides Function UserRckRequired(ByVal concrete_type As Integer) As Boolean
        If concrete_type = ConcreteTypeEnum.User Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Reinforcing-steel lists start with the two B450 grades and two more localized entries, and
    ''' add two further entries when old is True; every list ends with the localized user entry.
    ''' GetSteelComboIndex and GetSteelTypeFromComboIndex translate between these positions and
    ''' SteelTypeEnum values, so the order here must stay in step with them.
    ''' </summary>
    Public Overrides Sub SteelClassesToCombo(cb As ComboBox, old As Boolean, Pupose As SteelMaterial.SteelPurpose)
        cb.Items.Clear()
        If Pupose = SteelMaterial.SteelPurpose.ReinforcedConcrete Then
            cb.Items.Add("B 450 C")
            cb.Items.Add("B 450 A")
            cb.Items.Add(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg097"))
            cb.Items.Add(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg098"))
            If old Then
                cb.Items.Add(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg099"))
                cb.Items.Add(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg100"))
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
        cb.Items.Add(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg101"))
    End Sub

    ''' <summary>
    ''' Converts a steel type into its combo position, or -1 when none fits. For new material, types
    ''' above 3 are shifted down by k = 2, because the list then leaves out the two old-only
    ''' entries: a new UserRC (6) maps to 4, the last item. An existing FeB22k (5) maps to 5.
    ''' Steelwork types subtract 100, so Fe360 (104) maps to 4.
    ''' </summary>
    Public Overrides Function GetSteelComboIndex(st As SteelMaterial, cb As ComboBox) As Integer
        Dim k As Integer = 0
        If st.NewMaterial AndAlso st.SteelType > 3 Then
            k = 2
        End If
        If st.Purpose = SteelMaterial.SteelPurpose.ReinforcedConcrete Then
            If st.SteelType - SteelTypeEnum.RCBase >= 0 And st.SteelType - SteelTypeEnum.RCBase < SteelTypeEnum.nRC Then
                If st.SteelType - SteelTypeEnum.RCBase < cb.Items.Count + k Then
                    Return st.SteelType - SteelTypeEnum.RCBase - k
                End If
            End If
        Else
            If st.SteelType - SteelTypeEnum.SWBase >= 0 And st.SteelType - SteelTypeEnum.SWBase < SteelTypeEnum.nSW Then
                If st.SteelType - SteelTypeEnum.SWBase < cb.Items.Count Then
                    Return st.SteelType - SteelTypeEnum.SWBase
                End If
            End If
        End If
        Return -1
    End Function

    ''' <summary>
    ''' Inverse of GetSteelComboIndex: for new reinforcing steel, positions above 3 skip two type
    ''' values, so position 4 becomes UserRC (6); steelwork positions add 100.
    ''' </summary>
    Public Overrides Function GetSteelTypeFromComboIndex(index As Integer, st As SteelMaterial) As Integer
        If st.Purpose = SteelMaterial.SteelPurpose.ReinforcedConcrete Then
            If st.NewMaterial And index > 3 Then
                index += 2
            End If
            Return SteelTypeEnum.RCBase + index
        Else
            Return SteelTypeEnum.SWBase + index
        End If
    End Function

    ''' <summary>
    ''' For catalogue steels, sets E, epsu, the weight and fyk, where fyk is the grade number
    ''' divided by 10 (B450C gives 45); user types keep the values entered. Then Gamma is set and fy
    ''' follows: new steel divides fyk by Gamma (45 / 1.15 ≈ 39.13 for B450C), while existing steel
    ''' divides by the knowledge-level confidence factor instead (45 / 1.2 = 37.5 for reduced
    ''' enumeration).
    ''' </summary>
    Public Overrides Sub SetSteel(ByVal st As SteelMaterial)
        If Not (st.SteelType = SteelTypeEnum.UserRC Or st.SteelType = SteelTypeEnum.UserSW) Then
            st.E = 21000 'daN/cmq
            st.epsu = 0.04

            st.w = 0.0000785 'daN/cmc
            Select Case st.SteelType
                Case SteelTypeEnum.B450C, SteelTypeEnum.B450A
                    st.fyk = 450 / 10
                Case SteelTypeEnum.FeB44k
                    st.fyk = 430 / 10
                Case SteelTypeEnum.FeB38k
                    st.fyk = 375 / 10
                Case SteelTypeEnum.FeB32k
                    st.fyk = 315 / 10
                Case SteelTypeEnum.FeB22k
                    st.fyk = 215 / 10
                Case SteelTypeEnum.S235, SteelTypeEnum.Fe360
                    st.fyk = 235 / 10
                Case SteelTypeEnum.S275, SteelTypeEnum.Fe430
                    st.fyk = 275 / 10
                Case SteelTypeEnum.S355, SteelTypeEnum.Fe510
                    st.fyk = 355 / 10
                Case SteelTypeEnum.S450
                    st.fyk = 440 / 10
            End Select
        End If
        Me.SetDefaultGammaForSteel(st)

        If st.NewMaterial Then
            If Not (st.SteelType = SteelTypeEnum.UserRC Or st.SteelType = SteelTypeEnum.UserSW) Then
                st.fy = st.fyk / st.Gamma
            End If
        Else
            Select Case st.KnowledgeLevel
                Case KnowledgeLevelEnum.LimitedEnumeration
                    st.ConfidenceFactor = 1.35
                Case KnowledgeLevelEnum.ReducedEnumeration
                    st.ConfidenceFactor = 1.2
                Case KnowledgeLevelEnum.FullEnumeration
                    st.ConfidenceFactor = 1.0
            End Select
            If Not (st.SteelType = SteelTypeEnum.UserRC Or st.SteelType = SteelTypeEnum.UserSW) Then
                st.fy = st.fyk / st.ConfidenceFactor
            End If
        End If
    End Sub

    ''' <summary>
    ''' Gamma is 1.15 for reinforcing steel and 1.05 for steelwork, when the steel is new or when it
    ''' is existing with UseGammaForExisting; otherwise it is 1.0.
    ''' </summary>
    Public Overrides Sub SetDefaultGammaForSteel(st As SteelMaterial)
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
                st.Gamma = 1.0
            End If
        End If
    End Sub

    ''' <summary>
    ''' eta = sqrt(10 / (5 + csi)) with a floor of 0.55. csi 5 gives 1.0 and csi 10 about 0.816,
    ''' while csi 30 would give 0.535 and is raised to 0.55. The spectrum functions read eta
    ''' directly, so this has to run after csi changes.
    ''' </summary>
    Public Sub Updateeta()
        Dim xeta As Single = Math.Pow(10.0F / (5.0F + csi), 0.5)
        If xeta > 0.55 Then
            eta = xeta
        Else
            eta = 0.55F
        End If
    End Sub

    Public Overrides Function GetDefaultConcreteType() As Integer
        Return ConcreteTypeEnum.C20_25
    End Function

    ''' <summary>
    ''' Fe430 is returned for any purpose other than reinforced concrete.
    ''' </summary>
    Public Overrides Function GetDefaultSteelType(purpose As SteelMaterial.SteelPurpose) As Integer
        If purpose = SteelMaterial.SteelPurpose.ReinforcedConcrete Then
            Return SteelTypeEnum.B450C
        Else
            Return SteelTypeEnum.Fe430
        End If
    End Function

    ''' <summary>
    ''' Every field is read through a cast of R to RegulationITA08, so R must be of that type. Limit
    ''' states are rebuilt as new objects tied to this model and filled through CopyFrom, so the two
    ''' regulations do not share limit-state objects.
    ''' </summary>
    Public Overrides Sub CopyFrom(R As Regulation)
        MyBase.CopyFrom(R)

        NewBuilding = CType(R, RegulationITA08).NewBuilding
        BuildingTypeForDamage = CType(R, RegulationITA08).BuildingTypeForDamage

        Soil = CType(R, RegulationITA08).Soil
        Construction = CType(R, RegulationITA08).Construction
        UseClass = CType(R, RegulationITA08).UseClass
        csi = CType(R, RegulationITA08).csi
        eta = CType(R, RegulationITA08).eta
        TopographicCondition = CType(R, RegulationITA08).TopographicCondition

        Vn = CType(R, RegulationITA08).Vn
        Cu = CType(R, RegulationITA08).Cu
        Vr = CType(R, RegulationITA08).Vr

        St = CType(R, RegulationITA08).St
        ag_475 = CType(R, RegulationITA08).ag_475
        ag_50 = CType(R, RegulationITA08).ag_50
        H = CType(R, RegulationITA08).H
        H_opera = CType(R, RegulationITA08).H_opera

        Me.LimitStateDefinitions = New LimitStateDefinitionCollection
        Dim lsd As LimitStateDefinition
        For Each lsd In CType(R, RegulationITA08).LimitStateDefinitions
            Dim lsd2 As New LimitStateDefinition(Me.model)
            lsd2.CopyFrom(lsd)
            Me.LimitStateDefinitions.Add(lsd2)
        Next

        IsPGAAmplified = CType(R, RegulationITA08).IsPGAAmplified
        PGAAmplifier = CType(R, RegulationITA08).PGAAmplifier
    End Sub

    ''' <summary>
    ''' Elastic spectrum value at period T, built from the limit state's ag, S, F0, TB, TC and TD
    ''' and this regulation's eta; a NaN or infinite T returns 0. Example with ag 0.2, S 1.2, eta 1,
    ''' F0 2.5, TB 0.15, TC 0.45, TD 2.4: the plateau is 0.6. T = 0 gives 0.24, T = 1 gives 0.6 *
    ''' 0.45 = 0.27, and T = 3 gives 0.6 * 0.45 * 2.4 / 9 = 0.072.
    ''' </summary>
    Protected Overrides Function GetSpectralValue(ByVal T As Single, lsd As LimitStateDefinition) As Single
        If Single.IsNaN(T) Or Single.IsInfinity(T) Then
            Return 0.0F
        End If

        ' Below TB the value rises linearly from ag * S at T = 0 up to the plateau at TB. The
        ' tests use strict <, so a T equal to a corner period falls into the next branch, which
        ' gives the same value at that point.
        If T < lsd.TB Then
            Return lsd.ag * lsd.S * Me.eta * lsd.F0 * (T / lsd.TB + (1 - T / lsd.TB) / (Me.eta * lsd.F0))
        End If
        If T < lsd.TC Then
            Return lsd.ag * lsd.S * Me.eta * lsd.F0
        End If
        If T < lsd.TD Then
            Return lsd.ag * lsd.S * Me.eta * lsd.F0 * lsd.TC / T
        End If

        Return lsd.ag * lsd.S * Me.eta * lsd.F0 * lsd.TC * lsd.TD / T ^ 2
    End Function

    ''' <summary>
    ''' Spectrum value at period T for any return period Tr, without changing the stored limit
    ''' states. It builds a temporary limit state and lets UpdateLocationSetting fill only that one,
    ''' which also recomputes the ag, f0 and tc arrays and ag_475 and ag_50. It then applies the
    ''' soil Cc and Ss formulas of UpdateCc and UpdateSs and evaluates the four spectrum branches.
    ''' Inside this function the ByRef ag parameter hides the ag field, and it returns the temporary
    ''' limit state's ag.
    ''' </summary>
    Protected Overrides Function GetSpectralValueForTr(ByVal T As Single, Tr As Single, ByRef ag As Single) As Single
        If Single.IsNaN(T) Or Single.IsInfinity(T) Then
            Return 0.0F
        End If

        Dim lsd As New LimitStateDefinition("SL", 0.0F, 0, Tr, 2.5F, 0.0F, 1, model, LimitStateDefinition.OutOfPlaneRoleEnum.DoNotVerify)
        ' Passing the temporary limit state as _lsd makes UpdateSpectrumData_RegITA08 run on it
        ' alone, with its last flag False.
        Me.UpdateLocationSetting(Nothing, Nothing, Nothing, True, lsd)

        Select Case Me.Soil
            Case SoilType.A
                lsd.Cc = 1.0F
                lsd.Ss = 1.0F
            Case SoilType.B
                lsd.Cc = 1.1 * Math.Pow(lsd.T_c, -0.2)
                lsd.Ss = 1.4 - 0.4 * lsd.F0 * lsd.ag
                If lsd.Ss < 1.0 Then lsd.Ss = 1.0F
                If lsd.Ss > 1.2 Then lsd.Ss = 1.2F
            Case SoilType.C
                lsd.Cc = 1.05 * Math.Pow(lsd.T_c, -0.33)
                lsd.Ss = 1.7 - 0.6 * lsd.F0 * lsd.ag
                If lsd.Ss < 1.0 Then lsd.Ss = 1.0F
                If lsd.Ss > 1.5 Then lsd.Ss = 1.5F
            Case SoilType.D
                lsd.Cc = 1.25 * Math.Pow(lsd.T_c, -0.5)
                lsd.Ss = 2.4 - 1.5 * lsd.F0 * lsd.ag
                If lsd.Ss < 0.9 Then lsd.Ss = 0.9F
                If lsd.Ss > 1.8 Then lsd.Ss = 1.8F
            Case SoilType.E
                lsd.Cc = 1.15 * Math.Pow(lsd.T_c, -0.4)
                lsd.Ss = 2.0 - 1.1 * lsd.F0 * lsd.ag
                If lsd.Ss < 1.0 Then lsd.Ss = 1.0F
                If lsd.Ss > 1.6 Then lsd.Ss = 1.6F
        End Select

        ' Cc must be set before UpdateT and Ss before UpdateS, in the same order as UpdateCc and
        ' UpdateSs.
        lsd.UpdateT(Me)
        lsd.UpdateS(Me)
        ag = lsd.ag

        If T < lsd.TB Then
            Return lsd.ag * lsd.S * Me.eta * lsd.F0 * (T / lsd.TB + (1 - T / lsd.TB) / (Me.eta * lsd.F0))
        End If

        If T < lsd.TC Then
            Return lsd.ag * lsd.S * Me.eta * lsd.F0
        End If

        If T < lsd.TD Then
            Return lsd.ag * lsd.S * Me.eta * lsd.F0 * lsd.TC / T
        End If

        Return lsd.ag * lsd.S * Me.eta * lsd.F0 * lsd.TC * lsd.TD / T ^ 2
    End Function

    ''' <summary>
    ''' Converts the model's loads and materials to the regulation at newRegIndex and returns True,
    ''' or returns False for a type with no branch; ITA08 itself needs no conversion. Each branch
    ''' runs ChangeToLoad, then remaps concrete and steel types, either through choices stored on
    ''' each material or through fixed tables. Then it moves masonry materials to the target's
    ''' typology with the same Index and resets their base values to that typology's minimums.
    ''' </summary>
    Public Overrides Function ChangeTo(newRegIndex As Integer) As Boolean
        Dim newReg As Regulation = model.Regulations.RegulationCollection(newRegIndex)
        Dim newIndex As Integer, newType As LoadItemType, newDestination As RegDestination
        Select Case newReg.Type
            Case RegulationType.ITA03
                Me.ChangeToLoad(newReg, newRegIndex, newIndex, newType, newDestination)

                'Alerto tipi calcestruzzo che non esistono più.
                Dim c As ConcreteMaterial
                For Each c In model.Elements.ConcreteMaterials
                    ' A value above -1 means a mapping for this target was stored on the material,
                    ' and it is applied again. Otherwise the table maps ITA08 class numbers: for
                    ' ITA03, C25_30 (11) becomes 2, and every class from C90_105 to C35_45 becomes
                    ' 8.
                    If c.RegulationChanges(newRegIndex) > -1 Then
                        c.SetRegulationChange(newRegIndex)
                    Else
                        Select Case c.ConcreteType
                            Case 0, 1, 2, 3, 4, 5, 6, 7, 8
                                c.ConcreteType = 8
                            Case 9 : c.ConcreteType = 0
                            Case 10 : c.ConcreteType = 1
                            Case 11 : c.ConcreteType = 2
                            Case 12 : c.ConcreteType = 3
                            Case 13 : c.ConcreteType = 4
                            Case 14 : c.ConcreteType = 5
                            Case 15 : c.ConcreteType = 6
                            Case 16 : c.ConcreteType = 8
                        End Select
                    End If
                Next

                Dim s As SteelMaterial
                For Each s In model.Elements.SteelMaterials
                    If s.RegulationChanges(newRegIndex) > -1 Then
                        s.SetRegulationChange(newRegIndex)
                    Else
                        ' Steel follows the same pattern. For ITA03, B450C and B450A (0, 1) and
                        ' UserRC (6) all become 4, FeB44k to FeB22k shift down by two, and
                        ' steelwork codes 100 to 107 keep their numbers.
                        Select Case s.SteelType
                            Case 0, 1 : s.SteelType_ = 4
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
                            Case 107 : s.SteelType_ = 107
                        End Select
                    End If
                Next

                ' stable_conf becomes True when any non-advanced material had a typology and was
                ' reset to its minimums; MasonryChangeWarning receives it after the loop.
                Dim stable_conf As Boolean = False
                For Each mt As MasonryMaterial In model.Elements.MasonryMaterials

                    If mt.Typology IsNot Nothing Then
                        ' The typology is matched by Index, so the target must have at least as
                        ' many typologies as the index reached; only the EU branch falls back to
                        ' index 0.
                        mt.Typology = newReg.MasonryTypologies.MasonryTypologyCollection(mt.Typology.Index)
                    End If

                    If mt.AllowAdvanced = False Then
                        If mt.Typology IsNot Nothing Then
                            stable_conf = True
                            mt.E_base = mt.Typology.Emin
                            mt.G_base = mt.Typology.Gmin
                            mt.fm_base = mt.Typology.fmmin
                            mt.tau0_base = mt.Typology.tau0min

                            mt.w = mt.Typology.w
                            mt.ShowMinWarning = True
                            ' Non-advanced materials drop the mortar composition specification and
                            ' any user values before UpdateComputingValues runs.
                            If mt.MortarCompositionSpec Then
                                mt.MortarCompositionSpec = False
                            End If
                        End If
                        mt.UserValues = False
                        mt.UpdateComputingValues()
                    End If
                    ' The target regulation is fetched by using the RegulationType value as a
                    ' collection index, so this depends on that collection being ordered by type.
                    mt.Regulation = model.Regulations.RegulationCollection(RegulationType.ITA03)
                Next
                Me.MasonryChangeWarning(stable_conf)
                Return True

            Case RegulationType.ITA05
                Me.ChangeToLoad(newReg, newRegIndex, newIndex, newType, newDestination)

                'Alerto tipi calcestruzzo che non esistono più.
                Dim c As ConcreteMaterial
                For Each c In model.Elements.ConcreteMaterials
                    If c.RegulationChanges(newRegIndex) > -1 Then
                        c.SetRegulationChange(newRegIndex)
                    Else
                        ' ITA05 table: C90_105, C80_95 (0, 1) and User (16) become 17, C70_85
                        ' becomes 0 and C60_75 becomes 2, while classes 4 to 15 keep their
                        ' numbers.
                        Select Case c.ConcreteType
                            Case 0, 1 : c.ConcreteType_ = 17
                            Case 2 : c.ConcreteType_ = 0
                            Case 3 : c.ConcreteType_ = 2
                            Case 4 : c.ConcreteType_ = 4
                            Case 5 : c.ConcreteType_ = 5
                            Case 6 : c.ConcreteType_ = 6
                            Case 7 : c.ConcreteType_ = 7
                            Case 8 : c.ConcreteType_ = 8
                            Case 9 : c.ConcreteType_ = 9
                            Case 10 : c.ConcreteType_ = 10
                            Case 11 : c.ConcreteType_ = 11
                            Case 12 : c.ConcreteType_ = 12
                            Case 13 : c.ConcreteType_ = 13
                            Case 14 : c.ConcreteType_ = 14
                            Case 15 : c.ConcreteType_ = 15
                            Case 16 : c.ConcreteType_ = 17
                        End Select
                    End If
                Next

                Dim s As SteelMaterial
                For Each s In model.Elements.SteelMaterials
                    If s.RegulationChanges(newRegIndex) > -1 Then
                        s.SetRegulationChange(newRegIndex)
                    Else
                        ' Every steel type keeps its number for ITA05.
                        Select Case s.SteelType
                            Case 0 : s.SteelType = 0
                            Case 1 : s.SteelType = 1
                            Case 2 : s.SteelType = 2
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
                            Case 107 : s.SteelType = 107
                        End Select
                    End If
                Next

                Dim stable_conf As Boolean = False
                For Each mt As MasonryMaterial In model.Elements.MasonryMaterials

                    If mt.Typology IsNot Nothing Then
                        mt.Typology = newReg.MasonryTypologies.MasonryTypologyCollection(mt.Typology.Index)
                    End If

                    If mt.AllowAdvanced = False Then
                        If mt.Typology IsNot Nothing Then
                            stable_conf = True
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
                        mt.UpdateComputingValues()
                    End If
                    mt.Regulation = model.Regulations.RegulationCollection(RegulationType.ITA05)
                Next
                Me.MasonryChangeWarning(stable_conf)
                Return True

            Case RegulationType.EU
                Me.ChangeToLoad(newReg, newRegIndex, newIndex, newType, newDestination)

                'Alerto tipi calcestruzzo che non esistono più.
                Dim c As ConcreteMaterial
                For Each c In model.Elements.ConcreteMaterials
                    If c.RegulationChanges(newRegIndex) > -1 Then
                        c.SetRegulationChange(newRegIndex)
                    Else
                        ' EU table: 0 to 8 keep their numbers; 11 to 14 shift down by one, and 9,
                        ' 10, 15 and 16 all become 14.
                        Select Case c.ConcreteType
                            Case 0 : c.ConcreteType_ = 0
                            Case 1 : c.ConcreteType_ = 1
                            Case 2 : c.ConcreteType_ = 2
                            Case 3 : c.ConcreteType_ = 3
                            Case 4 : c.ConcreteType_ = 4
                            Case 5 : c.ConcreteType_ = 5
                            Case 6 : c.ConcreteType_ = 6
                            Case 7 : c.ConcreteType_ = 7
                            Case 8 : c.ConcreteType_ = 8
                            Case 9 : c.ConcreteType_ = 14
                            Case 10 : c.ConcreteType_ = 14
                            Case 11 : c.ConcreteType_ = 10
                            Case 12 : c.ConcreteType_ = 11
                            Case 13 : c.ConcreteType_ = 12
                            Case 14 : c.ConcreteType_ = 13
                            Case 15 : c.ConcreteType_ = 14
                            Case 16 : c.ConcreteType_ = 14
                        End Select
                    End If
                Next

                Dim s As SteelMaterial
                For Each s In model.Elements.SteelMaterials
                    If s.RegulationChanges(newRegIndex) > -1 Then
                        s.SetRegulationChange(newRegIndex)
                    Else
                        ' EU steel: FeB44k to UserRC (2 to 6) become 3, and Fe430, Fe510 and
                        ' UserSW (105 to 107) become 104.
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
                            Case 107 : s.SteelType = 104
                        End Select
                    End If
                Next

                Dim stable_conf As Boolean = False
                For Each mt As MasonryMaterial In model.Elements.MasonryMaterials

                    If mt.Typology IsNot Nothing Then
                        ' Falls back to the first EU typology when the EU collection has no entry
                        ' at this index.
                        If newReg.MasonryTypologies.Count > mt.Typology.Index Then
                            mt.Typology = newReg.MasonryTypologies.MasonryTypologyCollection(mt.Typology.Index)
                        Else
                            mt.Typology = newReg.MasonryTypologies.MasonryTypologyCollection(0)
                        End If
                    End If

                    If mt.AllowAdvanced = False Then
                        If mt.Typology IsNot Nothing Then
                            stable_conf = True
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
                        mt.UpdateComputingValues()
                    End If
                    mt.Regulation = model.Regulations.RegulationCollection(RegulationType.EU)
                Next
                Me.MasonryChangeWarning(stable_conf)
                Return True

            Case RegulationType.ITA18
                Me.ChangeToLoad(newReg, newRegIndex, newIndex, newType, newDestination)

                'Alerto tipi calcestruzzo che non esistono più.
                Dim c As ConcreteMaterial
                For Each c In model.Elements.ConcreteMaterials
                    If c.RegulationChanges(newRegIndex) > -1 Then
                        c.SetRegulationChange(newRegIndex)
                    Else
                        ' ITA18 keeps every concrete and steel number as it is.
                        Select Case c.ConcreteType
                            Case 0 : c.ConcreteType_ = 0
                            Case 1 : c.ConcreteType_ = 1
                            Case 2 : c.ConcreteType_ = 2
                            Case 3 : c.ConcreteType_ = 3
                            Case 4 : c.ConcreteType_ = 4
                            Case 5 : c.ConcreteType_ = 5
                            Case 6 : c.ConcreteType_ = 6
                            Case 7 : c.ConcreteType_ = 7
                            Case 8 : c.ConcreteType_ = 8
                            Case 9 : c.ConcreteType_ = 9
                            Case 10 : c.ConcreteType_ = 10
                            Case 11 : c.ConcreteType_ = 11
                            Case 12 : c.ConcreteType_ = 12
                            Case 13 : c.ConcreteType_ = 13
                            Case 14 : c.ConcreteType_ = 14
                            Case 15 : c.ConcreteType_ = 15
                            Case 16 : c.ConcreteType_ = 16
                        End Select
                    End If
                Next

                Dim s As SteelMaterial
                For Each s In model.Elements.SteelMaterials
                    If s.RegulationChanges(newRegIndex) > -1 Then
                        s.SetRegulationChange(newRegIndex)
                    Else
                        Select Case s.SteelType
                            Case 0 : s.SteelType = 0
                            Case 1 : s.SteelType = 1
                            Case 2 : s.SteelType = 2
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
                            Case 107 : s.SteelType = 107
                        End Select
                    End If
                Next

                Dim stable_conf As Boolean = False
                For Each mt As MasonryMaterial In model.Elements.MasonryMaterials

                    If mt.Typology IsNot Nothing Then
                        mt.Typology = newReg.MasonryTypologies.MasonryTypologyCollection(mt.Typology.Index)
                    End If

                    If mt.AllowAdvanced = False Then
                        If mt.Typology IsNot Nothing Then
                            ' For ITA18, new non-advanced materials are recomputed by the target's
                            ' SetNewMasonry. Existing ones are reset to the minimums and receive a
                            ' new reinforcement list in which every target reinforcement is marked
                            ' NotApplied.
                            If mt.NewMaterial Then
                                newReg.SetNewMasonry(mt)
                            Else
                                stable_conf = True
                                mt.E_base = mt.Typology.Emin
                                mt.G_base = mt.Typology.Gmin
                                mt.fm_base = mt.Typology.fmmin
                                mt.tau0_base = mt.Typology.tau0min

                                mt.w = mt.Typology.w
                                mt.ShowMinWarning = True
                                If mt.MortarCompositionSpec Then
                                    mt.MortarCompositionSpec = False
                                End If
                                mt.CC = New OverridingReinforceCollection
                                For Each z As Reinforce In newReg.Reinforces
                                    mt.CC.Add(New OverridingReinforce(z, OverridingReinforce.ReinforceStateEnum.NotApplied))
                                Next

                            End If
                        End If
                        mt.UserValues = False
                        mt.UpdateComputingValues()
                    End If
                    mt.Regulation = model.Regulations.RegulationCollection(RegulationType.ITA18)
                Next
                Me.MasonryChangeWarning(stable_conf)
                ' After all materials have moved, the ITA18 regulation is initialized for analysis
                ' with the model and the user info.
                model.Regulations.RegulationCollection(RegulationType.ITA18).InitializeAnalysis(model, model.UserInfo.OneOfUs(), model.UserInfo.DispAddOn)

                Return True

            Case RegulationType.ITA08
                Return True
            Case Else
                Return False
        End Select

    End Function

    ''' <summary>
    ''' The second and third items open and close one quoted title across two list rows.
    ''' </summary>
    Public Overrides Sub AddConnectedRegulations(lb As ListBox)
        lb.Items.Clear()
        lb.Items.Add(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg102"))
        lb.Items.Add(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg103") + " """ + Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg104"))
        lb.Items.Add(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg105") + """")
        lb.Items.Add(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg106"))
    End Sub

    Public Overrides Function GetBilinearStrategy() As BilinearStrategy
        Return BilinearStrategy.NTC2008
    End Function

    ''' <summary>
    ''' Default on/off rule. For masonry, mixed and reinforced-concrete buildings SLD and SLV are
    ''' on, SLO is on only for use classes III and IV, and SLC is off; any other structure type
    ''' turns every limit state off. bkBuildingStructure, when given, replaces the structure type of
    ''' the limit state's model.
    ''' </summary>
    Public Overrides Function LimitStateToBeConsideredByDefault(ls As LimitStateDefinition, Optional bkBuildingStructure As Model.BuildingStructureType? = Nothing) As Boolean
        Dim myModel As Model = ls.model

        Dim BuildingStructure As Model.BuildingStructureType
        If Not bkBuildingStructure.HasValue Then
            BuildingStructure = myModel.BuildingStructure
        Else
            BuildingStructure = bkBuildingStructure.Value
        End If

        If BuildingStructure = Model.BuildingStructureType.Masonry Then
            If ls.Name = "SLD" Or ls.Name = "SLV" Then
                Return True
            ElseIf ls.Name = "SLO" Then
                If Me.UseClass = UseClassType.III Or Me.UseClass = UseClassType.IV Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        ElseIf BuildingStructure = Model.BuildingStructureType.Mixed Or BuildingStructure = Model.BuildingStructureType.ReinforcedConcrete Then
            If ls.Name = "SLD" Or ls.Name = "SLV" Then
                Return True
            ElseIf ls.Name = "SLO" Then
                If Me.UseClass = UseClassType.III Or Me.UseClass = UseClassType.IV Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Acts only when limit states are locked: an explicit LimitStatesLocked value decides, and
    ''' when it is Nothing, model.LimitStatesLocked decides. A locked limit state is switched on or
    ''' off by the default rule and, if Auto is set, receives the automatic criteria; otherwise
    ''' nothing changes.
    ''' </summary>
    Public Overrides Sub UpdateLimitStateDefinition(lsd As LimitStateDefinition, Optional LimitStatesLocked As Boolean? = Nothing,
                                       Optional bkBuildingStructure As Model.BuildingStructureType? = Nothing,
                                       Optional bkExistingBuilding As Boolean = True)

        If LimitStatesLocked Is Nothing Then
            If Not model.LimitStatesLocked Then Exit Sub
        Else
            If Not LimitStatesLocked Then
                GoTo skip
            End If
        End If

        lsd.Enabled = Me.LimitStateToBeConsideredByDefault(lsd, bkBuildingStructure)

        If lsd.Auto Then Me.SetLimitStateAutoSettings(lsd, bkBuildingStructure)

skip:
    End Sub

    ''' <summary>
    ''' Clears all criteria, then adds those for this limit-state name and structure type. Masonry
    ''' and mixed or reinforced-concrete buildings get different sets, and other structure types are
    ''' left with none. For the frame set, the MaxRelativeDispl values are written as fractions of
    ''' 15: 5/15 ≈ 0.333 for SLO and 7.5/15 = 0.5 for SLD.
    ''' </summary>
    Public Overrides Sub SetLimitStateAutoSettings(lsd As LimitStateDefinition, Optional bkBuildingStructure As Model.BuildingStructureType? = Nothing,
                                      Optional bkExistingBuilding As Boolean = True)

        Dim BuildingStructure As Model.BuildingStructureType
        If Not bkBuildingStructure.HasValue Then
            BuildingStructure = model.BuildingStructure
        Else
            BuildingStructure = bkBuildingStructure.Value
        End If

        lsd.SettAllNone()

        If BuildingStructure = Model.BuildingStructureType.Masonry Then
            Select Case lsd.Name
                Case "SLO"
                    lsd.Sett(LimitStateDefinition.LDType.MaxRelativeDispl, 0.2F)
                    lsd.Sett(LimitStateDefinition.LDType.OtherLimitState, 0.0F)
                Case "SLD"
                    lsd.Sett(LimitStateDefinition.LDType.MaxCb, 0.0F)
                    lsd.Sett(LimitStateDefinition.LDType.MaxRelativeDispl, 0.3F)
                    lsd.Sett(LimitStateDefinition.LDType.OtherLimitState, 0.0F)
                Case "SLV"
                    lsd.Sett(LimitStateDefinition.LDType.VbReduction, 80.0F) 'internal'20% of reduction'
                    lsd.Sett(LimitStateDefinition.LDType.MaxRelativeDispl, 0.6F)
                    lsd.Sett(LimitStateDefinition.LDType.OtherLimitState, 0.0F)
                Case "SLC"
                    lsd.Sett(LimitStateDefinition.LDType.VbReduction, 80.0F) 'internal'20% of reduction'
                    lsd.Sett(LimitStateDefinition.LDType.MaxRelativeDispl, 0.6F)
            End Select
        ElseIf BuildingStructure = Model.BuildingStructureType.Mixed Or BuildingStructure = Model.BuildingStructureType.ReinforcedConcrete Then
            Select Case lsd.Name
                Case "SLO"
                    lsd.Sett(LimitStateDefinition.LDType.MaxRelativeDispl, 5.0F / 15.0F)
                    lsd.Sett(LimitStateDefinition.LDType.OtherLimitState, 0.0F)
                Case "SLD"
                    lsd.Sett(LimitStateDefinition.LDType.YieldingRotation, 1.0F)
                    lsd.Sett(LimitStateDefinition.LDType.MaxRelativeDispl, 7.5F / 15.0F)
                    lsd.Sett(LimitStateDefinition.LDType.OtherLimitState, 0.0F)
                Case "SLV"
                    lsd.Sett(LimitStateDefinition.LDType.UltimateRotation075, 0.0F)
                    lsd.Sett(LimitStateDefinition.LDType.OtherLimitState, 0.0F)
                Case "SLC"
                    lsd.Sett(LimitStateDefinition.LDType.UltimateRotation, 0.0F)
                    lsd.Sett(LimitStateDefinition.LDType.VbReduction, 80.0F) 'internal'20% of reduction'
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Returns "Err" for any integer outside the enum; such a value can reach UseClass through the
    ''' CType in inSerializeBuildingData.
    ''' </summary>
    Public Function GetUseClassString() As String
        Select Case Me.UseClass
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

    Public Function GetSoilString() As String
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
            Case Else
                Return "Err"
        End Select
    End Function

    Public Function GetTopographicString() As String
        Select Case Me.TopographicCondition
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

    ''' <summary>
    ''' Values outside the three cases reach the end with no Return, so the function yields Nothing.
    ''' </summary>
    Public Function GetConstructionString() As String
        Select Case Me.Construction
            Case ConstructionType.OpereOrdinarie
                Return Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg107")
            Case ConstructionType.GrandiOpere
                Return Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg108")
            Case ConstructionType.OpereProvvisorie
                Return Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg109")
        End Select
    End Function

    ''' <summary>
    ''' Adds default materials to the model: one reinforced-concrete steel, one steelwork steel and
    ''' one concrete, named from keys Msg128, Msg110 and Msg129.
    ''' </summary>
    Public Overrides Sub CreateRegulationData()
        model.Elements.SteelMaterials.Add(New SteelMaterial(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg128"), model, Me, "", "", SteelMaterial.SteelPurpose.ReinforcedConcrete))
        model.Elements.SteelMaterials.Add(New SteelMaterial(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg110"), model, Me, "", "", SteelMaterial.SteelPurpose.SteelWorks))

        'Albero degli elementi
        model.Elements.ConcreteMaterials.Add(New ConcreteMaterial(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg129"), model, Me, "", ""))
    End Sub

    ''' <summary>
    ''' Knowledge level 1, 2 or 3 gives 1.35, 1.2 or 1.0, and any other level raises VB error 200.
    ''' SetConcrete calls this for existing concrete, while SetSteel applies the same table through
    ''' its own Select.
    ''' </summary>
    Public Overrides Function GetConfidenceFactor(LC As Integer, Optional FromUC As Boolean = False, Optional value As Single = 0) As Single
        Select Case LC
            Case 1
                'Limited Enumeration
                Return 1.35F

            Case 2
                'Reduced Enumeration
                Return 1.2F

            Case 3
                'Complete Enumeration
                Return 1.0F

            Case Else
                Error 200

        End Select
    End Function

    ''' <summary>
    ''' Declared Shadows rather than Overrides, so a call made through a Regulation reference
    ''' reaches the base version, while the constructor here binds to this one. UpdateDictionary's
    ''' keys 111 to 117 follow the order of these seven Add calls.
    ''' </summary>
    Public Shadows Sub SetReinforces()
        Reinforces = New ReinforceCollection
        Reinforces.Add(New Reinforce(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg111"), "...", Regulation.CCIDEnum.MaltaBuona, 7, 13, 19, 26, Reinforce.ApplyToEnum.Both))
        Reinforces.Add(New Reinforce(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg112"), "...", Regulation.CCIDEnum.GiuntiSottili, 12, 18, 24, 31, Reinforce.ApplyToEnum.Both))
        Reinforces.Add(New Reinforce(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg113"), "...", Regulation.CCIDEnum.RicorsiListature, 8, 14, 20, 27, Reinforce.ApplyToEnum.Strenght))
        Reinforces.Add(New Reinforce(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg114"), "...", Regulation.CCIDEnum.ConnessioniTrasversali, 9, 15, 21, 28, Reinforce.ApplyToEnum.Strenght))
        Reinforces.Add(New Reinforce(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg115"), "...", Regulation.CCIDEnum.NucleoScadente, 11, 17, 23, 30, Reinforce.ApplyToEnum.Both))
        Reinforces.Add(New Reinforce(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg116"), "...", Regulation.CCIDEnum.IniezioniDiMalta, 10, 16, 22, 29, Reinforce.ApplyToEnum.Both))
        Reinforces.Add(New Reinforce(Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg117"), "...", Regulation.CCIDEnum.IntonacoArmato, 3, 5, 6, 25, Reinforce.ApplyToEnum.Both))

    End Sub

    ''' <summary>
    ''' Only MaltaBuona has a rule: it clashes with IniezioniDiMalta. That reinforcement is looked
    ''' up on the material itself when reinforces is Nothing, and in the given collection otherwise.
    ''' On a clash, msg is built from three dictionary texts, plus two more when ShowSolution is
    ''' set, and both reinforcements in PutInErrorStateList are flagged with that message.
    ''' </summary>
    Public Overrides Function CheckCCCompatibility(mat As MasonryMaterial, CCId As Regulation.CCIDEnum, Optional reinforces As OverridingReinforceCollection = Nothing, Optional ByRef msg As String = "", Optional ShowSolution As Boolean = False, Optional PutInErrorStateList As OverridingReinforceCollection = Nothing) As Boolean

        'Ritorna False se i rinforzi usati sono compatibili e True se non compatibili (in errore)
        Dim KO As Boolean = False
        Select Case CCId
            Case Regulation.CCIDEnum.MaltaBuona
                If reinforces Is Nothing Then
                    'devo verificare solo rispetto a mat
                    If mat.GetCC(Regulation.CCIDEnum.IniezioniDiMalta) Then
                        KO = True
                    End If
                Else
                    'devo verificare rispetto ai rinforzi di reinforces
                    If reinforces.GetCC(Regulation.CCIDEnum.IniezioniDiMalta, mat) Then
                        KO = True
                    End If
                End If
        End Select
        If KO Then
            msg = Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg118") + Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg119") + Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg120")
            If ShowSolution Then
                msg += Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg121") + Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg122")
            End If
            If PutInErrorStateList IsNot Nothing Then
                ' The result of FindCC is used directly, so PutInErrorStateList must contain both
                ' the IniezioniDiMalta entry and the CCId entry.
                PutInErrorStateList.FindCC(Regulation.CCIDEnum.IniezioniDiMalta).ErrorState = True
                PutInErrorStateList.FindCC(Regulation.CCIDEnum.IniezioniDiMalta).ErrorMessage = msg
                PutInErrorStateList.FindCC(CCId).ErrorState = True
                PutInErrorStateList.FindCC(CCId).ErrorMessage = msg
            End If
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Types that are not listed fall through to the Msg124 text.
    ''' </summary>
    Public Overrides Function GetConcreteClass(ct As ConcreteMaterial) As String
        Select Case ct.ConcreteType
            Case ConcreteTypeEnum.C12_15
                Return "C12/15"
            Case ConcreteTypeEnum.C16_20
                Return "C16/20"
            Case ConcreteTypeEnum.C20_25
                Return "C20/25"
            Case ConcreteTypeEnum.C25_30
                Return "C25/30"
            Case ConcreteTypeEnum.C28_35
                Return "C28/35"
            Case ConcreteTypeEnum.C32_40
                Return "C32/40"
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
            Case ConcreteTypeEnum.C8_10
                Return "C8/10"
            Case ConcreteTypeEnum.C80_95
                Return "C80/95"
            Case ConcreteTypeEnum.C90_105
                Return "C90/105"
            Case ConcreteTypeEnum.User
                Return Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg123")
        End Select
        Return Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg124")
    End Function

    Public Overrides Function GetSteelClass(ct As SteelMaterial) As String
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
                Return Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg125")
            Case SteelTypeEnum.UserSW
                Return Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg126")
            Case Else
                Return Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg127")
        End Select
    End Function

    Public Overrides Function GetConfidenceFactor(LC As Single) As Single
        Select Case LC
            Case 1
                'Limited Enumeration
                Return 1.35F
            Case 2
                'Reduced Enumeration
                Return 1.2F
            Case 3
                'Complete Enumeration
                Return 1.0F
        End Select
    End Function

    ''' <summary>
    ''' Sets last_lat and last_lon back to -1, their starting value.
    ''' </summary>
    Public Function Reset()
        last_lat = -1
        last_lon = -1
    End Function

    ''' <summary>
    ''' Returns the return period for a given ag by log-log interpolation between (TReturn, ag)
    ''' anchors, clamped to 30 and 2475 unless the Ignore flags are set. Example between (50, 0.1)
    ''' and (475, 0.2): ag = 0.15 gives log10 Tr = 1.699 + log10 1.5 * log10 9.5 / log10 2 ≈ 2.271,
    ''' so Tr ≈ 187.
    ''' </summary>
    Public Overrides Function ComputeTReturn(ag As Single, Optional Ignore_T30_Limit As Boolean = False, Optional Ignore_T2475_Limit As Boolean = False) As Single
        If ag <= Me.ag(0) AndAlso Not Ignore_T30_Limit Then
            Return TReturn(0)
        ElseIf ag >= Me.ag(8) AndAlso Not Ignore_T2475_Limit Then
            Return TReturn(8)
        End If

        Dim Tr1 As Single, Tr2 As Single, ag1 As Single, ag2 As Single, result As Single
        Dim TR_Values As New List(Of Single)
        Dim ag_Values As New List(Of Single)

        TR_Values.Add(TReturn(0))
        ag_Values.Add(Me.ag(0))

        ' Enabled limit states that take spectrum data add their own (Tr, ag) pairs between the
        ' two table ends, in collection order; the search below assumes ag increases along the
        ' list.
        For Each lsd As LimitStateDefinition In Me.LimitStateDefinitions

            If lsd.Enabled AndAlso lsd.UseSpectrumData(RegulationType.baseclass) Then
                TR_Values.Add(lsd.Tr)
                ag_Values.Add(lsd.ag)
            End If
        Next

        TR_Values.Add(TReturn(8))
        ag_Values.Add(Me.ag(8))

        ' More than three anchors means at least two such limit states, and then only they and the
        ' two table ends are used; with fewer, the nine table points are used.
        If TR_Values.Count > 3 Then
            For i As Integer = 1 To TR_Values.Count - 1
                If ag < ag_Values(i) Then
                    ag1 = ag_Values(i - 1) : ag2 = ag_Values(i) : Tr1 = TR_Values(i - 1) : Tr2 = TR_Values(i) : result = Math.Log10(Tr1) + Math.Log10(ag / ag1) * Math.Log10(Tr2 / Tr1) * Math.Pow(Math.Log10(ag2 / ag1), -1) : Return Math.Pow(10, result)
                End If
            Next
        Else
            ' When no point exceeds ag, as with Ignore_T2475_Limit and a large ag, the loop ends
            ' and TReturn(8) is returned. With Ignore_T30_Limit and ag below ag(0), the first
            ' segment is extended downward, giving a period under 30.
            For i As Integer = 1 To 8
                If ag < Me.ag(i) Then ag1 = Me.ag(i - 1) : ag2 = Me.ag(i) : Tr1 = TReturn(i - 1) : Tr2 = TReturn(i) : result = Math.Log10(Tr1) + Math.Log10(ag / ag1) * Math.Log10(Tr2 / Tr1) * Math.Pow(Math.Log10(ag2 / ag1), -1) : Return Math.Pow(10, result)
            Next
        End If

        Return TReturn(8)
    End Function

    ''' <summary>
    ''' Clamps Tr without interpolating: at or below ag(0) it becomes 30 and at or above ag(8) it
    ''' becomes 2475, each unless its Ignore flag is set.
    ''' </summary>
    Public Overrides Sub CorrectTReturn(ByRef Tr As Single, ag As Single, Ignore_T30_Limit As Boolean, Ignore_T2475_Limit As Boolean)
        If ag <= Me.ag(0) AndAlso Not Ignore_T30_Limit Then
            Tr = TReturn(0)
        End If
        If ag >= Me.ag(8) AndAlso Not Ignore_T2475_Limit Then
            Tr = TReturn(8)
        End If
    End Sub

    ''' <summary>
    ''' For a Tr_pga between 0 and 10, pga is extrapolated along the log-log line through (Tr_pga,
    ''' pga) and (30, ag(0)) to a 10-year value, and Tr_pga becomes 10. Example with ag(0) = 0.04,
    ''' pga = 0.02, Tr_pga = 5: log10 pga = -1.699 + 0.301 * 0.301 / 0.778 ≈ -1.583, so pga ≈
    ''' 0.0262. A pga below ag(0) at exactly 30 is raised to ag(0), and any pga is capped at ag(8).
    ''' </summary>
    Public Overrides Sub CorrectPGA(ByRef pga As Single, Optional ByRef Tr_pga As Single = 10.0F)
        If Tr_pga < 10.0F AndAlso Tr_pga > 0.0F Then
            pga = Math.Pow(10, Math.Log10(pga) + Math.Log10(ag(0) / pga) * Math.Log10(10.0F / Tr_pga) / Math.Log10(TReturn(0) / Tr_pga))
            Tr_pga = 10.0F
        ElseIf pga < ag(0) AndAlso Tr_pga = TReturn(0) Then
            pga = ag(0)
        End If

        If pga > ag(8) Then pga = ag(8)

    End Sub

    Public Overrides Sub CorrectPGA2(ByRef pga1 As Single, ByRef pga2 As Single, Optional ByRef Tr_pga1 As Single = 30.0F, Optional ByRef Tr_pga2 As Single = 30.0F)
        ' Each value is corrected on its own; the default Tr of 30 skips the extrapolation branch
        ' of CorrectPGA.
        Me.CorrectPGA(pga1, Tr_pga1)
        Me.CorrectPGA(pga2, Tr_pga2)
    End Sub

    ''' <summary>
    ''' Returns the cached ag(6) value set by UpdateLocationSetting or read from file.
    ''' </summary>
    Public Overrides Function GetReference_ag() As Single
        Return ag_475
    End Function

    ''' <summary>
    ''' Class strengths times scale: M2.5 gives 0.25 * scale, rising to 2 * scale for M20, i.e. the
    ''' class number divided by 10. Md returns MortarDeclaredStrength without scaling, and a value
    ''' outside the enum returns 0.
    ''' </summary>
    Public Overrides Function mortar_strength(ByVal mt As MasonryMaterial, Optional ByVal scale As Single = 1.0) As Single
        Select Case mt.MortarClass
            Case MortarClassEnum.M2_5
                Return 0.25 * scale
            Case MortarClassEnum.M5
                Return 0.5 * scale
            Case MortarClassEnum.M10
                Return 1 * scale
            Case MortarClassEnum.M15
                Return 1.5 * scale
            Case MortarClassEnum.M20
                Return 2 * scale
            Case MortarClassEnum.Md
                Return mt.MortarDeclaredStrength
        End Select
    End Function

    ''' <summary>
    ''' Restores a limit state's values by name, with the same arguments as the constructor. Limit
    ''' states using spectrum data, and names other than the four, are left unchanged. Inside this
    ''' method the model parameter hides the model field.
    ''' </summary>
    Public Sub ResetLimitStateDefinition(lsd As LimitStateDefinition, model As Model)
        If lsd.UseSpectrumData(RegulationType.baseclass) Then Exit Sub

        Select Case lsd.Name
            Case "SLO"
                lsd.Sett("SLO", 0.0F, 81, 0.0F, 2.5F, 0.0F, 1, model, LimitStateDefinition.OutOfPlaneRoleEnum.DoNotVerify)
            Case "SLD"
                lsd.Sett("SLD", 0.0F, 63, 0.0F, 2.5F, 0.0F, 2, model, LimitStateDefinition.OutOfPlaneRoleEnum.SLD)
            Case "SLV"
                lsd.Sett("SLV", 0.0F, 10, 0.0F, 2.5F, 0.0F, 3, model, LimitStateDefinition.OutOfPlaneRoleEnum.SLV)
            Case "SLC"
                lsd.Sett("SLC", 0.0F, 5, 0.0F, 2.5F, 0.0F, 4, model, LimitStateDefinition.OutOfPlaneRoleEnum.DoNotVerify)
        End Select

    End Sub

    ''' <summary>
    ''' Tr = -Cu * Vn / ln(1 - P / 100) for each limit state not using spectrum data, followed by
    ''' UpdateS. With Vn 50 and Cu 1: P 81 gives ≈ 30.1, P 63 ≈ 50.3, P 10 ≈ 474.6 and P 5 ≈ 974.8.
    ''' </summary>
    Public Sub UpdateTr()
        Dim i As Integer
        For i = 0 To Me.LimitStateDefinitions.Count - 1
            If Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).UseSpectrumData(RegulationType.baseclass) Then Continue For
            Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).Tr = -Cu * Vn / Math.Log(1 - Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).P / 100)
            Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).UpdateS(Me)
        Next
    End Sub

    ''' <summary>
    ''' Unlike UpdateTr, UpdateSs and UpdateCc, this refreshes S on every limit state, including
    ''' those that use spectrum data.
    ''' </summary>
    Public Sub UpdateS()
        Dim i As Integer
        For i = 0 To Me.LimitStateDefinitions.Count - 1
            Me.LimitStateDefinitions.LimitStateDefinitionCollection(i).UpdateS(Me)
        Next
    End Sub

    ''' <summary>
    ''' Produces the same Name and ShortName as the constructor.
    ''' </summary>
    Public Overrides Sub SetName()
        Me.Name = Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg001") +
                  Language.GetFromDictionary("RegulationITA08", "RegulationITA08_Msg002") + " (NTC2008)"
        Me.ShortName = "NTC2008"
    End Sub

#Region "Change to"
    ''' <summary>
    ''' Converts every load item in floor areas, spans, points and the wind pressure area to the
    ''' target regulation's types, destinations and combination rule class. For each item, a stored
    ''' per-regulation choice (RegulationChangeTypes or RegulationChangeDestinations) comes first;
    ''' otherwise fixed index tables map ITA08 positions to target positions. newIndex, newType and
    ''' newDestination are passed ByVal and act only as scratch variables.
    ''' </summary>
    Private Sub ChangeToLoad(newReg As Regulation, newRegIndex As Integer, newIndex As Integer, newType As LoadItemType, newDestination As RegDestination)
        Dim oldType As Regulation.RegulationType
        ' oldType holds newReg.Type, so the branch follows the target regulation.
        oldType = newReg.Type
        Select Case oldType
            Case RegulationType.ITA03
                Dim fa1 As FLArea
                Dim fai1 As FLAreaItem
                Dim itemcomb As RegITA08_LoadCombinationRule
                For Each fa1 In model.Elements.FloorLoadAreas
                    For Each fai1 In fa1.Items
                        If Not fai1.RegulationChangeTypes(newRegIndex) Is Nothing Then
                            fai1.SetTypeForRegulationChange(newRegIndex)
                        ElseIf Not fai1.Type Is Nothing Then
                            ' Types 0 and 1 are kept; the others map through this table, and
                            ' unlisted indexes go to target type 0.
                            If fai1.Type.Index > 1 Then 'Set new type

                                Select Case fai1.Type.Index
                                    Case 2, 3 : newIndex = 2
                                    Case 4, 5 : newIndex = 3
                                    Case 8 : newIndex = 4
                                    Case 7, 9 : newIndex = 5
                                    Case 6 : newIndex = 6
                                    Case 12, 13 : newIndex = 9
                                    Case 10, 11 : newIndex = 10
                                    Case 14 : newIndex = 7
                                    Case Else : newIndex = 0
                                End Select
                                newType = newReg.FLAreaItemTypes.FLTypeCollection(newIndex)

                                fai1.SetTypeForRegulationChange(newType)
                            End If
                        End If

                        If Not fai1.RegulationChangeDestinations(newRegIndex) Is Nothing Then
                            fai1.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf Not fai1.Destination Is Nothing Then
                            ' Destinations 0 and 1 merge into 0, 2 and 3 into 1, 5 and 6 into 6,
                            ' and 9 and 10 into 5; 11 goes to 0.
                            Select Case fai1.Destination.Index 'Set new destination
                                Case 0, 1 : newIndex = 0
                                Case 2, 3 : newIndex = 1
                                Case 4 : newIndex = 3
                                Case 5, 6 : newIndex = 6
                                Case 7 : newIndex = 2
                                Case 8 : newIndex = 4
                                Case 9, 10 : newIndex = 5
                                Case 11 : newIndex = 0
                            End Select

                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            fai1.SetDestinationForRegulationChange(newDestination)
                        End If
                        ' The current combination is cast to RegITA08_LoadCombinationRule with no
                        ' type test, so every floor, span and point item must hold that class
                        ' here. It is wrapped in the target rule class, and SetCombination is then
                        ' called with the item.
                        itemcomb = CType(fai1.Combination, RegITA08_LoadCombinationRule)
                        fai1.Combination = New RegITA03_LoadCombinationRule(itemcomb) 'Force type recreation
                        fai1.Combination.SetCombination(fai1) 'And set its values
                    Next
                Next
                Dim ls As LoadSpan
                Dim li As LoadSpanItem
                For Each ls In model.Elements.LoadSpans 'Repeat for LoadSpan
                    For Each li In ls.Items
                        If Not li.RegulationChangeDestinations(newRegIndex) Is Nothing Then
                            li.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf Not li.Destination Is Nothing Then
                            Select Case li.Destination.Index
                                Case 0, 1 : newIndex = 0
                                Case 2, 3 : newIndex = 1
                                Case 4 : newIndex = 3
                                Case 5, 6 : newIndex = 6
                                Case 7 : newIndex = 2
                                Case 8 : newIndex = 4
                                Case 9, 10 : newIndex = 5
                                Case 11 : newIndex = 0
                            End Select
                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            li.SetDestinationForRegulationChange(newDestination)
                        End If
                        itemcomb = CType(li.Combination, RegITA08_LoadCombinationRule)
                        li.Combination = New RegITA03_LoadCombinationRule(itemcomb) 'force type recreation
                        li.Combination.SetCombination(li) 'And set its values
                    Next
                Next
                Dim lp As LoadPoint
                Dim lpi As LoadPointItem
                For Each lp In model.Elements.LoadPoints 'Repeat for LoadPoint
                    For Each lpi In lp.Items
                        If Not lpi.RegulationChangeDestinations(newRegIndex) Is Nothing Then
                            lpi.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf Not lpi.Destination Is Nothing Then
                            Select Case lpi.Destination.Index
                                Case 0, 1 : newIndex = 0
                                Case 2, 3 : newIndex = 1
                                Case 4 : newIndex = 3
                                Case 5, 6 : newIndex = 6
                                Case 7 : newIndex = 2
                                Case 8 : newIndex = 4
                                Case 9, 10 : newIndex = 5
                                Case 11 : newIndex = 0
                            End Select
                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            lpi.SetDestinationForRegulationChange(newDestination)
                        End If
                        itemcomb = CType(lpi.Combination, RegITA08_LoadCombinationRule)
                        lpi.Combination = New RegITA03_LoadCombinationRule(itemcomb) 'force type recreation
                        lpi.Combination.SetCombination(lpi) 'And set its values
                    Next
                Next
                Dim wfa As FLArea
                wfa = model.Elements.WindPressureAreaLoad
                ' Wind items use a larger type table in which unlisted indexes show a warning and
                ' fall back to 4. Their combination is converted only when it is already an ITA08
                ' rule.
                For Each fai1 In wfa.Items
                    If Not fai1.RegulationChangeTypes(newRegIndex) Is Nothing Then
                        fai1.SetTypeForRegulationChange(newRegIndex)
                    ElseIf Not fai1.Type Is Nothing Then
                        If fai1.Type.Index > 1 Then
                            Select Case fai1.Type.Index
                                Case 2, 3, 4 : newIndex = fai1.Type.Index
                                Case 5 : newIndex = 6
                                Case 6 : newIndex = 7
                                Case 7 : newIndex = 9
                                Case 8 : newIndex = 10
                                Case 9 : newIndex = 11
                                Case 10 : newIndex = 15
                                Case 11 : newIndex = 16
                                Case 12 : newIndex = 18
                                Case 13 : newIndex = 19
                                Case 14 : newIndex = 20
                                Case 15 : newIndex = 21
                                Case 16 : newIndex = 22
                                Case 17 : newIndex = 25
                                Case 18 : newIndex = 26

                                Case Else : ShowMessage.ShowMsg("Tipo di carico variabile non previsto per la normativa scelta", MsgBoxStyle.OkOnly, "3DMacro") : newIndex = 4
                            End Select

                            newType = newReg.FLAreaItemTypes.FLTypeCollection(newIndex)
                            fai1.SetTypeForRegulationChange(newType)
                        End If
                    End If
                    If Not fai1.RegulationChangeDestinations(newRegIndex) Is Nothing Then 'force destination conversion
                        fai1.SetDestinationForRegulationChange(newRegIndex)
                    ElseIf Not fai1.Destination Is Nothing Then
                        ' Wind destinations keep indexes 0 to 7, and 8 to 11 move up by two, to 10
                        ' to 13.
                        Select Case fai1.Destination.Index
                            Case 0 : newIndex = 0
                            Case 1 : newIndex = 1
                            Case 2 : newIndex = 2
                            Case 3 : newIndex = 3
                            Case 4 : newIndex = 4
                            Case 5 : newIndex = 5
                            Case 6 : newIndex = 6
                            Case 7 : newIndex = 7
                            Case 8 : newIndex = 10
                            Case 9 : newIndex = 11
                            Case 10 : newIndex = 12
                            Case 11 : newIndex = 13
                        End Select
                        newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                        fai1.SetDestinationForRegulationChange(newDestination)
                    End If

                    If TypeOf fai1.Combination Is RegITA08_LoadCombinationRule Then 'Convert also coefficients
                        itemcomb = CType(fai1.Combination, RegITA08_LoadCombinationRule)
                        fai1.Combination = New RegITA03_LoadCombinationRule(itemcomb) 'Force type recreation
                        fai1.Combination.SetCombination(fai1) 'And set its values
                    End If
                Next

            Case RegulationType.ITA05
                Dim fa1 As FLArea
                Dim fai1 As FLAreaItem
                Dim itemcomb As RegITA08_LoadCombinationRule
                For Each fa1 In model.Elements.FloorLoadAreas
                    For Each fai1 In fa1.Items
                        If Not fai1.RegulationChangeTypes(newRegIndex) Is Nothing Then
                            fai1.SetTypeForRegulationChange(newRegIndex)
                        ElseIf Not fai1.Type Is Nothing Then
                            If fai1.Type.Index > 1 Then 'Set new type

                                Select Case fai1.Type.Index
                                    Case 2, 3 : newIndex = 2
                                    Case 4, 5 : newIndex = 3
                                    Case 8 : newIndex = 4
                                    Case 7, 9 : newIndex = 5
                                    Case 6 : newIndex = 6
                                    Case 12, 13 : newIndex = 9
                                    Case 10, 11 : newIndex = 10
                                    Case 14 : newIndex = 7
                                    Case Else : newIndex = 0
                                End Select
                                newType = newReg.FLAreaItemTypes.FLTypeCollection(newIndex)

                                fai1.SetTypeForRegulationChange(newType)
                            End If
                        End If

                        If Not fai1.RegulationChangeDestinations(newRegIndex) Is Nothing Then
                            fai1.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf Not fai1.Destination Is Nothing Then
                            Select Case fai1.Destination.Index 'Set new destination
                                Case 0, 1 : newIndex = 0
                                Case 2, 3 : newIndex = 1
                                Case 4 : newIndex = 3
                                Case 5, 6 : newIndex = 6
                                Case 7 : newIndex = 2
                                Case 8 : newIndex = 4
                                Case 9, 10 : newIndex = 5
                                Case 11 : newIndex = 0
                            End Select

                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            fai1.SetDestinationForRegulationChange(newDestination)
                        End If
                        itemcomb = CType(fai1.Combination, RegITA08_LoadCombinationRule)
                        fai1.Combination = New RegITA05_LoadCombinationRule(itemcomb) 'Force type recreation
                        fai1.Combination.SetCombination(fai1) 'And set its values
                    Next
                Next
                Dim ls As LoadSpan
                Dim li As LoadSpanItem
                For Each ls In model.Elements.LoadSpans 'Repeat for LoadSpan
                    For Each li In ls.Items
                        If Not li.RegulationChangeDestinations(newRegIndex) Is Nothing Then
                            li.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf Not li.Destination Is Nothing Then
                            Select Case li.Destination.Index
                                Case 0, 1 : newIndex = 0
                                Case 2, 3 : newIndex = 1
                                Case 4 : newIndex = 3
                                Case 5, 6 : newIndex = 6
                                Case 7 : newIndex = 2
                                Case 8 : newIndex = 4
                                Case 9, 10 : newIndex = 5
                                Case 11 : newIndex = 0
                            End Select
                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            li.SetDestinationForRegulationChange(newDestination)
                        End If
                        itemcomb = CType(li.Combination, RegITA08_LoadCombinationRule)
                        li.Combination = New RegITA05_LoadCombinationRule(itemcomb) 'force type recreation
                        li.Combination.SetCombination(li) 'And set its values
                    Next
                Next
                Dim lp As LoadPoint
                Dim lpi As LoadPointItem
                For Each lp In model.Elements.LoadPoints 'Repeat for LoadPoint
                    For Each lpi In lp.Items
                        If Not lpi.RegulationChangeDestinations(newRegIndex) Is Nothing Then
                            lpi.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf Not lpi.Destination Is Nothing Then
                            Select Case lpi.Destination.Index
                                Case 0, 1 : newIndex = 0
                                Case 2, 3 : newIndex = 1
                                Case 4 : newIndex = 3
                                Case 5, 6 : newIndex = 6
                                Case 7 : newIndex = 2
                                Case 8 : newIndex = 4
                                Case 9, 10 : newIndex = 5
                                Case 11 : newIndex = 0
                            End Select
                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            lpi.SetDestinationForRegulationChange(newDestination)
                        End If
                        itemcomb = CType(lpi.Combination, RegITA08_LoadCombinationRule)
                        lpi.Combination = New RegITA05_LoadCombinationRule(itemcomb) 'force type recreation
                        lpi.Combination.SetCombination(lpi) 'And set its values
                    Next
                Next
                Dim wfa As FLArea
                wfa = model.Elements.WindPressureAreaLoad
                For Each fai1 In wfa.Items
                    If Not fai1.RegulationChangeTypes(newRegIndex) Is Nothing Then
                        fai1.SetTypeForRegulationChange(newRegIndex)
                    ElseIf Not fai1.Type Is Nothing Then
                        If fai1.Type.Index > 1 Then
                            Select Case fai1.Type.Index
                                Case 2, 3, 4 : newIndex = fai1.Type.Index
                                Case 5 : newIndex = 6
                                Case 6 : newIndex = 7
                                Case 7 : newIndex = 9
                                Case 8 : newIndex = 10
                                Case 9 : newIndex = 11
                                Case 10 : newIndex = 15
                                Case 11 : newIndex = 16
                                Case 12 : newIndex = 18
                                Case 13 : newIndex = 19
                                Case 14 : newIndex = 20
                                Case 15 : newIndex = 21
                                Case 16 : newIndex = 22
                                ' In the ITA05 wind table, type 17 maps to 0, while the ITA03 and
                                ' ITA18 tables map it to 25.
                                Case 17 : newIndex = 0
                                Case 18 : newIndex = 26

                                Case Else : ShowMessage.ShowMsg("Tipo di carico variabile non previsto per la normativa scelta", MsgBoxStyle.OkOnly, "3DMacro") : newIndex = 4
                            End Select

                            newType = newReg.FLAreaItemTypes.FLTypeCollection(newIndex)
                            fai1.SetTypeForRegulationChange(newType)
                        End If
                    End If
                    If Not fai1.RegulationChangeDestinations(newRegIndex) Is Nothing Then 'force destination conversion
                        fai1.SetDestinationForRegulationChange(newRegIndex)
                    ElseIf Not fai1.Destination Is Nothing Then
                        Select Case fai1.Destination.Index
                            Case 0 : newIndex = 0
                            Case 1 : newIndex = 1
                            Case 2 : newIndex = 2
                            Case 3 : newIndex = 3
                            Case 4 : newIndex = 4
                            Case 5 : newIndex = 5
                            Case 6 : newIndex = 6
                            Case 7 : newIndex = 7
                            Case 8 : newIndex = 10
                            Case 9 : newIndex = 11
                            Case 10 : newIndex = 12
                            Case 11 : newIndex = 13
                        End Select
                        newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                        fai1.SetDestinationForRegulationChange(newDestination)
                    End If

                    If TypeOf fai1.Combination Is RegITA08_LoadCombinationRule Then 'Convert also coefficients
                        itemcomb = CType(fai1.Combination, RegITA08_LoadCombinationRule)
                        fai1.Combination = New RegITA05_LoadCombinationRule(itemcomb) 'Force type recreation
                        fai1.Combination.SetCombination(fai1) 'And set its values
                    End If
                Next

            Case RegulationType.ITA18
                Dim fa1 As FLArea
                Dim fai1 As FLAreaItem
                Dim itemcomb As RegITA08_LoadCombinationRule
                For Each fa1 In model.Elements.FloorLoadAreas
                    For Each fai1 In fa1.Items
                        If Not fai1.RegulationChangeTypes(newRegIndex) Is Nothing Then
                            fai1.SetTypeForRegulationChange(newRegIndex)
                        ElseIf Not fai1.Type Is Nothing Then
                            ' ITA18 floor items use the same wider type table as wind items. Their
                            ' destinations keep 0 to 7, while 8 to 11 move to 10 to 13.
                            If fai1.Type.Index > 1 Then 'Set new type
                                Select Case fai1.Type.Index
                                    Case 2, 3, 4 : newIndex = fai1.Type.Index
                                    Case 5 : newIndex = 6
                                    Case 6 : newIndex = 7
                                    Case 7 : newIndex = 9
                                    Case 8 : newIndex = 10
                                    Case 9 : newIndex = 11
                                    Case 10 : newIndex = 15
                                    Case 11 : newIndex = 16
                                    Case 12 : newIndex = 18
                                    Case 13 : newIndex = 19
                                    Case 14 : newIndex = 20
                                    Case 15 : newIndex = 21
                                    Case 16 : newIndex = 22
                                    Case 17 : newIndex = 25
                                    Case 18 : newIndex = 26

                                    Case Else : ShowMessage.ShowMsg("Tipo di carico variabile non previsto per la normativa scelta", MsgBoxStyle.OkOnly, "3DMacro") : newIndex = 4
                                End Select
                                newType = newReg.FLAreaItemTypes.FLTypeCollection(newIndex)
                                fai1.SetTypeForRegulationChange(newType)
                            End If
                        End If

                        If Not fai1.RegulationChangeDestinations(newRegIndex) Is Nothing Then
                            fai1.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf Not fai1.Destination Is Nothing Then
                            Select Case fai1.Destination.Index 'Set new destination
                                Case 0 : newIndex = 0
                                Case 1 : newIndex = 1
                                Case 2 : newIndex = 2
                                Case 3 : newIndex = 3
                                Case 4 : newIndex = 4
                                Case 5 : newIndex = 5
                                Case 6 : newIndex = 6
                                Case 7 : newIndex = 7
                                Case 8 : newIndex = 10
                                Case 9 : newIndex = 11
                                Case 10 : newIndex = 12
                                Case 11 : newIndex = 13
                            End Select
                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            fai1.SetDestinationForRegulationChange(newDestination)
                        End If
                        itemcomb = CType(fai1.Combination, RegITA08_LoadCombinationRule)
                        fai1.Combination = New RegITA18_LoadCombinationRule(itemcomb) 'Force type recreation
                        fai1.Combination.SetCombination(fai1) 'And set its values
                    Next
                Next
                Dim ls As LoadSpan
                Dim li As LoadSpanItem
                For Each ls In model.Elements.LoadSpans 'Repeat for LoadSpan
                    For Each li In ls.Items
                        If Not li.RegulationChangeDestinations(newRegIndex) Is Nothing Then
                            li.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf Not li.Destination Is Nothing Then
                            Select Case li.Destination.Index
                                Case 0 : newIndex = 0
                                Case 1 : newIndex = 1
                                Case 2 : newIndex = 2
                                Case 3 : newIndex = 3
                                Case 4 : newIndex = 4
                                Case 5 : newIndex = 5
                                Case 6 : newIndex = 6
                                Case 7 : newIndex = 7
                                Case 8 : newIndex = 10
                                Case 9 : newIndex = 11
                                Case 10 : newIndex = 12
                                Case 11 : newIndex = 13
                            End Select
                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            li.SetDestinationForRegulationChange(newDestination)
                        End If
                        itemcomb = CType(li.Combination, RegITA08_LoadCombinationRule)
                        li.Combination = New RegITA18_LoadCombinationRule(itemcomb) 'force type recreation
                        li.Combination.SetCombination(li) 'And set its values
                    Next
                Next
                Dim lp As LoadPoint
                Dim lpi As LoadPointItem
                For Each lp In model.Elements.LoadPoints 'Repeat for LoadPoint
                    For Each lpi In lp.Items
                        If Not lpi.RegulationChangeDestinations(newRegIndex) Is Nothing Then
                            lpi.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf Not lpi.Destination Is Nothing Then
                            Select Case lpi.Destination.Index
                                Case 0 : newIndex = 0
                                Case 1 : newIndex = 1
                                Case 2 : newIndex = 2
                                Case 3 : newIndex = 3
                                Case 4 : newIndex = 4
                                Case 5 : newIndex = 5
                                Case 6 : newIndex = 6
                                Case 7 : newIndex = 7
                                Case 8 : newIndex = 10
                                Case 9 : newIndex = 11
                                Case 10 : newIndex = 12
                                Case 11 : newIndex = 13
                            End Select
                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            lpi.SetDestinationForRegulationChange(newDestination)
                        End If
                        itemcomb = CType(lpi.Combination, RegITA08_LoadCombinationRule)
                        lpi.Combination = New RegITA18_LoadCombinationRule(itemcomb) 'force type recreation
                        lpi.Combination.SetCombination(lpi) 'And set its values
                    Next
                Next
                Dim wfa As FLArea
                wfa = model.Elements.WindPressureAreaLoad
                If wfa IsNot Nothing Then
                    For Each fai1 In wfa.Items
                        If Not fai1.RegulationChangeTypes(newRegIndex) Is Nothing Then
                            fai1.SetTypeForRegulationChange(newRegIndex)
                        ElseIf Not fai1.Type Is Nothing Then
                            If fai1.Type.Index > 1 Then
                                Select Case fai1.Type.Index
                                    Case 2, 3, 4 : newIndex = fai1.Type.Index
                                    Case 5 : newIndex = 6
                                    Case 6 : newIndex = 7
                                    Case 7 : newIndex = 9
                                    Case 8 : newIndex = 10
                                    Case 9 : newIndex = 11
                                    Case 10 : newIndex = 15
                                    Case 11 : newIndex = 16
                                    Case 12 : newIndex = 18
                                    Case 13 : newIndex = 19
                                    Case 14 : newIndex = 20
                                    Case 15 : newIndex = 21
                                    Case 16 : newIndex = 22
                                    Case 17 : newIndex = 25
                                    Case 18 : newIndex = 26

                                    Case Else : ShowMessage.ShowMsg("Tipo di carico variabile non previsto per la normativa scelta", MsgBoxStyle.OkOnly, "3DMacro") : newIndex = 4
                                End Select

                                newType = newReg.FLAreaItemTypes.FLTypeCollection(newIndex)
                                fai1.SetTypeForRegulationChange(newType)
                            End If
                        End If
                        If Not fai1.RegulationChangeDestinations(newRegIndex) Is Nothing Then 'force destination conversion
                            fai1.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf Not fai1.Destination Is Nothing Then
                            Select Case fai1.Destination.Index
                                Case 0 : newIndex = 0
                                Case 1 : newIndex = 1
                                Case 2 : newIndex = 2
                                Case 3 : newIndex = 3
                                Case 4 : newIndex = 4
                                Case 5 : newIndex = 5
                                Case 6 : newIndex = 6
                                Case 7 : newIndex = 7
                                Case 8 : newIndex = 10
                                Case 9 : newIndex = 11
                                Case 10 : newIndex = 12
                                Case 11 : newIndex = 13
                            End Select
                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            fai1.SetDestinationForRegulationChange(newDestination)
                        End If

                        If TypeOf fai1.Combination Is RegITA08_LoadCombinationRule Then 'Convert also coefficients
                            itemcomb = CType(fai1.Combination, RegITA08_LoadCombinationRule)
                            fai1.Combination = New RegITA18_LoadCombinationRule(itemcomb) 'Force type recreation
                            fai1.Combination.SetCombination(fai1) 'And set its values
                        End If
                    Next
                End If

            Case RegulationType.EU
                Dim fa1 As FLArea
                Dim fai1 As FLAreaItem
                Dim itemcomb As RegITA08_LoadCombinationRule
                For Each fa1 In model.Elements.FloorLoadAreas
                    For Each fai1 In fa1.Items
                        If Not fai1.RegulationChangeTypes(newRegIndex) Is Nothing Then
                            fai1.SetTypeForRegulationChange(newRegIndex)
                        ElseIf Not fai1.Type Is Nothing Then
                            If fai1.Type.Index > 1 Then 'Set new type

                                Select Case fai1.Type.Index
                                    Case 2, 3 : newIndex = 2
                                    Case 4, 5 : newIndex = 3
                                    Case 8 : newIndex = 4
                                    Case 7, 9 : newIndex = 5
                                    Case 6 : newIndex = 6
                                    Case 12, 13 : newIndex = 9
                                    Case 10, 11 : newIndex = 10
                                    Case 14 : newIndex = 7
                                    Case Else : newIndex = 0
                                End Select
                                newType = newReg.FLAreaItemTypes.FLTypeCollection(newIndex)

                                fai1.SetTypeForRegulationChange(newType)
                            End If
                        End If

                        If Not fai1.RegulationChangeDestinations(newRegIndex) Is Nothing Then
                            fai1.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf Not fai1.Destination Is Nothing Then
                            Select Case fai1.Destination.Index 'Set new destination
                                Case 0, 1 : newIndex = 0
                                Case 2, 3 : newIndex = 1
                                Case 4 : newIndex = 3
                                Case 5, 6 : newIndex = 6
                                Case 7 : newIndex = 2
                                Case 8 : newIndex = 4
                                Case 9, 10 : newIndex = 5
                                Case 11 : newIndex = 0
                            End Select

                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            fai1.SetDestinationForRegulationChange(newDestination)
                        End If
                        itemcomb = CType(fai1.Combination, RegITA08_LoadCombinationRule)
                        fai1.Combination = New RegEU_LoadCombinationRule(itemcomb) 'Force type recreation
                        fai1.Combination.SetCombination(fai1) 'And set its values
                    Next
                Next
                Dim ls As LoadSpan
                Dim li As LoadSpanItem
                For Each ls In model.Elements.LoadSpans 'Repeat for LoadSpan
                    For Each li In ls.Items
                        If Not li.RegulationChangeDestinations(newRegIndex) Is Nothing Then
                            li.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf Not li.Destination Is Nothing Then
                            Select Case li.Destination.Index
                                Case 0, 1 : newIndex = 0
                                Case 2, 3 : newIndex = 1
                                Case 4 : newIndex = 3
                                Case 5, 6 : newIndex = 6
                                Case 7 : newIndex = 2
                                Case 8 : newIndex = 4
                                Case 9, 10 : newIndex = 5
                                Case 11 : newIndex = 0
                            End Select
                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            li.SetDestinationForRegulationChange(newDestination)
                        End If
                        itemcomb = CType(li.Combination, RegITA08_LoadCombinationRule)
                        li.Combination = New RegEU_LoadCombinationRule(itemcomb) 'force type recreation
                        li.Combination.SetCombination(li) 'And set its values
                    Next
                Next
                Dim lp As LoadPoint
                Dim lpi As LoadPointItem
                For Each lp In model.Elements.LoadPoints 'Repeat for LoadPoint
                    For Each lpi In lp.Items
                        If Not lpi.RegulationChangeDestinations(newRegIndex) Is Nothing Then
                            lpi.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf Not lpi.Destination Is Nothing Then
                            Select Case lpi.Destination.Index
                                Case 0, 1 : newIndex = 0
                                Case 2, 3 : newIndex = 1
                                Case 4 : newIndex = 3
                                Case 5, 6 : newIndex = 6
                                Case 7 : newIndex = 2
                                Case 8 : newIndex = 4
                                Case 9, 10 : newIndex = 5
                                Case 11 : newIndex = 0
                            End Select
                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            lpi.SetDestinationForRegulationChange(newDestination)
                        End If
                        itemcomb = CType(lpi.Combination, RegITA08_LoadCombinationRule)
                        lpi.Combination = New RegEU_LoadCombinationRule(itemcomb) 'force type recreation
                        lpi.Combination.SetCombination(lpi) 'And set its values
                    Next
                Next
                Dim wfa As FLArea
                wfa = model.Elements.WindPressureAreaLoad
                For Each fai1 In wfa.Items
                    If Not fai1.RegulationChangeTypes(newRegIndex) Is Nothing Then
                        fai1.SetTypeForRegulationChange(newRegIndex)
                    ElseIf Not fai1.Type Is Nothing Then
                        ' EU wind items change type only for index 17, which maps to 20; other
                        ' types are kept as they are.
                        Select Case fai1.Type.Index
                            Case 17 : newIndex = 20
                            Case Else : newIndex = -1
                        End Select
                        If newIndex > -1 Then
                            newType = newReg.FLAreaItemTypes.FLTypeCollection(newIndex)
                            fai1.SetTypeForRegulationChange(newType)
                        End If
                    End If
                    If Not fai1.RegulationChangeDestinations(newRegIndex) Is Nothing Then 'force destination conversion
                        fai1.SetDestinationForRegulationChange(newRegIndex)
                    ElseIf Not fai1.Destination Is Nothing Then
                        Select Case fai1.Destination.Index
                            Case 0 : newIndex = 0
                            Case 1 : newIndex = 1
                            Case 2 : newIndex = 2
                            Case 3 : newIndex = 3
                            Case 4 : newIndex = 4
                            Case 5 : newIndex = 5
                            Case 6 : newIndex = 6
                            Case 7 : newIndex = 7
                            Case 8 : newIndex = 10
                            Case 9 : newIndex = 11
                            Case 10 : newIndex = 12
                            Case 11 : newIndex = 13
                        End Select
                        newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                        fai1.SetDestinationForRegulationChange(newDestination)
                    End If

                    If TypeOf fai1.Combination Is RegITA08_LoadCombinationRule Then 'Convert also coefficients
                        itemcomb = CType(fai1.Combination, RegITA08_LoadCombinationRule)
                        fai1.Combination = New RegEU_LoadCombinationRule(itemcomb) 'Force type recreation
                        fai1.Combination.SetCombination(fai1) 'And set its values
                    End If
                Next

        End Select

    End Sub

#End Region

#End Region

End Class
