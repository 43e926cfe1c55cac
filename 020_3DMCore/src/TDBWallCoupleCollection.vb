''' <summary>
''' Typed list of wall couples that adds and indexes TDBWallCouple items through the base list, with
''' no removal or search of its own.
''' </summary>
Public Class TDBWallCoupleCollection
    Inherits System.Collections.CollectionBase

    Public Sub New()
    End Sub
    Public Sub Add(ByVal TDBWallCouple As TDBWallCouple)
        List.Add(TDBWallCouple)
    End Sub

    Public Default Property TDBWallCoupleCollection(ByVal index As Int32) As TDBWallCouple
        Get
            Return CType(List.Item(index), TDBWallCouple)
        End Get
        Set(ByVal Value As TDBWallCouple)
            List.Item(index) = Value
        End Set
    End Property

End Class
