''' <summary>
''' List of face elements (panels, bodies, ...), e.g. those Trace.GetWeight collects for a
''' kinematic mechanism.
''' </summary>
Public Class FaceElementCollection
    Inherits CollectionBase

    Public Sub Add(ByVal fe As FaceElement)
        List.Add(fe)
    End Sub

    Default Public Property FaceElementCollection(ByVal index As Integer) As FaceElement
        Get
            Return CType(List(index), FaceElement)
        End Get
        Set(ByVal Value As FaceElement)
            List(index) = Value
        End Set
    End Property

End Class
