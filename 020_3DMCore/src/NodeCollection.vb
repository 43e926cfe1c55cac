''' <summary>
''' Holds ordered lists of nodes and of node-distance pairs, with helpers for coincidence-checked
''' insertion, conversion to coordinate or index arrays, and extraction of extreme values. GetZMin
''' and the GetMinimumDistance/GetMaximumDistance functions change the entry they pick, by clearing
''' Active, setting Exclude or overwriting Distance, so repeated calls return entries in sorted
''' order. Reset and PrepareForGetMinimumDistance set Active and Exclude back on every entry and
''' belong before a new sequence of picks. NodeOffset and NodeReference are plain holders for three
''' displacements and for two indices.
''' </summary>
Public Class NodeCollection
    Inherits ElementCollectionBase

    Public Marked As Boolean
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Copies only the first nnodes entries of nodes, in order, so nnodes must not exceed the array
    ''' length.
    ''' </summary>
    Public Sub New(ByVal nnodes As Integer, ByVal nodes() As Node)
        For i = 0 To nnodes - 1
            list.Add(nodes(i))
        Next
    End Sub

    Public Overloads Sub Add(ByVal node As Node)
        List.Add(node)
    End Sub

    ''' <summary>
    ''' Checks object identity first and then geometric coincidence; returns True only when the node
    ''' was actually added.
    ''' </summary>
    Public Function AddIfNotPresent(ByVal node As Node, Optional ByVal tol As Single = 1.0, Optional ExcludeUnUsed As Boolean = False) As Boolean
        If Not Me.List.Contains(node) Then
            Return AddIfNotCoincident(node, tol, ExcludeUnUsed)
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' A coincident existing node blocks insertion, unless ExcludeUnUsed is set and the model's
    ''' InfoProvider reports that node as unused, in which case the scan goes on. Example: A is
    ''' coincident and unused; with ExcludeUnUsed the node is added, without it the function returns
    ''' False.
    ''' </summary>
    Public Function AddIfNotCoincident(ByVal node As Node, ByVal tol As Single, Optional ExcludeUnUsed As Boolean = False) As Boolean
        For Each nodeA As Node In Me.List
            If nodeA.Coincide(node, tol) Then
                If ExcludeUnUsed Then
                    If nodeA.model.InfoProvider.IsNodeUsed(nodeA, Nothing, True, 0, False) Then
                        Return False
                    Else
                        Continue For
                    End If
                Else
                    Return False
                End If
            End If
        Next
        Add(node)
        Return True
    End Function

    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index is ignored silently rather than raising an error.
        If index > (Count - 1) Or index < 0 Then Exit Sub
        List.RemoveAt(index)
    End Sub

    Default Public Property NodeCollection(ByVal index As Integer) As Node
        Get
            Return CType(List(index), Node)
        End Get
        Set(ByVal Value As Node)
            List(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' True when the last entry is the same object as the first, meaning the sequence closes a
    ''' loop.
    ''' </summary>
    Public Function IsCircular() As Boolean
        If NodeCollection(Me.Count - 1) Is NodeCollection(0) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' One Vector3F per node, in list order.
    ''' </summary>
    Public Function ToArray() As BaseLyr.Vector3F()
        Dim arr(Me.Count - 1) As BaseLyr.Vector3F

        For i = 0 To Me.Count - 1
            arr(i) = Me.NodeCollection(i).GetAsVector3F
        Next

        Return arr
    End Function

    ''' <summary>
    ''' Returns each node's ModelIndex in list order; SetFromArray rebuilds the list from such an
    ''' array.
    ''' </summary>
    Public Function GetAsArray() As Integer()
        Dim arr(Me.Count - 1) As Integer

        For i = 0 To Me.Count - 1
            arr(i) = Me.NodeCollection(i).ModelIndex
        Next

        Return arr
    End Function
    ''' <summary>
    ''' Clears the list, then resolves each of the first n indices against the model's node
    ''' collection.
    ''' </summary>
    Public Sub SetFromArray(model As Model, n As Integer, arr() As Integer)
        List.Clear()
        For i As Integer = 0 To n - 1
            List.Add(model.Elements.Nodes.NodeCollection(arr(i)))
        Next
    End Sub
    Public Sub Reset()
        For Each n As Node In list
            n.Active = True
        Next
    End Sub
    ''' <summary>
    ''' Returns the active node with the lowest z and deactivates it, so successive calls give
    ''' rising z; on ties the earlier node wins because the comparison is strict.
    ''' </summary>
    Public Function GetZMin() As Node
        Dim first As Boolean = True
        Dim nsel As Node
        Dim zmin As Single

        For Each n As Node In List
            If n.Active Then
                ' first lets the first active node seed zmin whatever its value.
                If first Or n.z < zmin Then
                    nsel = n
                    zmin = n.z
                End If
                first = False
            End If
        Next

        nsel.Active = False
        Return nsel

    End Function

    Public Sub ResetToBeMoved()
        For Each n As Node In list
            n.ToBeMoved = False
        Next
    End Sub

End Class

