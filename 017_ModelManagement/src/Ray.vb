' A ray given by a Vector3F position and direction; the empty constructor leaves both at their
' default values.
Imports BaseLyr

Public Class Ray
    Public Property Position As Vector3F
    Public Property Direction As Vector3F
    Public Sub New()

    End Sub
    Public Sub New(Position As Vector3F, Direction As Vector3F)
        _Position = Position
        _Direction = Direction
    End Sub

End Class
