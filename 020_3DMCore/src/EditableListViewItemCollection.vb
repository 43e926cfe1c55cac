' Keeps PropBoxItem entries in the List inherited from ElementCollectionBase: Add appends at the
' end, Remove deletes by position, and the default property reads or replaces an entry by
' position.
Imports BaseLyr

Public Class EditableListViewItemCollection
    Inherits ElementCollectionBase

    Public Sub Add(ByVal item As PropBoxItem)
        List.Add(item)
    End Sub

    ''' <summary>
    ''' An index outside 0 to Count - 1 shows a message and removes nothing, instead of throwing.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("EditableListViewItemCollection", "EditableListViewItemCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property EditableListViewItemCollection(ByVal index As Int32) As PropBoxItem
        Get
            ' Unlike Remove, this does no range check of its own, and the cast expects each stored
            ' element to be a PropBoxItem.
            Return CType(List.Item(index), PropBoxItem)
        End Get
        Set(ByVal Value As PropBoxItem)
            List.Item(index) = Value
        End Set
    End Property
End Class
