''' <summary>
''' Holds a single public color value and has no behavior of its own.
''' </summary>
Public Class PastableFormatBase
    Public my_color As Color
End Class
