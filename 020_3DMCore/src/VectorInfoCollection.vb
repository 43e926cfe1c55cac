' A typed list of VectorInfo. Remove reports an out-of-range index with a localized message box
' and leaves the list unchanged. The indexer does no such check.
Imports ThemeManagementUI
Imports lang3dm

Public Class VectorInfoCollection
    Inherits CollectionBase

    Public Sub Add(ByVal VectorInfo As VectorInfo)
        Me.List.Add(VectorInfo)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("VectorInfoCollection", "VectorInfoCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            Me.List.RemoveAt(index)
        End If
    End Sub

    Default Public Property VectorInfoCollection(ByVal index As Integer) As VectorInfo
        Get
            Return Me.List.Item(index)
        End Get
        Set(ByVal Value As VectorInfo)
            Me.List.Item(index) = Value
        End Set
    End Property

End Class
