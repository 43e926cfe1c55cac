' Holds one reinforcement template that carries parameters for several reinforcement kinds at
' once: fiber drape and strip, reinforced masonry bars, the FBNET plaster mesh group and the ARM
' group. ReinforceType picks the group that applies and the FormatType the template gets. The
' constructor seeds every group with defaults, passing the FBNET group to PrepareDalteRen and the
' ARM group to PrepareArmox, which calls SetTipoArmox. Serialize and inSerialize move the values
' through a tagged binary stream keyed by the BFILE byte codes, and CopyFrom duplicates a template
' field by field. The draw methods paint preview pictures, and the shared Compute functions derive
' strip bond values from a section.
Option Explicit On

Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI
Imports System.Drawing.Drawing2D

Public Class FibersTemplate
    Inherits PastableFormat

    ''' <summary>
    ''' Values are written as integers by Serialize and read back by number in inSerialize, so each
    ''' member's position fixes its stored meaning. New members must go at the end, or saved
    ''' templates would reload as a different kind. Both the constructor and inSerialize turn this
    ''' value into a FormatType.
    ''' </summary>
    Public Enum ReinforceTypeEnum
        Drape = 0
        Strip
        MuraturaArmata
        DalterenIntonacoArmato
        Armox
        ' Read by 001_3DMacroUI (reinforcement tool)
        CracksSealing
        FracturesSealing
        MeshConditioner
    End Enum

    ''' <summary>
    ''' Chooses the preset that SetTipoArmox applies. Tipo1 copies the ARM_*_sug fields, Tipo2 loads
    ''' its own fixed numbers together with bar geometry and bar material, and Personalizzato leaves
    ''' the current material values as they are.
    ''' </summary>
    Public Enum TipoArmoxEnum
        Personalizzato = 0
        Tipo1
        Tipo2
    End Enum

    ''' <summary>
    ''' Saved as an integer under its tag, so member order is part of the file format. MaterialName
    ''' turns a value into display text, and any number outside the listed members falls to its Else
    ''' branch.
    ''' </summary>
    Enum FiberTypeEnum
        Carbon = 0
        Glas
        Aramidic
        Steel
        User
    End Enum

    ''' <summary>
    ''' Saved by number under BFILE_ANCHORTYPE and BFILE_ANCHORTYPE_STRIP, so existing members must
    ''' keep their positions. The constructor starts both anchor fields on Paste.
    ''' </summary>
    Public Enum AnchorTypeEnum
        Paste = 0
        Optimal
        Mechanic
        ' Names the report (012) reads; nothing in this part sets them.
        Present
        Calculated
        NotMade
    End Enum

    ''' <summary>
    ''' Saved by number under BFILE_MATRIXTYPE; the constructor starts MatrixType on Epossidic.
    ''' </summary>
    Public Enum MatrixTypeEnum
        Epossidic = 0
        Concrete
    End Enum

#Region "campi per DALTEREN"

    ''' <summary>
    ''' Saved by number under BFILE_TipoDiIntervento. FBNET_GetTipoIntervento has text only for the
    ''' first four members, so the two Trefoli members produce Nothing there.
    ''' </summary>
    Public Enum FBNET_TIPO_DI_INTERVENTO
        IntonacoArmatoSuDueFacce = 0
        IntonacoArmatoSuUnaFaccia
        ReticolaTWIN
        ReticolaPLUS
        ' Names the report (012) reads; nothing in this part sets them.
        TrefoliAncoraggiDistribuiti
        TrefoliAncoraggiRidotti
    End Enum
    ''' <summary>
    ''' SetMagliaFibranet turns every member except Custom into a fixed name and a fixed set of Pr,
    ''' Fr and EAr values. Custom only renames the mesh and keeps whatever numbers are already
    ''' stored, so it starts from the previous preset.
    ''' </summary>
    Public Enum FBNET_TIPO_MAGLIA
        FBMESH33x33T96 = 0
        FBMESH66x66T96
        FBMESH99x99T96
        FBMESH66x66T192
        FBMESH99x99T192
        Custom
    End Enum
    ''' <summary>
    ''' SetMaltaFibranet turns every member except Custom into a fixed name with fcint, ftint and
    ''' Eint values. Custom only renames the mortar and keeps the existing numbers. The mortar
    ''' thickness FBNET_Malta_tint is not part of any preset.
    ''' </summary>
    Public Enum FBNET_TIPO_MALTA
        FBNHL5MPa = 0
        FBNHL10MPa
        FBNHL15MPa
        FBCALCEM10MPa
        FBCALCEM15MPa
        FBCALCEM20MPa
        Custom
    End Enum

    ''' <summary>
    ''' Explicit values keep the stored numbers fixed. Only NonPassante is tested by name;
    ''' FBNET_GetTipoConnettori reports every other stored number as passing.
    ''' </summary>
    Public Enum FBNET_Trefoli_Tipo
        Passante = 0
        NonPassante = 1
    End Enum

    ''' <summary>
    ''' Each BFILE constant is the one-byte tag written before its value. Serialize writes the tag
    ''' and then the value, and inSerialize picks the matching reader by tag, so a tag must never be
    ''' renumbered or reused once files exist. A tag must also differ from
    ''' FileUtilities.BDATAFILE_BRACKET_CLOSE, because inSerialize tests its own tags first and the
    ''' block would then never end.
    ''' </summary>
    Const BFILE_FIBERTYPE As Byte = 10
    Const BFILE_FIGRID As Byte = 11
    Const BFILE_STEPGRID As Byte = 12
    Const BFILE_TPLASTER As Byte = 13
    Const BFILE_MATERIALREINFORCEMENT_TYPE As Byte = 14
    Const BFILE_MATERIALREINFORCEMENT_INDEX As Byte = 15
    Const BFILE_MATRIXTYPE As Byte = 16
    Const BFILE_E As Byte = 17
    Const BFILE_SIGMA As Byte = 18
    Const BFILE_EPSILON As Byte = 19
    Const BFILE_GRM_H As Byte = 20
    Const BFILE_GRM_V As Byte = 21
    Const BFILE_NOMINAL_TH As Byte = 22
    Const BFILE_INTERVENT_TH As Byte = 23
    Const BFILE_LAYERS_NUM As Byte = 24
    Const BFILE_FY_H As Byte = 25
    Const BFILE_FY_V As Byte = 26
    Const BFILE_E_H As Byte = 27
    Const BFILE_E_V As Byte = 28
    Const BFILE_A_H As Byte = 29
    Const BFILE_A_V As Byte = 30
    Const BFILE_ANCHORTYPE As Byte = 31
    Const BFILE_ANCHORLEN As Byte = 32
    Const BFILE_RHO As Byte = 33
    Const BFILE_USERDEFINED As Byte = 34
    Const BFILE_SETGRAMM As Byte = 35
    Const BFILE_FY_MAX As Byte = 36
    ' tipo rinforzo   0 --> Drape 1 --> strip 2 -->Muratura armata
    Const BFILE_REINFORCETYPE As Byte = 37
    Const BFILE_FIBERTYPE_STRIP As Byte = 38
    Const BFILE_E_STRIP As Byte = 39
    Const BFILE_SIGMA_STRIP As Byte = 40
    Const BFILE_EPSILON_STRIP As Byte = 41
    Const BFILE_GRM_STRIP As Byte = 42
    Const BFILE_L As Byte = 43
    Const BFILE_STEPH As Byte = 44
    Const BFILE_STEPV As Byte = 45
    Const BFILE_NOMINAL_TH_STRIP As Byte = 46
    Const BFILE_INTERVENT_TH_STRIP As Byte = 47
    Const BFILE_LAYERS_NUM_STRIP As Byte = 48
    Const BFILE_FY_STRIP As Byte = 49
    Const BFILE_A_STRIP As Byte = 50
    Const BFILE_ANCHORTYPE_STRIP As Byte = 51
    Const BFILE_ANCHORLEN_STRIP As Byte = 52
    Const BFILE_RHO_STRIP As Byte = 53
    Const BFILE_SETGRAMM_STRIP As Byte = 54
    ''' <summary>
    ''' Serialize writes nothing under this tag. inSerialize still accepts it and reads a Boolean
    ''' that it then drops, so a stream holding this tag stays aligned for the tags that follow.
    ''' </summary>
    Const BFILE_ISDRAPE As Byte = 55
    'Strip
    Const BFILE_F_FD As Byte = 56
    Const BFILE_L_E As Byte = 57
    Const BFILE_GAMMA_F As Byte = 58
    Const BFILE_ETA_A As Byte = 59
    Const BFILE_ONSHEARFIBER As Byte = 60
    Const BFILE_WF As Byte = 61
    Const BFILE_PF As Byte = 62
    Const BFILE_TF As Byte = 63
    Const BFILE_BETA As Byte = 64
    Const BFILE_RC As Byte = 65
    Const BFILE_N As Byte = 66
    Const BFILE_UWRAPPING As Byte = 67
    Const BFILE_VRD_F2 As Byte = 68
    Const BFILE_VRD_F3 As Byte = 69
    Const BFILE_MaterialeArmatura As Byte = 70
    Const BFILE_DiamArmaturaVert As Byte = 71
    Const BFILE_DiamArmaturaOr As Byte = 72
    Const BFILE_InterasseArmaturaVert As Byte = 73
    Const BFILE_InterasseArmaturaOr As Byte = 74
    Const BFILE_NumFileArmaturaOr As Byte = 75
    'FibraNet
    Const BFILE_TipoDiIntervento As Byte = 76
    Const BFILE_TipoDiMaglia As Byte = 77
    Const BFILE_TipoDiMalta As Byte = 78
    Const BFILE_TipoDiTrefoli As Byte = 79
    Const BFILE_FBNET_Maglia_EAr As Byte = 80
    Const BFILE_FBNET_Maglia_Fr As Byte = 81
    Const BFILE_FBNET_Maglia_Name As Byte = 82
    Const BFILE_FBNET_Maglia_Pr As Byte = 83
    Const BFILE_FBNET_Malta_Eint As Byte = 84
    Const BFILE_FBNET_Malta_fcint As Byte = 85
    Const BFILE_FBNET_Malta_ftint As Byte = 86
    Const BFILE_FBNET_Malta_Name As Byte = 87
    Const BFILE_FBNET_Malta_tint As Byte = 88
    Const BFILE_FBNET_Trefoli_fitref As Byte = 89
    Const BFILE_FBNET_Trefoli_nconn As Byte = 90
    Const BFILE_FBNET_Trefoli_ntref As Byte = 91
    Const BFILE_FBNET_Trefoli_ptref As Byte = 92
    Const BFILE_TipoSemplificato As Byte = 93

    ' Fibranet ductility
    Const BFILE_FBNET_Ductility As Byte = 94
    ' Fibranet Limited tau0 properties
    Const BFILE_IsLimited_tau0 As Byte = 95
    Const BFILE_Limited_tau0 As Byte = 96
    ' Fibranet Limited fm properties
    Const BFILE_IsLimited_fm As Byte = 97
    Const BFILE_Limited_fm As Byte = 98
    ' Fibranet Limited fmt properties
    Const BFILE_IsLimited_fmt As Byte = 99
    Const BFILE_Limited_fmt As Byte = 100
    Const BFILE_FBNET_DuctilityCompression As Byte = 101
    Const BFILE_FBNET_DuctilityTraction As Byte = 102

    Const BFILE_IsLimited_Ductility As Byte = 103
    Const BFILE_IsLimited_DuctilityCompression As Byte = 104
    Const BFILE_IsLimited_DuctilityTraction As Byte = 105
#End Region

