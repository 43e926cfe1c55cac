''' <summary>
''' How the shear checks take Lv, the length the shear acts over: a ratio of the member's length
''' (the custom entry of the options form, index 0), or M/V (the automatic entry, index 1).
''' The value is the form's combo index and is stored in the model file.
''' </summary>
Public Enum LvEvaluationEnum As Integer
    CustomRatio = 0
    Ratio = CustomRatio
    M_V = 1
End Enum
