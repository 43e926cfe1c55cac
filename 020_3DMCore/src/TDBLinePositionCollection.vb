' Typed list of line-position snapshots built on CollectionBase, with add, remove by index and
' indexed access.
Imports ThemeManagementUI
Imports lang3dm

Public Class TDBLinePositionCollection
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal dl As TDBLinePosition)
        List.Add(dl)
    End Sub

    Public Sub Remove(ByVal index As Integer)

        ' An out-of-range index shows a localized message instead of throwing; the indexer below
        ' does no such check.
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("TDBLinePositionCollection", "TDBLinePositionCollection_Msg001"), "3DMacro", Windows.Forms.MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Public Default Property TDBLinePositionCollection(ByVal index As Integer) As TDBLinePosition
        Get
            Return CType(List(index), TDBLinePosition)
        End Get
        Set(value As TDBLinePosition)
            List(index) = value
        End Set
    End Property

End Class
