' Keeps a list of text items with a typed add, an indexed get and set, and removal by position.
' Remove reports an index outside 0 to Count - 1 through a localised message box rather than an
' exception; the indexer passes a bad index straight to the list.
#Region "Imports"

Imports lang3dm
Imports ThemeManagementUI

#End Region



Public Class cGraphTextCollection
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal cGraphText As cGraphText)
        List.Add(cGraphText)
    End Sub

    Public Sub Remove(ByVal index As Integer)

        ' Check to see if there is a text at the supplied index.
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("cGraphTextCollection", "cGraphTextCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property cGraphTextCollection(ByVal index As Integer) As cGraphText
        Get
            Return CType(List.Item(index), cGraphText)
        End Get
        Set(ByVal Value As cGraphText)
            List.Item(index) = Value
        End Set
    End Property

End Class
