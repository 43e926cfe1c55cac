''' <summary>
''' What a RecorderElement records for its element family: the element itself or one of its
''' spring kinds.
''' </summary>
Public Enum RecorderElementSubType As Integer
    Element = 0
    SpringsDiagonal = 1
    SpringsSliding = 2
    SpringsTransversal = 3
End Enum
