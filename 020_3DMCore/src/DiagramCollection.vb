''' <summary> The diagrams drawn on an element response view, in the order they were added </summary>
Public Class DiagramCollection
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal Diagram As Diagram)
        List.Add(Diagram)
    End Sub

    Default Public Property DiagramCollection(ByVal index As Integer) As Diagram
        Get
            Return DirectCast(List.Item(index), Diagram)
        End Get
        Set(ByVal Value As Diagram)
            List.Item(index) = Value
        End Set
    End Property
End Class
