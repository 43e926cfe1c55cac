' Holds a model's SimpleMaterial objects in the base class's list, adding at the end, removing by
' position and giving typed access through a default indexer; a removal index outside 0 to Count -
' 1 only shows a localized message and changes nothing.
Imports System.Windows.Forms
Imports BaseLyr
Imports ThemeManagementUI
Imports lang3dm

Public Class SimpleMaterialCollection
    Inherits ElementCollectionBase

    Public Sub Add(ByVal mat As SimpleMaterial)
        List.Add(mat)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is an item at the supplied index. 
        If [index] > Count - 1 Or [index] < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("SimpleMaterialCollection", "SimpleMaterialCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property MaterialCollection(ByVal index As Integer) As SimpleMaterial
        Get
            Return CType(List(index), SimpleMaterial)
        End Get
        Set(ByVal Value As SimpleMaterial)
            List(index) = Value
        End Set
    End Property
End Class
