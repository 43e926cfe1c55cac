' Builds and manages one static or pushover analysis unit, which holds a direction, a load shape,
' a control mode, two sets of solver settings and a load combination, and turns them into
' StaticAnalysis runs. UpdateAnalyses first builds a force-controlled run named "__f__" + Name,
' which starts from the initial analysis's result. Under ForceAndDisplacement control it then
' builds a displacement-controlled run "__d__" + Name, which starts from that force run. Seismic
' runs get a lateral load made from the gravity loads, spread by shape and height and shifted by
' eccentricity through init_eccentricity_data, update_eccentricity_data and
' finalize_eccentricity_data, called in that order. Other runs take the combination's conditions
' through AddLoadConditionToCombo. Settings are saved by Serialize and read back by inSerialize as
' coded fields, run results are shared through CopyFromPostRun, and generated SLU/SLE analyses
' point back to their source through GeneratedFrom.
Imports BaseLyr
Imports BaseLyr.UtilBase
Imports BaseLyr.UnitsCore
Imports lang3dm
Imports ThemeManagementUI

''' <summary>
''' Static or pushover analysis unit. It holds the settings, builds the force and displacement
''' StaticAnalysis runs and their loads, and saves itself as coded binary fields.
''' </summary>
Public Class AUStatic
    Inherits Analysis
#Region "Enumeratori"
    ''' <summary>
    ''' Force runs only the force phase, while ForceAndDisplacement also makes UpdateAnalyses build
    ''' the displacement run. SetType resets this for every type, and GetDetails, Description and
    ''' SetAUStaticExecInfo branch on it. It is saved as an integer, so its members keep their
    ''' values.
    ''' </summary>
    Enum ControlType
        Force
        ForceAndDisplacement
    End Enum
    Enum ForceTargetType
        Cb
        Displacement
        Collapse
    End Enum
    Enum DisplacementTargetType
        Displacement
        Collapse
    End Enum
    ''' <summary>
    ''' Passed to each EventStep to tell which run an event belongs to. FindEventSteps passes Force
    ''' for every field it fills.
    ''' </summary>
    Enum PhaseEnum
        Force
        Displacement
    End Enum

    ''' <summary>
    ''' Saved as integers through CInt, so members must keep their order.
    ''' </summary>
    Enum DirectionType
        PositiveX
        PositiveY
        NegativeX
        NegativeY
        Custom
        ''' <summary>
        ''' Default value of the Direction field. SetDirection gives it a zero vector, so every
        ''' lateral load built from it is zero. Among the directions that reach the eccentricity
        ''' code in UpdateAnalyses, it is the only one that shows a message.
        ''' </summary>
        NotAsigned
        ''' <summary>
        ''' Twelve directions in the horizontal plane, measured from +X. SetDirection maps each one
        ''' to the cosine and sine of its angle, for example 120° to (-0.5, 0.866, 0).
        ''' </summary>
        OnXPos30Deg
        OnXPos45Deg
        OnXPos60Deg
        OnXPos120Deg
        OnXPos135Deg
        OnXPos150Deg
        OnXPos210Deg
        OnXPos225Deg
        OnXPos240Deg
        OnXPos300Deg
        OnXPos315Deg
        OnXPos330Deg
        ''' <summary>
        ''' Straight down. The non-seismic constructor uses it, and GetDirectionComponentsAsString
        ''' falls back to it for values it does not list.
        ''' </summary>
        NegativeZ
        ''' <summary>
        ''' GetDirectionComponentsAsString writes these eight directions from DirectionVector
        ''' itself, not from fixed text, so their real components reach the output.
        ''' </summary>
        OnXPos16_70Deg
        OnXPos73_30Deg
        OnXPos106_70Deg
        OnXPos163_30Deg
        OnXPos196_70Deg
        OnXPos253_30Deg
        OnXPos286_70Deg
        OnXPos343_30Deg
        ' Read by 001_3DMacroUI (chart name of the pushover curves)
        NC60
    End Enum


    ''' <summary>
    ''' Saved as integers; LAST_ITEM equals Group1NegativeE.
    ''' </summary>
    Enum ShapeType
        ''' <summary>
        ''' Group2 shapes keep each element's weight as its lateral force, while Group1 shapes scale
        ''' that weight by height in UpdateAnalyses. The PositiveE and NegativeE variants add
        ''' accidental eccentricity with the sign their name gives, through GetEccentricity.
        ''' </summary>
        Group2 = 0
        Group1
        Group2PositiveE
        Group2NegativeE
        Group1PositiveE
        Group1NegativeE
        LAST_ITEM = 5
        ' Names the report (012) reads; nothing in this part sets them.
        Modal
        Uniform
        Parabolic
        Triangular_3DMacro
        User
        UserDefined
        Not_Reinf
    End Enum
    ''' <summary>
    ''' Read from the integer ShapeDetails when Shape is Group2, Group2PositiveE or Group2NegativeE.
    ''' SetShape picks the display name and the suffix from it.
    ''' </summary>
    Enum ShapeDetailsGroup2
        Mass = 0
        Adaptive
    End Enum
    ''' <summary>
    ''' Read from ShapeDetails when Shape is one of the Group1 values. Modal also turns on the mode
    ''' text in GetDetails and is one of the conditions checked by IsMultimodal.
    ''' </summary>
    Enum ShapeDetailsGroup1
        Triangular = 0
        Modal
        LinearDynamic
    End Enum
    ''' <summary>
    ''' File codes for Serialize and inSerialize. Each must stay unique and unchanged, and 253 ends
    ''' a block.
    ''' </summary>
    Private Const BFILE_NAME As Byte = 1
    Private Const BFILE_DIRTYPE As Byte = 2
    Private Const BFILE_DIRVECT As Byte = 3
    Private Const BFILE_SHAPE As Byte = 4
    Private Const BFILE_CONTROL As Byte = 5
    Private Const BFILE_FORCETARGET As Byte = 6
    Private Const BFILE_FORCETARGETCB As Byte = 7
    Private Const BFILE_FORCETARGETDISP As Byte = 8
    Private Const BFILE_FORCETARGETNODE As Byte = 9
    Private Const BFILE_DISPTARGETDISP As Byte = 10
    Private Const BFILE_CONTROLNODE As Byte = 11
    Private Const BFILE_NSTEPS As Byte = 12
    Private Const BFILE_MAXSTEPS As Byte = 13
    Private Const BFILE_MAXITER As Byte = 14
    Private Const BFILE_DT As Byte = 15
    Private Const BFILE_AUTOSAVE As Byte = 16
    Private Const BFILE_SAVESTEP As Byte = 17
    Private Const BFILE_TOBEEXECUTED As Byte = 18
    Private Const BFILE_MAXITERR As Byte = 19
    Private Const BFILE_D_NSTEPS As Byte = 20
    Private Const BFILE_D_MAXSTEPS As Byte = 21
    Private Const BFILE_D_MAXITER As Byte = 22
    Private Const BFILE_D_DT As Byte = 23
    Private Const BFILE_D_AUTOSAVE As Byte = 24
    Private Const BFILE_D_SAVESTEP As Byte = 25
    Private Const BFILE_D_MAXITERR As Byte = 26
    Private Const BFILE_D_SAMESETTINGS As Byte = 27
    Private Const BFILE_F_TOLERANCE As Byte = 28
    Private Const BFILE_D_TOLERANCE As Byte = 29
    Private Const BFILE_AUTYPE As Byte = 30
    Private Const BFILE_LOADCOMBINATION_TYPE As Byte = 31
    Private Const BFILE_LOADCOMBINATION_MAIN As Byte = 32
    Private Const BFILE_LOADCOMBINATION_ITEM_COND As Byte = 33
    Private Const BFILE_LOADCOMBINATION_ITEM_MULT As Byte = 34
    Private Const BFILE_INITIAL As Byte = 35
    Private Const BFILE_USESHEARCUTOFF As Byte = 36
    Private Const BFILE_SHEARCUTOFF As Byte = 37
    Private Const BFILE_WEIGHTMODE As Byte = 38
    Private Const BFILE_WEIGHT As Byte = 39
    Private Const BFILE_AUTOCONTROLPOINT As Byte = 40
    Private Const BFILE_USEDEFAULTLOADCOMBINATION As Byte = 41
    Private Const BFILE_LOADCOMBINATION_ITEM_ECCENTRICITY As Byte = 42
    Private Const BFILE_LOAD As Byte = 43
    Private Const BFILE_FUNC As Byte = 44
    Private Const BFILE_FUNCSPECIFIED As Byte = 45
    Private Const BFILE_LOADCOMBINATION_MAINTOGENERATE As Byte = 46
    Private Const BFILE_GENERATED As Byte = 47
    Private Const BFILE_GENERATEDFROM As Byte = 48
    Private Const BFILE_SOLVERCODE_F As Byte = 49
    Private Const BFILE_SOLVERCODE_D As Byte = 50
    Private Const BFILE_ISMODAL As Byte = 51
    Private Const BFILE_ISADAPTIVE As Byte = 52
    Private Const BFILE_SHAPE_DETAILS As Byte = 53
    Private Const BFILE_LIMITED_MASS As Byte = 54
    Private Const BFILE_MINIMUM_PARTECIPATING_MASS As Byte = 55
    Private Const BFILE_SINGLE_MODE As Byte = 56
    Private Const BFILE_IGNORELIMIT As Byte = 57
    Private Const BFILE_NUMODES As Byte = 58
    Private Const BFILE_NSTEPSFORADAPTIVEANALYSIS As Byte = 59
    Private Const BFILE_PARTECIPATINGMASSORNUMMODES As Byte = 60
    Private Const BFILE_ISINGROUP As Byte = 61
    Private Const BFILE_GROUPNAME As Byte = 62
    Private Const BFILE_CODENUMBER As Byte = 63
    Private Const BFILE_LIMITSTATESPECTRA As Byte = 64
    Private Const BFILE_STAGE As Byte = 65
    Private Const BFILE_ISFROMUSER As Byte = 66
    Private Const BFILE_UseSLCriterion As Byte = 67

    ''' <summary>
    ''' Chooses what ToString returns. Standard gives Name, and GeneratedCount appends a count of
    ''' the analyses generated from this one when there are any.
    ''' </summary>
    Enum ToStringEnum
        Standard
        GeneratedCount
    End Enum

#End Region

#Region "Variabili"
    Public Index As Integer
    ''' <summary>
    ''' Written only by SetType, which also resets Control and TypeMenuText. The type decides
    ''' whether UpdateAnalyses builds a lateral load or copies conditions, and whether
    ''' AddLoadConditionToCombo adds forces or imposed displacements.
    ''' </summary>
    Public AUAnalysisType As AUAnalysisTypeEnum
    ''' <summary>
    ''' The analysis this one starts from. UpdateAnalyses starts the force run from Initial's
    ''' displacement run or force run, and seismic runs take VertAnalysis and, with the default
    ''' combination, their load items from it. For seismic types SetInitial fills it automatically.
    ''' </summary>
    Public Initial As AUStatic
    ''' <summary>
    ''' Change it through SetDirection so that DirectionName, DirectionMenuText and DirectionVector
    ''' stay matched. Loads are projected on DirectionVector, while this value only picks the
    ''' eccentricity axis and the wall test.
    ''' </summary>
    Public Direction As DirectionType = DirectionType.NotAsigned
    Public TypeMenuText As String
    Public DirectionName As String
    Public DirectionMenuText As String
    ''' <summary>
    ''' Multiplies every lateral load in UpdateAnalyses and gives the push direction of the
    ''' displacement run. For Custom, CopyFrom and inSerialize overwrite it after SetDirection.
    ''' Serialize replaces Nothing with (1,0,0) before writing.
    ''' </summary>
    Public DirectionVector As Vector3F
    ''' <summary>
    ''' Set together with ShapeDetails through SetShape. ShapeDetails is a plain integer, read as
    ''' ShapeDetailsGroup1 or ShapeDetailsGroup2 depending on this value.
    ''' </summary>
    Public Shape As ShapeType
    Public ShapeDetails As Integer
    Public ShapeName As String
    Public ShapeSuffix As String
    Public ShapeMenuText As String
    Public ShapeMenuDetailsText As String
    ''' <summary>
    ''' Every SetType call overwrites it. A different value must therefore be assigned after
    ''' SetType, which is what CopyFrom and the read of a CONTROL code both do.
    ''' </summary>
    Public Control As ControlType
    ''' <summary>
    ''' Final load factor of the force run, since UpdateAnalyses ramps the load linearly from 0 to
    ''' this value. GetDetails shows it as a percentage, so 0.8 appears as 80.
    ''' </summary>
    Public ForceTargetQuota As Single
    Public AutoControlPoint As Boolean
    ''' <summary>
    ''' The point pushed by the displacement run. It is handed to SetPushFrom together with
    ''' DisplacementTargetDisplacement and DirectionVector, and Serialize writes it only when it is
    ''' not Nothing.
    ''' </summary>
    Public ControlPoint As ChosenPoint
    ''' <summary>
    ''' Target displacement of ControlPoint in the displacement run. Both constructors start it at
    ''' 10, and GetDetails shows it in the model's current length units.
    ''' </summary>
    Public DisplacementTargetDisplacement As Single
    Public UseSLCriterion As Boolean
    ''' <summary>
    ''' Handed to UtilModel.SetDefaultModelPoints with ControlPoint and ControlPointIndex. CopyFrom
    ''' gives the copy a collection of its own, and RemoveResults clears it.
    ''' </summary>
    Public ModelPoints As AnalysisModelJointCollection
    Public ControlPointIndex As Integer
    ''' <summary>
    ''' When True on a seismic analysis, UpdateAnalyses, GetLoadCombination, GetCombinedSpanLoad and
    ''' GravityMultiplier read Initial's combination instead of this one.
    ''' </summary>
    Public UseDefaultLoadCombination As Boolean
    Public LoadCombination As LoadCombination
    ''' <summary>
    ''' The load combo named "__f__" + Name, rebuilt on every force update. The force run's only
    ''' StaticLoadData refers to it with factor 1.
    ''' </summary>
    Public ForceLoad As LoadCombo
    Public ForceAnalysis As StaticAnalysis
    Public DisplacementAnalysis As StaticAnalysis
    ''' <summary>
    ''' Initial's force run. Seismic force updates assign it so that SetToBeExecuted also marks the
    ''' run this analysis starts from.
    ''' </summary>
    Public VertAnalysis As StaticAnalysis
    ''' <summary>
    ''' The event log scanned by FindEventSteps. Of the two constructors, only the non-seismic one
    ''' creates it, and CopyFromPostRun shares it with the source.
    ''' </summary>
    Public Events As EventRecorder
    ''' <summary>
    ''' Written and read only when FuncSpecified is True. CopyFrom shares this array with the source
    ''' instead of copying it.
    ''' </summary>
    Public Func(1) As LoadFunction
    Public FuncSpecified As Boolean
    ''' <summary>
    ''' AUPF_* hold the force run's solver settings and AUPD_* the displacement run's.
    ''' UpdateAnalyses passes them to the StaticAnalysis constructor as DT, then max steps, max
    ''' iterations, max_iter_r, auto save, save step and tolerance. The seismic constructor starts
    ''' with a smaller DT and more steps than the non-seismic one.
    ''' </summary>
    Public AUPF_max_steps As Integer
    Public AUPF_max_iter As Integer
    Public AUPF_max_iter_r As Integer
    Public AUPF_DT As Single
    Public AUPF_auto_save As Integer
    Public AUPF_save_step As Integer
    Public AUPF_tolerance As Single
    ''' <summary>
    ''' Saved and copied with the other settings. UpdateAnalyses reads the AUPD_* values for the
    ''' displacement run whatever this flag holds.
    ''' </summary>
    Public AUP_same_settings As Boolean
    Public AUPD_max_steps As Integer
    Public AUPD_max_iter As Integer
    Public AUPD_max_iter_r As Integer
    Public AUPD_DT As Single
    Public AUPD_auto_save As Integer
    Public AUPD_save_step As Integer
    Public AUPD_tolerance As Single
    ''' <summary>
    ''' Each of the EventStep fields below holds the first matching event of the force phase.
    ''' FindEventSteps fills them, and a field stays Nothing when no such event was recorded.
    ''' </summary>
    Public FirstYieldingRotation As EventStep
    Public First075UltimateRotation As EventStep
    Public FirstUltimateRotation As EventStep
    Public FirstYieldingRotationInFreeFrame As EventStep
    Public First075UltimateRotationInFreeFrame As EventStep
    Public FirstUltimateRotationInFreeFrame As EventStep
    Public FirstLimitRotationInPanel As EventStep
    Public FirstYieldingRotationInColumn As EventStep
    Public First075UltimateRotationInColumn As EventStep
    Public FirstUltimateRotationInColumn As EventStep
    Public FirstYieldingRotationInFreeColumn As EventStep
    Public First075UltimateRotationInFreeColumn As EventStep
    Public FirstUltimateRotationInFreeColumn As EventStep
    Public FirstYeldingShearOfPanel As EventStep
    Public FirstRoptureShearOfPanel As EventStep
    Public FirstYeldingBendingOfPanel As EventStep
    Public FirstLimitShearOfFrame As EventStep
    Public FirstLimitShearOfFrameInFreeFrame As EventStep
    Public FirstLimitShearOfFrameInColumn As EventStep
    Public FirstLimitShearOfFrameInFreeColumn As EventStep
    Public FirstLimitAllPiersRotation As EventStep
    Public FirstLimitAllPiersShearDeformation As EventStep
    Public FirstLimitAllPiersRotationAndShearDeformation As EventStep
    Public FirstLimitAllPiersShearStrength As EventStep
    ''' <summary>
    ''' The post-processed pushover set. GetCb reads Cb values from it, and RemoveResults removes it
    ''' from the post processor and clears it.
    ''' </summary>
    Public PushSet As PushSet
    Public WallPushSets As CollectionBase
    Public N As Single
    ''' <summary>
    ''' UpdateWeight and SetWeight keep Weight according to this mode.
    ''' </summary>
    Public WeightMode As WeightModeType
    Public Weight As Single
    ''' <summary>
    ''' CheckLimitStatesSameValues numbers the entries that share a LimitDisplacement.
    ''' </summary>
    Public LimitStates As AnalysisLimitStateStepCollection
    'Eccentricty data
    Private EccR As Single
    ''' <summary>
    ''' Running sums over the loads of one slab, where b is each load's offset across the load
    ''' direction. R is ΣQ, Rsg is ΣQ·Sign(b), M1sg is ΣQ·b, M1 is ΣQ·|b| and M2 is ΣQ·b².
    ''' init_eccentricity_data clears them and update_eccentricity_data adds to them.
    ''' </summary>
    Private EccRsgX As Single
    Private EccRsgY As Single
    Private EccM1sgX As Single
    Private EccM1sgY As Single
    Private EccM1X As Single
    Private EccM1Y As Single
    Private EccM2X As Single
    Private EccM2Y As Single
    ''' <summary>
    ''' Per-load offsets for the eccentricity Delta, indices 0 to 500.
    ''' </summary>
    Private EccBiX(500) As Single
    ''' <summary>
    ''' EccBiY holds the x offsets used for loads along Y, while EccBiX holds the y offsets.
    ''' </summary>
    Private EccBiY(500) As Single
    ''' <summary>
    ''' Coefficients solved by finalize_eccentricity_data and read by compute_DeltaX. The Y pair is
    ''' reached through the EccAlpha0Y and EccBeta0Y properties.
    ''' </summary>
    Private EccAlpha0X As Single
    Private EccBeta0X As Single
    Private EccAlpha0Y_ As Single
    Private EccBeta0Y_ As Single
    ''' <summary>
    ''' Generated marks an SLU/SLE analysis produced from another one, and GeneratedFrom points to
    ''' that source. CountGenerated, FindGenerated, HasGenerated and GeneratedState scan the model
    ''' for analyses pointing back to this one.
    ''' </summary>
    Public Generated As Boolean
    Public GeneratedFrom As AUStatic
    Public ToStringMode As ToStringEnum
    ''' <summary>
    ''' End codes kept while the runs do not exist. Serialize writes a run's own code when the run
    ''' exists and these otherwise, UpdateAnalyses passes them to new runs, and RemoveResults sets
    ''' both to -2.
    ''' </summary>
    Public ForceSolverEndCode As Integer
    Public DisplacementSolverEndCode As Integer
    Public IsModal As Boolean
    Public IsAdaptive As Boolean
    Public LimitedMass As Boolean
    Public MinimumPartecipatingMass As Single   ' percentuale da 0 a 100
    Public SingleMode As Boolean
    ''' <summary>
    ''' The seismic constructor copies this from the mode count of the model's modal unit.
    ''' </summary>
    Public NumModes As Integer
    Public PartecipatingMassOrNumModes As Boolean
    Public NStepsForAdaptiveAnalysis As Integer
    Public LimitStateSpectra As Integer = -1 'if LimitStateSpectra is anything other than -1 than it is an USER SPECTRA
    Public SpectraId As Object
    Public IgnoreLimit As Boolean = False 'Escludi tutti i LimiStates precedenti
    Public IsInGroup As Boolean = False  'Le analisi generate automaticamente da 
    'un input di gruppo di analisi non sono spostabili rispetto al gruppo,
    'quelle da input singolo si
    Public GroupName As String = ""  'only used if IsInGroup is TRUE
    Public CodeNumber As CodeNumberEnum = CodeNumberEnum.first 'used just for group analysis
    ''' <summary>
    ''' Numbering starts at 1, so CInt saves these values as 1 to 3.
    ''' </summary>
    Enum CodeNumberEnum
        first = 1
        second
        third
    End Enum
    ''' <summary>
    ''' nCombModes and the a, d and z arrays are shared by reference in CopyFromPostRun.
    ''' GetMultimodalInfo reads nCombModes after its two calls to _3DOutFile.
    ''' </summary>
    Public nCombModes As Integer       'numero modi combinati
    Public a() As Single               'mantiene un valore di accelerazione per ogni modo
    Public d() As Single               'Massimo spostamento per ogni modo
    Public z() As Single
    Public Stage As Integer = 1 'by default an analysis has only ONE stage
    Public IsFromUser As Boolean = False 'True if the AU is set by the user oppure
    'False if the AU is generated automatically by the software (for example: in case of
    'ISOLATION the first static analysis)
