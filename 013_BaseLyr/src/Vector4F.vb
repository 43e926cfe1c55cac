''' <summary>
''' Una classe definita da quattro caratteristiche
''' </summary>
''' <remarks></remarks>
Public Class Vector4F
    Public Property X As Single         'Valore della componente x
    Public Property Y As Single         'Valore della componente y
    Public Property Z As Single         'Valore della componente z
    Public Property W As Single         'Valore della componente w


    Public Sub New()

    End Sub


    Public Sub New(ByVal X As Single, ByVal Y As Single, ByVal Z As Single, ByVal W As Single)
        Me.X = X
        Me.Y = Y
        Me.Z = Z
        Me.W = W
    End Sub


    Public Function GetAsVector3F() As Vector3F
        Return New Vector3F(X, Y, Z)
    End Function

    ''' <summary>
    ''' Builds the plane through Point with normal n as the coefficients of ax+by+cz+w=0. W is minus
    ''' n·Point, so Point gives zero. Example: n=(0,0,1) and Point=(0,0,2) give W=-2, the plane z=2.
    ''' </summary>
    Shared Function GetPlane(Point As Vector3F, n As Vector3F) As Vector4F
        Dim phi As New Vector4F
        phi.X = n.x
        phi.Y = n.y
        phi.Z = n.z
        phi.W = -n.x * Point.x - n.y * Point.y - n.z * Point.z
        Return phi
    End Function

    ''' <summary>
    ''' If the plane value at point is within tol of zero, returns True and leaves sign as passed.
    ''' Otherwise sign gets +1 or -1 for the side. Tol bounds a true distance only when the normal
    ''' has unit length.
    ''' </summary>
    Shared Function IsInPlane(phi As Vector4F, point As Vector3F, Optional tol As Single = 0.01, Optional ByRef sign As Integer = 1) As Boolean
        If Math.Abs(phi.X * point.x + phi.Y * point.y + phi.Z * point.z + phi.W) < tol Then Return True
        sign = Math.Sign(phi.X * point.x + phi.Y * point.y + phi.Z * point.z + phi.W)
        Return False
    End Function

    ''' <summary>
    ''' Dividing by the normal's length makes this a true distance for any nonzero normal. Tol is
    ''' unused. With the z=2 plane and p=(1,1,5): |5-2|/1 = 3.
    ''' </summary>
    Shared Function DistancePointfromPlane(phi As Vector4F, p As Vector3F, Optional tol As Single = 0.01) As Single
        Dim val As Single = Math.Abs(phi.X * p.x + phi.Y * p.y + phi.Z * p.z + phi.W) / Math.Sqrt(phi.X ^ 2 + phi.Y ^ 2 + phi.Z ^ 2)
        Return val
    End Function

End Class
