''' <summary>
''' Plain holder pairing a mode identifier with its Umax and Gamma values.
''' </summary>
Public Class InfoModeKinematics
	Public IdModo As Integer
	Public Umax As Single
	Public Gamma As Single
	Public Sub New(ByVal idModo As Integer, ByVal umax As Single, ByVal gamma As Single)
		Me.IdModo = idModo
		Me.Umax = umax
		Me.Gamma = gamma
	End Sub
End Class
