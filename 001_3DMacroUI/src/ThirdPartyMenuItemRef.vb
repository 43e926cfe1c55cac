''' <summary>
''' Reference to a menu item for external applications
''' </summary>
Public Class ThirdPartyMenuItemRef

    ''' <summary>
    ''' The menu item this reference tracks. RemoveItem detaches it from the drop-down list of
    ''' Parent.
    ''' </summary>
    Public Item As ToolStripMenuItem
    Public Parent As ToolStripMenuItem

    Public Sub New(ByVal item_ As ToolStripMenuItem, ByVal parent_ As ToolStripMenuItem)
        Item = item_
        Parent = parent_
    End Sub

    ''' <summary>
    ''' Removes Item only from the drop-down items of Parent. A collection that holds this reference
    ''' still keeps it, so it must be removed there separately.
    ''' </summary>
    Public Sub RemoveItem()
        Parent.DropDownItems.Remove(Item)
    End Sub
End Class

Public Class ThirdPartyMenuItemRefCollection
    Inherits CollectionBase

    Public Sub Add(ByVal ThirdPartyMenuItemRef As ThirdPartyMenuItemRef)
        List.Add(ThirdPartyMenuItemRef)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a localized message instead of throwing, and the list is
        ' left unchanged.
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("ThirdPartyMenuItemRefCollection", "ThirdPartyMenuItemRefCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property ThirdPartyMenuItemRefCollection(ByVal index As Integer) As ThirdPartyMenuItemRef
        Get
            Return CType(List.Item(index), ThirdPartyMenuItemRef)
        End Get
        Set(ByVal Value As ThirdPartyMenuItemRef)
            List.Item(index) = Value
        End Set
    End Property
End Class
