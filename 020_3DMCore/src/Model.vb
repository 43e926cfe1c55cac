' Holds the model-wide state of a structural model: integer codes for element kinds and analysis
' steps, tolerances, analysis and report options, display and selection flags, and the colors,
' pens and brushes used for drawing. The helper objects for elements, tree, numbering, search,
' info, selection, serialization, drawing, keeping and clipboard are each built with this
' instance, so they all read and change the same shared state. The constructor creates those
' helpers first and then fills in defaults. It then initializes the tree with the given TreeView
' and builds the string lists, unit sets, regulations and output filters. Only after clearing
' SuspendRedraw does it call RigeneraTutto(False), as its final step.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Devices
Imports System.Drawing
Imports System.Collections.Generic
Imports System.IO
Imports BaseLyr
Imports BaseLyr.BaseMain
Imports System.Drawing.Image
Imports System.Windows.Forms.MouseEventArgs
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
Imports lang3dm
Imports dxi


Partial Public Class Model

#Region "ENUMERAZIONI"
    ' Enumerazione delle tipologie degli elementi del modello 
    Public Const elemPanel As Integer = 1
    ''' <summary>
    ''' Element-kind codes are plain Integer constants rather than an Enum, grouped in bands with
    ''' gaps: 1 and 3 to 8, 99 to 103, 151 to 152, 200 to 211, 220 to 255 and 300 to 302, with 2
    ''' unused. A new kind needs a number not already taken, because code comparing against these
    ''' constants cannot tell apart two kinds that share a value.
    ''' </summary>
    Public Const elemBeam As Integer = 3
    Public Const elemRestraint As Integer = 4
    Public Const elemInterface As Integer = 5
    Public Const elemFrame As Integer = 6
    Public Const elemBody As Integer = 7
    Public Const elemNLink As Integer = 8

    Public Const elemNode As Integer = 99
    Public Const elemSpring As Integer = 100
    Public Const elemCorner As Integer = 101
    Public Const elemQuad As Integer = 102
    Public Const elemVertex As Integer = 103

    Public Const elemSimpleBody As Integer = 151
    Public Const elemCompoundBody As Integer = 152

    Public Const elemWallNode As Integer = 200
    Public Const elemLoadCombo As Integer = 201
    Public Const elemMaterial As Integer = 202
    Public Const elemGroundMotion As Integer = 203
    Public Const elemWall As Integer = 204
    Public Const elemModel As Integer = 205
    Public Const elemFrameSection As Integer = 206
    Public Const elemGroup As Integer = 207
    Public Const elemLoadElement As Integer = 208
    Public Const elemFaceElement As Integer = 209
    Public Const elemJoint As Integer = 210
    Public Const elemFloorLoad As Integer = 211

    Public Const elemPlane As Integer = 220
    Public Const elemTempPoint As Integer = 230
    Public Const elemMacroMaterial As Integer = 240

    Public Const elemView As Integer = 250
    Public Const elemLineLoad As Integer = 251


    Public Const elemLineFoundation As Integer = 252
    ''' <summary>
    ''' elemPointFoundation is not a separate code: it equals elemLineFoundation, so both are 252
    ''' and any test against one of them also matches the other.
    ''' </summary>
    Public Const elemPointFoundation As Integer = elemLineFoundation
    Public Const elemPilaster As Integer = 253
    Public Const elemSurface As Integer = 254

    Public Const elemVault As Integer = 255

    Public Const elemDrawLine As Integer = 300
    Public Const elemDrawFace As Integer = 301
    Public Const elemDrawText As Integer = 302
    Public Const SizeNodesPerBody As Integer = 1000

    ''' <summary>
    ''' Analysis-step codes run 0 to 4 for the built-in kinds, then jump to 10 and 11 for the user
    ''' pushover and user dynamic kinds, leaving 5 to 9 unassigned.
    ''' </summary>
    Public Const anInitial As Integer = 0
    Public Const anStatic As Integer = 1
    Public Const anDynamic As Integer = 2
    Public Const anGdl As Integer = 3
    Public Const anModes As Integer = 4
    Public Const anUserPushover As Integer = 10
    Public Const anUserDynamic As Integer = 11
    ''' <summary>
    ''' NodeInWallTolerance (1.0) is half of NodeTolerance (2.0); both are bare Single values with
    ''' no unit of their own, so callers must compare them with lengths in one consistent unit.
    ''' </summary>
    Public Const NodeInWallTolerance As Single = 1.0F
    Public Const NodeTolerance As Single = 2.0F
    Public Const tolRectangularity As Single = 0.01F

    Public UIForm As Windows.Forms.Form


    Public Software As BaseMain.SoftwareEnum


    Friend UserInfo As New UserInfo 'informazioni utente

    ' modifica
    Private NeedsUpdating_ As Boolean

    Public NeedsComputationalUpdating As Boolean
    Public GeometryFillet As Boolean

    Public Name As String

    Public ModelSource As New ModelSourceInfo

    Public FileFormat As String 'tipo del file
    Public ProgramVersion As String 'versione del programma
    Public ProgramStep As Integer 'pgm step version
    Public Author As String 'autore del file
    Public Company As String 'Company
    Public Comment As String 'commento al file

    Public LocationData As LocationData

    Public Location As String
    Public Address As String

    Public ExistingBuilding As Boolean
    Public DefaultKnowledgeLevel As Integer

    Public BuildingStructure As BuildingStructureType

    Public BuildingPositioning As BuildingPositioningType

    Public Loaded As Boolean


    ''' <summary>
    ''' Max through UseIndex take 0, 1, 2 and 3 from implicit numbering, and CombineAs1ex2 is pinned
    ''' to 4 explicitly. A new member inserted after UseIndex would therefore also get 4 and collide
    ''' with CombineAs1ex2, while one inserted earlier would shift UseIndex and the members before
    ''' it.
    ''' </summary>
    Enum OutParamCombines
        Max = 0
        DivideBySF
        Min
        UseIndex
        CombineAs1ex2 = 4
    End Enum

    Public Behaviour As BehaviourType

    Public MassProp As Single
    Public StiffProp As Single
    Public DampT1 As Single
    Public DampZ1 As Single
    Public DampT2 As Single
    Public DampZ2 As Single
    Public DampValid As DampValidType


    Public UnitSets As UnitSetCollection
    Public UnitSetsNames As StringCollection

    Public CurrentUnits As UnitSet
    Public LoadsDefaultUnits As LoadsUnitsEnum
    Public UnitskNcm As UnitSet

    Public Regulations As RegulationCollection
    Public CurrentRegulation As Integer

    Public VerticalDirection As DirectionType

    Public Levels As TDBFloorLevelCollection
    Public BaseLevel As Single
    Public BaseLevelWindPressure As Single
    ''' <summary>
    ''' Instance field initializers like this one run before the constructor body. WindSettings, the
    ''' reference system and the response schemes below therefore receive Me while every field the
    ''' constructor assigns still holds its default value.
    ''' </summary>
    Public WindSettings As New WindSettings(Me)
    Public TerrainThrustLoadUsed As Boolean = False


    Public XGuideLines, YGuideLines As TDBGuideLineCollection

    Public LimitStatesLocked As Boolean

    ''' <summary>
    ''' Elements, Keeper and the other helper fields below are only assigned in the constructor, so
    ''' they are still Nothing while the field initializers above run.
    ''' </summary>
    Public Elements As ModelElementManager
    Public Keeper As ModelKeeper

    Public Drawer As MainModelDrawer
    Public Tree As ModelTree
    Public Numberer As ModelNumberer
    Public Finder As ModelElementFinder
    Public InfoProvider As ModelInfo
    Public Selector As ModelSelector
    Public Serializer As ModelSerializer
    Public Clipboard As ModelClipboard
    Public PostProcessor As ModelPostProcessor


    Public ShearChecksOptions As ShearChecksOptions


    Public MatTypeLinearElastic As SimpleMaterialType
    Public MatTypeElastoPlastic As SimpleMaterialType
    Public MatTypeCoulomb As SimpleMaterialType
    Public MaterialTypes As SimpleMaterialTypeCollection

    Public Axes As DrawingElements
    ''' <summary>
    ''' The global frame has its origin at (0, 0, 0), its first axis along (1, 0, 0) and its second
    ''' along (0, 1, 0), the identity orientation. It is created once per model from this field
    ''' initializer.
    ''' </summary>
    Public GlobalReferenceSystem As ReferenceSystem = New ReferenceSystem("globale", Me, RSCollectionType.Global, 0, 0, New Vector3F(0, 0, 0), New Vector3F(1, 0, 0), New Vector3F(0, 1, 0), Nothing)

    ' controlli di mesh dei maschi ==========================================================
    Public iMaxAuto As Boolean
    ''' <summary>
    ''' The constructor sets iMax to 50 and iMax2 to 15 and leaves iMaxAuto at False.
    ''' </summary>
    Public iMax As Single
    Public iMax2 As Single
    Public MeshRatioCheck As Boolean
    ''' <summary>
    ''' The constructor leaves both mesh checks off (MeshRatioCheck and MeshLenCheck False) but
    ''' still sets their limits, 3 for maxMeshRatio and 200 for maxMeshLen, and turns
    ''' MeshBreakAtFloors on.
    ''' </summary>
    Public maxMeshRatio As Single
    Public MeshLenCheck As Boolean
    Public MeshBreakAtFloors As Boolean
    Public maxMeshLen As Single

    'Metodo di Ammors
    Public AmmorsStrategy As AmmorsStrategyEnum
    'Controllo automatico dimensione fascia
    Public AutoCornerEffective As Boolean = True
    Public OnShearRupture As Boolean = False
    Public OnFlexuralRupture As Boolean = False
    Public OffControlForEC As Boolean = False
    Public CheckFrameDivision As Boolean = False
    ''' <summary>
    ''' MaxFrameDivision starts at 10 while CheckFrameDivision starts at False.
    ''' </summary>
    Public MaxFrameDivision As Integer = 10

    ''' <summary>
    ''' Set True at the start of the constructor and back to False just before the closing
    ''' RigeneraTutto call, so that regeneration runs with redraw no longer suspended.
    ''' </summary>
    Public SuspendRedraw As Boolean

    Public CommonDrawings As CommonDrawings

    Public CurrentAn As AnStep

    Public ShowDetails As Boolean

    Public DefaultITA08RegionIndex As Integer
    Public DefaultITA08RegionName As String
    Public DefaultITA08Location As String

    Public ReportScale As Boolean

    Public ForceCentre As Vector2F
    Public FromReport As Boolean = False

    Private BlockLevel_ As BlockLevels

    Public MustProcessSections As Boolean


    Public PropertyBoxPreferences As PropBoxPreferences

    Public GeneralResponseScheme As GeneralResponse = New GeneralResponse()
    Public PanelResponseScheme As PanelResponseScheme = New PanelResponseScheme(Me)
    Public BodyResponseScheme As BodyResponseScheme = New BodyResponseScheme(Me)
    Public FrameResponseScheme As FrameResponseScheme = New FrameResponseScheme(Me)
    Public InterfaceResponseScheme As InterfaceResponseScheme = New InterfaceResponseScheme(Me)
    Public RestraintResponseScheme As RestraintResponseScheme = New RestraintResponseScheme(Me)
    Public JointResponseScheme As JointResponseScheme = New JointResponseScheme(Me)
    Public SpringResponseScheme As SpringResponseScheme = New SpringResponseScheme(Me)

    Public StringListBehaviours As StringCollection
    Public StringListMaterials As StringCollection
    Public StringListMacroMaterials As StringCollection
    Public StringListSections As StringCollection
    Public StringListLoadCombo As StringCollection
    Public StringListDirections As StringCollection

    Public UserTextures As TextureRefCollection

    'Textures for seismic sheet ---------------------------------------------
    Public imgPieni As Image
    Public imgForati As Image
    Public imgPietre As Image
    Public imgCalcestruzzo As Image
    Public imgCAM As Image

    'Gdl analysis========================================
    Public NGdl As Integer
    ''' <summary>
    ''' GdlAlphaMax, like ControlPoints and CPPushsetName further down, is declared without bounds,
    ''' so it is Nothing until a ReDim or assignment sizes it; the constructor only sets NGdl to 0.
    ''' </summary>
    Public GdlAlphaMax() As Single
    Public GdlResponse As ModelResponse
    Public Response As ModelResponse

    ''' <summary>
    ''' VB array bounds are inclusive, so RiskFactorPGA and RiskFactorTret each hold 51 by 11 values
    ''' (indices 0 to 50 and 0 to 10), all starting at zero.
    ''' </summary>
    Public RiskFactorPGA(50, 10) As Single

    Public RiskFactorTret(50, 10) As Single

    Public FrameShearCheck As RiskEvent
    Public FrameLimitRotation As RiskEvent
    Public Frame75LimitRotation As RiskEvent
    Public FrameYieldingRotation As RiskEvent
    Public PanelShear As RiskEvent
    Public PanelLimitRotation As RiskEvent

    Public agOutOfPlaneSLD As Single
    Public agOutOfPlaneSLV As Single
    Public agOutOfPlaneSLD_demand As Single
    Public agOutOfPlaneSLV_demand As Single
    Public ctOutOfPlane As Integer

    Public OutOfPlaneSLDTret As Single
    Public OutOfPlaneSLVTret As Single
    Public OutOfPlaneSLDTret_demand As Single
    Public OutOfPlaneSLVTret_demand As Single

    Public IgnoreTrLimit As Boolean = False
    Public HideLocalEvents As Boolean = False

    Public UseFrameDataForInteractingSprings As Boolean

    Public ColorCollection() As Color
    Public nColors As Integer
    '=====================================================

    Public ElementGroupParametersLibrary As ParamDetailsTagCollection

    Public Const g_base As Single = 980.7




    ''' <summary>
    ''' Nothing until the constructor creates the three filters and configures them with
    ''' SetDeformedShape, SetAll and SetPanels respectively.
    ''' </summary>
    Public FilterDeformed, FilterAll, FilterPanels As OutParameterFilter

    ' ----- oggetto per la generazione dei colori da barra dei colori degli spettri
    Public ColorDispenser As New ColorDispenser

    'Execution type================================================


    Public PartialExecution As PartialExecutionType


    'Scarpate per pareti di muratura 3d====================================================
    Public Const MasonryDefaultFmt As Single = 0.005
    ''' <summary>
    ''' MasonryDefaultPhi also seeds DefaultFrameFrictionCoefficient, and
    ''' MasonryDefaultLimitRotation is the constructor's starting TrimValue, so changing either
    ''' constant also changes those defaults.
    ''' </summary>
    Public Const MasonryDefaultPhi As Single = 0.3
    Public Const MasonryDefaultGammaU As Single = 0.004
    Public Const MasonryDefaultLimitRotation As Single = 0.006
    Public MaxOutOfPlaneBlock As Single = 50
    Public OutOfPlaneQFactor As Single = 2


    Public OutOfPlaneT1 As OutOfPlaneT1Enum
    Public OutOfPlaneT1Assigned As Single

    Public OutOfPlaneSLVStrategy As OutOfPlaneSLVStrategyEnum

    Public DefaultFrameFrictionCoefficient As Single = MasonryDefaultPhi
    Public MaxSectioncutDistance As Single = 100

    Public OutOfPlaneBeta As Single = 0.5
    Public OutOfPlaneNumModi As Integer = 1

    Public OutOfPlaneNTC18 As OutOfPlaneNTC18Enum = OutOfPlaneNTC18Enum.C

    Public Assigned_T1 As Boolean = False

    Public ReportImagesResolution As Integer = 5

    Public SectionLibraryFormat As LibraryFormatSection = New LibraryFormatSection()

    Public LastOffset As Single

    Public ShowGuideLines As Boolean
    Public ShowPuntiDiRiferimento As Boolean
    Public ShowRefLines As Boolean
    Public ShowLineeDiPianta As Boolean
    Public ShowTravi As Boolean
    Public ShowCatene As Boolean
    Public ShowOpening As Boolean
    Public ShowPilastri As Boolean
    Public ShowFondazioni As Boolean
    Public ShowSolai As Boolean
    Public ShowAmmorsamenti As Boolean
    Public ShowMaschi As Boolean
    Public ShowFasce As Boolean
    Public ShowLegendaMaschi As Boolean
    Public ShowPiersID As Boolean

    Public SelectGuideLines As Boolean
    Public SelectPuntiDiRiferimento As Boolean
    Public SelectRefLines As Boolean
    Public SelectLineeDiPianta As Boolean
    Public SelectTravi As Boolean
    Public SelectCatene As Boolean
    Public SelectOpening As Boolean
    Public SelectPilastri As Boolean
    Public SelectFondazioni As Boolean
    Public SelectSolai As Boolean
    Public SelectAmmorsamenti As Boolean

    Public ShowUpperLimit As Boolean
    Public RefLinesOnTop As Boolean
    Public LockRefLines As Boolean
    Public ShowFloorID As Boolean
    Public ShowLinesInWallEditingWarnings As Boolean
    Public ShowCorrespondingLinesEditingWarnings As Boolean
    Public AddGuidelinesOpenings As Boolean
    Public LastPlanShowed As Integer
    Public DirectionLinesOrtho As Boolean
    Public DirectionLinesAlign As Boolean
    Public AutoGuideLines As Boolean

    Public TDBTolerance As Single = 1
    Public ToleranceCS As Single = 4

    Public TabOuput As AnStepRefCollection

    'impostazione output report=============================
    Public ReportPageSize As Single = 750
    Public ReportWBMaxPrintWidth As Single


    'Tipo Analisi Da visualizzare in scegli analisi
    Public AUStaticSelected As Integer
    Public AUStaticFilter As AnalysesUserShowFilter

    Public AUDynamicSelected As Integer


    Public AutoManageColors As Boolean

    Public SearchLability As Boolean = False

    Public SolverDetailedOutput As Boolean
    Public DontStopAnalysisAtLimitStates As Boolean
    Public SolverExclusiveMode As Boolean


    Public TrimCurves As Boolean
    Public TrimValue As Single

    Public Const DemoLevelsLimit As Integer = 2
    Public Const DemoWallsLimit As Integer = 11

    Public ModelModified_NeedToSave As Boolean
    Public ReportMaker As ReportMaker

    'Nuovo Modeling Checker
    Public TDBModelingChecker As TDBModelingChecker
    ' errori e warning
    Public PlanPoints As PlanPointCollection
    Public PlanIntersections As TDBIntersectionInfoCollection

    'uso genarale per bitmap per gli ambienti piccoli
    Public SpectraBitmapW As Single
    Public SpectraBitmapH As Single

    'uso per legenda
    Public BitmapLoadLegendsize As SizeF
    ''' <summary>
    ''' Bound 3 gives four slots, indices 0 to 3.
    ''' </summary>
    Public BitmatWallFormatLegend(3) As String
    Public BitmapWallFormatLegendSize As SizeF
    Public BitmatWallCAMLegend As String
    Public BitmapWallCAMLegendSize As SizeF

    Public KinPlanBitmapSize As SizeF

    Public NewGenerationThickFrames As Boolean = False
    Public SaveWallShear As Boolean = True

    'pushset di carichi e controllo analisi oltre i 4 step di verifica 
    Public CCPushsetName(200) As String
    ''' <summary>
    ''' CCPushsetName, CCPushsetLSIndex and CCPushsetCustomStep share the bound 200, giving 201
    ''' slots each (indices 0 to 200); nCCPushsets starts at zero.
    ''' </summary>
    Public CCPushsetLSIndex(200) As Integer
    Public CCPushsetCustomStep(200) As Integer
    Public nCCPushsets As Integer

    ' controllo di generazione dell'orizzontamento e piano di applicazione controlli
    Public ControlPoints As ControlPoint()
    Public CPPushsetName As String()

    Public Strips As StripCollection

    Public Silhouette As Bitmap
    Public SilhouetteSize As Size

    Public SeismicSheet As SeismicSheet

    Public ShowComputationalModel As Boolean

    Public ViewOptions As New ViewOptions

    ''' <summary>
    ''' Alpha 255 makes these colors fully opaque. ColorPanel, ColorQuad and ColorVertex share the
    ''' value (128, 128, 255), and ColorBodyAlt repeats ColorBody, so they differ only if reassigned
    ''' later.
    ''' </summary>
    Public ColorPanel As Color = Color.FromArgb(255, 128, 128, 255)
    Public ColorBody As Color = Color.FromArgb(255, 210, 60, 60)
    Public ColorQuad As Color = Color.FromArgb(255, 128, 128, 255)
    Public ColorVertex As Color = Color.FromArgb(255, 128, 128, 255)
    Public ColorFrame2D As Color = Color.FromArgb(255, 242, 242, 128)
    Public ColorFrame3D As Color = Color.FromArgb(255, 128, 242, 128)
    Public ColorFrame1D As Color = Color.FromArgb(255, 255, 255, 200)
    Public ColorFrameColumn As Color = Color.FromArgb(255, 110, 128, 50)
    Public ColorFloor As Color = Color.Wheat
    Public ColorPanelAlt As Color = Color.FromArgb(255, 100, 100, 200)
    Public ColorBodyAlt As Color = Color.FromArgb(255, 210, 60, 60)
    Public ColorQuadAlt As Color = Color.FromArgb(255, 100, 100, 200)
    Public ColorError As Color = Color.Red
    Public ColorErrorDebug As Color = Color.Orange

    ''' <summary>
    ''' Color is a value type, so these brushes copy the traction and compression colors from
    ''' MainUISettings at construction. Later changes to MainUISettings do not reach them unless the
    ''' brushes are replaced. The plain brushes are translucent (alpha 80 for traction, 120 for
    ''' compression), while the Hi variants use alpha 255.
    ''' </summary>
    Public ERTractionBrush As New SolidBrush(Color.FromArgb(80, MainUISettings.VDColorTraction.R, MainUISettings.VDColorTraction.G, MainUISettings.VDColorTraction.B))
    Public ERCompressionBrush As New SolidBrush(Color.FromArgb(120, MainUISettings.VDColorCompression.R, MainUISettings.VDColorCompression.G, MainUISettings.VDColorCompression.B))
    Public ERTractionBrushHi As New SolidBrush(Color.FromArgb(255, MainUISettings.VDColorTraction.R, MainUISettings.VDColorTraction.G, MainUISettings.VDColorTraction.B))
    Public ERCompressionBrushHi As New SolidBrush(Color.FromArgb(255, MainUISettings.VDColorCompression.R, MainUISettings.VDColorCompression.G, MainUISettings.VDColorCompression.B))

    Public SpringColorC0 As Color = Color.Gray
    Public SpringColorC1 As Color = Color.Orange
    Public SpringColorC2 As Color = Color.Red
    ''' <summary>
    ''' Field initializers run in declaration order, so the T colors copy the C colors declared just
    ''' above. Being Color structures, they keep those values even if the C colors change
    ''' afterwards.
    ''' </summary>
    Public SpringColorT0 As Color = SpringColorC0
    Public SpringColorT1 As Color = SpringColorC1
    Public SpringColorT2 As Color = SpringColorC2

    Public PenSpring0T, PenSpring1T, PenSpring2T As Pen
    Public PenSpring0C, PenSpring1C, PenSpring2C As Pen
    Public PenSpring0HT, PenSpring1HT, PenSpring2HT As Pen
    Public PenSpring0HC, PenSpring1HC, PenSpring2HC As Pen
    Public PenSpring0ST, PenSpring1ST, PenSpring2ST As Pen
    Public PenSpring0SC, PenSpring1SC, PenSpring2SC As Pen

    Public PenTKSpring0T, PenTKSpring1T, PenTKSpring2T As Pen
    Public PenTKSpring0C, PenTKSpring1C, PenTKSpring2C As Pen
    Public PenTKSpring0HT, PenTKSpring1HT, PenTKSpring2HT As Pen
    Public PenTKSpring0HC, PenTKSpring1HC, PenTKSpring2HC As Pen
    Public PenTKSpring0ST, PenTKSpring1ST, PenTKSpring2ST As Pen
    Public PenTKSpring0SC, PenTKSpring1SC, PenTKSpring2SC As Pen

    Public BrushSpring0T, BrushSpring1T, BrushSpring2T As SolidBrush
    Public BrushSpring0C, BrushSpring1C, BrushSpring2C As SolidBrush
    Public BrushSpring0HT, BrushSpring1HT, BrushSpring2HT As SolidBrush
    Public BrushSpring0HC, BrushSpring1HC, BrushSpring2HC As SolidBrush
    Public BrushSpring0ST, BrushSpring1ST, BrushSpring2ST As SolidBrush
    Public BrushSpring0SC, BrushSpring1SC, BrushSpring2SC As SolidBrush

    Public SpringFont As Font

    Public UI As UIConnection
    Public SavedViews As CameraCollection
    Public ThirdPartyModels As ThirdPartyModelCollection
    Public Modeller As dxi.Modeller

    ''' <summary>
    ''' Takes the TreeView that Tree.Init attaches to. Order matters where a step reads what an
    ''' earlier one set: ViewOptions.RevertToDefault runs before ColorCollection reads FacesOpacity,
    ''' and Name is set before ModelSource.SetNewModel receives it. SuspendRedraw is cleared before
    ''' the final RigeneraTutto. Application.DoEvents is called between stages, so pending window
    ''' messages are processed while construction is still under way.
    ''' </summary>
    Sub New(ByVal _TreeView As TreeView)
        Software = BaseMain.SoftwareEnum.o3DMacro
        BaseMain.frmVuln = Nothing

        UserInfo.CheckVersion()
        CreateSpringPens()


        NeedsUpdating = False
        NeedsComputationalUpdating = False

        SuspendRedraw = True

        TrimCurves = False
        TrimValue = MasonryDefaultLimitRotation

        ShearChecksOptions = New ShearChecksOptions

        Elements = New ModelElementManager(Me)

        Tree = New ModelTree(Me)

        Numberer = New ModelNumberer(Me)

        Finder = New ModelElementFinder(Me)

        InfoProvider = New ModelInfo(Me)

        Selector = New ModelSelector(Me)

        Serializer = New ModelSerializer(Me)

        Drawer = New MainModelDrawer(Me)

        Keeper = New ModelKeeper(Me)
        Clipboard = New ModelClipboard(Me)

        TDBModelingChecker = New TDBModelingChecker(Me)

        ThirdPartyModels = New ThirdPartyModelCollection

        TabOuput = New AnStepRefCollection
        Levels = New TDBFloorLevelCollection
        XGuideLines = New TDBGuideLineCollection
        YGuideLines = New TDBGuideLineCollection

        LimitStatesLocked = True

        Loaded = False

        'imposta le preferenze iniziali della casella proprieta
        PropertyBoxPreferences = New PropBoxPreferences
        PropertyBoxPreferences.AddGroups(4)

        'oggetto step di analisi corrente
        CurrentAn = New AnStep(Me)
        NGdl = 0
        Loaded = False

        Me.SetBlockNone(True, False)

        CommonDrawings = New CommonDrawings(Me)

        SavedViews = New CameraCollection

        ReadSettings()

        ReportScale = False

        ' The three DefaultITA08 fields are not assigned earlier in this constructor, so SetTown
        ' receives whatever they hold after ReadSettings.
        LocationData = New LocationData
        LocationData.SetTown(DefaultITA08RegionIndex, DefaultITA08RegionName, DefaultITA08Location)
        LocationData.UpdateCoords()

        ViewOptions.RevertToDefault()

        Behaviour = BehaviourType.InPlane

        VerticalDirection = DirectionType.Zn

        iMax = 50.0F
        iMax2 = 15.0F
        UseFrameDataForInteractingSprings = False


        ' The drawing extents start as the unit square, X and Y both from 0 to 1.
        Drawer.XMin = 0.0
        Drawer.YMin = 0.0
        Drawer.XMax = 1.0
        Drawer.YMax = 1.0

        Name = Language.GetFromDictionary("Model", "Model_Msg226")
        Author = UserInfo.UserName

        Company = ""
        Comment = ""

        DefaultKnowledgeLevel = 3
        ExistingBuilding = True
        BuildingStructure = BuildingStructureType.Masonry
        BuildingPositioning = BuildingPositioningType.StandAlone

        ModelSource.SetNewModel(Name)

        FileFormat = Language.GetFromDictionary("Model", "Model_Msg001")
        ' CStr(0) yields "0", so a new model carries program version "0" with step 0.
        ProgramVersion = CStr(0)
        ProgramStep = 0
        ViewOptions.ShowInterfaceThickness = True
        ViewOptions.InterfaceThickness = 10
        ' DampT1 and DampT2 get 1 and 2 with both DampZ values at 0, and MassProp and StiffProp
        ' start at 0.1 each, under DampValid set to Coefficients.
        DampValid = DampValidType.Coefficients
        MassProp = 0.1
        StiffProp = 0.1
        DampT1 = 1 : DampZ1 = 0.0F
        DampT2 = 2 : DampZ2 = 0.0F

        'sequenza di elementi di colore aggiunto differentemente
        nColors = 5

        ' With nColors set to 5, this ReDim gives indices 0 to 4, exactly the five entries filled
        ' below. Each entry takes its alpha from ViewOptions.FacesOpacity, read after
        ' RevertToDefault has run.
        ReDim ColorCollection(nColors - 1)
        ColorCollection(0) = Color.FromArgb(ViewOptions.FacesOpacity, 0, 200, 255)
        ColorCollection(1) = Color.FromArgb(ViewOptions.FacesOpacity, 200, 0, 255)
        ColorCollection(2) = Color.FromArgb(ViewOptions.FacesOpacity, 0, 255, 200)
        ColorCollection(3) = Color.FromArgb(ViewOptions.FacesOpacity, 255, 0, 200)
        ColorCollection(4) = Color.FromArgb(ViewOptions.FacesOpacity, 100, 100, 255)


        System.Windows.Forms.Application.DoEvents()
        'Prepara struttura documento e aggiorna elementi checklist

        Tree.Init(_TreeView)

        System.Windows.Forms.Application.DoEvents()

        'oggetto step di analisi corrente
        CurrentAn = New AnStep(Me)


        System.Windows.Forms.Application.DoEvents()
        ' Inizializza DB

        UnitSetsNames = New StringCollection

        StringListBehaviours = New StringCollection
        SetStringListBehaviours()

        StringListDirections = New StringCollection
        SetStringListDirections()

        StringListMaterials = New StringCollection

        StringListMacroMaterials = New StringCollection
        ' StringListMacroMaterials and StringListLoadCombo each start with one localized entry,
        ' while StringListMaterials and StringListSections start empty.
        StringListMacroMaterials.Add(Language.GetFromDictionary("Model", "Model_Msg002"))

        StringListSections = New StringCollection

        StringListLoadCombo = New StringCollection
        StringListLoadCombo.Add(Language.GetFromDictionary("Model", "Model_Msg003"))

        System.Windows.Forms.Application.DoEvents()
        CreateUnitSetsCollection()

        CreateRegulationCollection(UI.DXView.device, True)

        'reset delle next id in modo che non salgano infinitamente nel caso di ricarico modello
        Numberer.ResetNextIDs()

        FilterDeformed = New OutParameterFilter
        FilterDeformed.SetDeformedShape()

        FilterAll = New OutParameterFilter
        FilterAll.SetAll()

        FilterPanels = New OutParameterFilter
        FilterPanels.SetPanels()

        PartialExecution = PartialExecutionType.Complete

        System.Windows.Forms.Application.DoEvents()

        MeshRatioCheck = False
        maxMeshRatio = 3.0F

        MeshLenCheck = False
        maxMeshLen = 200.0F

        MeshBreakAtFloors = True

        ShowLinesInWallEditingWarnings = True
        ShowCorrespondingLinesEditingWarnings = True

        RefLinesOnTop = True
        LockRefLines = True

        AddGuidelinesOpenings = True
        DirectionLinesOrtho = True
        DirectionLinesAlign = True
        AutoGuideLines = False

        SolverDetailedOutput = False
        SearchLability = False

        AutoManageColors = True

        SavedViews.Clear()

        ' Demo mode overrides the UserInfo values that followed CheckVersion at the start of the
        ' constructor. Two add-ons are forced on (Vulnerability, MixedStructures), four are forced
        ' off, and the user name and serial number are replaced.
        If Demo Then
            UserInfo.VulnerabilityAddOn = True
            UserInfo.MixedStructuresAddOn = True
            UserInfo.MixedStructuresLightAddOn = False
            UserInfo.OutOfPlaneAddOn = False
            UserInfo.CAMAddOn = False
            UserInfo.ArmoXAddOn = False

            UserInfo.UserName = Language.GetFromDictionary("Model", "Model_Msg004")
            UserInfo.SerialNo = "000-0"

        End If
        LastPlanShowed = 0

        InitMsgFromDictionary()

        SuspendRedraw = False

        ' Called with False as the last step, once every helper, collection and default above is
        ' in place.
        RigeneraTutto(False)

    End Sub


    ' Controlli 

    Public Overlimits As Boolean
    ''' <summary>
    ''' Starts empty; SortedList keeps its entries ordered by integer key and throws if Add is given
    ''' a key already present.
    ''' </summary>
    Public Model_Msg As SortedList(Of Integer, String) = New SortedList(Of Integer, String)
    'liste di controllo 
    Public NSeismicLevels As Integer


    Public OffsetModelLine As Boolean = True 'la Model Line Viene spostata al cambio del model mode se vero (utile per riaprire i vecchi file)

#Region "GESTIONE VERSIONI"
    ''' <summary>
    ''' Microsoft.VisualBasic.Collection indexes its items from 1, not 0.
    ''' </summary>
    Public CurrentVersList As New Microsoft.VisualBasic.Collection

#End Region
#End Region
    Public IsLastModFromPB As Boolean = False

    Public MinMeshFrameNumber As Integer = 3

    Public DrawLevel As Single

    Public _IsToUpdate As Boolean = False
    ''' <summary>
    ''' Reads and writes _IsToUpdate with no extra logic, and that field is itself Public, so
    ''' setting either one has the same effect.
    ''' </summary>
    Public Property IsToUpdate() As Boolean
        Get
            Return Me._IsToUpdate
        End Get
        Set(value As Boolean)
            Me._IsToUpdate = value
        End Set
    End Property
    Public SomeToUpdate As Boolean = False ' per indicare se c'è ancora qualcosa da fare prima del solve
    Public ShowSnapPoint As Boolean = True

    Public DontAskAgainToUpdate As Boolean = False

    Public PhiTypeDefault As Integer = -1 'Indica in che modo è generato il rapporto q lettura, se standard od editato 

    Public AutomaticGroups As Boolean

    Public OnlySeismicLevelToPiers As Boolean

    ''' <summary>
    ''' Frame presenti nel modello fisico
    ''' </summary>
    ''' <remarks></remarks>
    Public currFramesId As List(Of Integer)

    ''' <summary>
    ''' Frame presenti nel modello strutturale
    ''' </summary>
    ''' <remarks></remarks>
    Public rifFramesId As List(Of Integer)

    ''' <summary>
    ''' Face Element presenti nel modello fisico
    ''' </summary>
    ''' <remarks></remarks>
    Public currFaceElementsId As List(Of Integer)

    ''' <summary>
    ''' Face Element presenti nel modello strutturale
    ''' </summary>
    ''' <remarks></remarks>
    Public rifFaceElementsId As List(Of Integer)

    Public IsCamUsed As Boolean
    Public IsFiberUsed As Boolean

    Public ShowfrmwaitRegenAll As Boolean 'show della form
    Public IsParallel As Boolean
    Public MinNumItemsParallel As Integer

    Public SolverType As SolverTypeEnum

    Public IsSimpleMode As Boolean

    Public AutoCuttingElement As Boolean

    'variabile per settare che si sta creando le immagini per salvarle poi in un report
    Public IsPaintOnBmp As Boolean = False
    Public UpdateControl As Boolean = True

    ' variabili per la generazione dei report
    Public OnlyMaxSLInReport As Boolean = True
    Public CaputereImageBeforeSaveReport As Boolean = True
    Public SaveOnlyMinShearChecks As Boolean = False
    Public DontCaputeredNodeCheckDetails As Boolean = False
    Public CaputeredOnlyWalltoNodeChecked As Boolean = True
    Public SaveOneFileForChapter As Boolean = False

    Public DSA_autoattach As Boolean = False

    Public tolPivot As Single
    Public tolPivotSym As Single

    'variabili per salvare le immagini da inserire poi nel report
    Public NodeCheckWallBMPFiles As List(Of String)
    ''' <summary>
    ''' Declared without New, these two lists, like the frame and face element ID lists above, are
    ''' Nothing until some code assigns them.
    ''' </summary>
    Public NodeCheckEnvelopeDetailsBMPFiles As List(Of String)

    Public GlobalNodeCheckWay As Boolean = True
    Public CheckCompressionNodeCheck As Boolean = True
    Public NumOfWorkPath As Integer = 0
    Public CurrentWorkPath As String = ""

End Class
