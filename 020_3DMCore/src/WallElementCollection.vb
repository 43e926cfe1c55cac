''' <summary>
''' Keeps WallElement items in the inherited List, where Add appends, Remove silently skips any
''' index outside 0 to Count-1, and the default indexer casts stored items back to WallElement.
''' </summary>
Public Class WallElementCollection
    Inherits ElementCollectionBase

    Public Sub Add(WallElement As WallElement)
        List.Add(WallElement)
    End Sub

    Public Sub Remove(index As Integer)
        If index > Count - 1 Or index < 0 Then Exit Sub
        List.RemoveAt(index)
    End Sub

    Default Public Property WallElementCollection(index As Integer) As WallElement
        Get
            Return CType(List.Item(index), WallElement)
        End Get
        Set(Value As WallElement)
            List.Item(index) = Value
        End Set
    End Property
End Class
