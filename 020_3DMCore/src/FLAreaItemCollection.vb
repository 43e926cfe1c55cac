''' <summary>
''' Typed list of FLAreaItem built on CollectionBase: Add appends an item,
''' FLAreaItemCollection(index) reads or replaces one, and the default Item property only reads.
''' </summary>
Public Class FLAreaItemCollection
    Inherits CollectionBase
    Public Sub Add(ByVal FLAreaItem As FLAreaItem)
        List.Add(FLAreaItem)
    End Sub

    Public Property FLAreaItemCollection(ByVal index As Integer) As FLAreaItem
        Get
            Return CType(List(index), FLAreaItem)
        End Get
        Set(ByVal Value As FLAreaItem)
            List(index) = Value
        End Set
    End Property

    Default Public ReadOnly Property Item(ByVal index As Integer) As FLAreaItem
        Get
            Return CType(List(index), FLAreaItem)
        End Get
    End Property
End Class
