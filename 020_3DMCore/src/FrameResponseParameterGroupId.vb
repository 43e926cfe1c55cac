''' <summary>
''' Groups of a frame's response that FrameResponse.Alloc sets up: the end displacements
''' (External), the end forces (ExternalForces), the internal parameters of one segment
''' (Internal) and its shear lists (Shear).
''' </summary>
Public Enum FrameResponseParameterGroupId
    External
    ExternalForces
    Internal
    Shear
End Enum
