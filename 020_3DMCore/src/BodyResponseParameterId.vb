''' <summary>
''' Response parameter ids of a body (BodyResponse.Alloc, BodyResponseScheme): the node
''' displacements ux, uy, uz, the centre displacements ugx, ugy, ugz and the six freedoms ugdl,
''' in this order, so the ids run 0 to 6 (nBuiltInParameters = 7).
''' </summary>
Public Enum BodyResponseParameterId
    ux
    uy
    uz
    ugx
    ugy
    ugz
    ugdl
End Enum
