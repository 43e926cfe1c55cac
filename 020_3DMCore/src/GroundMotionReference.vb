' Links a GroundMotion to a multiplier and a direction vector.
Option Strict Off
Option Explicit On
Imports BaseLyr

Public Class GroundMotionReference
  Public Acceleration As GroundMotion
  Public Multiplier As Single
  Public Direction As Vector3F


  Public Sub New()
    ' A reference with no motion never counts as a use in GroundMotion.IsUsed.
    Acceleration = Nothing
    Multiplier = 1
    Direction = New Vector3F(1, 0, 0)
  End Sub

  Public Sub New(ByVal gm As GroundMotion, ByVal mult As Single, ByVal dir As Vector3F)
    Acceleration = gm
    Multiplier = mult
    Direction = New Vector3F(dir)
  End Sub
End Class
