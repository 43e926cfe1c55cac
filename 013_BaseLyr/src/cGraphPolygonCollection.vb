' Wraps a list of polygons with a typed add, an indexed get and set, and removal by position. An
' index below 0 or above Count - 1 in Remove brings up a localised message box and leaves the list
' unchanged, while the indexer itself does no check.
#Region "Imports"

Imports lang3dm
Imports ThemeManagementUI

#End Region

Public Class cGraphPolygonCollection
Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal cGraphPolygon As cGraphPolygon)
        List.Add(cGraphPolygon)
    End Sub

    Public Sub Remove(ByVal index As Integer)

        ' Check to see if there is a polygon at the supplied index.
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("cGraphPolygonCollection", "cGraphPolygonCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property cGraphPolygonCollection(ByVal index As Integer) As cGraphPolygon
        Get
            Return CType(List.Item(index), cGraphPolygon)
        End Get
        Set(ByVal Value As cGraphPolygon)
            List.Item(index) = Value
        End Set
    End Property

End Class
