''' <summary>
''' Holds ElementGroup objects in the list inherited from ElementCollectionBase and gives typed
''' indexed access and appending. Removing by an out-of-range index shows a localized message box
''' and removes nothing. AtLeastOneGroupType reports whether any group has the requested type. When
''' a wall is passed, it only looks at groups whose wall parent is that same wall object.
''' </summary>
Public Class ElementGroupCollection
    Inherits ElementCollectionBase

    Public Sub New()
    End Sub

    Public Sub Add(ByVal group As ElementGroup)
        List.Add(group)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("ElementGroupCollection", "ElementGroupCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property ElementGroupCollection(ByVal index As Integer) As ElementGroup
        Get
            ElementGroupCollection = CType(List(index), ElementGroup)
        End Get
        Set(ByVal Value As ElementGroup)
            List(index) = Value
        End Set
    End Property

    Public Function AtLeastOneGroupType(ByVal grouptype As ElementGroup.TypeGroupEnum, ByVal w As Wall) As Boolean
        For Each group As ElementGroup In List
            If w Is Nothing OrElse group.GetWallParent() Is w Then
                If group.TypeGroup = grouptype Then Return True
            End If
        Next

        Return False
    End Function
End Class
