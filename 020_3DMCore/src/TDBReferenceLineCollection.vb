''' <summary>
''' Typed list of reference lines. RemoveObject ignores items that are not present, and
''' GetMaxCoordinate scans every endpoint for the largest absolute x and y, returning 0 for both on
''' an empty list.
''' </summary>
Public Class TDBReferenceLineCollection
    Inherits TDBObjectLineCollection
    Public Sub New()
    End Sub
    Public Sub Add(ByVal TDBReferenceLine As TDBReferenceLine)
        List.Add(TDBReferenceLine)
    End Sub

    Public Default Property TDBReferenceLineCollection(ByVal index As Int32) As TDBReferenceLine
        Get
            Return CType(List.Item(index), TDBReferenceLine)
        End Get
        Set(ByVal Value As TDBReferenceLine)
            List.Item(index) = Value
        End Set
    End Property

    Public Sub RemoveObject(ByVal e As Object)
        If List.Contains(e) Then List.Remove(e)
    End Sub

    Public Function Contains(ByRef e As Object) As Boolean
        Return List.Contains(e)
    End Function

    Public Sub GetMaxCoordinate(ByRef xMax As Single, ByRef yMax As Single)
        xMax = 0
        yMax = 0
        For Each c As TDBReferenceLine In List
            ' Example: endpoints (-300, 40) and (120, -90) give an xMax of 300 and a yMax of 90.
            If Math.Abs(c.p0.x) > xMax Then xMax = Math.Abs(c.p0.x)
            If Math.Abs(c.p0.y) > yMax Then yMax = Math.Abs(c.p0.y)
            If Math.Abs(c.p1.x) > xMax Then xMax = Math.Abs(c.p1.x)
            If Math.Abs(c.p1.y) > yMax Then yMax = Math.Abs(c.p1.y)
        Next
    End Sub
End Class
