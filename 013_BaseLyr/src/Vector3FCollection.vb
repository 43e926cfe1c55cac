Imports lang3dm
Imports ThemeManagementUI

Public Class Vector3FCollection
    Inherits CollectionBase

    Public Sub Add(ByVal vector3f As Vector3F)
        List.Add(vector3f)
    End Sub
    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is an item at the supplied index.
        If index > Count - 1 Or index < 0 Then
            ' If no item exists, a messagebox is shown and the operation is
            ' cancelled.
            ShowMessage.MessageBox(Language.GetFromDictionary("Vector3FCollection", "Vector3FCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Return
        End If
        List.RemoveAt(index)
    End Sub

    Default Public Property Vector3FCollection(ByVal index As Integer) As Vector3F
        Get
            Return CType(List.Item(index), Vector3F)
        End Get
        Set(ByVal Value As Vector3F)
            List.Item(index) = Value
        End Set
    End Property
End Class
