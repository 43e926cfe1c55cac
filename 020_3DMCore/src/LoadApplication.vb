Public Class LoadApplication
    Public Element As WallElement
    Public Node As Node
    ''' <summary>
    ''' The value stored is FindNode's index plus one, which keeps 0 free for a distributed load
    ''' with no node.
    ''' </summary>
    Public Joint As Integer 'vale 1 se nodo 0 (max), vale 2 se nodo 1 (min), vale 0 se carico uniformemente distribuito e quindi senza nodo associato

    Public Sub New(ByVal elem As WallElement, ByVal n As Node)
        Element = elem
        Node = n
        Joint = Element.FindNode(n) + 1
    End Sub

    Public Sub New(ByVal elem As WallElement)
        Element = elem
        Node = Nothing
        Joint = 0
    End Sub

    Public Sub AddToListView(ByVal lw As Windows.Forms.ListView)

        Dim lwi As Windows.Forms.ListViewItem

        lwi = lw.Items.Add(Element.ElementName(), Element.IconIndex)
        If Node Is Nothing Then
            lwi.SubItems.Add("--")
        Else
            lwi.SubItems.Add(Node.ElementName)
        End If
        lwi.Tag = Me

        ' A width of -2 makes each column fit both its header and its content, and it is applied
        ' again after every added row.
        lw.Columns(0).Width = -2
        lw.Columns(1).Width = -2

    End Sub

End Class
