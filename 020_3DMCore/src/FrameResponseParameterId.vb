''' <summary>
''' Response parameter ids of a frame (FrameResponse.GetDataListFromID, FrameResponseScheme ids 0
''' to 11): the end displacements, then the end forces, in this order.
''' </summary>
Public Enum FrameResponseParameterId
    xAxial
    yShearing
    zShearing
    xTorsional
    yBending
    zBending
    ForcexAxial
    ForceyShearing
    ForcezShearing
    ForcexTorsional
    ForceyBending
    ForcezBending
End Enum
