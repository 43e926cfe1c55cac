''' <summary>
''' Kinds used by the element and group response schemes. A group response parameter is either a
''' weighted sum of element values (Parameter) or a combination of other parameters of the same
''' scheme (Combination), combined by CombinationType.
''' </summary>
Public Enum ParameterTypeEnum
    Parameter
    Combination
End Enum

Public Enum ParamCombinationTypeEnum
    SRSS
    Sum
End Enum

''' <summary>
''' Whether a response value varies continuously from step to step (forces, displacements) or
''' takes discrete values (spring states).
''' </summary>
Public Enum ParameterContinuityEnum
    Continuous
    Discrete
End Enum
