''' <summary>
''' Typed list of ReferenceSystem objects kept in ElementCollectionBase's List. The indexer casts
''' each item back, and Remove answers an out-of-range index with a localized message box instead of
''' an exception.
''' </summary>
Public Class ReferenceSystemCollection
    Inherits ElementCollectionBase

    Public Sub Add(ByVal ReferenceSystem As ReferenceSystem)
        Me.List.Add(ReferenceSystem)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Valid indexes run from 0 to Count − 1.
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("ReferenceSystemCollection",
                "ReferenceSystemCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property ReferenceSystemCollection _
        (ByVal index As Integer) As ReferenceSystem
        Get
            Return CType(List.Item(index), ReferenceSystem)
        End Get
        Set(ByVal Value As ReferenceSystem)
            List.Item(index) = Value
        End Set
    End Property
End Class