Public Class NodeInEdge

    Public Node As Node
    Public Distance As Single
    Public Exclude As Boolean
    Public Sub New(ByVal n As Node, d As Single)
        Node = n
        Distance = d
    End Sub
    ''' <summary>
    ''' Copies Node and Distance only; Exclude starts as False in the copy.
    ''' </summary>
    Public Sub New(source As NodeInEdge)
        Node = source.Node
        Distance = source.Distance
    End Sub
End Class

Public Class NodeInEdgeCollection
    Inherits ElementCollectionBase

    Public Sub New()
    End Sub

    Public Overloads Sub Add(ByVal NodeInEdge As NodeInEdge)
        list.Add(NodeInEdge)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a localized message box instead of removing anything.
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("NodeInEdgeCollection", "NodeInEdgeCollection_Msg001"), "3DMacro", System.Windows.Forms.MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property NodeInEdgeCollection(ByVal index As Integer) As NodeInEdge
        Get
            Return CType(List(index), NodeInEdge)
        End Get
        Set(ByVal Value As NodeInEdge)
            List(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Overwrites the smallest Distance with Inf so the next call finds the next smallest. Example:
    ''' distances 3, 1, 2 return the second node and become 3, Inf, 2. Ties keep the earliest entry.
    ''' </summary>
    Public Function GetMinimumDistance(ByVal Inf As Single) As Node
        If List.Count = 0 Then Return Nothing

        Dim Min As Single = CType(List(0), NodeInEdge).Distance
        Dim NodeMin As Integer = 0
        For j = 1 To List.Count - 1
            If CType(List(j), NodeInEdge).Distance < Min Then
                Min = CType(List(j), NodeInEdge).Distance
                NodeMin = j
            End If
        Next
        CType(List(NodeMin), NodeInEdge).Distance = Inf

        Return CType(List(NodeMin), NodeInEdge).Node
    End Function

    ''' <summary>
    ''' Skips excluded entries and marks the one it picks as excluded, leaving every Distance
    ''' intact; call PrepareForGetMinimumDistance before the first pick.
    ''' </summary>
    Public Function GetMinimumDistance() As NodeInEdge
        If List.Count = 0 Then Return Nothing

        Dim Min As Single
        Dim FirstTime As Boolean = True
        Dim NodeMin As Integer = 0
        For j = 0 To List.Count - 1
            If CType(List(j), NodeInEdge).Exclude Then Continue For
            If FirstTime Or CType(List(j), NodeInEdge).Distance < Min Then
                Min = CType(List(j), NodeInEdge).Distance
                NodeMin = j
                FirstTime = False
            End If
        Next
        CType(List(NodeMin), NodeInEdge).Exclude = True

        Return CType(List(NodeMin), NodeInEdge)

    End Function

    Function PrepareForGetMinimumDistance()
        For j = 0 To List.Count - 1
            CType(List(j), NodeInEdge).Exclude = False
        Next

    End Function

    ''' <summary>
    ''' Mirror of the Inf overload: the largest Distance is replaced by Low so later calls move
    ''' downward.
    ''' </summary>
    Public Function GetMaximumDistance(ByVal Low As Single) As Node
        If List.Count = 0 Then Return Nothing

        Dim Max As Single = CType(List(0), NodeInEdge).Distance
        Dim NodeMax As Integer = 0
        For j = 1 To List.Count - 1
            If CType(List(j), NodeInEdge).Distance > Max Then
                Max = CType(List(j), NodeInEdge).Distance
                NodeMax = j
            End If
        Next
        CType(List(NodeMax), NodeInEdge).Distance = Low

        Return CType(List(NodeMax), NodeInEdge).Node
    End Function

    ''' <summary>
    ''' Reads without changing anything; an empty list gives 0.
    ''' </summary>
    Public Function MaximumDistance() As Single
        If List.Count = 0 Then Return 0

        Dim Max As Single = CType(List(0), NodeInEdge).Distance
        For j = 1 To List.Count - 1
            If CType(List(j), NodeInEdge).Distance > Max Then
                Max = CType(List(j), NodeInEdge).Distance
            End If
        Next

        Return Max
    End Function

    ''' <summary>
    ''' Matches by object identity, not coordinates.
    ''' </summary>
    Public Function Contains(n As Node) As Boolean
        Dim result As Boolean = False
        For Each nie As NodeInEdge In List
            If nie.Node Is n Then
                Return True
            End If
        Next
        Return result
    End Function

    Public Function Find(n As Node) As NodeInEdge
        For Each nie As NodeInEdge In List
            If nie.Node Is n Then
                Return nie
            End If
        Next

        Return Nothing
    End Function
End Class

Public Class NodeOffset
    ''' <summary>
    ''' Displacement along each axis, all zero after construction.
    ''' </summary>
    Public DX, DY, DZ As Single

    Public Sub New()
        DX = 0.0
        DY = 0.0
        DZ = 0.0
    End Sub
    Public Sub Sett(ByVal x As Single, ByVal y As Single, ByVal z As Single)
        DX = x
        DY = y
        DZ = z
    End Sub
End Class

Public Class NodeReference
    Public ElementaryIndex As Integer
    Public NodeIndex As Integer
    Public Sub New(ByVal e As Integer, ByVal n As Integer)
        ElementaryIndex = e
        NodeIndex = n
    End Sub
End Class
