''' <summary>
''' Describes how one wall element, or one sub-element of a body, sits along an edge: the edge
''' length, the edge's two nodes ordered by distance, and whether the element's other nodes rise
''' above, fall below or stay within a z range. The constructor only delegates to Sett, which fills
''' every field. Contains then checks a span or a node pair against the NodeA–NodeB stretch, and
''' AddLen adds span lengths into InteractingLen, which Sett resets to zero.
''' </summary>
Public Class ElementOnCE
    Public Element As WallElement
    Public SubElement As Integer
    Public Position As CEPositionType
    Public Edge As Integer
    Public Len As Single
    Public NodeA As NodeInEdge
    Public NodeB As NodeInEdge
    Public InteractingLen As Single
    Sub New(ByVal elem As WallElement, ByVal subelem As Integer, ByVal node1 As Integer, ByVal node2 As Integer, ByVal zmin As Single, ByVal zmax As Single, ByVal nA As NodeInEdge, ByVal nB As NodeInEdge)
        Sett(elem, subelem, node1, node2, zmin, zmax, nA, nB)
    End Sub

    Public Sub Sett(ByVal elem As WallElement, ByVal subelem As Integer, ByVal node1 As Integer, ByVal node2 As Integer, ByVal zmin As Single, ByVal zmax As Single, ByVal nA As NodeInEdge, ByVal nB As NodeInEdge)
        Dim i As Integer

        InteractingLen = 0
        Element = elem
        SubElement = subelem
        Edge = node1
        ' NodeA always gets the smaller Distance, so Contains can treat NodeA..NodeB as an
        ' ascending interval; on equal distances nB becomes NodeA.
        If nA.Distance < nB.Distance Then
            NodeA = New NodeInEdge(nA)
            NodeB = New NodeInEdge(nB)
        Else
            NodeA = New NodeInEdge(nB)
            NodeB = New NodeInEdge(nA)
        End If

        Position = CEPositionType.Undefined
        Select Case elem.Type
            Case ElementType.FoundationSimBeam
                Position = CEPositionType.Same
                ' Beams take Same with no height test of their nodes.
                Len = DistanceBetween(elem.Node(node1), elem.Node(node2))
            Case ElementType.Panel
                Len = DistanceBetween(elem.Node(node1), elem.Node(node2))
                ' A panel's nodes are 0 to 3; the first node outside the edge that lies above zmax
                ' or below zmin decides Up or Down and exits, with Len already set. For example,
                ' with zmin 0 and zmax 3, a free node at z 3.5 gives Up.
                For i = 0 To 3
                    If i <> node1 And i <> node2 Then
                        If elem.Node(i).z > zmax Then
                            Position = CEPositionType.Up
                            Exit Sub
                        ElseIf elem.Node(i).z < zmin Then
                            Position = CEPositionType.Down
                            Exit Sub
                        End If
                    End If
                Next
                Position = CEPositionType.Same
            Case ElementType.Body
                Len = DistanceBetween(elem.GetAsBody.Elementary.BodyElementaryCollection(subelem).Node(node1), elem.GetAsBody.Elementary.BodyElementaryCollection(subelem).Node(node2))
                ' The node count is read through the SubElement field, which already holds subelem
                ' from above.
                For i = 0 To elem.GetAsBody.Elementary.BodyElementaryCollection(SubElement).nNodes - 1
                    If i <> node1 And i <> node2 Then
                        If elem.GetAsBody.Elementary.BodyElementaryCollection(subelem).Node(i).z > zmax Then
                            Position = CEPositionType.Up
                            Exit Sub
                        ElseIf elem.GetAsBody.Elementary.BodyElementaryCollection(subelem).Node(i).z < zmin Then
                            Position = CEPositionType.Down
                            Exit Sub
                        End If
                    End If
                Next
                Position = CEPositionType.Same
            Case Else
                ' Other element types raise error 200 before Len is set, leaving Position
                ' Undefined.
                Err.Raise(200)
        End Select

    End Sub
    Public Function Contains(ByVal d1 As Single, ByVal d2 As Single) As Boolean
        Dim Capacita As Single

        ' One unit of slack on each side. With NodeA at 10 and NodeB at 20, d1 9.5 and d2 20.8
        ' pass, but d1 8.9 fails because 9.9 < 10.
        Capacita = 1.0F
        If d1 + Capacita >= NodeA.Distance And d1 - Capacita <= NodeB.Distance And d2 + Capacita >= NodeA.Distance And d2 - Capacita <= NodeB.Distance Then
            Contains = True
        Else
            Contains = False
        End If
        Return Contains
    End Function
    Public Function Contains(ByVal n1 As Node, ByVal n2 As Node) As Boolean
        ' Compares by reference, in either order.
        If n1 Is NodeA.Node And n2 Is NodeB.Node Then
            Contains = True
        ElseIf n2 Is NodeA.Node And n1 Is NodeB.Node Then
            Contains = True
        Else
            Contains = False
        End If
    End Function
    Public Sub AddLen(ByVal d1 As Single, ByVal d2 As Single)
        ' Order of d1 and d2 does not matter, and overlapping spans are added twice.
        InteractingLen += Math.Abs(d2 - d1)
    End Sub
    Enum CEPositionType
        Same = 1
        Up = 2
        Down = 4
        Undefined = 8
    End Enum
End Class
