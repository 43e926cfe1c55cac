''' <summary>
''' Raised when a results file is read with an invalid segment (a negative segment start).
''' </summary>
Public Class SCException
    Inherits Exception
End Class