#End Region

    ''' <summary>
    ''' Builds a non-seismic analysis, with a pro-seismic combination by default, holding all
    ''' assigned load conditions at coefficient 1. SLE types take the model's variable condition as
    ''' main; SLU types are marked to generate combinations.
    ''' </summary>
    Public Sub New(ByVal model_ As Model, ByVal name_ As String, _
        Optional ByVal combtype As LoadCombination.CombinationTypeEnum = LoadCombination.CombinationTypeEnum.ProRalsalix)

        ' model must be set first, because SetInitial, SetName, the EventRecorder, the ChosenPoint
        ' and the condition loop below all read it.
        model = model_
        ' Sets Control to Force as well. No later line in this constructor changes Control.
        SetType(AUAnalysisTypeEnum.NotSeismic)
        ' With a NotSeismic type SetInitial does no lookup, so Initial ends up Nothing.
        SetInitial(Nothing)
        ' An empty name lets SetName choose one from the type.
        If name_ <> "" Then
            Name = name_
        Else
            SetName()
        End If

        Events = New EventRecorder(model)
        ForceTargetQuota = 1
        ControlPoint = New ChosenPoint(model)
        DisplacementTargetDisplacement = 10
        VertAnalysis = Nothing
        ForceAnalysis = Nothing
        DisplacementAnalysis = Nothing
        ' Force-phase settings. The AUPD_* values below are the same numbers, matching
        ' AUP_same_settings = True.
        AUPF_max_steps = 1500
        AUPF_max_iter = 150
        AUPF_max_iter_r = 50
        AUPF_DT = 0.1
        AUPF_auto_save = 10
        AUPF_save_step = 1
        AUPF_tolerance = 0.05
        AUP_same_settings = True
        AUPD_max_steps = 1500
        AUPD_max_iter = 150
        AUPD_max_iter_r = 50
        AUPD_DT = 0.1
        AUPD_auto_save = 10
        AUPD_save_step = 1
        AUPD_tolerance = 0.05
        PushSet = Nothing

        UseDefaultLoadCombination = True
        ' The combination type given, ProRalsalix by default, decides further down whether a main
        ' condition is set or combinations are marked for generation.
        LoadCombination = New LoadCombination(combtype)

        ' A condition whose ConditionType is not a defined TypeCodeEnum value is skipped entirely,
        ' so it never enters the combination.
        For Each con As LoadCondition In model.Elements.LoadConditions
            If [Enum].IsDefined(GetType(LoadCondition.TypeCodeEnum), con.ConditionType) Then
                ' AUAnalysisType is NotSeismic here, set just above, so only conditions that are
                ' neither Displacement nor UserDisplacement are added.
                If Not AUAnalysisType = AUAnalysisTypeEnum.Displacement And (Not con.ConditionType = LoadCondition.TypeCodeEnum.Displacement And Not con.ConditionType = LoadCondition.TypeCodeEnum.UserDisplacement) Then
                    LoadCombination.Add(con, 1, True, True)
                End If
                If AUAnalysisType = AUAnalysisTypeEnum.Displacement And (con.ConditionType = LoadCondition.TypeCodeEnum.Displacement Or con.ConditionType = LoadCondition.TypeCodeEnum.UserDisplacement) Then
                    LoadCombination.Add(con, 1, True, True)
                End If
            End If
        Next
        If combtype = LoadCombination.CombinationTypeEnum.SLEFrequente Or combtype = LoadCombination.CombinationTypeEnum.SLEQuasiPermanente Or combtype = LoadCombination.CombinationTypeEnum.SLERara Then
            LoadCombination.SetMain(model.Elements.LoadConditions.GetVariable)
        ElseIf combtype = LoadCombination.CombinationTypeEnum.SLU Or combtype = LoadCombination.CombinationTypeEnum.SLUGeo Then
            LoadCombination.SetToGenerate()
        End If


        ' An empty list. Control points are filled in elsewhere, through SetDefaultModelPoints.
        ModelPoints = New AnalysisModelJointCollection

        ' Assigned keeps Weight as it is, which is 0 here, until SetWeight changes it.
        WeightMode = WeightModeType.Assigned
        LimitStates = New AnalysisLimitStateStepCollection
        Generated = False
        ' Direction is -Z, so DirectionVector is (0,0,-1).
        SetDirection(DirectionType.NegativeZ)
        ' Always False here, because the type was set to NotSeismic above. The same comparison is
        ' used in the seismic constructor, where it can be True.
        UseSLCriterion = (AUAnalysisType = AUAnalysisTypeEnum.SeismicOrDynamic)
    End Sub

    ''' <summary>
    ''' Builds a seismic, non-seismic or displacement analysis with the given direction and shape.
    ''' SetType runs before SetInitial, which looks up a default only for seismic runs. Direction
    ''' and shape are set before SetName, which uses DirectionName and ShapeSuffix.
    ''' </summary>
    Public Sub New(ByVal model_ As Model, ByVal name_ As String,
                   ByVal direction_ As DirectionType, ByVal shape_ As ShapeType, ByVal from_ As AUStatic, _
                   Optional ByVal shape_detalis_ As Integer = 0, Optional ByVal AUAnalysisType As AUAnalysisTypeEnum = AUAnalysisTypeEnum.SeismicOrDynamic, _
                   Optional ByVal IsFromUser_ As Boolean = False)

        ' model must be set before SetType, because SetInitial scans model.Elements.AUStatics and
        ' SetName uses the model's dictionary text.
        model = model_
        SetType(AUAnalysisType)
        ' With from_ Nothing, a seismic type picks the first NotSeismic analysis in the model,
        ' while other types keep Nothing.
        SetInitial(from_)
        SetDirection(direction_)
        SetShape(shape_, shape_detalis_)
        If name_ <> "" Then
            Name = name_
        Else
            SetName()
        End If

        ForceTargetQuota = 1
        AutoControlPoint = True
        ' Every analysis gets its own ChosenPoint, so a change to this point does not affect other
        ' analyses.
        ControlPoint = New ChosenPoint(model)
        DisplacementTargetDisplacement = 10
        LimitedMass = True
        MinimumPartecipatingMass = 60
        SingleMode = True
        ' Read from the model's modal unit, so that unit must exist when this constructor runs.
        NumModes = model.Elements.AUModal.NumModes

        NStepsForAdaptiveAnalysis = 10
        PartecipatingMassOrNumModes = True
        VertAnalysis = Nothing
        ForceAnalysis = Nothing
        DisplacementAnalysis = Nothing
        ' Seismic force settings: 5000 steps at DT 0.01, with more iterations than the non-seismic
        ' defaults.
        AUPF_max_steps = 5000
        AUPF_max_iter = 1000
        AUPF_max_iter_r = 500
        AUPF_DT = 0.01
        AUPF_auto_save = 10
        AUPF_save_step = 1
        AUPF_tolerance = 0.05
        AUP_same_settings = True
        AUPD_max_steps = 5000
        AUPD_max_iter = 1000
        AUPD_max_iter_r = 500
        AUPD_DT = 0.01
        AUPD_auto_save = 10
        AUPD_save_step = 1
        AUPD_tolerance = 0.05
        ' SetType has already set Control.
        If Control < 0 Then
            Control = ControlType.ForceAndDisplacement
        End If
        PushSet = Nothing

        UseDefaultLoadCombination = True
        ' Always ProRalsalix here. The items come from the branches below: every condition,
        ' Initial's items, or the displacement conditions.
        LoadCombination = New LoadCombination(LoadCombination.CombinationTypeEnum.ProRalsalix)

        Me.IsFromUser = IsFromUser_
        'loading conditions
        If IsFromUser Then
            ' A user-set analysis takes every model condition at coefficient 1, with no check of
            ' its type.
            For Each con As LoadCondition In model.Elements.LoadConditions
                LoadCombination.Add(con, 1, True, True)
            Next
        Else
            ' Other analyses copy Initial's items with their coefficients. If Initial has no
            ' combination, or Initial is Nothing for a type other than Displacement, the
            ' combination stays empty.
            If Not Initial Is Nothing AndAlso Not AUAnalysisType = Analysis.AUAnalysisTypeEnum.Displacement Then
                If Not Initial.LoadCombination Is Nothing Then
                    For Each item As LoadCombinationItem In Initial.LoadCombination.Items
                        LoadCombination.Add(item.Condition, item.Coefficient, True, True)
                    Next
                End If
            ElseIf AUAnalysisType = Analysis.AUAnalysisTypeEnum.Displacement Then
                'per analisi di spostamento carichiamo gli spostamenti e non i carichi
                For Each con As LoadCondition In model.Elements.LoadConditions
                    If con.ConditionType = LoadCondition.TypeCodeEnum.Displacement Or con.ConditionType = LoadCondition.TypeCodeEnum.UserDisplacement Then
                        LoadCombination.Add(con, 1, True, True)
                    End If
                Next
            End If
        End If

        ModelPoints = New AnalysisModelJointCollection
        IsModal = False
        ' AnalysisInitial makes UpdateWeight read Weight from the results of Initial's runs.
        WeightMode = WeightModeType.AnalysisInitial
        UseSLCriterion = (Me.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic)
    End Sub

    ''' <summary>
    ''' Copies settings only. Pair this with CopyFromPostRun to share aus's runs and results.
    ''' </summary>
    Public Sub New(ByVal aus As AUStatic)
        CopyFrom(aus)
    End Sub

    ''' <summary>
    ''' Copies the settings, not the run results (see CopyFromPostRun). LoadCombination is copied
    ''' through its constructor and ModelPoints into a new collection; Func, Initial, ForceLoad and
    ''' GeneratedFrom stay shared with aus.
    ''' </summary>
    Public Overloads Sub CopyFrom(ByVal aus As AUStatic)
        ' Base fields are copied first, then SetType, which resets Control. Control is copied
        ' again further down so that aus's value wins.
        MyBase.CopyFrom(aus)
        SetType(aus.AUAnalysisType)
        ' Assigned directly, not through SetInitial, so the default lookup for seismic types does
        ' not run.
        Initial = aus.Initial
        SetDirection(aus.Direction)
        ' Assigned after SetDirection so a Custom vector survives.
        DirectionVector = aus.DirectionVector
        ' SetShape rebuilds the shape name, suffix and menu texts from the copied shape and
        ' details.
        SetShape(aus.Shape, aus.ShapeDetails)
        LimitedMass = aus.LimitedMass
        MinimumPartecipatingMass = aus.MinimumPartecipatingMass
        SingleMode = aus.SingleMode
        NumModes = aus.NumModes
        PartecipatingMassOrNumModes = aus.PartecipatingMassOrNumModes
        NStepsForAdaptiveAnalysis = aus.NStepsForAdaptiveAnalysis
        Control = aus.Control
        ForceTargetQuota = aus.ForceTargetQuota
        AutoControlPoint = aus.AutoControlPoint
        ' The same ChosenPoint object is shared with aus, not copied.
        ControlPoint = aus.ControlPoint
        DisplacementTargetDisplacement = aus.DisplacementTargetDisplacement
        ' The new collection holds the same AnalysisModelJoint objects. Clearing one list through
        ' RemoveResults leaves the other list's entries in place.
        ModelPoints = New AnalysisModelJointCollection
        For Each amp As AnalysisModelJoint In aus.ModelPoints
            ModelPoints.Add(amp)
        Next
        ControlPointIndex = aus.ControlPointIndex
        UseDefaultLoadCombination = aus.UseDefaultLoadCombination
        LoadCombination = New LoadCombination(aus.LoadCombination)
        ForceLoad = aus.ForceLoad


        Func = aus.Func
        FuncSpecified = aus.FuncSpecified
        AUPF_max_steps = aus.AUPF_max_steps
        AUPF_max_iter = aus.AUPF_max_iter
        AUPF_max_iter_r = aus.AUPF_max_iter_r
        AUPF_DT = aus.AUPF_DT
        AUPF_auto_save = aus.AUPF_auto_save
        AUPF_save_step = aus.AUPF_save_step
        AUPF_tolerance = aus.AUPF_tolerance
        AUP_same_settings = aus.AUP_same_settings
        AUPD_max_steps = aus.AUPD_max_steps
        AUPD_max_iter = aus.AUPD_max_iter
        AUPD_max_iter_r = aus.AUPD_max_iter_r
        AUPD_DT = aus.AUPD_DT
        AUPD_auto_save = aus.AUPD_auto_save
        AUPD_save_step = aus.AUPD_save_step
        AUPD_tolerance = aus.AUPD_tolerance

        WeightMode = aus.WeightMode
        Weight = aus.Weight
        Generated = aus.Generated
        GeneratedFrom = aus.GeneratedFrom
        IsModal = aus.IsModal
        IsInGroup = aus.IsInGroup
        GroupName = aus.GroupName
        CodeNumber = aus.CodeNumber
        UseSLCriterion = aus.UseSLCriterion
        IsFromUser = aus.IsFromUser
    End Sub

    ''' <summary>
    ''' Takes over run results and status; analyses, recorders and arrays are shared with aus.
    ''' </summary>
    Public Overloads Sub CopyFromPostRun(ByVal aus As AUStatic)
        ' These are plain assignments, so both analyses then refer to the same run objects.
        ' Resetting run states through RemoveResults on either one changes what the other sees.
        VertAnalysis = aus.VertAnalysis
        ForceAnalysis = aus.ForceAnalysis
        DisplacementAnalysis = aus.DisplacementAnalysis
        PushSet = aus.PushSet
        LimitStates = aus.LimitStates
        DisplacementSolverEndCode = aus.DisplacementSolverEndCode
        ForceSolverEndCode = aus.ForceSolverEndCode
        Events = aus.Events
        ExecutedNow = aus.ExecutedNow
        First075UltimateRotation = aus.First075UltimateRotation
        First075UltimateRotationInColumn = aus.First075UltimateRotationInColumn
        First075UltimateRotationInFreeColumn = aus.First075UltimateRotationInFreeColumn
        First075UltimateRotationInFreeFrame = aus.First075UltimateRotationInFreeFrame

        FirstLimitAllPiersRotation = aus.FirstLimitAllPiersRotation
        FirstLimitAllPiersRotationAndShearDeformation = aus.FirstLimitAllPiersRotationAndShearDeformation
        FirstLimitAllPiersShearDeformation = aus.FirstLimitAllPiersShearDeformation
        FirstLimitAllPiersShearStrength = aus.FirstLimitAllPiersShearStrength

        FirstLimitRotationInPanel = aus.FirstLimitRotationInPanel
        FirstLimitShearOfFrame = aus.FirstLimitShearOfFrame
        FirstLimitShearOfFrameInColumn = aus.FirstLimitShearOfFrameInColumn
        FirstLimitShearOfFrameInFreeColumn = aus.FirstLimitShearOfFrameInFreeColumn
        FirstLimitShearOfFrameInFreeFrame = aus.FirstLimitShearOfFrameInFreeFrame
        FirstRoptureShearOfPanel = aus.FirstRoptureShearOfPanel
        FirstUltimateRotation = aus.FirstUltimateRotation
        FirstUltimateRotationInColumn = aus.FirstUltimateRotationInColumn
        FirstUltimateRotationInFreeColumn = aus.FirstUltimateRotationInFreeColumn
        FirstUltimateRotationInFreeFrame = aus.FirstUltimateRotationInFreeFrame
        FirstYeldingBendingOfPanel = aus.FirstYeldingBendingOfPanel
        FirstYeldingShearOfPanel = aus.FirstYeldingShearOfPanel
        FirstYieldingRotation = aus.FirstYieldingRotation
        FirstYieldingRotationInColumn = aus.FirstYieldingRotationInColumn
        FirstYieldingRotationInFreeColumn = aus.FirstYieldingRotationInFreeColumn
        FirstYieldingRotationInFreeFrame = aus.FirstYieldingRotationInFreeFrame
        GroupResponses = aus.GroupResponses
        nGroups = aus.nGroups
        HasLastState = aus.HasLastState
        IgnoreLimit = aus.IgnoreLimit
        IsAdaptive = aus.IsAdaptive
        LimitStateSpectra = aus.LimitStateSpectra
        ListViewItem = aus.ListViewItem
        N = aus.N
        Recorder = aus.Recorder
        RunItem = aus.RunItem
        RunRow = aus.RunRow
        SpectraId = aus.SpectraId
        Stage = aus.Stage
        Time = aus.Time
        ToStringMode = aus.ToStringMode
        WallPushSets = aus.WallPushSets
        a = aus.a
        d = aus.d
        z = aus.z
        nCombModes = aus.nCombModes
    End Sub

    ''' <summary>
    ''' Also sets Control: Force for NotSeismic and Displacement, ForceAndDisplacement for seismic.
    ''' Any other Control must be set after this call.
    ''' </summary>
    Public Sub SetType(ByVal ty As AUAnalysisTypeEnum)
        AUAnalysisType = ty
        ' Types not listed keep their previous Control and TypeMenuText.
        Select Case ty
            Case Analysis.AUAnalysisTypeEnum.SeismicOrDynamic
                TypeMenuText = Language.GetFromDictionary("AUStatic", "AUStatic_Msg001")
                Control = ControlType.ForceAndDisplacement
            Case Analysis.AUAnalysisTypeEnum.NotSeismic
                TypeMenuText = Language.GetFromDictionary("AUStatic", "AUStatic_Msg002")
                Control = ControlType.Force
            Case Analysis.AUAnalysisTypeEnum.Displacement
                TypeMenuText = Language.GetFromDictionary("AUStatic", "AUStatic_Msg003")
                ' Displacement types also use Force control, so UpdateAnalyses builds no
                ' displacement run for them unless Control is changed afterwards.
                Control = ControlType.Force
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' For a seismic analysis with no init, the first NotSeismic analysis in the model becomes
    ''' Initial. Otherwise init is taken as given, Nothing included.
    ''' </summary>
    Public Sub SetInitial(ByVal init As AUStatic)
        ' The lookup runs only for a seismic type with no init given, and takes the first
        ' NotSeismic analysis in collection order.
        If init Is Nothing And AUAnalysisType = AUAnalysisTypeEnum.SeismicOrDynamic Then
            For Each item As AUStatic In model.Elements.AUStatics
                If item.AUAnalysisType = AUAnalysisTypeEnum.NotSeismic Then
                    Initial = item
                    ' Exit Sub keeps the found analysis. Without it, the last line would overwrite
                    ' Initial with init, which is Nothing here.
                    Exit Sub
                End If
            Next
            ' Reached when the model has no NotSeismic analysis. The next line leaves Initial
            ' Nothing as well.
            Initial = Nothing
        End If
        Initial = init
    End Sub

    ''' <summary>
    ''' Returns Initial's name, or a dictionary text when no initial analysis is set.
    ''' </summary>
    Public Function FromMenuText() As String
        If Initial Is Nothing Then
            FromMenuText = Language.GetFromDictionary("AUStatic", "AUStatic_Msg004")
        Else
            Return Initial.Name
        End If
    End Function

    ''' <summary>
    ''' Unknown values leave names and vector unchanged. Angle directions use the unit vector (cos,
    ''' sin) of the angle.
    ''' </summary>
    Public Sub SetDirection(ByVal direction_ As DirectionType)
        Direction = direction_
        Select Case Direction
            Case DirectionType.PositiveX
                DirectionName = "+X"
                DirectionMenuText = "+X"
                DirectionVector = New Vector3F(1, 0, 0)
            Case DirectionType.PositiveY
                DirectionName = "+Y"
                DirectionMenuText = "+Y"
                DirectionVector = New Vector3F(0, 1, 0)
            Case DirectionType.NegativeX
                DirectionName = "-X"
                DirectionMenuText = "-X"
                DirectionVector = New Vector3F(-1, 0, 0)
            Case DirectionType.NegativeY
                DirectionName = "-Y"
                DirectionMenuText = "-Y"
                DirectionVector = New Vector3F(0, -1, 0)
            Case DirectionType.Custom
                DirectionName = Language.GetFromDictionary("AUStatic", "AUStatic_Msg005")
                DirectionMenuText = "Custom"
                ' Custom starts from +X. Code that holds a custom vector assigns it after this
                ' call, as CopyFrom and inSerialize do.
                DirectionVector = New Vector3F(1, 0, 0)
            Case DirectionType.NotAsigned
                DirectionName = Language.GetFromDictionary("AUStatic", "AUStatic_Msg006")
                DirectionMenuText = Language.GetFromDictionary("AUStatic", "AUStatic_Msg007")
                ' A zero vector turns every lateral load built in UpdateAnalyses into zero.
                DirectionVector = New Vector3F(0, 0, 0)

            Case DirectionType.OnXPos30Deg
                DirectionName = "30°"
                DirectionMenuText = "30°"
                DirectionVector = New Vector3F(0.8660254F, 0.5F, 0)
            Case DirectionType.OnXPos45Deg
                DirectionName = "45°"
                DirectionMenuText = "45°"
                DirectionVector = New Vector3F(0.70710677F, 0.70710677F, 0)
            Case DirectionType.OnXPos60Deg
                DirectionName = "60°"
                DirectionMenuText = "60°"
                DirectionVector = New Vector3F(0.5F, 0.8660254F, 0)
            Case DirectionType.OnXPos120Deg
                DirectionName = "120°"
                DirectionMenuText = "120°"
                DirectionVector = New Vector3F(-0.5F, 0.8660254F, 0)
            Case DirectionType.OnXPos135Deg
                DirectionName = "135°"
                DirectionMenuText = "135°"
                DirectionVector = New Vector3F(-0.70710677F, 0.70710677F, 0)
            Case DirectionType.OnXPos150Deg
                DirectionName = "150°"
                DirectionMenuText = "150°"
                DirectionVector = New Vector3F(-0.8660254F, 0.5F, 0)
            Case DirectionType.OnXPos210Deg
                DirectionName = "210°"
                DirectionMenuText = "210°"
                DirectionVector = New Vector3F(-0.8660254F, -0.5F, 0)
            Case DirectionType.OnXPos225Deg
                DirectionName = "225°"
                DirectionMenuText = "225°"
                DirectionVector = New Vector3F(-0.70710677F, -0.70710677F, 0)
            Case DirectionType.OnXPos240Deg
                DirectionName = "240°"
                DirectionMenuText = "240°"
                DirectionVector = New Vector3F(-0.5F, -0.8660254F, 0)
            Case DirectionType.OnXPos300Deg
                DirectionName = "300°"
                DirectionMenuText = "300°"
                DirectionVector = New Vector3F(0.5F, -0.8660254F, 0)
            Case DirectionType.OnXPos315Deg
                DirectionName = "315°"
                DirectionMenuText = "315°"
                DirectionVector = New Vector3F(0.70710677F, -0.70710677F, 0)
            Case DirectionType.OnXPos330Deg
                DirectionName = "330°"
                DirectionMenuText = "330°"
                DirectionVector = New Vector3F(0.8660254F, -0.5F, 0)
            Case DirectionType.NegativeZ
                DirectionName = "-Z"
                DirectionMenuText = "-Z"
                DirectionVector = New Vector3F(0, 0, -1)
            ' The components keep the 1 : 0.3 ratio shown in the menu text.
            Case DirectionType.OnXPos16_70Deg
                DirectionName = "Ex+0.3Ey"
                DirectionMenuText = "+1.00Ex +0.30Ey"
                DirectionVector = New Vector3F(0.9174312F, 0.27522936F, 0)
            Case DirectionType.OnXPos73_30Deg
                DirectionName = "0.3Ex+Ey"
                DirectionMenuText = "+0.30Ex +1.00Ey"
                DirectionVector = New Vector3F(0.27522936F, 0.9174312F, 0)
            Case DirectionType.OnXPos106_70Deg
                DirectionName = "-0.3Ex+Ey"
                DirectionMenuText = "-0.30Ex +1.00Ey"
                DirectionVector = New Vector3F(-0.27522936F, 0.9174312F, 0)
            Case DirectionType.OnXPos163_30Deg
                DirectionName = "-Ex+0.3Ey"
                DirectionMenuText = "-1.00Ex +0.30Ey"
                DirectionVector = New Vector3F(-0.9174312F, 0.27522936F, 0)
            Case DirectionType.OnXPos196_70Deg
                DirectionName = "-Ex-0.3Ey"
                DirectionMenuText = "-1.00Ex -0.30Ey"
                DirectionVector = New Vector3F(-0.9174312F, -0.27522936F, 0)
            Case DirectionType.OnXPos253_30Deg
                DirectionName = "-0.3Ex-Ey"
                DirectionMenuText = "-0.30Ex -1.00Ey"
                DirectionVector = New Vector3F(-0.27522936F, -0.9174312F, 0)
            Case DirectionType.OnXPos286_70Deg
                DirectionName = "0.3Ex-Ey"
                DirectionMenuText = "+0.30Ex -1.00Ey"
                DirectionVector = New Vector3F(0.27522936F, -0.9174312F, 0)
            Case DirectionType.OnXPos343_30Deg
                DirectionName = "Ex-0.3Ey"
                DirectionMenuText = "+1.00Ex -0.30Ey"
                DirectionVector = New Vector3F(0.9174312F, -0.27522936F, 0)
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' ShapeDetails is read as ShapeDetailsGroup2 for the Group2 shapes and as ShapeDetailsGroup1
    ''' for the Group1 shapes.
    ''' </summary>
    Public Sub SetShape(ByVal shape_ As ShapeType, ByVal shape_details_ As Integer)
        Shape = shape_
        ShapeDetails = shape_details_
        Select Case Shape
            ' A details value outside the matching enum leaves ShapeName and ShapeSuffix as they
            ' were.
            Case ShapeType.Group2
                Select Case CType(ShapeDetails, ShapeDetailsGroup2)
                    Case ShapeDetailsGroup2.Mass
                        ShapeName = Language.GetFromDictionary("AUStatic", "AUStatic_Msg008")
                        ShapeSuffix = "Massa"
                    Case ShapeDetailsGroup2.Adaptive
                        ShapeName = Language.GetFromDictionary("AUStatic", "AUStatic_Msg009")
                        ShapeSuffix = Language.GetFromDictionary("AUStatic", "AUStatic_Msg010")
                End Select
            Case ShapeType.Group1
                Select Case CType(ShapeDetails, ShapeDetailsGroup1)
                    Case ShapeDetailsGroup1.Triangular
                        ShapeName = Language.GetFromDictionary("AUStatic", "AUStatic_Msg011")
                        ShapeSuffix = "Acc"
                    Case ShapeDetailsGroup1.Modal
                        ShapeName = Language.GetFromDictionary("AUStatic", "AUStatic_Msg012")
                        ShapeSuffix = Language.GetFromDictionary("AUStatic", "AUStatic_Msg013")
                    Case ShapeDetailsGroup1.LinearDynamic
                        ShapeName = Language.GetFromDictionary("AUStatic", "AUStatic_Msg014")
                        ShapeSuffix = Language.GetFromDictionary("AUStatic", "AUStatic_Msg015")
                End Select
            Case ShapeType.Group2PositiveE
                Select Case CType(ShapeDetails, ShapeDetailsGroup2)
                    Case ShapeDetailsGroup2.Mass
                        ShapeName = Language.GetFromDictionary("AUStatic", "AUStatic_Msg016")
                        ShapeSuffix = "Massa + e"
                    Case ShapeDetailsGroup2.Adaptive
                        ShapeName = Language.GetFromDictionary("AUStatic", "AUStatic_Msg017")
                        ShapeSuffix = Language.GetFromDictionary("AUStatic", "AUStatic_Msg018")
                End Select
            Case ShapeType.Group2NegativeE
                Select Case CType(ShapeDetails, ShapeDetailsGroup2)
                    Case ShapeDetailsGroup2.Mass
                        ShapeName = Language.GetFromDictionary("AUStatic", "AUStatic_Msg019")
                        ShapeSuffix = "Massa - e"
                    Case ShapeDetailsGroup2.Adaptive
                        ShapeName = Language.GetFromDictionary("AUStatic", "AUStatic_Msg021")
                        ShapeSuffix = Language.GetFromDictionary("AUStatic", "AUStatic_Msg022")
                End Select
            Case ShapeType.Group1PositiveE
                Select Case CType(ShapeDetails, ShapeDetailsGroup1)
                    Case ShapeDetailsGroup1.Triangular
                        ShapeName = Language.GetFromDictionary("AUStatic", "AUStatic_Msg023")
                        ShapeSuffix = "Acc + e"
                    Case ShapeDetailsGroup1.Modal
                        ShapeName = Language.GetFromDictionary("AUStatic", "AUStatic_Msg025")
                        ShapeSuffix = Language.GetFromDictionary("AUStatic", "AUStatic_Msg026")
                    Case ShapeDetailsGroup1.LinearDynamic
                        ShapeName = Language.GetFromDictionary("AUStatic", "AUStatic_Msg027")
                        ShapeSuffix = Language.GetFromDictionary("AUStatic", "AUStatic_Msg028")
                End Select
            Case ShapeType.Group1NegativeE
                Select Case CType(ShapeDetails, ShapeDetailsGroup1)
                    Case ShapeDetailsGroup1.Triangular
                        ShapeName = Language.GetFromDictionary("AUStatic", "AUStatic_Msg029")
                        ShapeSuffix = "Acc - e"
                    Case ShapeDetailsGroup1.Modal
                        ShapeName = Language.GetFromDictionary("AUStatic", "AUStatic_Msg031")
                        ShapeSuffix = Language.GetFromDictionary("AUStatic", "AUStatic_Msg032")
                    Case ShapeDetailsGroup1.LinearDynamic
                        ShapeName = Language.GetFromDictionary("AUStatic", "AUStatic_Msg033")
                        ShapeSuffix = Language.GetFromDictionary("AUStatic", "AUStatic_Msg034")
                End Select
        End Select
        ' Menu texts come from UtilModel using the raw arguments. IsSameGroup later searches
        ' ShapeMenuText for the group text.
        ShapeMenuText = UtilModel.GetAUStaticShapeMenuText(shape_)
        ShapeMenuDetailsText = UtilModel.GetAUStaticShapeDetailsMenuText(shape_, shape_details_)
    End Sub

    ''' <summary>
    ''' Non-seismic analyses are always named "Statica1".
    ''' </summary>
    Public Sub SetName()
        ' Example: direction +X with Group1 Triangular details gives the dictionary prefix
        ' followed by "+X Acc". SetDirection and SetShape must therefore have run before this.
        If AUAnalysisType = AUAnalysisTypeEnum.SeismicOrDynamic Then
            Name = Language.GetFromDictionary("AUStatic", "AUStatic_Msg035") & DirectionName & " " & ShapeSuffix
        Else
            Name = "Statica1"
        End If
    End Sub

    ''' <summary>
    ''' One of four dictionary texts, chosen by seismic or not and by Force control or not.
    ''' </summary>
    Public Function Description() As String
        If AUAnalysisType = AUAnalysisTypeEnum.SeismicOrDynamic Then
            If Control = ControlType.Force Then
                Return Language.GetFromDictionary("AUStatic", "AUStatic_Msg036")
            Else
                Return Language.GetFromDictionary("AUStatic", "AUStatic_Msg037")
            End If
        Else
            If Control = ControlType.Force Then
                Return Language.GetFromDictionary("AUStatic", "AUStatic_Msg038")
            Else
                Return Language.GetFromDictionary("AUStatic", "AUStatic_Msg039")
            End If
        End If
    End Function

    Public Function GetDetails() As String
        If AUAnalysisType = AUAnalysisTypeEnum.NotSeismic Then
            ' A Nothing combination adds no text here, and the later sections still append theirs.
            If LoadCombination Is Nothing Then
            Else
                ' SLU, SLU Geo, SLE frequent and SLE rare add a second piece: a generation note,
                ' the main condition's name, or a note that none is set, each ending in "; ".
                ' Quasi-permanent adds only its base text.
                Select Case LoadCombination.CombinationType
                    Case _3DMCore.LoadCombination.CombinationTypeEnum.ProRalsalix
                        GetDetails = Language.GetFromDictionary("AUStatic", "AUStatic_Msg040")
                    Case _3DMCore.LoadCombination.CombinationTypeEnum.SLU
                        GetDetails = Language.GetFromDictionary("AUStatic", "AUStatic_Msg041")
                        If LoadCombination.ToGenerate Then
                            GetDetails = GetDetails & Language.GetFromDictionary("AUStatic", "AUStatic_Msg042")
                        ElseIf Not LoadCombination.MainCondition Is Nothing Then
                            GetDetails = GetDetails & Language.GetFromDictionary("AUStatic", "AUStatic_Msg043") & LoadCombination.MainCondition.Name & "; "
                        Else
                            GetDetails = GetDetails & Language.GetFromDictionary("AUStatic", "AUStatic_Msg044")
                        End If
                    Case _3DMCore.LoadCombination.CombinationTypeEnum.SLUGeo
                        GetDetails = Language.GetFromDictionary("AUStatic", "AUStatic_Msg045")
                        If LoadCombination.ToGenerate Then
                            GetDetails = GetDetails & Language.GetFromDictionary("AUStatic", "AUStatic_Msg046")
                        ElseIf Not LoadCombination.MainCondition Is Nothing Then
                            GetDetails = GetDetails & Language.GetFromDictionary("AUStatic", "AUStatic_Msg047") & LoadCombination.MainCondition.Name & "; "
                        Else
                            GetDetails = GetDetails & Language.GetFromDictionary("AUStatic", "AUStatic_Msg048")
                        End If
                    Case _3DMCore.LoadCombination.CombinationTypeEnum.SLEFrequente
                        GetDetails = Language.GetFromDictionary("AUStatic", "AUStatic_Msg049")
                        If LoadCombination.ToGenerate Then
                            GetDetails = GetDetails & Language.GetFromDictionary("AUStatic", "AUStatic_Msg050")
                        ElseIf Not LoadCombination.MainCondition Is Nothing Then
                            GetDetails = GetDetails & Language.GetFromDictionary("AUStatic", "AUStatic_Msg051") & LoadCombination.MainCondition.Name & "; "
                        Else
                            GetDetails = GetDetails & Language.GetFromDictionary("AUStatic", "AUStatic_Msg052")
                        End If

                    Case _3DMCore.LoadCombination.CombinationTypeEnum.SLERara
                        GetDetails = Language.GetFromDictionary("AUStatic", "AUStatic_Msg053")
                        If LoadCombination.ToGenerate Then
                            GetDetails = GetDetails & Language.GetFromDictionary("AUStatic", "AUStatic_Msg054")
                        ElseIf Not LoadCombination.MainCondition Is Nothing Then
                            GetDetails = GetDetails & Language.GetFromDictionary("AUStatic", "AUStatic_Msg055") & LoadCombination.MainCondition.Name & "; "
                        Else
                            GetDetails = GetDetails & Language.GetFromDictionary("AUStatic", "AUStatic_Msg056")
                        End If
                    Case _3DMCore.LoadCombination.CombinationTypeEnum.SLEQuasiPermanente
                        GetDetails = Language.GetFromDictionary("AUStatic", "AUStatic_Msg057")
                    Case Else
                        GetDetails = ""
                End Select
            End If
        ElseIf AUAnalysisType = AUAnalysisTypeEnum.Displacement Then
            GetDetails = Language.GetFromDictionary("AUStatic", "AUStatic_Msg058")
        Else
            GetDetails = Language.GetFromDictionary("AUStatic", "AUStatic_Msg059")
        End If
        ' Force control reports the load target, and other control reports the control point and
        ' the target displacement. A non-seismic target of exactly 1 is not shown, while 0.8 is
        ' shown as 80 percent.
        If Control = ControlType.Force Then
            If AUAnalysisType = AUAnalysisTypeEnum.SeismicOrDynamic Then
                GetDetails = GetDetails & "Cb target = " & FormatStd(ForceTargetQuota * 100) & "%; "
            Else
                If Not ForceTargetQuota = 1 Then GetDetails = GetDetails & "Target = " & FormatStd(ForceTargetQuota * 100) & "%; "
            End If
        Else
            If AutoControlPoint Then
                GetDetails = GetDetails & Language.GetFromDictionary("AUStatic", "AUStatic_Msg060")
            Else

                If ControlPoint Is Nothing Then
                    GetDetails = GetDetails & Language.GetFromDictionary("AUStatic", "AUStatic_Msg061")
                Else
                    GetDetails = GetDetails & Language.GetFromDictionary("AUStatic", "AUStatic_Msg062") & ControlPoint.GetAsString & "; "
                End If
            End If
            ' DimensionalValue formats the target displacement in the model's current length
            ' units.
            GetDetails = GetDetails & Language.GetFromDictionary("AUStatic", "AUStatic_Msg063") & " " & DimensionalValue(DisplacementTargetDisplacement, DimensionalFiguresLibrary.dfLen, model.CurrentUnits) & "; "
        End If
        If IsInGroup Then
            ' Adds the part of the name before the first underscore.
            GetDetails = GetDetails & Left(Name, InStr(Name, "_") - 1) & Language.GetFromDictionary("AUStatic", "AUStatic_Msg083")
        End If
        ' The mode text is added only for Group1 shapes with Modal details. It says single or
        ' multiple mode and gives the minimum participating mass as a percentage.
        If (Shape = ShapeType.Group1 Or Shape = ShapeType.Group1NegativeE Or Shape = ShapeType.Group1PositiveE) AndAlso ShapeDetails = ShapeDetailsGroup1.Modal Then
            Dim temp As String = ""
            If SingleMode Then
                temp = Language.GetFromDictionary("AUStatic", "AUStatic_Msg084")
            Else
                temp = Language.GetFromDictionary("AUStatic", "AUStatic_Msg085")
            End If
            GetDetails = GetDetails & temp & Language.GetFromDictionary("AUStatic", "AUStatic_Msg086") & MinimumPartecipatingMass.ToString & "%; "
        End If
        ' Drops the last two characters, the "; " after the final piece.
        Return Left(GetDetails, Len(GetDetails) - 2)
    End Function

    ''' <summary>
    ''' Reports the model's anUserPushover code for this kind of unit.
    ''' </summary>
    Public Overrides Function type() As Integer
        Return Model.anUserPushover
    End Function

    ''' <summary>
    ''' Rebuilds the force analysis and, if asked, the displacement analysis from the current
    ''' settings. Seismic runs build the lateral load from the weights of frames, panels, bodies and
    ''' floors; the others apply the combination's conditions directly.
    ''' </summary>
    Public Sub UpdateAnalyses(ByVal UpdateForce As Boolean, ByVal UpdateDisplacement As Boolean)
        ' Always True, so the force load and analysis are rebuilt on every call, whether or not
        ' one already exists.
        Dim RecreateForced As Boolean = True
        ' Holds a single entry: ForceLoad at factor 1.
        Dim ForceLoadData() As StaticLoadData

        'Update force analysis
        If UpdateForce Then

            ' The recursive call builds only Initial's force run, passing False for the
            ' displacement run.
            If AUAnalysisType = AUAnalysisTypeEnum.SeismicOrDynamic Then 'In case of Not_seismic there is no AUInitial and then no VertAnalysis
                ' Builds the initial analysis's force run first, since VertAnalysis takes it
                ' below.
                If Not Initial Is Nothing AndAlso Initial.ForceAnalysis Is Nothing Then
                    Initial.UpdateAnalyses(True, False)
                End If
                ' If Initial is still missing or still has no force run, a message is shown and
                ' VertAnalysis keeps its previous value while the build goes on.
                If Initial Is Nothing Then
                    ShowMessage.CustomBoxMsgs("AUStatic_pusherr1", MsgBoxStyle.Exclamation, "3DMacro")
                ElseIf Initial.ForceAnalysis Is Nothing Then
                    ShowMessage.CustomBoxMsgs("AUStatic_pusherr2", MsgBoxStyle.Exclamation, "3DMacro")
                Else
                    VertAnalysis = Initial.ForceAnalysis
                End If
            End If

            If ForceAnalysis Is Nothing Or RecreateForced Then

                ' ForceLoad and the force analysis share the "__f__" + Name name; the displacement
                ' analysis below starts from that name.
                ForceLoad = New LoadCombo("__f__" & Name, 0, model, False)

                ReDim ForceLoadData(0)
                ForceLoadData(0) = New StaticLoadData(ForceLoad, 1)

                ' ecc is computed once per update and applied only to loads of
                ' eccentricity-enabled items.
                Dim ecc As Single
                Dim cidx As Integer
                If AUAnalysisType = AUAnalysisTypeEnum.SeismicOrDynamic Then
                    ecc = GetEccentricity()
                    ' First pass: totgpres sums the gravity weight of every frame, panel, body and
                    ' floor, and Momentz sums weight times height. The Group1 scaling below needs
                    ' both totals before any force is assigned.
                    Dim totgpres As Single
                    Dim Momentz As Single
                    totgpres = 0
                    Momentz = 0
                    Dim lc As LoadCombination

                    ' With the default combination, the items of the initial analysis are used.
                    If UseDefaultLoadCombination AndAlso Not Initial Is Nothing Then
                        lc = Initial.LoadCombination
                    Else
                        lc = LoadCombination
                    End If
                    'Calcolo del peso sulle pareti e sui livelli
                    For Each w As Surface In model.Elements.Walls
                        Dim tfp As Single
                        'Calcolo del peso sulle aste
                        For Each fr As Frame In w.Elements.Frames
                            ' A frame's weight sums, over all items, the line load times length
                            ' times coefficient. A frame with no Load adds zero but is still
                            ' visited.
                            tfp = 0
                            If Not fr.Load Is Nothing Then
                                For Each item As LoadCombinationItem In lc.Items
                                    cidx = model.Finder.FindLoadConditionIndex(item.Condition)
                                    tfp = tfp + fr.ConditionLineLoad(cidx, lc.CombinationType, lc.MainCondition, item.Favourable, True) * fr.Len * item.Coefficient
                                Next
                            End If
                            totgpres = totgpres + tfp
                            ' Frames count at their mean height, panels at G.z, bodies at MaxZ and
                            ' floors at their level. The same heights scale each element's force
                            ' in the assignment pass below.
                            Momentz = Momentz + tfp * fr.GetMeanZ
                        Next

                        'pannelli
                        For Each pan As Panel In w.Elements.Panels
                            ' A panel's weight sums the point loads of all its applied forces for
                            ' every item, skipping empty slots.
                            Dim ppres As Single = 0
                            For Each item As LoadCombinationItem In lc.Items
                                cidx = model.Finder.FindLoadConditionIndex(item.Condition)
                                If Not pan.AppliedForces Is Nothing Then
                                    For i As Integer = 0 To pan.AppliedForces.Count - 1
                                        If Not pan.AppliedForces(i) Is Nothing Then
                                            ppres = ppres + pan.ConditionPointLoad(i, cidx, lc.CombinationType, lc.MainCondition, item.Favourable) * item.Coefficient
                                        End If
                                    Next
                                End If
                            Next
                            totgpres = totgpres + ppres
                            Momentz = Momentz + ppres * pan.G.z
                        Next

                        'corpi
                        For Each cor As Body In w.Elements.Bodies
                            Dim cpres As Single = 0
                            For Each item As LoadCombinationItem In lc.Items
                                cidx = model.Finder.FindLoadConditionIndex(item.Condition)
                                If Not cor.AppliedForces Is Nothing Then
                                    For i As Integer = 0 To cor.AppliedForces.Count - 1
                                        If Not cor.AppliedForces(i) Is Nothing Then
                                            cpres = cpres + cor.ConditionPointLoad(i, cidx, lc.CombinationType, lc.MainCondition, item.Favourable) * item.Coefficient
                                        End If
                                    Next
                                End If
                            Next
                            totgpres = totgpres + cpres
                            Momentz = Momentz + cpres * cor.MaxZ
                        Next
                    Next

                    'Calcolo del peso sugli orizzontamenti
                    Dim temp As Single
                    Dim temp2 As Single
                    ' Permanent conditions act on the computational area, all others on the user
                    ' projected area. Floors are read from the first wall of the collection only.
                    For Each cb As CompoundBody In model.Elements.Walls.WallCollection(0).Elements.CBodies
                        ' temp collects the floor's weight over all its simple bodies and all
                        ' items.
                        temp = 0
                        For Each sb As SimpleBody In cb.Elements
                            ' Both areas are recalculated before use, because either one may be
                            ' read just below depending on the condition type.
                            sb.CalculateArea()
                            sb.CalculateComputationalArea()
                            For Each item As LoadCombinationItem In lc.Items
                                Dim aa As Single
                                If item.Condition.ConditionType = LoadCondition.TypeCodeEnum.Gravity OrElse
                                    item.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanent OrElse
                                    item.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanentDefined OrElse
                                    item.Condition.ConditionType = LoadCondition.TypeCodeEnum.StructuralPermanent Then
                                    aa = sb.ComputationalArea
                                Else
                                    aa = sb.UserProjectedArea
                                End If
                                cidx = model.Finder.FindLoadConditionIndex(item.Condition)
                                temp = temp + sb.ConditionAreaLoad(cidx, lc.CombinationType, lc.MainCondition, item.Favourable, True) * aa * item.Coefficient
                            Next
                        Next
                        totgpres = totgpres + temp
                        Momentz = Momentz + temp * cb.FloorLevel.Level
                    Next

                    'Load assignment
                    For Each w As Surface In model.Elements.Walls
                        'telai principali
                        For Each fr As Frame In w.Elements.Frames
                            ' Second pass: each element's share is projected on DirectionVector
                            ' and added to ForceLoad.
                            temp = 0
                            If Not fr.Load Is Nothing Then
                                temp = 0
                                ' The frame load is split: items with eccentricity enabled go in
                                ' this Add and the rest in the second Add below, each with its own
                                ' flag value.
                                For Each item As LoadCombinationItem In lc.Items
                                    cidx = model.Finder.FindLoadConditionIndex(item.Condition)
                                    ' Only items with EnableEccentricity go into this first total.
                                    If item.EnableEccentricity Then
                                        temp = temp + fr.ConditionLineLoad(cidx, lc.CombinationType, lc.MainCondition, item.Favourable, True) * fr.Len * item.Coefficient
                                    End If
                                Next

                                ' Group2 keeps each element's weight. Group1 scales it by height:
                                ' weight * z / Momentz * totgpres. With the floors above, z = 3
                                ' gives 100*3/900*200 = 66.7 and z = 6 gives 133.3, still 200 in
                                ' all. Momentz = 0 gives no force.
                                If Shape = ShapeType.Group2 Or Shape = ShapeType.Group2PositiveE Or Shape = ShapeType.Group2NegativeE Then
                                    temp2 = temp
                                ElseIf Shape = ShapeType.Group1 Or Shape = ShapeType.Group1PositiveE Or Shape = ShapeType.Group1NegativeE Then
                                    ' Nel caso di analisi ralsalix Gruppo 1 bisogna proporzionare inoltre la forza in base
                                    ' all'altezza di ogni elemento
                                    If Not Momentz = 0 Then
                                        temp2 = temp * fr.GetMeanZ / Momentz * totgpres
                                    Else
                                        temp2 = 0
                                    End If

                                Else 'Non previsto
                                    ShowMessage.CustomBoxMsgs("AUStatic_unknowdistforce", MsgBoxStyle.Exclamation, "3DMacro")
                                    temp2 = temp
                                End If
                                ' The force is spread over the frame, so dividing by fr.Len turns
                                ' the total into a load per unit length along DirectionVector.
                                ForceLoad.Add(fr, Model.LoadDistributionType.Uniform, Nothing, False, LoadElement.LoadTypeEnum.ForceOrDisplacement, _
                                                temp2 * DirectionVector.x / fr.Len, temp2 * DirectionVector.y / fr.Len, temp2 * DirectionVector.z / fr.Len, Nothing, True, -1)

                                ' Second total: the items without eccentricity, which go into a
                                ' separate Add.
                                temp = 0
                                For Each item As LoadCombinationItem In lc.Items
                                    cidx = model.Finder.FindLoadConditionIndex(item.Condition)
                                    If Not item.EnableEccentricity Then
                                        temp = temp + fr.ConditionLineLoad(cidx, lc.CombinationType, lc.MainCondition, item.Favourable, True) * fr.Len * item.Coefficient
                                    End If
                                Next

                                If Shape = ShapeType.Group2 Or Shape = ShapeType.Group2PositiveE Or Shape = ShapeType.Group2NegativeE Then
                                    temp2 = temp
                                ElseIf Shape = ShapeType.Group1 Or Shape = ShapeType.Group1PositiveE Or Shape = ShapeType.Group1NegativeE Then
                                    ' Nel caso di analisi ralsalix Gruppo 1 bisogna proporzionare inoltre la forza in base
                                    ' all'altezza di ogni elemento
                                    If Not Momentz = 0 Then
                                        temp2 = temp * fr.GetMeanZ / Momentz * totgpres
                                    Else
                                        temp2 = 0
                                    End If

                                Else 'Non previsto
                                    ShowMessage.CustomBoxMsgs("AUStatic_unknowdistforce", MsgBoxStyle.Exclamation, "3DMacro")
                                    temp2 = temp
                                End If
                                ForceLoad.Add(fr, Model.LoadDistributionType.Uniform, Nothing, False, LoadElement.LoadTypeEnum.ForceOrDisplacement, _
                                                temp2 * DirectionVector.x / fr.Len, temp2 * DirectionVector.y / fr.Len, temp2 * DirectionVector.z / fr.Len, Nothing, False, -1)
                            End If
                        Next

                        'pannelli
                        For Each pan As Panel In w.Elements.Panels
                            ' Each applied force becomes a joint force at the panel node with the
                            ' same index. Math.Abs makes the push follow DirectionVector whatever
                            ' the sign of the weight.
                            temp = 0
                            ' AppliedForcesSource is tested but AppliedForces is looped, so
                            ' AppliedForces must be set whenever the source is.
                            If Not pan.AppliedForcesSource Is Nothing Then
                                For Each item As LoadCombinationItem In lc.Items
                                    cidx = model.Finder.FindLoadConditionIndex(item.Condition)
                                    For i As Integer = 0 To pan.AppliedForces.Count - 1
                                        If Not pan.AppliedForces(i) Is Nothing Then
                                            'Load multiplied by the zValue (see LoadArea)
                                            temp = Math.Abs(pan.ConditionPointLoad(i, cidx, lc.CombinationType, lc.MainCondition, item.Favourable) * item.Coefficient * pan.AppliedForces(i).zValue)
                                            Select Case Shape
                                                Case ShapeType.Group2, ShapeType.Group2PositiveE, ShapeType.Group2NegativeE
                                                    temp2 = temp
                                                Case ShapeType.Group1, ShapeType.Group1PositiveE, ShapeType.Group1NegativeE
                                                    ' Nel caso di analisi ralsalix Gruppo 1 bisogna proporzionare inoltre la forza in base
                                                    ' all'altezza di ogni elemento
                                                    If Not Momentz = 0 Then
                                                        temp2 = temp * pan.G.z / Momentz * totgpres
                                                    Else
                                                        temp2 = 0
                                                    End If

                                                Case Else 'Non previsto
                                                    ShowMessage.CustomBoxMsgs("AUStatic_unknowdistforce", MsgBoxStyle.Exclamation, "3DMacro")
                                                    temp2 = temp
                                            End Select
                                            ' One joint load per item and per non-empty applied
                                            ' force. A panel with two items and four forces
                                            ' therefore gets eight loads.
                                            ForceLoad.Add(pan, Model.LoadDistributionType.Joint, pan.Joints.JointCollection(i).Node, False, LoadElement.LoadTypeEnum.ForceOrDisplacement, _
                                                    temp2 * DirectionVector.x, temp2 * DirectionVector.y, temp2 * DirectionVector.z, Nothing, False, -1)
                                        End If
                                    Next
                                Next

                            End If
                        Next

                        'corpi
                        For Each cor As Body In w.Elements.Bodies
                            temp = 0
                            If Not cor.AppliedForcesSource Is Nothing Then
                                For Each item As LoadCombinationItem In lc.Items
                                    cidx = model.Finder.FindLoadConditionIndex(item.Condition)
                                    ' Only slot 0 of a body is read here, and its zValue scales
                                    ' the point load.
                                    If Not cor.AppliedForces(0) Is Nothing Then
                                        'Carico moltiplicato per il valore zValue che posso utilizzare assumendolo essere l'area rappresentativa della massa nel caso in questione
                                        temp = Math.Abs(cor.ConditionPointLoad(0, cidx, lc.CombinationType, lc.MainCondition, item.Favourable) * item.Coefficient * cor.AppliedForces(0).zValue)
                                        Select Case Shape
                                            Case ShapeType.Group2, ShapeType.Group2PositiveE, ShapeType.Group2NegativeE
                                                temp2 = temp
                                            Case ShapeType.Group1, ShapeType.Group1PositiveE, ShapeType.Group1NegativeE
                                                ' Nel caso di analisi ralsalix Gruppo 1 bisogna proporzionare inoltre la forza in base
                                                ' all'altezza di ogni elemento
                                                If Not Momentz = 0 Then
                                                    temp2 = temp * cor.MaxZ / Momentz * totgpres
                                                Else
                                                    temp2 = 0
                                                End If

                                            Case Else 'Non previsto
                                                ShowMessage.CustomBoxMsgs("AUStatic_unknowdistforce", MsgBoxStyle.Exclamation, "3DMacro")
                                                temp2 = temp
                                        End Select
                                        ForceLoad.Add(cor, Model.LoadDistributionType.Joint, Nothing, False, LoadElement.LoadTypeEnum.ForceOrDisplacement, _
                                                    temp2 * DirectionVector.x, temp2 * DirectionVector.y, temp2 * DirectionVector.z, Nothing, False, -1)
                                        ' Besides the force, a moment of the force times
                                        ' DirectionVector × np is added, np being built from the
                                        ' body centre and its applied point.
                                        Dim np As New Vector3F(New Vector3F(cor.xG, cor.yG, cor.zG), cor.AppliedForces(0).GLobalPoint)
                                        Dim lij As Vector3F = DirectionVector.CrossProduct(np)
                                        ForceLoad.Add(cor, Model.LoadDistributionType.Joint, Nothing, False, LoadElement.LoadTypeEnum.MomentOrRotation, _
                                                    temp2 * lij.x, temp2 * lij.y, temp2 * lij.z, Nothing, False, -1)
                                    End If
                                Next
                            End If
                        Next

                    Next

                    'pareti con orizzontamenti non rigidi
                    Dim temp3 As Single
                    ' Second floor pass: the floor load plus tempEcc, the load of
                    ' eccentricity-enabled items times ecc, which becomes a torque about z.
                    For Each cb As CompoundBody In model.Elements.Walls.WallCollection(0).Elements.CBodies
                        ' Floors without simple bodies are skipped. temp and tempEcc restart for
                        ' every floor.
                        If cb.Elements.Count > 0 Then
                            temp = 0
                            Dim tempEcc As Single = 0
                            For Each sb As SimpleBody In cb.Elements
                                sb.CalculateArea()
                                sb.CalculateComputationalArea()
                                For Each item As LoadCombinationItem In lc.Items
                                    Dim aa As Single
                                    If item.Condition.ConditionType = LoadCondition.TypeCodeEnum.Gravity OrElse
                                        item.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanent OrElse
                                        item.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanentDefined OrElse
                                        item.Condition.ConditionType = LoadCondition.TypeCodeEnum.StructuralPermanent Then
                                        aa = sb.ComputationalArea
                                    Else
                                        aa = sb.UserProjectedArea
                                    End If
                                    cidx = model.Finder.FindLoadConditionIndex(item.Condition)
                                    Dim temp4 As Single = sb.ConditionAreaLoad(cidx, lc.CombinationType, lc.MainCondition, item.Favourable, True) * aa * item.Coefficient
                                    temp = temp + temp4
                                    If item.EnableEccentricity Then
                                        ' Example: a floor load of 100 from an
                                        ' eccentricity-enabled item with ecc 0.6 adds 60 to
                                        ' tempEcc, which a rigid floor receives as torque about z.
                                        tempEcc = tempEcc + temp4 * ecc
                                    End If
                                Next
                            Next
                            If Shape = ShapeType.Group2 Or Shape = ShapeType.Group2PositiveE Or Shape = ShapeType.Group2NegativeE Then
                                temp2 = temp
                                temp3 = tempEcc
                            ElseIf Shape = ShapeType.Group1 Or Shape = ShapeType.Group1PositiveE Or Shape = ShapeType.Group1NegativeE Then
                                ' Nel caso di analisi ralsalix Gruppo 1 bisogna proporzionare inoltre la forza in base
                                ' all'altezza di ogni elemento
                                If Not Momentz = 0 Then
                                    temp2 = temp * cb.FloorLevel.Level / Momentz * totgpres
                                    temp3 = tempEcc * cb.FloorLevel.Level / Momentz * totgpres
                                Else
                                    temp2 = 0
                                    temp3 = 0
                                End If

                            Else 'Non previsto
                                ShowMessage.CustomBoxMsgs("AUStatic_unknowdistforce", MsgBoxStyle.Exclamation, "3DMacro")
                                temp2 = temp
                            End If
                            Select Case cb.GetCBType
                                ' LoadArea floors get no force here.
                                Case FloorTemplate.StructuralType.LoadArea
                                Case FloorTemplate.StructuralType.Rigid
                                    ' A rigid floor takes the whole force and the torque temp3 at
                                    ' its own joint.
                                    ForceLoad.Add(cb, Model.LoadDistributionType.Joint, Nothing, False, LoadElement.LoadTypeEnum.ForceOrDisplacement, _
                                    temp2 * DirectionVector.x, temp2 * DirectionVector.y, temp2 * DirectionVector.z, Nothing, True, -1)
                                    ForceLoad.Add(cb, Model.LoadDistributionType.Joint, Nothing, False, LoadElement.LoadTypeEnum.MomentOrRotation, 0, 0, temp3, Nothing, True, -1)
                                ' A plate spreads temp2 over its first simple body: one third at
                                ' the computational centre, the rest at corners and mesh nodes by
                                ' slice coefficients. Each share is then scaled by its
                                ' eccentricity Delta.
                                Case FloorTemplate.StructuralType.Plate
                                    Dim sb As SimpleBody
                                    If cb.Elements.Count = 0 Then
                                    Else
                                        Dim idxsb As Integer = cb.Elements.Count
                                        sb = cb.Elements.SimpleBodyCollection(0)
                                        ' Slices are refreshed before their coefficients are read
                                        ' below.
                                        sb.UpdateSlices(True)
                                        Dim idx As Integer = 0
                                        Dim Gc As Vector3F = sb.GetComputationalGCentre
                                        Dim afs As New AUS_sbforce_collection
                                        Dim coeff As Single

                                        ' Sums are reset here and finalized after all shares are
                                        ' recorded. idx must count shares in the same order as
                                        ' afs, because entry i of afs reads Delta at index i.
                                        init_eccentricity_data()
                                        ' The centre share is recorded at index 0 with offset zero
                                        ' from Gc, so it adds to R but not to the offset sums.
                                        afs.Add(New AUS_sbforce(temp2 / 3, AUS_sbforce.PointCode.GCentre, 0, 0))
                                        update_eccentricity_data(temp2 / 3, Gc, Gc, idx, sb)
                                        idx += 1

                                        Dim prec As Integer = sb.nNodes - 1
                                        ' An edge with n mesh nodes has n+1 slices, indexed 0 to
                                        ' n. Slice 0 goes to the edge's start corner and mesh node
                                        ' 0, slice n to mesh node n-1 and the next corner, and
                                        ' each inner slice to two mesh nodes. With no mesh nodes,
                                        ' slice 0 goes to both corners. So every slice is counted
                                        ' twice at a third.
                                        For i As Integer = 0 To sb.nNodes - 1
                                            ' A corner takes a third of the first mesh slice of
                                            ' its own edge and a third of the last slice of the
                                            ' previous edge. prec starts at the last node, so
                                            ' corner 0 pairs with the last edge.
                                            coeff = sb.Edge(i).SliceCoefficient * sb.Edge(i).MeshSliceCoefficient(0) / 3 + _
                                                sb.Edge(prec).SliceCoefficient * sb.Edge(prec).MeshSliceCoefficient(sb.Edge(prec).MeshNodes.Count) / 3
                                            afs.Add(New AUS_sbforce(temp2 * coeff, AUS_sbforce.PointCode.Corner, i, 0))
                                            update_eccentricity_data(temp2 * coeff, sb.ComputationalNode(i), Gc, idx, sb)
                                            idx += 1
                                            prec = i
                                        Next

                                        For i As Integer = 0 To sb.nNodes - 1
                                            For j As Integer = 0 To sb.Edge(i).MeshNodes.Count - 1
                                                ' A mesh node takes a third of the two slices on
                                                ' either side of it on its edge.
                                                coeff = sb.Edge(i).SliceCoefficient * _
                                                   (sb.Edge(i).MeshSliceCoefficient(j) + sb.Edge(i).MeshSliceCoefficient(j + 1)) / 3
                                                afs.Add(New AUS_sbforce(temp2 * coeff, AUS_sbforce.PointCode.Mesh, i, j))
                                                update_eccentricity_data(temp2 * coeff, sb.Edge(i).MeshNodes.NodeCollection(j), Gc, idx, sb)
                                                idx += 1
                                            Next
                                        Next

                                        ' Must run after every share is recorded and before
                                        ' compute_DeltaX or compute_DeltaY is read in the loop
                                        ' below.
                                        finalize_eccentricity_data()

                                        ' Example for direction +X: a share of 10 with DeltaX 0.5
                                        ' and ecc 0.6 becomes 10 + 0.5·0.6·10 = 13 before it is
                                        ' projected on DirectionVector.
                                        For i As Integer = 0 To afs.Count - 1
                                            Dim e As AUS_sbforce = afs.AUS_sbforce_Collection(i)
                                            Dim dx As Single = compute_DeltaX(i)
                                            Dim dy As Single = compute_DeltaY(i)
                                            ' Only ±X and ±Y get the eccentricity shift.
                                            ' NotAsigned shows a message; Custom and the angle
                                            ' directions are left unshifted with no message.
                                            If Direction = DirectionType.PositiveX Or Direction = DirectionType.NegativeX Then
                                                e.Force = e.Force + dx * ecc * e.Force
                                            ElseIf Direction = DirectionType.PositiveY Or Direction = DirectionType.NegativeY Then
                                                e.Force = e.Force + dy * ecc * e.Force
                                            ElseIf Direction <> DirectionType.Custom AndAlso Direction <= DirectionType.NotAsigned Then
                                                ShowMessage.CustomBoxMsgs("AUStatic_noeccentriciti", MsgBoxStyle.Exclamation, "3DMacro")
                                            End If
                                            Select Case e.Point
                                                Case AUS_sbforce.PointCode.GCentre
                                                    ForceLoad.Add(cb, Model.LoadDistributionType.Joint, Nothing, False, LoadElement.LoadTypeEnum.ForceOrDisplacement, _
                                                             e.Force * DirectionVector.x, e.Force * DirectionVector.y, e.Force * DirectionVector.z, Nothing, True, -1)
                                                Case AUS_sbforce.PointCode.Corner
                                                    ForceLoad.Add(cb, Model.LoadDistributionType.Joint, sb.Node(e.PointIndex), False, LoadElement.LoadTypeEnum.ForceOrDisplacement, _
                                                             e.Force * DirectionVector.x, e.Force * DirectionVector.y, e.Force * DirectionVector.z, Nothing, True, -1)
                                                Case AUS_sbforce.PointCode.Mesh
                                                    ForceLoad.Add(cb, Model.LoadDistributionType.Joint, sb.Edge(e.PointIndex).MeshNodes.NodeCollection(e.PointSubIndex), False, LoadElement.LoadTypeEnum.ForceOrDisplacement, _
                                                            e.Force * DirectionVector.x, e.Force * DirectionVector.y, e.Force * DirectionVector.z, Nothing, True, -1)
                                                Case Else

                                            End Select
                                        Next

                                    End If
                                ' Other floor types get no lateral load.
                                Case Else

                            End Select

                        End If
                    Next

                Else
                    'carichi dimensionali
                    For Each item As LoadCombinationItem In LoadCombination.Items
                        ' Each item's condition goes into ForceLoad through
                        ' AddLoadConditionToCombo, scaled by the item's coefficient.
                        cidx = model.Finder.FindLoadConditionIndex(item.Condition)

                        AddLoadConditionToCombo(ForceLoad, cidx, item.Coefficient)
                    Next


                    ' Every vault in the model assigns its loads once the items have been added.
                    For Each vault As Vault In model.Elements.Vaults
                        vault.AssignLoads()
                    Next
                End If

                ' Local array; the Func field and FuncSpecified play no part here. The load factor
                ' goes linearly from 0 at pseudo-time 0 to ForceTargetQuota at 1.
                Dim Func(1) As LoadFunction
                Func(0) = New LoadFunction(0, 0)
                Func(1) = New LoadFunction(1, ForceTargetQuota) 'Nel verso di positivo

                ' The run starts from the initial analysis's displacement run if present, else
                ' from its force run, else from "0".
                Dim inf1 As String = "0"
                ' Picks the starting state from Initial's latest run, preferring displacement over
                ' force.
                If Not Initial Is Nothing Then
                    ' An analysis that is its own initial is reported and unlinked, so its run
                    ' starts from "0".
                    If Initial Is Me Then
                        ShowMessage.ShowMsg(Language.GetFromDictionary("AUStatic", "AUStatic_Msg064") & Name & Language.GetFromDictionary("AUStatic", "AUStatic_Msg065"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                        Initial = Nothing
                    ElseIf Not Initial.DisplacementAnalysis Is Nothing Then
                        inf1 = Initial.DisplacementAnalysis.Name
                    ElseIf Not Initial.ForceAnalysis Is Nothing Then
                        inf1 = Initial.ForceAnalysis.Name
                    Else
                        ShowMessage.CustomBoxMsgs("AUStatic_novert", MsgBoxStyle.Exclamation, "3DMacro")
                    End If
                End If
                ' SolverEndCode and ParentPush are set on the new object, so the previous
                ' ForceAnalysis object is no longer referenced here.
                ForceAnalysis = New StaticAnalysis("__f__" & Name, inf1, AUPF_DT, ForceLoadData, _
                    Func, 0, AUPF_max_steps, AUPF_max_iter, AUPF_max_iter_r, AUPF_auto_save, _
                    AUPF_save_step, AUPF_tolerance, model)
                ForceAnalysis.SolverEndCode = ForceSolverEndCode
                ForceAnalysis.ParentPush = Me
            End If
        End If

        ' update displacement analysis
        If UpdateDisplacement Then
            ' Only ForceAndDisplacement builds a displacement run. It starts from "__f__" + Name
            ' and pushes ControlPoint to DisplacementTargetDisplacement along DirectionVector, so
            ' ForceAnalysis must exist from this or an earlier call.
            If Control = ControlType.ForceAndDisplacement Then
                ' The ramp goes up to 1. The size of the push comes from SetPushFrom, not from the
                ' load factor.
                Dim Func(1) As LoadFunction
                Func(0) = New LoadFunction(0, 0)
                Func(1) = New LoadFunction(1, 1)
                ' No load data is passed, so the push comes only from SetPushFrom.
                DisplacementAnalysis = New StaticAnalysis("__d__" & Name, "__f__" & Name, AUPD_DT, Nothing, _
                                Func, 0, AUPD_max_steps, AUPD_max_iter, AUPD_max_iter_r, AUPD_auto_save, _
                                AUPD_save_step, AUPD_tolerance, model)

                DisplacementAnalysis.SetPushFrom(ForceAnalysis, ControlPoint, DisplacementTargetDisplacement, DirectionVector)
                DisplacementAnalysis.SolverEndCode = DisplacementSolverEndCode
                DisplacementAnalysis.ParentPush = Me
            Else
                ' Force control clears any displacement run left from an earlier update.
                DisplacementAnalysis = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds condition cidx, scaled by mult, to Combo. Floor loads go to the supporting frames,
    ''' panels and bodies, then come frame line loads, frame end loads and panel/body applied
    ''' forces. Displacement analyses get only the imposed displacements of condition cidx.
    ''' </summary>
    Public Sub AddLoadConditionToCombo(ByVal Combo As LoadCombo, ByVal cidx As Integer, ByVal mult As Single)

        ' Half-width of the band around the floor level in which a panel edge is searched.
        Dim extfrt As Single = 4

        Dim item As LoadCombinationItem
        ' item is Nothing when the condition is not in the combination. Then floor loads are
        ' skipped (gfp = 0), and frame line loads and applied forces use Favourable = False.
        item = LoadCombination.FindCondition(model.Elements.LoadConditions.LoadConditionCollection(cidx))

        Dim ii As Integer

        Dim cb As CompoundBody
        Dim sb As SimpleBody
        Dim sbe As SimpleBodyEdge

        Dim gfp As Single
        Dim dfp As Single
        Dim df As Single
        'punti di applicazione dei carichi
        Dim lp0 As New Vector3F
        Dim lp1 As New Vector3F
        Dim rp0 As Node                         'reference point 0
        Dim rp1 As Node                         'reference point 1
        Dim rp01 As New Vector3F         ' Punto medio fra rp0 rp1
        Dim d0, d1, d01 As Single
        Dim p0frc As New Vector3F
        Dim p1frc As New Vector3F
        Dim ccd As Integer
        Dim pe As Integer 'lato del pannello
        Dim La0x, La0y, La0z, La1x, La1y, La1z As Single
        Dim lb0x, lb0y, lb0z, lb1x, lb1y, lb1z As Single
        Dim ii3 As Integer
        ' Displacement analyses skip floor and frame line loads. Only the imposed-displacement
        ' blocks below apply to them.
        If AUAnalysisType <> Analysis.AUAnalysisTypeEnum.Displacement Then

            ' Floors come from the first wall only, as in UpdateAnalyses.
            For Each cb In model.Elements.Walls.WallCollection(0).Elements.CBodies
                For Each sb In cb.Elements
                    ' Sums are reset per simple body.
                    init_eccentricity_data()
                    ' ccd marks the first load this simple body adds; eccentricity indices are
                    ' counted from it.
                    ccd = Combo.Loads.Count

                    ' gfp is the area load of condition cidx on this simple body. It is 0 when the
                    ' condition is missing from the combination.
                    gfp = If(item Is Nothing, 0, sb.ConditionAreaLoad(cidx, LoadCombination.CombinationType, LoadCombination.MainCondition, item.Favourable, True))

                    If Not gfp = 0 Then
                        Dim p As Single
                        ' Permanent types use the computational area and the others the user
                        ' projected area, the same choice UpdateAnalyses makes.
                        If item.Condition.ConditionType = LoadCondition.TypeCodeEnum.Gravity OrElse
                            item.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanent OrElse
                            item.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanentDefined OrElse
                            item.Condition.ConditionType = LoadCondition.TypeCodeEnum.StructuralPermanent Then

                            sb.CalculateComputationalArea()
                            p = sb.ComputationalArea
                        Else
                            p = sb.UserProjectedArea
                        End If


                        ' Total slab load; lp0 points down (-z).
                        dfp = gfp * p * mult

                        ' Example: gfp 5 on an area of 20 with mult 1.3 gives dfp 130, so lp0 is
                        ' (0, 0, -130).
                        lp0.Assign(0, 0, -dfp)
                        For ii = 0 To sb.nNodes - 1
                            sbe = sb.Edge(ii)
                            df = sbe.DownloadCoefficient
                            ' Only edges with a positive download coefficient pass load on; each
                            ' download element takes df times its own coefficient.
                            If df > 0 Then
                                For Each el As DownloadElement In sbe.DownloadElements
                                    ' efrc is this element's fraction of the slab load. Example:
                                    ' df 0.5 and coefficient 0.4 give 0.2 of dfp.
                                    Dim efrc As Single = df * el.Coefficient
                                    Dim e As Element = el.Element
                                    If e Is Nothing Then 'Non è stata definita un'asta o pannello di scarico
                                        ' A share above 0.1% with no element is reported and
                                        ' dropped.
                                        If efrc > 0.001 Then
                                            ShowMessage.ShowMsg(Language.GetFromDictionary("AUStatic", "AUStatic_Msg066") & sb.ElementName(False) & Language.GetFromDictionary("AUStatic", "AUStatic_Msg067") & FormatStd(efrc * 100) & "%.", MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                                        End If
                                    Else
                                        Select Case e.Type
                                            Case ElementType.Frame
                                                Dim fr As Frame
                                                fr = e.GetAsFrame

                                                ' Per unit length on the frame.
                                                lp1.Assign(lp0.MultipliedBy(efrc / fr.Len))

                                                ' Rigid slabs record no eccentricity data. Other
                                                ' slabs record it only when the frame has a
                                                ' computational node.
                                                If Not sb.Format.StructuralBehaviour = FloorTemplate.StructuralType.Rigid Then
                                                    ' A missing computational node is copied from the
                                                    ' frame with the same Id found in the frame's own
                                                    ' wall.
                                                    If fr.ComputationalNode Is Nothing AndAlso Not fr.Wall.Elements.FindFrame(fr.Id) Is Nothing Then
                                                        fr.ComputationalNode = fr.Wall.Elements.FindFrame(fr.Id).ComputationalNode
                                                    End If
                                                    If Not fr.ComputationalNode Is Nothing Then
                                                        ' The index is the load's position counted from ccd,
                                                        ' taken before Combo.Add, so it equals tidx - ccd in
                                                        ' the delta loop below.
                                                        update_eccentricity_data(lp1.z, fr, sb.GetComputationalGCentre, Combo.Loads.Count - ccd, sb)
                                                    End If
                                                End If
                                                Combo.Add(fr, Model.LoadDistributionType.Uniform, Nothing, False, LoadElement.LoadTypeEnum.ForceOrDisplacement, lp1.x, lp1.y, lp1.z, sb, True, cidx)

                                            Case ElementType.Panel
                                                Dim pn As Panel
                                                pn = e
                                                ' Looks for the panel edge at floor level ±extfrt,
                                                ' then within the height span of the slab edge. If
                                                ' neither is found, a message is shown and edge 0 is
                                                ' used.
                                                pe = pn.EdgeAtLevel(cb.FloorLevel.Level - extfrt, cb.FloorLevel.Level + extfrt, 0.01)
                                                If pe < 0 Then 'Se comunque non trovo pezzettino
                                                    pe = pn.EdgeAtLevel(Min(sbe.Node0.z, sbe.Node1.z) - extfrt, Max(sbe.Node0.z, sbe.Node1.z) + extfrt, 0.01)
                                                    If pe < 0 Then
                                                        ShowMessage.CustomBoxMsgs("AUStatic_err1", MsgBoxStyle.OkOnly, "3DMacro", CObj(sb.Id), CObj(pn.Id))
                                                        pe = 0
                                                    End If
                                                End If
                                                ' rp0 and rp1 are nodes pe and nxt(pe) of the panel,
                                                ' and they take the two halves of the share.
                                                rp0 = pn.Node(pe) : rp1 = pn.Node(pn.nxt(pe))
                                                ' rp01 is the midpoint, so d0 equals d1 and d01 is
                                                ' 0.5: each node takes half of the share.
                                                rp01.Mean(rp0.GetAsVector3F, rp1.GetAsVector3F)
                                                d0 = DistanceBetween(rp01, rp0.GetAsVector3F)
                                                d1 = DistanceBetween(rp01, rp1.GetAsVector3F)
                                                d01 = d1 / (d0 + d1)
                                                p0frc.Assign(lp0.MultipliedBy(efrc * d01))
                                                p1frc.Assign(lp0.MultipliedBy(efrc * (1 - d01)))

                                                ' A missing computational node is taken from the
                                                ' panel with the same Id in its wall.
                                                If pn.ComputationalNode Is Nothing Then
                                                    pn.ComputationalNode = pn.Wall.Elements.FindPanel(pn.Id).ComputationalNode
                                                End If
                                                If Not sb.Format.StructuralBehaviour = FloorTemplate.StructuralType.Rigid Then
                                                    update_eccentricity_data(p0frc.z, pn.ComputationalNode(pe), sb.GetComputationalGCentre, Combo.Loads.Count - ccd, sb)
                                                End If
                                                Combo.Add(pn, Model.LoadDistributionType.Joint, rp0, False, LoadElement.LoadTypeEnum.ForceOrDisplacement, p0frc.x, p0frc.y, p0frc.z, sb, True, cidx)

                                                If Not sb.Format.StructuralBehaviour = FloorTemplate.StructuralType.Rigid Then
                                                    update_eccentricity_data(p1frc.z, pn.ComputationalNode(pn.nxt(pe)), sb.GetComputationalGCentre, Combo.Loads.Count - ccd, sb)
                                                End If
                                                Combo.Add(pn, Model.LoadDistributionType.Joint, rp1, False, LoadElement.LoadTypeEnum.ForceOrDisplacement, p1frc.x, p1frc.y, p1frc.z, sb, True, cidx)
                                            Case ElementType.Body
                                                Dim tbd As Body
                                                tbd = e
                                                ' A missing computational node is taken from the
                                                ' body with the same Id in its wall, as for panels.
                                                If tbd.ComputationalNode Is Nothing Then
                                                    tbd.ComputationalNode = tbd.Wall.Elements.FindBody(tbd.Id).ComputationalNode
                                                End If

                                                With tbd.Wall
                                                    ' The slab edge and the body nodes are converted to
                                                    ' the wall's local frame, so alignment is checked in
                                                    ' the wall's plane.
                                                    .ConvertToLocal(sbe.Node0.x, sbe.Node0.y, sbe.Node0.z, _
                                                                    La0x, La0y, La0z)
                                                    .ConvertToLocal(sbe.Node1.x, sbe.Node1.y, sbe.Node1.z, _
                                                                    La1x, La1y, La1z)
                                                    ' ii3 is the next node, wrapping to 0 after the last
                                                    ' one, so every body edge is tried once.
                                                    For ii2 As Integer = 0 To tbd.nNodes - 1
                                                        If ii2 < tbd.nNodes - 1 Then
                                                            ii3 = ii2 + 1
                                                        Else
                                                            ii3 = 0
                                                        End If
                                                        .ConvertToLocal(tbd.Node(ii2).x, _
                                                                        tbd.Node(ii2).y, _
                                                                        tbd.Node(ii2).z, _
                                                                        lb0x, _
                                                                        lb0y, _
                                                                        lb0z)
                                                        .ConvertToLocal(tbd.Node(ii3).x, _
                                                                        tbd.Node(ii3).y, _
                                                                        tbd.Node(ii3).z, _
                                                                        lb1x, _
                                                                        lb1y, _
                                                                        lb1z)

                                                        ' Every body edge whose two ends lie on the slab
                                                        ' edge, in wall-local x,y, gets the share, halved
                                                        ' between its nodes.
                                                        If IsAlignedWith(New Vector2F(lb0x, lb0y, 0, False), New Vector2F(La0x, La0y, 0, False), New Vector2F(La1x, La1y, 0, False), 1) = 1 And _
                                                            IsAlignedWith(New Vector2F(lb1x, lb1y, 0, False), New Vector2F(La0x, La0y, 0, False), New Vector2F(La1x, La1y, 0, False), 1) = 1 Then
                                                            rp0 = tbd.Node(ii2) : rp1 = tbd.Node(ii3)
                                                            rp01.Mean(rp0.GetAsVector3F, rp1.GetAsVector3F)
                                                            d0 = DistanceBetween(rp01, rp0.GetAsVector3F)
                                                            d1 = DistanceBetween(rp01, rp1.GetAsVector3F)
                                                            d01 = d1 / (d0 + d1)

                                                            p0frc.Assign(lp0.MultipliedBy(efrc * d01))
                                                            p1frc.Assign(lp0.MultipliedBy(efrc * (1 - d01)))
                                                            If Not sb.Format.StructuralBehaviour = FloorTemplate.StructuralType.Rigid Then
                                                                update_eccentricity_data(p0frc.z, tbd.ComputationalNode(ii2), sb.GetComputationalGCentre, Combo.Loads.Count - ccd, sb)
                                                            End If
                                                            Combo.Add(tbd, Model.LoadDistributionType.Joint, rp0, False, LoadElement.LoadTypeEnum.ForceOrDisplacement, p0frc.x, p0frc.y, p0frc.z, sb, True, cidx)
                                                            If Not sb.Format.StructuralBehaviour = FloorTemplate.StructuralType.Rigid Then
                                                                update_eccentricity_data(p1frc.z, tbd.ComputationalNode(ii3), sb.GetComputationalGCentre, Combo.Loads.Count - ccd, sb)
                                                            End If
                                                            Combo.Add(tbd, Model.LoadDistributionType.Joint, rp1, False, LoadElement.LoadTypeEnum.ForceOrDisplacement, p1frc.x, p1frc.y, p1frc.z, sb, True, cidx)
                                                        End If
                                                    Next
                                                End With
                                        End Select
                                    End If
                                Next
                            End If
                        Next
                        ' Rigid slabs skip eccentricity. Otherwise each load added for this simple
                        ' body gets its DeltaX and DeltaY.
                        If Not sb.Format.StructuralBehaviour = FloorTemplate.StructuralType.Rigid Then
                            If Not finalize_eccentricity_data() Then
                                Logger.Log(Language.GetFromDictionary("AUStatic", "AUStatic_Msg068") & sb.ElementName(False), DebugLevel.Debugging, False)
                            End If
                            ' Every load added for this simple body, whether on a frame, a panel
                            ' end or a body end, gets DeltaX and DeltaY from the offset stored at
                            ' the same index.
                            For tidx As Integer = ccd To Combo.Loads.Count - 1
                                Combo.Loads.LoadElementCollection(tidx).DeltaX = compute_DeltaX(tidx - ccd)
                                Combo.Loads.LoadElementCollection(tidx).DeltaY = compute_DeltaY(tidx - ccd)
                            Next tidx
                        End If
                    End If
                Next
            Next

            'Accidentali
            For Each w As Surface In model.Elements.Walls
                ' Frame line loads of condition cidx: the total over the length times mult, turned
                ' back into a load per length.
                For Each fr As Frame In w.Elements.Frames
                    gfp = If(item Is Nothing, fr.ConditionLineLoad(cidx, LoadCombination.CombinationType, LoadCombination.MainCondition, False, True), fr.ConditionLineLoad(cidx, LoadCombination.CombinationType, LoadCombination.MainCondition, item.Favourable, True))
                    ' Example: a line load of 2 on a frame 5 long with mult 1.5 gives a total of
                    ' -15 in z, which lp1 turns back into -3 per unit length.
                    lp0.Assign(0, 0, -gfp * fr.Len * mult)
                    lp1.Assign(lp0.MultipliedBy(1 / fr.Len))
                    ' Every frame in every wall gets this load, including zero ones.
                    Combo.Add(fr, Model.LoadDistributionType.Uniform, Nothing, False, LoadElement.LoadTypeEnum.ForceOrDisplacement, lp1.x, lp1.y, lp1.z, Nothing, True, -1)
                Next
            Next
        End If


        ' disp selects imposed displacements for Displacement analyses and forces for all other
        ' types.
        Dim disp As Boolean = AUAnalysisType = AUAnalysisTypeEnum.Displacement
        For Each w As Surface In model.Elements.Walls
            'telai principali
            For Each fr As Frame In w.Elements.Frames
                If Not fr.PointLoad(0) Is Nothing Then
                    ' Imposed displacements go in only for displacement analyses and only for
                    ' their own condition; end forces go in only for the other analyses.
                    If fr.PointLoad(0).Displacement AndAlso disp = True Then
                        ' Reference comparison: the point displacement must belong to condition
                        ' cidx itself.
                        If model.Elements.LoadConditions.LoadConditionCollection(cidx) Is fr.PointLoad(0).LoadCondition Then
                            Combo.Add(fr, Model.LoadDistributionType.Joint, fr.Node(0), fr.PointLoad(0).Displacement, LoadElement.LoadTypeEnum.ForceOrDisplacement, fr.PointLoad(0).XValue * mult, fr.PointLoad(0).YValue * mult, fr.PointLoad(0).ZValue * mult, Nothing, True, -1)
                        End If
                    ElseIf Not fr.PointLoad(0).Displacement AndAlso disp = False Then
                        Dim pl As Vector3F = fr.PointLoad(0).GetLoadValue(fr, cidx, LoadCombination.CombinationType, LoadCombination.MainCondition, item.Favourable, True)
                        ' End forces of zero magnitude are not added.
                        If pl.Abs > 0 Then
                            Combo.Add(fr, Model.LoadDistributionType.Joint, fr.Node(0), fr.PointLoad(0).Displacement, LoadElement.LoadTypeEnum.ForceOrDisplacement, pl.x * mult, pl.y * mult, pl.z * mult, Nothing, True, -1)
                        End If
                    End If
                End If

                If Not fr.PointLoad(1) Is Nothing Then
                    If fr.PointLoad(1).Displacement AndAlso disp = True Then
                        If model.Elements.LoadConditions.LoadConditionCollection(cidx) Is fr.PointLoad(1).LoadCondition Then
                            Combo.Add(fr, Model.LoadDistributionType.Joint, fr.Node(1), fr.PointLoad(1).Displacement, LoadElement.LoadTypeEnum.ForceOrDisplacement, fr.PointLoad(1).XValue * mult, fr.PointLoad(1).YValue * mult, fr.PointLoad(1).ZValue * mult, Nothing, True, -1)
                        End If
                    ElseIf Not fr.PointLoad(1).Displacement AndAlso disp = False Then
                        Dim pl As Vector3F = fr.PointLoad(1).GetLoadValue(fr, cidx, LoadCombination.CombinationType, LoadCombination.MainCondition, item.Favourable, True)
                        If pl.Abs > 0 Then
                            Combo.Add(fr, Model.LoadDistributionType.Joint, fr.Node(1), fr.PointLoad(1).Displacement, LoadElement.LoadTypeEnum.ForceOrDisplacement, pl.x * mult, pl.y * mult, pl.z * mult, Nothing, True, -1)
                        End If
                    End If
                End If
            Next

            'pannelli
            If disp Then
                ' Slots 0 to 3 are each compared with condition cidx, and each imposed
                ' displacement goes to the panel node with the same index.
                For Each pan As Panel In w.Elements.Panels
                    ' Carichi dimensionali (in forma cinematica)
                    If Not pan.AppliedDisps(0) Is Nothing AndAlso model.Elements.LoadConditions.LoadConditionCollection(cidx) Is pan.AppliedDisps(0).LoadCondition Then
                        Combo.Add(pan, Model.LoadDistributionType.Joint, pan.Node(0), pan.AppliedDisps(0).Displacement, LoadElement.LoadTypeEnum.ForceOrDisplacement,
                                  pan.AppliedDisps(0).XValue * mult, pan.AppliedDisps(0).YValue * mult, pan.AppliedDisps(0).ZValue * mult, Nothing, True, -1)
                    End If
                    If Not pan.AppliedDisps(1) Is Nothing AndAlso model.Elements.LoadConditions.LoadConditionCollection(cidx) Is pan.AppliedDisps(1).LoadCondition Then
                        Combo.Add(pan, Model.LoadDistributionType.Joint, pan.Node(1), pan.AppliedDisps(1).Displacement, LoadElement.LoadTypeEnum.ForceOrDisplacement,
                                   pan.AppliedDisps(1).XValue * mult, pan.AppliedDisps(1).YValue * mult, pan.AppliedDisps(1).ZValue * mult, Nothing, True, -1)
                    End If
                    If Not pan.AppliedDisps(2) Is Nothing AndAlso model.Elements.LoadConditions.LoadConditionCollection(cidx) Is pan.AppliedDisps(2).LoadCondition Then
                        Combo.Add(pan, Model.LoadDistributionType.Joint, pan.Node(2), pan.AppliedDisps(2).Displacement, LoadElement.LoadTypeEnum.ForceOrDisplacement,
                                  pan.AppliedDisps(2).XValue * mult, pan.AppliedDisps(2).YValue * mult, pan.AppliedDisps(2).ZValue * mult, Nothing, True, -1)
                    End If
                    If Not pan.AppliedDisps(3) Is Nothing AndAlso model.Elements.LoadConditions.LoadConditionCollection(cidx) Is pan.AppliedDisps(3).LoadCondition Then
                        Combo.Add(pan, Model.LoadDistributionType.Joint, pan.Node(3), pan.AppliedDisps(3).Displacement, LoadElement.LoadTypeEnum.ForceOrDisplacement,
                                  pan.AppliedDisps(3).XValue * mult, pan.AppliedDisps(3).YValue * mult, pan.AppliedDisps(3).ZValue * mult, Nothing, True, -1)
                    End If
                Next
            End If

        Next


        'massivi
        If Not disp Then
            ' lp holds an applied force's unit components, and lc holds them scaled by df.
            Dim lp As New Vector3F
            Dim lc As New Vector3F
            For Each w As Surface In model.Elements.Walls
                'pannelli
                For Each pan As Panel In w.Elements.Panels
                    If Not pan.AppliedForces Is Nothing Then

                        ' Up to four applied forces per panel, bounded by the array length.
                        For i As Integer = 0 To 3
                            If i < pan.AppliedForces.GetLength(0) AndAlso Not pan.AppliedForces(i) Is Nothing Then
                                If Not item Is Nothing Then
                                    ' df is the condition's point load for slot i times mult. An
                                    ' item missing from the combination uses the unfavourable
                                    ' form.
                                    df = pan.ConditionPointLoad(i, cidx, LoadCombination.CombinationType, LoadCombination.MainCondition, item.Favourable) * mult
                                Else
                                    df = pan.ConditionPointLoad(i, cidx, LoadCombination.CombinationType, LoadCombination.MainCondition, False) * mult
                                End If
                                ' Example: components (0, 0, -1) with df 12 give a joint force of
                                ' (0, 0, -12).
                                lp.Assign(pan.AppliedForces(i).XValue, pan.AppliedForces(i).YValue, pan.AppliedForces(i).ZValue)
                                lc.Assign(lp.MultipliedBy(df))
                                Combo.Add(pan, Model.LoadDistributionType.Joint, pan.Node(i), pan.AppliedForces(i).Displacement, LoadElement.LoadTypeEnum.ForceOrDisplacement, lc.x, lc.y, lc.z, Nothing, True, -1)

                            End If
                        Next

                    End If
                Next
                'corpi
                For Each cor As Body In w.Elements.Bodies

                    If Not cor.AppliedForces Is Nothing Then
                        ' For a body, slot 0 is a force and slot 1 a moment.
                        For i As Integer = 0 To 1
                            If i < cor.AppliedForces.GetLength(0) AndAlso Not cor.AppliedForces(i) Is Nothing Then
                                If Not item Is Nothing Then
                                    df = cor.ConditionPointLoad(i, cidx, LoadCombination.CombinationType, LoadCombination.MainCondition, item.Favourable) * mult
                                Else
                                    df = cor.ConditionPointLoad(i, cidx, LoadCombination.CombinationType, LoadCombination.MainCondition, False) * mult
                                End If

                                lp.Assign(cor.AppliedForces(i).XValue, cor.AppliedForces(i).YValue, cor.AppliedForces(i).ZValue)
                                lc.Assign(lp.MultipliedBy(df))
                                ' Slot 0 goes in as a force and slot 1 as a moment, each at the
                                ' body node with the same index.
                                If i = 0 Then
                                    Combo.Add(cor, Model.LoadDistributionType.Joint, cor.Node(i), cor.AppliedForces(i).Displacement, LoadElement.LoadTypeEnum.ForceOrDisplacement, lc.x, lc.y, lc.z, Nothing, True, -1)
                                End If
                                If i = 1 Then
                                    Combo.Add(cor, Model.LoadDistributionType.Joint, cor.Node(i), cor.AppliedForces(i).Displacement, LoadElement.LoadTypeEnum.MomentOrRotation, lc.x, lc.y, lc.z, Nothing, True, -1)
                                End If
                            End If
                        Next
                    End If

                Next
            Next
        End If
    End Sub


    ''' <summary>
    ''' VertAnalysis is Initial's force run (see UpdateAnalyses), so it is marked as well.
    ''' </summary>
    Public Sub SetToBeExecuted()
        ' Marks the unit and each run that exists, and skips runs that are Nothing.
        ToBeExecuted = True
        If Not VertAnalysis Is Nothing Then
            VertAnalysis.ToBeExecuted = True
        End If
        If Not ForceAnalysis Is Nothing Then
            ForceAnalysis.ToBeExecuted = True
        End If
        If Not DisplacementAnalysis Is Nothing Then
            DisplacementAnalysis.ToBeExecuted = True
        End If
    End Sub

    ''' <summary>
    ''' VertAnalysis is left unchanged here.
    ''' </summary>
    Public Sub SetNotToBeExecuted()
        ToBeExecuted = False
        If Not ForceAnalysis Is Nothing Then
            ForceAnalysis.ToBeExecuted = False
        End If
        If Not DisplacementAnalysis Is Nothing Then
            DisplacementAnalysis.ToBeExecuted = False
        End If
    End Sub
#Region "Serialization"
    ''' <summary>
    ''' Each field is written as its code and value between brackets, and inSerialize maps each code
    ''' back. Codes must stay unique and never be reused. Enum values are stored as integers, so
    ''' enum members must keep their values.
    ''' </summary>
    Public Overrides Sub Serialize(ByVal nfile As System.IO.FileStream)

        ' A missing vector is written as (1,0,0) so the reader always finds one.
        If DirectionVector Is Nothing Then
            DirectionVector = New Vector3F(1, 0, 0)
        End If

        ' Opens the block that BDataFileBracketClose ends. inSerialize reads fields until it meets
        ' the close code.
        FileUtilities.BDataFileBracketAdd(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_NAME, Name)
        If Not Initial Is Nothing Then
            ' Initial is stored by name and looked up by name when read. Without an initial
            ' analysis no INITIAL code is written, and the reader leaves Initial as Nothing.
            FileUtilities.BinaryWrite(nfile, BFILE_INITIAL, Initial.Name)
        End If
        ' AUTYPE is written before CONTROL because SetType overwrites Control on read.
        FileUtilities.BinaryWrite(nfile, BFILE_AUTYPE, CInt(AUAnalysisType))
        ' DIRTYPE precedes DIRVECT: on read SetDirection sets the standard vector, then the stored
        ' one replaces it, which keeps a Custom vector.
        FileUtilities.BinaryWrite(nfile, BFILE_DIRTYPE, CInt(Direction))
        FileUtilities.BinaryWrite(nfile, BFILE_DIRVECT, DirectionVector)
        FileUtilities.BinaryWrite(nfile, BFILE_SHAPE, CInt(Shape))
        ' Shape and details are written as separate codes. The reader keeps both in locals and
        ' applies them together after the loop.
        FileUtilities.BinaryWrite(nfile, BFILE_SHAPE_DETAILS, ShapeDetails)
        FileUtilities.BinaryWrite(nfile, BFILE_LIMITED_MASS, LimitedMass)
        FileUtilities.BinaryWrite(nfile, BFILE_MINIMUM_PARTECIPATING_MASS, MinimumPartecipatingMass)
        FileUtilities.BinaryWrite(nfile, BFILE_SINGLE_MODE, SingleMode)
        FileUtilities.BinaryWrite(nfile, BFILE_NUMODES, NumModes)
        FileUtilities.BinaryWrite(nfile, BFILE_PARTECIPATINGMASSORNUMMODES, PartecipatingMassOrNumModes)
        FileUtilities.BinaryWrite(nfile, BFILE_NSTEPSFORADAPTIVEANALYSIS, NStepsForAdaptiveAnalysis)
        ' Written after AUTYPE, so the saved Control wins over the value SetType sets on read.
        FileUtilities.BinaryWrite(nfile, BFILE_CONTROL, CInt(Control))
        FileUtilities.BinaryWrite(nfile, BFILE_FORCETARGETCB, ForceTargetQuota)
        FileUtilities.BinaryWrite(nfile, BFILE_DISPTARGETDISP, DisplacementTargetDisplacement)
        If Not ControlPoint Is Nothing Then
            ' The 0 is a placeholder that inSerialize reads and drops before the point's own
            ' block.
            FileUtilities.BinaryWrite(nfile, BFILE_CONTROLNODE, 0)
            ' The point writes its own block right after the CONTROLNODE code.
            ControlPoint.Serialize(nfile)
        End If
        FileUtilities.BinaryWrite(nfile, BFILE_AUTOCONTROLPOINT, AutoControlPoint)

        FileUtilities.BinaryWrite(nfile, BFILE_MAXSTEPS, AUPF_max_steps)
        FileUtilities.BinaryWrite(nfile, BFILE_MAXITER, AUPF_max_iter)
        FileUtilities.BinaryWrite(nfile, BFILE_MAXITERR, AUPF_max_iter_r)
        FileUtilities.BinaryWrite(nfile, BFILE_DT, AUPF_DT)
        FileUtilities.BinaryWrite(nfile, BFILE_F_TOLERANCE, AUPF_tolerance)
        FileUtilities.BinaryWrite(nfile, BFILE_AUTOSAVE, AUPF_auto_save)
        FileUtilities.BinaryWrite(nfile, BFILE_SAVESTEP, AUPF_save_step)
        FileUtilities.BinaryWrite(nfile, BFILE_D_MAXSTEPS, AUPD_max_steps)
        FileUtilities.BinaryWrite(nfile, BFILE_D_MAXITER, AUPD_max_iter)
        FileUtilities.BinaryWrite(nfile, BFILE_D_MAXITERR, AUPD_max_iter_r)
        FileUtilities.BinaryWrite(nfile, BFILE_D_DT, AUPD_DT)
        FileUtilities.BinaryWrite(nfile, BFILE_D_TOLERANCE, AUPD_tolerance)
        FileUtilities.BinaryWrite(nfile, BFILE_D_AUTOSAVE, AUPD_auto_save)
        FileUtilities.BinaryWrite(nfile, BFILE_D_SAVESTEP, AUPD_save_step)
        FileUtilities.BinaryWrite(nfile, BFILE_D_SAMESETTINGS, AUP_same_settings)
        FileUtilities.BinaryWrite(nfile, BFILE_FUNCSPECIFIED, FuncSpecified)
        ' Without FuncSpecified no FUNC code is written, and the reader keeps whatever Func it
        ' already holds.
        If FuncSpecified AndAlso Not Func Is Nothing Then
            ' Writes the upper bound, then one PseudoTime/Amplification pair per slot; a missing
            ' slot is written as 0,0.
            FileUtilities.BinaryWrite(nfile, BFILE_FUNC, Func.GetUpperBound(0))
            For i As Integer = 0 To Func.GetUpperBound(0)
                If Not Func(i) Is Nothing Then
                    BinWrite.Put(nfile, Func(i).PseudoTime)
                    BinWrite.Put(nfile, Func(i).Amplification)
                Else
                    BinWrite.Put(nfile, CSng(0))
                    BinWrite.Put(nfile, CSng(0))
                End If
            Next
        End If

        FileUtilities.BinaryWrite(nfile, BFILE_TOBEEXECUTED, ToBeExecuted)
        If Not ForceAnalysis Is Nothing Then
            ' A live run's end code is written instead of the stored field, so the saved code
            ' follows the latest solve.
            FileUtilities.BinaryWrite(nfile, BFILE_SOLVERCODE_F, CInt(ForceAnalysis.SolverEndCode))
        Else
            FileUtilities.BinaryWrite(nfile, BFILE_SOLVERCODE_F, ForceSolverEndCode)
        End If
        If Not DisplacementAnalysis Is Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_SOLVERCODE_D, CInt(DisplacementAnalysis.SolverEndCode))
        Else
            FileUtilities.BinaryWrite(nfile, BFILE_SOLVERCODE_D, DisplacementSolverEndCode)
        End If

        FileUtilities.BinaryWrite(nfile, BFILE_USEDEFAULTLOADCOMBINATION, UseDefaultLoadCombination)
        ' With no combination nothing about it is written, and inSerialize keeps the empty
        ' ProRalsalix combination it starts with.
        If Not LoadCombination Is Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_LOADCOMBINATION_TYPE, CInt(LoadCombination.CombinationType))
            If LoadCombination.ToGenerate Then
                ' 1 is only a marker: the reader reads and drops it, then calls SetToGenerate.
                ' When generation is on, no main condition is written.
                FileUtilities.BinaryWrite(nfile, BFILE_LOADCOMBINATION_MAINTOGENERATE, 1)
            ElseIf Not LoadCombination.MainCondition Is Nothing Then
                ' The main condition is stored by its index among the model's conditions.
                FileUtilities.BinaryWrite(nfile, BFILE_LOADCOMBINATION_MAIN, model.Finder.FindLoadConditionIndex(LoadCombination.MainCondition))
            End If
            ' Each COND code starts a new item. Its MULT and ECCENTRICITY must follow it, since
            ' the reader sets them on the last item added.
            For i As Integer = 0 To LoadCombination.Items.Count - 1
                FileUtilities.BinaryWrite(nfile, BFILE_LOADCOMBINATION_ITEM_COND, model.Finder.FindLoadConditionIndex(LoadCombination.Items.LoadCombinationItemCollection(i).Condition))
                FileUtilities.BinaryWrite(nfile, BFILE_LOADCOMBINATION_ITEM_MULT, LoadCombination.Items.LoadCombinationItemCollection(i).Coefficient)
                FileUtilities.BinaryWrite(nfile, BFILE_LOADCOMBINATION_ITEM_ECCENTRICITY, LoadCombination.Items.LoadCombinationItemCollection(i).EnableEccentricity)
            Next
        End If
        FileUtilities.BinaryWrite(nfile, BFILE_WEIGHTMODE, CInt(WeightMode))
        FileUtilities.BinaryWrite(nfile, BFILE_WEIGHT, Weight)
        FileUtilities.BinaryWrite(nfile, BFILE_GENERATED, Generated)
        If Not GeneratedFrom Is Nothing Then
            ' Written by Index and read back as a position in model.Elements.AUStatics, so Index
            ' must equal that position.
            FileUtilities.BinaryWrite(nfile, BFILE_GENERATEDFROM, GeneratedFrom.Index)
        End If
        FileUtilities.BinaryWrite(nfile, BFILE_ISMODAL, IsModal)
        FileUtilities.BinaryWrite(nfile, BFILE_ISADAPTIVE, IsAdaptive)
        FileUtilities.BinaryWrite(nfile, BFILE_IGNORELIMIT, IgnoreLimit)
        FileUtilities.BinaryWrite(nfile, BFILE_ISINGROUP, IsInGroup)
        FileUtilities.BinaryWrite(nfile, BFILE_GROUPNAME, GroupName)
        FileUtilities.BinaryWrite(nfile, BFILE_CODENUMBER, CInt(CodeNumber))
        FileUtilities.BinaryWrite(nfile, BFILE_LIMITSTATESPECTRA, LimitStateSpectra)
        FileUtilities.BinaryWrite(nfile, BFILE_STAGE, Stage)
        FileUtilities.BinaryWrite(nfile, BFILE_ISFROMUSER, IsFromUser)
        FileUtilities.BinaryWrite(nfile, BFILE_UseSLCriterion, UseSLCriterion)

        ' Closes the block. Every code above must have a matching case in inSerialize.
        FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    ''' <summary>
    ''' Reads coded fields until code 253; an unknown code raises error 200. Shape is applied after
    ''' the loop because SetShape needs both shape and details.
    ''' </summary>
    Public Overrides Sub inSerialize(ByVal nfile As System.IO.FileStream)
        Dim el2 As Byte
        Dim i3, i As Integer
        Dim tintvar_sh, tintvar_sh_det As Integer
        tintvar_sh = 0
        tintvar_sh_det = 0
        ' Initial and LoadCombination are reset so that nothing from before the read leaks in.
        ' Fields whose codes are absent keep their current values.
        Initial = Nothing
        LoadCombination = New LoadCombination(LoadCombination.CombinationTypeEnum.ProRalsalix)
        Dim fx, fy As Single
        Do
            el2 = BinRead.GetCode(nfile)
            Select Case el2
                Case BFILE_NAME : Name = BinRead.GetString(nfile, False)
                Case BFILE_INITIAL : Dim IniName As String = BinRead.GetString(nfile, False) : Initial = model.Finder.FindStaticAnalysisUser(IniName)
                ' SetType overwrites Control, so AUTYPE has to come before CONTROL in the stream,
                ' as Serialize writes them.
                Case BFILE_AUTYPE : SetType(BinRead.GetInteger(nfile))
                Case BFILE_DIRTYPE : SetDirection(BinRead.GetInteger(nfile))
                ' DirectionVector must already exist here; Assign copies into it.
                Case BFILE_DIRVECT : DirectionVector.Assign(BinRead.GetVector3F(nfile))
                ' Kept in locals until the loop ends, so SetShape runs once with both values.
                Case BFILE_SHAPE : tintvar_sh = BinRead.GetInteger(nfile)
                Case BFILE_SHAPE_DETAILS : tintvar_sh_det = BinRead.GetInteger(nfile)
                Case BFILE_LIMITED_MASS : LimitedMass = BinRead.GetBoolean(nfile)
                Case BFILE_MINIMUM_PARTECIPATING_MASS : MinimumPartecipatingMass = BinRead.GetSingle(nfile)
                Case BFILE_SINGLE_MODE : SingleMode = BinRead.GetBoolean(nfile)
                Case BFILE_NUMODES : NumModes = BinRead.GetInteger(nfile)
                Case BFILE_PARTECIPATINGMASSORNUMMODES : PartecipatingMassOrNumModes = BinRead.GetBoolean(nfile)
                Case BFILE_NSTEPSFORADAPTIVEANALYSIS : NStepsForAdaptiveAnalysis = BinRead.GetInteger(nfile)
                ' Assigned directly, after AUTYPE has been read, so it replaces the Control that
                ' SetType chose.
                Case BFILE_CONTROL : Control = BinRead.GetInteger(nfile)
                ' These codes are never written by Serialize but are still read and discarded when
                ' present, keeping the stream in step.
                Case BFILE_FORCETARGET : BinRead.GetInteger(nfile)
                Case BFILE_FORCETARGETCB : ForceTargetQuota = BinRead.GetSingle(nfile)
                Case BFILE_FORCETARGETDISP : Dim es As Integer = CInt(BinRead.GetSingle(nfile))
                Case BFILE_AUTOCONTROLPOINT : AutoControlPoint = BinRead.GetBoolean(nfile)
                ' Drops the integer written before the point, checks the bracket that opens the
                ' point's block, then lets a new ChosenPoint read that block.
                Case BFILE_CONTROLNODE : BinRead.GetInteger(nfile) : FileUtilities.BFileCheckAdd(nfile) : ControlPoint = New ChosenPoint(model) : ControlPoint.inSerialize(nfile)
                Case BFILE_DISPTARGETDISP : DisplacementTargetDisplacement = BinRead.GetSingle(nfile)
                Case BFILE_NSTEPS : BinRead.GetInteger(nfile)
                Case BFILE_MAXSTEPS : AUPF_max_steps = BinRead.GetInteger(nfile)
                Case BFILE_MAXITER : AUPF_max_iter = BinRead.GetInteger(nfile)
                Case BFILE_MAXITERR : AUPF_max_iter_r = BinRead.GetInteger(nfile)
                Case BFILE_DT : AUPF_DT = BinRead.GetSingle(nfile)
                Case BFILE_F_TOLERANCE : AUPF_tolerance = BinRead.GetSingle(nfile)
                Case BFILE_AUTOSAVE : AUPF_auto_save = BinRead.GetInteger(nfile)
                Case BFILE_SAVESTEP : AUPF_save_step = BinRead.GetInteger(nfile)
                Case BFILE_D_MAXSTEPS : AUPD_max_steps = BinRead.GetInteger(nfile)
                Case BFILE_D_MAXITER : AUPD_max_iter = BinRead.GetInteger(nfile)
                Case BFILE_D_MAXITERR : AUPD_max_iter_r = BinRead.GetInteger(nfile)
                Case BFILE_D_DT : AUPD_DT = BinRead.GetSingle(nfile)
                Case BFILE_D_TOLERANCE : AUPD_tolerance = BinRead.GetSingle(nfile)
                Case BFILE_D_AUTOSAVE : AUPD_auto_save = BinRead.GetInteger(nfile)
                Case BFILE_D_SAVESTEP : AUPD_save_step = BinRead.GetInteger(nfile)
                Case BFILE_SOLVERCODE_F : ForceSolverEndCode = BinRead.GetInteger(nfile)
                Case BFILE_SOLVERCODE_D : DisplacementSolverEndCode = BinRead.GetInteger(nfile)
                Case BFILE_FUNCSPECIFIED : FuncSpecified = BinRead.GetBoolean(nfile)
                ' i3 is the upper bound, so i3 + 1 pairs follow. Example: 1 gives two pairs,
                ' stored in Func(0) and Func(1).
                Case BFILE_FUNC : i3 = BinRead.GetInteger(nfile)
                    ReDim Func(i3)
                    For i = 0 To i3
                        fx = BinRead.GetSingle(nfile) : fy = BinRead.GetSingle(nfile)
                        Func(i) = New LoadFunction(fx, fy)
                    Next
                Case BFILE_USESHEARCUTOFF : BinRead.GetBoolean(nfile)
                Case BFILE_SHEARCUTOFF : BinRead.GetSingle(nfile)
                Case BFILE_D_SAMESETTINGS : AUP_same_settings = BinRead.GetBoolean(nfile)
                Case BFILE_USEDEFAULTLOADCOMBINATION : UseDefaultLoadCombination = BinRead.GetBoolean(nfile)
                ' Assigned on the combination created at the start of the read. The items arrive
                ' later, one COND code each.
                Case BFILE_LOADCOMBINATION_TYPE : LoadCombination.CombinationType = BinRead.GetInteger(nfile)
                Case BFILE_LOADCOMBINATION_MAINTOGENERATE : BinRead.GetInteger(nfile) : LoadCombination.SetToGenerate()
                ' Conditions are referenced by index, so the model's condition list must be
                ' loaded, in the same order as when saved.
                Case BFILE_LOADCOMBINATION_MAIN : LoadCombination.SetMain(model.Elements.LoadConditions.LoadConditionCollection(BinRead.GetInteger(nfile)))
                Case BFILE_LOADCOMBINATION_ITEM_COND : LoadCombination.Add(model.Elements.LoadConditions.LoadConditionCollection(BinRead.GetInteger(nfile)), 1, True, True)
                ' Applies to the item added by the most recent COND code.
                Case BFILE_LOADCOMBINATION_ITEM_MULT : LoadCombination.Items.LoadCombinationItemCollection(LoadCombination.Items.Count - 1).Coefficient = BinRead.GetSingle(nfile)
                Case BFILE_LOADCOMBINATION_ITEM_ECCENTRICITY : LoadCombination.Items.LoadCombinationItemCollection(LoadCombination.Items.Count - 1).EnableEccentricity = BinRead.GetBoolean(nfile)
                Case BFILE_TOBEEXECUTED : ToBeExecuted = BinRead.GetBoolean(nfile)
                Case BFILE_WEIGHTMODE : WeightMode = BinRead.GetInteger(nfile)
                Case BFILE_WEIGHT : Weight = BinRead.GetSingle(nfile)
                Case BFILE_GENERATED : Generated = BinRead.GetBoolean(nfile)
                ' That position must already exist in model.Elements.AUStatics when this block is
                ' read.
                Case BFILE_GENERATEDFROM : GeneratedFrom = model.Elements.AUStatics.AUStaticCollection(BinRead.GetInteger(nfile))
                Case BFILE_ISMODAL : IsModal = BinRead.GetBoolean(nfile)
                Case BFILE_ISADAPTIVE : IsAdaptive = BinRead.GetBoolean(nfile)
                Case BFILE_IGNORELIMIT : IgnoreLimit = BinRead.GetBoolean(nfile)
                Case BFILE_ISINGROUP : IsInGroup = BinRead.GetBoolean(nfile)
                Case BFILE_GROUPNAME : GroupName = BinRead.GetString(nfile, False)
                Case BFILE_CODENUMBER : CodeNumber = BinRead.GetInteger(nfile)
                Case BFILE_LIMITSTATESPECTRA : LimitStateSpectra = BinRead.GetInteger(nfile)
                Case BFILE_STAGE : Stage = BinRead.GetInteger(nfile)
                Case BFILE_ISFROMUSER : IsFromUser = BinRead.GetBoolean(nfile) 'Si trova in inSerialize e serialize
                Case BFILE_UseSLCriterion : UseSLCriterion = BinRead.GetBoolean(nfile)
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    Exit Do
                Case Else : Error 200
            End Select
        Loop
        ' Consumes the code after the end marker, matching the bracket closed in Serialize.
        BinRead.GetCode(nfile)
        ' Applied once both shape codes are read, whatever their order. Missing codes give Group2
        ' with details 0, which is Mass.
        SetShape(tintvar_sh, tintvar_sh_det)
        ' For model release below 4, UseSLCriterion is derived from the type, as in the
        ' constructors.
        If model.GetModelRelease < 4 Then
            UseSLCriterion = (AUAnalysisType = AUAnalysisTypeEnum.SeismicOrDynamic)
        End If
    End Sub
#End Region

#Region "Progress Status"

    ''' <summary>
    ''' When the force run stopped on numerical problems, the message depends on the displacement
    ''' run. A displacement analysis is assumed never to exist without ForceAnalysis.
    ''' </summary>
    Public Overrides Function GetSolverStatusEndCodeToString() As String
        ' Starts as the force run's text, and stays empty when there is no force run.
        Dim AnalysisState As String = ""
        If Not ForceAnalysis Is Nothing Then
            AnalysisState = ForceAnalysis.GetSolverStatusEndCodeToString
        End If
        If Not DisplacementAnalysis Is Nothing Then
            ' Force codes not listed here, and displacement codes not listed in the inner Select,
            ' fall through to the force run's text.
            Select Case ForceAnalysis.GetSolverStatusEndCode
                Case SolverStatusEndCode.InterrottaPerProblemiNumerici
                    Select Case DisplacementAnalysis.GetSolverStatusEndCode
                        Case SolverStatusEndCode.InterrottaPerProblemiNumerici
                            Return Language.GetFromDictionary("slvrForm", "slvrForm_Msg034")
                        Case SolverStatusEndCode.NonEseguita
                            Return Language.GetFromDictionary("slvrForm", "slvrForm_Msg034")
                        Case SolverStatusEndCode.InterrottaPerCriteriSLU
                            Return Language.GetFromDictionary("slvrForm", "slvrForm_Msg035")
                        Case SolverStatusEndCode.Completata
                            Return Language.GetFromDictionary("slvrForm", "slvrForm_Msg021")
                    End Select
                Case SolverStatusEndCode.NonEseguita
                    Return Language.GetFromDictionary("slvrForm", "slvrForm_Msg022")
                ' Example: a completed force run with a displacement run not executed gives the
                ' force text, and any other displacement state gives the displacement run's own
                ' text.
                Case SolverStatusEndCode.InterrottaPerCriteriSLU, SolverStatusEndCode.Completata
                    If DisplacementAnalysis.GetSolverStatusEndCode = SolverStatusEndCode.NonEseguita Then
                        Return AnalysisState
                    Else
                        Return DisplacementAnalysis.GetSolverStatusEndCodeToString
                    End If
            End Select
        End If
        Return AnalysisState
    End Function

    ''' <summary>
    ''' ct0 counts the runs present (initial, force, displacement) and ct those not yet run.
    ''' ExecutionState adds 1, 2 and 4 for each one not run. Example: force run done, displacement
    ''' not, no initial: ct0 = 2, ct = 1, ExecutionState = NoneIsMissing + 4.
    ''' </summary>
    Public Function GetStatusString(ByRef ct As Integer, ByRef ct0 As Integer, ByRef ExecutionState As AUExecutionStateType) As String
        ct0 = 0
        ct = 0
        ExecutionState = AUExecutionStateType.NoneIsMissing
        If Not Initial Is Nothing Then
            ct0 += 1 'Initial must be executed
            ' Initial counts as not run when it has no force run yet or its force run is still
            ' unexecuted.
            If Initial.ForceAnalysis Is Nothing OrElse Initial.ForceAnalysis.CurrentState = Analysis.anNotExec Then
                ct += 1
                ExecutionState += 1
            End If
        End If

        If Not ForceAnalysis Is Nothing Then
            ct0 += 1
            If ForceAnalysis.CurrentState = Analysis.anNotExec Then
                ExecutionState += 2
                ct += 1
            End If
        End If

        If Not DisplacementAnalysis Is Nothing Then
            ct0 += 1
            If DisplacementAnalysis.CurrentState = Analysis.anNotExec Then
                ExecutionState += 4
                ct += 1
            End If
        End If
        Return GetSolverStatusEndCodeToString()
    End Function

#End Region
    ''' <summary>
    ''' Non-seismic types get one fixed text whatever Control holds.
    ''' </summary>
    Public Function GetControlTypeString()
        If Not AUAnalysisType = AUAnalysisTypeEnum.SeismicOrDynamic Then
            Return Language.GetFromDictionary("AUStatic", "AUStatic_Msg071")
        ElseIf Control = ControlType.Force Then
            Return Language.GetFromDictionary("AUStatic", "AUStatic_Msg072")
        Else
            Return Language.GetFromDictionary("AUStatic", "AUStatic_Msg073")
        End If
    End Function

    ''' <summary>
    ''' Seismic analyses ask Initial, so the answer comes from the first NotSeismic analysis in the
    ''' chain.
    ''' </summary>
    Public Function HasGravity() As Boolean
        ' Non-seismic analyses check their own items. Others follow Initial, and the recursion
        ' ends at a NotSeismic analysis or at a missing Initial.
        If AUAnalysisType = AUAnalysisTypeEnum.NotSeismic Then
            For Each item As LoadCombinationItem In LoadCombination.Items
                If item.Condition.ConditionType = LoadCondition.TypeCodeEnum.Gravity Then Return True
            Next
            Return False
        Else
            If Initial Is Nothing Then
                Return False
            Else
                Return Initial.HasGravity
            End If
        End If
    End Function

    ''' <summary>
    ''' Follows the same chain as HasGravity, but returns the first gravity item itself, or Nothing.
    ''' </summary>
    Public Function FindGravity() As LoadCombinationItem
        If AUAnalysisType = AUAnalysisTypeEnum.NotSeismic Then
            For Each item As LoadCombinationItem In LoadCombination.Items
                If item.Condition.ConditionType = LoadCondition.TypeCodeEnum.Gravity Then Return item
            Next
            Return Nothing
        Else
            If Initial Is Nothing Then
                Return Nothing
            Else
                Return Initial.FindGravity
            End If
        End If
    End Function

    ''' <summary>
    ''' The gravity item's coefficient times the regulation's own-weight gamma and Kf for SLU and
    ''' SLU Geo, times 1 otherwise. Example: coefficient 1, gamma 1.3 and Kf 1 give 1.3. Seismic
    ''' analyses with the default combination ask Initial, which uses its own combination type.
    ''' </summary>
    Public Function GravityMultiplier(ByVal favourable As Boolean) As Single
        ' The regulation at the model's current regulation index supplies gamma and Kf.
        Dim reg As Regulation = model.Regulations.RegulationCollection(model.CurrentRegulation)
        Dim gamg As Single = 1

        ' gamg stays 1 for all other combination types.
        If LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLU Then
            gamg = reg.GetLoadGamma(LoadItemType.ItemSpecEnum.Own, favourable, Regulation.CheckTypeEnum.SLU_Str) * _
                reg.Kf(reg.ConsequencesClass, "")
        ElseIf LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLUGeo Then
            gamg = reg.GetLoadGamma(LoadItemType.ItemSpecEnum.Own, favourable, Regulation.CheckTypeEnum.SLU_Geo) * _
                reg.Kf(reg.ConsequencesClass, "")
        End If

        If AUAnalysisType = AUAnalysisTypeEnum.NotSeismic Then
            For Each item As LoadCombinationItem In LoadCombination.Items
                If item.Condition.ConditionType = LoadCondition.TypeCodeEnum.Gravity Then Return item.Coefficient * gamg
            Next
            Return 0
        Else
            If Initial Is Nothing Then
                Return 0
            ElseIf UseDefaultLoadCombination Then
                Return Initial.GravityMultiplier(favourable)
            Else
                For Each item As LoadCombinationItem In LoadCombination.Items
                    If item.Condition.ConditionType = LoadCondition.TypeCodeEnum.Gravity Then Return item.Coefficient * gamg
                Next
                Return 0
            End If
        End If
    End Function
    ''' <summary>
    ''' Matches rows by the Tag reference, and returns -1 when no row holds this analysis.
    ''' </summary>
    Public Function FindInDataGrid(ByVal dg As System.Windows.Forms.DataGridView) As Integer
        For i As Integer = 0 To dg.RowCount - 1
            If dg.Rows(i).Tag Is Me Then Return i
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Hands all control-point state to UtilModel, including the run objects, the control settings
    ''' and the ModelPoints collection.
    ''' </summary>
    Public Sub SetDefaultModelPoints(ByVal SetIf As SetIfEnum, Optional ByVal ShowMsg As Boolean = True)
        UtilModel.SetDefaultModelPoints(SetIf, model, Name, AUAnalysisType, _
                                        DirectionVector, ToBeExecuted, CurrentState, _
                                        ForceAnalysis, DisplacementAnalysis, AutoControlPoint, _
                                        Control, ControlPoint, ControlPointIndex, ModelPoints, ShowMsg)
    End Sub

    ''' <summary>
    ''' The initial run's weight: the last vertical reaction of its displacement run if any, else of
    ''' its force run, or the first value for a displacement-type initial. It is 0 when nothing has
    ''' run.
    ''' </summary>
    Public Function GetInitialAnalysisWeight() As Single
        If Initial Is Nothing Then
            Return 0.0
        ElseIf Not Initial.DisplacementAnalysis Is Nothing Then
            ' If Initial has a displacement run without Vz data, the force run is not tried and 0
            ' is returned.
            If Initial.DisplacementAnalysis.AnalysisResponse Is Nothing OrElse Initial.DisplacementAnalysis.AnalysisResponse.Vz Is Nothing Then
            Else
                Return Math.Abs(Initial.DisplacementAnalysis.AnalysisResponse.Vz.LastData)
            End If
        ElseIf Not Initial.ForceAnalysis Is Nothing Then
            If Initial.ForceAnalysis.AnalysisResponse Is Nothing OrElse Initial.ForceAnalysis.AnalysisResponse.Vz Is Nothing Then
            Else
                If Initial.AUAnalysisType = AUAnalysisTypeEnum.Displacement Then
                    Return Math.Abs(Initial.ForceAnalysis.AnalysisResponse.Vz.NumericList(0))
                Else
                    Return Math.Abs(Initial.ForceAnalysis.AnalysisResponse.Vz.LastData)
                End If
            End If
        End If
        Return 0.0
    End Function
    Public Sub UpdateWeight()
        If WeightMode = WeightModeType.AnalysisInitial Then
            Weight = GetInitialAnalysisWeight()
        ElseIf WeightMode = WeightModeType.Loads Then
            ' The Loads mode raises error 200; Assigned keeps the Weight given.
            Error 200
        End If
    End Sub
    ''' <summary>
    ''' Example: SetWeight(Assigned, 500) stores 500 and keeps it, while SetWeight(AnalysisInitial)
    ''' ignores w and reads the initial run's weight.
    ''' </summary>
    Public Sub SetWeight(ByVal mode As WeightModeType, Optional ByVal w As Single = 0.0)
        WeightMode = mode
        If mode = WeightModeType.Assigned Then
            Weight = w
        End If
        UpdateWeight()
    End Sub
    ''' <summary>
    ''' Stored as integers in files, so the values must stay as they are.
    ''' </summary>
    Enum WeightModeType
        Assigned = 0
        AnalysisInitial = 1
        Loads = 3
    End Enum
    ''' <summary>
    ''' CurrentState 0 means not run; any other state counts as locked.
    ''' </summary>
    Public Function LockedForce() As Boolean
        If ForceAnalysis Is Nothing OrElse ForceAnalysis.CurrentState = Analysis.anNotExec Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Same rule as LockedForce, applied to the displacement run.
    ''' </summary>
    Public Function LockedDisplacement() As Boolean
        If DisplacementAnalysis Is Nothing OrElse DisplacementAnalysis.CurrentState = Analysis.anNotExec Then Return False
        Return True
    End Function
    Public Overrides Sub RemoveResults(Optional ByVal RemoveFiles As Boolean = True)
        If Not ForceAnalysis Is Nothing Then
            ' RemoveResults on the runs is called only when RemoveFiles is True, while the states
            ' are reset either way.
            If RemoveFiles Then
                ForceAnalysis.RemoveResults(True)
            End If
            ForceAnalysis.CurrentState = Analysis.anNotExec 'NotExecuted
        End If
        If Not DisplacementAnalysis Is Nothing Then
            If RemoveFiles Then
                DisplacementAnalysis.RemoveResults(True)
            End If
            DisplacementAnalysis.CurrentState = Analysis.anNotExec 'NotExecuted
        End If
        ' Both end codes go back to -2 along with the states.
        ForceSolverEndCode = -2
        DisplacementSolverEndCode = -2
        If Not PushSet Is Nothing Then
            ' The push set is removed from the post processor before the reference is cleared.
            model.PostProcessor.RemovePushSet(PushSet)
            PushSet = Nothing
        End If
        CurrentState = Analysis.anNotExec
        If ModelPoints Is Nothing Then
        Else
            ModelPoints.Clear()
        End If
    End Sub

    ''' <summary>
    ''' States are 0 not started, 1 going on and 2 completed. With displacement control the analysis
    ''' is complete only when its displacement run is.
    ''' </summary>
    Public Sub SetAUStaticExecInfo()
        ' Without a force run the unit counts as not run, whatever the displacement run holds.
        If Not ForceAnalysis Is Nothing Then
            If ForceAnalysis.CurrentState = Analysis.anNotExec Then
                CurrentState = Analysis.anNotExec
            Else
                ' Force control copies the force run's state as it is.
                If Control = ControlType.Force Then
                    CurrentState = ForceAnalysis.CurrentState
                Else
                    If DisplacementAnalysis Is Nothing Then
                        'Da iniziare
                        CurrentState = Analysis.anIncomplete
                    Else
                        If DisplacementAnalysis.CurrentState = Analysis.anExec Then
                            'Completed
                            CurrentState = Analysis.anExec
                        Else
                            'Going on
                            CurrentState = Analysis.anIncomplete
                        End If
                    End If
                End If
            End If
        Else
            CurrentState = Analysis.anNotExec
        End If
    End Sub
    ''' <summary>
    ''' Only ±X and ±Y seismic runs match walls; other directions set IsNotXorY and return False.
    ''' </summary>
    Public Function InDirectionOf(ByVal w As Surface, _
                                  Optional ByRef IsNotXorY As Boolean = False) As Boolean
        ' IsNotXorY is only ever set to True here, so in every other case it keeps the value the
        ' caller passed.
        If AUAnalysisType = AUAnalysisTypeEnum.SeismicOrDynamic Then
            Select Case Direction
                Case DirectionType.NegativeX, DirectionType.PositiveX
                    Return w.IsXWall(0.8)
                Case DirectionType.NegativeY, DirectionType.PositiveY
                    Return w.IsYWall(0.8)
                Case Else
                    IsNotXorY = True
                    Return False
            End Select
        Else
            Return False
        End If
    End Function

#Region "Events"
    ''' <summary>
    ''' Records the first event of each kind, all in the force phase. One event can fill one field
    ''' in each ElseIf chain (all frames, free frames, columns, free columns) at once. i3 drops by
    ''' one per field filled, and the loop stops at zero.
    ''' </summary>
    Public Sub FindEventSteps()
        ' All fields are cleared first, so a field from an earlier scan never survives a new one.
        FirstYieldingRotation = Nothing
        FirstUltimateRotation = Nothing
        First075UltimateRotation = Nothing
        FirstYieldingRotationInFreeFrame = Nothing
        FirstUltimateRotationInFreeFrame = Nothing
        First075UltimateRotationInFreeFrame = Nothing
        FirstLimitRotationInPanel = Nothing
        FirstYieldingRotationInColumn = Nothing
        FirstUltimateRotationInColumn = Nothing
        First075UltimateRotationInColumn = Nothing
        FirstYieldingRotationInFreeColumn = Nothing
        FirstUltimateRotationInFreeColumn = Nothing
        First075UltimateRotationInFreeColumn = Nothing
        FirstYeldingShearOfPanel = Nothing
        FirstRoptureShearOfPanel = Nothing
        FirstYeldingBendingOfPanel = Nothing
        FirstLimitShearOfFrame = Nothing
        FirstLimitShearOfFrameInFreeFrame = Nothing
        FirstLimitShearOfFrameInColumn = Nothing
        FirstLimitShearOfFrameInFreeColumn = Nothing
        FirstLimitAllPiersRotation = Nothing
        FirstLimitAllPiersShearStrength = Nothing
        FirstLimitAllPiersShearDeformation = Nothing
        FirstLimitAllPiersRotationAndShearDeformation = Nothing

        Dim i3 As Integer = 23
        If Not Events Is Nothing Then
            For Each e As EventRecord In Events.Events
                ' Events are scanned in recorded order, so each field takes the earliest match.
                ' Within an ElseIf chain one event fills at most one field.
                If FirstYieldingRotation Is Nothing And e.EventType = EventRecord.EventTypeEnum.Frame_YieldRotation Then
                    FirstYieldingRotation = New EventStep(Me, AUStatic.PhaseEnum.Force, e)
                    i3 -= 1
                ElseIf FirstUltimateRotation Is Nothing And e.EventType = EventRecord.EventTypeEnum.Frame_UltimateRotation Then
                    FirstUltimateRotation = New EventStep(Me, AUStatic.PhaseEnum.Force, e)
                    i3 -= 1
                ElseIf First075UltimateRotation Is Nothing And e.EventType = EventRecord.EventTypeEnum.Frame_075UltimateRotation Then
                    First075UltimateRotation = New EventStep(Me, AUStatic.PhaseEnum.Force, e)
                    i3 -= 1
                End If

                If FirstLimitShearOfFrame Is Nothing And e.EventType = EventRecord.EventTypeEnum.Frame_Shear_Rupture Then
                    FirstLimitShearOfFrame = New EventStep(Me, AUStatic.PhaseEnum.Force, e)
                    i3 -= 1
                End If

                If FirstYieldingRotationInFreeFrame Is Nothing And e.EventType = EventRecord.EventTypeEnum.Frame_YieldRotation Then
                    If e.FreeFrame Then
                        FirstYieldingRotationInFreeFrame = New EventStep(Me, AUStatic.PhaseEnum.Force, e)
                        i3 -= 1
                    End If
                ElseIf FirstUltimateRotationInFreeFrame Is Nothing And e.EventType = EventRecord.EventTypeEnum.Frame_UltimateRotation Then
                    If e.FreeFrame Then
                        FirstUltimateRotationInFreeFrame = New EventStep(Me, AUStatic.PhaseEnum.Force, e)
                        i3 -= 1
                    End If
                ElseIf First075UltimateRotationInFreeFrame Is Nothing And e.EventType = EventRecord.EventTypeEnum.Frame_075UltimateRotation Then
                    If e.FreeFrame Then
                        First075UltimateRotationInFreeFrame = New EventStep(Me, AUStatic.PhaseEnum.Force, e)
                        i3 -= 1
                    End If
                End If

                If FirstLimitShearOfFrameInFreeFrame Is Nothing And e.EventType = EventRecord.EventTypeEnum.Frame_Shear_Rupture Then
                    If e.FreeFrame Then

                        FirstLimitShearOfFrameInFreeFrame = New EventStep(Me, AUStatic.PhaseEnum.Force, e)
                        i3 -= 1
                    End If
                End If

                If FirstYieldingRotationInColumn Is Nothing And e.EventType = EventRecord.EventTypeEnum.Frame_YieldRotation Then
                    If e.Column Then
                        FirstYieldingRotationInColumn = New EventStep(Me, AUStatic.PhaseEnum.Force, e)
                        i3 -= 1
                    End If
                ElseIf FirstUltimateRotationInColumn Is Nothing And e.EventType = EventRecord.EventTypeEnum.Frame_UltimateRotation Then
                    If e.Column Then
                        FirstUltimateRotationInColumn = New EventStep(Me, AUStatic.PhaseEnum.Force, e)
                        i3 -= 1
                    End If
                ElseIf First075UltimateRotationInColumn Is Nothing And e.EventType = EventRecord.EventTypeEnum.Frame_075UltimateRotation Then
                    If e.Column Then
                        First075UltimateRotationInColumn = New EventStep(Me, AUStatic.PhaseEnum.Force, e)
                        i3 -= 1
                    End If
                End If

                If FirstLimitShearOfFrameInColumn Is Nothing And e.EventType = EventRecord.EventTypeEnum.Frame_Shear_Rupture Then
                    If e.Column Then
                        FirstLimitShearOfFrameInColumn = New EventStep(Me, AUStatic.PhaseEnum.Force, e)
                        i3 -= 1
                    End If
                End If

                If FirstYieldingRotationInFreeColumn Is Nothing And e.EventType = EventRecord.EventTypeEnum.Frame_YieldRotation Then
                    ' Free columns need both flags. A yield event in a column that is also a free
                    ' frame can fill the all-frames, free-frame, column and free-column fields at
                    ' once.
                    If e.Column And e.FreeFrame Then
                        FirstYieldingRotationInFreeColumn = New EventStep(Me, AUStatic.PhaseEnum.Force, e)
                        i3 -= 1
                    End If
                ElseIf FirstUltimateRotationInFreeColumn Is Nothing And e.EventType = EventRecord.EventTypeEnum.Frame_UltimateRotation Then
                    If e.Column And e.FreeFrame Then
                        FirstUltimateRotationInFreeColumn = New EventStep(Me, AUStatic.PhaseEnum.Force, e)
                        i3 -= 1
                    End If
                ElseIf First075UltimateRotationInFreeColumn Is Nothing And e.EventType = EventRecord.EventTypeEnum.Frame_075UltimateRotation Then
                    If e.Column And e.FreeFrame Then
                        First075UltimateRotationInFreeColumn = New EventStep(Me, AUStatic.PhaseEnum.Force, e)
                        i3 -= 1
                    End If
                End If

                If FirstLimitShearOfFrameInFreeColumn Is Nothing And e.EventType = EventRecord.EventTypeEnum.Frame_Shear_Rupture Then
                    If e.Column And e.FreeFrame Then
                        FirstLimitShearOfFrameInFreeColumn = New EventStep(Me, AUStatic.PhaseEnum.Force, e)
                        i3 -= 1
                    End If
                End If

                ' Panel and pier events each fill their own single field, with no chains.
                If FirstLimitRotationInPanel Is Nothing And e.EventType = EventRecord.EventTypeEnum.Panel_Rotation Then
                    FirstLimitRotationInPanel = New EventStep(Me, AUStatic.PhaseEnum.Force, e)
                    i3 -= 1
                End If

                If FirstYeldingShearOfPanel Is Nothing And e.EventType = EventRecord.EventTypeEnum.Panel_Plastic_Diagonal Then
                    FirstYeldingShearOfPanel = New EventStep(Me, AUStatic.PhaseEnum.Force, e)
                    i3 -= 1
                End If

                If FirstRoptureShearOfPanel Is Nothing And e.EventType = EventRecord.EventTypeEnum.Panel_Rupture_Diagonal Then
                    FirstRoptureShearOfPanel = New EventStep(Me, AUStatic.PhaseEnum.Force, e)
                    i3 -= 1
                End If

                If FirstYeldingBendingOfPanel Is Nothing And e.EventType = EventRecord.EventTypeEnum.Panel_Plastic_Bending Then
                    FirstYeldingBendingOfPanel = New EventStep(Me, AUStatic.PhaseEnum.Force, e)
                    i3 -= 1
                End If

                If FirstLimitAllPiersRotation Is Nothing And e.EventType = EventRecord.EventTypeEnum.PIERS_FLEXIONAL_LIMIT_ROTATION Then
                    FirstLimitAllPiersRotation = New EventStep(Me, AUStatic.PhaseEnum.Force, e)
                    i3 -= 1
                End If

                If FirstLimitAllPiersShearDeformation Is Nothing And e.EventType = EventRecord.EventTypeEnum.PIERS_SHEAR_LIMIT_ROTATION Then
                    FirstLimitAllPiersShearDeformation = New EventStep(Me, AUStatic.PhaseEnum.Force, e)
                    i3 -= 1
                End If

                If FirstLimitAllPiersShearStrength Is Nothing And e.EventType = EventRecord.EventTypeEnum.PIERS_SHEAR_LIMIT_STRENGTH Then
                    FirstLimitAllPiersShearStrength = New EventStep(Me, AUStatic.PhaseEnum.Force, e)
                    i3 -= 1
                End If

                If FirstLimitAllPiersRotationAndShearDeformation Is Nothing And e.EventType = EventRecord.EventTypeEnum.PIERS_SHEAR_AND_FLEXIONAL_LIMIT_ROTATION Then
                    FirstLimitAllPiersRotationAndShearDeformation = New EventStep(Me, AUStatic.PhaseEnum.Force, e)
                    i3 -= 1
                End If
                If i3 = 0 Then Exit Sub
            Next e
        End If
    End Sub
#End Region

#Region "Overall settings"

    ''' <summary>
    ''' Sums the step counts of the runs that exist, so a missing run adds 0.
    ''' </summary>
    Public Function GetTotalSteps() As Integer
        Dim tot As Integer = 0
        If Not ForceAnalysis Is Nothing Then
            tot += ForceAnalysis.nStep
        End If
        If Not DisplacementAnalysis Is Nothing Then
            tot += DisplacementAnalysis.nStep
        End If
        Return tot
    End Function

    ''' <summary>
    ''' ThisCapacityIndex is the number of earlier limit states with the same LimitDisplacement.
    ''' Example: 2, 3, 2, 2 give 0, 0, 1, 2.
    ''' </summary>
    Public Sub CheckLimitStatesSameValues()
        'Conto limit States dello stesso tipo che sono in parallelo
        For i As Integer = 0 To LimitStates.Count - 1
            LimitStates.AnalysisLimitStateCollection(i).LimitState.ThisCapacityIndex = 0
            For j As Integer = 0 To i - 1 'controllo solo precedenti
                ' Values match only on exact equality of the Single LimitDisplacement.
                If LimitStates.AnalysisLimitStateCollection(i).LimitState.LimitDisplacement = _
                    LimitStates.AnalysisLimitStateCollection(j).LimitState.LimitDisplacement Then
                    LimitStates.AnalysisLimitStateCollection(i).LimitState.ThisCapacityIndex += 1
                End If
            Next
        Next
    End Sub

#End Region

#Region "Eccentricty mgmt"
    ''' <summary>
    ''' Accidental eccentricity: 5% of the plan extent of all slab nodes across the load direction,
    ''' negative for the NegativeE shapes, zero for the shapes without eccentricity. Example: slab
    ''' nodes with y from 0 to 12 and direction +X give 0.05 * 12 = 0.6, or -0.6 for
    ''' Group2NegativeE.
    ''' </summary>
    Public Function GetEccentricity() As Single
        'Calcolo dell'eccentricità
        If Shape = ShapeType.Group2 Or Shape = ShapeType.Group1 Then
            'Non calcolo l'eccentricità senza il flag e
            Return 0
        Else
            ' Whatever the direction, direz* always track node x and perp* track node y.
            Dim perpmin, perpmax As Single    'minimo e massimo della perpendicolare alla direzione Corrente
            Dim direzmin, direzmax As Single  'minimo e massimo lungo lo stesso asse della direzione Corrente
            Dim l1 As Single    'Lunghezza direzione corrente
            Dim Ecc As Single   'eccentricità
            Dim eccsign As Single 'segno dell'eccentricità

            Dim first As Boolean = True
            ' Only floors of the first wall in the collection are scanned. With no slab nodes both
            ' extents stay 0, and the eccentricity is 0 for ±X and ±Y.
            For Each cb As CompoundBody In model.Elements.Walls.WallCollection(0).Elements.CBodies 'tutte le piastre
                For Each sb As SimpleBody In cb.Elements
                    For i As Integer = 0 To sb.nNodes - 1
                        If first Then
                            direzmin = sb.Node(i).x
                            perpmin = sb.Node(i).y
                            'max parte alla pari col min
                            direzmax = direzmin
                            perpmax = perpmin
                            first = False
                        Else
                            If sb.Node(i).x < direzmin Then
                                direzmin = sb.Node(i).x
                            End If
                            If sb.Node(i).x > direzmax Then
                                direzmax = sb.Node(i).x
                            End If
                            If sb.Node(i).y < perpmin Then
                                perpmin = sb.Node(i).y
                            End If
                            If sb.Node(i).y > perpmax Then
                                perpmax = sb.Node(i).y
                            End If
                        End If
                    Next
                Next
            Next
            ' ±X uses the extent in y and ±Y the extent in x, that is, the extent across the load.
            If Direction = DirectionType.PositiveX Or Direction = DirectionType.NegativeX Then
                l1 = perpmax - perpmin
            ElseIf Direction = DirectionType.PositiveY Or Direction = DirectionType.NegativeY Then
                l1 = direzmax - direzmin
            Else
                ' Directions other than ±X and ±Y use a length of 1, giving an eccentricity of
                ' ±0.05.
                l1 = 1
            End If
            Ecc = 0.05 * l1
            eccsign = 1
            ' Only the NegativeE shapes flip the sign. PositiveE shapes keep it positive.
            If Shape = ShapeType.Group2NegativeE Or Shape = ShapeType.Group1NegativeE Then eccsign = -1

            GetEccentricity = eccsign * Ecc
        End If
    End Function
    ''' <summary>
    ''' ±X gives "DeltaX". Every other direction of a non-NotSeismic type, angles and NotAsigned
    ''' included, gives "DeltaY".
    ''' </summary>
    Public Function GetDeltaType() As String
        If AUAnalysisType = AUAnalysisTypeEnum.NotSeismic Then
            Return Language.GetFromDictionary("AUStatic", "AUStatic_Msg074")
        ElseIf Direction = DirectionType.NegativeX Or Direction = DirectionType.PositiveX Then
            Return "DeltaX"
        Else
            Return "DeltaY"
        End If
    End Function

    ''' <summary>
    ''' Resets the sums but not EccBiX/EccBiY; entries are overwritten by index, so only indices
    ''' written since the reset are meaningful.
    ''' </summary>
    Private Sub init_eccentricity_data()
        EccR = 0
        EccRsgX = 0
        EccRsgY = 0
        EccM1sgX = 0
        EccM1sgY = 0
        EccM1X = 0
        EccM1Y = 0
        EccM2X = 0
        EccM2Y = 0
    End Sub
    ''' <summary>
    ''' Accumulates the load sums read by finalize_eccentricity_data. The X-named sums and EccBiX
    ''' use the y offset biy, and the Y-named ones use the x offset bix: a force along X is shifted
    ''' according to offsets across it.
    ''' </summary>
    Private Sub update_eccentricity_data(ByVal Q As Single, ByVal x As Single, ByVal y As Single, ByVal Gx As Single, ByVal Gy As Single, ByVal index As Integer, ByVal sb As SimpleBody)
        ' Example: Q 10 at (4, 1) with centre (2, 3) gives bix 2 and biy -2, so R grows by 10,
        ' RsgX by -10, M1sgX by -20, M1X by 20 and M2X by 40, and EccBiX(index) becomes -2.
        Dim bix, biy As Single
        bix = x - Gx
        biy = y - Gy
        EccR += Q
        EccRsgY += Q * Math.Sign(bix)
        EccRsgX += Q * Math.Sign(biy)
        EccM1sgY += Q * bix
        EccM1sgX += Q * biy
        EccM1Y += Q * Math.Abs(bix)
        EccM1X += Q * Math.Abs(biy)
        Dim r As Single = EccM1X

        EccM2Y += Q * bix ^ 2
        EccM2X += Q * biy ^ 2
        ' index must stay within 0 to 500, the bounds of EccBiX and EccBiY; compute_DeltaX and
        ' compute_DeltaY read the same index back.
        EccBiX(index) = biy
        EccBiY(index) = bix
    End Sub

    ''' <summary>
    ''' Overloads for a Vector3F point and a Node point. Only x and y of the point and of the centre
    ''' are used.
    ''' </summary>
    Private Sub update_eccentricity_data(ByVal Q As Single, ByVal n As Vector3F, ByVal G As Vector3F, ByVal index As Integer, ByVal sb As SimpleBody)
        update_eccentricity_data(Q, n.x, n.y, G.x, G.y, index, sb)
    End Sub
    Private Sub update_eccentricity_data(ByVal Q As Single, ByVal n As Node, ByVal G As Vector3F, ByVal index As Integer, ByVal sb As SimpleBody)
        update_eccentricity_data(Q, n.x, n.y, G.x, G.y, index, sb)
    End Sub
    ''' <summary>
    ''' A frame is taken at the midpoint of its two computational nodes, so both must be set.
    ''' </summary>
    Private Sub update_eccentricity_data(ByVal Q As Single, ByVal fr As Frame, ByVal G As Vector3F, ByVal index As Integer, ByVal sb As SimpleBody)
        ' The frame's offset is measured at the midpoint of its two computational nodes in x and
        ' y.
        update_eccentricity_data(Q, 0.5 * (fr.ComputationalNode(0).x + fr.ComputationalNode(1).x), 0.5 * (fr.ComputationalNode(0).y + fr.ComputationalNode(1).y), G.x, G.y, index, sb)
    End Sub
    ''' <summary>
    ''' Solves for Alpha0 and Beta0 so that each load gets Delta = Sign(b)*Alpha0 + b*Beta0, with b
    ''' its offset from the centre. In the general case ΣQ·Delta = 0 and ΣQ·Delta·b = ΣQ. So forces
    ''' scaled by (1 + Delta·ecc) keep their total and add a torque of total load times ecc.
    ''' Example: Q = 1 at b = -1 and at b = +1 gives R = 2 and Rsg = 0, so Beta0 = 0, Alpha0 = 2/2 =
    ''' 1, and Delta is -1 and +1.
    ''' </summary>
    Private Function finalize_eccentricity_data() As Boolean
        Dim delta As Single
        ' With no load all coefficients are zero, so compute_DeltaX and compute_DeltaY return 0
        ' and forces are left unchanged.
        If EccR = 0 Then
            EccBeta0X = 0
            EccAlpha0X = 0
            EccBeta0Y = 0
            EccAlpha0Y = 0
        Else
            ' With no load off the centre line, M1 is 0 and this axis gets no Delta.
            If EccM1X = 0 Then
                EccBeta0X = 0
                EccAlpha0X = 0
            ElseIf EccRsgX = 0 Then
                EccBeta0X = 0
                EccAlpha0X = EccR / EccM1X
            Else
                ' Example: Q 1 at b -1 and Q 2 at b 2 give R 3, Rsg 1, M1sg 3, M1 5 and M2 9. Then
                ' delta is -5·3/1 + 9 = -6, Beta0 is -0.5 and Alpha0 is 1.5, so the Deltas are -1
                ' and 0.5, with ΣQ·Delta = 0 and ΣQ·Delta·b = 3.
                delta = -EccM1X * EccM1sgX / EccRsgX + EccM2X
                ' A zero denominator leaves both coefficients at zero instead of dividing by it.
                If delta = 0 Then
                    EccBeta0X = 0
                    EccAlpha0X = 0
                Else
                    EccBeta0X = EccR / delta
                    EccAlpha0X = -EccBeta0X * EccM1sgX / EccRsgX
                End If
            End If
            If EccM1Y = 0 Then
                EccBeta0Y = 0
                EccAlpha0Y = 0
            ElseIf EccRsgY = 0 Then
                EccBeta0Y = 0
                EccAlpha0Y = EccR / EccM1Y
            Else
                delta = -EccM1Y * EccM1sgY / EccRsgY + EccM2Y
                If delta = 0 Then
                    EccBeta0Y = 0
                    EccAlpha0Y = 0
                Else
                    EccBeta0Y = EccR / delta
                    EccAlpha0Y = -EccBeta0Y * EccM1sgY / EccRsgY
                End If
            End If
        End If
        finalize_eccentricity_data = True
    End Function
    ''' <summary>
    ''' Delta for a load along X, driven by its y offset. Sign(0) is 0, so a load on the centre line
    ''' gets neither term.
    ''' </summary>
    Private Function compute_DeltaX(ByVal ct As Integer) As Single
        compute_DeltaX = Math.Sign(EccBiX(ct)) * EccAlpha0X + EccBiX(ct) * EccBeta0X
    End Function
    ''' <summary>
    ''' Same as compute_DeltaX, using the x offsets and the Y coefficients.
    ''' </summary>
    Private Function compute_DeltaY(ByVal ct As Integer) As Single
        compute_DeltaY = Math.Sign(EccBiY(ct)) * EccAlpha0Y + EccBiY(ct) * EccBeta0Y
    End Function

    ''' <summary>
    ''' True for the shapes for which GetEccentricity computes a value, except that non-seismic
    ''' analyses always answer False.
    ''' </summary>
    Public Function HasEccentricity() As Boolean
        If AUAnalysisType = AUAnalysisTypeEnum.NotSeismic Then
            Return False
        ElseIf Shape = ShapeType.Group2NegativeE Or Shape = ShapeType.Group2PositiveE Or Shape = ShapeType.Group1NegativeE Or Shape = ShapeType.Group1PositiveE Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region

#Region "IsVert - IsStaticSLUSLE"
    ''' <summary>
    ''' True only for a non-seismic analysis with a ProRalsalix combination.
    ''' </summary>
    Public Function IsVert()
        If AUAnalysisType = AUAnalysisTypeEnum.NotSeismic AndAlso Not LoadCombination Is Nothing AndAlso LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.ProRalsalix Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' True for non-seismic analyses with any SLU or SLE combination type. ProRalsalix combinations
    ''' give False.
    ''' </summary>
    Public Function IsStaticSLUSLE() As Boolean
        If AUAnalysisType = AUAnalysisTypeEnum.NotSeismic AndAlso Not LoadCombination Is Nothing AndAlso (LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLU Or LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLUGeo Or LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLEFrequente Or LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLEQuasiPermanente Or LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLERara) Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region

#Region "RefactorLoad"

    ''' <summary>
    ''' Sums, over the combination's items, the coefficient times the area's value for that
    ''' condition. Example: items at 1.3 and 1.5 with values 2 and 3 give 2.6 + 4.5 = 7.1.
    ''' </summary>
    Public Function GetCombinedAreaLoad(ByVal FLArea As FLArea) As Single
        Dim lc As LoadCombination = GetLoadCombination()
        Dim tot As Single = 0
        Dim cidx As Integer
        For Each item As LoadCombinationItem In lc.Items
            cidx = model.Finder.FindLoadConditionIndex(item.Condition)
            tot += item.Coefficient * FLArea.GetCondition(Nothing, cidx, lc.CombinationType, lc.MainCondition, item.Favourable, True)
        Next
        Return tot
    End Function
    ''' <summary>
    ''' Indexed by condition index, with one slot per model condition; conditions not in the
    ''' combination stay 0.
    ''' </summary>
    Public Function GetCombinedAreaLoadForConditions(ByVal sb As SimpleBody) As Single()
        Dim tot(model.Elements.LoadConditions.Count - 1) As Single
        Dim cidx As Integer
        Dim lc As LoadCombination = GetLoadCombination()

        For Each item As LoadCombinationItem In lc.Items
            cidx = model.Finder.FindLoadConditionIndex(item.Condition)
            ' += keeps the slot correct when two items share one condition.
            tot(cidx) += sb.ConditionAreaLoad(cidx, lc.CombinationType, lc.MainCondition, item.Favourable, True) * item.Coefficient
        Next

        Return tot
    End Function
    ''' <summary>
    ''' Lists only the non-zero slots, each as name, value and "; ", and keeps the last separator.
    ''' </summary>
    Public Function GetCombinedAreaLoadString(ByVal sb As SimpleBody) As String
        Dim load() As Single = GetCombinedAreaLoadForConditions(sb)
        Dim res As String = ""
        For i As Integer = 0 To model.Elements.LoadConditions.Count - 1
            If Not load(i) = 0 Then res &= model.Elements.LoadConditions.LoadConditionCollection(i).Name & " " & FormatUnits(load(i), DimensionalFiguresLibrary.dfForcePerSurface, model.CurrentUnits) & "; "
        Next
        Return res
    End Function

    ''' <summary>
    ''' Seismic analyses with the default combination use Initial's, so Initial must be set.
    ''' </summary>
    Public Function GetLoadCombination() As LoadCombination
        ' Throws when a seismic analysis uses the default combination without an Initial, since
        ' Initial.LoadCombination is read.
        If AUAnalysisType = AUAnalysisTypeEnum.SeismicOrDynamic And UseDefaultLoadCombination Then
            Return Initial.LoadCombination
        Else
            Return LoadCombination
        End If
    End Function
    ''' <summary>
    ''' Chooses the combination the same way GetLoadCombination does, written inline.
    ''' </summary>
    Public Function GetCombinedSpanLoad(ByVal LoadSpan As LoadSpan) As Single
        Dim lc As LoadCombination
        If AUAnalysisType = AUAnalysisTypeEnum.SeismicOrDynamic And UseDefaultLoadCombination Then
            lc = Initial.LoadCombination
        Else
            lc = LoadCombination
        End If
        Dim tot As Single = 0
        Dim cidx As Single
        For Each item As LoadCombinationItem In lc.Items
            cidx = model.Finder.FindLoadConditionIndex(item.Condition)
            tot += item.Coefficient * LoadSpan.GetCondition(Nothing, cidx, lc.CombinationType, lc.MainCondition, item.Favourable, True)
        Next
        Return tot
    End Function
#End Region

#Region "LS utilities"

    ''' <summary>
    ''' With no PushSet, Nothing returns 0.
    ''' </summary>
    Public Function GetCb(ByVal n As Integer) As Single
        If PushSet Is Nothing Then
            Return Nothing
        Else
            Return PushSet.GetCb(n, PushSetBase.CbContextEnum.RealCurve)
        End If
    End Function

#End Region


#Region "Generated"
    ''' <summary>
    ''' True only for an SLU/SLE static analysis generated from aus, which must itself be SLU/SLE
    ''' and set to generate.
    ''' </summary>
    Public Function IsGeneratedFrom(aus As AUStatic) As Boolean
        ' Checks the source's type and generation flag first, then this analysis's type and flag,
        ' and only then compares references.
        If Not aus.IsStaticSLUSLE Then Return False
        If Not aus.LoadCombination.ToGenerate Then Return False
        If Not Me.IsStaticSLUSLE Then Return False
        If Not Generated Then Return False
        If GeneratedFrom Is aus Then Return True
        Return False
    End Function

    Public Overrides Function ToString() As String
        ' GeneratedCount shows the plain name when nothing has been generated from this analysis.
        Select Case ToStringMode
            Case ToStringEnum.Standard : Return Name
            Case ToStringEnum.GeneratedCount
                If CountGenerated() = 0 Then
                    Return Me.Name
                Else
                    Return Name & " (" & GetCombinationNumberString() & ")"
                End If
        End Select
    End Function

    Public Function GetCombinationNumberString()
        ' Example: 3 gives "3" followed by the dictionary text. Trim removes the leading space
        ' that Str puts before positive numbers.
        Dim ct As Integer = CountGenerated()
        Select Case ct
            Case 0 : Return Language.GetFromDictionary("AUStatic", "AUStatic_Msg076")
            Case 1 : Return Language.GetFromDictionary("AUStatic", "AUStatic_Msg077")
            Case Else : Return Trim(Str(ct)) & Language.GetFromDictionary("AUStatic", "AUStatic_Msg078")
        End Select
    End Function

    ''' <summary>
    ''' With WithResults True, only generated analyses that have a locked run count.
    ''' </summary>
    Public Function HasGenerated(Optional ByVal WithResults As Boolean = False) As Boolean
        'WithResults = TRUE il generato deve essere bloccato.
        If Not WithResults Then
            For Each aus As AUStatic In model.Elements.AUStatics
                If aus.Generated Then
                    If aus.GeneratedFrom Is Me Then Return True
                End If
            Next
        Else
            For Each aus As AUStatic In model.Elements.AUStatics
                If aus.Generated Then
                    If aus.GeneratedFrom Is Me Then
                        If aus.LockedForce Or aus.LockedDisplacement Then Return True
                    End If
                End If
            Next
        End If
        Return False
    End Function
    ''' <summary>
    ''' i is zero-based and counted in AUStatics order.
    ''' </summary>
    Public Function FindGenerated(ByVal i As Integer) As AUStatic
        ' Example: with three generated analyses, i = 1 returns the second one in collection order
        ' and i = 3 returns Nothing.
        Dim ct As Integer = 0 'Conto di quanti generati ho trovato
        For Each aus As AUStatic In model.Elements.AUStatics
            If aus.Generated Then
                If aus.GeneratedFrom Is Me Then
                    If ct = i Then
                        Return aus
                    End If
                    ct += 1
                End If
            End If
        Next
        Return Nothing
    End Function
    Public Function CountGenerated() As Integer
        ' Counts every analysis in the model marked Generated whose source is this one.
        CountGenerated = 0
        For Each au As AUStatic In model.Elements.AUStatics
            If au.Generated Then
                If au.GeneratedFrom Is Me Then
                    CountGenerated += 1
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Zero-based position among the analyses with the same GeneratedFrom, or -1 if not generated
    ''' or not found. Example: the third gives 2, shown as "Name # 3".
    ''' </summary>
    Public Function FindGenerationIndex() As Integer

        If Not Generated Then
            Return -1
        Else
            Dim Inizial As AUStatic = GeneratedFrom
            Dim ct As Integer = 0
            For Each au As AUStatic In model.Elements.AUStatics
                ' The scan matches on GeneratedFrom alone, so the position counts all analyses
                ' sharing the source, in collection order.
                If au.GeneratedFrom Is Inizial Then
                    If au Is Me Then
                        Return ct
                    Else
                        ct += 1
                    End If
                End If
            Next
            Return -1
        End If
    End Function

    Public Function FindGenerationIndexName() As String
        If Not Generated Then
            Return Name
        Else
            Dim myindex As Integer = FindGenerationIndex()
            ' An index of -1 is shown as "# 0".
            Return GeneratedFrom.Name & " # " & Trim(Str(myindex + 1))
        End If
    End Function


#End Region

    ''' <summary>
    ''' A plain wrapper around EccAlpha0Y_. finalize_eccentricity_data writes through it and
    ''' compute_DeltaY reads through it.
    ''' </summary>
    Private Property EccAlpha0Y As Single
        Get
            Return EccAlpha0Y_
        End Get
        Set(ByVal Value As Single)
            EccAlpha0Y_ = Value
        End Set
    End Property

    ''' <summary>
    ''' A plain wrapper around EccBeta0Y_, used the same way as EccAlpha0Y.
    ''' </summary>
    Private Property EccBeta0Y As Single
        Get
            Return EccBeta0Y_
        End Get
        Set(ByVal Value As Single)
            EccBeta0Y_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Checks the analyses generated from this one; state2 defaults to 999, so only state1 counts
    ''' unless it is given.
    ''' </summary>
    Public Function GeneratedState(ByVal state1 As Integer, Optional ByVal state2 As Integer = 999) As Boolean
        ' Unlike CountGenerated, this loop tests GeneratedFrom without the Generated flag, and it
        ' skips this analysis itself.
        For Each au As AUStatic In model.Elements.AUStatics
            If Not au Is Me Then
                If au.GeneratedFrom Is Me Then
                    If au.CurrentState = state1 Then Return True
                    If au.CurrentState = state2 Then Return True
                End If
            End If
        Next
        Return False
    End Function

    Public Function GetDirectionComponentsAsString() As String
        Dim str As String
        ' Angle directions give only the signs of their components, so 30°, 45° and 60° all give
        ' "1,1,0", while the 1 : 0.3 directions give their real vector.
        Select Case Direction
            Case DirectionType.NegativeX : str = "-1,0,0"
            Case DirectionType.NegativeY : str = "0,-1,0"
            Case DirectionType.PositiveX : str = "1,0,0"
            Case DirectionType.PositiveY : str = "0,1,0"
            Case DirectionType.OnXPos30Deg : str = "1,1,0"
            Case DirectionType.OnXPos45Deg : str = "1,1,0"
            Case DirectionType.OnXPos60Deg : str = "1,1,0"
            Case DirectionType.OnXPos120Deg : str = "-1,1,0"
            Case DirectionType.OnXPos135Deg : str = "-1,1,0"
            Case DirectionType.OnXPos150Deg : str = "-1,1,0"
            Case DirectionType.OnXPos210Deg : str = "-1,-1,0"
            Case DirectionType.OnXPos225Deg : str = "-1,-1,0"
            Case DirectionType.OnXPos240Deg : str = "-1,-1,0"
            Case DirectionType.OnXPos300Deg : str = "1,-1,0"
            Case DirectionType.OnXPos315Deg : str = "1,-1,0"
            Case DirectionType.OnXPos330Deg : str = "1,-1,0"
            ' Commas are replaced so x and y use a dot as decimal separator whatever the culture.
            Case DirectionType.Custom : str = Replace(DirectionVector.x.ToString, ",", ".") & "," & Replace(DirectionVector.y.ToString, ",", ".") & "," & DirectionVector.z.ToString
            Case DirectionType.NegativeZ : str = "0,0,-1"
            Case DirectionType.OnXPos16_70Deg, DirectionType.OnXPos106_70Deg, _
                 DirectionType.OnXPos163_30Deg, DirectionType.OnXPos196_70Deg, _
                 DirectionType.OnXPos253_30Deg, DirectionType.OnXPos286_70Deg, _
                 DirectionType.OnXPos343_30Deg, DirectionType.OnXPos73_30Deg
                str = Replace(DirectionVector.x.ToString, ",", ".") & "," & Replace(DirectionVector.y.ToString, ",", ".") & "," & DirectionVector.z.ToString
            ' Unknown values reset Direction to NegativeZ as a side effect.
            Case Else
                Direction = DirectionType.NegativeZ
                str = "0,0,-1"
        End Select
        Return str
    End Function

    ''' <summary>
    ''' Matched on the text of ShapeMenuText and Group.
    ''' </summary>
    Public Function IsSameGroup(ByVal Group As String) As Boolean
        ' InStr returns the match position, and any non-zero position counts as True. A Group1
        ' menu text matches a Group containing "Gruppo1", and every other shape matches a Group
        ' containing "Gruppo2".
        If InStr(Me.ShapeMenuText, "Gruppo1") Then
            If InStr(Group, "Gruppo1") Then Return True
            Return False
        Else
            If InStr(Group, "Gruppo2") Then Return True
            Return False
        End If
    End Function

    ''' <summary>
    ''' The part of Name after GroupName and one separator character, plus "°". Example: GroupName
    ''' "G" and Name "G_30" give "30°".
    ''' </summary>
    Public Function GetAngleByGroup() As String
        If IsInGroup = False Then Return ""
        Return Name.Remove(0, GroupName.Length + 1) & "°"
    End Function

    ''' <summary>
    ''' Needs modal details, a user spectrum (LimitStateSpectra not -1) and more than one mode.
    ''' </summary>
    Public Function IsMultimodal() As Boolean
        If (Shape = ShapeType.Group1 Or Shape = ShapeType.Group1PositiveE Or Shape = ShapeType.Group1NegativeE) AndAlso ShapeDetails = ShapeDetailsGroup1.Modal AndAlso Not LimitStateSpectra = -1 AndAlso Not SingleMode Then Return True
        Return False
    End Function

    Public Function GetMultimodalInfo() As String
        If IsMultimodal() Then
            ' Both calls run before the text reads nCombModes and the participating mass sum.
            _3DOutFile.GetModP(model.Elements.AUModal)
            _3DOutFile.GetMultiMod(Me)
            Return Language.GetFromDictionary("AUStatic", "AUStatic_Msg087") & nCombModes.ToString & _
                Language.GetFromDictionary("AUStatic", "AUStatic_Msg088") & _
                FormatDecimal(model.Elements.AUModal.SumParticipatingMassPercent(nCombModes, Direction), 2, False) & _
                Language.GetFromDictionary("AUStatic", "AUStatic_Msg089")
        Else
            Return ""
        End If
    End Function
End Class
