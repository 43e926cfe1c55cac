Partial Public Class Polygon

    ''' <summary>
    ''' Rebuilds a face from its vertices, keeping the polygon's material, with no texture; the
    ''' normal is taken from the first three vertices.
    ''' </summary>
    Public Sub Update(ByVal xi() As Single, ByVal yi() As Single, ByVal zi() As Single)
        Update(xi, yi, zi, 0, 0, Nothing, Nothing, Material)
    End Sub

End Class
