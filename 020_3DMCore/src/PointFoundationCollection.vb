' Keeps point foundations in insertion order on the base collection's list, with typed access,
' index-checked removal and lookup by node.
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI
Public Class PointFoundationCollection
    Inherits ElementCollectionBase

    Sub New()
        MyBase.New()
    End Sub
    Public Sub Add(ByVal PointFoundation As PointFoundation)
        List.Add(PointFoundation)
    End Sub
    ''' <summary>
    ''' An index outside 0 to Count - 1 shows a message and leaves the list unchanged instead of
    ''' throwing.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        ' Controllo che l'indice sia entro i limiti della catena 
        ' Check to see if there is an item at the specified index. 
        If index > Count - 1 Or index < 0 Then
            'è fuori dal range della lista... Errore.
            ShowMessage.MessageBox(Language.GetFromDictionary("PointFoundationCollection", "PointFoundationCollection_Msg001"), "3DMacro", System.Windows.Forms.MessageBoxButtons.OK)
            Exit Sub
        Else
            List.RemoveAt(index)
        End If
    End Sub
    Default Public Property PointFoundationCollection(ByVal index As Integer) As PointFoundation
        Get
            Return CType(List.Item(index), PointFoundation)
        End Get
        Set(ByVal Value As PointFoundation)
            List.Item(index) = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the Id of the last item added, not the largest Id, and -1 when the list is empty.
    ''' </summary>
    Public Function GetLastId() As Integer
        If List.Count > 0 Then
            GetLastId = CType(List.Item(List.Count - 1), PointFoundation).Id
        Else
            GetLastId = -1
        End If
    End Function
    ''' <summary>
    ''' Matches by reference to the node object, not by Id, and returns the first match or Nothing.
    ''' </summary>
    Public Function GetPointFoundation(ByVal n As Node) As PointFoundation
        For Each Found As PointFoundation In List
            If Found.Node(0) Is n Then
                Return Found
            End If
        Next
        Return Nothing
    End Function
End Class
