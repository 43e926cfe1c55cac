''' <summary>
''' Response parameter ids of a spring (SpringResponse.Alloc, SpringResponseScheme): elongation,
''' force and state, in the order of their names and list origins, so the ids run 0 to 2
''' (nBuiltInParameters = 3).
''' </summary>
Public Enum SpringResponseParameterId
    Elongation
    Strength
    State
End Enum
