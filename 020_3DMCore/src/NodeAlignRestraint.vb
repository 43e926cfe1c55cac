' Interpolates a height between two nodes so that a point can be aligned to the line joining them.
' For each end, the first computational node linked to the geometric node is looked up through the
' model's Finder. CanBeProcessed reports whether both of those lookups succeed before ZAlign's
' result is relied on.
Imports BaseLyr
Public Class NodeAlignRestraint
    Public Node1 As Node
    Public Node2 As Node
    Public Skipped As Boolean
    Public Sub New(ByVal n1 As Node, ByVal n2 As Node, Optional ByVal skip As Boolean = False)
        Node1 = n1
        Node2 = n2
        Skipped = skip
    End Sub
    ''' <summary>
    ''' The height varies linearly with plan distance from the first node, not with distance along
    ''' the line. With ends at (0,0,10) and (4,3,20), DX is 5, and the point (2,0) gives 10 + 10 * 2
    ''' / 5 = 14. A node with no computational counterparts stands in for itself.
    ''' </summary>
    Public Function ZAlign(ByVal x As Single, ByVal y As Single) As Single
        Dim SNode1 As Node
        If Node1.CorrespondingComputationalNodes.Count = 0 Then
            SNode1 = Node1
        Else
            SNode1 = Node1.model.Finder.FindComputationalNode(Node1.CorrespondingComputationalNodes.NodeCollection(0).Id)
        End If
        Dim SNode2 As Node
        If Node2.CorrespondingComputationalNodes.Count = 0 Then
            SNode2 = Node2
        Else
            SNode2 = Node2.model.Finder.FindComputationalNode(Node2.CorrespondingComputationalNodes.NodeCollection(0).Id)
        End If
        If SNode1 Is Nothing Or SNode2 Is Nothing Then
            'We leave Z unchanged: no mesh frame has been corrected so far... 
            Return 0
        Else
            Dim DX As Single = Math.Sqrt((SNode2.x - SNode1.x) ^ 2 + (SNode2.y - SNode1.y) ^ 2)
            Dim Dx1_X As Single = Math.Sqrt((x - SNode1.x) ^ 2 + (y - SNode1.y) ^ 2)
            Return SNode1.z + (SNode2.z - SNode1.z) * Dx1_X / DX
        End If
    End Function
    ''' <summary>
    ''' Stricter than ZAlign: a node with no computational counterparts makes this False instead of
    ''' falling back to the node itself.
    ''' </summary>
    Public Function CanBeProcessed() As Boolean
        If Node1.CorrespondingComputationalNodes.Count = 0 Then
            Return False
        End If
        If Node2.CorrespondingComputationalNodes.Count = 0 Then
            Return False
        End If
        Dim SNode1 As Node
        Dim SNode2 As Node
        SNode1 = Node1.model.Finder.FindComputationalNode(Node1.CorrespondingComputationalNodes.NodeCollection(0).Id)
        SNode2 = Node2.model.Finder.FindComputationalNode(Node2.CorrespondingComputationalNodes.NodeCollection(0).Id)
        If SNode1 Is Nothing Or SNode2 Is Nothing Then
            'We leave Z unchanged: no mesh frame has been corrected so far... 
            Return False
        Else
            Return True
        End If
    End Function
End Class
