''' <summary>
''' Kind of a ParamDetailsTag: a force or a displacement along a direction, or a combination of
''' other tags.
''' </summary>
Public Enum ParamTypeEnum
    Force = 0
    Displacement = 1
    Combination = 2
End Enum
