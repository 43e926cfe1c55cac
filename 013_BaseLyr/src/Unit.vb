''' <summary>
''' Holds a unit's name, display symbol and BaseFactor exactly as the constructor receives them.
''' </summary>
Public Class Unit
    Public Name As String
    Public Symbol As String
    Public BaseFactor As Single

    Public Sub New(ByVal n As String, ByVal sy As String, ByVal fact As Single)
        Name = n
        Symbol = sy
        BaseFactor = fact
    End Sub

End Class
