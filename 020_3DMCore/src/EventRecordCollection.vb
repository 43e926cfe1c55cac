' A typed list of EventRecord built on CollectionBase, with add, bounds-checked removal and an
' indexer.
Imports lang3dm
Imports ThemeManagementUI

Public Class EventRecordCollection
    Inherits CollectionBase

    Public Sub Add(ByVal EventRecord As EventRecord)
        List.Add(EventRecord)
    End Sub
    ''' <summary>
    ''' An index outside 0 to Count-1 shows a localized message box and returns without changing the
    ''' list.
    ''' </summary>
    Public Sub Remove(index As Integer)
        If index > (Me.Count - 1) Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("EventRecordCollection", "EventRecordCollection_Msg001"), "3DMacro", MessageBoxButtons.OK) 'Indice fuori dall'intervallo ammissibile."
            Exit Sub
        End If
        List.RemoveAt(index)
    End Sub
    ''' <summary>
    ''' The index is not checked here, so a bad index throws from the underlying list.
    ''' </summary>
    Default Public Property EventRecordCollection(ByVal index As Integer) As EventRecord
        Get
            Return DirectCast(List.Item(index), EventRecord)
        End Get
        Set(ByVal value As EventRecord)
            List.Item(index) = value
        End Set
    End Property

End Class
