''' <summary>
''' Empty base type shared by the floor and tie out-of-plane items, which
''' TDBOutOfPlaneItemCollection keeps in a CollectionBase list with typed Add and indexer.
''' </summary>
Public Class TDBOutOfPlaneItem
End Class

Public Class TDBOutOfPlaneItemCollection 
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal TDBOutOfPlaneInfo As TDBOutOfPlaneItem)
        List.Add(TDBOutOfPlaneInfo)
    End Sub

    Default Public Property TDBOutOfPlaneInfoCollection(ByVal Index As Integer) As TDBOutOfPlaneItem
        Get
            Return CType(List(Index), TDBOutOfPlaneItem)
        End Get

        Set(ByVal Value As TDBOutOfPlaneItem)
            List(Index) = Value
        End Set
    End Property

End Class
