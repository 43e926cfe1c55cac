' Holds the mechanical, code-compliance and display data of one masonry material and turns it into
' the three SimpleMaterial objects (bending, shearing, sliding) that the model's finite-element
' analysis reads. Base values come from a regulation's typology table through SetFrom.
' UpdateCorrectiveCoefficients scales them by corrective factors, and UpdateComputingValues
' divides them by the confidence factor to give E, G, fm, tau0 and, for EU, fmt.
' SetComputationalValues or one of the reinforcement methods then fills the directional underscore
' fields that GenerateMaterials reads, so one of them must run first. Serialize and inSerialize
' keep every field as a tagged value in a binary record, and inSerialize also remaps data saved
' against older ITA18 tables and warns the user.
Imports System.IO
Imports dxi
Imports BaseLyr
Imports BaseLyr.FileUtilities
Imports Microsoft.DirectX.Direct3D

''' <summary>
''' Derived and stored values live side by side. After changing base values, reinforcements or
''' knowledge level, call ApplyCC (UpdateCorrectiveCoefficients, then UpdateComputingValues) so that
''' E, G, fm and tau0 follow.
''' </summary>
Public Class MasonryMaterial
    Inherits PastableFormat


    ''' <summary>
    ''' The constructor sets ErrorState to None, and no method of this class assigns any other
    ''' value.
    ''' </summary>
    Public Enum MasonryErrorState As Integer
        None = 0
        InvalidCompressiveStrength = 1
    End Enum

    ''' <summary>
    ''' Selects the shear yield rule. GenerateMaterials sends fi = mu and b = 1 for MohrCoulomb, and
    ''' fi = -1 with the field b otherwise. ShearLimite switches its formula on this value. The
    ''' constructor picks TurnsekCacovic.
    ''' </summary>
    Public Enum YieldingCriteria As Integer
        MohrCoulomb = 0
        TurnsekCacovic = 1
    End Enum

    ''' <summary>
    ''' Persisted as an integer. GenerateMaterials always writes the Takeda value (2) as the bending
    ''' unloadt property, and the Unload field itself is only defaulted, stored and copied here.
    ''' </summary>
    Public Enum UnloadEnum As Integer
        Iniziale = 0
        Origine = 1
        Takeda = 2
    End Enum

    ''' <summary>
    ''' SetImageForNewMaterial chooses a picture only for values 0 to 6; for any other value the
    ''' current image is kept. The value is stored as an integer, so existing numbers must not
    ''' change.
    ''' </summary>
    Public Enum ElementTypeEnum As Integer
        LaterizioPieno = 0
        LaterizioSemipieno = 1
        LaterizioForato = 2
        CalcestruzzoPieno = 3
        CalcestruzzoSemipieno = 4
        CalcestruzzoForato = 5
        Lapideo = 6
        ' Names the report (012) reads; nothing in this part sets them.
        Laterizio = 7
        Cemento = 8
        CaSi = 9
        MalteAlleggerite = 10
        GettoCls = 11
        Generico = 12
    End Enum

    Public Enum ElementCategoryEnum As Integer
        I = 0
        II = 1
    End Enum

    Public Enum ExecutionClassEnum As Integer
        First = 0
        Second = 1
        third = 2
        fourth = 3
        fifth = 4
    End Enum

    Enum MortarTypeEnum As Integer
        Ordinary = 0
        Slim = 1
        Light = 2
    End Enum

    'Binary File codes
    Private Const BFILE_REGULATION As Byte = 10
    Private Const BFILE_TYPOLOGY As Byte = 11
    Private Const BFILE_ELASTIC As Byte = 12
    Private Const BFILE_E As Byte = 13
    Private Const BFILE_G As Byte = 14
    Private Const BFILE_FM As Byte = 15
    Private Const BFILE_TAU0 As Byte = 16
    Private Const BFILE_W As Byte = 17
    Private Const BFILE_BENDING As Byte = 18
    Private Const BFILE_SHEARING As Byte = 19
    Private Const BFILE_SLIDING As Byte = 20
    Private Const BFILE_INTERFACERUPTURET As Byte = 21
    Private Const BFILE_ALLOWADVANCED As Byte = 22
    Private Const BFILE_FMT As Byte = 23
    Private Const BFILE_MU As Byte = 24
    Private Const BFILE_GAMMAU As Byte = 25

    Private Const BFILE_KNOWLEDGELEVEL As Byte = 26
    Private Const BFILE_CONFIDENCEFACTOR As Byte = 27
    Private Const BFILE_USERVALUES As Byte = 28
    Private Const BFILE_CC_AUTOMATIC As Byte = 29
    Private Const BFILE_CC_MALTABUONA As Byte = 30
    Private Const BFILE_CC_RICORSILISTATURE As Byte = 31
    Private Const BFILE_CC_CONNESSIONITRASVERSALI As Byte = 32
    Private Const BFILE_CC_INIEZIONIDIMALTA As Byte = 33
    Private Const BFILE_CC_INTONACOARMATO As Byte = 34
    Private Const BFILE_CC_E As Byte = 35
    Private Const BFILE_CC_G As Byte = 36
    Private Const BFILE_CC_fm As Byte = 37
    Private Const BFILE_CC_tau0 As Byte = 38
    Private Const BFILE_E_BASE As Byte = 39
    Private Const BFILE_G_BASE As Byte = 40
    Private Const BFILE_FM_BASE As Byte = 41
    Private Const BFILE_TAU0_BASE As Byte = 42

    Private Const BFILE_FLEX_LINEAR As Byte = 43
    Private Const BFILE_DIAG_LINEAR As Byte = 44

    Private Const BFILE_SLID_ENABLED_X As Byte = 45
    Private Const BFILE_SLID_C_X As Byte = 46
    Private Const BFILE_SLID_MU_X As Byte = 47
    Private Const BFILE_SHOWMINWARN As Byte = 48

    Private Const BFILE_CC_GIUNTISOTTILI As Byte = 49
    Private Const BFILE_CC_NUCLEOSCADENTE As Byte = 50
    Private Const BFILE_NEWMATERIAL As Byte = 51
    Private Const BFILE_ELEMENTTYPE As Byte = 52
    Private Const BFILE_ELEMENTCATEGORY As Byte = 53
    Private Const BFILE_FBK As Byte = 54
    Private Const BFILE_FBKORTHO As Byte = 55
    Private Const BFILE_MORTARCLASS As Byte = 56
    Private Const BFILE_MORTARDECLARED As Byte = 57
    Private Const BFILE_MORTARCOMPOSITIONSPEC As Byte = 58
    Private Const BFILE_MORTARCOMPOSITION As Byte = 59
    Private Const BFILE_EXECUTIONCLASS As Byte = 60
    Private Const BFILE_GAMMARD As Byte = 61
    Private Const BFILE_GAMMAM As Byte = 62
    Private Const BFILE_USERTEXTURE As Byte = 63
    Private Const BFILE_REINFORCES As Byte = 64
    Private Const BFILE_NEWM_SUGGESTEDVALUES As Byte = 65
    Private Const BFILE_BRADETIX As Byte = 66
    Private Const BFILE_NULLTRACTION As Byte = 67
    Private Const BFILE_YIELDINGCRITERION As Byte = 68
    Private Const BFILE_INTERFACEDUCTILITYT As Byte = 69
    Private Const BFILE_INTERFACERUPTUREC As Byte = 70
    Private Const BFILE_INTERFACEDUCTILITYC As Byte = 71
    Private Const BFILE_KINEMATICDECAY As Byte = 72
    Private Const BFILE_CYCLICDECAY As Byte = 73
    Private Const BFILE_A As Byte = 74
    Private Const BFILE_ALPHA As Byte = 75
    Private Const BFILE_GAMMA As Byte = 76
    Private Const BFILE_UNLOAD As Byte = 77
    Private Const BFILE_BETA As Byte = 78
    Private Const BFILE_SLID_ENABLED_Y As Byte = 79
    Private Const BFILE_SLID_C_Y As Byte = 80
    Private Const BFILE_SLID_MU_Y As Byte = 81
    Private Const BFILE_ISOTROPIC_SLID As Byte = 82
    Private Const BFILE_GROUP As Byte = 83
    Private Const BFILE_MORTARTYPE As Byte = 84
    Private Const BFILE_VERTICALFULL As Byte = 85

    Private Const BFILE_K As Byte = 86
    Private Const BFILE_CUSTOMIZED_K As Byte = 87

    Private Const BFILE_JOINTINTERRUPTED As Byte = 88
    Private Const BFILE_ISJOINTINTERRUPTED As Byte = 89

    Private Const BFILE_FVK0 As Byte = 90
    Private Const BFILE_CUSTOMIZED_FVK0 As Byte = 91

    Private Const BFILE_FXK1 As Byte = 92
    Private Const BFILE_CUSTOMIZED_FXK1 As Byte = 93

    Private Const BFILE_CUSTOMIZED_FC As Byte = 94

    Private Const BFILE_DESCRIPTION As Byte = 95

    Private Const BFILE_RHO As Byte = 96

    Private Const BFILE_REDUCT80_K As Byte = 97

    Private Const BFILE_B As Byte = 98

    Private Const BFILE_Ever As Byte = 99
    Private Const BFILE_Eor As Byte = 100

    Private Const BFILE_fmVer As Byte = 101
    Private Const BFILE_fmtVer As Byte = 102
    Private Const BFILE_fmOr As Byte = 103
    Private Const BFILE_fmtOr As Byte = 104

    Private Const BFILE_REGULAR As Byte = 105

    Private Const BFILE_fi_inf As Byte = 106

    Private Const BFILE_limit_rotation As Byte = 107

    Private Const BFILE_flex_Incr_c As Byte = 108
    Private Const BFILE_flex_Incr_t As Byte = 109

    Private Const BFILE_incrV_limit As Byte = 110

    ''' <summary>
    ''' Supplies the typology tables, reinforcement list and confidence factors. SetFrom assigns it,
    ''' and inSerialize replaces it with the model's current regulation. It must already be set when
    ''' inSerialize starts, because CC is rebuilt from its Reinforces.
    ''' </summary>
    Public Regulation As Regulation
    ''' <summary>
    ''' Backing field. Assign through the Typology property so that the texture gets loaded.
    ''' </summary>
    Private Typology_ As MasonryTypology
    ''' <summary>
    ''' Working values. When the material is automatic (NewMaterial, AllowAdvanced and UserValues
    ''' all false), UpdateComputingValues recomputes them from the _base fields. Otherwise they keep
    ''' whatever was set, loaded or copied.
    ''' </summary>
    Public E As Single
    Public G As Single
    Public fm As Single
    Public tau0 As Single
    ''' <summary>
    ''' Copied from the typology by SetFrom. GenerateMaterials passes it as the bending w and,
    ''' divided by 980.7, as its mass. SetArmoxProperties replaces it with a thickness-weighted mix.
    ''' </summary>
    Public w As Single

    ''' <summary>
    ''' Values picked from the typology table by SetFrom according to regulation and knowledge
    ''' level. Nothing in this class scales these fields themselves.
    ''' </summary>
    Public E_base As Single
    Public G_base As Single
    Public fm_base As Single
    Public tau0_base As Single

    ''' <summary>
    ''' When set, SetTraction gives fmt 0.00001 instead of 0.005, unless AllowAdvanced is set.
    ''' </summary>
    Public NullTraction As Boolean

    ''' <summary>
    ''' Marks values entered directly. SetTraction and UpdateComputingValues then leave fmt, E, G,
    ''' fm and tau0 untouched, and inSerialize exits before any conversion or warning.
    ''' </summary>
    Public AllowAdvanced As Boolean

    ''' <summary>
    ''' Each flag makes GenerateMaterials build a plain linear-elastic material (bending or shearing
    ''' respectively) that keeps only moduli and w.
    ''' </summary>
    Public flex_linear As Boolean
    Public diag_linear As Boolean


    Public fmt As Single
    Public mu As Single
    Public gamma_u As Single

    ''' <summary>
    ''' Per-direction sliding. Index 0 of the sliding material uses the plain fields and index 1 the
    ''' _y fields. A disabled direction gets cohesion -1 and friction 0. The constructor starts both
    ''' cohesions equal to fmt.
    ''' </summary>
    Public sliding_enabled As Boolean
    Public sliding_enabled_y As Boolean
    Public sliding_c As Single
    Public sliding_c_y As Single
    Public sliding_mu As Single
    Public sliding_mu_y As Single
    Public Isotropic_sliding As Boolean
    ''' <summary>
    ''' With a rupture flag off, GenerateMaterials gives the matching bending ultimate strain as
    ''' ±Ur_max. With it on, the ductility factor enters EpsilonR_Traction or EpsilonR_Compression.
    ''' </summary>
    Public InterfaceRuptureTraction As Boolean
    Public InterfaceDuctilityTraction As Single
    Public InterfaceRuptureCompression As Boolean
    Public InterfaceDuctilityCompression As Single

    Public limit_rotation As Single

    Public ShowMinWarning As Boolean

    Public KinematicDecay As Boolean
    Public CyclicDecay As Boolean
    ''' <summary>
    ''' a, alpha, gamma and incrV_limit fill Damage slots 0 to 3 of the Coulomb shearing material.
    ''' The constructor sets a, alpha and gamma to -1. SetArmoxProperties may overwrite a and
    ''' incrV_limit.
    ''' </summary>
    Public a As Single

    Public incrV_limit As Boolean

    Public alpha As Single
    Public gamma As Single
    Public Unload As UnloadEnum
    Public beta As Single

    ''' <summary>
    ''' Sent as hc and ht of the elasto-plastic bending material. They default to 1e-7, and
    ''' SetArmoxProperties replaces them.
    ''' </summary>
    Public flex_Incr_c As Single
    Public flex_Incr_t As Single

    ''' <summary>
    ''' Picture and scale for new materials; LoadTexture turns them into Texture.
    ''' SetImageForNewMaterial and SetForBradetixMaterial fill them.
    ''' </summary>
    Public Image As Image
    Public ImageW As Single
    Public ImageH As Single

    ''' <summary>
    ''' Built for a user texture or a new-material image. A typology-based material uses
    ''' Typology.Texture instead.
    ''' </summary>
    Public Texture As TextureWithScale
    Public UserTexture As TextureRef
    Public txWidth As Single
    Public txHeight As Single

    Public Const TractionCompression = 25.0F

    Public YieldingCriterion As YieldingCriteria
    ''' <summary>
    ''' Under ITA18, values 1 to 3 drive SetFrom; any other value leaves the base fields unchanged
    ''' there. The value is also passed to Regulation.GetConfidenceFactor.
    ''' </summary>
    Public KnowledgeLevel As Integer
    Public ConfidenceFactor As Single
    Public Customized_FC As Boolean = False

    ''' <summary>
    ''' CCAutomatic lets UpdateCorrectiveCoefficients rebuild the four CC factors from the applied
    ''' reinforcements. When UserValues is set, the factors stay at 1, and UpdateComputingValues
    ''' does no recomputation whether or not AllowAdvanced is set.
    ''' </summary>
    Public CCAutomatic As Boolean
    Public UserValues As Boolean
    ''' <summary>
    ''' Multiplicative factors, where 1 means no correction. CC holds one OverridingReinforce per
    ''' regulation reinforcement in the regulation's order. Serialize, inSerialize and CopyFrom
    ''' match entries purely by that position.
    ''' </summary>
    Public CC_E As Single
    Public CC_G As Single
    Public CC_fm As Single
    Public CC_tau0 As Single
    Public CC As OverridingReinforceCollection
    Public Bradetix As BradetixTypology

    Public WrittenInDataFile As Boolean
    ''' <summary>
    ''' Divisor in the TurnsekCacovic shear limit and the b property of the Coulomb shearing
    ''' material. It defaults to 1.5, and SetArmoxProperties overwrites it for CLT fibers.
    ''' </summary>
    Public b As Single

    ''' <summary>
    ''' Set for materials defined by element and mortar data rather than by a typology. For such
    ''' materials UpdateComputingValues does nothing, GetSummary returns an empty string, and
    ''' textures come from the element-type picture. The constructor sets it when the model is not
    ''' an existing building.
    ''' </summary>
    Public NewMaterial As Boolean
    Public ElementType As ElementTypeEnum
    Public ElementCategory As ElementCategoryEnum
    Public fbk As Single
    Public fbkOrtho As Single
    Public MortarCompositionSpec As Boolean
    Public MortarClass As Integer
    Public MortarDeclaredStrength As Single
    Public MortarComposition As Integer
    Public ExecutionClass As ExecutionClassEnum
    Public GammaM As Single
    Public GammaRd As Single
    Public NewMUseSuggestedValues As Boolean

    Public Group As Integer = 1
    Public MortarType As MortarTypeEnum = MortarTypeEnum.Ordinary

    Public VerticalFull As Boolean = True

    Public K As Single = 0

    Public Customized_K As Boolean = False

    ''' <summary>
    ''' Kept as a fraction; inSerialize divides any stored value above 1 by 100.
    ''' </summary>
    Public JointInterrupted As Single = 1.0
    Public IsJointInterrupted As Boolean = False

    Public fvk0 As Single = 0
    Public Customized_fvk0 As Boolean = False

    ''' <summary>
    ''' Under the EU regulation, UpdateComputingValues sets fmt to this value divided by the
    ''' confidence factor: 0.005 / 1.25 gives 0.004.
    ''' </summary>
    Public fxk1 As Single = 0.005
    Public Customized_fxk1 As Boolean = False

    Public Description As String = lang3dm.Language.GetFromDictionary("MasonryMaterial", "MasonryMaterial_Msg001")
    Public rho As Single = 0.000006

    Public Reduct80_K As Single = 1.0

    Public fi_inf As Single = 0

    '----------------------VARIABILI AUSILIARIE---------------------
    Public _Ever, _Eor As Single
    ''' <summary>
    ''' Directional values read by GenerateMaterials, with Or feeding index 0 and Ver feeding index
    ''' 1. They are persisted but not copied by CopyFrom, and UpdateComputingValues does not refresh
    ''' them.
    ''' </summary>
    Public _fmVer, _fmtVer, _fmOr, _fmtOr As Single

    ''' <summary>
    ''' All three are rebuilt on every GenerateMaterials call and cleared when a file carries the
    ''' bending, shearing or sliding tags.
    ''' </summary>
    Public Shearing As SimpleMaterial 'materiale equivalente Taglio del modello FEM
    Public Bending As SimpleMaterial 'materiale equivalente Bending del modello FEM
    Public Sliding As SimpleMaterial 'materiale dello slider del modello FEM

    Public ErrorState As MasonryErrorState

    Public Regular As Boolean = False

    ''' <summary>
    ''' Ultimate strain given to the bending material when interface rupture is off: -Ur_max in
    ''' compression and +Ur_max in traction.
    ''' </summary>
    Friend Const Ur_max As Double = 1.0E+15

    ''' <summary>
    ''' Building order matters. KnowledgeLevel must be set before SetFrom, which reads it. SetFrom
    ''' must run before CC is filled and before SetTraction and UpdateComputingValues, which rely on
    ''' Regulation and the base values.
    ''' </summary>
    Public Sub New(ByVal name_ As String, ByVal m As Model, Optional ByVal HideImageForMaterial As Boolean = False)
        MyBase.New(m)


        Name = name_
        Text1 = "" ' non mostro i Reinforces
        Text2 = ""
        If Text1 = "" Then Text1 = lang3dm.Language.GetFromDictionary("MasonryMaterial", "MasonryMaterial_Msg002")

        FormatType = formatType.MasonryMaterial
        ErrorState = MasonryErrorState.None

        ' Looks up the default typology by a localized name in the current regulation. If that
        ' name is absent, the first table entry is used, so the table must not be empty.
        Dim reg As Regulation = Model.Regulations.RegulationCollection(Model.CurrentRegulation)
        Dim mt As MasonryTypology = reg.MasonryTypologies.Find(lang3dm.Language.GetFromDictionary("MasonryMaterial", "MasonryMaterial_Msg003"))
        If mt Is Nothing Then
            mt = reg.MasonryTypologies.MasonryTypologyCollection(0)
        End If
        KnowledgeLevel = Model.DefaultKnowledgeLevel
        ' Regulation is still Nothing at this point because SetFrom assigns it a few lines below,
        ' so this yields ConfidenceFactor = 1.0. UpdateComputingValues asks the regulation again
        ' afterwards.
        UpdateConfidenceFactor()
        UserValues = False
        CCAutomatic = True
        SetFrom(reg, mt)
        ' One NotApplied entry per reinforcement of the regulation, in its order.
        CC = New OverridingReinforceCollection()
        For Each reinf As Reinforce In reg.Reinforces
            CC.Add(New OverridingReinforce(reinf, OverridingReinforce.ReinforceStateEnum.NotApplied))
        Next
        CC_E = 1.0
        CC_G = 1.0
        CC_fm = 1.0
        CC_tau0 = 1.0

        NullTraction = False
        YieldingCriterion = YieldingCriteria.TurnsekCacovic

        NewMaterial = Not Model.ExistingBuilding
        ElementType = ElementTypeEnum.LaterizioPieno
        ElementCategory = ElementCategoryEnum.I
        fbk = 1.0
        fbkOrtho = 1.0
        MortarClass = 0
        ExecutionClass = ExecutionClassEnum.First
        MortarCompositionSpec = False
        MortarComposition = 0
        MortarDeclaredStrength = 2.5
        GammaM = 1.0
        GammaRd = 1.2
        NewMUseSuggestedValues = True
        AllowAdvanced = False
        limit_rotation = 0.006


        ' AllowAdvanced and NullTraction are already false, so fmt becomes 0.005. The sliding
        ' cohesions below copy that value.
        SetTraction()
        mu = 0.3
        gamma_u = 0.004
        flex_linear = False
        diag_linear = False

        Isotropic_sliding = True
        sliding_enabled = False
        sliding_enabled_y = False
        InterfaceRuptureTraction = False
        InterfaceDuctilityTraction = 1.5
        InterfaceRuptureCompression = False
        InterfaceDuctilityCompression = 1.5

        sliding_c = fmt
        sliding_c_y = fmt
        sliding_mu = 0.3
        sliding_mu_y = 0.3

        KinematicDecay = False
        CyclicDecay = False
        a = -1
        incrV_limit = False

        alpha = -1
        gamma = -1
        Unload = UnloadEnum.Iniziale
        beta = 0

        b = 1.5

        ' For an existing-building material this derives E, G, fm and tau0 from the base values,
        ' with every CC factor 1 and UserValues false. For a new material it changes nothing, so
        ' those four keep their initial zeros.
        UpdateComputingValues()

        If (NewMaterial) Then
            If (HideImageForMaterial = False) Then
                SetImageForNewMaterial()
            End If
        End If

        Bradetix = Nothing

        flex_Incr_c = 0.0000001
        flex_Incr_t = 0.0000001


    End Sub


    ''' <summary>
    ''' Setting the typology also calls LoadTexture. For a typology-based material, LoadTexture
    ''' builds the texture once and caches it on the typology itself, using the DirectX device from
    ''' Model.UI.DXView.
    ''' </summary>
    Public Property Typology As MasonryTypology
        Get
            Return Typology_
        End Get
        Set(ByVal Value As MasonryTypology)
            Typology_ = Value
            LoadTexture()
        End Set
    End Property

    ''' <summary>
    ''' Non-ITA18 regulations take the minimum of each range and raise ShowMinWarning. Under ITA18
    ''' the knowledge level decides. Level 1 averages E and G (Emin 1000, Emax 1400 gives 1200) but
    ''' keeps the minimum fm and tau0. Level 2 averages all four. Level 3 takes the minimums and
    ''' raises the warning. w is copied in every case. Only base fields change, so callers follow
    ''' with UpdateComputingValues.
    ''' </summary>
    Public Sub SetFrom(ByVal reg As Regulation, ByVal mt As MasonryTypology)
        Regulation = reg
        Typology = mt
        If reg.Type() <> Regulation.RegulationType.ITA18 Then
            E_base = mt.Emin
            G_base = mt.Gmin
            fm_base = mt.fmmin
            tau0_base = mt.tau0min
            ShowMinWarning = True
        Else

            Select Case KnowledgeLevel
                Case 1
                    E_base = (mt.Emin + mt.Emax) / 2
                    G_base = (mt.Gmin + mt.Gmax) / 2
                    fm_base = mt.fmmin
                    tau0_base = mt.tau0min

                Case 2
                    E_base = (mt.Emin + mt.Emax) / 2
                    G_base = (mt.Gmin + mt.Gmax) / 2
                    fm_base = (mt.fmmin + mt.fmmax) / 2
                    tau0_base = (mt.tau0min + mt.tau0max) / 2

                Case 3
                    E_base = mt.Emin

                    G_base = mt.Gmin
                    fm_base = mt.fmmin
                    tau0_base = mt.tau0min
                    ShowMinWarning = True
            End Select
        End If
        w = mt.w
    End Sub

    ''' <summary>
    ''' Gives both directions the plain values, as for unreinforced masonry; the reinforcement
    ''' methods overwrite these fields instead. One of them must run before GenerateMaterials, which
    ''' reads only the underscore fields for bending.
    ''' </summary>
    Public Sub SetComputationalValues()
        'MURATURA
        _Ever = E
        _Eor = E
        _fmVer = fm
        _fmtVer = fmt
        _fmOr = fm
        _fmtOr = fmt
    End Sub

    ''' <summary>
    ''' Replaces Bending, Shearing and Sliding with new SimpleMaterial objects named from the
    ''' material name plus _b_, _sh_ or _sl_. In every material, property index 0 carries the first
    ''' direction and index 1 the second. Each generated object is flagged as generated and points
    ''' back to this material.
    ''' </summary>
    Public Sub GenerateMaterials()

        If flex_linear Then
            Bending = New SimpleMaterial(Model, 0, "_" & Name & "_b_", Model.MatTypeLinearElastic, Nothing)
            Bending.SetProp(_Eor, "Mod", 0)
            Bending.SetProp(_Ever, "Mod", 1)
            Bending.SetProp(w, "w")
        Else
            Bending = New SimpleMaterial(Model, 0, "_" & Name & "_b_", Model.MatTypeElastoPlastic, Nothing)
            Bending.SetProp(_Eor, "Mod", 0)
            Bending.SetProp(_Ever, "Mod", 1)
            ' Compression strengths are always sent negative whatever sign is stored: fm 2.0 or
            ' -2.0 both give Resc -2.0.
            Bending.SetProp(-Math.Abs(_fmOr), "Resc", 0)
            Bending.SetProp(-Math.Abs(_fmVer), "Resc", 1)
            Bending.SetProp(_fmtOr, "Rest", 0)
            Bending.SetProp(_fmtVer, "Rest", 1)


            If InterfaceRuptureCompression = False Then
                Bending.SetProp(-Ur_max, "urc", 0)
                Bending.SetProp(-Ur_max, "urc", 1)
            Else
                ' EpsilonR_Compression is negative by construction, matching the sign convention
                ' of -Ur_max.
                Bending.SetProp(EpsilonR_Compression(), "urc", 0)
                Bending.SetProp(EpsilonR_Compression(), "urc", 1)
            End If

            If InterfaceRuptureTraction = False Then
                Bending.SetProp(Ur_max, "urt", 0)
                Bending.SetProp(Ur_max, "urt", 1)
            Else
                Bending.SetProp(EpsilonR_Traction(), "urt", 0)
                Bending.SetProp(EpsilonR_Traction(), "urt", 1)
            End If

            Bending.SetProp(w, "w")
            ' Mass is w divided by 980.7: w = 0.000018 gives about 1.84e-8.
            Bending.SetProp(w / 980.7F, "mass")

            Bending.SetProp(1.0F, "unloadc")
            ' Compression unloading is fixed at 1.0, and traction unloading uses the Takeda enum
            ' value 2.
            Bending.SetProp(UnloadEnum.Takeda, "unloadt")

            Bending.SetProp(limit_rotation, "LimitRotation")
            Bending.SetProp(flex_Incr_c, "hc")
            Bending.SetProp(flex_Incr_t, "ht")

        End If

        If diag_linear Then
            Shearing = New SimpleMaterial(Model, 0, "_" & Name & "_sh_", Model.MatTypeLinearElastic, Nothing)
            Shearing.SetProp(G, "Mod", 0)
            Shearing.SetProp(G, "Mod", 1)
            Shearing.SetProp(0, "w")
        ElseIf (Model.Behaviour = _3DMCore.Model.BehaviourType.Quad3D) Then
            Shearing = New SimpleMaterial(Model, 0, "_" & Name & "_sh_", Model.MatTypeElastoPlastic, Nothing)
            Shearing.SetProp(G, "Mod", 0)
            Shearing.SetProp(G, "Mod", 1)
            Shearing.SetProp(-30 * tau0, "Resc", 0)
            Shearing.SetProp(-30 * tau0, "Resc", 1)
            Shearing.SetProp(tau0, "Rest", 0)
            Shearing.SetProp(tau0, "Rest", 1)
            Shearing.SetProp(-gamma_u, "urc", 0)
            Shearing.SetProp(-gamma_u, "urc", 1)
            Shearing.SetProp(+gamma_u, "urt", 0)
            Shearing.SetProp(+gamma_u, "urt", 1)
            Shearing.SetProp(0, "w")
            Shearing.SetProp(1.0F, "unloadc")
            Shearing.SetProp(1.0F, "unloadt")
        Else
            ' Otherwise a Coulomb spring is built. Cohesion is tau0, ultimate strain gr is
            ' gamma_u, and Unload comes from beta. Friction is mu under MohrCoulomb and -1 under
            ' TurnsekCacovic.
            Shearing = New SimpleMaterial(Model, 0, "_" & Name & "_sh_", Model.MatTypeCoulomb, Nothing)
            Shearing.SetProp(G, "Mod", 0)
            Shearing.SetProp(G, "Mod", 1)
            Shearing.SetProp(tau0, "c", 0)
            Shearing.SetProp(tau0, "c", 1)

            If YieldingCriterion = YieldingCriteria.MohrCoulomb Then
                Shearing.SetProp(mu, "fi", 0)
                Shearing.SetProp(mu, "fi", 1)
            Else
                Shearing.SetProp(-1, "fi", 0)
                Shearing.SetProp(-1, "fi", 1)
            End If

            Shearing.SetProp(gamma_u, "gr", 0)
            Shearing.SetProp(gamma_u, "gr", 1)
            Shearing.SetProp(beta, "Unload")

            ' Slot 3 encodes incrV_limit as 1 or 0.
            Shearing.SetProp(a, "Damage", 0)
            Shearing.SetProp(alpha, "Damage", 1)
            Shearing.SetProp(gamma, "Damage", 2)
            Shearing.SetProp(If(incrV_limit, 1, 0), "Damage", 3)
            Shearing.SetProp(0, "w")
            ' MohrCoulomb always sends b = 1, so the b field only matters for TurnsekCacovic.
            If YieldingCriterion = YieldingCriteria.MohrCoulomb Then
                Shearing.SetProp(1.0F, "b")
            Else
                Shearing.SetProp(b, "b")
            End If
        End If

        ' A Coulomb slider is built when either direction is enabled. A disabled direction gets
        ' cohesion -1 and friction 0, and gr is fixed at 1000 in both. With no direction enabled,
        ' a linear-elastic slider with modulus G is used.
        If sliding_enabled Or sliding_enabled_y Then
            Sliding = New SimpleMaterial(Model, 0, "_" & Name & "_sl_", Model.MatTypeCoulomb, Nothing)
            Sliding.SetProp(G, "Mod", 0)
            Sliding.SetProp(G, "Mod", 1)
            If sliding_enabled = True Then
                Sliding.SetProp(sliding_c, "c", 0)
                Sliding.SetProp(sliding_mu, "fi", 0)
            Else
                Sliding.SetProp(-1, "c", 0)
                Sliding.SetProp(0, "fi", 0)
            End If
            If sliding_enabled_y = True Then
                Sliding.SetProp(sliding_c_y, "c", 1)
                Sliding.SetProp(sliding_mu_y, "fi", 1)
            Else
                Sliding.SetProp(-1, "c", 1)
                Sliding.SetProp(0, "fi", 1)
            End If
            Sliding.SetProp(1000, "gr", 0)
            Sliding.SetProp(1000, "gr", 1)
            Sliding.SetProp(1.0F, "unload")
            Sliding.SetProp(0, "w")
        Else
            Sliding = New SimpleMaterial(Model, 0, "_" & Name & "_sl_", Model.MatTypeLinearElastic, Nothing)
            Sliding.SetProp(G, "Mod", 0)
            Sliding.SetProp(G, "Mod", 1)
            Sliding.SetProp(0, "w")
        End If

        Shearing.Generated = True
        Bending.Generated = True
        Sliding.Generated = True

        Shearing.GeneratedBy = CType(Me, Object)
        Bending.GeneratedBy = CType(Me, Object)
        Sliding.GeneratedBy = CType(Me, Object)

    End Sub

    ''' <summary>
    ''' The base record comes first. The typology, user texture and Bradetix tags are written only
    ''' when set, and BDataFileBracketClose ends the record.
    ''' </summary>
    Public Overrides Sub Serialize(ByVal nfile As FileStream)

        ' The base record is written first, because inSerialize lets the base class read its own
        ' part before this loop starts.
        MyBase.Serialize(nfile)

        If Regulation Is Nothing Then
            ' With no regulation, an empty name is written. The reader discards this name either
            ' way and takes the model's current regulation.
            BinaryWrite(nfile, BFILE_REGULATION, "")
        Else
            BinaryWrite(nfile, BFILE_REGULATION, Regulation.Name)
        End If

        BinaryWrite(nfile, BFILE_NEWMATERIAL, NewMaterial)

        ' With no typology, the tag is omitted and a reader keeps the typology it already had.
        If Typology IsNot Nothing Then BinaryWrite(nfile, BFILE_TYPOLOGY, Typology.Index)
        BinaryWrite(nfile, BFILE_E, E)
        BinaryWrite(nfile, BFILE_G, G)
        BinaryWrite(nfile, BFILE_FM, fm)
        BinaryWrite(nfile, BFILE_TAU0, tau0)
        BinaryWrite(nfile, BFILE_W, w)

        BinaryWrite(nfile, BFILE_INTERFACERUPTURET, InterfaceRuptureTraction)
        BinaryWrite(nfile, BFILE_INTERFACEDUCTILITYT, InterfaceDuctilityTraction)
        BinaryWrite(nfile, BFILE_INTERFACERUPTUREC, InterfaceRuptureCompression)
        BinaryWrite(nfile, BFILE_INTERFACEDUCTILITYC, InterfaceDuctilityCompression)
        BinaryWrite(nfile, BFILE_ALLOWADVANCED, AllowAdvanced)
        BinaryWrite(nfile, BFILE_NULLTRACTION, NullTraction)
        BinaryWrite(nfile, BFILE_FMT, fmt)
        BinaryWrite(nfile, BFILE_MU, mu)

        BinaryWrite(nfile, BFILE_GAMMAU, gamma_u)

        BinaryWrite(nfile, BFILE_KNOWLEDGELEVEL, KnowledgeLevel)
        BinaryWrite(nfile, BFILE_CONFIDENCEFACTOR, ConfidenceFactor)
        BinaryWrite(nfile, BFILE_USERVALUES, UserValues)
        BinaryWrite(nfile, BFILE_CC_AUTOMATIC, CCAutomatic)

        ' Writes the count, then one untagged integer per CC entry in CC order: 1 for Applied and
        ' 0 otherwise. inSerialize reads exactly that many integers after this tag.
        BinaryWrite(nfile, BFILE_REINFORCES, CC.Count)
        For ic As Integer = 0 To CC.Count - 1
            If CC.OverridingReinforceCollection(ic).ReinforceState = OverridingReinforce.ReinforceStateEnum.Applied Then
                BinaryWrite(nfile, 1)
            Else
                BinaryWrite(nfile, 0)
            End If
        Next

        BinaryWrite(nfile, BFILE_CC_E, CC_E)
        BinaryWrite(nfile, BFILE_CC_G, CC_G)
        BinaryWrite(nfile, BFILE_CC_fm, CC_fm)
        BinaryWrite(nfile, BFILE_CC_tau0, CC_tau0)
        BinaryWrite(nfile, BFILE_E_BASE, E_base)
        BinaryWrite(nfile, BFILE_G_BASE, G_base)
        BinaryWrite(nfile, BFILE_FM_BASE, fm_base)
        BinaryWrite(nfile, BFILE_TAU0_BASE, tau0_base)

        BinaryWrite(nfile, BFILE_FLEX_LINEAR, flex_linear)
        BinaryWrite(nfile, BFILE_DIAG_LINEAR, diag_linear)

        BinaryWrite(nfile, BFILE_SLID_ENABLED_X, sliding_enabled)
        BinaryWrite(nfile, BFILE_SLID_C_X, sliding_c)
        BinaryWrite(nfile, BFILE_SLID_MU_X, sliding_mu)
        BinaryWrite(nfile, BFILE_SLID_ENABLED_Y, sliding_enabled_y)
        BinaryWrite(nfile, BFILE_SLID_C_Y, sliding_c_y)
        BinaryWrite(nfile, BFILE_SLID_MU_Y, sliding_mu_y)
        BinaryWrite(nfile, BFILE_ISOTROPIC_SLID, Isotropic_sliding)
        BinaryWrite(nfile, BFILE_SHOWMINWARN, ShowMinWarning)

        BinaryWrite(nfile, BFILE_ELEMENTTYPE, ElementType)
        BinaryWrite(nfile, BFILE_ELEMENTCATEGORY, ElementCategory)
        BinaryWrite(nfile, BFILE_FBK, fbk)
        BinaryWrite(nfile, BFILE_FBKORTHO, fbkOrtho)
        BinaryWrite(nfile, BFILE_MORTARCLASS, MortarClass)
        BinaryWrite(nfile, BFILE_MORTARDECLARED, MortarDeclaredStrength)
        BinaryWrite(nfile, BFILE_MORTARCOMPOSITIONSPEC, MortarCompositionSpec)
        BinaryWrite(nfile, BFILE_MORTARCOMPOSITION, MortarComposition)
        BinaryWrite(nfile, BFILE_EXECUTIONCLASS, ExecutionClass)
        BinaryWrite(nfile, BFILE_GAMMARD, GammaRd)
        BinaryWrite(nfile, BFILE_GAMMAM, GammaM)
        BinaryWrite(nfile, BFILE_NEWM_SUGGESTEDVALUES, NewMUseSuggestedValues)
        If UserTexture IsNot Nothing Then BinaryWrite(nfile, BFILE_USERTEXTURE, UserTexture.Index)
        If Bradetix IsNot Nothing Then BinaryWrite(nfile, BFILE_BRADETIX, Bradetix.Index)
        BinaryWrite(nfile, BFILE_YIELDINGCRITERION, CInt(YieldingCriterion))
        BinaryWrite(nfile, BFILE_KINEMATICDECAY, KinematicDecay)
        BinaryWrite(nfile, BFILE_CYCLICDECAY, CyclicDecay)
        BinaryWrite(nfile, BFILE_A, a)
        BinaryWrite(nfile, BFILE_ALPHA, alpha)
        BinaryWrite(nfile, BFILE_GAMMA, gamma)
        BinaryWrite(nfile, BFILE_UNLOAD, CInt(Unload))
        BinaryWrite(nfile, BFILE_BETA, beta)
        BinaryWrite(nfile, BFILE_GROUP, Group)
        BinaryWrite(nfile, BFILE_MORTARTYPE, CInt(MortarType))
        BinaryWrite(nfile, BFILE_VERTICALFULL, VerticalFull)

        BinaryWrite(nfile, BFILE_K, K)
        BinaryWrite(nfile, BFILE_CUSTOMIZED_K, Customized_K)

        BinaryWrite(nfile, BFILE_JOINTINTERRUPTED, JointInterrupted)
        BinaryWrite(nfile, BFILE_ISJOINTINTERRUPTED, IsJointInterrupted)

        BinaryWrite(nfile, BFILE_FVK0, fvk0)
        BinaryWrite(nfile, BFILE_CUSTOMIZED_FVK0, Customized_fvk0)

        BinaryWrite(nfile, BFILE_FXK1, fxk1)
        BinaryWrite(nfile, BFILE_CUSTOMIZED_FXK1, Customized_fxk1)
        BinaryWrite(nfile, BFILE_CUSTOMIZED_FC, Customized_FC)
        BinaryWrite(nfile, BFILE_DESCRIPTION, Description)

        BinaryWrite(nfile, BFILE_RHO, rho)

        BinaryWrite(nfile, BFILE_REDUCT80_K, Reduct80_K)
        BinaryWrite(nfile, BFILE_B, b)

        BinaryWrite(nfile, BFILE_Ever, _Ever)
        BinaryWrite(nfile, BFILE_Eor, _Eor)

        BinaryWrite(nfile, BFILE_fmVer, _fmVer)
        BinaryWrite(nfile, BFILE_fmOr, _fmOr)

        BinaryWrite(nfile, BFILE_fmtVer, _fmtVer)
        BinaryWrite(nfile, BFILE_fmtOr, _fmtOr)

        BinaryWrite(nfile, BFILE_REGULAR, Regular)

        BinaryWrite(nfile, BFILE_fi_inf, fi_inf)
        BinaryWrite(nfile, BFILE_limit_rotation, limit_rotation)

        BinaryWrite(nfile, BFILE_flex_Incr_c, flex_Incr_c)
        BinaryWrite(nfile, BFILE_flex_Incr_t, flex_Incr_t)

        BinaryWrite(nfile, BFILE_incrV_limit, incrV_limit)

        BDataFileBracketClose(nfile)

    End Sub

    ''' <summary>
    ''' Reads tag/value pairs after the base record until the bracket-close code. Fields first get
    ''' loading defaults (knowledge level 1, UserValues on, manual coefficients, every reinforcement
    ''' NotApplied), so files without those tags keep them. Regulation must already be non-Nothing.
    ''' The function returns 0 on every path that finishes.
    ''' </summary>
    Public Overrides Function inSerialize(ByVal nfile As FileStream) As Byte
        ' tmp records that an older ITA18 file had applied reinforcements, all of which were
        ' cleared on load. tmp2 records that typology indices came from older ITA18 tables. Both
        ' trigger warnings after the loop.
        Dim tmp As Boolean
        Dim tmp2 As Boolean
        Dim code As Byte

        Dim itemp As Integer
        Dim itemp2 As Integer

        KnowledgeLevel = 1
        UserValues = True

        CCAutomatic = False
        CC = New OverridingReinforceCollection()

        For Each reinf As Reinforce In Regulation.Reinforces
            CC.Add(New OverridingReinforce(reinf, OverridingReinforce.ReinforceStateEnum.NotApplied))
        Next
        CC_E = 1
        CC_G = 1
        CC_fm = 1
        CC_tau0 = 1

        code = MyBase.inSerialize(nfile)

        Do While (code <> BDATAFILE_BRACKET_CLOSE)
            Select Case code
                Case BFILE_REGULATION
                    ' The stored name is skipped; the material always attaches to the model's
                    ' current regulation.
                    Regulation = Model.Regulations.RegulationCollection(Model.CurrentRegulation)
                    BinRead.GetString(nfile) 'va letto solo nella struttura modello
                Case BFILE_NEWMATERIAL
                    NewMaterial = BinRead.GetBoolean(nfile)

                Case BFILE_TYPOLOGY
                    itemp = BinRead.GetInteger(nfile)
                    If itemp >= 0 Then
                        ' The index selects from the current regulation's typology table. For a
                        ' regulation type not listed here, Typology is left unchanged.
                        Select Case Model.Regulations.RegulationCollection(Model.CurrentRegulation).Type
                            Case Regulation.RegulationType.ITA03
                                Typology = CType(Model.Regulations.RegulationCollection(Model.CurrentRegulation), RegulationITA03).MasonryTypologies.MasonryTypologyCollection(itemp)
                            Case Regulation.RegulationType.ITA05
                                Typology = CType(Model.Regulations.RegulationCollection(Model.CurrentRegulation), RegulationITA05).MasonryTypologies.MasonryTypologyCollection(itemp)
                            Case Regulation.RegulationType.ITA08
                                Typology = CType(Model.Regulations.RegulationCollection(Model.CurrentRegulation), RegulationITA08).MasonryTypologies.MasonryTypologyCollection(itemp)
                            Case Regulation.RegulationType.ITA18
                                ' Older ITA18 tables are detected when the model release is below
                                ' 2, or when the second dot-separated field of the version-list
                                ' release is below 5. In that case stored indices above 3 move up
                                ' by one (4 reads as 5, 3 stays 3), and tmp2 is raised for any
                                ' index.
                                itemp2 = 0


                                If Model.GetModelRelease() < 2 Then
                                    If itemp > 3 Then itemp2 = 1
                                    tmp2 = True   'cambio tabelle.
                                Else
                                    If CInt(Split(Model.CurrentVersList(Model.CurrentVersList.Count).CurrentRelease, ".")(1)) < 5 Then
                                        If itemp > 3 Then itemp2 = 1
                                        tmp2 = True   'cambio tabelle.
                                    End If
                                End If

                                Typology = CType(Model.Regulations.RegulationCollection(Model.CurrentRegulation), RegulationITA18).MasonryTypologies.MasonryTypologyCollection(itemp + itemp2)
                        End Select
                    Else
                        Typology = Nothing
                    End If

                Case BFILE_ELASTIC
                    ' Value read and discarded so that the next tag is found in the right place.
                    BinRead.GetBoolean(nfile)

                Case BFILE_E
                    E = BinRead.GetSingle(nfile)

                Case BFILE_G
                    G = BinRead.GetSingle(nfile)

                Case BFILE_FM
                    fm = BinRead.GetSingle(nfile)

                Case BFILE_TAU0
                    tau0 = BinRead.GetSingle(nfile)

                Case BFILE_E_BASE
                    E_base = BinRead.GetSingle(nfile)

                Case BFILE_G_BASE
                    G_base = BinRead.GetSingle(nfile)

                Case BFILE_FM_BASE
                    fm_base = BinRead.GetSingle(nfile)

                Case BFILE_TAU0_BASE
                    tau0_base = BinRead.GetSingle(nfile)

                Case BFILE_W
                    w = BinRead.GetSingle(nfile)

                Case BFILE_BENDING
                    ' Older files name the generated materials. The name is skipped and the object
                    ' cleared, since GenerateMaterials always rebuilds it.
                    Bending = Nothing
                    BinRead.GetString(nfile) 'va letto solo nella struttura modello
                Case BFILE_SHEARING
                    Shearing = Nothing
                    BinRead.GetString(nfile) 'va letto solo nella struttura modello
                Case BFILE_SLIDING
                    Sliding = Nothing
                    BinRead.GetString(nfile) 'va letto solo nella struttura modello

                Case BFILE_INTERFACERUPTURET
                    InterfaceRuptureTraction = BinRead.GetBoolean(nfile)

                Case BFILE_INTERFACEDUCTILITYT
                    InterfaceDuctilityTraction = BinRead.GetSingle(nfile)

                Case BFILE_INTERFACERUPTUREC
                    InterfaceRuptureCompression = BinRead.GetBoolean(nfile)

                Case BFILE_INTERFACEDUCTILITYC
                    InterfaceDuctilityCompression = BinRead.GetSingle(nfile)

                Case BFILE_ALLOWADVANCED
                    AllowAdvanced = BinRead.GetBoolean(nfile)

                Case BFILE_NULLTRACTION
                    NullTraction = BinRead.GetBoolean(nfile)

                Case BFILE_FMT
                    fmt = BinRead.GetSingle(nfile)

                Case BFILE_MU
                    mu = BinRead.GetSingle(nfile)

                Case BFILE_GAMMAU
                    gamma_u = BinRead.GetSingle(nfile)

                Case BFILE_KNOWLEDGELEVEL
                    KnowledgeLevel = BinRead.GetInteger(nfile)

                Case BFILE_CONFIDENCEFACTOR
                    ConfidenceFactor = BinRead.GetSingle(nfile)

                Case BFILE_USERVALUES
                    UserValues = BinRead.GetBoolean(nfile)

                Case BFILE_CC_AUTOMATIC
                    CCAutomatic = BinRead.GetBoolean(nfile)

                Case BFILE_REINFORCES
                    Dim itemp4 As Integer

                    ' Reads the stored count and that many integers. Entries beyond the current CC
                    ' length are read and ignored, keeping the stream aligned, and CC entries not
                    ' covered stay NotApplied.
                    itemp = BinRead.GetInteger(nfile) - 1
                    For Cont As Integer = 0 To itemp

                        itemp4 = BinRead.GetInteger(nfile)

                        ' For older ITA18 files, every stored 1 becomes 0 and tmp is raised, so
                        ' every reinforcement loads as not applied, not just one.
                        If Model.Regulations.RegulationCollection(Model.CurrentRegulation).Type = Regulation.RegulationType.ITA18 Then

                            If Model.GetModelRelease() < 2 Then

                                If itemp4 = 1 Then 'disabilito rapidamente la Legge 1024/62.
                                    tmp = True
                                    itemp4 = 0
                                End If

                            Else
                                If CInt(Split(Model.CurrentVersList(Model.CurrentVersList.Count).CurrentRelease, ".")(1)) < 5 Then

                                    If itemp4 = 1 Then 'disabilito rapidamente la Legge 1024/62.
                                        tmp = True
                                        itemp4 = 0
                                    End If

                                End If

                            End If

                        End If


                        If CC.Count > 0 Then

                            If Cont < CC.Count Then
                                If itemp4 = 0 Then
                                    CC.OverridingReinforceCollection(Cont).ReinforceState = OverridingReinforce.ReinforceStateEnum.NotApplied
                                Else
                                    CC.OverridingReinforceCollection(Cont).ReinforceState = OverridingReinforce.ReinforceStateEnum.Applied
                                End If
                            End If

                        End If

                    Next

                Case BFILE_CC_MALTABUONA
                    ' Read and discarded. These flags are represented by the CC entries now.
                    BinRead.GetBoolean(nfile)

                Case BFILE_CC_NUCLEOSCADENTE
                    BinRead.GetBoolean(nfile)

                Case BFILE_CC_RICORSILISTATURE
                    BinRead.GetBoolean(nfile)

                Case BFILE_CC_CONNESSIONITRASVERSALI
                    BinRead.GetBoolean(nfile)

                Case BFILE_CC_INIEZIONIDIMALTA
                    BinRead.GetBoolean(nfile)

                Case BFILE_CC_INTONACOARMATO
                    BinRead.GetBoolean(nfile)

                Case BFILE_CC_GIUNTISOTTILI
                    BinRead.GetBoolean(nfile)

                Case BFILE_CC_E
                    CC_E = BinRead.GetSingle(nfile)

                Case BFILE_CC_G
                    CC_G = BinRead.GetSingle(nfile)

                Case BFILE_CC_fm
                    CC_fm = BinRead.GetSingle(nfile)

                Case BFILE_CC_tau0
                    CC_tau0 = BinRead.GetSingle(nfile)

                Case BFILE_FLEX_LINEAR
                    flex_linear = BinRead.GetBoolean(nfile)

                Case BFILE_DIAG_LINEAR
                    diag_linear = BinRead.GetBoolean(nfile)

                Case BFILE_SLID_ENABLED_X
                    sliding_enabled = BinRead.GetBoolean(nfile)

                Case BFILE_SLID_C_X
                    sliding_c = BinRead.GetSingle(nfile)

                Case BFILE_SLID_MU_X
                    sliding_mu = BinRead.GetSingle(nfile)

                Case BFILE_SLID_ENABLED_Y
                    sliding_enabled_y = BinRead.GetBoolean(nfile)

                Case BFILE_SLID_C_Y
                    sliding_c_y = BinRead.GetSingle(nfile)

                Case BFILE_SLID_MU_Y
                    sliding_mu_y = BinRead.GetSingle(nfile)

                Case BFILE_ISOTROPIC_SLID
                    Isotropic_sliding = BinRead.GetBoolean(nfile)

                Case BFILE_SHOWMINWARN
                    ShowMinWarning = BinRead.GetBoolean(nfile)

                Case BFILE_ELEMENTTYPE
                    ElementType = CType(BinRead.GetInteger(nfile), ElementTypeEnum)

                Case BFILE_ELEMENTCATEGORY
                    ElementCategory = CType(BinRead.GetInteger(nfile), ElementCategoryEnum)

                Case BFILE_FBK
                    fbk = BinRead.GetSingle(nfile)

                Case BFILE_FBKORTHO
                    fbkOrtho = BinRead.GetSingle(nfile)

                Case BFILE_MORTARCLASS
                    MortarClass = BinRead.GetInteger(nfile)

                Case BFILE_MORTARDECLARED
                    MortarDeclaredStrength = BinRead.GetSingle(nfile)

                Case BFILE_MORTARCOMPOSITIONSPEC
                    MortarCompositionSpec = BinRead.GetBoolean(nfile)

                Case BFILE_MORTARCOMPOSITION
                    MortarComposition = BinRead.GetInteger(nfile)

                Case BFILE_EXECUTIONCLASS
                    ExecutionClass = CType(BinRead.GetInteger(nfile), ExecutionClassEnum)

                Case BFILE_GAMMARD
                    GammaRd = BinRead.GetSingle(nfile)

                Case BFILE_GAMMAM
                    GammaM = BinRead.GetSingle(nfile)

                Case BFILE_NEWM_SUGGESTEDVALUES
                    NewMUseSuggestedValues = BinRead.GetBoolean(nfile)

                Case BFILE_USERTEXTURE
                    itemp = BinRead.GetInteger(nfile)
                    ' An index past the end of the user textures falls back to entry 0, so at
                    ' least one user texture must exist when the tag is present.
                    If itemp < Model.UserTextures.Count Then
                        UserTexture = Model.UserTextures.TextureRefCollection(itemp)
                    Else
                        UserTexture = Model.UserTextures.TextureRefCollection(0)
                    End If

                Case BFILE_BRADETIX
                    itemp = BinRead.GetInteger(nfile)
                    ' The index goes into the Bradetix table of the current regulation, which is
                    ' cast to RegulationITA18 for ITA18 and to RegulationITA08 otherwise.
                    If Model.Regulations.RegulationCollection(Model.CurrentRegulation).Type = Regulation.RegulationType.ITA18 Then
                        Bradetix = CType(Model.Regulations.RegulationCollection(Model.CurrentRegulation), RegulationITA18).BradetixTypologies.BradetixTypologyCollection(itemp)
                    Else
                        Bradetix = CType(Model.Regulations.RegulationCollection(Model.CurrentRegulation), RegulationITA08).BradetixTypologies.BradetixTypologyCollection(itemp)
                    End If


                Case BFILE_YIELDINGCRITERION
                    YieldingCriterion = CType(BinRead.GetInteger(nfile), YieldingCriteria)

                Case BFILE_KINEMATICDECAY
                    KinematicDecay = BinRead.GetBoolean(nfile)


                Case BFILE_CYCLICDECAY
                    CyclicDecay = BinRead.GetBoolean(nfile)

                Case BFILE_A
                    a = BinRead.GetSingle(nfile)

                Case BFILE_ALPHA
                    alpha = BinRead.GetSingle(nfile)

                Case BFILE_GAMMA
                    gamma = BinRead.GetSingle(nfile)

                Case BFILE_UNLOAD
                    Unload = CType(BinRead.GetInteger(nfile), UnloadEnum)

                Case BFILE_BETA
                    beta = BinRead.GetSingle(nfile)


                Case BFILE_GROUP
                    Group = BinRead.GetInteger(nfile)

                Case BFILE_MORTARTYPE
                    MortarType = CType(BinRead.GetInteger(nfile), MortarTypeEnum)

                Case BFILE_VERTICALFULL
                    VerticalFull = BinRead.GetBoolean(nfile)

                Case BFILE_K
                    K = BinRead.GetSingle(nfile)

                Case BFILE_CUSTOMIZED_K
                    Customized_K = BinRead.GetBoolean(nfile)

                Case BFILE_JOINTINTERRUPTED
                    JointInterrupted = BinRead.GetSingle(nfile)
                    ' Values above 1 are treated as percentages: 80 becomes 0.8.
                    If JointInterrupted > 1.0 Then
                        JointInterrupted /= 100
                    End If

                Case BFILE_ISJOINTINTERRUPTED
                    IsJointInterrupted = BinRead.GetBoolean(nfile)

                Case BFILE_FVK0
                    fvk0 = BinRead.GetSingle(nfile)

                Case BFILE_CUSTOMIZED_FVK0
                    Customized_fvk0 = BinRead.GetBoolean(nfile)


                Case BFILE_FXK1
                    fxk1 = BinRead.GetSingle(nfile)

                Case BFILE_CUSTOMIZED_FXK1
                    Customized_fxk1 = BinRead.GetBoolean(nfile)

                Case BFILE_CUSTOMIZED_FC
                    Customized_FC = BinRead.GetBoolean(nfile)

                Case BFILE_DESCRIPTION
                    Description = BinRead.GetString(nfile)

                Case BFILE_RHO
                    rho = BinRead.GetSingle(nfile)


                Case BFILE_REDUCT80_K
                    Reduct80_K = BinRead.GetSingle(nfile)


                Case BFILE_B
                    b = BinRead.GetSingle(nfile)


                Case BFILE_Ever
                    _Ever = BinRead.GetSingle(nfile)

                Case BFILE_Eor
                    _Eor = BinRead.GetSingle(nfile)


                Case BFILE_fmVer
                    _fmVer = BinRead.GetSingle(nfile)

                Case BFILE_fmOr
                    _fmOr = BinRead.GetSingle(nfile)

                Case BFILE_fmtVer
                    _fmtVer = BinRead.GetSingle(nfile)

                Case BFILE_fmtOr
                    _fmtOr = BinRead.GetSingle(nfile)

                Case BFILE_REGULAR
                    Regular = BinRead.GetBoolean(nfile)

                Case BFILE_fi_inf
                    fi_inf = BinRead.GetSingle(nfile)

                Case BFILE_limit_rotation
                    limit_rotation = BinRead.GetSingle(nfile)


                Case BFILE_flex_Incr_c
                    flex_Incr_c = BinRead.GetSingle(nfile)

                Case BFILE_flex_Incr_t
                    flex_Incr_t = BinRead.GetSingle(nfile)


                Case BFILE_incrV_limit
                    incrV_limit = BinRead.GetBoolean(nfile)


                ' Any tag not listed above aborts the load with an exception, so a new field needs
                ' both a write in Serialize and a case here.
                Case Else
                    Throw New Exception

            End Select
            code = BinRead.GetCode(nfile)
        Loop
        ' The record closes with 253 and one more code (BDataFileBracketClose), which is consumed
        ' here as the other format loaders do, so the next record or block starts clean.
        BinRead.GetCode(nfile)


        ' New materials get their element-type picture and texture, unless a user texture was
        ' loaded.
        If (NewMaterial = True) Then   ' materiale nuovo da acquisire dopo la lettura

            SetImageForNewMaterial() ' acquisisce texture per nuovo materiale

        End If

        'Se l'utente decide direttamente di non permettere possibilità avanzate
        'non devo sottoporre a messaggio l'utente perchè non ha modo di sistemare il materiale
        If AllowAdvanced = True Then Exit Function

        ' Like the AllowAdvanced exit above, this returns 0 and drops any pending conversion
        ' flags, so new or advanced materials are neither recalculated nor warned about.
        If NewMaterial = True Then Exit Function 'se il materiale è nuovo non mi interessa aggiornare

        'Se è un materiale del modello intero verifica se c'è da produrre avviso per
        ' cambio regolamento in ITA18
        If tmp2 = True Then

            'Alza messaggio su scala del modello
            If Model.BlockLevel = Model.BlockLevels.None Then

                'Provvede ad assegnare tutto il materiale come se fosse un materiale da convertire
                'in ITA18
                'Prevede ad attivare il calcolo del fattore di confidenza
                SetFrom(Model.Regulations.RegulationCollection(Model.CurrentRegulation), Typology)
                ' SetFrom resets the base values from the current ITA18 table using the loaded
                ' knowledge level. UpdateComputingValues then rederives E, G, fm and tau0, but
                ' only when the loaded UserValues is false.
                UpdateComputingValues()

                'apre il messaggio di avviso
                ThemeManagementUI.ShowMessage.ShowMsg("Attenzione: a causa dell'aggiornamento della tab. C8.5.I, " &
                                                      "i parametri meccanici del materiale """ & Me.Name & """ sono stati modificati " &
                                                      "in accordo con le NTC18. Si consiglia di verificare la definizione del materiale.",
                                                      MsgBoxStyle.Exclamation, "3DMacro")

            Else
                'apre il messaggio di avviso senza attivare il calcolo del fattore di confidenza
                'In quanto il modello è bloccato.
                ThemeManagementUI.ShowMessage.ShowMsg("Attenzione: a causa dell'aggiornamento della tab. C8.5.I, " &
                                                      "i parametri meccanici del materiale """ & Me.Name & """ devono essere modificati " &
                                                      "in accordo con le NTC18. Si consiglia di sbloccare il modello e verificare la definizione del materiale.",
                                                      MsgBoxStyle.Exclamation, "3DMacro")

            End If
            tmp2 = False

        End If

        'Se è un materiale del modello intero verifica se c'è da produrre avviso per
        'cambio dei coefficienti correttivi
        'alla data di aprile 2019 l'utenza non ha usato i coefficienti correttivi
        'della Legge 1024/62
        If tmp = True Then

            If Model.BlockLevel = Model.BlockLevels.None Then 'Se il modello non è bloccato alza il messaggio e provvede ad aggiornare il materiale

                ' Coefficients are rebuilt only if CCAutomatic was loaded as set. They are rebuilt
                ' before the computing values, so the new factors reach E, G, fm and tau0.
                UpdateCorrectiveCoefficients()
                UpdateComputingValues()
                ThemeManagementUI.ShowMessage.ShowMsg("Attenzione: a causa dell'aggiornamento della tab. C8.5.II, " &
                                                      "i coeficienti correttivi applicati al materiale """ & Me.Name & """ sono stati rimossi. " &
                                                      "Si consiglia di verificare la definizione del materiale.",
                                                      MsgBoxStyle.Exclamation, "3DMacro")

            Else    'Alza il messaggio e rimanda il calcolo a modello sbloccato.

                ThemeManagementUI.ShowMessage.ShowMsg("Attenzione: a causa dell'aggiornamento della tab. C8.5.II, " &
                                                      "i coeficienti correttivi applicati al materiale """ & Me.Name & """ sono stati rimossi, " &
                                                      "ma gli effetti di tale rettifica si avranno solo a modello sbloccato. " &
                                                      "Si consiglia di sbloccare il modello e verificare la definizione del materiale.",
                                                      MsgBoxStyle.Exclamation, "3DMacro")

            End If

            tmp = False

        End If

        ' A Byte return of 0 signals a finished read.
        Return 0

    End Function

    ''' <summary>
    ''' Without a regulation the factor is 1.0, so divisions by it leave values unchanged. FromUC
    ''' and value are passed straight to Regulation.GetConfidenceFactor.
    ''' </summary>
    Public Sub UpdateConfidenceFactor(Optional ByVal FromUC As Boolean = False, Optional ByVal value As Single = 0.0)
        If Regulation Is Nothing Then
            ConfidenceFactor = 1.0
            Exit Sub
        End If
        ConfidenceFactor = Regulation.GetConfidenceFactor(KnowledgeLevel, FromUC, value)
    End Sub

    ''' <summary>
    ''' Recomputes only when NewMaterial, AllowAdvanced and UserValues are all false. Example:
    ''' E_base 1200, CC_E 1 and confidence factor 1.35 give E ≈ 888.9 under ITA18 and 1200 under
    ''' other regulations. fm_base 2.6 gives fm ≈ 1.926 under any regulation. fmt changes only under
    ''' EU.
    ''' </summary>
    Sub UpdateComputingValues(Optional ByVal FromUC As Boolean = False, Optional ByVal value As Single = 0.0)
        Dim ca As Boolean = AllowAdvanced
        If NewMaterial = False Then

            If AllowAdvanced = False And NewMaterial = False Then
                ca = UserValues
            End If

            If ca = False Then
                UpdateConfidenceFactor(FromUC, value)

                If Model.Regulations.RegulationCollection(Model.CurrentRegulation).Type = Regulation.RegulationType.ITA18 Then
                    'Le NTC18 sono state di fatto implementate alla linea delle NTC08
                    'Si va a dividere il modulo elettico e il modulo di deformazione tagliante per il fattore di confidenza
                    'va, comunque, suggerito di leggere nelle istruzioni e assicurarsi che
                    'i parametri meccanici non siano stati assoggettati già a tale riduzione con la modifica manuale
                    'dei parametri stessi e la disattivazione del calcolo automatico.

                    E = E_base * CC_E / ConfidenceFactor
                    G = G_base * CC_G / ConfidenceFactor
                Else
                    E = E_base * CC_E
                    G = G_base * CC_G
                End If
                fm = fm_base * CC_fm / ConfidenceFactor
                tau0 = tau0_base * CC_tau0 / ConfidenceFactor

                If Model.Regulations.RegulationCollection(Model.CurrentRegulation).Type = Regulation.RegulationType.EU Then
                    ' fxk1 0.005 with a factor of 1.35 gives fmt ≈ 0.0037.
                    fmt = fxk1 / ConfidenceFactor 'f_xk1= f_x1/gamma , f_xk1= f_x1/ gamma= resistenza caratteristica
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Acts only when CCAutomatic is set. All four factors restart at 1, and with UserValues set
    ''' they stay at 1. Applied entries that the typology rejects, or for which
    ''' Regulation.CheckCCCompatibility returns True, are switched to NotApplied before they are
    ''' counted.
    ''' </summary>
    Sub UpdateCorrectiveCoefficients()
        Dim tmp_cc_nt As Single
        Dim tmp_cc As Single
        Dim ColCC As OverridingReinforce

        If CCAutomatic = True Then
            CC_E = 1
            CC_G = 1
            CC_fm = 1
            CC_tau0 = 1
            If UserValues = False Then
                tmp_cc_nt = 1.0
                tmp_cc = 1.0

                ' Iteration changes only the state of each entry, never the collection, so the For
                ' Each stays valid.
                For Each ColCC In CC
                    If ColCC.ReinforceState = OverridingReinforce.ReinforceStateEnum.Applied Then
                        If Typology IsNot Nothing Then
                            If Typology.IsValidCC(ColCC.Reinforce.ID) = False Then
                                ColCC.ReinforceState = OverridingReinforce.ReinforceStateEnum.NotApplied
                            End If
                        End If
                        If Regulation.CheckCCCompatibility(Me, ColCC.Reinforce.ID) = True Then
                            ColCC.ReinforceState = OverridingReinforce.ReinforceStateEnum.NotApplied
                        End If
                    End If


                    If (ColCC.ReinforceState = OverridingReinforce.ReinforceStateEnum.Applied) Then
                        ' Other regulations multiply each applied factor into deformability (E,
                        ' G), strength (fm, tau0) or both, according to the reinforcement's
                        ' ApplyTo.
                        If Me.Regulation.Type <> Regulation.RegulationType.ITA18 Then

                            'Il caso Legge 37/74 e Legge 676/61 è comprensiva dell'NTH
                            'Per tutti i regolamenti eccetto le NTC18 questa parte rimane uguale alle versioni precedenti
                            tmp_cc = Typology.GetCC(ColCC.Reinforce.ID)

                            If ColCC.Reinforce.ApplyTo = Reinforce.ApplyToEnum.Deformability Or ColCC.Reinforce.ApplyTo = Reinforce.ApplyToEnum.Both Then
                                CC_E *= tmp_cc
                                CC_G *= tmp_cc
                            End If
                            If ColCC.Reinforce.ApplyTo = Reinforce.ApplyToEnum.Strenght Or ColCC.Reinforce.ApplyTo = Reinforce.ApplyToEnum.Both Then
                                CC_fm *= tmp_cc
                                ' Thin joints use a milder tau0 factor, (c + 1) / 2: c = 1.5 gives
                                ' 1.25 on tau0 while fm takes the full 1.5.
                                If ColCC.Reinforce.ID = Regulation.CCIDEnum.GiuntiSottili Then
                                    'caso speciale per i giunti sottili ove il CC su tau0 è leggermente inferiore
                                    tmp_cc = (tmp_cc + 1) * 0.5
                                End If
                                CC_tau0 *= tmp_cc
                            End If

                        Else

                            'Nel caso Codice NTC18 si tiene conto che viene presa in conto solo l'NTH
                            'Tutti gli altri coefficienti sono considerati come riduzione della duttilità.
                            If (ColCC.Reinforce.ID = Regulation.CCIDEnum.MaltaBuona OrElse
                                ColCC.Reinforce.ID = Regulation.CCIDEnum.RicorsiListature OrElse
                                ColCC.Reinforce.ID = Regulation.CCIDEnum.ConnessioniTrasversali) Then

                                ' ITA18 keeps two products: tmp_cc_nt for the three IDs listed
                                ' above, and tmp_cc for every other applied reinforcement.
                                tmp_cc_nt *= Typology.GetCC(ColCC.Reinforce.ID)

                            Else

                                tmp_cc *= Typology.GetCC(ColCC.Reinforce.ID)

                            End If

                        End If

                    End If

                Next

                'In caso di N.T.H. si agisce per consentire il riconoscimento dei corretti coefficienti
                'in tutto il comportamento meccanico

                If Me.Regulation.Type = Regulation.RegulationType.ITA18 Then

                    ' Only tmp_cc is capped by the typology's MaxCCComplessivo: nt 1.5, cc 1.8 and
                    ' a cap of 1.5 give min(2.7, 2.25) = 2.25. fm and tau0 take this value before
                    ' the adjustments below.
                    CC_fm = Math.Min(tmp_cc_nt * tmp_cc, tmp_cc_nt * (CType(Typology, RegITA18_MasonryTypology).MaxCCComplessivo))
                    CC_tau0 = Math.Min(tmp_cc_nt * tmp_cc, tmp_cc_nt * (CType(Typology, RegITA18_MasonryTypology).MaxCCComplessivo))

                    ' For E and G only, the armed-repointing factor c is replaced by (c + 1) / 2,
                    ' and the RicorsiListature and ConnessioniTrasversali factors are divided back
                    ' out of tmp_cc_nt. Each adjustment applies only when that entry is applied.
                    If CC.GetCC(Regulation.CCIDEnum.RistilaturaArmata, Me) Then tmp_cc = tmp_cc / Typology.GetCC(Regulation.CCIDEnum.RistilaturaArmata) * (Typology.GetCC(Regulation.CCIDEnum.RistilaturaArmata) + 1) / 2.0F
                    If CC.GetCC(Regulation.CCIDEnum.RicorsiListature, Me) Then tmp_cc_nt = tmp_cc_nt / Typology.GetCC(Regulation.CCIDEnum.RicorsiListature)
                    If CC.GetCC(Regulation.CCIDEnum.ConnessioniTrasversali, Me) Then tmp_cc_nt = tmp_cc_nt / Typology.GetCC(Regulation.CCIDEnum.ConnessioniTrasversali)

                    CC_E = Math.Min(tmp_cc_nt * tmp_cc, tmp_cc_nt * (CType(Typology, RegITA18_MasonryTypology).MaxCCComplessivo))
                    CC_G = Math.Min(tmp_cc_nt * tmp_cc, tmp_cc_nt * (CType(Typology, RegITA18_MasonryTypology).MaxCCComplessivo))

                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' The order of choice is: user texture; then, for existing-type materials, the typology
    ''' texture; then the new-material Texture. Whenever the chosen source has nothing, the viewer's
    ''' texture 3 is used.
    ''' </summary>
    Public Function GetTexture() As TextureWithScale
        Dim tmp As TextureWithScale

        If (UserTexture IsNot Nothing) Then
            LoadTexture()
            tmp = Texture
        ElseIf NewMaterial = False Then
            If Typology Is Nothing Then
                tmp = Model.UI.DXView.textures(3) 'Texture bianca per la muratura
            Else
                tmp = Typology.Texture
            End If
        Else    ' materiale nuovo!!

            If Texture Is Nothing Then
                tmp = Model.UI.DXView.textures(3) ' un materiale nuovo  ma non ho la foto!!
            Else
                tmp = Texture ' qui carica quello nuovo dell'immagine caricata nella finestra materiale

            End If

        End If

        Return tmp

    End Function

    ''' <summary>
    ''' Ultimate traction strain as ductility × fmt / E: 1.5 × 0.005 / 1200 gives 6.25e-6. E must be
    ''' non-zero.
    ''' </summary>
    Public Function EpsilonR_Traction() As Single
        EpsilonR_Traction = InterfaceDuctilityTraction * fmt / E
    End Function


    ''' <summary>
    ''' Ultimate compression strain, negative: -1.5 × 2.0 / 1200 gives -0.0025.
    ''' </summary>
    Public Function EpsilonR_Compression() As Single
        EpsilonR_Compression = -InterfaceDuctilityCompression * fm / E
    End Function

    ''' <summary>
    ''' PF must be a MasonryMaterial, since every read casts it. UserTexture, NewMaterial and
    ''' Texture are assigned before Typology, so the LoadTexture triggered by the Typology setter
    ''' sees the copied texture fields. Typology is copied only for existing-type materials. The
    ''' underscore values, ImageW, ImageH and the generated materials are not copied.
    ''' </summary>
    Public Overrides Sub CopyFrom(ByVal PF As PastableFormat)
        Dim i As Integer

        MyBase.CopyFrom(PF)
        Regulation = CType(PF, MasonryMaterial).Regulation
        Image = CType(PF, MasonryMaterial).Image
        UserTexture = CType(PF, MasonryMaterial).UserTexture
        NewMaterial = CType(PF, MasonryMaterial).NewMaterial
        Texture = CType(PF, MasonryMaterial).Texture
        ElementType = CType(PF, MasonryMaterial).ElementType

        If NewMaterial = False Then
            Typology = CType(PF, MasonryMaterial).Typology
        End If

        NullTraction = CType(PF, MasonryMaterial).NullTraction


        E = CType(PF, MasonryMaterial).E
        G = CType(PF, MasonryMaterial).G
        fm = CType(PF, MasonryMaterial).fm
        tau0 = CType(PF, MasonryMaterial).tau0
        w = CType(PF, MasonryMaterial).w

        E_base = CType(PF, MasonryMaterial).E_base
        G_base = CType(PF, MasonryMaterial).G_base
        fm_base = CType(PF, MasonryMaterial).fm_base
        tau0_base = CType(PF, MasonryMaterial).tau0_base

        AllowAdvanced = CType(PF, MasonryMaterial).AllowAdvanced
        flex_linear = CType(PF, MasonryMaterial).flex_linear
        diag_linear = CType(PF, MasonryMaterial).diag_linear

        fmt = CType(PF, MasonryMaterial).fmt
        mu = CType(PF, MasonryMaterial).mu
        gamma_u = CType(PF, MasonryMaterial).gamma_u

        sliding_enabled = CType(PF, MasonryMaterial).sliding_enabled
        sliding_enabled_y = CType(PF, MasonryMaterial).sliding_enabled_y
        sliding_c = CType(PF, MasonryMaterial).sliding_c
        sliding_c_y = CType(PF, MasonryMaterial).sliding_c_y
        sliding_mu = CType(PF, MasonryMaterial).sliding_mu
        sliding_mu_y = CType(PF, MasonryMaterial).sliding_mu_y
        Isotropic_sliding = CType(PF, MasonryMaterial).Isotropic_sliding
        InterfaceRuptureTraction = CType(PF, MasonryMaterial).InterfaceRuptureTraction
        InterfaceDuctilityTraction = CType(PF, MasonryMaterial).InterfaceDuctilityTraction
        InterfaceRuptureCompression = CType(PF, MasonryMaterial).InterfaceRuptureCompression
        InterfaceDuctilityCompression = CType(PF, MasonryMaterial).InterfaceDuctilityCompression
        ShowMinWarning = CType(PF, MasonryMaterial).ShowMinWarning

        KinematicDecay = CType(PF, MasonryMaterial).KinematicDecay


        CyclicDecay = CType(PF, MasonryMaterial).CyclicDecay
        a = CType(PF, MasonryMaterial).a

        incrV_limit = CType(PF, MasonryMaterial).incrV_limit

        alpha = CType(PF, MasonryMaterial).alpha
        gamma = CType(PF, MasonryMaterial).gamma
        Unload = CType(PF, MasonryMaterial).Unload
        beta = CType(PF, MasonryMaterial).beta

        YieldingCriterion = CType(PF, MasonryMaterial).YieldingCriterion

        limit_rotation = CType(PF, MasonryMaterial).limit_rotation

        KnowledgeLevel = CType(PF, MasonryMaterial).KnowledgeLevel
        ConfidenceFactor = CType(PF, MasonryMaterial).ConfidenceFactor
        CCAutomatic = CType(PF, MasonryMaterial).CCAutomatic
        UserValues = CType(PF, MasonryMaterial).UserValues
        ' Reinforcement states are matched by index. Only as many entries as both collections
        ' share are copied, and extra entries here keep their state.
        For i = 0 To CType(PF, MasonryMaterial).CC.Count - 1
            If i < CC.Count Then
                If CType(PF, MasonryMaterial).CC.OverridingReinforceCollection(i).ReinforceState = OverridingReinforce.ReinforceStateEnum.Applied Then
                    CC.OverridingReinforceCollection(i).ReinforceState = OverridingReinforce.ReinforceStateEnum.Applied
                Else
                    CC.OverridingReinforceCollection(i).ReinforceState = OverridingReinforce.ReinforceStateEnum.NotApplied
                End If
            End If
        Next
        CC_E = CType(PF, MasonryMaterial).CC_E
        CC_G = CType(PF, MasonryMaterial).CC_G
        CC_fm = CType(PF, MasonryMaterial).CC_fm
        CC_tau0 = CType(PF, MasonryMaterial).CC_tau0

        ElementCategory = CType(PF, MasonryMaterial).ElementCategory
        fbk = CType(PF, MasonryMaterial).fbk
        fbkOrtho = CType(PF, MasonryMaterial).fbkOrtho
        MortarCompositionSpec = CType(PF, MasonryMaterial).MortarCompositionSpec
        MortarClass = CType(PF, MasonryMaterial).MortarClass
        MortarDeclaredStrength = CType(PF, MasonryMaterial).MortarDeclaredStrength
        MortarComposition = CType(PF, MasonryMaterial).MortarComposition
        ExecutionClass = CType(PF, MasonryMaterial).ExecutionClass
        GammaM = CType(PF, MasonryMaterial).GammaM
        GammaRd = CType(PF, MasonryMaterial).GammaRd
        NewMUseSuggestedValues = CType(PF, MasonryMaterial).NewMUseSuggestedValues
        Bradetix = CType(PF, MasonryMaterial).Bradetix

        Group = CType(PF, MasonryMaterial).Group

        MortarType = CType(PF, MasonryMaterial).MortarType

        VerticalFull = CType(PF, MasonryMaterial).VerticalFull

        K = CType(PF, MasonryMaterial).K

        Customized_K = CType(PF, MasonryMaterial).Customized_K

        JointInterrupted = CType(PF, MasonryMaterial).JointInterrupted

        IsJointInterrupted = CType(PF, MasonryMaterial).IsJointInterrupted

        fvk0 = CType(PF, MasonryMaterial).fvk0
        Customized_fvk0 = CType(PF, MasonryMaterial).Customized_fvk0

        fxk1 = CType(PF, MasonryMaterial).fxk1
        Customized_fxk1 = CType(PF, MasonryMaterial).Customized_fxk1

        Customized_FC = CType(PF, MasonryMaterial).Customized_FC

        Description = CType(PF, MasonryMaterial).Description

        rho = CType(PF, MasonryMaterial).rho

        Reduct80_K = CType(PF, MasonryMaterial).Reduct80_K

        b = CType(PF, MasonryMaterial).b

        Regular = CType(PF, MasonryMaterial).Regular

        fi_inf = CType(PF, MasonryMaterial).fi_inf

        flex_Incr_c = CType(PF, MasonryMaterial).flex_Incr_c
        flex_Incr_t = CType(PF, MasonryMaterial).flex_Incr_t

    End Sub

    ''' <summary>
    ''' Typology must be set for an existing-type material, since its Brief is returned directly.
    ''' </summary>
    Public Overrides Function GetSummary() As String
        If NewMaterial Then Return ""
        Return Typology.Brief
    End Function

    ''' <summary>
    ''' The order of choice is: user texture (built once into Texture); new-material image (rebuilt
    ''' on every call while Image is set); typology texture (built once and cached on the typology,
    ''' and so shared by every material using it).
    ''' </summary>
    Public Sub LoadTexture()
        If UserTexture IsNot Nothing Then
            If Texture Is Nothing Then ' load if not yet loaded
                Texture = New TextureWithScale(Microsoft.DirectX.Direct3D.Texture.FromBitmap(Model.UI.DXView.device, CType(UserTexture.Image, Bitmap), 0, Pool.Managed), UserTexture.Width, UserTexture.Height, 0.0F, 0.0F, False)

            End If
            '----------------materiale nuovo----
        ElseIf NewMaterial Then

            If Image IsNot Nothing Then
                Texture = New TextureWithScale(Microsoft.DirectX.Direct3D.Texture.FromBitmap(Model.UI.DXView.device, CType(Image, Bitmap), 0, Pool.Managed), ImageW, ImageH, 0.0F, 0.0F, False)
            End If

        Else
            If Typology IsNot Nothing Then
                If Typology.Texture Is Nothing Then ' load if not yet loaded
                    Typology.Texture = New TextureWithScale(Microsoft.DirectX.Direct3D.Texture.FromBitmap(Model.UI.DXView.device, CType(Typology.Image, Bitmap), 0, Pool.Managed), Typology.txWidth, Typology.txHeight, 0.0F, 0.0F, False)
                End If
            End If
        End If

    End Sub

    Public Sub SetImageForNewMaterial()
        If UserTexture Is Nothing Then ' in caso di certezza userTexture non ci dovrebbe essere

            ' Only element types 0 to 6 pick a picture. Plain and semi-solid brick use 100 × 100,
            ' perforated brick 80 × 80, stone 110 × 110, and every concrete type 100 × 100.
            Select Case ElementType


                Case ElementTypeEnum.LaterizioPieno

                    Image = Model.imgPieni
                    ImageW = 100
                    ImageH = 100

                Case ElementTypeEnum.LaterizioSemipieno

                    Image = Model.imgPieni
                    ImageW = 100
                    ImageH = 100

                Case ElementTypeEnum.LaterizioForato

                    Image = Model.imgForati
                    ImageW = 80
                    ImageH = 80

                Case ElementTypeEnum.Lapideo

                    Image = Model.imgPietre
                    ImageW = 110
                    ImageH = 110

                Case ElementTypeEnum.CalcestruzzoPieno

                    Image = Model.imgCalcestruzzo
                    ImageW = 100
                    ImageH = 100

                Case ElementTypeEnum.CalcestruzzoSemipieno

                    Image = Model.imgCalcestruzzo
                    ImageW = 100
                    ImageH = 100

                Case ElementTypeEnum.CalcestruzzoForato

                    Image = Model.imgCalcestruzzo
                    ImageW = 100
                    ImageH = 100

            End Select

        End If
        LoadTexture()
    End Sub

    ''' <summary>
    ''' A user texture with an image wins. Otherwise Typology must be non-Nothing, since its Image
    ''' is read.
    ''' </summary>
    Public Shadows Function GetImage() As Image
        If (UserTexture IsNot Nothing AndAlso UserTexture.Image IsNot Nothing) Then
            Return UserTexture.Image
        ElseIf (Typology.Image IsNot Nothing) Then
            Return Typology.Image
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' The size pairs with GetImage's choice. With no image at all, 1 × 1 is returned.
    ''' </summary>
    Function GetImageSize() As SizeF
        If (UserTexture IsNot Nothing AndAlso UserTexture.Image IsNot Nothing) Then
            Return New SizeF(UserTexture.Width, UserTexture.Height)
        ElseIf (Typology.Image IsNot Nothing) Then
            Return New SizeF(Typology.txWidth, Typology.txHeight)
        Else
            Return New SizeF(1, 1)
        End If
    End Function

    ''' <summary>
    ''' Returns the typology's factor for the first CC entry with this ID if it is applied, and 1.0
    ''' if that entry is not applied.
    ''' </summary>
    Function GetCCValue(ByVal Id As Regulation.CCIDEnum) As Single
        For Each CCR As OverridingReinforce In CC
            If CCR.Reinforce.ID = Id Then
                If CCR.ReinforceState = OverridingReinforce.ReinforceStateEnum.Applied Then
                    Return Typology.GetCC(Id)
                Else
                    Return 1.0
                End If
            End If
        Next
    End Function

    Function GetCC(ByVal Id As Regulation.CCIDEnum) As Boolean
        For Each CCR As OverridingReinforce In CC
            If CCR.Reinforce.ID = Id Then
                If CCR.ReinforceState = OverridingReinforce.ReinforceStateEnum.Applied Then
                    Return True
                Else
                    Return False
                End If
            End If
        Next
    End Function

    Function FindCC(ByVal Id As Regulation.CCIDEnum) As OverridingReinforce
        For Each CCR As OverridingReinforce In CC
            If CCR.Reinforce.ID = Id Then
                Return CCR
            End If
        Next
    End Function

    ''' <summary>
    ''' Sets the state of the first entry with this ID, Applied by default. It does not recompute
    ''' factors; call ApplyCC afterwards.
    ''' </summary>
    Function SetCC(ByVal Id As Regulation.CCIDEnum, Optional ByVal value As OverridingReinforce.ReinforceStateEnum = OverridingReinforce.ReinforceStateEnum.Applied) As Boolean
        For Each CCR As OverridingReinforce In CC
            If CCR.Reinforce.ID = Id Then
                CCR.ReinforceState = value
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Coefficients must be rebuilt before the computing values, because UpdateComputingValues
    ''' multiplies by them.
    ''' </summary>
    Sub ApplyCC()
        UpdateCorrectiveCoefficients()
        UpdateComputingValues()
    End Sub

    ''' <summary>
    ''' Models vertically and horizontally reinforced masonry over a 100-wide strip. The bar stress
    ''' is the lower of masonry peak strain × steel E and fy. Example: fm 2, E 1500, steel E 210000
    ''' and fy 450 give a strain of 0.001333 and a stress of 280. A thickness of 30 gives a strip
    ''' area of 3000.
    ''' </summary>
    Public Sub SetMuraturaArmataProperties(ByVal Fibers As FibersTemplate, ByVal Thickness As Single)
        Dim tmp_fmo As Single
        Dim tmp_amu As Single
        Dim tmp_Rtru, tmp_R, tmp_Atot, tmp_A As Single

        tmp_fmo = fm / E  'Bending
        'calcola armatura virtualmente rigida
        tmp_Rtru = Math.Min(tmp_fmo * Fibers.MaterialeArmatura.E, Fibers.MaterialeArmatura.fy) 'calcola tensione ammissibile
        'di pre calcolo
        tmp_Atot = 100 * Thickness 'fascia 1 centimetro, quindi spessore in cm.
        ' Bar area per strip is (100 / spacing) × d²π/4: spacing 50 and d 1.2 give 2 × 1.131 =
        ' 2.262.
        tmp_A = 100 / Fibers.InterasseArmaturaVert * Fibers.DiamArmaturaVert * Fibers.DiamArmaturaVert * Math.PI / 4
        tmp_R = tmp_Rtru * tmp_A + fm * tmp_Atot
        tmp_amu = Fibers.MaterialeArmatura.fy * tmp_A
        ' The traction limit is the bar yield force over the strip, but never below fmt: 450 ×
        ' 2.262 / 3000 ≈ 0.339. The compression limit becomes (280 × 2.262 + 2 × 3000) / 3000 ≈
        ' 2.211, and E_ver = 2.211 / 0.001333 ≈ 1658. The horizontal bars repeat this with
        ' NumFileArmaturaOr rows, and G ends up as 0.4 × the mean of the two moduli.
        _fmtVer = Math.Max(tmp_amu / tmp_Atot, fmt)
        _fmVer = tmp_R / tmp_Atot
        _Ever = _fmVer / tmp_fmo
        tmp_A = Fibers.NumFileArmaturaOr * (100 / Fibers.InterasseArmaturaOr * Fibers.DiamArmaturaOr * Fibers.DiamArmaturaOr * Math.PI / 4)
        tmp_R = tmp_Rtru * tmp_A + fm * tmp_Atot
        tmp_amu = Fibers.MaterialeArmatura.fy * tmp_A
        _fmtOr = Math.Max(tmp_amu / tmp_Atot, fmt)
        _fmOr = tmp_R / tmp_Atot
        _Eor = _fmOr / tmp_fmo
        'Shearing
        G = (_Eor + _Ever) / 2 * 0.4F
    End Sub

    ''' <summary>
    ''' Plaster-based reinforcement. Factors chosen by wall type (beta) and by intervention type
    ''' (delta) scale the masonry values and add the mortar and mesh contributions per unit
    ''' thickness. The results go into G, tau0, the ductility fields and both directions of the
    ''' underscore values.
    ''' </summary>
    Public Sub SetDalterenIntonacoArmatoProperties(ByVal Fibers As FibersTemplate, ByVal Thickness As Single)
        Dim tmp_CC_Conn As Single = 1.0


        'Verifica la qualità tipo di muratura al fine di determinare l'entità dei coefficienti correttivi.

        'Coefficienti per la resistenza a compressione nel piano
        'Coefficienti per la resistenza a trazione e flessione
        'Coefficienti per la resistenza a taglio
        'Fattore per il peggioramento della tensione resistente a compressione la massimo del 20%
        'in caso di mattoni in laterizio forati

        Dim OR_Conn As OverridingReinforce 'ricerca sulla presenza di connessioni trasversali
        OR_Conn = CC.FindCC(Regulation.CCIDEnum.ConnessioniTrasversali)
        ' An applied ConnessioniTrasversali entry keeps the compression factor at 1. Without it, a
        ' two-face plaster with more than 6 connectors takes the typology's
        ' ConnessioniTrasversali2 factor. Any other case also stays at 1.
        If OR_Conn IsNot Nothing AndAlso OR_Conn.ReinforceState = OverridingReinforce.ReinforceStateEnum.Applied Then
            tmp_CC_Conn = 1.0
        ElseIf Fibers.TipoDiIntervento = FibersTemplate.FBNET_TIPO_DI_INTERVENTO.IntonacoArmatoSuDueFacce AndAlso Fibers.FBNET_Connettori_nconn > 6 Then
            'connessioni trasversali non applicate, ricerca presenza NTH con connettori oltre 6
            tmp_CC_Conn = Typology.GetCC(Regulation.CCIDEnum.ConnessioniTrasversali2)
        End If

        Dim CC_fm_CoeffBeta As Single
        Dim CC_fmt_CoeffBeta As Single
        Dim tmp_tau0_CoeffBeta As Single
        Dim tmp_TipoMuro As TipoMuroDalterenEnum
        tmp_TipoMuro = Typology.GetTipoMuroDalteren()
        ' A non-homogeneous simplified type from the fibers overrides the typology's wall type. If
        ' the resulting type matches none of the four cases below, the three beta factors stay 0.
        If Fibers.TipoSemplificato <> TipoMuroDalterenEnum.Omogeneo Then
            tmp_TipoMuro = Fibers.TipoSemplificato
        End If

        Select Case tmp_TipoMuro
            Case TipoMuroDalterenEnum.AMacceteria
                CC_fm_CoeffBeta = 1.3
                CC_fmt_CoeffBeta = 1.3
                tmp_tau0_CoeffBeta = 1.0
            Case TipoMuroDalterenEnum.CiottoliSbozzati
                CC_fm_CoeffBeta = 1.5
                CC_fmt_CoeffBeta = 1.5
                tmp_tau0_CoeffBeta = 1.2
            Case TipoMuroDalterenEnum.PietraLavorata
                CC_fm_CoeffBeta = 1.0
                CC_fmt_CoeffBeta = 1.3
                tmp_tau0_CoeffBeta = 1.2
            Case TipoMuroDalterenEnum.PietraRegolare
                CC_fm_CoeffBeta = 1.5
                CC_fmt_CoeffBeta = 1.5
                tmp_tau0_CoeffBeta = 1.4
        End Select

        Dim CC_tau0_CoeffBeta As Single = 0
        Dim CC_tau0_CoeffDelta As Single = 0
        Dim CC_ftu_CoeffDelta As Single = 0
        Dim CC_G_CoeffDelta As Single = 0
        Dim CC_fmt_CoeffDelta As Single = 0



        ' Two-face plaster enables every delta term except the tau0 one, one-face plaster only the
        ' traction terms, ReticolaTWIN only tau0, and ReticolaPLUS tau0 and traction.
        Select Case Fibers.TipoDiIntervento
            Case FibersTemplate.FBNET_TIPO_DI_INTERVENTO.IntonacoArmatoSuDueFacce
                CC_G_CoeffDelta = 1
                CC_fmt_CoeffDelta = 2
                CC_tau0_CoeffBeta = 1
                CC_ftu_CoeffDelta = 2
            Case FibersTemplate.FBNET_TIPO_DI_INTERVENTO.IntonacoArmatoSuUnaFaccia
                CC_fmt_CoeffDelta = 1
                CC_ftu_CoeffDelta = 1
            Case FibersTemplate.FBNET_TIPO_DI_INTERVENTO.ReticolaTWIN
                CC_tau0_CoeffDelta = 1
            Case FibersTemplate.FBNET_TIPO_DI_INTERVENTO.ReticolaPLUS
                CC_tau0_CoeffDelta = 1
                CC_ftu_CoeffDelta = 1
        End Select

        Dim etau_fin As Single
        Dim tmp_fmt_intcalc As Single
        Dim tmp_fm_intcalc As Single
        Dim tmp_Gint As Single
        Dim tmp_G_intcalc As Single
        Dim tmp_E_intcalc As Single
        Dim tmp_tau0_intcalc As Single

        ' Ratio of mortar traction strength to mortar modulus, used to turn mesh stiffness EAr
        ' into a stress contribution.
        etau_fin = Fibers.FBNET_Malta_ftint / Fibers.FBNET_Malta_Eint

        'resistenza a compressione nel nuovo piano
        tmp_fm_intcalc = tmp_CC_Conn * fm
        ' With a limit of 20, fm can rise at most to 1.2 × fm; fmt and tau0 are capped the same
        ' way with their own limits.
        If Fibers.IsLimited_fm Then
            tmp_fm_intcalc = Math.Min(tmp_fm_intcalc, (1.0F + Fibers.Limited_fm / 100.0F) * fm)
        End If

        'resistenza a trazione e flessione
        tmp_fmt_intcalc = CC_fmt_CoeffBeta * fmt + CC_ftu_CoeffDelta * (Fibers.FBNET_Malta_ftint * Fibers.FBNET_Malta_tint / Thickness + Fibers.FBNET_Maglia_EAr * etau_fin / (Fibers.FBNET_Maglia_Pr * Thickness))
        If Fibers.IsLimited_fmt Then
            tmp_fmt_intcalc = Math.Min(tmp_fmt_intcalc, (1.0F + Fibers.Limited_fmt / 100.0F) * fmt)
        End If

        'modulo di taglio
        tmp_Gint = 0.4F * Fibers.FBNET_Malta_Eint
        ' Example for two-face plaster on a wall with beta 1.5: G becomes 1.5 × G + 2 × 0.4 × Eint
        ' × tint / thickness. E is then G / 0.4 in both directions.
        tmp_G_intcalc = (1.0F + CC_G_CoeffDelta * (CC_fmt_CoeffBeta - 1.0F)) * G + CC_fmt_CoeffDelta * (tmp_Gint * Fibers.FBNET_Malta_tint / Thickness)
        G = tmp_G_intcalc
        tmp_E_intcalc = tmp_G_intcalc / 0.4F

        'tensione resistente a taglio
        tmp_tau0_intcalc = ((1.0F + (CC_tau0_CoeffBeta * (CC_fm_CoeffBeta - 1.0F) + CC_tau0_CoeffDelta * (tmp_tau0_CoeffBeta - 1.0F))) * 1.5F * tau0 +
                                CC_ftu_CoeffDelta * (Fibers.FBNET_Malta_ftint * Fibers.FBNET_Malta_tint / Thickness + Fibers.FBNET_Maglia_EAr * etau_fin / (Fibers.FBNET_Maglia_Pr * Thickness))) / 1.5F
        ' tau0 can never exceed 3.5 times its value before reinforcement.
        tmp_tau0_intcalc = Math.Min(tmp_tau0_intcalc, 3.5 * tau0) ' Differenziato rispetto al codice Fortran
        If Fibers.IsLimited_tau0 Then
            tau0 = Math.Min(tmp_tau0_intcalc, (1.0F + Fibers.Limited_tau0 / 100.0F) * tau0)
        Else
            tau0 = tmp_tau0_intcalc
        End If

        _fmtVer = tmp_fmt_intcalc
        _fmVer = tmp_fm_intcalc
        _Ever = tmp_E_intcalc

        _fmtOr = tmp_fmt_intcalc
        _fmOr = tmp_fm_intcalc
        _Eor = tmp_E_intcalc

        'Angolo di scorrimento
        If Fibers.IsLimited_Ductility Then
            gamma_u = Fibers.FBNET_Ductility
        End If

        ' The rupture flags always follow the fibers, but a ductility value is replaced only when
        ' its flag is on.
        InterfaceRuptureCompression = Fibers.IsLimited_DuctilityCompression
        InterfaceRuptureTraction = Fibers.IsLimited_DuctilityTraction


        If Fibers.IsLimited_DuctilityCompression Then
            InterfaceDuctilityCompression = Fibers.FBNET_DuctilityCompression
        End If

        If Fibers.IsLimited_DuctilityTraction Then
            InterfaceDuctilityTraction = Fibers.FBNET_DuctilityTraction
        End If


    End Sub

    ''' <summary>
    ''' Mixes masonry of thickness tm with a reinforcing layer of thickness ARM_tint, weighting each
    ''' by its share of tmp_n = tm + ARM_tint. Because VB names ignore case, the parameter B hides
    ''' the field b, which is why Me.b is used. The local gamma hides the field gamma.
    ''' </summary>
    Sub SetArmoxProperties(ByVal Fibers As FibersTemplate, ByVal tm As Single, ByVal H As Single, ByVal B As Single, Optional ByVal MaterialForRestraint As Boolean = False)
        Dim gamma As Single
        Dim tmp_n, tmp_gamma, tmp_w As Single

        ' Angle of the panel diagonal: H 300 and B 400 give atan(0.75) ≈ 0.6435 rad, whose cosine
        ' is 0.8.
        gamma = Math.Atan(H / B)
        tmp_n = tm + Fibers.ARM_tint
        tmp_gamma = Fibers.ARM_tint
        ' Example: tm 30 and tint 5 give tmp_n 35, so w = w × 30/35 + ARM_w × 5/35.
        tmp_w = w * tm / tmp_n + Fibers.ARM_w * tmp_gamma / tmp_n
        w = tmp_w
        Dim tmp_tmp_tau0 As Single
        If Fibers.IsCLT = True Then
            'CLT Section
            tmp_tmp_tau0 = Fibers.CLT_Beta_tau * Fibers.CLT_tau0 * tmp_gamma / tmp_n
            Me.b = Fibers.CLT_b_Cacovic
        Else
            tmp_tmp_tau0 = tmp_gamma / tmp_n * Math.Cos(gamma) * Math.Min(Fibers.ARM_Betac * Fibers.ARM_alphac * Fibers.ARM_fcd, Fibers.ARM_alphat * Fibers.ARM_ftd)
        End If
        ' The new tau0 is the larger of the layer's contribution and the masonry tau0 reduced to
        ' its share (tau0 × tm / tmp_n).
        tau0 = Math.Max(tmp_tmp_tau0, tau0 * tm / tmp_n)

        'Torniamo ai valori limite determinati precedentemente..
        Dim tmp_Atot As Single
        Dim tmp_A As Single = 0
        Dim tmp_fmtVor_ARM As Single


        'Determinazione della fmtVer
        If Fibers.ARM_ActiveAnchor = True Then
            ' With an active anchor, tmp_A is the bar yield force per unit total thickness.
            ' Otherwise it stays 0, so the restraint case below relies on the other terms inside
            ' its Max and Min.
            tmp_Atot = Fibers.ARM_nbr * (Fibers.ARM_phi / 2) ^ 2 * Math.PI
            tmp_A = CType(Fibers.ARM_BarMaterial, SteelMaterial).fy * tmp_Atot / tmp_n

            'Aggiorna la deformazione ultima
            gamma_u = Fibers.ARM_gamma_u / 100
            If Fibers.ARM_incr_a > -1 Then
                a = Fibers.ARM_incr_a
                incrV_limit = Fibers.ARM_incrV_limit
            End If
        End If
        'se è false non puoi condividere l'armatura che trattiene la muratura con quella antiribaltamento
        'la muratura deve avere una resistenza a trazione che la protegge a scorrimenti causati anche dai macroelementi che precederanno il crollo.
        If (MaterialForRestraint = True) Then
            'comportamento della muratura privato della parte metallica
            tmp_fmtVor_ARM = Math.Max(fmt * tm / tmp_n / 4, Math.Min(tmp_A, Fibers.ARM_Betat * Fibers.ARM_ftd * tmp_gamma / tmp_n)) ' solo per la verifica in modo da aumentare la resistenza a trazione nel caso sottopongo il materiale della muratura anche ai carichi verticali
        Else
            'fmtVor determinate precedentemente
            tmp_fmtVor_ARM = Math.Max(fmt * tm / tmp_n, Fibers.ARM_Betat * Fibers.ARM_ftd * tmp_gamma / tmp_n) ' solo per la verifica in modo da aumentare la resistenza a trazione nel caso sottopongo il materiale della muratura anche ai carichi verticali
            'Aggiorna la deformazione ultima
            gamma_u = Fibers.ARM_gamma_u / 100

            If Fibers.ARM_incr_a > -1 Then
                a = Fibers.ARM_incr_a
                incrV_limit = Fibers.ARM_incrV_limit
            End If


        End If


        ' In the restraint case, traction is the larger of a quarter of the masonry share and the
        ' layer term capped by the anchor force. Otherwise it is the larger of the full masonry
        ' share and the layer term, and gamma_u and the damage values are updated. Compression and
        ' modulus add the layer's share to the masonry share in both directions.
        _fmtVer = tmp_fmtVor_ARM
        _fmVer = fm * tm / tmp_n + Fibers.ARM_Betac * Fibers.ARM_fcd * tmp_gamma / tmp_n
        _Ever = (E * tm / tmp_n + Fibers.ARM_alpha_E * Fibers.ARM_E * tmp_gamma / tmp_n)

        _fmtOr = tmp_fmtVor_ARM
        _fmOr = fm * tm / tmp_n + Fibers.ARM_Betac * Fibers.ARM_fcd * tmp_gamma / tmp_n
        _Eor = (E * tm / tmp_n + Fibers.ARM_alpha_E * Fibers.ARM_E * tmp_gamma / tmp_n)

        'Shearing
        Dim tmp_G As Single
        ' The layer adds (alphac + alphat) × ARM_E × share × cos² × H/B to the masonry share of G:
        ' cos 0.8 and H/B 0.75 give a factor of 0.48.
        tmp_G = G * tm / tmp_n + (Fibers.ARM_alphac + Fibers.ARM_alphat) * Fibers.ARM_E * tmp_gamma / tmp_n * Math.Cos(gamma) ^ 2 * (H / B)
        G = tmp_G

        'Bending
        flex_Incr_c = Fibers.ARM_flex_incr_c
        flex_Incr_t = Fibers.ARM_flex_incr_t

        'interfacce
        InterfaceRuptureCompression = Fibers.ARM_IsLimited_DuctilityCompression
        InterfaceRuptureTraction = Fibers.ARM_IsLimited_DuctilityTraction


        If Fibers.ARM_IsLimited_DuctilityCompression = True Then
            InterfaceDuctilityCompression = Fibers.ARM_DuctilityCompression
        End If

        If Fibers.ARM_IsLimited_DuctilityTraction = True Then
            InterfaceDuctilityTraction = Fibers.ARM_DuctilityTraction
        End If

    End Sub

    ''' <summary>
    ''' Reads _fmVer and _fmOr and writes only the traction fields, so SetComputationalValues or
    ''' another reinforcement method must run first. The fiber traction per unit thickness never
    ''' exceeds the directional compression limit, and the result never falls below fmt.
    ''' </summary>
    Public Sub SetFRPProperties(ByVal Fibers As FibersTemplate, ByVal Thickness As Single)
        Dim tmp_Mean_fvV As Single = 0
        Dim tmp_fmtVer, tmp_fmtOrt As Single

        If Fibers.AnchorLen >= 0 Then
            'nuova definizione della capacità massima dell'ancoraggio attraverso la formulazione "CNR DT-200 2004 Istruzioni per la
            'Progettazione, l'Esecuzione ed il Controllo di Interventi di Consolidamento Statico mediante l'utilizzo
            'di Compositi Fibrorinforzati - Materiali, Strutture di c.a. e di Muratura, Legno
            Dim Mean_fufu, Mean_fvV As Single
            Dim Mean_eta_v As Single

            ' For a non-negative anchor length, the anchor capacity is derived from the mean
            ' directional compression limit and the fiber modulus and thickness.
            Mean_fufu = 0.5 * (_fmVer + _fmOr)
            Mean_fvV = 0.1 * Mean_fufu
            Mean_eta_v = Math.Sqrt(Fibers.E * Fibers.nominal_th * 10 / 2 / Mean_fvV) / 10
            Dim TauBlue As Double
            Dim Gamma2Blue As Single
            TauBlue = 0.015 * Math.Sqrt(Mean_fvV * Mean_fufu) * 10
            Gamma2Blue = 2
            Dim GammaRd2 As Single
            GammaRd2 = 1.5
            tmp_Mean_fvV = 0.1 * Math.Sqrt(2 * Fibers.E * 10 * TauBlue / (Fibers.nominal_th * 10)) / (GammaRd2 * Math.Sqrt(Gamma2Blue))
            ' An anchor shorter than the computed length scales the capacity by L/η × (2 − L/η): L
            ' = η/2 gives 0.75. A length of 0 applies no reduction.
            If Fibers.AnchorLen > 0 AndAlso Fibers.AnchorLen < Mean_eta_v Then
                tmp_Mean_fvV *= Fibers.AnchorLen / Mean_eta_v * (2 - Fibers.AnchorLen / Mean_eta_v)
            End If
        Else
            ' A negative anchor length uses the mean of the two fiber yield values instead.
            tmp_Mean_fvV = 0.5 * (Fibers.fy_h + Fibers.fy_v)
        End If
        ' Example: fy_v 12, capacity 9 and thickness 30 give min(9, 12) / 30 = 0.3, capped at
        ' _fmVer.
        tmp_fmtVer = UtilBase.Min(UtilBase.Min(Fibers.fy_v, tmp_Mean_fvV) / Thickness, _fmVer)
        tmp_fmtOrt = UtilBase.Min(UtilBase.Min(Fibers.fy_h, tmp_Mean_fvV) / Thickness, _fmOr)
        _fmtVer = Math.Max(tmp_fmtVer, fmt)
        _fmtOr = Math.Max(tmp_fmtOrt, fmt)

    End Sub

    ''' <summary>
    ''' Only the Bradetix typology with index 0 is applied; any other index changes nothing, not even
    ''' the Bradetix field. Texture is not rebuilt here.
    ''' </summary>
    Public Sub SetForBradetixMaterial(ByVal isop As BradetixTypology)
        'This sub apply specific value to an ad-hoc Masonry type
        If isop.Index = 0 Then

            Bradetix = isop

            NewMaterial = True   ' non abilito unboxing
            ElementType = ElementTypeEnum.LaterizioSemipieno
            ElementCategory = ElementCategoryEnum.I
            fbk = 0.8
            fbkOrtho = 0.15
            MortarClass = 0
            ExecutionClass = ExecutionClassEnum.First
            MortarCompositionSpec = False
            MortarComposition = 0
            MortarDeclaredStrength = 2.5
            GammaM = 1.0
            GammaRd = 1.2

            w = 0.000008
            NewMUseSuggestedValues = False

            Image = isop.Image
            ImageH = isop.txHeight
            ImageW = isop.txWidth

        End If
    End Sub

    ''' <summary>
    ''' AllowAdvanced keeps a user-entered fmt. Otherwise NullTraction selects 0.00001 or 0.005.
    ''' </summary>
    Public Sub SetTraction()
        If AllowAdvanced Then Exit Sub
        If NullTraction Then
            fmt = 0.00001
        Else
            fmt = 0.005
        End If
    End Sub

    ''' <summary>
    ''' Fills N_BB and F_BB with shear force against axial value for panel p, always returning
    ''' Nothing. MohrCoulomb gives a rectangle when mu is 0 and a triangle otherwise. TurnsekCacovic
    ''' gives a 101-point closed curve mirrored about the origin. With ForzaMollaDiagonale set,
    ''' p.CosA is updated on the panel itself.
    ''' </summary>
    Public Function GetShearBackboneCurve(ByRef N_BB As NumericList, ByRef F_BB As NumericList, ByVal ascMin As Double, ByVal ascMax As Double, ByVal p As Panel, ByVal ForzaMollaDiagonale As Boolean)
        Dim ElementMasonryMaterial As MasonryMaterial = Nothing
        Dim tmp_E, tmp_fm As Single
        Dim tmp_fmt As Single



        ' Despite the variable name, this takes the tau0 of the material previewed for the panel,
        ' which may differ from this material's own tau0.
        tmp_fmt = Model.Elements.preview_MasonryMaterial(p, ElementMasonryMaterial, tmp_E, tmp_fm).tau0

        'assegna l'area minima considerando due quadranti indicata l'inclinazione
        Dim tmp_Atot, tmp_Area As Single


        If (ForzaMollaDiagonale) Then
            Dim ga As Single = Math.Atan(p.H / p.B)
            p.CosA = Math.Cos(ga)
        End If

        tmp_Atot = p.GetThickness * p.B
        ' Base shear capacity is tau0 × thickness × B: tau0 0.06, thickness 30 and B 400 give 720.
        tmp_Area = tmp_fmt * tmp_Atot

        If YieldingCriterion = YieldingCriteria.MohrCoulomb Then

            Dim tmp_F As Single

            If ForzaMollaDiagonale = True Then
                'Proprieta della molla applicata sulla diagonale
                tmp_F = tmp_Area / (2 * p.CosA)
            Else
                'Proprieta della molla applicata sulla colonna
                tmp_F = tmp_Area
            End If

            ' With mu 0, the curve is a rectangle between ascMin and ascMax at ±tmp_F, where tmp_F
            ' is the base capacity, halved and divided by CosA for a diagonal spring.
            If mu = 0 Then

                N_BB = New NumericList(4)
                F_BB = New NumericList(4)
                N_BB.Add(ascMax)
                F_BB.Add(-tmp_F)
                N_BB.Add(ascMin)
                F_BB.Add(-tmp_F)
                N_BB.Add(ascMin)
                F_BB.Add(tmp_F)
                N_BB.Add(ascMax)
                F_BB.Add(tmp_F)
            Else

                N_BB = New NumericList(3)
                F_BB = New NumericList(3)

                ascMax = Math.Abs(ascMax)
                ' Example: tmp_Area 720 and mu 0.4 put the vertex at -1800. The outer points sit
                ' at ascMax with ±(tmp_F + mu × ascMax / (2 × CosA)).
                Dim ct As Single = -tmp_Area / mu        ' Trascuro il cut-off

                N_BB.Add(ascMax)
                F_BB.Add(-(tmp_F + mu * ascMax / (2 * p.CosA)))
                N_BB.Add(ct)
                F_BB.Add(0)
                N_BB.Add(ascMax)
                F_BB.Add(-F_BB.GetNumeric(0))

            End If

        Else
            'Funzioni che prevedono dei livelli nella curva di taglio

            Dim nump As Integer = 101
            N_BB = New NumericList(nump)
            F_BB = New NumericList(nump)
            Dim tmpVal As Single
            Dim FactorArea As Single
            ascMax = Math.Abs(ascMax)
            ' ascMin is reset to -1.5 × tmp_Area, where the TurnsekCacovic root in ShearLimite
            ' reaches exactly 0, so the curve closes at zero force.
            ascMin = -3.0F / 2.0F * tmp_Area
            FactorArea = 2 * p.CosA

            ' Integer arithmetic on 101 points gives lastPoint 49 and midPoint 50.
            Dim lastPoint As Integer = (nump - 1) / 2 - 1
            Dim midPoint As Integer = lastPoint + 1

            For cont As Integer = 0 To lastPoint

                ' The spacing follows 1 − (cont/50 − 1)^4. Point 0 sits at ascMax and point 49
                ' lies within about 1.6e-7 of the span from ascMin, so points crowd near the
                ' closing end.
                N_BB.Add(ascMax - ((ascMax - ascMin) * (1.0 - ((cont / midPoint) - 1) ^ 4)))
                tmpVal = ShearLimite(tmp_fmt, N_BB.GetNumeric(cont), tmp_Atot)

                If (ForzaMollaDiagonale) Then
                    tmpVal /= FactorArea
                End If

                F_BB.Add(tmpVal)

                'Questo passaggio serve a specchiare la funzione rispetto alla retta passante per l'origine
                N_BB.SetValue(nump - 1 - cont, N_BB.GetNumeric(cont))
                F_BB.SetValue(nump - 1 - cont, -tmpVal)
            Next
            ' The middle point closes the curve at ascMin with zero force between the upper half
            ' and the mirrored lower half.
            N_BB.SetValue(midPoint, ascMin)
            F_BB.SetValue(midPoint, 0.0!)
        End If

        Return Nothing
    End Function


    ''' <summary>
    ''' Returns shear capacity for axial value N on area At, and never returns a negative value.
    ''' MohrCoulomb gives tau0·At + mu·N, floored at 0. TurnsekCacovic gives 1.5/b × tau0·At × √(1 +
    ''' N / (1.5·tau0·At)), which is 0 when the root argument is negative.
    ''' </summary>
    Private Function ShearLimite(ByVal tau0 As Single, ByVal N As Single, Optional ByVal At As Single = 1.0) As Single
        'Indice: 0 Qmax, 1 ams, 2 div
        'Differenza con il Fortran: Non ha restituito 3 e 4 (Qmax+)
        ShearLimite = 0
        Dim tmp_taucr As Single
        tmp_taucr = tau0 * At
        If YieldingCriterion = YieldingCriteria.MohrCoulomb Then
            ShearLimite = Math.Max(0, tmp_taucr + mu * N)
        ElseIf YieldingCriterion = YieldingCriteria.TurnsekCacovic Then
            ' Example: tau0·At = 180, b = 1.5 and N = 270 give √2 × 180 ≈ 254.6. N = 0 gives 180,
            ' and N = -270 gives 0.
            ShearLimite = 1 + N / (1.5F * tmp_taucr)
            If ShearLimite >= 0 Then
                ShearLimite = 1.5F / b * tmp_taucr * Math.Sqrt(ShearLimite)
            Else
                ShearLimite = 0
            End If
        End If
        If ShearLimite < 0 Then ShearLimite = 0
    End Function


End Class
