''' <summary>
''' Codes of the element kinds, the values Element.Type returns. The codes the element classes
''' return and the finders read (Node 99, Quad 102, Vertex 103, CompoundBody 152, Wall 204, Joint
''' 210, FloorLoad 211, LoadCombo 251, foundations 252, Pilaster 253; in a wall: Panel 1,
''' Restraint 4, Interface 5, Frame 6, Body 7, NLink 8) are stored by position in the model file
''' and in element references, so they can't change. Filters (ElementTypeFilter) and the icon
''' lists use the other kinds.
''' </summary>
Public Enum ElementType
    Panel = 1
    Restraint = 4
    [Interface] = 5
    Frame = 6
    Body = 7
    NLink = 8
    GRestraint = 9
    SpringCluster = 10
    ElementGroup = 11
    LoadElement = 12
    LineLoad = 13
    SimpleBody = 14
    Mesh = 15
    TempPoint = 16
    DrawingFace = 17
    Rigid = 18
    Beam = 19
    Fictitious = 20
    Spring = 21
    Load = 22
    Seismic_Response_Spectrum = 23
    SlopeLoad = 24
    Axis = 25
    ThickFrame = 26
    Group = ElementGroup
    Node = 99
    Quad = 102
    Vertex = 103
    CompoundBody = 152
    Material = 202
    Section = 203
    Wall = 204
    Joint = 210
    FloorLoad = 211
    LoadCombo = 251
    FoundationSimBeam = 252
    Pilaster = 253
End Enum
