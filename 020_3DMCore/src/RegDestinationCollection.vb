''' <summary>
''' The destinations of a regulation, in the order their Index gives.
''' </summary>
Public Class RegDestinationCollection
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal dest As RegDestination)
        Me.List.Add(dest)
    End Sub

    Default Public Property RegDestinationCollection(ByVal index As Integer) As RegDestination
        Get
            Return CType(List(index), RegDestination)
        End Get
        Set(ByVal Value As RegDestination)
            List(index) = Value
        End Set
    End Property
End Class
