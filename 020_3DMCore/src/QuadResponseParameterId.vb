''' <summary>
''' Response parameter ids of a quad (QuadResponse.Alloc and GetDataListFromID; the
''' Alloc*Parameters calls use the same numbers): diagonal forces, freedoms, freedom forces and
''' the two difference lists.
''' </summary>
Public Enum QuadResponseParameterId
    fdiag0 = 0
    fdiag1 = 1
    ugdl = 2
    fgdl = 3
    dUgdl = 4
    dFgdl = 5
End Enum
