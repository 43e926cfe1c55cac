' Pairs a load combination with a multiplier and keeps such pairs in a typed list. Remove by index
' shows a message and does nothing when the index is outside 0 to Count-1, so removing index 0
' from an empty list only shows the message.
Imports lang3dm

Public Class MassSource
    Public Load As LoadCombo
    Public Multiplier As Single

    Public Sub New(ByVal load_ As LoadCombo, ByVal mult As Single)
        Load = load_
        Multiplier = mult
    End Sub
End Class

Public Class MassSourceCollection
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal MassSource As MassSource)
        List.Add(MassSource)
    End Sub
    Public Sub Remove(ByVal MassSource As MassSource)
        List.Remove(MassSource)
    End Sub
    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(Language.GetFromDictionary("MassSourceCollection", "MassSourceCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Exit Sub
        End If
        List.RemoveAt(index)
    End Sub
    Default Public Property MassSourceCollection(ByVal index As Integer) As MassSource
        Get
            Return CType(List(index), MassSource)
        End Get
        Set(ByVal Value As MassSource)
            List(index) = Value
        End Set
    End Property
End Class
