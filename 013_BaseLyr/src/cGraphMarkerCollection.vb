' Keeps a list of markers with a typed add, an indexed get and set, and removal by position.
' Remove shows a localised message box for an index outside 0 to Count - 1 instead of throwing,
' and the list stays unchanged; the indexer makes no such check.
#Region "Imports"

Imports lang3dm
Imports ThemeManagementUI

#End Region

Public Class cGraphMarkerCollection
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal cGraphMarker As cGraphMarker)
        List.Add(cGraphMarker)
    End Sub

    Public Sub Remove(ByVal index As Integer)

        ' Check to see if there is a marker at the supplied index.
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("cGraphMarkerCollection", "cGraphMarkerCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property cGraphMarkerCollection(ByVal index As Integer) As cGraphMarker
        Get
            Return CType(List.Item(index), cGraphMarker)
        End Get
        Set(ByVal Value As cGraphMarker)
            List.Item(index) = Value
        End Set
    End Property


End Class
