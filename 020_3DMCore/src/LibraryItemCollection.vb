''' <summary>
''' Typed list of LibraryItem built on CollectionBase, where items are appended in order and read or
''' replaced by zero-based index.
''' </summary>
Public Class LibraryItemCollection
    Inherits CollectionBase

    Sub Add(ByVal LibraryItem As LibraryItem)
        List.Add(LibraryItem)
    End Sub

    Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a localized message instead of throwing, and nothing is
        ' removed.
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("LibraryItemCollection", "LibraryItemCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Public Default Property LibraryItemCollection(ByVal index As Integer) As LibraryItem
        Get
            Return CType(List.Item(index), LibraryItem)
        End Get
        Set(ByVal value As LibraryItem)
            List.Item(index) = value
        End Set
    End Property

End Class
