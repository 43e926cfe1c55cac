''' <summary>
''' Codes of the element kinds, the values Element.Type returns: the Model.elem* constants under
''' enum names. They are stored by value in the model file and in element references (the finders
''' read Panel 1, Restraint 4, Interface 5, Frame 6, Body 7 in a wall and Node 99 outside), so
''' they can't change. The kinds with no Model constant are used only by the filters
''' (ElementTypeFilter), the icon and name lists and the selector; Undefined (0) is what
''' Element.Type gives for an element of no kind.
''' </summary>
Public Enum ElementType
    Undefined = 0
    Panel = Model.elemPanel
    Beam = Model.elemBeam
    Restraint = Model.elemRestraint
    [Interface] = Model.elemInterface
    Frame = Model.elemFrame
    Body = Model.elemBody
    NLink = Model.elemNLink
    Node = Model.elemNode
    Spring = Model.elemSpring
    SpringCluster = Model.elemSpring
    Corner = Model.elemCorner
    Quad = Model.elemQuad
    Vertex = Model.elemVertex
    SimpleBody = Model.elemSimpleBody
    CompoundBody = Model.elemCompoundBody
    WallNode = Model.elemWallNode
    LoadCombo = Model.elemLoadCombo
    Material = Model.elemMaterial
    GroundMotion = Model.elemGroundMotion
    Wall = Model.elemWall
    Section = Model.elemFrameSection
    ElementGroup = Model.elemGroup
    Group = Model.elemGroup
    LoadElement = Model.elemLoadElement
    FaceElement = Model.elemFaceElement
    Joint = Model.elemJoint
    FloorLoad = Model.elemFloorLoad
    Plane = Model.elemPlane
    TempPoint = Model.elemTempPoint
    MacroMaterial = Model.elemMacroMaterial
    View = Model.elemView
    LineLoad = Model.elemLineLoad
    FoundationSimBeam = Model.elemLineFoundation
    Pilaster = Model.elemPilaster
    Surface = Model.elemSurface
    Vault = Model.elemVault
    DrawingFace = Model.elemDrawFace
    GRestraint = 9
    Mesh = 10
    Rigid = 11
    Fictitious = 12
    Load = 13
    Seismic_Response_Spectrum = 14
    SlopeLoad = 15
    Axis = 16
    ThickFrame = 17
    BiWall = 18
    Face3D = 19
    Column = 20
    CustomMacro = 21
    ' Read by 001_3DMacroUI (MainForm's element list, where these select nothing): codes no element of the model carries
    AnalysisCombo = 900
    TextBlock = 901
    Load_AnalysisCombo = 902
    VibrationMode = 903
    ElementsList = 904
    File_MaxCode = 905
    MaxCode = 906
    None = Undefined
End Enum
