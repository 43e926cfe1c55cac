''' <summary>
''' Kind of a format (template, material, section, load...), held in PastableFormat.FormatType,
''' written as an integer in the .tdm file and used by the editors as a filter. Zero is "no
''' format", the value a new format starts with.
''' </summary>
Public Enum formatType
    Nothing_ = 0

    ' Element templates
    MasonryPanel = 1
    RCWall = 2
    Frame = 3
    FrameColumn = 4
    FrameNotColumn = 5
    Frame2D = 6
    Frame2Dor3d = 7
    Tie = 8
    Floor = 9
    Foundation = 10
    NLink = 11
    ' The geotechnics formats (008 Terreno, ReportSLUgeoB, ReportSLE) set 999 for it.
    ThirdParty = 999

    ' Materials
    MasonryMaterial = 20
    ConcreteMaterial = 21
    SteelMaterial = 22
    HLEMaterial = 23
    FiberMaterial = 24

    ' Sections
    FrameSection = 30
    FloorSection = 31

    ' Nonlinear laws
    FULinear = 40
    FUElastoPlastic = 41
    MRLinear = 42
    MRElastoPlastic = 43

    ' Reinforcements
    CAMStripes = 50
    FiberReinforce = 51
    MasonrySteel = 52
    Armox = 53
    ReinforcementNode = 54
    Reinf = 55
    Opening = 56

    ' Loads and actions
    FloorLoad = 60
    LoadSpan = 61
    LoadPoint = 62
    GroundMotions = 63
    TerrainThrust = 64

    ' Drawing objects and plan input
    Trace = 70
    SIMPLEBODY = 71
    formatBody = 72
    formatText = 73
    formatSurface = 74
    formatPoint = 75
    formatLine = 76
    formatDimension = 77
    points = 78
    Spessore = 80
    Spessore_x_Spessore = 81
    Spessore_x_Altezza = 82
    Profondita = 83
    Piano = 84
    free = 85

    ' Geotechnical formats (008 Stratigrafia, ReportSLUgeoA): third-party formats like the others,
    ' which the template editor shows in its third-party panel.
    PROF_CONVENTION = ThirdParty
    QFSLUGeoA = ThirdParty

    ' Other names the callers use for the same kinds
    NotDefined = Nothing_
    None = Nothing_
    toNotDefined = Nothing_
    Format = Nothing_
    panel = MasonryPanel
    PanelMasonry = MasonryPanel
    Muratura = MasonryPanel
    Parete = MasonryPanel
    Triproeteti = MasonryPanel
    Wall = MasonryPanel
    Wall_Masonry = MasonryPanel
    MasonryWall = MasonryPanel
    SETTO_PARETI = MasonryPanel
    MuraturaCA = RCWall
    Setto = RCWall
    SOLAIO_LATERO_CEMENTIZIO = RCWall
    Materiale = RCWall
    generico = Frame
    eTFrame = Frame
    FormatiFRAME = Frame
    pilastro = FrameColumn
    TDBGFRAME_COLUMN = FrameColumn
    generic_frame = FrameNotColumn
    TDBGFRAME_BEAM = FrameNotColumn
    HLE = HLEMaterial
    Steel = SteelMaterial
    Concrete = ConcreteMaterial
    Masonry = MasonryMaterial
    SectionFrame = FrameSection
    SectionFloor = FloorSection
    CAM = CAMStripes
    Fibers = FiberReinforce
    Fiber = FiberReinforce
    FRP = FiberReinforce
    RinforcementFiber = FiberReinforce
    FibersPlus = MasonrySteel
    MuraturaArmata = MasonrySteel
    InnerSteel = MasonrySteel
    RinforcementSteel = MasonrySteel
    FibersCableBolt = Armox
    ArmoxWall = Armox
    RinforcementBar = Armox
    areal_load = FloorLoad
    FLArea = FloorLoad
    Linear_distributed_load = LoadSpan
    CaricoPuntuale = LoadPoint
    TDBPOINTLOAD = LoadPoint
End Enum
