' Abstract base for structural elements that belong to a wall (BelongsTo always reports TheWall):
' it holds an ordered ring of geometric nodes, Node, plus parallel per-slot arrays of
' computational nodes, control flags and offsets. The nxt/prv helpers treat that ring as a closed
' polygon, and the edge searches, level tests, planarity checks and point-on-edge construction all
' walk it that way. Coordinate conversions go through GetReferenceSystem and the owning Wall,
' using two shared scratch vectors. DimensionNodes must run before the node arrays are used,
' SetComputationalNodes after Node is filled, and AllocNodeOffset before any offset lookup. The
' element also registers itself in each node's Elements list and collects the vectorial drawings
' mapped onto it.
Imports BaseLyr
Imports lang3dm
Public MustInherit Class WallElement
    Inherits StructuralElement
    ''' <summary>
    ''' Number of geometric nodes; it sets the size of Node and of every parallel array allocated by
    ''' DimensionNodes, and every loop over the ring runs from 0 to nNodes - 1.
    ''' </summary>
    Public nNodes As Integer
    ''' <summary>
    ''' Geometric nodes in ring order; edge i runs from Node(i) to Node(nxt(i)). Lookups compare
    ''' nodes by reference, not by Id.
    ''' </summary>
    Public Node() As Node
    Public NodeA() As BaseLyr.Vector3F
    Public NodeB() As BaseLyr.Vector3F
    ''' <summary>
    ''' Computational nodes, index-parallel to Node; a slot stays Nothing when SetComputationalNodes
    ''' skips it.
    ''' </summary>
    Public ComputationalNode() As Node
    Public Joints As JointCollection
    Public TreeNodeJoints As TreeNode
    Public WallIndex As Integer
    Public WallFullIndex As Integer
    Public Wall As Surface
    Public Trace As Trace
    ''' <summary>
    ''' Interface edges attached through ConnectTo and cleared all at once by Disconnect.
    ''' </summary>
    Public Interfaces As InterfaceEdgeCollection = New InterfaceEdgeCollection
    Public NodeOffset() As NodeOffset
    Public Afference As ElementAfference
    ''' <summary>
    ''' Vectorial drawings mapped onto this element; each MapVectorialDrawing call adds one entry
    ''' here.
    ''' </summary>
    Public MappedDrawings As VectorialDrawingMappedCollection = New VectorialDrawingMappedCollection()
    Private MarksClosed As Boolean
    ''' <summary>
    ''' Scratch vectors reused by every conversion method; any vector returned from them is one of
    ''' these fields, so the next conversion on the same element overwrites it.
    ''' </summary>
    Dim glo, loc As New BaseLyr.Vector3F()
    ''' <summary>
    ''' One flag per computational slot, flipped by ToggleUserControlNode; it is reallocated, and
    ''' therefore reset to False, by DimensionNodes.
    ''' </summary>
    Public UserControlNode() As Boolean
    Public Enum PropertySourceType
        Element = 0
        Format = 1
        DefaultFormat = 2
    End Enum

    Public _ErrorState As Integer
    Public Property ErrorState() As Integer
        Get
            Return _ErrorState
        End Get
        Set(value As Integer)
            _ErrorState = value
        End Set
    End Property

    Function WallName() As String
        ' Localized prefix followed by the owning wall's Id with the leading blank of Str trimmed
        ' away.
        Return Language.GetFromDictionary("WallElement", "WallElement_Msg001") & Trim(Str(Wall.Id))
    End Function
    ''' <summary>
    ''' Fills the three picking names from the same triple that UniversalBID uses: element type,
    ''' wall model index and index within the wall.
    ''' </summary>
    Public Overrides Sub SetOGLNames(ByRef name1 As UInt32, ByRef name2 As UInt32, ByRef name3 As UInt32)
        name1 = CType(Type, UInt32)
        name2 = CType(Wall.ModelIndex, UInt32)
        name3 = CType(WallIndex, UInt32)
    End Sub
    Public Overrides ReadOnly Property BelongsTo As BelongsToType
        Get
            Return BelongsToType.TheWall
        End Get
    End Property
    ''' <summary>
    ''' Reallocates all parallel node arrays to n slots without Preserve, so any existing nodes,
    ''' computational nodes and flags are discarded; NodeOffset is not resized here.
    ''' </summary>
    Sub DimensionNodes(n As Integer)
        nNodes = n
        ReDim Node(nNodes - 1)
        ReDim NodeA(nNodes - 1)
        ReDim NodeB(nNodes - 1)
        ReDim ComputationalNode(nNodes - 1)
        ReDim UserControlNode(nNodes - 1)
    End Sub
    ''' <summary>
    ''' Reference comparison: a different Node object at the same position or with the same Id does
    ''' not count.
    ''' </summary>
    Function HasNode(n As Node) As Boolean
        Dim i As Integer
        For i = 0 To nNodes - 1
            If Node(i) Is n Then
                Return True
            End If
        Next
        Return False
    End Function
    Function FindNode(n As Node) As Integer
        Dim i As Integer
        For i = 0 To nNodes - 1
            If Node(i) Is n Then
                Return i
            End If
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Searches only the ComputationalNode array directly and returns -1 when n is absent,
    ''' including for the types that GetComputationalNode serves from Node.
    ''' </summary>
    Function FindComputationalNode(n As Node) As Integer
        Dim i As Integer
        For i = 0 To nNodes - 1
            If ComputationalNode(i) Is n Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Adds one group per non-null interface edge, each holding links to the interface, the element
    ''' it connects to, and that element's wall.
    ''' </summary>
    Sub AddInterfaceEdgeProps(lst As EditableListView)
        If Interfaces.Count > 0 Then
            For Each e As InterfaceEdge In Interfaces
                If Not e Is Nothing Then
                    Dim lvg As cEditableGroup = lst.AddGroup(e.EdgeName())
                    lst.AddElementLinkItem(Language.GetFromDictionary("WallElement","WallElement_Msg002"), e.Interf)
                    lst.AddElementLinkItem(Language.GetFromDictionary("WallElement","WallElement_Msg003"), e.ConnectsTo())
                    lst.AddElementLinkItem(Language.GetFromDictionary("WallElement","WallElement_Msg004"), e.ConnectsTo.Wall)
                    lvg.RealisePref()
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Wraps the interface in a new InterfaceEdge owned by this element; calling it twice with the
    ''' same interface adds two edges.
    ''' </summary>
    Sub ConnectTo(interf As _Interface)
        Dim e As New InterfaceEdge(Me, interf)
        Interfaces.Add(e)
    End Sub
    Sub Disconnect()
        Interfaces.Clear()
    End Sub
    ''' <summary>
    ''' Base elements expose no springs; subclasses that have them override this.
    ''' </summary>
    Overridable Function GetSpring(type As Model.SpringType, i As Integer) As Spring
        Return Nothing
    End Function
    ''' <summary>
    ''' An element counts as selected when either it or its owning wall is selected; with no wall
    ''' only its own flag matters.
    ''' </summary>
    Public Overrides Function IsSelectedWall() As Boolean
        If Selected Then Return True
        If Wall Is Nothing Then
            Return False
        Else
            Return Wall.Selected
        End If
    End Function


    Public Overrides Function IsSelectedExtended() As Boolean
        Return IsSelectedWall()
    End Function
    ''' <summary>
    ''' Converts a global point into this element's local system; results are copied out of the
    ''' shared loc vector, so they stay valid after later calls.
    ''' </summary>
    Sub ConvertFromGlobal(ByVal GloX As Single, ByVal GloY As Single, ByVal GloZ As Single, ByRef LocX As Single, ByRef LocY As Single, ByRef LocZ As Single)
        glo.Assign(GloX, GloY, GloZ)
        loc.Assign(GetReferenceSystem.ConvertFromGlobal(glo))
        LocX = loc.x : LocY = loc.y : LocZ = loc.z
    End Sub
    ''' <summary>
    ''' The returned vector is the shared loc field, so callers must copy it before making another
    ''' conversion on this element.
    ''' </summary>
    Function ConvertFromGlobal(ByVal GloX As Single, ByVal GloY As Single, ByVal GloZ As Single) As BaseLyr.Vector3F
        glo.Assign(GloX, GloY, GloZ)
        loc.Assign(GetReferenceSystem.ConvertFromGlobal(glo))
        Return loc
    End Function
    Function ConvertFromGlobal(ByVal Glo_ As BaseLyr.Vector3F) As BaseLyr.Vector3F
        loc.Assign(GetReferenceSystem.ConvertFromGlobal(Glo_))
        Return loc
    End Function

    ''' <summary>
    ''' Displacement variant: routes through ConvertDispFromGlobal of the reference system rather
    ''' than the point conversion.
    ''' </summary>
    Sub ConvertDispFromGlobal(ByVal GloX As Single, ByVal GloY As Single, ByVal GloZ As Single, ByRef LocX As Single, ByRef LocY As Single, ByRef LocZ As Single)
        glo.Assign(GloX, GloY, GloZ)
        loc.Assign(GetReferenceSystem.ConvertDispFromGlobal(glo))
        LocX = loc.x : LocY = loc.y : LocZ = loc.z
    End Sub

    Sub ConvertToGlobal(ByVal LocX As Single, ByVal LocY As Single, ByVal LocZ As Single, ByRef GloX As Single, ByRef GloY As Single, ByRef GloZ As Single)
        loc.Assign(LocX, LocY, LocZ)
        glo.Assign(GetReferenceSystem.ConvertToGlobal(loc))
        GloX = glo.x : GloY = glo.y : GloZ = glo.z
    End Sub
    ''' <summary>
    ''' Returns the reference system's result directly rather than the scratch glo vector; the
    ''' declared return type is Object.
    ''' </summary>
    Function ConvertToGlobal(ByVal LocX As Single, ByVal LocY As Single, ByVal LocZ As Single)
        loc.Assign(LocX, LocY, LocZ)
        Return GetReferenceSystem.ConvertToGlobal(loc)
    End Function

    Sub ConvertDispToGlobal(ByVal LocX As Single, ByVal LocY As Single, ByVal LocZ As Single, ByRef GloX As Single, ByRef GloY As Single, ByRef GloZ As Single)
        loc.Assign(LocX, LocY, LocZ)
        glo.Assign(GetReferenceSystem.ConvertDispToGlobal(loc))
        GloX = glo.x : GloY = glo.y : GloZ = glo.z
    End Sub
    ''' <summary>
    ''' Returns the shared glo field, which the next conversion on this element overwrites.
    ''' </summary>
    Function ConvertDispToGlobal(ByVal Loc_ As BaseLyr.Vector3F) As BaseLyr.Vector3F
        glo.Assign(GetReferenceSystem.ConvertDispToGlobal(Loc_))
        Return glo
    End Function


    ''' <summary>
    ''' For a wall with ModelIndex 0 the local point goes straight to global; otherwise the global
    ''' result is passed on through the wall's own ConvertDispToGlobal.
    ''' </summary>
    Sub ConvertToModel(ByVal LocX As Single, ByVal LocY As Single, ByVal LocZ As Single, ByRef GloX As Single, ByRef GloY As Single, ByRef GloZ As Single)
        If Wall.ModelIndex = 0 Then
            ConvertToGlobal(LocX, LocY, LocZ, GloX, GloY, GloZ)
        Else
            Dim xTemp, yTemp, zTemp As Single
            ConvertToGlobal(LocX, LocY, LocZ, xTemp, yTemp, zTemp)
            Wall.ConvertDispToGlobal(xTemp, yTemp, zTemp, GloX, GloY, GloZ)
        End If
    End Sub


    ''' <summary>
    ''' Unlike ConvertToModel, no wall step is applied here for any ModelIndex.
    ''' </summary>
    Sub ConvertDispToModel(ByVal LocX As Single, ByVal LocY As Single, ByVal LocZ As Single, ByRef GloX As Single, ByRef GloY As Single, ByRef GloZ As Single)
        ConvertDispToGlobal(LocX, LocY, LocZ, GloX, GloY, GloZ)
    End Sub

    ''' <summary>
    ''' If n is one of the computational nodes it returns a corner point at that index. Otherwise it
    ''' picks the edge with the smallest alignment error and builds a point at the ratio distance(n,
    ''' edge start) / edge length; for example, a node 1 unit from the start of a 4-unit edge gives
    ''' 0.25.
    ''' </summary>
    Function CreatePointOnEdge(n As Node, ByRef EdgeIndex As Integer, ByRef IsCorner As Boolean) As LinearPoint 'Computational nodes
        Dim corr As Integer
        ' Frames get corr = 1, so the search below skips the closing edge from the last node back
        ' to node 0.
        If Type = Model.elemFrame Then
            corr = 1
        Else
            corr = 0
        End If
        Dim i As Integer
        ' Corner detection loops over GetComputationalNodeCount, while the edge search below loops
        ' over nNodes.
        For i = 0 To GetComputationalNodeCount() - 1
            If Me.GetComputationalNode(i) Is n Then
                IsCorner = True
                EdgeIndex = i
                Return New LinearPoint(n)
            End If
        Next
        ' Edge 0 seeds the minimum; a later edge replaces it only with a strictly smaller error,
        ' so ties keep the lower index.
        Dim besti As Integer = 0
        Dim besterr As Single = AlignErrorForEdge(n, besti)
        For i = 1 To nNodes - corr - 1
            Dim err As Single = AlignErrorForEdge(n, i)
            If err < besterr Then
                besterr = err
                besti = i
            End If
        Next
        EdgeIndex = besti
        IsCorner = False
        Return New LinearPoint(Me.GetComputationalNode(besti), GetComputationalNode(nxt(besti)), model.InfoProvider.DistanceBetween(n, GetComputationalNode(besti)) / model.InfoProvider.DistanceBetween(GetComputationalNode(besti), GetComputationalNode(nxt(besti))))
    End Function
    ''' <summary>
    ''' Tests geometric edge `edge` with tolerance 1.0; the callers in this class treat a result of
    ''' 1 as "on the edge".
    ''' </summary>
    Function IsNodeOnEdge(n As Node, edge As Integer) As Integer 'Geometric Nodes
        Return IsAlignedWith(n, Me.Node(edge), Me.Node(nxt(edge)), 1.0F)
    End Function
    ''' <summary>
    ''' Returns the first edge, in ring order, whose test gives 1; if n lies on a shared corner, the
    ''' lower index wins.
    ''' </summary>
    Function IsNodeOnEdge(n As Node) As Integer 'Geometric Nodes
        Dim i As Integer
        For i = 0 To nNodes - 1
            If IsNodeOnEdge(n, i) = 1 Then
                Return i
            End If
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Computational-node counterpart used by CreatePointOnEdge; the edge index arrives as Single
    ''' and is rounded with CInt.
    ''' </summary>
    Function AlignErrorForEdge(n As Node, edge As Single) As Single 'Computational Nodes
        Return AlignError(n, GetComputationalNode(CInt(edge)), GetNextComputationalNode(CInt(edge)))
    End Function
    Function WhichEdge(n As Node) As Integer
        Dim i As Integer
        For i = 0 To nNodes - 1
            If IsNodeOnEdge(n, i) = 1 Then
                Return i
            End If
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Collects nodes of `other` that this element does not already own but that lie on one of its
    ''' edges. The caller must size the three arrays; max &lt;= 0 means no limit, and with max &gt;
    ''' 0 it stops after max hits. The return value is the number of filled entries.
    ''' </summary>
    Function SearchNodesOnEdges(other As WallElement, max As Integer, node() As Node, ByRef nodeindex() As Integer, ByRef edgeindex() As Integer) As Integer
        'Searches if some nodes of the passed element are aligned with nodes of this element
        Dim r As Integer = 0
        For i As Integer = 0 To other.nNodes - 1
            If Not HasNode(other.Node(i)) Then
                Dim d As Integer = WhichEdge(other.Node(i))
                If d >= 0 Then
                    node(r) = other.Node(i)
                    nodeindex(r) = i
                    edgeindex(r) = d
                    r = r + 1
                    If (max > 0 And r >= max) Then
                        Return r
                    End If
                End If
            End If
        Next
        Return r
    End Function
    ''' <summary>
    ''' Circular successor: with nNodes = 4, nxt(3) = 0.
    ''' </summary>
    Function nxt(ByVal i As Integer) As Integer 'Rturns the next index, respect to the circular order
        If i < nNodes - 1 Then
            Return i + 1
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Circular predecessor: with nNodes = 4, prv(0) = 3.
    ''' </summary>
    Function prv(ByVal i As Integer) As Integer 'Returns the index of the previous node
        If i > 0 Then
            Return i - 1
        Else
            Return nNodes - 1
        End If
    End Function
    ''' <summary>
    ''' For two adjacent ring indices it returns the one that comes first in circular order: with
    ''' nNodes = 4, minNode(3, 0) = 3 and minNode(1, 2) = 1. Non-adjacent indices raise run-time
    ''' error 200.
    ''' </summary>
    Function minNode(ByVal n1 As Integer, ByVal n2 As Integer)
        If n1 = prv(n2) Then
            Return n1
        ElseIf n2 = prv(n1) Then
            Return n2
        Else
            Error 200
        End If
    End Function
    ''' <summary>
    ''' Mirror of minNode: with nNodes = 4, maxNode(3, 0) = 0. Non-adjacent indices raise run-time
    ''' error 200.
    ''' </summary>
    Function maxNode(ByVal n1 As Integer, ByVal n2 As Integer)
        If n1 = nxt(n2) Then
            Return n1
        ElseIf n2 = nxt(n1) Then
            Return n2
        Else
            Error 200
        End If
    End Function
    ''' <summary>
    ''' Base version raises run-time error 200, so only subclasses that override it can supply
    ''' spring vertices to GetVertexOffset.
    ''' </summary>
    Overridable Function GetVertexForSpring(ByVal i As Integer) As PointOfElement
        Error 200
    End Function
    Overridable Sub SpringDirection(ByVal type As Model.SpringType, ByRef nx As Single, ByRef ny As Single, ByRef nz As Single)
        'Does nothing
    End Sub
    ''' <summary>
    ''' Returns the first node, other than n1 and n2, whose alignment test against the line n1-n2
    ''' gives 0, and reports its index; on no match Index is -1 and the result is Nothing.
    ''' </summary>
    Function NodeNotAlignedWith(ByVal n1 As Node, ByVal n2 As Node, ByRef Index As Integer) As Node
        For i As Integer = 0 To nNodes - 1
            If (Not n1 Is Node(i)) And (Not n2 Is Node(i)) AndAlso IsAlignedWith(Node(i), n1, n2, 1.0F) = 0 Then
                Index = i
                Return Node(i)
            End If
        Next
        Index = -1
        Return Nothing
    End Function
    ''' <summary>
    ''' Interfaces always get four offset slots; other types get one per node. ReDim without
    ''' Preserve drops previous offsets, so every slot ends up as a new NodeOffset.
    ''' </summary>
    Sub AllocNodeOffset()
        Dim i As Integer, lastIndex As Integer
        If Type = Model.elemInterface Then
            lastIndex = 4 - 1
        Else
            lastIndex = nNodes - 1
        End If
        ReDim NodeOffset(lastIndex)
        For i = 0 To lastIndex
            If NodeOffset(i) Is Nothing Then
                NodeOffset(i) = New NodeOffset()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Zeroes offsets for indices 0 to nNodes - 1, so AllocNodeOffset must have run first.
    ''' </summary>
    Sub ResetNodeOffset()
        Dim i As Integer
        For i = 0 To nNodes - 1
            NodeOffset(i).Sett(0, 0, 0)
        Next
    End Sub
    Overridable Sub ComputeNodeOffset()
        ' Default: nothing to do
    End Sub
    ''' <summary>
    ''' Finds the offset by node identity; a node not in this element raises run-time error 200.
    ''' </summary>
    Function GetNodeOffset(ByVal n As Node) As NodeOffset
        For i = 0 To nNodes - 1
            If Me.Node(i) Is n Then
                Return Me.NodeOffset(i)
            End If
        Next
        Error 200
    End Function
    ''' <summary>
    ''' A point with no second node is a corner and takes that node's offset. Otherwise the offsets
    ''' are blended with the point's coefficients: with coefficients 0.75 and 0.25 and DX of 2 and
    ''' 6, the result has DX = 3.
    ''' </summary>
    Function GetNodeOffset(ByVal p As LinearPoint) As NodeOffset
        If p.GetNode(1) Is Nothing Then
            Return GetNodeOffset(p.GetNode(0))
        Else
            Dim o0 As NodeOffset = GetNodeOffset(p.GetNode(0))
            Dim o1 As NodeOffset = GetNodeOffset(p.GetNode(1))
            Dim r As New NodeOffset()
            r.DX = o0.DX * p.GetCoefficient(0) + o1.DX * p.GetCoefficient(1)
            r.DY = o0.DY * p.GetCoefficient(0) + o1.DY * p.GetCoefficient(1)
            r.DZ = o0.DZ * p.GetCoefficient(0) + o1.DZ * p.GetCoefficient(1)
            Return r
        End If
    End Function
    ''' <summary>
    ''' Depends on GetVertexForSpring, so it raises error 200 unless a subclass overrides that
    ''' method.
    ''' </summary>
    Function GetVertexOffset(ByVal i As Integer) As NodeOffset
        Return GetVertexForSpring(i).GetNodeOffset
    End Function
    Overridable Function GetNodeOffsetForSpringVertex(ByVal i As Integer) As NodeOffset
        Return GetVertexOffset(i)
    End Function
    Overridable Sub DrawSprings(ByVal DXView As DXModelView, ByVal DrawingMode As MainModelDrawer.DrawingModeType)
        Error 200
    End Sub
    Sub AllocAfference()
        Afference = New ElementAfference(200, 50)
    End Sub
    ''' <summary>
    ''' Forwards the degree-of-freedom activation only when AllocAfference has created the
    ''' afference; otherwise the call does nothing.
    ''' </summary>
    Sub GlobalGdlAfference(ByVal ngdl As Integer, ByVal er As ElementResponse)
        If Not Afference Is Nothing Then
            Afference.ActivateGdl(model, ngdl, er)
        End If
    End Sub
    ''' <summary>
    ''' Shifts the origin node by the given offsets and draws the axes from that shifted point.
    ''' </summary>
    Sub UpdateLocalAxesPolygon(Origin As Node, OffsetX As Single, OffsetY As Single, OffsetZ As Single)
        UpdateLocalAxesPolygon(Origin.x + OffsetX, Origin.y + OffsetY, Origin.z + OffsetZ)
    End Sub
    Sub UpdateLocalAxesPolygon(ByVal xOrigin As Single, ByVal yOrigin As Single, ByVal zOrigin As Single)
        ' Each local unit axis is converted to model directions and scaled by the view's AxesSize.
        ' With AxesSize 2, origin (5,5,0) and a local x that maps to (0,1,0), the x-axis segment
        ' ends at (5,7,0).
        If ShowMyLocalAxes() Then
            Dim m As Single = model.ViewOptions.AxesSize
            Dim xx, xy, xz, yx, yy, yz, zx, zy, zz As Single
            ConvertToModel(1.0F, 0.0F, 0.0F, xx, xy, xz) : ConvertToModel(0.0F, 1.0F, 0.0F, yx, yy, yz) : ConvertToModel(0.0F, 0.0F, 1.0F, zx, zy, zz)
            xx = xOrigin + xx * m : xy = yOrigin + xy * m : xz = zOrigin + xz * m
            yx = xOrigin + yx * m : yy = yOrigin + yy * m : yz = zOrigin + yz * m
            zx = xOrigin + zx * m : zy = yOrigin + zy * m : zz = zOrigin + zz * m
            ' All three axis polygons enter edit mode before any of them is changed; each then
            ' gets its axis tag and a two-point segment from the origin to its tip.
            AttachedDrawings.Polygon(AttachedDrawings.XAxisIndex).BeginEdit()
            AttachedDrawings.Polygon(AttachedDrawings.yAxisIndex).BeginEdit()
            AttachedDrawings.Polygon(AttachedDrawings.zAxisIndex).BeginEdit()
            AttachedDrawings.Polygon(AttachedDrawings.XAxisIndex).WhatsInSourceElement = Polygon.WhatsInSourceElementType.XAxis
            AttachedDrawings.Polygon(AttachedDrawings.XAxisIndex).SetNode(0, xOrigin, yOrigin, zOrigin) : AttachedDrawings.Polygon(AttachedDrawings.XAxisIndex).SetNode(1, xx, xy, xz)
            AttachedDrawings.Polygon(AttachedDrawings.yAxisIndex).WhatsInSourceElement = Polygon.WhatsInSourceElementType.YAxis
            AttachedDrawings.Polygon(AttachedDrawings.yAxisIndex).SetNode(0, xOrigin, yOrigin, zOrigin) : AttachedDrawings.Polygon(AttachedDrawings.yAxisIndex).SetNode(1, yx, yy, yz)
            AttachedDrawings.Polygon(AttachedDrawings.zAxisIndex).WhatsInSourceElement = Polygon.WhatsInSourceElementType.ZAxis
            AttachedDrawings.Polygon(AttachedDrawings.zAxisIndex).SetNode(0, xOrigin, yOrigin, zOrigin) : AttachedDrawings.Polygon(AttachedDrawings.zAxisIndex).SetNode(1, zx, zy, zz)
        End If
    End Sub

    ''' <summary>
    ''' Adds one element-level load entry first, then one entry per geometric node in ring order.
    ''' </summary>
    Sub AddLoadApplicationToListView(ByVal lw As ListView)
        Dim LA As New LoadApplication(Me)
        LA.AddToListView(lw)
        For i = 0 To nNodes - 1
            Dim LA2 As New LoadApplication(Me, Node(i))
            LA2.AddToListView(lw)
        Next
    End Sub
    Public Overridable Function StringToShow() As String
        Return Trim(Str(Id))
    End Function


    ''' <summary>
    ''' Looks up the status drawing for the spring state. MirrorX negates only the X scale, and Y
    ''' receives +Scale rather than the -1 default of the other overload; a negative index maps
    ''' nothing.
    ''' </summary>
    Sub MapVectorialDrawing(ByVal st As SpringState, Optional ByVal dx As Single = 0, Optional ByVal dy As Single = 0, Optional ByVal dz As Single = 0, Optional ByVal Scale As Single = 1, Optional MirrorX As Boolean = False, Optional ByVal InverseCulling As Boolean = False, Optional ByVal PanelFace As Panel.ElementFace = Panel.ElementFace.FaceA)
        Dim smx As Single = 1
        If MirrorX Then
            smx = -1
        End If
        Dim st_index As Integer = UtilModel.SpringStateIndex(st, model.ShowComputationalModel)
        If st_index >= 0 Then
            MapVectorialDrawing(model.UI.MainUISettings.ElementStatusVD.VectorialDrawingCollection(st_index), dx, dy, dz, Scale * smx, Scale, BaseLyr.UtilBase.MappingRotation.NoRotation, InverseCulling, PanelFace)
        End If
    End Sub

    Sub MapVectorialDrawing(ByVal vd As VectorialDrawing, Optional ByVal dx As Single = 0, Optional ByVal dy As Single = 0, Optional ByVal dz As Single = 0, Optional ByVal ScaleX As Single = 1, Optional ByVal ScaleY As Single = -1, Optional ByVal Rotate As BaseLyr.UtilBase.MappingRotation = BaseLyr.UtilBase.MappingRotation.NoRotation, Optional ByVal InverseCulling As Boolean = False, Optional PanelFace As Panel.ElementFace = Panel.ElementFace.FaceA)
        ' A quarter-turn rotation exchanges the drawing axes, so the scales are swapped to stay
        ' attached to the right direction.
        If Rotate = MappingRotation.Rotate90Degree Or Rotate = MappingRotation.Rotate270Degree Then
            Swap(ScaleX, ScaleY)
        End If
        Dim p0 As New BaseLyr.Vector3F(dx, dy, dz)
        ' The mapped record is added to MappedDrawings before vd.Map fills it.
        Dim vdm As New VectorialDrawingMapped(Me, p0, ScaleX, ScaleY, PanelFace)
        MappedDrawings.Add(vdm)
        vd.Map(vdm, Rotate, InverseCulling)
    End Sub

    ''' <summary>
    ''' The drawing index and the rotation both come from the state code and edge orientation via
    ''' UtilModel.SpringStateSimpleIndexCode; a negative index maps nothing.
    ''' </summary>
    Sub MapVectorialDrawingCode(ByVal st_code As SpringStateSimple, ByVal edge As BaseLyr.UtilBase.EdgeMappingOrientation, Optional dx As Single = 0, Optional dy As Single = 0, Optional dz As Single = 0, Optional scalex As Single = 1, Optional scaley As Single = -1, Optional PanelFace As Panel.ElementFace = Panel.ElementFace.FaceA, Optional ByVal InverseCulling As Boolean = False)
        Dim rot As MappingRotation
        Dim st_code_index As Integer = UtilModel.SpringStateSimpleIndexCode(st_code, edge, rot, model.ShowComputationalModel)
        If st_code_index >= 0 Then
            MapVectorialDrawing(model.UI.MainUISettings.ElementStatusVD.VectorialDrawingCollection(st_code_index), dx, dy, dz, scalex, scaley, rot, InverseCulling, PanelFace)
        End If
    End Sub
    ''' <summary>
    ''' Default mapping frame: origin at (0,0,0) with unit X and Y directions; subclasses override
    ''' it to place drawings on their own geometry.
    ''' </summary>
    Overridable Sub MapToCenter(ByVal p0 As BaseLyr.Vector3F, ByVal px As BaseLyr.Vector3F, ByVal py As BaseLyr.Vector3F)
        p0.Assign(0, 0, 0)
        px.Assign(1, 0, 0)
        py.Assign(0, 1, 0)
    End Sub
    ''' <summary>
    ''' Builds a mapping frame from three nodes: origin at n0, X toward nx, and Y from PerpTo using
    ''' ny together with p0 and px.
    ''' </summary>
    Sub MapToNode(ByVal n0 As Node, ByVal nx As Node, ByVal ny As Node, _
                                        ByVal p0 As BaseLyr.Vector3F, ByVal px As BaseLyr.Vector3F, ByVal py As BaseLyr.Vector3F)
        UtilModel.AssignVector(p0, n0)
        UtilModel.AssignVector(px, nx)
        Dim nny As New BaseLyr.Vector3F(ny.GetAsVector3F())
        py.PerpTo(p0, px, nny)
    End Sub
    ''' <summary>
    ''' Model indices of the geometric nodes, with -1 for empty slots, so the array length always
    ''' equals nNodes.
    ''' </summary>
    Function GetNodeIndexArray() As Integer()
        Dim ii(nNodes - 1) As Integer
        For i As Integer = 0 To nNodes - 1
            If Node(i) Is Nothing Then
                ii(i) = -1
            Else
                ii(i) = Node(i).ModelIndex
            End If
        Next
        Return ii
    End Function
    ''' <summary>
    ''' Length follows GetComputationalNodeCount, but entries are read from ComputationalNode for
    ''' every type, with -1 where a slot is Nothing.
    ''' </summary>
    Function GetComputationalNodeIndexArray() As Integer()
        Dim N As Integer = GetComputationalNodeCount()
        Dim ii(N - 1) As Integer
        For i As Integer = 0 To N - 1
            If ComputationalNode(i) Is Nothing Then
                ii(i) = -1
            Else
                ii(i) = ComputationalNode(i).ModelIndex
            End If
        Next
        Return ii
    End Function

    ''' <summary>
    ''' Returns True when every node is distinct, which is the reverse of HasDoubleNode.
    ''' </summary>
    Protected Function check_doublednodes() As Boolean
        Dim i, j As Integer
        For i = 0 To nNodes - 2
            For j = i + 1 To nNodes - 1
                If Node(i) Is Node(j) Then
                    Return False
                End If
            Next
        Next
        Return True
    End Function

    ''' <summary>
    ''' Tests, for i from 1, that the vectors from Node(0) to nodes i, i+1 and i+2 are coplanar.
    ''' With fewer than four nodes the loop is empty and the result is True.
    ''' </summary>
    Protected Function check_planarity() As Boolean
        Dim i As Integer
        Dim u As New BaseLyr.Vector3F(0, 0, 0)
        Dim v As New BaseLyr.Vector3F(0, 0, 0)
        Dim w As New BaseLyr.Vector3F(0, 0, 0)
        For i = 1 To nNodes - 3
            UtilModel.AssignVector(u, Node(i), Node(0))
            UtilModel.AssignVector(v, Node(i + 1), Node(0))
            UtilModel.AssignVector(w, Node(i + 2), Node(0))
            If Not u.ArePlanar(v, w) Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Measures each node's height h above the wall's main plane. Heights up to 1e-8 are ignored.
    ''' Heights below 10 are logged as correctable and, with AutoCorrect, the node is moved onto the
    ''' plane. A height of 10 or more with AutoCorrect is logged, reported, and ends the check.
    ''' </summary>
    Function CheckPlanarity(Optional AutoCorrect As Boolean = True, Optional Details As Boolean = False) As PlanarityCheckOutput
        Dim h As Single
        Dim ii As Integer
        Dim pk As New PlanarityCheckOutput()
        Dim p As New BaseLyr.Vector3F()
        Dim pout As New BaseLyr.Vector3F()
        ' The details form is created on every call but filled and shown only when Details is
        ' True; Using disposes it on every exit path, including the early return.
        Using frm As New frmPlanarityCheckDetails()
        If Details Then
            frm.Prepare(Me)
        End If

        For ii = 0 To nNodes - 1
            ' In the wall's main reference system, the local z of a node is its distance from the
            ' wall plane.
            p.Assign(Wall.MainReferenceSystem.ConvertFromGlobal(Node(ii).GetAsVector3F()))
            h = p.z
            If Details Then
                frm.Add(Node(ii), p)
            End If
            If Math.Abs(h) > 0.00000001 Then
                If Math.Abs(h) < 10.0F Then
                    pk.EnterError(h, True)
                    If AutoCorrect Then
                        ' Projection: only local z is zeroed before converting back, so for h = 3
                        ' the node slides 3 units along the plane normal and keeps its in-plane
                        ' position.
                        p.z = 0
                        pout.Assign(Wall.MainReferenceSystem.ConvertToGlobal(p))
                        Node(ii).x = pout.x : Node(ii).y = pout.y : Node(ii).z = pout.z
                    End If
                Else
                    ' Without AutoCorrect, a height of 10 or more is neither recorded nor
                    ' reported, and the loop continues.
                    If AutoCorrect Then
                        pk.EnterError(h, False)
                        ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("WallElement","WallElement_Msg005") & Node(ii).ElementIdString & " dell'elemento " & Me.ElementName(False) &
                                "è distante dal piano perfetto di " & FormatStd(h) & " molto maggiore della tolleranza (" & FormatStd(10) & ").", MsgBoxStyle.OkOnly, Language.GetFromDictionary("WallElement","WallElement_Msg008"))
                        ' The early return skips the remaining nodes and the details dialog.
                        Return pk
                    End If
                End If
            End If
        Next
        If Details Then
            frm.ShowDialog()
        End If
        End Using
        Return pk
    End Function

    ''' <summary>
    ''' Returns the first node whose global position matches the reference system's global origin
    ''' within 1e-5, or Nothing.
    ''' </summary>
    Function OriginNode() As Node
        If MainReferenceSystem Is Nothing Then
            Return Nothing
        Else
            For i As Integer = 0 To nNodes - 1
                If Node(i).GetAsVector3F.IsEqual(MainReferenceSystem.GlobalOrigin, 0.00001) Then
                    Return Node(i)
                End If
            Next
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Interface and restraint elements serve computational nodes straight from Node; every other
    ''' type reads ComputationalNode.
    ''' </summary>
    Function GetComputationalNode(index As Integer) As Node
        If Type = Model.elemInterface Or Type = Model.elemRestraint Then
            Return Node(index)
        Else
            Return ComputationalNode(index)
        End If
    End Function
    ''' <summary>
    ''' Simple bodies may hold a different number of computational nodes than geometric ones, so
    ''' they report the array length; all other types report nNodes.
    ''' </summary>
    Function GetComputationalNodeCount() As Integer
        If Type = Model.elemSimpleBody Then
            Return ComputationalNode.Length
        Else
            Return nNodes
        End If
    End Function

    ''' <summary>
    ''' For Type 5 or 4 the successor comes from Node, otherwise from ComputationalNode; the index
    ''' still wraps with nxt, which is based on nNodes.
    ''' </summary>
    Function GetNextComputationalNode(index As Integer) As Node
        If Type = 5 Or Type = 4 Then
            Return Node(nxt(index))
        Else
            Return ComputationalNode(nxt(index))
        End If
    End Function
    Overridable Sub SetUnlockedReferenceSystem()
        'To be overridden
    End Sub
    Overridable Sub NodeAssigned(NeedToUpdateReferenceSystem As Boolean)
        'To be overridden
    End Sub
    ''' <summary>
    ''' Replaces every slot holding OldNode, then calls NodeAssigned(True) so subclasses can rebuild
    ''' whatever depends on the nodes.
    ''' </summary>
    Overridable Sub SubstituteNode(OldNode As Node, NewNode As Node)
        For i As Integer = 0 To nNodes - 1
            If Node(i) Is OldNode Then
                Node(i) = NewNode
            End If
        Next
        NodeAssigned(True)
    End Sub

    Public Function Zmax() As Single
        Dim t1, t2 As Single
        ZInterval(t1, t2)
        Return t2
    End Function
    ''' <summary>
    ''' Scans all nodes for the lowest and highest z; an element with no nodes raises run-time error
    ''' 200.
    ''' </summary>
    Sub ZInterval(ByRef min As Single, ByRef max As Single)
        If nNodes = 0 Then Error 200
        min = Node(0).z : max = Node(0).z
        For i As Integer = 1 To nNodes - 1
            If Node(i).z < min Then
                min = Node(i).z
            End If
            If Node(i).z > max Then
                max = Node(i).z
            End If
        Next
    End Sub

    ''' <summary>
    ''' Midpoint of the z range, not the average of the nodes: heights 0, 0, 0 and 6 give 3.
    ''' </summary>
    Public Function ZMean() As Single
        Dim z1, z2 As Single
        ZInterval(z1, z2)
        Return 0.5 * (z1 + z2)
    End Function
    ''' <summary>
    ''' Combines type, Id, wall model index and index within the wall; for example Id 12, wall model
    ''' index 3 and WallIndex 0 end in ".12.3.0".
    ''' </summary>
    Overrides Function UniversalID() As String
        Return "UID.W." & Type & "." & Trim(Str(Id)) & "." & Trim(Str(Wall.ModelIndex)) & "." & Trim(Str(WallIndex))
    End Function
    Overrides Function UniversalBID() As UniversalBinaryID
        Return New UniversalBinaryID(Type, Wall.ModelIndex, WallIndex)
    End Function
    Function HasDoubleNode() As Boolean
        For i = 0 To nNodes - 1
            For j = i + 1 To nNodes - 1
                If Node(i) Is Node(j) Then
                    Return True
                End If
            Next
        Next
        Return False
    End Function
    ''' <summary>
    ''' True only when every node lies within [q1 - 0.01, q2 + 0.01]: with q1 = 0 and q2 = 3, a node
    ''' at 3.005 passes and one at 3.02 fails.
    ''' </summary>
    Function IsInLevel(q1 As Single, q2 As Single) As Boolean
        Dim nd As Node
        Dim eps As Single = 0.01

        For i As Integer = 0 To nNodes - 1
            nd = Node(i)
            If nd.z + eps < q1 Or nd.z - eps > q2 Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Band i spans floor i - 1 to floor i; band 0 starts at the model's base level instead.
    ''' </summary>
    Function IsInLevel(i As Integer) As Boolean
        If i > 0 Then
            Return IsInLevel(model.Levels.TDBFloorLevelCollection(i - 1).Level, model.Levels.TDBFloorLevelCollection(i).Level)
        Else
            Return IsInLevel(model.BaseLevel, model.Levels.TDBFloorLevelCollection(0).Level)
        End If
    End Function
    ''' <summary>
    ''' Returns the first edge whose two endpoints both lie within [q1, q2]. The second test also
    ''' accepts endpoints within tol of both bounds, which helps when q1 and q2 nearly coincide:
    ''' with q1 = q2 = 3 and endpoints at 3.005, only the second test matches.
    ''' </summary>
    Function EdgeAtLevel(q1 As Single, q2 As Single, Optional tol As Single = 0.01F) As Integer
        Dim n1, n2 As Node
        For i As Integer = 0 To nNodes - 1
            n1 = Node(i)
            If i < nNodes - 1 Then
                n2 = Node(i + 1)
            Else
                n2 = Node(0)
            End If
            If n1.z >= q1 And n1.z <= q2 And n2.z >= q1 And n2.z <= q2 Then Return i
            If Math.Abs(n1.z - q1) < tol And Math.Abs(n1.z - q2) < tol And Math.Abs(n2.z - q1) < tol And Math.Abs(n2.z - q2) < tol Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Returns the first edge, including the closing edge back to Node(0), that
    ''' BaseLyr.UtilBase.TheyIntersect reports as meeting segment n1-n2 within tol.
    ''' </summary>
    Function EdgeAtLevel(n1 As Node, n2 As Node, Optional ByVal tol As Single = 1) As Integer
        Dim nn1, nn2 As Node
        For i As Integer = 0 To nNodes - 1
            nn1 = Node(i)
            If i < nNodes - 1 Then
                nn2 = Node(i + 1)
            Else
                nn2 = Node(0)
            End If
            If BaseLyr.UtilBase.TheyIntersect(n1.GetAsVector3F, n2.GetAsVector3F, nn1.GetAsVector3F, _
                                                nn2.GetAsVector3F, tol) Then
                Return i
            End If
        Next
        Return -1
    End Function
    ''' <summary>
    ''' True when at least one node of this element lies strictly above every node of e: z values
    ''' {0, 5} against {0, 3} give True, since 5 exceeds both 0 and 3.
    ''' </summary>
    Function IsUpperThan(ByVal e As WallElement) As Boolean
        For i As Integer = 0 To nNodes - 1
            For j As Integer = 0 To e.nNodes - 1
                ' The GoTo skips straight to the next i as soon as one node of e reaches or
                ' exceeds Node(i).z.
                If Node(i).z <= e.Node(j).z Then GoTo nocompatible
            Next
            Return True
            nocompatible:
        Next
        Return False
    End Function

    ''' <summary>
    ''' Comma-separated list of node names, each followed by its coordinates, in ring order.
    ''' </summary>
    Public Overrides Function ElementNodes() As Object
        Dim str As String = ""
        For ii As Integer = 0 To nNodes - 1
            If ii > 0 Then str = str & ", "
            str = str & Node(ii).ElementName(False) & " " & Node(ii).GetAsVector3F.GetString(False, False)
        Next
        Return str
    End Function

    ''' <summary>
    ''' Rebuilds the computational array from n, which must hold at least nNodes entries and is
    ''' index-aligned with Node. Slots whose node has a skipped alignment restraint stay Nothing;
    ''' every other n(i) is also recorded in its geometric node's CorrespondingComputationalNodes
    ''' without duplicates.
    ''' </summary>
    Sub SetComputationalNodes(n() As Node)
        ReDim ComputationalNode(nNodes - 1)
        For i As Integer = 0 To nNodes - 1
            If Node(i).AlignRestraint Is Nothing OrElse Not Node(i).AlignRestraint.Skipped Then
                If Node(i).CorrespondingComputationalNodes IsNot Nothing Then
                    Node(i).CorrespondingComputationalNodes.AddIfNotPresent(n(i))
                End If
                ComputationalNode(i) = n(i)
                If n(i).Normal IsNot Nothing Then
                    ComputationalNode(i).Normal = n(i).Normal
                    ComputationalNode(i).thickness = n(i).thickness
                End If
            End If
        Next
    End Sub

    Overridable Sub SetGeometricNodes(ByVal norm As Vector3F)

    End Sub
    Overridable Function GetComputationalGCentre() As BaseLyr.Vector3F
        Return Nothing
    End Function
    Overridable Function GetXDimension() As Single
        Return 0 ' null value
    End Function
    Overridable Function GetYDimension() As Single
        Return 0 'null value
    End Function

    ''' <summary>
    ''' Local axes are defined relative to the owning wall's main reference system; with no wall
    ''' there is no parent.
    ''' </summary>
    Public Overrides Function ReferenceParent() As ReferenceSystem
        If Wall Is Nothing Then
            Return Nothing
        Else
            Return Wall.MainReferenceSystem
        End If
    End Function

    ''' <summary>
    ''' Flips the flag of every slot whose computational node is n by reference; a node absent from
    ''' the array changes nothing.
    ''' </summary>
    Sub ToggleUserControlNode(n As Node)
        For ii As Integer = 0 To nNodes - 1
            If ComputationalNode(ii) Is n Then
                UserControlNode(ii) = Not UserControlNode(ii)
            End If
        Next
    End Sub

    Public Overrides Function GetWallName() As String
        ' For the ModelIndex 0 case, frames take the name of the first wall in their geometry
        ' frame's afference walls; any other element gets the localized fallback.
        If Wall.ModelIndex = 0 Then
            If TypeOf Me Is Frame AndAlso CType(Me, Frame).GeometryFrame IsNot Nothing AndAlso
               CType(Me, Frame).GeometryFrame.AfferenceWalls IsNot Nothing AndAlso CType(Me, Frame).GeometryFrame.AfferenceWalls.Count > 0 Then
                Return CType(Me, Frame).GeometryFrame.AfferenceWalls.WallCollection(0).ElementName
            Else
                Return Language.GetFromDictionary("WallElement", "WallElement_Msg009")
            End If
        Else
            Return Wall.ElementName(False)
        End If
    End Function

    ''' <summary>
    ''' Matches by Id rather than by reference and flips that slot's restraint on the Frame,
    ''' returning the slot index or -1. Because of the CType cast, callers must pass a Frame
    ''' instance.
    ''' </summary>
    Function SetRestrainedNode(n As Node) As Integer
        Dim ncn() As Node = ComputationalNode
        For ii As Integer = 0 To nNodes - 1
            If Node(ii).Id = n.Id Then
                CType(Me, Frame).NodeRestrained(ii) = Not CType(Me, Frame).NodeRestrained(ii)
                Return ii
            End If
        Next
        Return -1
    End Function

    Function IsMasonryElement() As Boolean
        Return GetFormatType() = formatType.MasonryPanel
    End Function

    ''' <summary>
    ''' Registers this element in each node's Elements list without duplicates. Geometric nodes are
    ''' handled when IsGNode or both is set, computational nodes when IsGNode is False or both is
    ''' set; empty node slots are skipped and missing lists are created.
    ''' </summary>
    Public Sub AddElementToNode(both As Boolean, Optional ByVal IsGNode As Boolean = True)
        'Element to geometrical nodes
        If IsGNode OrElse both Then
            If Node IsNot Nothing AndAlso Node.Count > 0 Then
                For Each n As Node In Node
                    If n IsNot Nothing Then
                        If n.Elements Is Nothing Then
                            n.Elements = New List(Of Object)
                        End If
                        If Not n.Elements.Contains(Me) Then
                            n.Elements.Add(Me)
                        End If

                        'Frames
                        If TypeOf Me Is Frame Then
                            Dim geo As TDBGeometryFrame = CType(Me, Frame).GeometryFrame
                            If geo IsNot Nothing AndAlso geo.Mesh IsNot Nothing AndAlso geo.Mesh.Count > 0 Then
                                ' The geometry frame is also registered, but only at the two ends
                                ' of its mesh chain: node 0 of the first mesh frame and node 1 of
                                ' the last, when that frame is this element.
                                If (geo.Mesh.TDBMeshFrameCollection(0).Frame Is Me AndAlso geo.Mesh.TDBMeshFrameCollection(0).Frame.Node(0) Is n) OrElse
                                   (geo.Mesh.TDBMeshFrameCollection(geo.Mesh.Count - 1).Frame Is Me AndAlso geo.Mesh.TDBMeshFrameCollection(geo.Mesh.Count - 1).Frame.Node(1) Is n) Then
                                    If Not n.Elements.Contains(geo) Then
                                        n.Elements.Add(geo)
                                    End If
                                End If

                            End If
                        End If
                    End If
                Next
            End If

            'IF SimpleBody and edges, add also geom mesh nodes
            If TypeOf Me Is SimpleBody Then
                Dim sb As SimpleBody = CType(Me, SimpleBody)
                For i As Integer = 0 To sb.Edge.Count - 1
                    If sb.Edge(i).MeshNodes IsNot Nothing AndAlso sb.Edge(i).MeshNodes.Count > 0 Then
                        For Each n As Node In sb.Edge(i).MeshNodes
                            If n IsNot Nothing Then
                                If n.Elements Is Nothing Then
                                    n.Elements = New List(Of Object)
                                End If
                                If Not n.Elements.Contains(Me) Then
                                    n.Elements.Add(Me)
                                End If
                            End If
                        Next
                    End If
                Next
            End If
        End If

        If Not IsGNode OrElse both Then
            If ComputationalNode IsNot Nothing AndAlso ComputationalNode.Count > 0 Then
                For Each n As Node In ComputationalNode
                    If n IsNot Nothing Then
                        If n.Elements Is Nothing Then
                            n.Elements = New List(Of Object)
                        End If
                        If Not n.Elements.Contains(Me) Then
                            n.Elements.Add(Me)
                        End If
                    End If
                Next
            End If


            'IF SimpleBody and edges, add also comp mesh nodes
            If TypeOf Me Is SimpleBody Then
                Dim sb As SimpleBody = CType(Me, SimpleBody)
                For i As Integer = 0 To sb.Edge.Count - 1
                    If sb.Edge(i).ComputationalMeshNodes IsNot Nothing AndAlso sb.Edge(i).ComputationalMeshNodes.Count > 0 Then
                        For Each n As Node In sb.Edge(i).ComputationalMeshNodes
                            If n IsNot Nothing Then
                                If n.Elements Is Nothing Then
                                    n.Elements = New List(Of Object)
                                End If
                                If Not n.Elements.Contains(Me) Then
                                    n.Elements.Add(Me)
                                End If
                            End If
                        Next
                    End If
                Next
            End If

        End If
    End Sub

    ''' <summary>
    ''' Removes this element from the Elements lists of its geometric nodes, its computational
    ''' nodes, or both, following the same flag rules as AddElementToNode.
    ''' </summary>
    Public Sub RemoveElementToNode(both As Boolean, Optional ByVal IsGNode As Boolean = True)
        If IsGNode OrElse both Then
            For Each n As Node In Node
                If n IsNot Nothing AndAlso n.Elements IsNot Nothing AndAlso n.Elements.Contains(Me) Then
                    n.Elements.Remove(Me)
                End If
            Next
        End If
        If Not IsGNode OrElse both Then
            If ComputationalNode IsNot Nothing Then
                For Each n As Node In ComputationalNode
                    If n IsNot Nothing AndAlso n.Elements IsNot Nothing AndAlso n.Elements.Contains(Me) Then
                        n.Elements.Remove(Me)
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' True as soon as any node's z is within tol of z.
    ''' </summary>
    Function HasNodeAtLevel(z As Single, tol As Single)
        For i As Integer = 0 To nNodes - 1
            If (Math.Abs(Node(i).z - z) <= tol) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' True when some node lies within [min - tol, max + tol] of the two heights; the order of z0
    ''' and z1 does not matter.
    ''' </summary>
    Function HasNodeAtDeltaLevel(z0 As Single, z1 As Single, tol As Single)
        For i As Integer = 0 To nNodes - 1
            If Node(i).z - Math.Max(z0, z1) <= tol AndAlso Node(i).z - Math.Min(z0, z1) >= -tol Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Base elements have no masonry template; subclasses may override this.
    ''' </summary>
    Overridable Function GetMasonryWallTemplate() As MasonryWallTemplate
        Return Nothing
    End Function


End Class
