''' <summary>
''' Bending plane of a frame's internal parameters (FrameResponse.AddInternalParameters and the
''' like): XYPlane carries y shear and z bending, XZPlane z shear and y bending.
''' </summary>
Public Enum FramePlaneEnum
    XYPlane
    XZPlane
End Enum
