''' <summary>
''' A colelzione of TDBFloor object: use it to select a subset of floors.
''' </summary>
Public Class TDBFloorCollection
    Inherits TDBObjectRegionCollection

    ''' <summary>
    ''' Positional access by index. The setter replaces the item in place and never builds edges,
    ''' unlike Add.
    ''' </summary>
    Public Property TDBFloorCollection(ByVal index As Integer) As TDBFloor
        Get
            Return CType(List(index), TDBFloor)
        End Get
        Set(ByVal Value As TDBFloor)
            List(index) = Value
        End Set
    End Property
    ''' <param name="TDBFloor">The TDBFloor to add to collection.</param>
    ''' <param name="NoEdges">True to avoid edges to generate.</param>
    Public Sub Add(ByVal TDBFloor As TDBFloor, Optional ByVal NoEdges As Boolean = False)
        ' Edges are built before the floor enters the list. Pass NoEdges = True to add the floor
        ' as it is.
        If Not (NoEdges) Then
            TDBFloor.CreateEdges()
        End If
        List.Add(TDBFloor)
    End Sub
    ''Reset property setting false the GroupingCheck value. Set it to false for ALL items in the collection.
    Public Sub SetBeenGroupedToFalse()
        Dim TDBFloorItem As TDBFloor
        For Each TDBFloorItem In List
            TDBFloorItem.BeenGrouped = False
        Next
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As TDBFloor
        Get
            Return CType(List(index), TDBFloor)
        End Get
    End Property

End Class