#Region "Armox"
    ' Armox steel bar properties
    Const BFILE_ARM_fcd As Byte = 106
    Const BFILE_ARM_ftd As Byte = 107
    Const BFILE_ARM_E As Byte = 108
    Const BFILE_ARM_tint As Byte = 109
    Const BFILE_ARM_w As Byte = 110
    Const BFILE_ARM_nbr As Byte = 111
    Const BFILE_ARM_phi As Byte = 112
    ' Armox anchor properties
    Const BFILE_TipoArmox As Byte = 113
    Const BFILE_ARM_ActiveAnchor As Byte = 114
    ''' <summary>
    ''' BFILE_ARM_alpham_star carries ARM_alphac and BFILE_ARM_Betam carries ARM_Betac, even though
    ''' the tag names differ from the field names. Serialize and inSerialize must keep the same
    ''' pairing, or the two factors come back swapped or lost.
    ''' </summary>
    Const BFILE_ARM_alpham_star As Byte = 115
    Const BFILE_ARM_Betat As Byte = 116
    Const BFILE_ARM_Betam As Byte = 117
    Const BFILE_ARM_alpha_E As Byte = 118
    Const BFILE_ARM_alphat_star As Byte = 119
    Const BFILE_ARM_gamma_u As Byte = 120
    Const BFILE_ARM_BarMaterial As Byte = 121

    ' Armox flexural properties
    Const BFILE_ARM_incr_a As Byte = 122
    Const BFILE_ARM_flex_incr_c As Byte = 123
    Const BFILE_ARM_flex_incr_t As Byte = 124
    Const BFILE_ARM_DuctilityCompression As Byte = 125
    Const BFILE_ARM_DuctilityTraction As Byte = 126
    Const BFILE_ARM_IsLimited_DuctilityCompression As Byte = 127
    Const BFILE_ARM_IsLimited_DuctilityTraction As Byte = 128
    ' Armox shear properties
    Const BFILE_ARM_incrV_limit As Byte = 129
#End Region

    ' technology information
    Const BFILE_ISCLT As Byte = 130
    Const BFILE_CLT_Beta_tau As Byte = 131
    Const BFILE_CLT_tau0 As Byte = 132
    Const BFILE_CLT_b_Cacovic As Byte = 133
    ''' <summary>
    ''' Chooses which field group is in effect. The constructor and the REINFORCETYPE tag in
    ''' inSerialize both derive FormatType from it, but assigning the field directly later leaves
    ''' FormatType unchanged.
    ''' </summary>
    Public ReinforceType As ReinforceTypeEnum

    Public FiberType As FiberTypeEnum
    Public FiberType_strip As FiberTypeEnum
    Public MatrixType As MatrixTypeEnum

    ' materiale della griglia
    Public Fi_grid As Single ' diametro filo della griglia [mm]
    Public StepGrid As Single ' interasse della griglia [mm]
    Public Tplaster As Single ' spessore intonaco [intonaco] Spessore dell'intonaco entro cui viene messo il tessuto
    ''' <summary>
    ''' Saved as a material-type code followed by a collection index. On load it must therefore
    ''' resolve to an entry of HLEMaterials or SteelMaterials in the same model. The constructor
    ''' points it at the first steel material.
    ''' </summary>
    Public MaterialReinforcement As SectionMaterial ' materiale di drAPE e strip HLEMaterial o SteelMaterial
    ''' <summary>
    ''' Outline pen for draw, 0.1 units wide in the scaled drawing space. It is never passed to
    ''' DisposeAll, so the same pen serves every call.
    ''' </summary>
    Dim pen As New Pen(Color.Black, 0.1)
    ' proprietà delle fibre se di tipo User
    Public E As Single ' modulo elastico delle fibre [MPa]
    Public E_strip As Single
    Public sigma As Single ' carico di rottura delle fibre  [Mpa]
    Public sigma_strip As Single
    Public epsilon As Single ' deformazione ultima delle fibre [%]
    Public epsilon_strip As Single
    Public rho As Single ' resistività del mateiale
    Public rho_strip As Single
    Public grm_h As Single ' rigidezza tessuto orizzontale [Mpa*m]
    Public grm_v As Single ' rigidezza tessuto vertiale [Mpa*m]
    Public grm_strip As Single ' rigidezza tessuto [Mpa*m]
    Public A_h As Single ' aera dle tessuto orizzonatle [m^2]
    Public A_v As Single ' aera dle tessuto verticale [m^2]
    Public A_strip As Single ' aera pettine [m^2]
    Public L As Single
    Public step_h As Single 'step orizzontali delle fibre sui ferri
    Public step_v As Single 'step verticali delle fibre sui ferri
    Public nominal_th As Single ' spessore equivalente monolayer [m]
    Public nominal_th_strip As Single ' spessore equivalente monolayer [m]
    Public intervent_th As Single ' spessore intervento [m]
    Public intervent_th_strip As Single ' spessore intervento [m]
    Public layers_num As Integer
    Public layers_num_strip As Integer
    Public fy_h As Single ' fy orizzontale [Mpa] = sigma * A
    Public fy_v As Single ' fy verticale [Mpa] = sigma * A
    Public fy_strip As Single ' fy_pettine per compatibilita' [Mpa] = sigma * A
    Public E_h As Single
    Public E_v As Single
    Public UserDefined As Boolean
    ''' <summary>
    ''' Saved only as an index into SteelMaterials, with no type code. Serialize reads its Index, so
    ''' it must be set before saving. After loading into a model with no steel materials,
    ''' inSerialize sets it to Nothing.
    ''' </summary>
    Public MaterialeArmatura As SteelMaterial = Nothing
    Public DiamArmaturaVert As Single = 1.6
    Public DiamArmaturaOr As Single = 1.6
    Public InterasseArmaturaVert As Single = 60
    Public InterasseArmaturaOr As Single = 60
    Public NumFileArmaturaOr As Integer = 2
    'FibraNet
    Public TipoDiIntervento As FBNET_TIPO_DI_INTERVENTO
    ''' <summary>
    ''' Saved as an integer under BFILE_TipoSemplificato. FBNET_GetTipoSemplificato turns it into
    ''' short display text.
    ''' </summary>
    Public TipoSemplificato As TipoMuroDalterenEnum = TipoMuroDalterenEnum.MuroSottostante
    Public TipoDiMaglia As FBNET_TIPO_MAGLIA
    Public FBNET_Maglia_Name As String
    Public FBNET_Maglia_Pr As Single
    Public FBNET_Maglia_Fr As Single
    Public FBNET_Maglia_EAr As Single
    Public TipoDiMalta As FBNET_TIPO_MALTA
    Public FBNET_Malta_Name As String
    Public FBNET_Malta_fcint As Single
    Public FBNET_Malta_ftint As Single
    Public FBNET_Malta_Eint As Single
    Public FBNET_Malta_tint As Single
    Public TipoDiConnettori As FBNET_Trefoli_Tipo
    Public FBNET_Trefoli_ntref As Integer
    Public FBNET_Trefoli_fitref As Single
    Public FBNET_Trefoli_ptref As Single
    Public FBNET_Connettori_nconn As Single
    ' FibraNET ductility information
    Public FBNET_Ductility As Single
    Public IsLimited_tau0 As Boolean
    Public Limited_tau0 As Single
    Public IsLimited_fm As Boolean
    Public Limited_fm As Single
    Public IsLimited_fmt As Boolean
    Public Limited_fmt As Single
    Public FBNET_DuctilityCompression As Single
    Public FBNET_DuctilityTraction As Single
    Public IsLimited_Ductility As Boolean
    Public IsLimited_DuctilityCompression As Boolean
    Public IsLimited_DuctilityTraction As Boolean
    ''' <summary>
    ''' Set to False by the constructor and copied by CopyFrom. It has no BFILE tag, so a loaded
    ''' template keeps the constructor's False.
    ''' </summary>
    Public modify As Boolean
    ' Armoatura
    Public ARM_fcd As Single ' MPa
    Public ARM_ftd As Single ' MPa
    Public ARM_E As Single ' MPa
    Public ARM_tint As Single 'mm
    Public ARM_w As Single '  kN/m^3 - unita' di peso
    Public ARM_nbr As Integer ' tiranti
    Public ARM_phi As Single ' mm
    Public TipoArmox As TipoArmoxEnum
    Public ARM_ActiveAnchor As Boolean
    Public ARM_alphac As Single
    Public ARM_alphat As Single
    Public ARM_Betat As Single ' is not per length normalized 
    Public ARM_Betac As Single ' is not per length normalized
    Public ARM_alpha_E As Single
    Public ARM_gamma_u As Single ' adimensional
    Public ARM_BarMaterial As SectionMaterial
    Public ARM_incr_a As Single
    Public ARM_incrV_limit As Boolean
    Public ARM_flex_incr_c As Single
    Public ARM_flex_incr_t As Single
    Public ARM_DuctilityCompression As Single
    Public ARM_DuctilityTraction As Single
    Public ARM_IsLimited_DuctilityCompression As Boolean
    Public ARM_IsLimited_DuctilityTraction As Boolean
    ''' <summary>
    ''' Starting values that SetTipoArmox copies into ARM_fcd, ARM_ftd, ARM_E and ARM_w for Tipo1.
    ''' Editing them affects only later Tipo1 selections, because values already copied stay as they
    ''' are.
    ''' </summary>
    Public ARM_fcd_sug As Single = 2.54 ' MPa
    Public ARM_ftd_sug As Single = 0.182 ' MPa
    Public ARM_E_sug As Single = 2100.0 ' MPa
    Public ARM_w_sug As Single = 0.0000204 ' kN/m^3 - unita' di peso
    ' technology information
    Public IsCLT As Boolean
    Public CLT_Beta_tau As Single
    Public CLT_tau0 As Single
    Public CLT_b_Cacovic As Single
    Public AnchorType As AnchorTypeEnum
    Public AnchorType_strip As AnchorTypeEnum
    Public AnchorLen As Single
    Public AnchorLen_strip As Single
    Public SetGramm As Boolean
    Public SetGramm_strip As Boolean
    Public fy_max As Single
    ' Strip
    Public f_fd As Single
    Public l_e As Single
    Public gamma_f As Single
    Public eta_a As Single
    Public OnShearFiber As Boolean
    'U Wrapping details
    Public wf As Single
    Public pf As Single
    Public tf As Single
    Public beta As Single
    Public rc As Single
    Public n As Single
    Public UWrapping As Boolean
    ' U wrapping dissipative behaviour
    Public f_fed As Single
    Public Vrd_f2 As Single
    Public Vrd_f3 As Single
    Public SuspendUpdate As Boolean = False
    Public DataFileId As Integer
    ''' <summary>
    ''' Released by Dispose. Neither texture has a BFILE tag and CopyFrom does not touch them, so
    ''' each template keeps its own.
    ''' </summary>
    Public TextureMask As dxi.TextureWithScale
    Public TextureCAM As dxi.TextureWithScale
#Region "IDisposable Support"

    ''' <summary>
    ''' Releases only the two textures, skipping any that are Nothing. The pen field and the
    ''' material references are left alone.
    ''' </summary>
    Public Sub Dispose()
        If TextureCAM IsNot Nothing Then TextureCAM.Dispose()
        If TextureMask IsNot Nothing Then TextureMask.Dispose()
    End Sub

#End Region
    ''' <summary>
    ''' The model must already hold at least one steel material, because MaterialReinforcement,
    ''' MaterialeArmatura and ARM_BarMaterial all take entry 0 of SteelMaterials here. When txt1 is
    ''' empty, Text1 gets a dictionary text, and MuraturaArmata then swaps it for a second
    ''' dictionary text.
    ''' </summary>
    Sub New(name_ As String, ByVal m As Model, Optional ByVal txt1 As String = "", Optional ByVal txt2 As String = "", Optional NoTextures As Boolean = False, Optional ReinforceType_ As ReinforceTypeEnum = ReinforceTypeEnum.Drape)
        MyBase.new(m)

        Name = name_
        Text1 = txt1
        Text2 = txt2
        If Text1 = "" Then
            Text1 = Language.GetFromDictionary("FibersTemplate", "FibersTemplate_Msg001")
            If ReinforceType_ = ReinforceTypeEnum.MuraturaArmata Then
                Text1 = Language.GetFromDictionary("FibersTemplate", "FibersTemplate_Msg007")
            End If
        End If
        ' CracksSealing, FracturesSealing and MeshConditioner match no Case here, so FormatType
        ' keeps the value left by the base constructor. When loading, inSerialize sends those same
        ' members to FiberReinforce through its Case Else.
        Select Case ReinforceType_
            Case ReinforceTypeEnum.Drape, ReinforceTypeEnum.Strip, ReinforceTypeEnum.DalterenIntonacoArmato
                FormatType = formatType.FiberReinforce
            Case ReinforceTypeEnum.MuraturaArmata
                FormatType = formatType.MasonrySteel
            Case ReinforceTypeEnum.Armox
                FormatType = formatType.Armox
        End Select

        ' StepGrid also sets the spacing of the grid lines in draw and of the dots in drawT. It
        ' must stay above zero: at zero the loop bound there becomes infinite and cannot be held
        ' by the Integer loop counter.
        Fi_grid = 6
        StepGrid = 3
        Tplaster = 3
        ReinforceType = ReinforceType_
        FiberType = FiberTypeEnum.Carbon
        FiberType_strip = FiberTypeEnum.Carbon
        MatrixType = MatrixTypeEnum.Epossidic
        MaterialReinforcement = Me.Model.Elements.SteelMaterials.PastableFormatCollection(0)
        my_color = Color.Blue

        E = 28000.0F
        E_strip = 28000.0F
        sigma = 410.0F
        sigma_strip = 410.0F
        epsilon = 1.6F
        epsilon_strip = 1.6F
        rho = 0.0000000175F
        rho_strip = 0.0000000175F
        grm_h = 0.00000000016F
        grm_v = 0.00000000016F
        grm_strip = 0.00000000016F
        ' The areas come from stiffness divided by resistivity, so grm and rho must be assigned
        ' before these lines. With the defaults, 1.6e-10 / 1.75e-8 gives about 0.00914 for A_h,
        ' A_v and A_strip alike.
        A_h = grm_h / rho ' area della sezione orizzontale [m^2]
        A_v = grm_v / rho ' area della sezione verticale [m^2]
        A_strip = grm_strip / rho_strip
        L = 50
        step_h = 50
        step_v = 50
        nominal_th = 0.01F
        nominal_th_strip = 0.01F
        layers_num = 1
        layers_num_strip = 1
        ' The intervention thickness is the single-layer thickness times the layer count; with the
        ' defaults, 0.01 × 1 = 0.01. The product is formed only here, so a later change to
        ' layers_num needs a matching update of intervent_th.
        intervent_th = nominal_th * layers_num
        intervent_th_strip = nominal_th_strip * layers_num_strip

        ' Yield force is strength times area, as the field comments state. With the defaults, 410
        ' × 0.00914 ≈ 3.75. The sigma and area values must be set above these lines.
        fy_h = sigma * A_h
        fy_v = sigma * A_v
        fy_strip = sigma_strip * A_strip

        UserDefined = False
        AnchorType = AnchorTypeEnum.Paste
        AnchorType_strip = AnchorTypeEnum.Paste
        AnchorLen = 10
        AnchorLen_strip = 10
        SetGramm = True
        SetGramm_strip = True
        gamma_f = 1.25
        eta_a = 0.85
        OnShearFiber = False

        ' tf starts at the same grm_h / rho quotient as A_h, about 0.00914. wf and pf start at 1,
        ' and beta starts at 90.
        wf = 1F
        pf = 1F
        tf = grm_h / rho
        beta = 90
        rc = 2
        n = 1
        UWrapping = False
        Vrd_f2 = 0
        Vrd_f3 = 0

        modify = False

        MaterialeArmatura = Me.Model.Elements.SteelMaterials.PastableFormatCollection(0)

        ' Seeds the FBNET group with these arguments in order: a one-face plaster intervention;
        ' mesh FBMESH33x33T96 (Pr 3.3, Fr 3.5, EAr 230); mortar FBCALCEM15MPa (fcint 1.5, ftint
        ' 0.1, Eint 1000) with tint 3; NonPassante connectors with ntref 6, fitref 0.3, ptref 20
        ' and nconn 6; ductility 0.006; compression and traction ductility both 1.5.
        PrepareDalteRen(FBNET_TIPO_DI_INTERVENTO.IntonacoArmatoSuUnaFaccia, FBNET_TIPO_MAGLIA.FBMESH33x33T96, FBNET_TIPO_MALTA.FBCALCEM15MPa, 3, FBNET_Trefoli_Tipo.NonPassante, 6, 0.3, 20, 6, 0.006, 1.5, 1.5)
        ' Runs while IsCLT still holds its default False. ARM_alpha_E therefore starts at 1.0,
        ' ARM_gamma_u at 1.1, and the traction ductility limit starts switched on.
        PrepareArmox()

    End Sub

    ''' <summary>
    ''' Only stores the intervention type; no other field depends on it here.
    ''' FBNET_GetTipoIntervento reads it back as text.
    ''' </summary>
    Public Sub SetTipoDiIntervento(_tipoRinf As FBNET_TIPO_DI_INTERVENTO)
        TipoDiIntervento = _tipoRinf
    End Sub
    ''' <summary>
    ''' Stores the mesh type, then copies that preset's numbers. For example, FBMESH66x66T192 gives
    ''' Pr 6.6, Fr 5.7 and EAr 540. Custom changes only the name, so any numbers a user enters after
    ''' choosing Custom are not overwritten here.
    ''' </summary>
    Public Sub SetMagliaFibranet(_tipoMaglia As FBNET_TIPO_MAGLIA)
        TipoDiMaglia = _tipoMaglia
        Select Case _tipoMaglia
            Case FBNET_TIPO_MAGLIA.FBMESH33x33T96
                FBNET_Maglia_Name = "FBMESH 33x33 T96"
                FBNET_Maglia_Pr = 3.3
                FBNET_Maglia_Fr = 3.5
                FBNET_Maglia_EAr = 230
            Case FBNET_TIPO_MAGLIA.FBMESH66x66T96
                FBNET_Maglia_Name = "FBMESH 66x66 T96"
                FBNET_Maglia_Pr = 6.6
                FBNET_Maglia_Fr = 3.5
                FBNET_Maglia_EAr = 230
            Case FBNET_TIPO_MAGLIA.FBMESH99x99T96
                FBNET_Maglia_Name = "FBMESH 99x99 T96"
                FBNET_Maglia_Pr = 9.9
                FBNET_Maglia_Fr = 3.5
                FBNET_Maglia_EAr = 230
            Case FBNET_TIPO_MAGLIA.FBMESH66x66T192
                FBNET_Maglia_Name = "FBMESH 66x66 T192"
                FBNET_Maglia_Pr = 6.6
                FBNET_Maglia_Fr = 5.7
                FBNET_Maglia_EAr = 540
            Case FBNET_TIPO_MAGLIA.FBMESH99x99T192
                FBNET_Maglia_Name = "FBMESH 99x99 T192"
                FBNET_Maglia_Pr = 9.9
                FBNET_Maglia_Fr = 5.7
                FBNET_Maglia_EAr = 540
            Case FBNET_TIPO_MAGLIA.Custom
                FBNET_Maglia_Name = "Custom"
        End Select
    End Sub
    ''' <summary>
    ''' Stores the mortar type, then copies that preset's strengths and modulus. For example,
    ''' FBNHL10MPa gives fcint 1, ftint 0.1 and Eint 800. Custom only renames, and the thickness
    ''' FBNET_Malta_tint is never changed here.
    ''' </summary>
    Public Sub SetMaltaFibranet(_tipoMalta As FBNET_TIPO_MALTA)
        TipoDiMalta = _tipoMalta
        Select Case _tipoMalta
            Case FBNET_TIPO_MALTA.FBNHL5MPa
                FBNET_Malta_Name = "FB NHL 5MPa"
                FBNET_Malta_fcint = 0.5
                FBNET_Malta_ftint = 0.05
                FBNET_Malta_Eint = 700
            Case FBNET_TIPO_MALTA.FBNHL10MPa
                FBNET_Malta_Name = "FB NHL 10MPa"
                FBNET_Malta_fcint = 1
                FBNET_Malta_ftint = 0.1
                FBNET_Malta_Eint = 800
            Case FBNET_TIPO_MALTA.FBNHL15MPa
                FBNET_Malta_Name = "FB NHL 15MPa"
                FBNET_Malta_fcint = 1.5
                FBNET_Malta_ftint = 0.1
                FBNET_Malta_Eint = 1000
            Case FBNET_TIPO_MALTA.FBCALCEM10MPa
                FBNET_Malta_Name = "FB CALCEM 10MPa"
                FBNET_Malta_fcint = 1
                FBNET_Malta_ftint = 0.1
                FBNET_Malta_Eint = 800
            Case FBNET_TIPO_MALTA.FBCALCEM15MPa
                FBNET_Malta_Name = "FB CALCEM 15MPa"
                FBNET_Malta_fcint = 1.5
                FBNET_Malta_ftint = 0.1
                FBNET_Malta_Eint = 1000
            Case FBNET_TIPO_MALTA.FBCALCEM20MPa
                FBNET_Malta_Name = "FB CALCEM 20MPa"
                FBNET_Malta_fcint = 2
                FBNET_Malta_ftint = 0.1
                FBNET_Malta_Eint = 1500
            Case FBNET_TIPO_MALTA.Custom
                FBNET_Malta_Name = "Custom"
        End Select
    End Sub
    ''' <summary>
    ''' Only the stored connector type changes; the other connector fields keep their values.
    ''' FBNET_GetTipoConnettori reads the type back as text.
    ''' </summary>
    Public Sub SetTipoTrefolo(_tipoTrefolo As FBNET_Trefoli_Tipo)
        TipoDiConnettori = _tipoTrefolo
        Select Case _tipoTrefolo
            Case FBNET_Trefoli_Tipo.NonPassante

            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' Fills the whole FBNET group in one call. The mesh and mortar presets are applied first, so
    ''' the explicit thickness, connector and ductility arguments set afterwards are not overwritten
    ''' by them. Every call also resets the tau0, fm and fmt limits to 100 with their flags off,
    ''' turns the overall ductility limit on and the compression and traction limits off, dropping
    ''' any earlier choices.
    ''' </summary>
    Public Sub PrepareDalteRen(_tipoRinf As FBNET_TIPO_DI_INTERVENTO,
                                _tipoMaglia As FBNET_TIPO_MAGLIA,
                                _tipoMalta As FBNET_TIPO_MALTA,
                                _FBNET_Malta_tint As Single,
                                _tipoTrefolo As FBNET_Trefoli_Tipo,
                                _FBNET_Trefoli_ntref As Integer,
                                _FBNET_Trefoli_fitref As Single,
                                _FBNET_Trefoli_ptref As Single,
                                _FBNET_Trefoli_nconn As Integer,
                                _FBNET_Ductility As Single,
                                _FBNET_DuctilityCompression As Single,
                                _FBNET_DuctilityTraction As Single
                                )

        SetTipoDiIntervento(_tipoRinf)

        SetMagliaFibranet(_tipoMaglia)
        SetMaltaFibranet(_tipoMalta)
        SetTipoTrefolo(_tipoTrefolo)
        FBNET_Malta_tint = _FBNET_Malta_tint
        FBNET_Trefoli_ntref = _FBNET_Trefoli_ntref
        FBNET_Trefoli_fitref = _FBNET_Trefoli_fitref
        FBNET_Trefoli_ptref = _FBNET_Trefoli_ptref
        FBNET_Connettori_nconn = _FBNET_Trefoli_nconn
        FBNET_Ductility = _FBNET_Ductility
        IsLimited_tau0 = False
        Limited_tau0 = 100
        IsLimited_fm = False
        Limited_fm = 100
        IsLimited_fmt = False
        Limited_fmt = 100
        FBNET_DuctilityCompression = _FBNET_DuctilityCompression
        FBNET_DuctilityTraction = _FBNET_DuctilityTraction
        IsLimited_Ductility = True
        IsLimited_DuctilityCompression = False
        IsLimited_DuctilityTraction = False
    End Sub

    ''' <summary>
    ''' Applies the Tipo1 preset and then supplies the bar geometry and bar material that Tipo1
    ''' itself does not set: 2 mm thickness, 3 bars of 0.8 mm. Entry 0 of SteelMaterials must exist.
    ''' </summary>
    Private Sub PrepareArmox()

        SetTipoArmox(TipoArmoxEnum.Tipo1)

        ARM_tint = 2   'mm
        ARM_nbr = 3   ' tiranti
        ARM_phi = 0.8  ' mm

        ARM_BarMaterial = Me.Model.Elements.SteelMaterials.PastableFormatCollection(0)
        ARM_ActiveAnchor = True

    End Sub
    ''' <summary>
    ''' Stores the Armox type and loads the matching material preset; Personalizzato leaves the
    ''' material values as they are. Everything after the Select runs for every type. It resets the
    ''' correction factors, the CLT values, the increments and the ARM ductility settings to
    ''' defaults, so choosing a type again discards any edits made to them.
    ''' </summary>
    Public Sub SetTipoArmox(_tipoArmox As TipoArmoxEnum)
        TipoArmox = _tipoArmox

        Select Case TipoArmox
            Case TipoArmoxEnum.Tipo1
                ARM_fcd = ARM_fcd_sug
                ARM_ftd = ARM_ftd_sug
                ARM_E = ARM_E_sug
                ARM_w = ARM_w_sug
            Case TipoArmoxEnum.Tipo2
                ARM_fcd = 3.6 ' MPa
                ARM_ftd = 0.25 ' MPa
                ARM_E = 2100.0 ' MPa
                ARM_tint = 3   'mm
                ARM_w = 0.0000204 ' kN/m^3 - unita' di peso
                ARM_nbr = 3   ' tiranti
                ARM_phi = 0.8  ' mm
                ARM_BarMaterial = Me.Model.Elements.SteelMaterials.PastableFormatCollection(0)
        End Select

        ARM_alphac = 0.66 'correction factor for stress analysis
        ARM_alphat = 0.65 'correction factor for stress analysis
        ARM_Betat = 1.0 'correction factor for deformation (tension)analysis
        ARM_Betac = 0.65 'correction factor for deformation (compression) analysis

        CLT_Beta_tau = 0.65
        CLT_tau0 = 0.005
        CLT_b_Cacovic = 1.3

        ' Connection of CLT technology
        ARM_alpha_E = If(IsCLT = True, 0.6, 1.0)
        ARM_gamma_u = If(IsCLT = True, 100, 1.1)
        ARM_incr_a = -0.15
        ARM_incrV_limit = True ' is null the fibers will not be generated
        ARM_flex_incr_c = 0.0000001 ' mm
        ARM_flex_incr_t = 0.02 ' mm
        ARM_DuctilityCompression = 15
        ARM_DuctilityTraction = 40
        ARM_IsLimited_DuctilityCompression = False
        ARM_IsLimited_DuctilityTraction = If(IsCLT = True, False, True)

    End Sub

    ''' <summary>
    ''' Writes the base part first, then every value preceded by its BFILE tag, then the closing
    ''' bracket. The reader dispatches on each tag, so order among tags is free except that the
    ''' reinforcement material type must come before its index. Derived values such as areas, yield
    ''' forces and intervention thicknesses are saved as they stand, not recomputed.
    ''' </summary>
    Public Overrides Sub Serialize(ByVal nfile As System.IO.FileStream)

        MyBase.Serialize(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_FIBERTYPE, FiberType)
        FileUtilities.BinaryWrite(nfile, BFILE_FIGRID, Fi_grid)
        FileUtilities.BinaryWrite(nfile, BFILE_STEPGRID, StepGrid)
        FileUtilities.BinaryWrite(nfile, BFILE_TPLASTER, Tplaster)
        ' The type code goes before the index because inSerialize keeps the type in a local
        ' variable and uses it when the index arrives.
        FileUtilities.BinaryWrite(nfile, BFILE_MATERIALREINFORCEMENT_TYPE, MaterialReinforcement.GetSectionMaterialType)
        FileUtilities.BinaryWrite(nfile, BFILE_MATERIALREINFORCEMENT_INDEX, MaterialReinforcement.Index)
        FileUtilities.BinaryWrite(nfile, BFILE_MATRIXTYPE, MatrixType)
        FileUtilities.BinaryWrite(nfile, BFILE_E, E)
        FileUtilities.BinaryWrite(nfile, BFILE_SIGMA, sigma)
        FileUtilities.BinaryWrite(nfile, BFILE_EPSILON, epsilon)
        FileUtilities.BinaryWrite(nfile, BFILE_GRM_H, grm_h)
        FileUtilities.BinaryWrite(nfile, BFILE_GRM_V, grm_v)
        FileUtilities.BinaryWrite(nfile, BFILE_NOMINAL_TH, nominal_th)
        FileUtilities.BinaryWrite(nfile, BFILE_INTERVENT_TH, intervent_th)
        FileUtilities.BinaryWrite(nfile, BFILE_LAYERS_NUM, layers_num)
        FileUtilities.BinaryWrite(nfile, BFILE_FY_H, fy_h)
        FileUtilities.BinaryWrite(nfile, BFILE_FY_V, fy_v)
        FileUtilities.BinaryWrite(nfile, BFILE_E_H, E_h)
        FileUtilities.BinaryWrite(nfile, BFILE_E_V, E_v)
        FileUtilities.BinaryWrite(nfile, BFILE_A_H, A_h)
        FileUtilities.BinaryWrite(nfile, BFILE_A_V, A_v)
        FileUtilities.BinaryWrite(nfile, BFILE_ANCHORTYPE, AnchorType)
        FileUtilities.BinaryWrite(nfile, BFILE_ANCHORLEN, AnchorLen)
        FileUtilities.BinaryWrite(nfile, BFILE_RHO, rho)
        FileUtilities.BinaryWrite(nfile, BFILE_USERDEFINED, UserDefined)
        FileUtilities.BinaryWrite(nfile, BFILE_SETGRAMM, SetGramm)
        FileUtilities.BinaryWrite(nfile, BFILE_FY_MAX, fy_max)
        FileUtilities.BinaryWrite(nfile, BFILE_REINFORCETYPE, ReinforceType)
        FileUtilities.BinaryWrite(nfile, BFILE_FIBERTYPE_STRIP, FiberType_strip)          ' nuovo valore
        FileUtilities.BinaryWrite(nfile, BFILE_E_STRIP, E_strip)
        FileUtilities.BinaryWrite(nfile, BFILE_SIGMA_STRIP, sigma_strip)
        FileUtilities.BinaryWrite(nfile, BFILE_EPSILON_STRIP, epsilon_strip)
        FileUtilities.BinaryWrite(nfile, BFILE_GRM_STRIP, grm_strip)
        FileUtilities.BinaryWrite(nfile, BFILE_STEPH, step_h)
        FileUtilities.BinaryWrite(nfile, BFILE_STEPV, step_v)
        FileUtilities.BinaryWrite(nfile, BFILE_L, L)
        FileUtilities.BinaryWrite(nfile, BFILE_NOMINAL_TH_STRIP, nominal_th_strip)
        FileUtilities.BinaryWrite(nfile, BFILE_INTERVENT_TH_STRIP, intervent_th_strip)
        FileUtilities.BinaryWrite(nfile, BFILE_LAYERS_NUM_STRIP, layers_num_strip)
        FileUtilities.BinaryWrite(nfile, BFILE_FY_STRIP, fy_strip)
        FileUtilities.BinaryWrite(nfile, BFILE_A_STRIP, A_strip)
        FileUtilities.BinaryWrite(nfile, BFILE_RHO_STRIP, rho_strip)
        FileUtilities.BinaryWrite(nfile, BFILE_ANCHORTYPE_STRIP, AnchorType_strip)
        FileUtilities.BinaryWrite(nfile, BFILE_ANCHORLEN_STRIP, AnchorLen_strip)
        FileUtilities.BinaryWrite(nfile, BFILE_SETGRAMM_STRIP, SetGramm_strip)
        FileUtilities.BinaryWrite(nfile, BFILE_F_FD, f_fd)
        FileUtilities.BinaryWrite(nfile, BFILE_L_E, l_e)
        FileUtilities.BinaryWrite(nfile, BFILE_GAMMA_F, gamma_f)
        FileUtilities.BinaryWrite(nfile, BFILE_ETA_A, eta_a)
        FileUtilities.BinaryWrite(nfile, BFILE_ONSHEARFIBER, OnShearFiber)
        'parametri sezione ad U
        FileUtilities.BinaryWrite(nfile, BFILE_WF, wf)
        FileUtilities.BinaryWrite(nfile, BFILE_PF, pf)
        FileUtilities.BinaryWrite(nfile, BFILE_TF, tf)
        FileUtilities.BinaryWrite(nfile, BFILE_BETA, beta)
        FileUtilities.BinaryWrite(nfile, BFILE_RC, rc)
        FileUtilities.BinaryWrite(nfile, BFILE_N, n)
        FileUtilities.BinaryWrite(nfile, BFILE_UWRAPPING, UWrapping)
        FileUtilities.BinaryWrite(nfile, BFILE_VRD_F2, Vrd_f2)
        FileUtilities.BinaryWrite(nfile, BFILE_VRD_F3, Vrd_f3)
        ' Only the index is written, and the reader always looks it up in SteelMaterials.
        ' MaterialeArmatura must be set here, since its Index is read.
        FileUtilities.BinaryWrite(nfile, BFILE_MaterialeArmatura, MaterialeArmatura.Index)
        FileUtilities.BinaryWrite(nfile, BFILE_DiamArmaturaVert, DiamArmaturaVert)
        FileUtilities.BinaryWrite(nfile, BFILE_DiamArmaturaOr, DiamArmaturaOr)
        FileUtilities.BinaryWrite(nfile, BFILE_InterasseArmaturaVert, InterasseArmaturaVert)
        FileUtilities.BinaryWrite(nfile, BFILE_InterasseArmaturaOr, InterasseArmaturaOr)
        FileUtilities.BinaryWrite(nfile, BFILE_NumFileArmaturaOr, NumFileArmaturaOr)

        ' ***** DALTEREN
        FileUtilities.BinaryWrite(nfile, BFILE_TipoDiIntervento, TipoDiIntervento)
        FileUtilities.BinaryWrite(nfile, BFILE_TipoDiMaglia, TipoDiMaglia)
        FileUtilities.BinaryWrite(nfile, BFILE_TipoDiMalta, TipoDiMalta)
        FileUtilities.BinaryWrite(nfile, BFILE_TipoDiTrefoli, TipoDiConnettori)
        FileUtilities.BinaryWrite(nfile, BFILE_FBNET_Maglia_EAr, FBNET_Maglia_EAr)
        FileUtilities.BinaryWrite(nfile, BFILE_FBNET_Maglia_Fr, FBNET_Maglia_Fr)
        FileUtilities.BinaryWrite(nfile, BFILE_FBNET_Maglia_Name, FBNET_Maglia_Name)
        FileUtilities.BinaryWrite(nfile, BFILE_FBNET_Maglia_Pr, FBNET_Maglia_Pr)
        FileUtilities.BinaryWrite(nfile, BFILE_FBNET_Malta_Eint, FBNET_Malta_Eint)
        FileUtilities.BinaryWrite(nfile, BFILE_FBNET_Malta_fcint, FBNET_Malta_fcint)
        FileUtilities.BinaryWrite(nfile, BFILE_FBNET_Malta_ftint, FBNET_Malta_ftint)
        FileUtilities.BinaryWrite(nfile, BFILE_FBNET_Malta_Name, FBNET_Malta_Name)
        FileUtilities.BinaryWrite(nfile, BFILE_FBNET_Malta_tint, FBNET_Malta_tint)
        FileUtilities.BinaryWrite(nfile, BFILE_FBNET_Trefoli_fitref, FBNET_Trefoli_fitref)
        FileUtilities.BinaryWrite(nfile, BFILE_FBNET_Trefoli_nconn, FBNET_Connettori_nconn)
        FileUtilities.BinaryWrite(nfile, BFILE_FBNET_Trefoli_ntref, FBNET_Trefoli_ntref)
        FileUtilities.BinaryWrite(nfile, BFILE_FBNET_Trefoli_ptref, FBNET_Trefoli_ptref)
        FileUtilities.BinaryWrite(nfile, BFILE_TipoSemplificato, TipoSemplificato)
        FileUtilities.BinaryWrite(nfile, BFILE_FBNET_Ductility, FBNET_Ductility)
        FileUtilities.BinaryWrite(nfile, BFILE_IsLimited_tau0, IsLimited_tau0)
        FileUtilities.BinaryWrite(nfile, BFILE_Limited_tau0, Limited_tau0)
        FileUtilities.BinaryWrite(nfile, BFILE_IsLimited_fm, IsLimited_fm)
        FileUtilities.BinaryWrite(nfile, BFILE_Limited_fm, Limited_fm)
        FileUtilities.BinaryWrite(nfile, BFILE_IsLimited_fmt, IsLimited_fmt)
        FileUtilities.BinaryWrite(nfile, BFILE_Limited_fmt, Limited_fmt)

        FileUtilities.BinaryWrite(nfile, BFILE_FBNET_DuctilityCompression, FBNET_DuctilityCompression)
        FileUtilities.BinaryWrite(nfile, BFILE_FBNET_DuctilityTraction, FBNET_DuctilityTraction)
        FileUtilities.BinaryWrite(nfile, BFILE_IsLimited_Ductility, IsLimited_Ductility)
        FileUtilities.BinaryWrite(nfile, BFILE_IsLimited_DuctilityCompression, IsLimited_DuctilityCompression)
        FileUtilities.BinaryWrite(nfile, BFILE_IsLimited_DuctilityTraction, IsLimited_DuctilityTraction)

        ' ***** ARMOX
        ' ***** Anchor details
        FileUtilities.BinaryWrite(nfile, BFILE_ARM_fcd, ARM_fcd)
        FileUtilities.BinaryWrite(nfile, BFILE_ARM_ftd, ARM_ftd)
        FileUtilities.BinaryWrite(nfile, BFILE_ARM_E, ARM_E)
        FileUtilities.BinaryWrite(nfile, BFILE_ARM_tint, ARM_tint)
        FileUtilities.BinaryWrite(nfile, BFILE_ARM_w, ARM_w)
        ' ***** Bars details
        FileUtilities.BinaryWrite(nfile, BFILE_ARM_nbr, ARM_nbr)
        FileUtilities.BinaryWrite(nfile, BFILE_ARM_phi, ARM_phi)
        FileUtilities.BinaryWrite(nfile, BFILE_TipoArmox, TipoArmox)
        FileUtilities.BinaryWrite(nfile, BFILE_ARM_ActiveAnchor, ARM_ActiveAnchor)
        FileUtilities.BinaryWrite(nfile, BFILE_ARM_alpham_star, ARM_alphac)
        FileUtilities.BinaryWrite(nfile, BFILE_ARM_Betat, ARM_Betat)
        FileUtilities.BinaryWrite(nfile, BFILE_ARM_Betam, ARM_Betac)
        FileUtilities.BinaryWrite(nfile, BFILE_ARM_alpha_E, ARM_alpha_E)
        FileUtilities.BinaryWrite(nfile, BFILE_ARM_alphat_star, ARM_alphat)
        FileUtilities.BinaryWrite(nfile, BFILE_ARM_gamma_u, ARM_gamma_u)
        ' ARM_BarMaterial is also saved by index into SteelMaterials and must be set before
        ' saving.
        FileUtilities.BinaryWrite(nfile, BFILE_ARM_BarMaterial, ARM_BarMaterial.Index)
        FileUtilities.BinaryWrite(nfile, BFILE_ARM_incr_a, ARM_incr_a)
        FileUtilities.BinaryWrite(nfile, BFILE_ARM_flex_incr_c, ARM_flex_incr_c)
        FileUtilities.BinaryWrite(nfile, BFILE_ARM_flex_incr_t, ARM_flex_incr_t)
        FileUtilities.BinaryWrite(nfile, BFILE_ARM_DuctilityCompression, ARM_DuctilityCompression)
        FileUtilities.BinaryWrite(nfile, BFILE_ARM_DuctilityTraction, ARM_DuctilityTraction)
        FileUtilities.BinaryWrite(nfile, BFILE_ARM_IsLimited_DuctilityCompression, ARM_IsLimited_DuctilityCompression)
        FileUtilities.BinaryWrite(nfile, BFILE_ARM_IsLimited_DuctilityTraction, ARM_IsLimited_DuctilityTraction)
        FileUtilities.BinaryWrite(nfile, BFILE_ARM_incrV_limit, ARM_incrV_limit)
        ' ***** CLT Technology
        If Model.GetOneOfUs = True Then
            FileUtilities.BinaryWrite(nfile, BFILE_ISCLT, IsCLT)
            FileUtilities.BinaryWrite(nfile, BFILE_CLT_Beta_tau, CLT_Beta_tau)
            FileUtilities.BinaryWrite(nfile, BFILE_CLT_tau0, CLT_tau0)
            FileUtilities.BinaryWrite(nfile, BFILE_CLT_b_Cacovic, CLT_b_Cacovic)
        End If
        ' Ends this template's block; inSerialize leaves its loop when it meets the closing code.
        FileUtilities.BDataFileBracketClose(nfile)

    End Sub

    ''' <summary>
    ''' Il modello inSerialize serve per leggere i dati da file binario
    ''' </summary>
    Public Overrides Function inSerialize(ByVal nfile As System.IO.FileStream) As Byte

        ' Carries the material type from the TYPE tag to the INDEX tag that follows it, which is
        ' why Serialize writes them in that order.
        Dim sm As SectionMaterial.SectionMaterialType
        Dim c As Byte = MyBase.inSerialize(nfile)

        Do
            Select Case c
                Case BFILE_FIBERTYPE
                    ' Enum fields are read as plain integers with no range check, so an unknown
                    ' number is stored unchanged. It then reaches the Else or no-match paths of
                    ' the text functions.
                    FiberType = BinRead.GetInteger(nfile)
                Case BFILE_FIGRID
                    Fi_grid = BinRead.GetSingle(nfile)
                Case BFILE_STEPGRID
                    StepGrid = BinRead.GetSingle(nfile)
                Case BFILE_TPLASTER
                    Tplaster = BinRead.GetSingle(nfile)
                Case BFILE_MATERIALREINFORCEMENT_TYPE
                    sm = BinRead.GetInteger(nfile)
                Case BFILE_MATERIALREINFORCEMENT_INDEX
                    Dim ind As Integer = BinRead.GetInteger(nfile)
                    ' The stored type decides which collection the index belongs to. A type other
                    ' than HLE or Steel raises error 200.
                    Select Case sm
                        Case SectionMaterial.SectionMaterialType.HLE
                            MaterialReinforcement = Me.Model.Elements.HLEMaterials.PastableFormatCollection(ind)
                        Case SectionMaterial.SectionMaterialType.Steel
                            MaterialReinforcement = Me.Model.Elements.SteelMaterials.PastableFormatCollection(ind)
                        Case Else
                            Error 200
                    End Select
                Case BFILE_MATRIXTYPE
                    MatrixType = BinRead.GetInteger(nfile)
                Case BFILE_E
                    E = BinRead.GetSingle(nfile)
                Case BFILE_SIGMA
                    sigma = BinRead.GetSingle(nfile)
                Case BFILE_EPSILON
                    epsilon = BinRead.GetSingle(nfile)
                Case BFILE_GRM_H
                    grm_h = BinRead.GetSingle(nfile)
                Case BFILE_GRM_V
                    grm_v = BinRead.GetSingle(nfile)
                Case BFILE_NOMINAL_TH
                    nominal_th = BinRead.GetSingle(nfile)
                Case BFILE_INTERVENT_TH
                    intervent_th = BinRead.GetSingle(nfile)
                Case BFILE_LAYERS_NUM
                    layers_num = BinRead.GetInteger(nfile)
                Case BFILE_FY_H
                    fy_h = BinRead.GetSingle(nfile)
                Case BFILE_FY_V
                    fy_v = BinRead.GetSingle(nfile)
                Case BFILE_E_H
                    E_h = BinRead.GetSingle(nfile)
                Case BFILE_E_V
                    E_v = BinRead.GetSingle(nfile)
                Case BFILE_A_H
                    ' Areas and yield forces are taken as stored; nothing here recomputes them
                    ' from grm, rho or sigma.
                    A_h = BinRead.GetSingle(nfile)
                Case BFILE_A_V
                    A_v = BinRead.GetSingle(nfile)

                Case BFILE_ANCHORTYPE
                    AnchorType = BinRead.GetInteger(nfile)
                Case BFILE_ANCHORLEN
                    AnchorLen = BinRead.GetSingle(nfile)
                Case BFILE_RHO
                    rho = BinRead.GetSingle(nfile)
                Case BFILE_USERDEFINED
                    UserDefined = BinRead.GetBoolean(nfile)
                Case BFILE_SETGRAMM
                    SetGramm = BinRead.GetBoolean(nfile)
                Case BFILE_FY_MAX
                    fy_max = BinRead.GetSingle(nfile)
                Case BFILE_REINFORCETYPE
                    ' FormatType is rebuilt from the stored ReinforceType. Drape, Strip and
                    ' DalterenIntonacoArmato all fall into Case Else, which matches the
                    ' constructor's mapping.
                    ReinforceType = BinRead.GetInteger(nfile)
                    ' CracksSealing, FracturesSealing and MeshConditioner also land in Case Else
                    ' here, so a loaded template of those kinds becomes FiberReinforce.
                    Select Case ReinforceType
                        Case ReinforceTypeEnum.MuraturaArmata
                            FormatType = formatType.MasonrySteel
                        Case ReinforceTypeEnum.Armox
                            FormatType = formatType.Armox
                        Case Else
                            FormatType = formatType.FiberReinforce
                    End Select
                Case BFILE_FIBERTYPE_STRIP                  ' nuovo valore
                    FiberType_strip = BinRead.GetInteger(nfile)
                Case BFILE_E_STRIP
                    E_strip = BinRead.GetSingle(nfile)
                Case BFILE_SIGMA_STRIP
                    sigma_strip = BinRead.GetSingle(nfile)
                Case BFILE_EPSILON_STRIP
                    epsilon_strip = BinRead.GetSingle(nfile)
                Case BFILE_GRM_STRIP
                    grm_strip = BinRead.GetSingle(nfile)
                Case BFILE_L
                    L = BinRead.GetSingle(nfile)
                Case BFILE_STEPH
                    step_h = BinRead.GetSingle(nfile)
                Case BFILE_STEPV
                    step_v = BinRead.GetSingle(nfile)

                Case BFILE_NOMINAL_TH_STRIP
                    nominal_th_strip = BinRead.GetSingle(nfile)
                Case BFILE_INTERVENT_TH_STRIP
                    intervent_th_strip = BinRead.GetSingle(nfile)
                Case BFILE_LAYERS_NUM_STRIP
                    layers_num_strip = BinRead.GetInteger(nfile)
                Case BFILE_FY_STRIP
                    fy_strip = BinRead.GetSingle(nfile)
                Case BFILE_A_STRIP
                    A_strip = BinRead.GetSingle(nfile)
                Case BFILE_ANCHORTYPE_STRIP
                    AnchorType_strip = BinRead.GetInteger(nfile)
                Case BFILE_ANCHORLEN_STRIP
                    AnchorLen_strip = BinRead.GetSingle(nfile)
                Case BFILE_RHO_STRIP
                    rho_strip = BinRead.GetSingle(nfile)
                Case BFILE_SETGRAMM_STRIP
                    SetGramm_strip = BinRead.GetBoolean(nfile)
                Case BFILE_ISDRAPE
                    ' The flag is read only to move the stream past it; ReinforceType alone
                    ' records the reinforcement kind.
                    Dim isdrape As Boolean = BinRead.GetBoolean(nfile)
                Case BFILE_F_FD
                    f_fd = BinRead.GetSingle(nfile)
                Case BFILE_L_E
                    l_e = BinRead.GetSingle(nfile)
                Case BFILE_GAMMA_F
                    gamma_f = BinRead.GetSingle(nfile)
                Case BFILE_ETA_A
                    eta_a = BinRead.GetSingle(nfile)
                Case BFILE_ONSHEARFIBER
                    OnShearFiber = BinRead.GetBoolean(nfile)
                Case BFILE_WF              'parametri sezione ad U
                    wf = BinRead.GetSingle(nfile)
                Case BFILE_PF
                    pf = BinRead.GetSingle(nfile)
                Case BFILE_TF
                    tf = BinRead.GetSingle(nfile)
                Case BFILE_BETA
                    beta = BinRead.GetSingle(nfile)
                Case BFILE_RC
                    rc = BinRead.GetSingle(nfile)
                Case BFILE_N
                    n = BinRead.GetSingle(nfile)
                Case BFILE_UWRAPPING
                    UWrapping = BinRead.GetBoolean(nfile)
                Case BFILE_VRD_F2
                    Vrd_f2 = BinRead.GetSingle(nfile)
                Case BFILE_VRD_F3
                    Vrd_f3 = BinRead.GetSingle(nfile)
                Case BFILE_DiamArmaturaVert
                    DiamArmaturaVert = BinRead.GetSingle(nfile)
                Case BFILE_DiamArmaturaOr
                    DiamArmaturaOr = BinRead.GetSingle(nfile)
                Case BFILE_InterasseArmaturaVert
                    InterasseArmaturaVert = BinRead.GetSingle(nfile)
                Case BFILE_InterasseArmaturaOr
                    InterasseArmaturaOr = BinRead.GetSingle(nfile)
                Case BFILE_NumFileArmaturaOr
                    NumFileArmaturaOr = BinRead.GetInteger(nfile)
                Case BFILE_MaterialeArmatura
                    Dim ind As Integer = BinRead.GetInteger(nfile)

                    ' The saved index is used only if it is still in range. For example, a saved 5
                    ' with three steel materials falls back to entry 0, and with no steel
                    ' materials the field becomes Nothing.
                    If Me.Model.Elements.SteelMaterials.count > ind Then
                        MaterialeArmatura = Me.Model.Elements.SteelMaterials.PastableFormatCollection(ind)
                    ElseIf Me.Model.Elements.SteelMaterials.count > 0 Then
                        MaterialeArmatura = Me.Model.Elements.SteelMaterials.PastableFormatCollection(0)
                    Else
                        MaterialeArmatura = Nothing
                    End If
                ' FibraNet ********************
                Case BFILE_TipoDiIntervento
                    TipoDiIntervento = BinRead.GetInteger(nfile)
                Case BFILE_TipoDiMaglia
                    TipoDiMaglia = BinRead.GetInteger(nfile)
                Case BFILE_TipoDiMalta
                    TipoDiMalta = BinRead.GetInteger(nfile)
                Case BFILE_TipoDiTrefoli
                    TipoDiConnettori = BinRead.GetInteger(nfile)
                Case BFILE_FBNET_Maglia_EAr
                    FBNET_Maglia_EAr = BinRead.GetSingle(nfile)
                Case BFILE_FBNET_Maglia_Fr
                    FBNET_Maglia_Fr = BinRead.GetSingle(nfile)
                Case BFILE_FBNET_Maglia_Name
                    FBNET_Maglia_Name = BinRead.GetString(nfile, False)
                Case BFILE_FBNET_Maglia_Pr
                    FBNET_Maglia_Pr = BinRead.GetSingle(nfile)
                Case BFILE_FBNET_Malta_Eint
                    FBNET_Malta_Eint = BinRead.GetSingle(nfile)
                Case BFILE_FBNET_Malta_fcint
                    FBNET_Malta_fcint = BinRead.GetSingle(nfile)
                Case BFILE_FBNET_Malta_ftint
                    FBNET_Malta_ftint = BinRead.GetSingle(nfile)
                Case BFILE_FBNET_Malta_Name
                    FBNET_Malta_Name = BinRead.GetString(nfile, False)
                Case BFILE_FBNET_Malta_tint
                    FBNET_Malta_tint = BinRead.GetSingle(nfile)
                Case BFILE_FBNET_Trefoli_fitref
                    FBNET_Trefoli_fitref = BinRead.GetSingle(nfile)
                Case BFILE_FBNET_Trefoli_nconn
                    ' The nconn tag holds FBNET_Connettori_nconn, which is written and read as
                    ' Single even though PrepareDalteRen takes it as Integer.
                    FBNET_Connettori_nconn = BinRead.GetSingle(nfile)
                Case BFILE_FBNET_Trefoli_ntref
                    FBNET_Trefoli_ntref = BinRead.GetInteger(nfile)
                Case BFILE_FBNET_Trefoli_ptref
                    FBNET_Trefoli_ptref = BinRead.GetSingle(nfile)
                Case BFILE_TipoSemplificato
                    TipoSemplificato = BinRead.GetInteger(nfile)
                Case BFILE_FBNET_Ductility
                    FBNET_Ductility = BinRead.GetSingle(nfile)
                Case BFILE_IsLimited_tau0
                    IsLimited_tau0 = BinRead.GetBoolean(nfile)
                Case BFILE_Limited_tau0
                    Limited_tau0 = BinRead.GetSingle(nfile)
                Case BFILE_IsLimited_fm
                    IsLimited_fm = BinRead.GetBoolean(nfile)
                Case BFILE_Limited_fm
                    Limited_fm = BinRead.GetSingle(nfile)
                Case BFILE_IsLimited_fmt
                    IsLimited_fmt = BinRead.GetBoolean(nfile)
                Case BFILE_Limited_fmt
                    Limited_fmt = BinRead.GetSingle(nfile)
                Case BFILE_FBNET_DuctilityCompression
                    FBNET_DuctilityCompression = BinRead.GetSingle(nfile)
                    ' A stored zero is replaced by 1.5, the same default the constructor passes to
                    ' PrepareDalteRen.
                    If FBNET_DuctilityCompression = 0 Then
                        FBNET_DuctilityCompression = 1.5
                    End If
                Case BFILE_FBNET_DuctilityTraction
                    FBNET_DuctilityTraction = BinRead.GetSingle(nfile)
                    If FBNET_DuctilityTraction = 0 Then
                        FBNET_DuctilityTraction = 1.5
                    End If
                Case BFILE_IsLimited_Ductility
                    IsLimited_Ductility = BinRead.GetBoolean(nfile)
                Case BFILE_IsLimited_DuctilityCompression
                    IsLimited_DuctilityCompression = BinRead.GetBoolean(nfile)
                Case BFILE_IsLimited_DuctilityTraction
                    IsLimited_DuctilityTraction = BinRead.GetBoolean(nfile)
                ' ***** ARMOX
                Case BFILE_ARM_fcd
                    ARM_fcd = BinRead.GetSingle(nfile)
                Case BFILE_ARM_ftd
                    ARM_ftd = BinRead.GetSingle(nfile)
                Case BFILE_ARM_E
                    ARM_E = BinRead.GetSingle(nfile)
                Case BFILE_ARM_tint
                    ARM_tint = BinRead.GetSingle(nfile)
                Case BFILE_ARM_w
                    ARM_w = BinRead.GetSingle(nfile)
                Case BFILE_ARM_nbr
                    ARM_nbr = BinRead.GetInteger(nfile)
                Case BFILE_ARM_phi
                    ARM_phi = BinRead.GetSingle(nfile)
                Case BFILE_TipoArmox
                    TipoArmox = BinRead.GetInteger(nfile)
                Case BFILE_ARM_ActiveAnchor
                    ARM_ActiveAnchor = BinRead.GetBoolean(nfile)
                Case BFILE_ARM_alpham_star
                    ARM_alphac = BinRead.GetSingle(nfile)
                Case BFILE_ARM_alphat_star
                    ARM_alphat = BinRead.GetSingle(nfile)
                Case BFILE_ARM_Betat
                    ARM_Betat = BinRead.GetSingle(nfile)
                Case BFILE_ARM_Betam
                    ARM_Betac = BinRead.GetSingle(nfile)
                Case BFILE_ARM_alpha_E
                    ARM_alpha_E = BinRead.GetSingle(nfile)
                Case BFILE_ARM_gamma_u
                    ARM_gamma_u = BinRead.GetSingle(nfile)
                Case BFILE_ARM_BarMaterial
                    Dim ind As Integer = BinRead.GetInteger(nfile)
                    ' Same range fallback as MaterialeArmatura, but a warning naming this template
                    ' is shown first. The warning appears even when no steel material exists and
                    ' the field ends as Nothing.
                    If Me.Model.Elements.SteelMaterials.count > ind Then
                        ARM_BarMaterial = Me.Model.Elements.SteelMaterials.PastableFormatCollection(ind)
                    Else
                        ShowMessage.CustomBoxMsgs("FibersTemplate_nosteelmaterial", MsgBoxStyle.Exclamation, "3DMacro", Name)
                        If Me.Model.Elements.SteelMaterials.count > 0 Then
                            ARM_BarMaterial = Me.Model.Elements.SteelMaterials.PastableFormatCollection(0)
                        Else
                            ARM_BarMaterial = Nothing
                        End If
                    End If
                Case BFILE_ARM_incr_a
                    ARM_incr_a = BinRead.GetSingle(nfile)
                Case BFILE_ARM_flex_incr_c
                    ARM_flex_incr_c = BinRead.GetSingle(nfile)
                Case BFILE_ARM_flex_incr_t
                    ARM_flex_incr_t = BinRead.GetSingle(nfile)
                Case BFILE_ARM_DuctilityCompression
                    ARM_DuctilityCompression = BinRead.GetSingle(nfile)
                Case BFILE_ARM_DuctilityTraction
                    ARM_DuctilityTraction = BinRead.GetSingle(nfile)
                Case BFILE_ARM_IsLimited_DuctilityCompression
                    ARM_IsLimited_DuctilityCompression = BinRead.GetBoolean(nfile)
                Case BFILE_ARM_IsLimited_DuctilityTraction
                    ARM_IsLimited_DuctilityTraction = BinRead.GetBoolean(nfile)
                Case BFILE_ARM_incrV_limit
                    ARM_incrV_limit = BinRead.GetBoolean(nfile)
                ' ***** CLT Technology
                Case BFILE_ISCLT
                    IsCLT = BinRead.GetBoolean(nfile)
                Case BFILE_CLT_Beta_tau
                    CLT_Beta_tau = BinRead.GetSingle(nfile)
                Case BFILE_CLT_tau0
                    CLT_tau0 = BinRead.GetSingle(nfile)
                Case BFILE_CLT_b_Cacovic
                    CLT_b_Cacovic = BinRead.GetSingle(nfile)
                ' On the closing code, GetCode is called once more, consuming one further code
                ' from the stream before the loop ends.
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    BinRead.GetCode(nfile)
                    Exit Do
                Case Else
                    Error 200
            End Select
            ' Reads the tag for the next pass; the loop has no other exit than the closing code or
            ' an error.
            c = BinRead.GetCode(nfile)

        Loop

    End Function

    ''' <summary>
    ''' Copies every stored value verbatim after the base copy, including derived areas and yield
    ''' forces, which are not recomputed. PsF must be a FibersTemplate, or each DirectCast throws
    ''' InvalidCastException. The material fields end up referring to the same collection entries as
    ''' the source. The textures, SuspendUpdate and DataFileId are left as they were.
    ''' </summary>
    Public Overrides Sub CopyFrom(ByVal PsF As PastableFormat)

        MyBase.CopyFrom(PsF)
        ReinforceType = DirectCast(PsF, FibersTemplate).ReinforceType
        MatrixType = DirectCast(PsF, FibersTemplate).MatrixType
        FiberType = DirectCast(PsF, FibersTemplate).FiberType
        Fi_grid = DirectCast(PsF, FibersTemplate).Fi_grid
        StepGrid = DirectCast(PsF, FibersTemplate).StepGrid
        Tplaster = DirectCast(PsF, FibersTemplate).Tplaster
        MaterialReinforcement = DirectCast(PsF, FibersTemplate).MaterialReinforcement
        E = DirectCast(PsF, FibersTemplate).E
        sigma = DirectCast(PsF, FibersTemplate).sigma
        epsilon = DirectCast(PsF, FibersTemplate).epsilon
        grm_h = DirectCast(PsF, FibersTemplate).grm_h
        grm_v = DirectCast(PsF, FibersTemplate).grm_v
        nominal_th = DirectCast(PsF, FibersTemplate).nominal_th
        intervent_th = DirectCast(PsF, FibersTemplate).intervent_th
        layers_num = DirectCast(PsF, FibersTemplate).layers_num
        fy_h = DirectCast(PsF, FibersTemplate).fy_h
        fy_v = DirectCast(PsF, FibersTemplate).fy_v
        E_h = DirectCast(PsF, FibersTemplate).E_h
        E_v = DirectCast(PsF, FibersTemplate).E_v
        A_h = DirectCast(PsF, FibersTemplate).A_h
        A_v = DirectCast(PsF, FibersTemplate).A_v
        rho = DirectCast(PsF, FibersTemplate).rho
        UserDefined = DirectCast(PsF, FibersTemplate).UserDefined
        AnchorType = DirectCast(PsF, FibersTemplate).AnchorType
        AnchorLen = DirectCast(PsF, FibersTemplate).AnchorLen
        SetGramm = DirectCast(PsF, FibersTemplate).SetGramm
        fy_max = DirectCast(PsF, FibersTemplate).fy_max
        FiberType_strip = DirectCast(PsF, FibersTemplate).FiberType_strip
        E_strip = DirectCast(PsF, FibersTemplate).E_strip
        sigma_strip = DirectCast(PsF, FibersTemplate).sigma_strip
        epsilon_strip = DirectCast(PsF, FibersTemplate).epsilon_strip
        grm_strip = DirectCast(PsF, FibersTemplate).grm_strip
        nominal_th_strip = DirectCast(PsF, FibersTemplate).nominal_th_strip
        intervent_th_strip = DirectCast(PsF, FibersTemplate).intervent_th_strip
        layers_num_strip = DirectCast(PsF, FibersTemplate).layers_num_strip
        fy_strip = DirectCast(PsF, FibersTemplate).fy_strip
        E_strip = DirectCast(PsF, FibersTemplate).E_strip
        A_strip = DirectCast(PsF, FibersTemplate).A_strip
        rho_strip = DirectCast(PsF, FibersTemplate).rho_strip
        step_h = DirectCast(PsF, FibersTemplate).step_h
        step_v = DirectCast(PsF, FibersTemplate).step_v
        L = DirectCast(PsF, FibersTemplate).L
        AnchorType_strip = DirectCast(PsF, FibersTemplate).AnchorType_strip
        AnchorLen_strip = DirectCast(PsF, FibersTemplate).AnchorLen_strip
        SetGramm_strip = DirectCast(PsF, FibersTemplate).SetGramm_strip
        f_fd = DirectCast(PsF, FibersTemplate).f_fd
        l_e = DirectCast(PsF, FibersTemplate).l_e
        gamma_f = DirectCast(PsF, FibersTemplate).gamma_f
        eta_a = DirectCast(PsF, FibersTemplate).eta_a
        OnShearFiber = DirectCast(PsF, FibersTemplate).OnShearFiber
        'parametri sezione ad U
        wf = DirectCast(PsF, FibersTemplate).wf
        pf = DirectCast(PsF, FibersTemplate).pf
        tf = DirectCast(PsF, FibersTemplate).tf
        beta = DirectCast(PsF, FibersTemplate).beta
        rc = DirectCast(PsF, FibersTemplate).rc
        n = DirectCast(PsF, FibersTemplate).n
        UWrapping = DirectCast(PsF, FibersTemplate).UWrapping
        f_fed = DirectCast(PsF, FibersTemplate).f_fed
        Vrd_f2 = DirectCast(PsF, FibersTemplate).Vrd_f2
        Vrd_f3 = DirectCast(PsF, FibersTemplate).Vrd_f3
        MaterialeArmatura = DirectCast(PsF, FibersTemplate).MaterialeArmatura
        InterasseArmaturaVert = DirectCast(PsF, FibersTemplate).InterasseArmaturaVert
        DiamArmaturaVert = DirectCast(PsF, FibersTemplate).DiamArmaturaVert
        InterasseArmaturaOr = DirectCast(PsF, FibersTemplate).InterasseArmaturaOr
        DiamArmaturaOr = DirectCast(PsF, FibersTemplate).DiamArmaturaOr
        NumFileArmaturaOr = DirectCast(PsF, FibersTemplate).NumFileArmaturaOr

        TipoDiIntervento = DirectCast(PsF, FibersTemplate).TipoDiIntervento
        TipoDiMaglia = DirectCast(PsF, FibersTemplate).TipoDiMaglia
        TipoDiMalta = DirectCast(PsF, FibersTemplate).TipoDiMalta
        TipoDiConnettori = DirectCast(PsF, FibersTemplate).TipoDiConnettori
        FBNET_Maglia_EAr = DirectCast(PsF, FibersTemplate).FBNET_Maglia_EAr
        FBNET_Maglia_Fr = DirectCast(PsF, FibersTemplate).FBNET_Maglia_Fr
        FBNET_Maglia_Name = DirectCast(PsF, FibersTemplate).FBNET_Maglia_Name
        FBNET_Maglia_Pr = DirectCast(PsF, FibersTemplate).FBNET_Maglia_Pr
        FBNET_Malta_Eint = DirectCast(PsF, FibersTemplate).FBNET_Malta_Eint
        FBNET_Malta_fcint = DirectCast(PsF, FibersTemplate).FBNET_Malta_fcint
        FBNET_Malta_ftint = DirectCast(PsF, FibersTemplate).FBNET_Malta_ftint
        FBNET_Malta_Name = DirectCast(PsF, FibersTemplate).FBNET_Malta_Name
        FBNET_Malta_tint = DirectCast(PsF, FibersTemplate).FBNET_Malta_tint
        FBNET_Trefoli_fitref = DirectCast(PsF, FibersTemplate).FBNET_Trefoli_fitref
        FBNET_Connettori_nconn = DirectCast(PsF, FibersTemplate).FBNET_Connettori_nconn
        FBNET_Trefoli_ntref = DirectCast(PsF, FibersTemplate).FBNET_Trefoli_ntref
        FBNET_Trefoli_ptref = DirectCast(PsF, FibersTemplate).FBNET_Trefoli_ptref
        TipoSemplificato = DirectCast(PsF, FibersTemplate).TipoSemplificato
        FBNET_Ductility = DirectCast(PsF, FibersTemplate).FBNET_Ductility
        IsLimited_tau0 = DirectCast(PsF, FibersTemplate).IsLimited_tau0
        Limited_tau0 = DirectCast(PsF, FibersTemplate).Limited_tau0
        IsLimited_fm = DirectCast(PsF, FibersTemplate).IsLimited_fm
        Limited_fm = DirectCast(PsF, FibersTemplate).Limited_fm
        IsLimited_fmt = DirectCast(PsF, FibersTemplate).IsLimited_fmt
        Limited_fmt = DirectCast(PsF, FibersTemplate).Limited_fmt
        FBNET_DuctilityCompression = DirectCast(PsF, FibersTemplate).FBNET_DuctilityCompression
        FBNET_DuctilityTraction = DirectCast(PsF, FibersTemplate).FBNET_DuctilityTraction
        IsLimited_Ductility = DirectCast(PsF, FibersTemplate).IsLimited_Ductility
        IsLimited_DuctilityCompression = DirectCast(PsF, FibersTemplate).IsLimited_DuctilityCompression
        IsLimited_DuctilityTraction = DirectCast(PsF, FibersTemplate).IsLimited_DuctilityTraction
        modify = DirectCast(PsF, FibersTemplate).modify
        ARM_fcd = DirectCast(PsF, FibersTemplate).ARM_fcd
        ARM_ftd = DirectCast(PsF, FibersTemplate).ARM_ftd
        ARM_E = DirectCast(PsF, FibersTemplate).ARM_E
        ARM_tint = DirectCast(PsF, FibersTemplate).ARM_tint
        ARM_w = DirectCast(PsF, FibersTemplate).ARM_w
        ARM_nbr = DirectCast(PsF, FibersTemplate).ARM_nbr
        ARM_phi = DirectCast(PsF, FibersTemplate).ARM_phi
        TipoArmox = DirectCast(PsF, FibersTemplate).TipoArmox
        ARM_ActiveAnchor = DirectCast(PsF, FibersTemplate).ARM_ActiveAnchor
        ARM_alphac = DirectCast(PsF, FibersTemplate).ARM_alphac
        ARM_alphat = DirectCast(PsF, FibersTemplate).ARM_alphat
        ARM_Betat = DirectCast(PsF, FibersTemplate).ARM_Betat
        ARM_Betac = DirectCast(PsF, FibersTemplate).ARM_Betac
        ARM_alpha_E = DirectCast(PsF, FibersTemplate).ARM_alpha_E
        ARM_gamma_u = DirectCast(PsF, FibersTemplate).ARM_gamma_u
        ARM_BarMaterial = DirectCast(PsF, FibersTemplate).ARM_BarMaterial
        ARM_incr_a = DirectCast(PsF, FibersTemplate).ARM_incr_a
        ARM_incrV_limit = DirectCast(PsF, FibersTemplate).ARM_incrV_limit
        ARM_flex_incr_c = DirectCast(PsF, FibersTemplate).ARM_flex_incr_c
        ARM_flex_incr_t = DirectCast(PsF, FibersTemplate).ARM_flex_incr_t
        ARM_DuctilityCompression = DirectCast(PsF, FibersTemplate).ARM_DuctilityCompression
        ARM_DuctilityTraction = DirectCast(PsF, FibersTemplate).ARM_DuctilityTraction
        ARM_IsLimited_DuctilityCompression = DirectCast(PsF, FibersTemplate).ARM_IsLimited_DuctilityCompression
        ARM_IsLimited_DuctilityTraction = DirectCast(PsF, FibersTemplate).ARM_IsLimited_DuctilityTraction
        ' technology information
        IsCLT = DirectCast(PsF, FibersTemplate).IsCLT
        CLT_Beta_tau = DirectCast(PsF, FibersTemplate).CLT_Beta_tau
        CLT_tau0 = DirectCast(PsF, FibersTemplate).CLT_tau0
        CLT_b_Cacovic = DirectCast(PsF, FibersTemplate).CLT_b_Cacovic

    End Sub

    ''' <summary>
    ''' Orders templates by name after trimming and upper-casing both sides. It returns True only
    ''' when this name sorts strictly before the other. For example, " arco" against "Beam" compares
    ''' "ARCO" with "BEAM" and gives True, while names equal after trimming and case folding give
    ''' False.
    ''' </summary>
    Public Overrides Function CompareWith(ByVal other As PastableFormat) As Boolean

        Dim tf As FibersTemplate = other

        If UCase(Trim(Name)) < UCase(Trim(other.Name)) Then Return True
        Return False

    End Function

    ''' <summary>
    ''' Paints an oblique view of a wall with either a fiber sheet or two pairs of strips. The
    ''' picture box sets both the scale and the sizes: with a 200×150 box, sc = min(1.8, 1.35) =
    ''' 1.35, pw = 40 and ph = 25. Because w = −pw/2 and h = −ph/2, the wall rectangle sits centred
    ''' on the translated origin.
    ''' </summary>
    Public Sub draw(gr As Graphics, pb As PictureBox, FiberDimensionLineV As SectionShapeDimensionLine, FiberDimensionLineH As SectionShapeDimensionLine, FiberDimensionLineD As SectionShapeDimensionLine, IsFiber As Boolean)

        Dim pw As Single, ph As Single
        Dim w As Single, h As Single
        Dim i As Integer
        Dim fc(3), f_fc(3), s_fc(3) As PointF
        Dim pen_dim As Pen = Pens.Gray
        Dim textFont As New Font("Segoe UI", 4, FontStyle.Regular, GraphicsUnit.Pixel)
        Dim brick As New HatchBrush(HatchStyle.HorizontalBrick, Color.LightGray, Color.DarkOrange)
        Dim carbon As New HatchBrush(HatchStyle.BackwardDiagonal, Color.LightGray, Color.OrangeRed)
        Dim vetro As New HatchBrush(HatchStyle.LightUpwardDiagonal, Color.LightGray, Color.OrangeRed)
        Dim forWidt As New HatchBrush(HatchStyle.DarkHorizontal, Color.Transparent, Color.Black)
        Dim forHeig As New HatchBrush(HatchStyle.DarkVertical, Color.Transparent, Color.Black)
        ' Clearing and resetting first means repeated calls on the same Graphics do not stack
        ' translations or scales.
        gr.Clear(Color.White)
        gr.ResetTransform()
        gr.TranslateTransform(pb.Width / 2.0F, pb.Height / 2.0F)
        Dim sc As Single = UtilBase.Min(pb.Width / 100.0F * 0.9F, pb.Height / 100.0F * 0.9F)
        gr.ScaleTransform(sc, sc)
        ' Dividing by sc keeps these lines about two pixels wide once the scale transform is
        ' applied.
        Dim myPen1 As New Pen(Color.Black, 2 / sc)
        Dim myPenFiber1 As New Pen(Color.Black, 2 / sc)

        pw = pb.Width / 5.0F
        ph = pb.Height / 6.0F
        w = -pb.Width / 10.0F
        h = -pb.Height / 12.0F

        ' These PointF quadrilaterals keep fractional coordinates. The fiber branch fills and
        ' outlines them to show the sheet wrapping the wall faces, set off by 2 units from the
        ' brick.
        fc(0) = New PointF(w - 2, h + 2)
        fc(1) = New PointF(-pw / 2 - 2, ph / 2 + 2)
        fc(2) = New PointF(pw / 2 - 2, ph / 2 + 2)
        fc(3) = New PointF(pw / 2 - 2, 0)
        f_fc(0) = New PointF(w, h)
        f_fc(1) = New PointF(w - 2, h + 2)
        f_fc(2) = New PointF(pw / 2 - 2, 0)
        f_fc(3) = New PointF(pw / 2, -2)
        s_fc(0) = New PointF(pw / 2, -2)
        s_fc(1) = New PointF(pw / 2 - 2, 0)
        s_fc(2) = New PointF(pw / 2 - 2, ph / 2 + 2)
        s_fc(3) = New PointF(pw / 2, ph / 2)

        ' The front face is brick, then the top and right faces are parallelograms shifted by (2,
        ' −2) to give depth. New Point rounds each Single coordinate to a whole number, so these
        ' faces snap to integer units.
        gr.FillRectangle(brick, w, h - 0.2F, pw, ph + 0.2F)
        gr.FillPolygon(carbon, New Point() {
            New Point(w, h),
            New Point(w + pw, h),
            New Point(w + pw + 2, h - 2),
            New Point(w + 2, h - 2)})
        gr.FillPolygon(vetro, New Point() {
            New Point(w + pw, h),
            New Point(w + pw + 2, h - 2),
            New Point(w + pw + 2, h - 2 + ph),
            New Point(w + pw, h + ph)})

        If IsFiber = True Then
            gr.FillPolygon(Brushes.SlateGray, f_fc)
            gr.FillPolygon(Brushes.SlateGray, s_fc)
            ' Horizontal grid lines fall at multiples of StepGrid and are kept at least 1 unit
            ' inside the wall. With ph = 25 and StepGrid = 3, the loop runs i from −4 to 4. The
            ' lines at ±12 fail the ±11.5 test, leaving seven lines from −9 to 9.
            For i = -Int(ph / StepGrid / 2) To Int(ph / StepGrid / 2)
                If StepGrid * i > -ph / 2 + 1 And StepGrid * i < ph / 2 - 1 Then
                    gr.DrawLine(myPen1, w, StepGrid * i, -w + 2, StepGrid * i)
                End If
            Next

            ' Vertical grid lines follow the same rule across the width. With pw = 40 and StepGrid
            ' = 3, the loop runs i from −6 to 6, and all thirteen lines from −18 to 18 lie inside
            ' ±19.
            For i = -Int(pw / StepGrid / 2) To Int(pw / StepGrid / 2)
                If StepGrid * i > -pw / 2 + 1 And StepGrid * i < pw / 2 - 1 Then
                    gr.DrawLine(myPenFiber1, StepGrid * i, h - 2, StepGrid * i, -h)
                End If
            Next
            gr.FillPolygon(Brushes.SlateGray, New PointF() {
                    New Point(w - 1, h + 1),
                    f_fc(1),
                    f_fc(2),
                    New Point(pw / 2 - 1, -1)})
            gr.FillPolygon(Brushes.SlateGray, New PointF() {
                    f_fc(2),
                    New Point(pw / 2 - 1, -1),
                    New Point(pw / 2 - 1, ph / 2 + 1),
                    s_fc(2)})
            gr.DrawPolygon(pen, f_fc)
            gr.DrawPolygon(pen, s_fc)
            gr.FillPolygon(Brushes.LightGray, fc)
            gr.DrawPolygon(pen, fc)
            ' The fiber branch releases its drawing objects and returns here, so the step
            ' dimension lines and labels below appear only for strips.
            DisposeAll(textFont, brick, carbon, vetro, forWidt, forHeig, myPen1, myPenFiber1)
            Exit Sub
        Else ' è una strip
            ' The strips are bands one ninth of the wall wide or high. Vertical bands run from
            ' −7pw/18 to −5pw/18 and from 5pw/18 to 7pw/18; with pw = 40 that is about −15.6 to
            ' −11.1 and 11.1 to 15.6. Horizontal bands start at −7ph/18 and 5ph/18. Later fills
            ' paint over earlier ones, so the drawing order sets what stays visible.
            gr.FillPolygon(Brushes.SlateGray, New Point() {
                    New Point(-7 * pw / 18, h),
                    New Point(-5 * pw / 18, h),
                    New Point(-5 * pw / 18 - 2, h + 4),
                    New Point(-7 * pw / 18 - 2, h + 4)})
            gr.DrawPolygon(pen, New Point() {
            New Point(-7 * pw / 18, h),
            New Point(-5 * pw / 18, h),
            New Point(-5 * pw / 18 - 2, h + 4),
            New Point(-7 * pw / 18 - 2, h + 4)})
            gr.FillPolygon(Brushes.SlateGray, New Point() {
                    New Point(5 * pw / 18, h),
                    New Point(7 * pw / 18, h),
                    New Point(7 * pw / 18 - 2, h + 4),
                    New Point(5 * pw / 18 - 2, h + 4)})
            gr.DrawPolygon(pen, New Point() {
                    New Point(5 * pw / 18, h),
                    New Point(7 * pw / 18, h),
                    New Point(7 * pw / 18 - 2, h + 4),
                    New Point(5 * pw / 18 - 2, h + 4)})
            gr.FillPolygon(Brushes.SlateGray, New Point() {
                    New Point(-w, -7 * ph / 18),
                    New Point(-w - 2, -7 * ph / 18 + 2),
                    New Point(-w - 2, -7 * ph / 18 + 2 + ph / 9),
                    New Point(-w, -7 * ph / 18 + ph / 9)})
            gr.FillPolygon(Brushes.SlateGray, New Point() {
                    New Point(-w, 5 * ph / 18),
                    New Point(-w - 2, 5 * ph / 18 + 2),
                    New Point(-w - 2, 5 * ph / 18 + 2 + ph / 9),
                    New Point(-w, 5 * ph / 18 + ph / 9)})
            ' The hatched rectangles mark the strip footprints on the wall. Slate edges and the
            ' light gray faces are then painted over them.
            gr.FillRectangle(forWidt, w - 1, 5 * ph / 18 + 1, pw + 2, ph / 9)
            gr.FillRectangle(forWidt, w - 1, -7 * ph / 18 + 1, pw + 2, ph / 9)
            gr.FillRectangle(forHeig, -7 * pw / 18 - 1, h - 1, pw / 9, ph + 4)
            gr.FillRectangle(forHeig, 5 * pw / 18 - 1, h - 1, pw / 9, ph + 4)
            gr.FillPolygon(Brushes.SlateGray, New Point() {
                    New Point(w, 5 * ph / 18),
                    New Point(-w, 5 * ph / 18),
                    New Point(-w - 2, 5 * ph / 18 + 2),
                    New Point(w - 2, 5 * ph / 18 + 2)})
            gr.FillPolygon(Brushes.SlateGray, New Point() {
                    New Point(w, -7 * ph / 18),
                    New Point(-w, -7 * ph / 18),
                    New Point(-w - 2, -7 * ph / 18 + 2),
                    New Point(w - 2, -7 * ph / 18 + 2)})
            gr.FillPolygon(Brushes.SlateGray, New Point() {
                    New Point(-5 * pw / 18, h),
                    New Point(-5 * pw / 18 - 2, h + 4),
                    New Point(-5 * pw / 18 - 2, h + 4 + ph),
                    New Point(-5 * pw / 18, h + ph)})
            gr.FillPolygon(Brushes.SlateGray, New Point() {
                    New Point(7 * pw / 18, h),
                    New Point(7 * pw / 18 - 2, h + 4),
                    New Point(7 * pw / 18 - 2, h + 4 + ph),
                    New Point(7 * pw / 18, h + ph)})
            gr.FillPolygon(Brushes.SlateGray, New Point() {
                                   New Point(-7 * pw / 18 - 1, h + 2),
                                   New Point(-5 * pw / 18 - 1, h + 2),
                                   New Point(-5 * pw / 18 - 2, h + 4),
                                   New Point(-7 * pw / 18 - 2, h + 4)})
            gr.DrawPolygon(pen, New Point() {
                    New Point(-w, -7 * ph / 18),
                    New Point(-w - 2, -7 * ph / 18 + 2),
                    New Point(-w - 2, -7 * ph / 18 + 2 + ph / 9),
                    New Point(-w, -7 * ph / 18 + ph / 9)})
            gr.FillPolygon(Brushes.SlateGray, New Point() {
                    New Point(5 * pw / 18 - 1, h + 2),
                    New Point(7 * pw / 18 - 1, h + 2),
                    New Point(7 * pw / 18 - 2, h + 4),
                    New Point(5 * pw / 18 - 2, h + 4)})
            gr.DrawPolygon(pen, New Point() {
                    New Point(-w, 5 * ph / 18),
                    New Point(-w - 2, 5 * ph / 18 + 2),
                    New Point(-w - 2, 5 * ph / 18 + 2 + ph / 9),
                    New Point(-w, 5 * ph / 18 + ph / 9)})
            ' These light gray rectangles, offset by (−2, +2) or (−2, +4), are drawn last and form
            ' the visible outer face of each strip.
            gr.FillRectangle(Brushes.LightGray, w - 2, 5 * ph / 18 + 2, pw, ph / 9)
            gr.FillRectangle(Brushes.LightGray, w - 2, -7 * ph / 18 + 2, pw, ph / 9)
            gr.FillRectangle(Brushes.LightGray, -7 * pw / 18 - 2, h + 4, pw / 9, ph)
            gr.FillRectangle(Brushes.LightGray, 5 * pw / 18 - 2, h + 4, pw / 9, ph)
        End If

        'Dimensione step orizzontali [cm]
        FiberDimensionLineH.SetPoints(w - 5, ph / 3 + 2, w - 5, -ph / 3 + 2)
        FiberDimensionLineH.Draw(gr, pen_dim, 0, 0)
        gr.DrawString(UtilBase.FormatStd(step_h, 2, False, False) & " cm", textFont, Brushes.Black, w - 5, 0, BaseMain.sfCenter)
        'Dimensione step verticali[cm]
        FiberDimensionLineV.SetPoints(-pw / 3 - 2, -h + 7, pw / 3 - 2, -h + 7)
        FiberDimensionLineV.Draw(gr, pen_dim, 0, 0)
        gr.DrawString(UtilBase.FormatStd(step_v, 2, False, False) & " cm", textFont, Brushes.Black, 0, -h + 5, BaseMain.sfCenter)
        ' Releases only the objects created in this call; the stock gray pen and the shared pen
        ' field are not passed.
        DisposeAll(textFont, brick, carbon, vetro, forWidt, forHeig, myPen1, myPenFiber1)

    End Sub
    'texture to be sent in the CAM section
    Public Sub drawT(gr As Graphics, pb As PictureBox, pbT As PictureBox, CAMDimensionLineV As SectionShapeDimensionLine, CAMDimensionLineH As SectionShapeDimensionLine, CAMDimensionLineD As SectionShapeDimensionLine, IsFiber As Boolean)

        Dim pw As Single, ph As Single
        Dim w As Single, h As Single
        Dim i As Integer
        Dim brick As New HatchBrush(HatchStyle.HorizontalBrick, Color.LightGray, Color.DarkOrange)
        Dim forWidt As New HatchBrush(HatchStyle.DarkHorizontal, Color.Transparent, Color.Black)
        gr.Clear(Color.White)
        gr.ResetTransform()
        gr.TranslateTransform(pbT.Width / 2, pbT.Height / 2)
        Dim sc As Single = UtilBase.Min(pb.Width / 100.0F * 0.9F, pb.Height / 100.0F * 0.9F)
        gr.ScaleTransform(sc, sc)

        pw = pbT.Width / 5.0F
        ph = pbT.Height / 6.0F
        w = -pbT.Width / 20.0F
        h = -pbT.Height / 12.0F

        If IsFiber = True Then
            ' The slate backing is 0.75·pw wide and starts pw/8 left of the wall. The brick drawn
            ' over it is pw/2 wide, so a pw/8 slate layer shows on each face.
            gr.FillRectangle(Brushes.SlateGray, w - pw / 2 * 0.25F, h, 1.5F * pw / 2, ph)
            gr.FillRectangle(brick, w, h, pw / 2, ph)
            ' Each grid step inside the wall gets a dot on both faces, at x = w − 0.075·pw and w +
            ' 0.55·pw. This uses the same StepGrid bounds as the lines in draw.
            For i = -Int(ph / StepGrid / 2) To Int(ph / StepGrid / 2)
                If StepGrid * i > -ph / 2 + 1 And StepGrid * i < ph / 2 - 1 Then
                    gr.FillEllipse(Brushes.Black, w - pw / 2 * 0.15F, StepGrid * i, 1, 1)
                    gr.FillEllipse(Brushes.Black, w + pw / 2 * 1.1F, StepGrid * i, 1, 1)
                End If
            Next
        Else
            ' For strips, the two lines lie pw/16 outside each wall face, since −w equals the
            ' right face at w + pw/2. The slate bands sit at the strip heights 5ph/18 + 2 and
            ' −7ph/18 + 2. The brick is filled last so it covers the middle of the bands.
            gr.DrawLine(Pens.Black, w - pw / 16, ph / 2 + 2, w - pw / 16, -ph / 2 - 2)
            gr.DrawLine(Pens.Black, -w + pw / 16, ph / 2 + 2, -w + pw / 16, -ph / 2 - 2)
            gr.FillRectangle(Brushes.LightGray, w - pw / 2 * 0.25F, h, 1.5F * pw / 2, ph)
            gr.FillRectangle(Brushes.SlateGray, w - pw / 2 * 0.25F, 5 * ph / 18 + 2, 1.5F * pw / 2, ph / 9)
            gr.FillRectangle(Brushes.SlateGray, w - pw / 2 * 0.25F, -7 * ph / 18 + 2, 1.5F * pw / 2, ph / 9)
            gr.FillRectangle(forWidt, w - pw / 12, 5 * ph / 18 + 2, 1.5F * pw / 40, ph / 9)
            gr.FillRectangle(forWidt, w - pw / 12, -7 * ph / 18 + 2, 1.5F * pw / 40, ph / 9)
            gr.FillRectangle(forWidt, -w + pw / 20, 5 * ph / 18 + 2, 1.5F * pw / 50, ph / 9)
            gr.FillRectangle(forWidt, -w + pw / 20, -7 * ph / 18 + 2, 1.5F * pw / 50, ph / 9)
            gr.FillRectangle(brick, w, h, pw / 2, ph)
        End If
        DisposeAll(brick, forWidt)

    End Sub
    ''' <summary>
    ''' Disposes each argument in turn and skips any that are Nothing. Only objects the caller
    ''' created belong here; stock Pens and Brushes must not be passed.
    ''' </summary>
    Private Shared Sub DisposeAll(ParamArray items() As IDisposable)
        For Each d As IDisposable In items
            If d IsNot Nothing Then d.Dispose()
        Next
    End Sub
    ''' <summary>
    ''' The parameter hides the FiberType field, so the name is for the value passed in, not the
    ''' stored one. Carbon returns a fixed literal, the other members use dictionary texts, and
    ''' numbers outside the enum take the Else text.
    ''' </summary>
    Public Function MaterialName(FiberType As FiberTypeEnum) As String
        Select Case FiberType
            Case FiberTypeEnum.Aramidic
                MaterialName = Language.GetFromDictionary("FibersTemplate", "FibersTemplate_Msg002")
            Case FiberTypeEnum.Carbon
                MaterialName = "Carbonio"
            Case FiberTypeEnum.Glas
                MaterialName = Language.GetFromDictionary("FibersTemplate", "FibersTemplate_Msg003")
            Case FiberTypeEnum.Steel
                MaterialName = Language.GetFromDictionary("FibersTemplate", "FibersTemplate_Msg004")
            Case FiberTypeEnum.User
                MaterialName = Language.GetFromDictionary("FibersTemplate", "FibersTemplate_Msg005")
            Case Else
                MaterialName = Language.GetFromDictionary("FibersTemplate", "FibersTemplate_Msg006")
        End Select

    End Function

    ''' <summary>
    ''' Returns text for the four plaster and grid types. For the two Trefoli members no Case
    ''' matches, so the function returns Nothing.
    ''' </summary>
    Public Function FBNET_GetTipoIntervento() As String
        Select Case TipoDiIntervento
            Case FBNET_TIPO_DI_INTERVENTO.IntonacoArmatoSuDueFacce
                FBNET_GetTipoIntervento = "Ristruttura su due facce"
            Case FBNET_TIPO_DI_INTERVENTO.IntonacoArmatoSuUnaFaccia
                FBNET_GetTipoIntervento = "Ristruttura su una faccia"
            Case FBNET_TIPO_DI_INTERVENTO.ReticolaPLUS
                FBNET_GetTipoIntervento = "Reticola PLUS"
            Case FBNET_TIPO_DI_INTERVENTO.ReticolaTWIN
                FBNET_GetTipoIntervento = "Reticola TWIN"
        End Select
    End Function
    ''' <summary>
    ''' Returns short text for the five listed wall types; any other value matches no Case and
    ''' returns Nothing.
    ''' </summary>
    Public Function FBNET_GetTipoSemplificato() As String
        Select Case TipoSemplificato
            Case TipoMuroDalterenEnum.MuroSottostante
                FBNET_GetTipoSemplificato = "Muro sottostante"
            Case TipoMuroDalterenEnum.SaccoCiottoliondulati
                FBNET_GetTipoSemplificato = "Ciottoli"
            Case TipoMuroDalterenEnum.SaccoMattonipieni
                FBNET_GetTipoSemplificato = "Mattoni"
            Case TipoMuroDalterenEnum.SaccoPietra
                FBNET_GetTipoSemplificato = "Pietra"
            Case TipoMuroDalterenEnum.SaccoMurariosconnesso
                FBNET_GetTipoSemplificato = "Sacco"
        End Select
    End Function
    ''' <summary>
    ''' Only NonPassante gives its own text; every other stored value, including out-of-range
    ''' numbers, reads as passing.
    ''' </summary>
    Public Function FBNET_GetTipoConnettori() As String

        If TipoDiConnettori = FBNET_Trefoli_Tipo.NonPassante Then
            FBNET_GetTipoConnettori = "Non passante"
        Else
            FBNET_GetTipoConnettori = "Passante"
        End If
    End Function

    ''' <summary>
    ''' True when the model reports GetOneOfUs or the user serial number equals one of four fixed
    ''' values. OrElse stops at the first True.
    ''' </summary>
    Public Shared Function ArmoxDeveloper(m As Model) As Boolean
        Return m.GetOneOfUs() OrElse (m.GetUserSerialNo = "001242") OrElse (m.GetUserSerialNo = "001243") OrElse (m.GetUserSerialNo = "001319") OrElse (m.GetUserSerialNo = "001260")
    End Function
    ''' <summary>
    ''' Grants the add-on when the user information flag is set or ArmoxDeveloper holds. OrElse
    ''' skips the developer check when the flag is already True.
    ''' </summary>
    Public Shared Function ArmoXAddOn(m As Model) As Boolean
        Return (m.UserInfo.ArmoXAddOn OrElse ArmoxDeveloper(m))
    End Function

    ''' <summary>
    ''' Returns k_b × 0.0023 / ConfidenceFactor × √((fc + 0.8) × fct / 0.7), where k_b comes from
    ''' the bonded length L·n over the length of fiber line i. For example, with fc = 20, fct = 1.4,
    ''' ConfidenceFactor 1 and k_b = 1.183, the root is √41.6 ≈ 6.45 and the result is about 0.0176.
    ''' The section material must be a ConcreteMaterial and fiber set i a SectionShapeFiberLine, or
    ''' the CType casts fail.
    ''' </summary>
    Public Shared Function Compute_Gamma_Fd(p As Section, i As Integer, L As Single, n As Single) As Single
        ' MPa
        Dim l_F As Single = L * n
        Dim b_F As Single = CType(p.FiberSets.SectionShapeFiberSetCollection(i), SectionShapeFiberLine).GetLength
        ' The length ratio is floored at 0.25 before use, and k_b is floored at 1. A ratio of 0.25
        ' gives √(1.75/1.25) ≈ 1.183. A ratio of 1 gives √0.5 ≈ 0.71, which is raised to 1.
        Dim k_b As Single = Math.Max(Math.Sqrt((2.0 - Math.Max(0.25, l_F / b_F)) / (1 + Math.Max(0.25, l_F / b_F))), 1.0)
        Dim eps_bd As Single = 0.0023
        Dim ifc As Double = CType(p.Material, ConcreteMaterial).fc + 0.8
        Dim ifct As Double = CType(p.Material, ConcreteMaterial).fct / 0.7
        Return k_b * eps_bd / CType(p.Material, ConcreteMaterial).ConfidenceFactor * Math.Sqrt(ifc * ifct)
    End Function

    ''' <summary>
    ''' Ef comes from the section's FiberTemplate.E, not from the strip modulus. The result is
    ''' (1/1.25) / (80·Gamma_Fd) × √(π²·Ef·tf·Gamma_Fd/2), with a floor of 20. For example, Ef =
    ''' 28000, tf = 1 and Gamma_Fd = 0.02 give 0.5 × √2763.5 ≈ 26.3. Smaller products stop at 20.
    ''' </summary>
    Public Shared Function Compute_l_ed(p As Section, i As Integer, Gamma_Fd As Single, _tf As Single) As Single
        Dim IC_Gamma_fm As Single = 1.25
        Dim Ef As Single = p.FiberTemplate.E
        Dim tf As Single = _tf
        Dim F_Fed_max As Single = 2 * Gamma_Fd / 0.025
        Return Math.Max(1 / IC_Gamma_fm / F_Fed_max * (Math.Sqrt(Math.PI ^ 2 * Ef * tf * Gamma_Fd / 2)), 20)
    End Function

    ''' <summary>
    ''' Returns √(2·Ef·Gamma_Fd/tf) / 1.5. For example, Ef = 28000, Gamma_Fd = 0.02 and tf = 1 give
    ''' √1120 ≈ 33.5, so the result is about 22.3. A tf of zero divides by zero.
    ''' </summary>
    Public Shared Function Compute_f_fdd(Ef As Single, Gamma_Fd As Single, tf As Single) As Single
        Dim IC_Gamma_Rd As Single = 1.5
        Return 1 / IC_Gamma_Rd * Math.Sqrt(2 * Ef * Gamma_Fd / tf)
    End Function

    ''' <summary>
    ''' Reduces the strength only when the available length l_b is shorter than l_ed, multiplying by
    ''' r·(2 − r) with r = l_b / l_ed. For example, f_fdd = 22.3 with r = 0.5 gives 22.3 × 0.75 ≈
    ''' 16.7. At r = 1 the factor is exactly 1, so the two branches meet without a jump.
    ''' </summary>
    Public Shared Function Compute_f_fdd_rid(p As Section, f_fdd As Single, l_ed As Single, l_b As Single) As Single
        If l_ed > l_b Then
            Compute_f_fdd_rid = f_fdd * l_b / l_ed * (2 - l_b / l_ed)
        Else
            Compute_f_fdd_rid = f_fdd
        End If
    End Function

End Class
