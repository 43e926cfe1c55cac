''' <summary>
''' Typed list of kBlock objects built on CollectionBase: Add appends a block, and the default
''' indexer reads or replaces an item by zero-based position, casting it back to kBlock.
''' </summary>
Public Class kBlockCollection
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal kBlock As kBlock)
        List.Add(kBlock)
    End Sub

    Default Public Property kBlockCollection(ByVal index As Integer) As kBlock
        Get
            Return CType(List.Item(index), kBlock)
        End Get
        Set(ByVal Value As kBlock)
            List.Item(index) = Value
        End Set
    End Property

End Class
