' Holds one interface with its two end points and its normal as 2D vectors. The end points are
' rebuilt from their x and y, so the Vector3F overload drops z. SpringReferenceStart and
' SpringReferenceEnd are not set by either constructor.
Imports BaseLyr

Public Class QuadInterfaceInfo
	Public _Interface As _Interface
	Public Point0 As Vector2F
	Public Point1 As Vector2F
	Public n As Vector2F
	Public SpringReferenceStart As Integer
	Public SpringReferenceEnd As Integer
	Public Sub New(ByVal [int] As _Interface, ByVal p0 As Vector2F, ByVal p1 As Vector2F, ByVal norm As Vector2F)
		Me._Interface = [int]
		Point0 = New Vector2F(p0.x, p0.y)
		Point1 = New Vector2F(p1.x, p1.y)
		n = New Vector2F(norm)
	End Sub


	Public Sub New(ByVal [int] As _Interface, ByVal p0 As Vector3F, ByVal p1 As Vector3F, ByVal norm As Vector2F)
		Me._Interface = [int]
		Point0 = New Vector2F(p0.x, p0.y)
		Point1 = New Vector2F(p1.x, p1.y)
		n = New Vector2F(norm)
	End Sub

End Class
