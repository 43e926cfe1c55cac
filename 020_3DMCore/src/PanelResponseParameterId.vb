''' <summary>
''' Response parameter ids of a panel (PanelResponse.Alloc and GetDataListFromID; the
''' Alloc*Parameters calls use the same numbers: ugdl 2, fgdl 3, dUgdl 4, dFgdl 5, ugdlout 6):
''' diagonal forces, freedoms, freedom forces, the two difference lists and the out-of-plane
''' freedoms and forces. NLink responses use the first two for their displacements and forces.
''' </summary>
Public Enum PanelResponseParameterId
    fdiag0 = 0
    fdiag1 = 1
    ugdl = 2
    fgdl = 3
    dUgdl = 4
    dFgdl = 5
    ugdlout = 6
    fgdlout = 7
End Enum
