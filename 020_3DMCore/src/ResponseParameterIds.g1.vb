''' <summary>
''' Response parameter ids of an interface (InterfaceResponse.Alloc and GetDataListFromID): the
''' x, y, z displacements and forces of its four vertices, then the in-plane generalised
''' displacements and forces, then the out-of-plane ones, ids 0 to 9 in this order.
''' </summary>
Public Enum InterfaceResponseParameterId
    ux
    uy
    uz
    Fx
    Fy
    Fz
    ugdl
    fgdl
    ugdlout
    fgdlout
End Enum

''' <summary>
''' Response parameter ids of a joint (JointResponse.Alloc): displacements 0-2, forces 3-5 and
''' local displacements 6-8, as AllocDisplacementParameters and AllocForceParameters use them.
''' </summary>
Public Enum JointResponseParameterId
    ux
    uy
    uz
    Fx
    Fy
    Fz
    uxloc
    uyloc
    uzloc
End Enum
