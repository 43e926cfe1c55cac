' Represents a polygonal floor element that belongs to a compound body, whose corners are shared
' model nodes and whose edges may carry extra mesh and user nodes. Setting corners, whether from
' the constructors, SetNodes, SetCornerNodes or the file reader, ends in NodeAssigned, which
' rebuilds edges, orientation, area and drawing slots in a fixed order. Result queries branch on
' the structural behaviour of the assigned format: rigid floors ask the compound body, and plate
' floors read pairs of degrees of freedom from its response vectors. The pairs are numbered by
' IndicizeDeformabileResponse. Drawing is split between InitPolygons, which sizes the faces, and
' UpdatePolygons, which fills coordinates from geometric or computational nodes. Persistence
' writes tagged records inside a bracket in two passes, the second carrying per-edge download
' elements that refer to other elements.
Imports BaseLyr
Imports Res3dm
Imports ThemeManagementUI
Imports ThemeManagementUI.ShowMessage
Imports lang3dm.Language
Imports dxi
Imports System.IO

Public Class SimpleBody
    Inherits FaceElement

#Region "Variables"
    ''' <summary>
    ''' Group numbers for the property box; MAXNUM has the same value as AreaLoad, so it marks the
    ''' highest group number and is not a separate group.
    ''' </summary>
    Public Enum PropertyBoxGroup
        Props = 1
        Nodes = 2
        Materials = 3
        Mass = 4
        Geometry = 5
        Restraint = 6
        Elementary = 7
        MeshNodes = 8
        UserNodes = 9
        Texture = 10
        AreaLoad = 11
        MAXNUM = 11
    End Enum

    Public Enum PropertyBoxItem
        Wall = 90
        SubType = 92
        Id = 91
        CurrentElementary = 200
    End Enum

    ''' <summary>
    ''' UNDEFINED is a sentinel set by inSerialize before reading, so a file without a subtype
    ''' record can be detected and given a default afterwards; Plate is an alias of Diaphragm and
    ''' cannot be told apart from it at run time.
    ''' </summary>
    Public Enum SubTypeConstant
        UNDEFINED = -1
        Body
        Floor
        Diaphragm
        Plate = Diaphragm
    End Enum

    ''' <summary>
    ''' One-byte record tags written by Serialize before each value and matched by inSerialize; the
    ''' reader raises an error on any tag it does not know, and it also matches FileUtilities tags
    ''' for orientation and bracket close in the same Select, so each code here must stay stable and
    ''' distinct from those.
    ''' </summary>
    Private Const BFILE_ID As Byte = 1
    Private Const BFILE_WALL As Byte = 2
    Private Const BFILE_MASSX As Byte = 3
    Private Const BFILE_MASSY As Byte = 4
    Private Const BFILE_MASSZ As Byte = 5
    Private Const BFILE_IMX As Byte = 6
    Private Const BFILE_IMY As Byte = 7
    Private Const BFILE_IMZ As Byte = 8
    Private Const BFILE_SWMASS As Byte = 9
    Private Const BFILE_RESX As Byte = 10
    Private Const BFILE_RESY As Byte = 11
    Private Const BFILE_RESZ As Byte = 12
    Private Const BFILE_THICKNESS As Byte = 13
    Private Const BFILE_NODES As Byte = 14
    Private Const BFILE_MATBENDING As Byte = 15
    Private Const BFILE_MATSLIDING As Byte = 16
    Private Const BFILE_DUMMY As Byte = 17
    Private Const BFILE_GCENTER As Byte = 18
    Private Const BFILE_AREA As Byte = 21 'bafile, non chiudere la serie
    Private Const BFILE_TEXTURETYPE As Byte = 23
    Private Const BFILE_TEXTUREDIR As Byte = 24
    Private Const BFILE_SUBTYPE As Byte = 26
    Private Const BFILE_TEXTURECUSTOM_QUOTA As Byte = 27
    Private Const BFILE_TEXTURECUSTOM_NCE As Byte = 28
    Private Const BFILE_TEXTURECUSTOM_CE As Byte = 29
    Private Const BFILE_TEXTURECUSTOM_END As Byte = 30
    Private Const BFILE_SELFMASS As Byte = 31
    Private Const BFILE_EDGE As Byte = 32
    Private Const BFILE_EDGE_MESHNODES As Byte = 33
    Private Const BFILE_EDGE_USERNODES As Byte = 35
    Private Const BFILE_EDGE_ONWALL As Byte = 37
    Private Const BFILE_PARENT As Byte = 38
    Private Const BFILE_TDBFLOORLOADS As Byte = 39
    Private Const BFILE_FORMAT As Byte = 40
    Private Const BFILE_EDGE_DOWNLOADCOEFFICIENT As Byte = 41
    Private Const BFILE_EDGE_DOWNLOADELEMENTS As Byte = 42
    Private Const BFILE_EDGE_DOWNLOADELEMENT_ELEMENTS As Byte = 43
    Private Const BFILE_LOAD As Byte = 44
    Private Const BFILE_EDGE_ONTRACE As Byte = 45
    Private Const BFILE_COMPUTATIONALNODES As Byte = 46
    Private Const BFILE_NODESA As Byte = 47
    Private Const BFILE_NODESB As Byte = 48
    Private Const BFILE_COMPUTATIONALNODES_STARTSEDGE As Byte = 49
    Private Const BFILE_COMPUTATIONALNODES_ENDSEDGE As Byte = 50
    Private Const BFILE_USERAREA As Byte = 51
    Private Const BFILE_USERVERTICES As Byte = 52
    Private Const BFILE_USERCONTROLNODE As Byte = 53
    Private Const BFILE_PREFERREDZ As Byte = 54
    Private Const BFILE_INPUTPOINTS As Byte = 55
    Private Const BFILE_USERPROJECTEDAREA As Byte = 56
    Private Const BFILE_NEWSETTING As Byte = 57
    Public Const FirstRigidNodeId As Integer = 100000

    ''' <summary>
    ''' When no format is assigned, GetStructuralBehaviour reports Rigid and GetThickness falls back
    ''' to a fixed value, so several code paths depend on this field being Nothing or not.
    ''' </summary>
    Public Format As FloorTemplate = Nothing

    Public MassX As Single
    Public MassY As Single
    Public MassZ As Single
    Public ImX As Single
    Public ImY As Single
    Public ImZ As Single
    ''' <summary>
    ''' Copied by value in most constructors, but the copy constructor resets it to zero instead of
    ''' taking the source value.
    ''' </summary>
    Public SelfMass As Single
    Public RestraintX As Single
    Public RestraintY As Single
    Public RestraintZ As Single
    ''' <summary>
    ''' The constructors and the file reader choose it from the wall: a wall with ModelIndex 0 gives
    ''' Diaphragm, any other gives Body.
    ''' </summary>
    Public SubType As SubTypeConstant
    Public Hide As Boolean = False


    ''' <summary>
    ''' Owning compound body; when set, SetUnlockedReferenceSystem uses global axes, and rigid
    ''' displacements, plate responses, Index and IsSelectedExtended all go through it.
    ''' </summary>
    Public CBody As CompoundBody
    ''' <summary>
    ''' Area and G are outputs of CalculateArea; G is the centroid used by the radius, edge-area and
    ''' face-crossing helpers, so they read a stale value if CalculateArea has not run since the
    ''' corners changed.
    ''' </summary>
    Public Area As Single
    Public G As Vector3F = New Vector3F
    ''' <summary>
    ''' Filled only by CalculateComputationalArea, from the computational nodes rather than the
    ''' corner nodes.
    ''' </summary>
    Public ComputationalArea As Single
    Public ComputationalG As Vector3F
    ''' <summary>
    ''' Sine and cosine of the first edge's direction in the wall's local plane, computed only when
    ''' the wall's ModelIndex is not 0.
    ''' </summary>
    Private SinA As Single
    Private CosA As Single

    ''' <summary>
    ''' One edge object per corner, Edge(i) starting at Node(i); NodeAssigned replaces the whole
    ''' array with new objects, which is why callers add mesh nodes only after it runs.
    ''' </summary>
    Public Edge() As SimpleBodyEdge
    ''' <summary>
    ''' Per-corner preference written to file; NodeAssigned resets every entry to Higher.
    ''' </summary>
    Public PreferredZ() As TDBFloor.PreferredZEnum
    Public Texture As FloorTexture = Nothing
    Public eIndex As Integer
    Public Load As FLArea
    ''' <summary>
    ''' When a file supplies no user vertices, inSerialize builds them from the corner x and y with
    ''' z set to 0.
    ''' </summary>
    Public UserVertices As TDBPointCollection 'classe solo per essere nel bfile(userarea)
    Public InputPoints As Vector2FCollection
    Public UserArea As Single
    Public UserProjectedArea As Single

    ''' <summary>
    ''' For each corner, the index of its x degree of freedom in the compound body's response
    ''' vectors (y follows at index + 1); filled by IndicizeDeformabileResponse and required by
    ''' plate displacement queries.
    ''' </summary>
    Public ResponseCornerNodeList() As Integer
    Public EdgeHighlighted As Integer = -1
    Public IsToUpdate As Boolean = False
    ''' <summary>
    ''' Values copied from another floor, keyed by edge index; SetFloorAmmors applies them to the
    ''' items it builds and the all-edge overload then clears the list, so they take effect on one
    ''' pass only.
    ''' </summary>
    Public FloorAmmorsFromCopy As SortedList(Of Integer, TDBFloorOutOfPlaneItem)
#End Region

    ''' <summary>
    ''' Minimal constructor: sets no nodes, only the owner model, the wall, the subtype derived from
    ''' the wall and zeroed mass and restraint values.
    ''' </summary>
    Public Sub New(ByVal mo As Model, ByVal w As Surface)
        model = mo
        [Selected] = False
        OnEdit = False
        Wall = w
        [TreeNode] = Nothing
        If w.ModelIndex = 0 Then
            SubType = SubTypeConstant.Diaphragm
        Else
            SubType = SubTypeConstant.Body
        End If

        MassX = 0
        MassY = 0
        MassZ = 0
        ImX = 0
        ImY = 0
        ImZ = 0
        RestraintX = 0
        RestraintY = 0
        RestraintZ = 0
        SelfMass = 0
        CBody = Nothing
        Texture = Nothing
        Load = Nothing
        Hide = False
    End Sub

    ''' <summary>
    ''' Shared initialisation for the explicit constructors. With nCorners = 0 the corners are
    ''' detected from the full ordered node list by SetNodes; otherwise the given corners are set
    ''' and the full list is split onto the edges by SetMeshNodes. Nodes must be in place before the
    ''' orientation code reads Node(0) and Node(1).
    ''' </summary>
    Private Sub ExplicitNew(ByVal id1 As Integer, ByVal floor_ As CompoundBody, ByVal nn As Integer, ByVal nodes() As Node, ByVal nCorners As Integer, ByVal Corners() As Node, ByVal mx_ As Single, ByVal my_ As Single, ByVal mz_ As Single, ByVal Ix As Single, ByVal Iy As Single, ByVal Iz As Single, ByVal SelfMass_ As Single, ByVal rx As Single, ByVal ry As Single, ByVal rz As Single, ByVal mo As Model, ByVal w As Surface)
        model = mo
        Id = id1
        CBody = floor_
        Texture = Nothing
        ' A zero corner count shows a notice and then lets SetNodes find the corners among all
        ' nodes.
        If nCorners = 0 Then
            ShowMsg(GetFromDictionary("SimpleBody", "SimpleBody_Msg003"))
            SetNodes(nn, nodes)
        Else
            SetCornerNodes(nCorners, Corners)
            SetMeshNodes(nn, nodes)
        End If

        [Selected] = False
        OnEdit = False
        matBending = Nothing
        matSliding = Nothing
        MassX = mx_
        MassY = my_
        MassZ = mz_
        ImX = Ix
        ImY = Iy
        ImZ = Iz
        SelfMass = SelfMass_
        RestraintX = rx
        RestraintY = ry
        RestraintZ = rz
        Wall = w
        Hide = False

        If w.ModelIndex = 0 Then
            SubType = SubTypeConstant.Diaphragm
        Else
            SubType = SubTypeConstant.Body
        End If

        [TreeNode] = Nothing

        ' Orientation of the first edge inside the wall plane: A is the 3D length of the edge and
        ' uX, uY its local components. If the wall's local axes matched the global ones, nodes
        ' (0,0,0) and (3,4,0) give A = 5, SinA = 0.8 and CosA = 0.6.
        If Wall.ModelIndex <> 0 Then
            Dim A As Single = Math.Sqrt((Node(0).x - Node(1).x) ^ 2 + (Node(0).y - Node(1).y) ^ 2 + (Node(0).z - Node(1).z) ^ 2)
            Dim uX As Single = Node(1).GetLocalX(Wall) - Node(0).GetLocalX(Wall)
            Dim uY As Single = Node(1).GetLocalY(Wall) - Node(0).GetLocalY(Wall)
            SinA = uY / A
            CosA = uX / A
        End If

        ' Drawings are created after the nodes because InitPolygons sizes its faces from the node
        ' count.
        AttachedDrawings = New ElementAttachedDrawings(model, Me)
        InitPolygons()

        ' Both arrays are created again here, sized to the final corner count reached after
        ' SetNodes or SetCornerNodes.
        ReDim UserControlNode(nNodes - 1)
        ReDim PreferredZ(nNodes - 1)
    End Sub

    ''' <summary>
    ''' Builds a floor from picked points: each point is matched to a node within floor tolerance
    ''' and marked as a corner stone, the points are copied into UserVertices and InputPoints, and
    ''' the shared initialisation runs with the first wall of the collection.
    ''' </summary>
    Public Sub New(ByVal id1 As Integer, ByVal Points As TDBPointCollection, ByVal cb As CompoundBody, ByVal mx_ As Single, ByVal my_ As Single, ByVal mz_ As Single, ByVal Ix As Single, ByVal Iy As Single, ByVal Iz As Single, ByVal SelfMass_ As Single, ByVal rx As Single, ByVal ry As Single, ByVal rz As Single, ByVal mo As Model)
        Dim nodes(Points.Count - 1) As Node
        model = mo
        Dim lev As Double = cb.FloorLevel.Level

        For i = 0 To Points.Count - 1
            nodes(i) = model.Elements.CatchNode(100, Points.TDBPointCollection(i), Points.TDBPointCollection(i).data, ModelElementFinder.ToleranceType.Floor)
            nodes(i).EvoNodeWallType = Global._3DMCore.Node.EvoNodeWallTypeEnum.CornerStone
        Next
        UserVertices = New TDBPointCollection
        For i = 0 To Points.Count - 1
            UserVertices.Add(New TDBPoint(Points.TDBPointCollection(i)))
        Next
        InputPoints = New Vector2FCollection
        For i = 0 To Points.Count - 1
            InputPoints.Add(Points.TDBPointCollection(i).Point)
        Next
        ' The same array is passed both as the full node list and as the corner list, so
        ' SetMeshNodes finds every node equal to the next corner and adds no mesh nodes to any
        ' edge.
        ExplicitNew(id1, cb, Points.Count, nodes, Points.Count, nodes, mx_, my_, mz_, Ix, Iy, Iz, SelfMass_, rx, ry, rz, mo, mo.Elements.Walls.WallCollection(0))

    End Sub

    ''' <summary>
    ''' Copy constructor: node objects and referenced objects (body, texture, format, materials) are
    ''' shared with the source rather than duplicated, while input points are copied one by one.
    ''' Edges come fresh from NodeAssigned, so the source's mesh and user nodes are not carried
    ''' over, and SinA and CosA are taken directly from the source.
    ''' </summary>
    Public Sub New(ByVal Source As SimpleBody)
        Dim i As Integer

        model = Source.model
        SubType = Source.SubType
        Id = Source.Id
        CBody = Source.CBody
        Texture = Source.Texture
        Format = Source.Format
        nNodes = Source.nNodes
        ReDim Node(nNodes - 1)
        ReDim UserControlNode(nNodes - 1)
        For i = 0 To nNodes - 1
            Node(i) = Source.Node(i)
        Next i
        NodeAssigned(True)
        [Selected] = False
        OnEdit = False
        matBending = Source.matBending
        matSliding = Source.matSliding
        MassX = Source.MassX
        MassY = Source.MassY
        MassZ = Source.MassZ
        ImX = Source.ImX
        ImY = Source.ImY
        ImZ = Source.ImZ
        SelfMass = 0
        RestraintX = Source.RestraintX
        RestraintY = Source.RestraintY
        RestraintZ = Source.RestraintZ
        Wall = Source.Wall
        [TreeNode] = Nothing
        SinA = Source.SinA
        CosA = Source.CosA

        InputPoints = New Vector2FCollection
        For Each v As Vector2F In Source.InputPoints
            InputPoints.Add(New Vector2F(v))
        Next

        AllocNodeOffset()
    End Sub

    ''' <summary>
    ''' Central rebuild after Node or nNodes changes; callers are SetCornerNodes, SetNodes, the copy
    ''' constructor and the file reader. Order matters: the reference system first, then new edges
    ''' and PreferredZ, the wall orientation, area and centroid, node offsets and finally the
    ''' drawing slots, which depend on the counts set before them. At least three corners are needed
    ''' because the reference system and area read Node(2).
    ''' </summary>
    Public Overrides Sub NodeAssigned(ByVal NeedToUpdateReferenceSystem As Boolean)
        Dim i As Integer

        If NeedToUpdateReferenceSystem Then SetUnlockedReferenceSystem()

        ReDim Edge(nNodes - 1)
        For i = 0 To nNodes - 1
            Edge(i) = New SimpleBodyEdge(Me, i)
        Next

        ReDim PreferredZ(nNodes - 1)
        For i = 0 To nNodes - 1
            PreferredZ(i) = TDBFloor.PreferredZEnum.Higher
        Next

        ' SinA and CosA are left unchanged when there is no wall or the wall has ModelIndex 0.
        If Not Wall Is Nothing Then
            If Wall.ModelIndex <> 0 Then
                Dim A As Single = Math.Sqrt((Node(0).x - Node(1).x) ^ 2 + (Node(0).y - Node(1).y) ^ 2 + (Node(0).z - Node(1).z) ^ 2)
                Dim uX As Single = Node(1).GetLocalX(Wall) - Node(0).GetLocalX(Wall)
                Dim uY As Single = Node(1).GetLocalY(Wall) - Node(0).GetLocalY(Wall)
                SinA = uY / A
                CosA = uX / A
            End If
        End If

        CalculateArea()
        AllocNodeOffset()
        AttachedDrawings = New ElementAttachedDrawings(model, Me)
        InitPolygons()
    End Sub


    ''' <summary>
    ''' With a compound body the frame sits at Node(0) with global X and Y axes. Without one, the
    ''' first axis lies along the first edge and the second is the in-plane perpendicular, obtained
    ''' from the right-hand triad of the first two edges and then of that normal with the first
    ''' edge; this needs three corners that are not collinear.
    ''' </summary>
    Public Overrides Sub SetUnlockedReferenceSystem()
        Dim ax, ay, az As Vector3F
        If Not CBody Is Nothing Then
            ax = New Vector3F(1, 0, 0)
            ay = New Vector3F(0, 1, 0)
            az = New Vector3F(0, 0, 1)
            MainReferenceSystem = New ReferenceSystem("", model, Model.RSCollectionType.Global, 0, 0, Me.Node(0).GetAsVector3F(), ax, ay, Nothing)
        Else
            Dim r1 As New Vector3F(Node(1).GetAsVector3F, Node(0).GetAsVector3F)
            Dim r2 As New Vector3F(Node(2).GetAsVector3F, Node(1).GetAsVector3F)
            az = New Vector3F(UtilBase.RightHandTriad(r1, r2))
            ay = New Vector3F(UtilBase.RightHandTriad(az, r1))
            MainReferenceSystem = New ReferenceSystem("", model, Model.RSCollectionType.Global, 0, 0, Me.Node(0).GetAsVector3F(), r1, ay, Nothing)
        End If
        ' On walls other than model index 0 the frame is chained to the wall's own frame, so the
        ' local axes follow the wall.
        If Not Wall Is Nothing AndAlso Wall.ModelIndex > 0 Then
            MainReferenceSystem.MakeParent(Wall.MainReferenceSystem, False)
        End If
    End Sub

    Public Sub InitTextures()

    End Sub

    Public Overrides ReadOnly Property [Type]() As Integer
        Get
            Return 151
        End Get
    End Property

    ''' <summary>
    ''' Result displacement of corner i, or of the reference point when i &lt; 0. Rigid floors
    ''' delegate to the compound body using the computational node. Plate floors read x and y from
    ''' the response at ResponseCornerNodeList(i) and index + 1, with z = 0 in local axes, then
    ''' convert to global. For example, corner 0 is numbered 2 by IndicizeDeformabileResponse, so it
    ''' reads ugdl(2) and ugdl(3). Other behaviours return a zero vector.
    ''' </summary>
    Public Function CurrentNodeDisplacement(ByVal i As Integer) As Vector3F
        Select Case GetStructuralBehaviour()
            Case FloorTemplate.StructuralType.Rigid
                If i < 0 Then
                    Return CBody.CurrentNodeRigidDisplacement(Nothing)
                Else
                    Return CBody.CurrentNodeRigidDisplacement(ComputationalNode(i))
                End If
            Case FloorTemplate.StructuralType.Plate
                Dim r As CompoundBodyResponse = CBody.GetCurrentResponse
                ' No current response yet (for instance before an analysis) gives a zero
                ' displacement instead of an error.
                If r Is Nothing Then
                    Return New Vector3F(0, 0, 0)
                End If
                Dim corner_p As Vector3F
                If i < 0 Then
                    corner_p = New Vector3F(r.ugdl(0).Data(0), r.ugdl(1).Data(0), 0)
                Else
                    Dim index As Integer = ResponseCornerNodeList(i)
                    corner_p = New Vector3F(r.ugdl(index).Data(0), r.ugdl(index + 1).Data(0), 0)
                End If
                Dim X As Single, Y As Single, Z As Single
                ConvertDispToGlobal(corner_p.x, corner_p.y, corner_p.z, X, Y, Z)
                Return (New Vector3F(X, Y, Z))
            Case Else
                Return New Vector3F(0, 0, 0)
        End Select
    End Function

    ''' <summary>
    ''' Plate-only displacement addressed by position in the full computational list (each corner
    ''' followed by its edge's computational mesh nodes, the order GetComputationalNodeAll uses).
    ''' The index 2 * (i + 1) matches the numbering of IndicizeDeformabileResponse when each edge's
    ''' mesh node count equals its computational mesh node count: position 0 reads dofs 2 and 3,
    ''' position 3 reads 8 and 9.
    ''' </summary>
    Public Function CurrentNodeDisplacementAll(ByVal i As Integer) As Vector3F
        Dim r As CompoundBodyResponse
        Dim X As Single, Y As Single, Z As Single
        If GetStructuralBehaviour() <> FloorTemplate.StructuralType.Plate Then
            Return (New Vector3F(0, 0, 0))
        End If
        r = CBody.GetCurrentResponse
        If r Is Nothing Then
            Return New Vector3F(0, 0, 0)
        End If
        Dim corner_p As Vector3F
        If i < 0 Then
            corner_p = New Vector3F(r.ugdl(0).Data(0), r.ugdl(1).Data(0), 0)
        Else
            Dim index As Integer = ResposeAllNodesGdl(i)
            ' An index past the end of the response vectors is logged and answered with a zero
            ' vector, since X, Y and Z are still at their default 0 here.
            Try
                corner_p = New Vector3F(r.ugdl(index).Data(0), r.ugdl(index + 1).Data(0), 0)
            Catch ex As Exception
                Logger.Log(ex)
                Return (New Vector3F(X, Y, Z))
            End Try
        End If
        ConvertDispToGlobal(corner_p.x, corner_p.y, corner_p.z, X, Y, Z)
        Return (New Vector3F(X, Y, Z))
    End Function

    ''' <summary>
    ''' Same addressing as CurrentNodeDisplacementAll but on the force vectors fgdl; non-plate
    ''' floors give zero and out-of-range indices are not caught.
    ''' </summary>
    Public Function CurrentNodeForceAll(ByVal i As Integer) As Vector3F
        Select Case GetStructuralBehaviour()
            Case FloorTemplate.StructuralType.Plate
                Dim r As CompoundBodyResponse = CBody.GetCurrentResponse
                If r Is Nothing Then
                    Return (New Vector3F(0, 0, 0))
                End If
                Dim corner_p As Vector3F
                If i < 0 Then
                    corner_p = New Vector3F(r.fgdl(0).Data(0), r.fgdl(1).Data(0), 0)
                Else
                    Dim index As Integer = ResposeAllNodesGdl(i)
                    corner_p = New Vector3F(r.fgdl(index).Data(0), r.fgdl(index + 1).Data(0), 0)
                End If
                Dim X As Single, Y As Single, Z As Single
                ConvertDispToGlobal(corner_p.x, corner_p.y, corner_p.z, X, Y, Z)
                Return (New Vector3F(X, Y, Z))
            Case Else
                Return (New Vector3F(0, 0, 0))
        End Select
    End Function


    ''' <summary>
    ''' Node-based overload: Nothing maps to the reference-point case (i = -1), and a node that is
    ''' not a corner gives a zero vector.
    ''' </summary>
    Public Function CurrentNodeDisplacement(ByVal n As Node) As Vector3F
        If n Is Nothing Then
            Return CurrentNodeDisplacement(-1)
        End If
        Dim i As Integer = FindNode(n)
        If i > -1 Then
            Return CurrentNodeDisplacement(i)
        End If
        Return (New Vector3F(0, 0, 0))
    End Function

    ''' <summary>
    ''' Base-class entry point; only corner nodes have a result, and any other node gets zeros in
    ''' all three outputs.
    ''' </summary>
    Public Overrides Sub NodeDisplacements(ByVal node As Node, ByRef x As Single, ByRef y As Single, ByRef z As Single)
        Dim i As Integer = FindNode(node)
        If i > -1 Then
            Dim disp = CurrentNodeDisplacement(i)
            x = disp.x
            y = disp.y
            z = disp.z
        Else
            x = 0
            y = 0
            z = 0
        End If
    End Sub

    Public Function CurrentPointRigidDisplacement(ByVal p As Vector3F) As Vector3F
        Return CBody.CurrentPointRigidDisplacement(p)
    End Function

    ''' <summary>
    ''' Only rigid floors return a force here; plate forces come from CurrentNodeForceAll.
    ''' </summary>
    Public Function CurrentNodeForce(ByVal i As Integer) As Vector3F
        Select Case GetStructuralBehaviour()
            Case FloorTemplate.StructuralType.Rigid
                If i < 0 Then
                    Return CBody.CurrentNodeRigidForce(Nothing)
                Else
                    Return CBody.CurrentNodeRigidForce(ComputationalNode(i))
                End If
            Case FloorTemplate.StructuralType.Plate
                Return New Vector3F(0, 0, 0)
            Case Else
                Return New Vector3F(0, 0, 0)
        End Select
    End Function

    ''' <summary>
    ''' Fills the polygon slots prepared by InitPolygons. In the computational view vertices are
    ''' computational nodes displaced by the scaled displacement; otherwise they are the B-face
    ''' points plus the interface offsets from ComputeNodeOffset. When thickness is shown, a top
    ''' face, a bottom face shifted by the thickness along the upward normal, and side quads are
    ''' drawn; otherwise a single flat face is drawn. The slot layout chosen here must match the one
    ''' InitPolygons used under the same view options.
    ''' </summary>
    Public Overrides Sub UpdatePolygons(Optional ByVal Undeformed As Boolean = False)
        If Hide Or Not Wall.Show Then Exit Sub

        Dim nn As Integer
        Dim usePlateNodeList As Boolean = False

        ' A plate floor in the computational view draws all computational nodes, mesh nodes
        ' included, so its vertex count exceeds the corner count.
        If model.ShowComputationalModel Then
            If Not Format Is Nothing AndAlso Format.StructuralBehaviour = FloorTemplate.StructuralType.Plate Then
                nn = GetFullListComputationalNodeCount()
                usePlateNodeList = True
            Else
                nn = GetEffectiveNodesCount()
            End If
        Else
            nn = GetEffectiveNodesCount()
        End If


        Dim i As Integer = 0
        Dim j As Integer
        ' The geometric arrays use nn while the face arrays use nNodes; the thickness branch runs
        ' only outside the computational view, where nn equals nNodes.
        Dim geom_px(nn - 1) As Single
        Dim geom_py(nn - 1) As Single
        Dim geom_pz(nn - 1) As Single
        Dim disp_px(nNodes - 1) As Single
        Dim disp_py(nNodes - 1) As Single
        Dim disp_pz(nNodes - 1) As Single
        Dim extr_px(nNodes - 1) As Single
        Dim extr_py(nNodes - 1) As Single
        Dim extr_pz(nNodes - 1) As Single

        Dim tx As Single
        Dim ty As Single
        Dim tz As Single


        Dim vz As New Vector3F(0, 0, 1)
        Dim vzm As New Vector3F(0, 0, -1)

        If model.ShowComputationalModel Then
            ' Without computational nodes nothing is updated and the previous drawing stays as it
            ' was.
            If ComputationalNode Is Nothing Then Exit Sub
            For j = 0 To nn - 1
                Dim usx As Single, usy As Single, usz As Single
                Dim u As Vector3F
                ' Undeformed requests and a model with no block level draw the nodes at their
                ' undisplaced positions.
                If Undeformed Or model.BlockLevel = Model.BlockLevels.None Then
                    usx = 0
                    usy = 0
                    usz = 0
                Else
                    If usePlateNodeList Then
                        u = CurrentNodeDisplacementAll(j)
                    Else
                        u = CurrentNodeDisplacement(j)
                    End If
                    usx = u.x
                    usy = u.y
                    usz = u.z
                End If
                If usePlateNodeList Then
                    Dim pn As Node = GetComputationalNodeAll(j)
                    geom_px(j) = pn.x + model.DefScaleTotal * usx
                    geom_py(j) = pn.y + model.DefScaleTotal * usy
                    geom_pz(j) = pn.z + model.DefScaleTotal * usz
                Else
                    geom_px(j) = ComputationalNode(j).x + model.DefScaleTotal * usx
                    geom_py(j) = ComputationalNode(j).y + model.DefScaleTotal * usy
                    geom_pz(j) = ComputationalNode(j).z + model.DefScaleTotal * usz
                End If
            Next
        Else
            For j = 0 To nn - 1
                ' B-face points come from SetGeometricNodes; if they are missing the update stops
                ' before touching any polygon.
                If NodeB Is Nothing OrElse NodeB(j) Is Nothing Then
                    Exit Sub
                Else
                    geom_px(j) = NodeB(j).x + NodeOffset(j).DX
                    geom_py(j) = NodeB(j).y + NodeOffset(j).DY
                    geom_pz(j) = NodeB(j).z + NodeOffset(j).DZ
                End If
            Next
        End If


        Dim vfxy As Boolean
        If model.ViewOptions.ShowElementThickness And Not model.ViewOptions.QuickRegen And Not model.ShowComputationalModel Then
            ' The z sign of the triad over the plan outline decides the winding, which later picks
            ' which of the two faces gets its vertices in reverse order.
            If UtilBase.MaximumRightHandTriad(nNodes, geom_px, geom_py, 0.5).z > 0 Then
                vfxy = False
            Else
                vfxy = True
            End If

            Dim thickness As Single = GetThickness()
            Dim k As Integer = 2
            Dim t As Single
            ' Looks for the first vertex k from 2 up that is not collinear with the first edge, so
            ' the cross product gives a usable normal. Example: (0,0,0), (1,0,0), (1,1,0) give
            ' (0,0,1) with t = 1 at k = 2.
            Do
                UtilBase.RightHandTriad(geom_px(1) - geom_px(0), geom_py(1) - geom_py(0), geom_pz(1) - geom_pz(0),
                             geom_px(k) - geom_px(0), geom_py(k) - geom_py(0), geom_pz(k) - geom_pz(0),
                            tx, ty, tz)
                t = Math.Sqrt(tx ^ 2 + ty ^ 2 + tz ^ 2)
                If t <> 0 Then Exit Do
                k += 1
            Loop While k < nNodes
            ' If every vertex is collinear, t is set to 1 to avoid dividing by zero; tx, ty and tz
            ' are then 0, so the two faces coincide.
            If t = 0 Then
                t = 1
            End If

            ' The normal is turned upward so the extruded face is always below the drawn top face.
            If tz < 0 Then
                tx *= -1
                ty *= -1
                tz *= -1
            End If

            ' Scales the unit normal to the thickness: with t = 1 and a thickness of 20 the offset
            ' is (0,0,20), so the bottom face lies 20 lower.
            tx = tx * thickness / t
            ty = ty * thickness / t
            tz = tz * thickness / t
            ' One face keeps the node order and the other is reversed, so both faces wind the same
            ' way when seen from outside.
            If Not vfxy Then
                For j = 0 To nNodes - 1
                    disp_px(j) = geom_px(j)
                    disp_py(j) = geom_py(j)
                    disp_pz(j) = geom_pz(j)
                Next
                For j = 0 To nNodes - 1
                    extr_px(nNodes - 1 - j) = geom_px(j) - tx
                    extr_py(nNodes - 1 - j) = geom_py(j) - ty
                    extr_pz(nNodes - 1 - j) = geom_pz(j) - tz
                Next
            Else
                For j = 0 To nNodes - 1
                    disp_px(nNodes - 1 - j) = geom_px(j)
                    disp_py(nNodes - 1 - j) = geom_py(j)
                    disp_pz(nNodes - 1 - j) = geom_pz(j)
                Next
                For j = 0 To nNodes - 1
                    extr_px(j) = geom_px(j) - tx
                    extr_py(j) = geom_py(j) - ty
                    extr_pz(j) = geom_pz(j) - tz
                Next
            End If
        End If

        Dim dx1 As Single
        Dim dy1 As Single
        ' The two extents passed to the face updates are the bounding-box sizes, swapped when the
        ' first edge runs closer to y than to x.
        If Math.Abs(Node(1).x - Node(0).x) > Math.Abs(Node(1).y - Node(0).y) Then
            dx1 = MaxXNode() - MinXNode()
            dy1 = MaxYNode() - MinYNode()
        Else
            dy1 = MaxXNode() - MinXNode()
            dx1 = MaxYNode() - MinYNode()
        End If

        Dim zv As Single

        ' Outside the computational view both faces are lowered slightly by zv.
        zv = -0.1
        If Not model.ShowComputationalModel Then
            For j = 0 To nNodes - 1
                disp_pz(j) += zv
                extr_pz(j) += zv
            Next j
        End If

        If model.ViewOptions.ShowElementThickness And Not model.ViewOptions.QuickRegen And Not model.ShowComputationalModel Then
            ' A format with any behaviour other than load area gets the slab material; load areas
            ' and floors without a format get the false-floor material.
            If Not Format Is Nothing AndAlso Format.StructuralBehaviour <> FloorTemplate.StructuralType.LoadArea Then
                AttachedDrawings.Polygon(i).Update(disp_px, disp_py, disp_pz, dx1, dy1, vz, Nothing, DXiView.MaterialEnum.FeSlab, Nothing)
                AttachedDrawings.Polygon(i + 1).Update(extr_px, extr_py, extr_pz, dx1, dy1, vzm, Nothing, DXiView.MaterialEnum.FeSlab, Nothing)
            Else
                AttachedDrawings.Polygon(i).Update(disp_px, disp_py, disp_pz, dx1, dy1, vz, Nothing, DXiView.MaterialEnum.FalseFloor, Nothing)
                AttachedDrawings.Polygon(i + 1).Update(extr_px, extr_py, extr_pz, dx1, dy1, vzm, Nothing, DXiView.MaterialEnum.FalseFloor, Nothing)
            End If
            ' Side quads are built from polygon i + 2 onward between the two faces, and i then
            ' skips past the caps and one quad per corner, matching the 2 + nCorners layout of
            ' InitPolygons.
            AttachedDrawings.ConnectPolygons(i, i + 1, i + 2, ElementAttachedDrawings.ConnectionSchemeEnum.Floor, Nothing, DXiView.MaterialEnum.NotSet)
            i = i + nNodes + 2
        Else
            AttachedDrawings.Polygon(i).Update(geom_px, geom_py, geom_pz, 1, 1, vz, Nothing, DXiView.MaterialEnum.TsRectanMat, Nothing)
            i = i + 1
        End If
        ' Marks how many slots were filled so that slots beyond them are not drawn.
        AttachedDrawings.StopDrawingAtPolygon = i
        MappedDrawings.Clear()
    End Sub

    ''' <summary>
    ''' Declares the face slots that UpdatePolygons fills. In the thickness view there are two caps
    ''' of nCorners vertices and one 4-vertex quad per side: 4 corners give 6 polygons with 4
    ''' vertices each. In every other case one polygon is declared, with nn vertices, which for a
    ''' plate floor in the computational view includes the mesh nodes.
    ''' </summary>
    Public Overrides Sub InitPolygons()
        Dim nPolygon As Integer = 0
        Dim i As Integer
        Dim nCorners = GetEffectiveNodesCount()
        Dim nn As Integer
        If Not model.ShowComputationalModel Then
            nn = nCorners
        Else
            If Not Format Is Nothing Then
                If Format.StructuralBehaviour = FloorTemplate.StructuralType.Plate Then
                    nn = GetFullListComputationalNodeCount()
                Else
                    nn = GetEffectiveNodesCount()
                End If
            Else
                nn = GetEffectiveNodesCount()
            End If
        End If


        If Not model.ShowComputationalModel And model.ViewOptions.ShowElementThickness And Not model.ViewOptions.QuickRegen Then
            nPolygon = 2 + nCorners

        Else
            nPolygon = 1
        End If


        ' Dimension nPolygon gives nPolygon + 1 entries, so the last entry is never set and stays
        ' 0.
        Dim npv(nPolygon) As Integer
        If Not model.ShowComputationalModel And model.ViewOptions.ShowElementThickness And Not model.ViewOptions.QuickRegen Then
            npv(0) = nCorners
            npv(1) = nCorners
            For i = 0 To nCorners - 1
                npv(2 + i) = 4
            Next
        Else
            npv(0) = nn
        End If
        AttachedDrawings.InitFaces(nPolygon, Polygon.WhatsInSourceElementType.ElementDrawing, npv, Color.White, Color.Black)
        AttachedDrawings.InitText()
    End Sub

    ''' <summary>
    ''' Shifts the drawn outline inward where interfaces lie along an edge. For each edge it builds
    ''' the inward in-plane direction in the wall's local axes, takes the largest thickness of the
    ''' interfaces on that edge, and adds the scaled offset to both end corners, so a corner between
    ''' two such edges receives the sum of both. Afterwards each interface vertex that lies on this
    ''' element gets the node offsets blended with its point's coefficients.
    ''' </summary>
    Public Overrides Sub ComputeNodeOffset()
        ' Without a wall no offsets are computed and NodeOffset keeps its earlier values.
        If Wall Is Nothing Then Exit Sub
        Dim i As Integer
        Dim ei As Integer
        Dim j As Integer
        Dim interf As InterfaceEdge
        Dim g_thickness As Integer
        Dim p_thickness As Integer
        Dim arm As Single = model.ViewOptions.InterfaceThickness / 2
        'array totali per offset dell'elemento
        Dim nvx(nNodes - 1) As Single
        Dim nvy(nNodes - 1) As Single
        Dim tox1(nNodes - 1) As Single
        Dim toy1(nNodes - 1) As Single
        Dim toz1(nNodes - 1) As Single
        Dim ox As Single, oy As Single, oz As Single

        For i = 0 To nNodes - 1
            tox1(i) = 0
            toy1(i) = 0
            toz1(i) = 0
        Next
        For i = 0 To nNodes - 1
            Dim ii As Integer = nxt(i)
            Dim delx As Single, dely As Single, delz As Single

            ' Converts the element's local z axis to global and then to wall-local axes; its
            ' reverse, crossed with the edge direction, gives the vector that points into the
            ' wall.
            ConvertDispToGlobal(0, 0, 1, delx, dely, delz)

            Dim ddx As Single, ddy As Single, ddz As Single
            Wall.ConvertDispToLocal(delx, dely, delz, ddx, ddy, ddz)

            Dim vx As Single = Node(ii).x - Node(i).x
            Dim vy As Single = Node(ii).y - Node(i).y
            Dim vz As Single = Node(ii).z - Node(i).z
            UtilBase.Normalize(vx, vy, vz)
            Dim dvx As Single
            Dim dvy As Single
            Dim dvz As Single
            Wall.ConvertDispToLocal(vx, vy, vz, dvx, dvy, dvz)

            'piano definito dai vettori v e verticale al muro
            Dim sx As Single
            Dim sy As Single
            Dim sz As Single

            'punto trovato su Node(i) definisce il vettore verso l'interno del muro 
            UtilBase.RightHandTriad(dvx, dvy, dvz, -ddx, -ddy, -ddz, sx, sy, sz)

            g_thickness = 0
            For Each interf In Interfaces
                If interf.IsIncludedInEdge(Node(i), Node(ii)) Then
                    p_thickness = interf.Thickness
                    If p_thickness > g_thickness Then
                        g_thickness = p_thickness
                    End If
                End If
            Next

            ' Example: with InterfaceThickness 2 the arm is 1, so an edge whose thickest interface
            ' has thickness 3 moves both its corners by 3 along the inward direction; the local z
            ' component is passed as 0, so the shift stays in the wall plane.
            If g_thickness > 0 Then
                nvx(i) = sx * arm * g_thickness
                nvy(i) = sy * arm * g_thickness
                Wall.ConvertDispToGlobal(nvx(i), nvy(i), 0, ox, oy, oz)
                'sovrapposizione effetti sul nodo i
                tox1(i) = tox1(i) + ox
                toy1(i) = toy1(i) + oy
                toz1(i) = toz1(i) + oz
                'sovrapposizione effetti sul nodo ii
                tox1(ii) = tox1(ii) + ox
                toy1(ii) = toy1(ii) + oy
                toz1(ii) = toz1(ii) + oz
            End If
        Next
        For i = 0 To nNodes - 1
            NodeOffset(i).Sett(tox1(i), toy1(i), toz1(i))
        Next

        For Each interf In Interfaces
            ' Four vertices are checked on each interface, and only those whose element is this
            ' floor receive a blended offset.
            For ei = 0 To 3
                If interf.Interf.Vertex(ei).GetElement Is Me Then
                    Dim sdox As Single = 0
                    Dim sdoy As Single = 0
                    Dim sdoz As Single = 0
                    For j = 0 To nNodes - 1
                        Dim coeff As Single = interf.Interf.Vertex(ei).GetPoint.GetCoefficient(Node(j))
                        sdox = sdox + tox1(j) * coeff
                        sdoy = sdoy + toy1(j) * coeff
                        sdoz = sdoz + toz1(j) * coeff
                    Next
                    interf.Interf.SetNodeOffset(ei, sdox, sdoy, sdoz)
                End If
            Next
        Next


    End Sub

    ''' <summary>
    ''' The base command runs first; ids 209, 210 and 213 then add this element's own actions: a
    ''' notice, toggling Hide followed by a full regeneration, and selecting download elements.
    ''' </summary>
    Public Overrides Sub RunCommand(ByVal comid As Integer)
        MyBase.RunCommand(comid)

        Select Case comid
            Case 209
                ShowMsg(GetFromDictionary("SimpleBody", "SimpleBody_Msg004"))

            Case 210
                Hide = Not Hide
                model.UI.ShowSelectionInfo()
                model.RigeneraTutto(False)

            Case 213
                SelectDownloadElements()

        End Select
    End Sub

    Public Overrides Sub NodesEditedByList(ByVal lw As ListView)
    End Sub

    ''' <summary>
    ''' Duplicated nodes are checked before planarity, so a floor failing both reports 1; 0 means
    ''' both checks passed.
    ''' </summary>
    Public Overrides Function Check() As Integer
        If Not check_doublednodes() Then Return 1
        If Not check_planarity() Then Return 2
        Return 0
    End Function


    ''' <summary>
    ''' Writes the element as tag–value records inside a bracket. The reader accepts most records in
    ''' any order, but the node list comes early because edge, PreferredZ and texture records index
    ''' arrays sized by it. Edge records follow a BFILE_EDGE index record that selects the edge they
    ''' apply to.
    ''' </summary>
    Public Overrides Sub Serialize(ByVal nfile As FileStream)
        Dim i As Integer


        FileUtilities.BDataFileBracketAdd(nfile)
        If Not CBody Is Nothing Then
            ' Read back as an index into the compound-body collection of the first wall, so the
            ' written value has to match that position.
            FileUtilities.BinaryWrite(nfile, BFILE_PARENT, CBody.WallIndex)
        End If
        FileUtilities.BinaryWrite(nfile, BFILE_ID, Id)
        FileUtilities.BinaryWrite(nfile, BFILE_SUBTYPE, CInt(SubType))
        ' Nodes are saved as indices into the model's node collection and resolved the same way on
        ' load.
        FileUtilities.BinaryWrite(nfile, BFILE_NODES, nNodes, GetNodeIndexArray)
        ' Saved as one 1 or 0 per corner after the count.
        If Not UserControlNode Is Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_USERCONTROLNODE, nNodes)
            For i = 0 To nNodes - 1
                If UserControlNode(i) Then
                    BinWrite.Put(nfile, 1)
                Else
                    BinWrite.Put(nfile, 0)
                End If
            Next
        End If
        ' A and B face points are saved as x, y, z triplets after the count; the reader rejects
        ' counts below 3.
        If Not NodeA Is Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_NODESA, nNodes)
            For i = 0 To nNodes - 1
                BinWrite.Put(nfile, NodeA(i).x)
                BinWrite.Put(nfile, NodeA(i).y)
                BinWrite.Put(nfile, NodeA(i).z)
            Next
        End If
        If Not NodeB Is Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_NODESB, nNodes)
            For i = 0 To nNodes - 1
                BinWrite.Put(nfile, NodeB(i).x)
                BinWrite.Put(nfile, NodeB(i).y)
                BinWrite.Put(nfile, NodeB(i).z)
            Next
        End If
        If Not Format Is Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_FORMAT, Format.Index)
        End If
        FileUtilities.BinaryWrite(nfile, BFILE_MASSX, MassX)
        FileUtilities.BinaryWrite(nfile, BFILE_MASSY, MassY)
        FileUtilities.BinaryWrite(nfile, BFILE_MASSZ, MassZ)
        FileUtilities.BinaryWrite(nfile, BFILE_IMX, ImX)
        FileUtilities.BinaryWrite(nfile, BFILE_IMY, ImY)
        FileUtilities.BinaryWrite(nfile, BFILE_IMZ, ImZ)
        FileUtilities.BinaryWrite(nfile, BFILE_SELFMASS, SelfMass)
        FileUtilities.BinaryWrite(nfile, BFILE_RESX, RestraintX)
        FileUtilities.BinaryWrite(nfile, BFILE_RESY, RestraintY)
        FileUtilities.BinaryWrite(nfile, BFILE_RESZ, RestraintZ)
        FileUtilities.BinaryWrite(nfile, BFILE_AREA, Area)
        FileUtilities.BinaryWrite(nfile, BFILE_GCENTER, G)

        SerializeOrient(nfile)

        For i = 0 To nNodes - 1
            ' Mesh nodes are written per edge, but the reader discards them; user nodes and the
            ' trace index are restored.
            FileUtilities.BinaryWrite(nfile, BFILE_EDGE, i)
            FileUtilities.BinaryWrite(nfile, BFILE_EDGE_MESHNODES, Edge(i).MeshNodes.Count, Edge(i).MeshNodes.GetAsArray)
            FileUtilities.BinaryWrite(nfile, BFILE_EDGE_USERNODES, Edge(i).UserNodes.Count, Edge(i).UserNodes.GetAsArray)
            If Not Edge(i).IsOnWall() Is Nothing Then FileUtilities.BinaryWrite(nfile, BFILE_EDGE_ONWALL, Edge(i).IsOnWall.ModelIndex)
            If Not Edge(i).IsOnTrace Is Nothing Then FileUtilities.BinaryWrite(nfile, BFILE_EDGE_ONTRACE, Edge(i).IsOnTrace.Index)
        Next i

        ' A direction texture is written through its own tag; every other type writes its type
        ' code, and a custom type adds one quota per edge and then the two shared flags repeated
        ' once per edge.
        If Not Texture Is Nothing Then
            If Texture.Type = FloorTexture.TextureTypes.Direction Then
                FileUtilities.BinaryWrite(nfile, BFILE_TEXTUREDIR, Texture.Direction)
            Else
                FileUtilities.BinaryWrite(nfile, BFILE_TEXTURETYPE, CInt(Texture.Type))
                If Texture.Type = FloorTexture.TextureTypes.Custom Then
                    ' The 0 written right after the tag is a placeholder the reader consumes and
                    ' ignores before the per-edge values.
                    FileUtilities.BinaryWrite(nfile, BFILE_TEXTURECUSTOM_QUOTA, 0)
                    For i = 0 To nNodes - 1
                        FileUtilities.BinaryWrite(nfile, Texture.CustomEdgeQuota(i))
                    Next
                    FileUtilities.BinaryWrite(nfile, BFILE_NEWSETTING, 0)
                    For i = 0 To nNodes - 1
                        FileUtilities.BinaryWrite(nfile, Texture.ProportionalEdge)
                        FileUtilities.BinaryWrite(nfile, Texture.NewSetting)
                    Next
                End If
            End If
        End If
        ' The load is saved by name and found again on load with FindFloorLoadNamed, so a renamed
        ' or deleted load is not re-linked.
        If Not Load Is Nothing Then FileUtilities.BinaryWrite(nfile, BFILE_LOAD, Load.Name)
        FileUtilities.BinaryWrite(nfile, BFILE_USERAREA, UserArea)
        If Not UserVertices Is Nothing AndAlso UserVertices.Count > 0 Then
            FileUtilities.BinaryWrite(nfile, BFILE_USERVERTICES, UserVertices.Count)
            For i = 0 To UserVertices.Count - 1
                BinWrite.Put(nfile, UserVertices.TDBPointCollection(i).x)
                BinWrite.Put(nfile, UserVertices.TDBPointCollection(i).y)
            Next
        End If
        ' Each input point writes x, y, the data value and a 1/0 flag; the reader takes the last
        ' two, and adds the point, only when the model's current version passes its numeric check.
        If Not InputPoints Is Nothing AndAlso InputPoints.Count > 0 Then
            FileUtilities.BinaryWrite(nfile, BFILE_INPUTPOINTS, InputPoints.Count)
            For i = 0 To InputPoints.Count - 1
                BinWrite.Put(nfile, InputPoints.Vector2FCollection(i).x)
                BinWrite.Put(nfile, InputPoints.Vector2FCollection(i).y)
                BinWrite.Put(nfile, InputPoints.Vector2FCollection(i).data)
                If InputPoints.Vector2FCollection(i).IsfromfrmPLT Then
                    BinWrite.Put(nfile, 1)
                Else
                    BinWrite.Put(nfile, 0)
                End If
            Next
        End If
        FileUtilities.BinaryWrite(nfile, BFILE_USERPROJECTEDAREA, UserProjectedArea)
        If Not PreferredZ Is Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_PREFERREDZ, nNodes)
            For i = 0 To nNodes - 1
                BinWrite.Put(nfile, CInt(PreferredZ(i)))
            Next
        End If
        FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    ''' <summary>
    ''' Second pass for download data, kept separate because each entry refers to another element
    ''' that the reader resolves with PPDBGetElement. The count written is CountValid, and only
    ''' entries with an element are written, so the count matches the entries that follow.
    ''' </summary>
    Public Overrides Sub SerializePost(ByVal nfile As System.IO.FileStream)
        Dim i As Integer
        Dim j As Integer

        FileUtilities.BDataFileBracketAdd(nfile)
        For i = 0 To nNodes - 1
            FileUtilities.BinaryWrite(nfile, BFILE_EDGE, i)
            FileUtilities.BinaryWrite(nfile, BFILE_EDGE_DOWNLOADCOEFFICIENT, Edge(i).DownloadCoefficient)
            FileUtilities.BinaryWrite(nfile, BFILE_EDGE_DOWNLOADELEMENTS, Edge(i).DownloadElements.CountValid)
            If Edge(i).DownloadElements.CountValid > 0 Then
                For j = 0 To Edge(i).DownloadElements.Count - 1
                    If Not Edge(i).DownloadElements.DownloadElementCollection(j).Element Is Nothing Then
                        Edge(i).DownloadElements.DownloadElementCollection(j).Element.SaveToBFile(nfile)
                        BinWrite.Put(nfile, Edge(i).DownloadElements.DownloadElementCollection(j).Coefficient)
                    End If
                Next

            End If
        Next
        FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    ''' <summary>
    ''' Reads tagged records until the bracket-close tag and then consumes one more code. Any
    ''' unknown tag raises error 200. Several records (thickness, materials, edge mesh nodes,
    ''' on-wall, computational node start and end lists, G centre) are read only to move past their
    ''' values. SubType starts as UNDEFINED so a missing subtype record can be replaced after the
    ''' loop.
    ''' </summary>
    Public Sub inSerialize(ByVal nfile As FileStream)
        Dim code As Byte
        Dim i As Integer
        Dim j As Integer
        Dim currentvect3 As New Vector3F()
        Dim currentedge As SimpleBodyEdge

        SubType = SubTypeConstant.UNDEFINED

        FileUtilities.BFileCheckAdd(nfile)

        Do
            code = BinRead.GetCode(nfile)

            Select Case code

                Case BFILE_PARENT
                    ' The parent is looked up by index in the compound-body collection of the
                    ' first wall.
                    CBody = model.Elements.Walls.WallCollection(0).Elements.CBodies.CompoundBodyCollection(BinRead.GetInteger(nfile))

                Case BFILE_ID
                    Id = BinRead.GetInteger(nfile)

                Case BFILE_SUBTYPE
                    SubType = CType(BinRead.GetInteger(nfile), SubTypeConstant)

                Case BFILE_MASSX
                    MassX = BinRead.GetSingle(nfile)

                Case BFILE_MASSY
                    MassY = BinRead.GetSingle(nfile)

                Case BFILE_MASSZ
                    MassZ = BinRead.GetSingle(nfile)

                Case BFILE_IMX
                    ImX = BinRead.GetSingle(nfile)

                Case BFILE_IMY
                    ImY = BinRead.GetSingle(nfile)

                Case BFILE_IMZ
                    ImZ = BinRead.GetSingle(nfile)

                Case BFILE_SELFMASS
                    SelfMass = BinRead.GetSingle(nfile)

                ' This record only triggers a warning and no value is read for it.
                Case BFILE_SWMASS
                    ShowMsg(GetFromDictionary("SimpleBody", "SimpleBody_Msg005"), MsgBoxStyle.Exclamation, ElementName(False))

                Case BFILE_RESX
                    RestraintX = BinRead.GetSingle(nfile)

                Case BFILE_RESY
                    RestraintY = BinRead.GetSingle(nfile)

                Case BFILE_RESZ
                    RestraintZ = BinRead.GetSingle(nfile)

                Case BFILE_FORMAT
                    Format = model.Elements.FloorTemplates.PastableFormatCollection(BinRead.GetInteger(nfile))

                Case BFILE_THICKNESS
                    'spessore
                    BinRead.GetSingle(nfile)

                Case BFILE_MATBENDING
                    'matbending indice
                    BinRead.GetInteger(nfile)

                Case BFILE_MATSLIDING
                    'matsliding indice
                    BinRead.GetInteger(nfile)

                ' Fewer than three nodes is rejected. Setting the nodes runs NodeAssigned, which
                ' rebuilds Edge and PreferredZ, so edge, texture and PreferredZ records must come
                ' after this one in the file.
                Case BFILE_NODES
                    Dim nn As Integer = BinRead.GetInteger(nfile)
                    If nn < 3 Then Error 200
                    Dim newNodes() As Integer
                    ReDim newNodes(nn - 1)
                    ReDim Node(nn - 1)
                    BinRead.GetIntArray(nfile, nn, newNodes)
                    For i = 0 To nn - 1
                        Node(i) = model.Elements.Nodes.NodeCollection(newNodes(i))
                    Next
                    nNodes = nn
                    NodeAssigned(True)

                ' The stored ids are read, but only the array length is kept; its entries stay
                ' Nothing until SetComputationalNodes fills them.
                Case BFILE_COMPUTATIONALNODES
                    Dim newNodes() As Integer
                    Dim nn As Integer = BinRead.GetIntArrayDIM(nfile, newNodes)
                    If nn < 3 Then Error 200
                    ReDim ComputationalNode(nn - 1)

                Case BFILE_NODESA
                    Dim nn As Integer = BinRead.GetInteger(nfile)
                    If nn < 3 Then Error 200
                    ReDim NodeA(nn - 1)
                    For i = 0 To nn - 1
                        Dim nx As Single = BinRead.GetSingle(nfile)
                        Dim ny As Single = BinRead.GetSingle(nfile)
                        Dim nz As Single = BinRead.GetSingle(nfile)
                        NodeA(i) = New Vector3F(nx, ny, nz)
                    Next

                Case BFILE_NODESB
                    Dim nn As Integer = BinRead.GetInteger(nfile)
                    If nn < 3 Then Error 200
                    ReDim NodeB(nn - 1)
                    For i = 0 To nn - 1
                        Dim nx As Single = BinRead.GetSingle(nfile)
                        Dim ny As Single = BinRead.GetSingle(nfile)
                        Dim nz As Single = BinRead.GetSingle(nfile)
                        NodeB(i) = New Vector3F(nx, ny, nz)
                    Next

                ' The array is sized only if it does not exist yet; an existing array keeps its
                ' size.
                Case BFILE_USERCONTROLNODE
                    Dim nn As Integer = BinRead.GetInteger(nfile)
                    If UserControlNode Is Nothing Then
                        ReDim UserControlNode(nn - 1)
                    End If
                    For i = 0 To nn - 1
                        If Not BinRead.GetBoolean(nfile) Then
                            UserControlNode(i) = False
                        Else
                            UserControlNode(i) = True
                        End If
                    Next

                ' A leading integer and then one integer per computational node are read and
                ' dropped; this depends on the computational node record having been read earlier.
                Case BFILE_COMPUTATIONALNODES_STARTSEDGE
                    j = BinRead.GetInteger(nfile)
                    For i = 0 To ComputationalNode.Length - 1
                        j = BinRead.GetInteger(nfile)
                    Next

                Case BFILE_COMPUTATIONALNODES_ENDSEDGE
                    j = BinRead.GetInteger(nfile)
                    For i = 0 To ComputationalNode.Length - 1
                        j = BinRead.GetInteger(nfile)
                    Next

                ' Read into a local vector only; G itself is recomputed by CalculateArea during
                ' NodeAssigned.
                Case BFILE_GCENTER
                    currentvect3.Assign(BinRead.GetVector3F(nfile))


                Case BFILE_AREA
                    Area = BinRead.GetSingle(nfile)

                Case FileUtilities.BFILE_ELEMENTORIENTATION
                    j = BinRead.GetInteger(nfile)
                    inSerializeOrient(nfile)

                ' Selects the edge that the following edge records apply to; edge records that
                ' arrive before any selection have no edge to use.
                Case BFILE_EDGE
                    currentedge = Edge(BinRead.GetInteger(nfile))

                Case BFILE_EDGE_MESHNODES
                    Dim nn As Integer = BinRead.GetInteger(nfile)
                    Dim ni(nn - 1) As Integer
                    BinRead.GetIntArray(nfile, nn, ni)

                Case BFILE_EDGE_USERNODES
                    Dim nn As Integer = BinRead.GetInteger(nfile)
                    Dim nu(nn - 1) As Integer
                    BinRead.GetIntArray(nfile, nn, nu)
                    currentedge.UserNodes.SetFromArray(model, nn, nu)

                Case BFILE_EDGE_ONWALL 'obsoleto, non memorizzate perchè interne, 
                    BinRead.GetInteger(nfile)

                Case BFILE_EDGE_ONTRACE
                    currentedge.IsOnTraceIndex = BinRead.GetInteger(nfile)

                ' A type code that SetType rejects leaves the floor without a texture.
                Case BFILE_TEXTURETYPE
                    Texture = New FloorTexture(Me)
                    If Not Texture.SetType(BinRead.GetInteger(nfile)) Then Texture = Nothing

                Case BFILE_TEXTUREDIR
                    Texture = New FloorTexture(Me)
                    Texture.SetDirectionLocal(BinRead.GetVector3F(nfile))

                ' Writes into the texture created by the type record that Serialize places right
                ' before this one; the leading integer is the placeholder 0.
                Case BFILE_TEXTURECUSTOM_QUOTA
                    BinRead.GetInteger(nfile)
                    For i = 0 To nNodes - 1
                        Texture.CustomEdgeQuota(i) = BinRead.GetSingle(nfile)
                    Next

                ' The two flags are read once per edge but overwrite the same fields, so the last
                ' pair wins; the writer repeats the same pair on every edge.
                Case BFILE_NEWSETTING
                    BinRead.GetInteger(nfile)
                    For i = 0 To nNodes - 1
                        Texture.ProportionalEdge = BinRead.GetBoolean(nfile)
                        Texture.NewSetting = BinRead.GetBoolean(nfile)
                    Next

                Case BFILE_TDBFLOORLOADS
                    ShowMsg(GetFromDictionary("SimpleBody", "SimpleBody_Msg006"), MsgBoxStyle.Exclamation, "3DMacro")

                Case BFILE_LOAD
                    Dim nome As String = BinRead.GetString(nfile)
                    Load = model.Finder.FindFloorLoadNamed(nome)

                Case BFILE_USERAREA
                    UserArea = BinRead.GetSingle(nfile)

                Case BFILE_USERPROJECTEDAREA
                    UserProjectedArea = BinRead.GetSingle(nfile)

                Case BFILE_USERVERTICES
                    UserVertices = New TDBPointCollection
                    Dim nn As Integer = BinRead.GetInteger(nfile)
                    ' Fewer than three user vertices makes the record invalid; each vertex is
                    ' rebuilt with z = 0.
                    If nn < 3 Then Error 200
                    For i = 0 To nn - 1
                        Dim x As Single = BinRead.GetSingle(nfile)
                        Dim y As Single = BinRead.GetSingle(nfile)
                        UserVertices.Add(New TDBPoint(x, y, 0))
                    Next

                Case BFILE_INPUTPOINTS
                    InputPoints = New Vector2FCollection
                    Dim nn As Integer = BinRead.GetInteger(nfile)
                    If nn < 3 Then Error 200
                    For i = 0 To nn - 1
                        Dim x As Single = BinRead.GetSingle(nfile)
                        Dim y As Single = BinRead.GetSingle(nfile)

                        ' The z value and flag are present, and the point is added, only when the
                        ' latest entry of the model's version list passes this numeric check;
                        ' otherwise only x and y are consumed for each point.
                        If Not model.CurrentVersList Is Nothing AndAlso model.CurrentVersList.Count > 0 AndAlso CInt(Convert.ToInt64(CType(model.CurrentVersList(model.CurrentVersList.Count), BaseLyr.CurrentVersion).CurrentVersion.TrimEnd("s"c))) >= 15103001 Then
                            Dim z = BinRead.GetSingle(nfile)
                            InputPoints.Add(New Vector2F(x, y, z, BinRead.GetBoolean(nfile)))
                        End If
                    Next

                ' The count must equal the corner count set by the node record, otherwise error
                ' 200 is raised.
                Case BFILE_PREFERREDZ
                    Dim nn As Integer = BinRead.GetInteger(nfile)
                    If nn <> nNodes Then Error 200
                    For i = 0 To nn - 1
                        Dim p As TDBFloor.PreferredZEnum = BinRead.GetInteger(nfile)
                        PreferredZ(i) = p
                    Next

                Case BFILE_DUMMY
                    BinRead.GetBoolean(nfile)

                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    'codice exit
                    Exit Do

                Case Else
                    Error 200

            End Select


        Loop

        ' Consumes the code that follows the bracket close before returning.
        code = BinRead.GetCode(nfile)

        ' Files without a subtype get the same rule as the constructors, which requires Wall to be
        ' set before reading.
        If SubType = SubTypeConstant.UNDEFINED Then
            If Wall.ModelIndex = 0 Then
                SubType = SubTypeConstant.Diaphragm
            Else
                SubType = SubTypeConstant.Body
            End If
        End If

        If UserVertices Is Nothing Then
            UserVertices = New TDBPointCollection
            For i = 0 To nNodes - 1
                UserVertices.Add(New TDBPoint(Node(i).x, Node(i).y, 0))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Reads the download data written by SerializePost; an element that cannot be resolved still
    ''' has its coefficient consumed and is then dropped, so the stream stays aligned.
    ''' </summary>
    Public Sub inSerializePost(ByVal nfile As FileStream)
        Dim code As Byte
        Dim i As Integer
        Dim j As Integer
        Dim currentedge As SimpleBodyEdge

        FileUtilities.BFileCheckAdd(nfile)
        Do
            code = BinRead.GetCode(nfile)
            Select Case code

                Case BFILE_EDGE
                    currentedge = Edge(BinRead.GetInteger(nfile))

                Case BFILE_EDGE_DOWNLOADCOEFFICIENT
                    currentedge.DownloadCoefficient = BinRead.GetSingle(nfile)

                Case BFILE_EDGE_DOWNLOADELEMENTS
                    j = BinRead.GetInteger(nfile)
                    If j > 0 Then
                        For i = 0 To j - 1
                            Dim el As Element = BinReadModel.PPDBGetElement(nfile, model)
                            Dim coeff As Single = BinRead.GetSingle(nfile)
                            If Not el Is Nothing Then currentedge.DownloadElements.Add(New DownloadElement(el, coeff))
                        Next
                    End If

                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    'codice exit
                    Exit Do

                Case Else
                    Error 200

            End Select
        Loop
        code = BinRead.GetCode(nfile)
    End Sub

    ''' <summary>
    ''' Apart from the optional confirmation, the method only triggers a full regeneration;
    ''' cancelling returns before it.
    ''' </summary>
    Public Overrides Sub Remove(Optional ByVal Silent As Boolean = False)
        If Not Silent Then
            Dim risp As MsgBoxResult = CustomBoxMsgs("SimpleBody_erasenode", vbOKCancel + vbAbortRetryIgnore + vbQuestion, GetString("SimpleBody_erasenodetitle", Id))
            If risp = vbCancel Then Return
        End If
        model.RigeneraTutto(False)
    End Sub

    ''' <summary>
    ''' Returns a copy so that callers cannot move the stored centroid.
    ''' </summary>
    Public Overrides Function CameraViewPoint() As Vector3F
        Return (New Vector3F(G.x, G.y, G.z))
    End Function

    ''' <summary>
    ''' For a triangle, Area is the 3D area of the corners, and UserArea is the area of the user
    ''' vertices lifted onto the floor plane by ZPoint. For more corners, points aligned with both
    ''' neighbours are removed first and the plan area is taken with Area2D. Example: (0,0), (2,0),
    ''' (4,0), (4,4), (0,4) drops (2,0) and gives 16. UserProjectedArea always ends equal to Area.
    ''' </summary>
    Public Sub CalculateArea()
        Dim uvp As Int32 = nNodes
        If uvp = 3 Then
            Dim p1 As Vector3F = Node(0).GetAsVector3F
            Dim p2 As Vector3F = Node(1).GetAsVector3F
            Dim p3 As Vector3F = Node(2).GetAsVector3F
            Area = UtilBase.Area(p1, p2, p3)
            If Not UserVertices Is Nothing Then
                p1.Assign(UserVertices.TDBPointCollection(0).Point)
                p1.z = ZPoint(UserVertices.TDBPointCollection(0).Point)
                p2.Assign(UserVertices.TDBPointCollection(1).Point)
                p2.z = ZPoint(UserVertices.TDBPointCollection(1).Point)
                p3.Assign(UserVertices.TDBPointCollection(2).Point)
                p3.z = ZPoint(UserVertices.TDBPointCollection(2).Point)
                UserArea = UtilBase.Area(p1, p2, p3)
            Else
                UserArea = Area
            End If
            ' G is the centroid of p1 to p3 as they stand after the branch above, that is of the
            ' user vertices when there are any.
            G.Assign(UtilBase.GCentre(p1, p2, p3))
        Else
            Dim L As New Vector3FCollection
            For i As Int32 = 0 To nNodes - 1
                L.Add(New Vector3F(Node(i).GetAsVector3F))
            Next
            ' Walks backwards so removing a point does not shift the indices still to be visited.
            For i As Int32 = L.Count - 1 To 0 Step -1
                If UtilBase.IsAlignedWith(New Vector2F(L.Vector3FCollection(i)), New Vector2F(L.Vector3FCollection(UtilBase.next_index(i, L.Count))), New Vector2F(L.Vector3FCollection(UtilBase.prev_index(i, L.Count))), 1) = 1 Then
                    L.Remove(i)
                End If
            Next
            Dim noci As Integer = L.Count
            Dim corner_p(noci - 1) As Vector3F 'efficiency
            For i As Int32 = 0 To noci - 1
                corner_p(i) = L.Vector3FCollection(i)
            Next
            Area = UtilBase.Area2D(noci, corner_p)
            ' The user-vertex loop runs over nNodes, so UserVertices needs at least as many points
            ' as there are corners.
            If Not UserVertices Is Nothing Then
                L = New Vector3FCollection
                For i As Int32 = 0 To nNodes - 1
                    L.Add(New Vector3F(UserVertices.TDBPointCollection(i).x, UserVertices.TDBPointCollection(i).y, ZPoint(UserVertices.TDBPointCollection(i).Point)))
                Next
                For i As Int32 = L.Count - 1 To 0 Step -1
                    If UtilBase.IsAlignedWith(New Vector2F(L.Vector3FCollection(i)), New Vector2F(L.Vector3FCollection(UtilBase.next_index(i, L.Count))), New Vector2F(L.Vector3FCollection(UtilBase.prev_index(i, L.Count))), 1) = 1 Then
                        L.Remove(i)
                    End If
                Next
                noci = L.Count
                ReDim corner_p(noci - 1)
                For i As Int32 = 0 To noci - 1
                    corner_p(i) = L.Vector3FCollection(i)
                Next
                ' UserArea and G change only if at least three user vertices remain after dropping
                ' aligned ones; otherwise they keep their previous values.
                If noci > 2 Then
                    UserArea = UtilBase.Area2D(noci, corner_p)
                    G.Assign(UtilBase.GCentre2D(noci, corner_p))
                    G.z = ZPoint(G.x, G.y)
                End If
            ElseIf noci > 2 Then
                UserArea = Area
                G.Assign(UtilBase.GCentre2D(noci, corner_p))
                G.z = ZPoint(G.x, G.y)
            End If
        End If
        UserProjectedArea = Area
    End Sub

    ''' <summary>
    ''' Same area and centroid rule as CalculateArea, but on the computational nodes: triangles and
    ''' polygons that reduce to four points use the 3D helpers, larger polygons use the plan helpers
    ''' with z taken from the floor plane. Without computational nodes, ComputationalG is reset to
    ''' zero and ComputationalArea keeps its old value.
    ''' </summary>
    Public Sub CalculateComputationalArea()
        ComputationalG = New Vector3F
        If ComputationalNode Is Nothing Then Exit Sub
        Select Case nNodes
            Case 3
                Dim p1 As Vector3F = ComputationalNode(0).GetAsVector3F
                Dim p2 As Vector3F = ComputationalNode(1).GetAsVector3F
                Dim p3 As Vector3F = ComputationalNode(2).GetAsVector3F
                ComputationalArea = UtilBase.Area(p1, p2, p3)
                ComputationalG.Assign(UtilBase.GCentre(p1, p2, p3))
            Case Else
                Dim L As New Vector3FCollection
                For i As Int32 = 0 To nNodes - 1
                    L.Add(New Vector3F(ComputationalNode(i).GetAsVector3F))
                Next
                For i As Int32 = L.Count - 1 To 0 Step -1
                    If UtilBase.IsAlignedWith(New Vector2F(L.Vector3FCollection(i)), New Vector2F(L.Vector3FCollection(UtilBase.next_index(i, L.Count))), New Vector2F(L.Vector3FCollection(UtilBase.prev_index(i, L.Count))), 1) = 1 Then
                        L.Remove(i)
                    End If
                Next
                Dim noci As Integer = L.Count
                Dim corner_p(noci - 1) As Vector3F 'efficiency
                For i As Int32 = 0 To noci - 1
                    corner_p(i) = L.Vector3FCollection(i)
                Next
                If corner_p.Count = 4 Then
                    ComputationalArea = UtilBase.Area(corner_p(0), corner_p(1), corner_p(2), corner_p(3))
                    ComputationalG.Assign(UtilBase.GCentre(corner_p(0), corner_p(1), corner_p(2), corner_p(3)))
                Else
                    ComputationalArea = UtilBase.Area2D(noci, corner_p)
                    ComputationalG.Assign(UtilBase.GCentre2D(noci, corner_p))
                    ComputationalG.z = ZPoint(ComputationalG.x, ComputationalG.y)
                End If
        End Select
    End Sub


    ''' <summary>
    ''' Recomputes every time, so each call also refreshes G, UserArea and UserProjectedArea.
    ''' </summary>
    Public Overloads Function GetArea() As Single
        CalculateArea()
        Return Area
    End Function


    Public Function GetComputationalArea() As Single
        CalculateComputationalArea()
        Return ComputationalArea
    End Function


    ''' <summary>
    ''' Recomputes the computational area first so that the returned centroid is current.
    ''' </summary>
    Public Overrides Function GetComputationalGCentre() As Vector3F
        GetComputationalArea()
        Return ComputationalG
    End Function

    Public Function IsLoaded() As Boolean
        Return False
    End Function

    Public Function SubTypeString() As String
        Return SubTypeString(SubType)
    End Function

    ''' <summary>
    ''' Plate shares its value with Diaphragm, so it gets the diaphragm text; UNDEFINED and any
    ''' other value get the fallback text.
    ''' </summary>
    Public Function SubTypeString(ByVal st As SubTypeConstant) As String
        Select Case st
            Case SubTypeConstant.Body
                Return (GetFromDictionary("SimpleBody", "SimpleBody_Msg007"))
            Case SubTypeConstant.Diaphragm
                Return (GetFromDictionary("SimpleBody", "SimpleBody_Msg008"))
            Case SubTypeConstant.Floor
                Return (GetFromDictionary("SimpleBody", "SimpleBody_Msg009"))
            Case Else
                Return (GetFromDictionary("SimpleBody", "SimpleBody_Msg011"))
        End Select
    End Function

    ''' <summary>
    ''' True when every corner x lies within 0.1 of the given value; HasAllY and HasAllZ apply the
    ''' same test to y and z.
    ''' </summary>
    Function HasAllX(ByVal x As Single)
        Const tol As Single = 0.1
        Dim i As Integer
        For i = 0 To nNodes - 1
            If Not UtilBase.AreEqual(Node(i).x, x, tol) Then Return (False)
        Next
        Return (True)
    End Function

    Function HasAllY(ByVal y As Single)
        Const tol As Single = 0.1
        Dim i As Integer
        For i = 0 To nNodes - 1
            If Not UtilBase.AreEqual(Node(i).y, y, tol) Then Return (False)
        Next
        Return (True)
    End Function

    Function HasAllZ(ByVal z As Single)
        Const tol As Single = 0.1
        Dim i As Integer
        For i = 0 To nNodes - 1
            If Not UtilBase.AreEqual(Node(i).z, z, tol) Then Return (False)
        Next
        Return (True)
    End Function

    ''' <summary>
    ''' Takes Node(0) as the reference, and writes the output only when all corners match; Samey and
    ''' Samez follow the same pattern.
    ''' </summary>
    Public Function SameX(ByRef x As Single) As Boolean
        Dim givenx As Single = Node(0).x
        If HasAllX(givenx) Then
            x = givenx
            Return (True)
        End If
        Return (False)
    End Function


    Public Function Samey(ByRef y As Single) As Boolean
        Dim giveny As Single = Node(0).y
        If HasAllY(giveny) Then
            y = giveny
            Return (True)
        End If
        Return (False)
    End Function


    Public Function Samez(ByRef z As Single) As Boolean
        Dim givenz As Single = Node(0).z
        If HasAllZ(givenz) Then
            z = givenz
            Return (True)
        End If
        Return (False)
    End Function

    ''' <summary>
    ''' Projects the corner's global displacement onto w's local axes and keeps the component normal
    ''' to that surface.
    ''' </summary>
    Public Function CurrentDeformationPerpendicular(ByVal w As Surface, ByVal i As Integer) As Single
        Dim U As Vector3F = Me.CurrentNodeDisplacement(i)
        Dim Ul As New Vector3F(w.ConvertDispToLocal(U))
        Return (Ul.z)
    End Function

    ''' <summary>
    ''' The first corner seeds the running value through Everfound; with no corners the result is 0.
    ''' The minimum version below works the same way.
    ''' </summary>
    Public Function CurrentMaxDeformationPerpendicular(ByVal w As Surface) As Single
        Dim i As Integer, u As Single, Everfound As Boolean, emax As Single
        Everfound = True
        For i = 0 To nNodes - 1
            u = CurrentDeformationPerpendicular(w, i)
            If Everfound Or u > emax Then
                emax = u
                Everfound = False
            End If
        Next
        Return (emax)
    End Function

    Public Function CurrentMinDeformationPerpendicular(ByVal w As Surface) As Single
        Dim i As Integer, u As Single, Everfound As Boolean, emax As Single
        Everfound = True
        For i = 0 To nNodes - 1
            u = CurrentDeformationPerpendicular(w, i)
            If Everfound Or u < emax Then
                emax = u
                Everfound = False
            End If
        Next
        Return (emax)
    End Function

    ''' <summary>
    ''' Rebuilds the property list from scratch. Corner ids are listed inline for fewer than six
    ''' corners (ids 7, 8, 9, 10 give "7 - 8 - 9 - 10"), otherwise only the count is shown. Input
    ''' points, user vertices and restraints are listed only in development execution mode.
    ''' Coefficients are shown as percentages, so 0.25 appears as 25%.
    ''' </summary>
    Public Overrides Sub ShowProps(ByVal lst As GBox)
        lst.Clear()

        lst.Tag = Me
        lst.AddGroup(GetFromDictionary("SimpleBody", "SimpleBody_Msg012"), ElementName)
        lst.AddItem("ID", Trim(Str(Id)), False)
        If Format Is Nothing Then
            lst.AddItem(GetFromDictionary("BaseMain", "BaseMain_Formato"), GetFromDictionary("SimpleBody", "SimpleBody_Msg013"), False)
        Else
            lst.AddItem(GetFromDictionary("BaseMain", "BaseMain_Formato"), Format.Name, False)
            Select Case Format.StructuralBehaviour
                Case FloorTemplate.StructuralType.LoadArea
                    lst.AddItem(GetFromDictionary("SimpleBody", "SimpleBody_Msg014"), " ", True)
                Case FloorTemplate.StructuralType.Plate
                    lst.AddItem(GetFromDictionary("SimpleBody", "SimpleBody_Msg015"), " ", True)
                Case FloorTemplate.StructuralType.Rigid
                    lst.AddItem(GetFromDictionary("SimpleBody", "SimpleBody_Msg016"), " ", True)
            End Select
        End If
        lst.AddItem(GetFromDictionary("SimpleBody", "SimpleBody_Msg017"), GetSearchKeys, False)

        Dim i As Integer
        Dim nodeList As String = ""
        If nNodes < 6 Then
            For i = 0 To nNodes - 2
                nodeList = nodeList & Trim(Str(Node(i).Id)) & " - "
            Next
            nodeList = nodeList & Trim(Str(Node(nNodes - 1).Id))
        Else
            nodeList = Trim(Str(nNodes)) & GetFromDictionary("SimpleBody", "SimpleBody_Msg018")
        End If
        lst.AddGroup(GetFromDictionary("SimpleBody", "SimpleBody_Msg019"), nodeList)
        lst.AddItem(GetFromDictionary("SimpleBody", "SimpleBody_Msg020"), " ", False)
        For i = 0 To nNodes - 1
            lst.AddItem(Node(i).ElementName(False), Node(i).GetAsVector3F.GetString, False)
            If Not ComputationalNode Is Nothing Then
                lst.AddItem(GetFromDictionary("SimpleBody", "SimpleBody_Msg021") & Trim(Str(ComputationalNode(i).Id)), ComputationalNode(i).GetAsVector3F.GetString, True)
            End If
        Next i

        For i = 0 To nNodes - 1
            lst.AddItem(GetFromDictionary("SimpleBody", "SimpleBody_Msg022") & Trim(Str(Edge(i).Node0.Id)) & "-" & Trim(Str(Edge(i).Node1.Id)), " ", False)
            If Edge(i).MeshNodes.Count = 0 Then
                lst.AddItem(GetFromDictionary("SimpleBody", "SimpleBody_Msg023"), " ", True)
            Else
                For k As Int32 = 0 To Edge(i).MeshNodes.Count - 1
                    lst.AddItem(Edge(i).MeshNodes.NodeCollection(k).ElementName(False), Edge(i).MeshNodes.NodeCollection(k).GetAsVector3F.GetString, False)

                    If Not Edge(i).ComputationalMeshNodes Is Nothing AndAlso Edge(i).ComputationalMeshNodes.Count > k AndAlso Not Edge(i).ComputationalMeshNodes.NodeCollection(k) Is Nothing Then
                        lst.AddItem(GetFromDictionary("SimpleBody", "SimpleBody_Msg024") & Edge(i).ComputationalMeshNodes.NodeCollection(k).Id, Edge(i).ComputationalMeshNodes.NodeCollection(k).GetAsVector3F.GetString, True)
                    End If
                Next
            End If
        Next i

        If BaseMain.ExecutionMode = BaseMain.ExecutionModeType.inDev Then
            If Not InputPoints Is Nothing Then
                lst.AddItem(GetFromDictionary("SimpleBody", "SimpleBody_Msg025"), " ", False)
                For i = 0 To InputPoints.Count - 1
                    lst.AddItem(GetFromDictionary("SimpleBody", "SimpleBody_Msg026") & Trim(Str(i + 1)), InputPoints.Vector2FCollection(i).GetAsString, False)
                Next i
            End If

            If Not UserVertices Is Nothing Then
                lst.AddItem(GetFromDictionary("SimpleBody", "SimpleBody_Msg027"), " ", False)
                For i = 0 To UserVertices.Count - 1
                    lst.AddItem(GetFromDictionary("SimpleBody", "SimpleBody_Msg028") & Trim(Str(i + 1)), UserVertices.TDBPointCollection(i).GetAsString, False)
                Next i
            End If
        End If

        If BaseMain.ExecutionMode = BaseMain.ExecutionModeType.inDev Then
            lst.AddGroup(GetFromDictionary("SimpleBody", "SimpleBody_Msg029"), " ")
            lst.AddItem(GetFromDictionary("SimpleBody", "SimpleBody_Msg030"), UtilBase.FormatStd(RestraintX), False)
            lst.AddItem(GetFromDictionary("SimpleBody", "SimpleBody_Msg031"), UtilBase.FormatStd(RestraintY), False)
            lst.AddItem(GetFromDictionary("SimpleBody", "SimpleBody_Msg032"), UtilBase.FormatStd(RestraintZ), False)
        End If

        lst.AddGroup(GetFromDictionary("SimpleBody", "SimpleBody_Msg033"), " ")
        lst.AddItem(GetFromDictionary("SimpleBody", "SimpleBody_Msg034"), UtilBase.FormatUnits(GetThickness, DimensionalFiguresLibrary.dfLen, model.CurrentUnits), False)
        ' GetArea and GetComputationalArea recompute G and ComputationalG, and each centroid is
        ' formatted after its area, so the values shown are current.
        lst.AddItem(GetFromDictionary("SimpleBody", "SimpleBody_Msg035"), UtilBase.FormatUnits(GetArea, DimensionalFiguresLibrary.dfArea, model.CurrentUnits), False)
        lst.AddItem(GetFromDictionary("SimpleBody", "SimpleBody_Msg036"), UtilBase.FormatPointUnits(G, DimensionalFiguresLibrary.dfLen, model.CurrentUnits), False)
        lst.AddItem(GetFromDictionary("SimpleBody", "SimpleBody_Msg037"), UtilBase.FormatUnits(GetComputationalArea, DimensionalFiguresLibrary.dfArea, model.CurrentUnits), False)
        lst.AddItem(GetFromDictionary("SimpleBody", "SimpleBody_Msg038"), UtilBase.FormatPointUnits(ComputationalG, DimensionalFiguresLibrary.dfLen, model.CurrentUnits), False)
        AddDirectionProps(lst)
        Dim t As String
        t = GetFromDictionary("SimpleBody", "SimpleBody_Msg039")
        If Not Texture Is Nothing Then
            t = Texture.GetSimpleString
        End If
        lst.AddGroup(GetFromDictionary("SimpleBody", "SimpleBody_Msg040"), t)
        If Not Texture Is Nothing Then
            lst.AddItem(GetFromDictionary("SimpleBody", "SimpleBody_Msg041"), Texture.GetSimpleString, False)
        Else
            lst.AddItem(GetFromDictionary("SimpleBody", "SimpleBody_Msg042"), GetFromDictionary("SimpleBody", "SimpleBody_Msg043"), False)
        End If

        lst.AddItem(GetFromDictionary("SimpleBody", "SimpleBody_Msg044"), " ", False)
        For i = 0 To nNodes - 1
            lst.AddItem(GetFromDictionary("SimpleBody", "SimpleBody_Msg045") & Trim(Str(i + 1)), UtilBase.FormatStd(Edge(i).DownloadCoefficient * 100) & "%", False)
            For Each dl As DownloadElement In Edge(i).DownloadElements
                If dl.Element Is Nothing Then
                    lst.AddItem(GetFromDictionary("SimpleBody", "SimpleBody_Msg046"), UtilBase.FormatStd(dl.Coefficient * 100) & "%", True)
                Else
                    lst.AddItem(dl.Element.ElementName(False) & " - " & dl.Element.GetWallName(), UtilBase.FormatStd(dl.Coefficient * 100) & "%", True)
                End If
            Next
        Next i
        Dim fll As String
        If Load Is Nothing Then
            fll = ""
        Else
            fll = Load.Name
        End If
        lst.AddGroup(GetFromDictionary("SimpleBody", "SimpleBody_Msg047"), fll)
        If Not Load Is Nothing Then
            lst.AddItem(GetFromDictionary("SimpleBody", "SimpleBody_Msg048"), Load.Name, False)
            For Each l As FLAreaItem In Load.Items
                If l.Type Is Nothing Then
                    lst.AddItem(l.Name, l.Value, True)
                Else
                    If l.Type.Spec = LoadItemType.ItemSpecEnum.Own Then
                        lst.AddItem(GetFromDictionary("SimpleBody", "SimpleBody_Msg049"), "ERRORE", True)
                    Else
                        lst.AddItem(l.Name, l.Value, True)
                    End If
                End If
            Next
        Else
            lst.AddItem(GetFromDictionary("SimpleBody", "SimpleBody_Msg050"), GetFromDictionary("SimpleBody", "SimpleBody_Msg051"), False)
        End If
        lst.EditingCompleted()

    End Sub


    ''' <summary>
    ''' Selects every download element with a positive coefficient on an edge whose own coefficient
    ''' is positive, and labels it with the product of the two. A warning follows when the products
    ''' sum to less than 0.95: two edges at 0.5, each with one element at 0.9, total 0.9 and trigger
    ''' it.
    ''' </summary>
    Public Sub SelectDownloadElements()
        Dim coefftot As Single = 0
        For i = 0 To nNodes - 1
            If Edge(i).DownloadCoefficient > 0 Then
                For Each dl As DownloadElement In Edge(i).DownloadElements
                    If Not dl.Element Is Nothing Then
                        If dl.Coefficient > 0 Then
                            model.Selector.SelectElement(dl.Element, ModelSelector.SelectionModeType.AddToSelection)
                            coefftot += Edge(i).DownloadCoefficient * dl.Coefficient
                            model.AddLabelID(dl.Element, My.Resources.sm_load_white, GetFromDictionary("SimpleBody", "SimpleBody_Msg052") & UtilBase.FormatStd(Edge(i).DownloadCoefficient * dl.Coefficient * 100, 4, False) & " % ", Edge(i).DownloadCoefficient * dl.Coefficient)
                        End If
                    End If
                Next
            End If
        Next i
        If coefftot < 0.95 Then
            CustomBoxMsgs("SimpleBody_invalidorditura", MsgBoxStyle.Exclamation, "3DMacro")
        End If
        model.Refresh()
    End Sub

    ''' <summary>
    ''' Returns the ids as a comma-separated list such as "12,15,18" and writes the count to ct; an
    ''' empty collection gives an empty string and ct = 0.
    ''' </summary>
    Public Function AllComputationalNodesId(ByRef ct As Integer) As String
        Dim nc As NodeCollection = AllComputationalNodes()
        ct = nc.Count
        If nc.Count = 0 Then
            Return ""
        End If
        Dim g As String = Trim(Str(nc.NodeCollection(0).Id))
        For i = 1 To nc.Count - 1
            g &= "," & Trim(Str(nc.NodeCollection(i).Id))
        Next
        Return g
    End Function

    ''' <summary>
    ''' Lists the computational corner ids; the array must exist and have at least one entry.
    ''' </summary>
    Public Function CornerNodesId() As String
        Dim g As String = Trim(Str(ComputationalNode(0).Id))
        For i = 1 To ComputationalNode.GetUpperBound(0)
            g &= "," & Trim(Str(ComputationalNode(i).Id))
        Next
        Return g
    End Function

    ''' <summary>
    ''' Corners and each edge's computational mesh nodes in edge order, each node once even when it
    ''' appears on two edges.
    ''' </summary>
    Public Function AllComputationalNodes() As NodeCollection
        Dim nc As New NodeCollection()
        Dim i As Integer
        Dim k As Integer
        For i = 0 To nNodes - 1
            nc.AddIfNotPresent(ComputationalNode(i))
            If Not Edge(i).ComputationalMeshNodes Is Nothing Then
                For k = 0 To Edge(i).ComputationalMeshNodes.Count - 1
                    nc.AddIfNotPresent(Edge(i).ComputationalMeshNodes.NodeCollection(k))
                Next
            End If
        Next
        Return (nc)
    End Function


    Public Sub SetFloorLoad(ByVal fload As FLArea)
        Load = fload
    End Sub


    ''' <summary>
    ''' Converts the stored texture description into a new FloorTexture owned by this floor; Nothing
    ''' or type None removes the texture. A direction is taken as global with z = 0, and a custom
    ''' type copies one quota per edge along with the two shared flags.
    ''' </summary>
    Public Sub SetFloorTexture(ByVal tx As TDBFloorTexture)
        If tx Is Nothing Then
            Texture = Nothing
            Exit Sub
        End If
        If tx.Type = FloorTexture.TextureTypes.None Then
            Texture = Nothing
            Exit Sub
        End If

        Texture = New FloorTexture(Me)

        Select Case tx.Type
            Case FloorTexture.TextureTypes.Single02
                Texture.SetSingle02()
            Case FloorTexture.TextureTypes.Single13
                Texture.SetSingle13()
            Case FloorTexture.TextureTypes.Uniform02
                Texture.SetUniform02()
            Case FloorTexture.TextureTypes.Uniform13
                Texture.SetUniform13()
            Case FloorTexture.TextureTypes.Direction
                Texture.SetDirectionGlobal(New Vector3F(tx.Direction.Point, 0))
            Case FloorTexture.TextureTypes.Custom
                Texture.SetCustom()
                For i = 0 To nNodes - 1
                    Texture.SetCustomEdge(i, tx.EdgeQuota(i), tx.ProportionalEdge, tx.NewSetting)
                Next
        End Select

    End Sub


    ''' <summary>
    ''' Quadrilaterals only. Applies Brahmagupta's formula to the strip between edge i and the line
    ''' joining the midpoints of its neighbouring edges, with sides edge i, half of each neighbour
    ''' and that midline. For a 4 by 2 rectangle with i on a long side: 4, 1, 1 and 4, semiperimeter
    ''' 5, area sqrt(1 * 4 * 4 * 1) = 4.
    ''' </summary>
    Public Function EdgeSingleArea(ByVal i As Integer) As Single
        If nNodes <> 4 Then Error 200
        Dim s0 As Single = Edge(i).Len
        Dim s1 As Single = 0.5 * Edge(nxt(i)).Len
        Dim s2 As Single = 0.5 * Edge(prv(i)).Len
        Dim s3 As Single = UtilBase.DistanceBetween(Edge(nxt(i)).MidPoint, Edge(prv(i)).MidPoint)
        Dim pp As Single = 0.5 * (s0 + s1 + s2 + s3)
        Return (Math.Sqrt((pp - s0) * (pp - s1) * (pp - s2) * (pp - s3)))
    End Function

    ''' <summary>
    ''' Heron's formula on the triangle formed by edge i and the centroid G. For the 4 by 2
    ''' rectangle: sides 4, 2.236, 2.236, semiperimeter 4.236, area 2. G has to be current, so
    ''' CalculateArea must have run.
    ''' </summary>
    Public Function EdgeDoubleArea(ByVal i As Integer) As Single
        If nNodes <> 4 Then Error 200
        Dim s0 As Single = Edge(i).Len
        Dim s1 As Single = UtilBase.DistanceBetween(Node(i).GetAsVector3F, G)
        Dim s2 As Single = UtilBase.DistanceBetween(Node(nxt(i)).GetAsVector3F, G)
        Dim pp As Single = 0.5 * (s0 + s1 + s2)
        Return (Math.Sqrt(pp * (pp - s0) * (pp - s1) * (pp - s2)))
    End Function

    ''' <summary>
    ''' Smallest distance from G to an edge midpoint; for the 4 by 2 rectangle centred on G it is 1.
    ''' </summary>
    Public Function MinimumRadius() As Single
        Dim i As Integer
        Dim i1 As Integer
        Dim m As Single = 0
        Dim r As Single
        Dim found As Boolean = True
        Dim mp As New Vector3F()
        For i = 0 To nNodes - 1
            If i = nNodes - 1 Then
                i1 = 0
            Else
                i1 = i + 1
            End If
            mp.Mean(Node(i).GetAsVector3F, Node(i1).GetAsVector3F)
            r = UtilBase.DistanceBetween(G, mp)
            If found Or r < m Then
                m = r
                found = False
            End If
        Next
        Return (m)
    End Function

    ''' <summary>
    ''' Largest distance from G to a corner; for the 4 by 2 rectangle it is sqrt(5), about 2.236.
    ''' SetGeometricNodes uses it as its distance limit.
    ''' </summary>
    Public Function MaximumRadius() As Single
        Dim i As Integer
        Dim i1 As Integer
        Dim m As Single = 0
        Dim r As Single
        Dim found As Boolean = True
        For i = 0 To nNodes - 1
            If i = nNodes - 1 Then
                i1 = 0
            Else
                i1 = i + 1
            End If
            r = UtilBase.DistanceBetween(G, Node(i).GetAsVector3F)
            If found Or r > m Then
                m = r
                found = False
            End If
        Next
        Return (m)
    End Function

    ''' <summary>
    ''' Position of this floor in its compound body's list, or -1 if absent; requires CBody to be
    ''' set.
    ''' </summary>
    Public Function Index() As Integer
        For i As Int32 = 0 To CBody.Elements.Count - 1
            If CBody.Elements.SimpleBodyCollection(i) Is Me Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Replaces every reference to OldNode among corners, edge ends, mesh nodes and user nodes.
    ''' Then removes mesh and user nodes that now equal an edge end, as when a mesh node is merged
    ''' into a corner. A copy of the start node is accepted only at either end of the mesh list, and
    ''' of the end node only at the end of the user list; other positions raise error 200 (or a
    ''' notice for the end node among mesh nodes). Area, G and the reference system are not
    ''' recomputed here.
    ''' </summary>
    Public Overridable Shadows Sub SubstituteNode(ByVal OldNode As Node, ByVal NewNode As Node)
        Dim i As Integer
        Dim k As Integer
        For i = 0 To nNodes - 1
            If Node(i) Is OldNode Then
                Node(i) = NewNode
            End If
        Next
        For i = 0 To nNodes - 1
            If Edge(i).Node0 Is OldNode Then
                Edge(i).Node0 = NewNode
            End If
            If Edge(i).Node1 Is OldNode Then
                Edge(i).Node1 = NewNode
            End If

            For k = 0 To Edge(i).MeshNodes.Count - 1
                If Edge(i).MeshNodes.NodeCollection(k) Is OldNode Then
                    Edge(i).MeshNodes.NodeCollection(k) = NewNode
                End If
            Next k
            For k = 0 To Edge(i).UserNodes.Count - 1
                If Edge(i).UserNodes.NodeCollection(k) Is OldNode Then
                    Edge(i).UserNodes.NodeCollection(k) = NewNode
                End If
            Next k
        Next i
        For i = 0 To nNodes - 1

            ' Backward loops keep the removals from shifting indices that are still to be checked.
            For k = Edge(i).MeshNodes.Count - 1 To 0 Step -1
                If Edge(i).MeshNodes.NodeCollection(k) Is Edge(i).Node0 Then
                    If k <> 0 And k <> (Edge(i).MeshNodes.Count - 1) Then
                        Error 200
                    Else
                        Edge(i).MeshNodes.Remove(k)
                    End If
                ElseIf Edge(i).MeshNodes.NodeCollection(k) Is Edge(i).Node1 Then
                    If k <> 0 And k <> (Edge(i).MeshNodes.Count - 1) Then
                        ShowMsg(GetFromDictionary("SimpleBody", "SimpleBody_Msg053"))
                    End If
                    Edge(i).MeshNodes.Remove(k)
                End If
            Next k
            For k = Edge(i).UserNodes.Count - 1 To 0 Step -1
                If Edge(i).UserNodes.NodeCollection(k) Is Edge(i).Node0 Then
                    If k <> (Edge(i).UserNodes.Count - 1) Then Error 200
                    Edge(i).UserNodes.Remove(k)
                ElseIf Edge(i).UserNodes.NodeCollection(k) Is Edge(i).Node1 Then
                    If k <> 0 Then Error 200
                    Edge(i).UserNodes.Remove(k)
                End If
            Next k

        Next i
    End Sub

    ''' <summary>
    ''' Copies the corners, registers this floor with each node as a floor corner and rebuilds
    ''' everything through NodeAssigned; the new edges start without mesh nodes.
    ''' </summary>
    Public Sub SetCornerNodes(ByVal n As Integer, ByVal CNodes() As Node)
        Dim i As Integer

        nNodes = n
        ReDim Node(nNodes - 1)
        For i = 0 To nNodes - 1
            Node(i) = CNodes(i)
        Next i

        For i = 0 To nNodes - 1
            Node(i).AddEvoNodeFloorCorner(Me)
        Next

        NodeAssigned(True)
    End Sub
    ''' <summary>
    ''' Splits the ordered full node list onto the edges: each node is added to the current edge
    ''' until the next corner is met, and after the last corner the rest go to the closing edge.
    ''' Example: corners A, B, C and list A, m1, B, C, m2 give m1 to edge 0, none to edge 1 and m2
    ''' to edge 2. A list that does not start at Node(0) triggers a message, and the walk continues
    ''' anyway.
    ''' </summary>
    Public Sub SetMeshNodes(ByVal n As Integer, ByVal AllNodes() As Node)
        Dim i As Integer
        Dim j As Integer = 0

        If Not AllNodes(0) Is Node(j) Then CustomBoxMsgs("SimpleBody_err1", MsgBoxStyle.Exclamation, "3DMacro", ElementIdString)
        For i = 1 To n - 1
            If j < (nNodes - 1) Then
                If Not AllNodes(i) Is Node(j + 1) Then
                    Edge(j).AddNode(AllNodes(i))
                Else
                    j = j + 1
                End If
            Else
                Edge(j).AddNode(AllNodes(i))
            End If
        Next
    End Sub


    ''' <summary>
    ''' Finds the corners in the ordered full list, sets them, and gives each edge the nodes lying
    ''' between its two corner positions, wrapping past the end for the closing edge. Example: n = 6
    ''' with corners at 0, 2 and 4 gives node 1 to edge 0, node 3 to edge 1 and node 5 to edge 2.
    ''' </summary>
    Public Sub SetNodes(ByVal n As Integer, ByVal AllNodes() As Node)
        Dim i As Integer
        Dim oc(n - 1) As Integer

        UtilModel.FindCornerNodes(New NodeCollection(n, AllNodes), nNodes, oc, Nothing)
        ReDim Node(nNodes - 1)
        For i = 0 To nNodes - 1
            Node(i) = AllNodes(oc(i))
        Next i
        NodeAssigned(True)
        Dim j As Integer
        Dim ii As Integer
        For i = 0 To nNodes - 1
            If i < (nNodes - 1) Then
                j = i + 1
            Else
                j = 0
            End If
            ' Edges are filled after NodeAssigned because it replaces the edge objects.
            With Edge(i)
                If oc(j) > oc(i) Then
                    For ii = oc(i) + 1 To oc(j) - 1
                        .AddNode(AllNodes(ii))
                    Next
                Else
                    For ii = oc(i) + 1 To n - 1
                        .AddNode(AllNodes(ii))
                    Next ii
                    For ii = 0 To oc(j) - 1
                        .AddNode(AllNodes(ii))
                    Next ii
                End If
            End With
        Next i
        ReDim Preserve Texture.CustomEdgeQuota(n - 1)
    End Sub

    ''' <summary>
    ''' Equivalent thickness of the format's section when a format is assigned.
    ''' </summary>
    Public Function GetThickness() As Single
        If Format Is Nothing Then
            Return 20 'serve per definire DXFILOOR
        Else
            Return Format.Section.s_eq
        End If
    End Function

    ''' <summary>
    ''' With a load assigned, the load computes the value for condition index cidx. Without one,
    ''' only a gravity condition gets a value, the floor's own weight, and every other condition
    ''' gives 0.
    ''' </summary>
    Public Function ConditionAreaLoad(ByVal cidx As Integer, ByVal CombType As LoadCombination.CombinationTypeEnum, ByVal MainCondition As LoadCondition, ByVal Favourable As Boolean, Optional ByVal UsePsi As Boolean = True) As Single
        Dim valload As Single

        If Not Load Is Nothing Then
            valload = Load.GetCondition(Me, cidx, CombType, MainCondition, Favourable, UsePsi)
        Else
            If model.Elements.LoadConditions.LoadConditionCollection(cidx).ConditionType = LoadCondition.TypeCodeEnum.Gravity Then
                valload = GetOwnWeight()
            Else
                valload = 0
            End If
        End If
        Return valload
    End Function

    ''' <summary>
    ''' Returns the edge whose EdgeCosAlpha has the largest magnitude with dir, or -1 when every
    ''' edge gives a magnitude below 1e-6. Error 200 is raised when no magnitude exceeds 0.
    ''' </summary>
    Public Function FindSimilarEdge(ByVal dir As Vector3F) As Integer
        Dim i As Integer
        Dim d As Single
        Dim m As Single = 0
        Dim imax As Integer = -2
        Dim nEdgeParallel As Integer = 0

        For i = 0 To nNodes - 1
            d = Math.Abs(EdgeCosAlpha(i, dir))
            If d < 0.000001 Then
                nEdgeParallel = nEdgeParallel + 1
            End If

            If d > m Then
                m = d
                imax = i
            End If
        Next
        If imax = -2 Then Error 200
        If nEdgeParallel = nNodes Then
            Return -1
        Else
            Return imax
        End If
    End Function

    ''' <summary>
    ''' Scalar product of the edge from corner i to the next (the last corner wraps to Node(0)) with
    ''' dir; nothing is normalised here, so the value is a cosine only when both vectors have unit
    ''' length.
    ''' </summary>
    Public Function EdgeCosAlpha(ByVal i As Integer, ByVal dir As Vector3F) As Single
        Dim n As Node = Node(i)
        Dim nx As Node
        If i + 1 < nNodes Then
            nx = Node(i + 1)
        Else
            nx = Node(0)
        End If
        Dim v As New Vector3F(nx.GetAsVector3F, n.GetAsVector3F)
        Return v.ScalarProduct(dir)
    End Function

    ''' <summary>
    ''' Own weight comes from the floor's format, else the model's default template, else 0.
    ''' </summary>
    Public Function GetOwnWeight() As Single
        If Not Format Is Nothing Then
            Return Format.GetOwnWeight()
        ElseIf Not model.Elements.DefaultFloorTemplate Is Nothing Then
            Return model.Elements.DefaultFloorTemplate.GetOwnWeight()
        End If
        Return 0
    End Function

    Public Overrides Sub SetGeometricNodes(ByVal norm As Vector3F)
        'ridefinita perchè pur essendo boundary element i2d possono essere usati geometricnodes
        Dim i As Integer
        ' Each B-face point comes from set_b_face. A corner with no result falls back to a copy of
        ' its node position, and NodeA is then set to a copy of NodeB. NaN x values are logged,
        ' and the last loop fills any entry still missing with the node position.
        ReDim NodeA(nNodes - 1)
        ReDim NodeB(nNodes - 1)
        For i = 0 To nNodes - 1
            NodeB(i) = set_b_face(i)
        Next
        Dim m As Single = MaximumRadius()
        Dim begin As Boolean = False, p As Integer = nNodes - 1, nx As Integer

        For i = 0 To nNodes - 1
            If i < (nNodes - 1) Then
                nx = i + 1
            Else
                nx = 0
            End If

            If NodeB(i) Is Nothing Then
                If begin Then
                    If Not (NodeB(p) Is Nothing) And Not (NodeB(nx) Is Nothing) Then
                        Dim v1 As New Vector3F(Node(i).GetAsVector3F, Node(p).GetAsVector3F)
                        Dim v2 As New Vector3F(Node(i).GetAsVector3F, Node(nx).GetAsVector3F)
                        Dim inte As Vector2F = UtilBase.VectorIntersection(NodeB(p).GetAsVector2F, NodeB(nx).GetAsVector2F, v1.GetAsVector2F, v2.GetAsVector2F)
                        If Not inte Is Nothing Then
                            If Math.Abs(inte.x - Node(i).x) < m And Math.Abs(inte.y - Node(i).y) < m Then
                                NodeB(i) = New Vector3F(inte, Node(p).z)
                            Else
                                NodeB(i) = New Vector3F(inte, Node(nx).z)
                            End If
                        End If
                    End If
                Else
                    NodeB(i) = UtilModel.NewVector(Node(i))
                End If
            End If
            p = i
            NodeA(i) = New Vector3F(NodeB(i))
            If Single.IsNaN(NodeA(i).x) Then
                Logger.Log("NodeA(" & i.ToString() & ").x is NaN", CType(2, DebugLevel), True)
            End If
            If Single.IsNaN(NodeB(i).x) Then
                Logger.Log("NodeB(" & i.ToString() & ").x is NaN", CType(2, DebugLevel), True)
            End If
        Next
        For i = 0 To nNodes - 1
            If NodeA(i) Is Nothing Then
                NodeA(i) = New Vector3F(Node(i).GetAsVector3F)
            End If
            If NodeB(i) Is Nothing Then
                NodeB(i) = New Vector3F(Node(i).GetAsVector3F)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Heron area, in plan, of the triangle made by the two neighbours of corner i and the given
    ''' point; closer_point compares two points with it.
    ''' </summary>
    Private Function triangle_area(ByVal i As Integer, ByVal point As Vector3F) As Single
        Dim in0 As Integer, in1 As Integer
        If i < nNodes - 1 Then
            in0 = i + 1
        Else
            in0 = 0
        End If
        If i > 0 Then
            in1 = i - 1
        Else
            in1 = nNodes - 1
        End If
        Dim p1 As Single = UtilBase.DistanceBetween2D(Node(in0).GetAsVector3F, Node(in1).GetAsVector3F)
        Dim p2 As Single = UtilBase.DistanceBetween2D(Node(in0).GetAsVector3F, point)
        Dim p3 As Single = UtilBase.DistanceBetween2D(point, Node(in1).GetAsVector3F)
        Dim hp As Single = 0.5 * (p1 + p2 + p3)
        Return (Math.Sqrt(hp * (hp - p1) * (hp - p2) * (hp - p3)))
    End Function

    ''' <summary>
    ''' Tests against the frame's section edge on the chosen face.
    ''' </summary>
    Private Function face_crossing(ByVal f As Frame, ByVal face As Frame.ElementFace, ByVal Point As Vector2F, ByVal MyNodeIndex As Integer) As Boolean
        If face = Frame.ElementFace.Zmax Then
            Return face_crossing(f.SectionPointZmax(0), f.SectionPointZmax(1), Point, MyNodeIndex)
        Else
            Return face_crossing(f.SectionPointZmin(0), f.SectionPointZmin(1), Point, MyNodeIndex)
        End If
    End Function

    ''' <summary>
    ''' Tests against the longer of the face's first two plan edges.
    ''' </summary>
    Private Function face_crossing(ByVal p As Panel, ByVal face As Panel.ElementFace, ByVal Point As Vector2F, ByVal MyNodeIndex As Integer) As Boolean
        If face = Panel.ElementFace.FaceA Then
            Dim v1 As New Vector3F(p.NodeA(0), p.NodeA(1))
            v1.z = 0
            Dim v2 As New Vector3F(p.NodeA(1), p.NodeA(2))
            v2.z = 0
            If v1.Abs > v2.Abs Then
                Return face_crossing(p.NodeA(0), p.NodeA(1), Point, MyNodeIndex)
            Else
                Return face_crossing(p.NodeA(1), p.NodeA(2), Point, MyNodeIndex)
            End If
        Else
            Dim v1 As New Vector3F(p.NodeB(0), p.NodeB(1))
            v1.z = 0
            Dim v2 As New Vector3F(p.NodeB(1), p.NodeB(2))
            v2.z = 0
            If v1.Abs > v2.Abs Then
                Return face_crossing(p.NodeB(0), p.NodeB(1), Point, MyNodeIndex)
            Else
                Return face_crossing(p.NodeB(1), p.NodeB(2), Point, MyNodeIndex)
            End If
        End If
    End Function

    ''' <summary>
    ''' True when the segment from G to Point meets the line through the two align points, with the
    ''' intersection reported as Ok or Coaxial, at a spot not within 1 of Point itself. set_b_face
    ''' discards such points because a member face lies between the centroid and them.
    ''' </summary>
    Private Function face_crossing(ByVal AlignPoint1 As Vector3F, ByVal AlignPoint2 As Vector3F, ByVal Point As Vector2F, ByVal MyNodeIndex As Integer) As Boolean
        Dim nx As Integer
        If MyNodeIndex < nNodes - 1 Then
            nx = MyNodeIndex + 1
        Else
            nx = 0
        End If

        Dim intcase As UtilBase.IntersectionCaseEnum
        'faccio uscire la sfida da G verso NB(ni)
        Dim gi = UtilBase.IntersectionCase(G.GetAsVector2F, Point, AlignPoint1.GetAsVector2F, AlignPoint2.GetAsVector2F, intcase)
        If Not gi Is Nothing AndAlso (intcase = UtilBase.IntersectionCaseEnum.Coaxial Or intcase = UtilBase.IntersectionCaseEnum.Ok) AndAlso Not gi.IsCoincidentWith(Point, 1) Then
            Return True
        Else
            Return False
        End If

    End Function

    Private Function closer_point(ByVal i As Integer, ByVal point1 As Vector3F, ByVal point2 As Vector3F) As Boolean
        Dim a1 As Single = triangle_area(i, point1)
        Dim a2 As Single = triangle_area(i, point2)
        If a1 < a2 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Finds the inner-face point of the members supporting corner i. A column on the first wall
    ''' that meets the corner wins outright. Otherwise frames, or panels when a wall has no matching
    ''' frames, on other walls at the corner's elevation and aligned with one of its edges supply
    ''' face points. Points with a member face between them and G are discarded. If none survive,
    ''' pairwise face intersections between members on different walls are tried. The result is the
    ''' surviving point nearest the corner in plan, at the corner's z, or Nothing.
    ''' </summary>
    Public Function set_b_face(ByVal i As Integer) As Vector3F
        'applicabile solo a muri planari
        Dim oe As New PanelCollection
        Dim oev As New FrameCollection
        Dim oi As Integer
        Dim oj As Integer
        Dim points As New Vector2FCollection

        Dim onlypointscharacter As New Vector2FCollection
        Dim oc(1000) As Integer
        Dim noc As Integer = 0
        Dim elevation As Single = Node(i).z
        Dim levtol As Single = 0.1
        Dim in0 As Integer, in1 As Integer
        If i < nNodes - 1 Then
            in0 = i + 1
        Else
            in0 = 0
        End If
        If i > 0 Then
            in1 = i - 1
        Else
            in1 = nNodes - 1
        End If

        Dim pt As Vector3F

        ' The redraw suspension is saved and turned off briefly around each polygon update, so
        ' section points are recalculated, and then restored.
        Dim wu As Boolean = model.SuspendRedraw
        For Each f As Frame In model.Elements.Walls.WallCollection(0).Elements.Frames
            If f.Column Then
                ' A column qualifies when either end lies within levtol of the corner's elevation
                ' and one of its end nodes is the corner itself.
                If (Math.Abs(f.Node(0).z - elevation) <= levtol) Or (Math.Abs(f.Node(1).z - elevation) <= levtol) Then
                    For oi = 0 To 1
                        If f.Node(oi) Is Node(i) Then
                            oev.Add(f)
                            model.SuspendRedraw = False
                            f.InitPolygons()
                            f.UpdatePolygons()
                            model.SuspendRedraw = wu
                            pt = New Vector3F(f.SectionPointZmin(oi))
                            pt.z = Node(0).z
                            points.Add(New Vector2F(pt))
                            pt = New Vector3F(f.SectionPointZmax(oi))
                            pt.z = Node(0).z
                            points.Add(New Vector2F(pt))
                            oc(noc) = oi
                            noc += 1
                        End If
                    Next
                End If
            End If
        Next


        If oev.Count <= 0 Then
            For Each w As Surface In model.Elements.Walls
                If w.ModelIndex > 0 Then
                    For Each f As Frame In w.Elements.Frames
                        ' Frames on other walls must have both ends at the floor level and run
                        ' along one of the corner's two edges, within a 0.01 tolerance.
                        If (Math.Abs(f.Node(0).z - elevation) <= levtol) And (Math.Abs(f.Node(1).z - elevation) <= levtol) Then
                            For oi = 0 To 1
                                If f.Node(oi) Is Node(i) Then
                                    If f.PlaneFrom(oi).HasSameVerse(EdgeFrom(i), 0.01F) Or f.PlaneFrom(oi).HasSameVerse(EdgeTo(i), 0.01F) Then
                                        oev.Add(f)
                                        model.SuspendRedraw = False
                                        f.UpdatePolygons()
                                        model.SuspendRedraw = wu
                                        pt = New Vector3F(f.SectionPointZmin(oi))
                                        pt.z = Node(0).z
                                        points.Add(New Vector2F(pt))
                                        pt = New Vector3F(f.SectionPointZmax(oi))
                                        pt.z = Node(0).z
                                        points.Add(New Vector2F(pt))
                                        oc(noc) = oi
                                        noc += 1
                                    End If
                                End If
                            Next
                        End If
                    Next
                    ' Panels are examined only when this wall has not yielded any frame, and each
                    ' panel contributes at most one node, its first match.
                    If oev.Count <= 0 Then
                        For Each p As Panel In w.Elements.Panels
                            For oj = 0 To 3
                                If p.Node(oj) Is Node(i) Then
                                    If p.PlaneFrom(oj).HasSameVerse(EdgeFrom(i), 0.01F) Or p.PlaneFrom(oj).HasSameVerse(EdgeTo(i), 0.01F) Then
                                        oe.Add(p)
                                        onlypointscharacter.Add(p.NodeA(oj).GetAsVector2F)
                                        onlypointscharacter.Add(p.NodeB(oj).GetAsVector2F)
                                        oc(noc) = oj
                                        noc += 1
                                        Exit For
                                    End If
                                End If
                            Next
                        Next
                    End If
                End If
            Next
            ' Once frames are found, the panels gathered on earlier walls are dropped, so frame
            ' points take precedence.
            If oev.Count > 0 Then oe.Clear()
            Dim crossingpoints As New Vector2FCollection
            ' A point survives only when no face of any collected frame lies between it and G; the
            ' label skips the add for points that are blocked.
            For Each p As Vector2F In points
                For Each f As Frame In oev
                    If face_crossing(f, Frame.ElementFace.Zmin, p, i) Then
                        GoTo skip1
                    End If
                    If face_crossing(f, Frame.ElementFace.Zmax, p, i) Then
                        GoTo skip1
                    End If
                Next
                crossingpoints.Add(p)
' Jump target that skips adding a blocked frame point.
skip1:
            Next
            For Each p As Vector2F In onlypointscharacter
                For Each pa As Panel In oe
                    If face_crossing(pa, Panel.ElementFace.FaceA, p, i) Then
                        GoTo skip2
                    End If
                    If face_crossing(pa, Panel.ElementFace.FaceB, p, i) Then
                        GoTo skip2
                    End If
                Next
                crossingpoints.Add(p)
' Jump target that skips adding a blocked panel point.
skip2:
            Next
            ' With no surviving point, candidates are rebuilt from intersections of the faces of
            ' members on different walls, such as the inner faces of two walls meeting at the
            ' corner, and filtered again the same way.
            If crossingpoints.Count = 0 Then
                points.Clear()
                onlypointscharacter.Clear()
                Dim inter As Vector2F
                Dim foundint As Boolean
                For Each f As Frame In oev
                    For Each f1 As Frame In oev
                        ' Only pairs of distinct members on different walls are intersected; each
                        ' pair is visited in both orders.
                        If Not f Is f1 And Not f.Wall Is f1.Wall Then
                            'stile
                            inter = UtilBase.Intersection(f.SectionPointZmax(0).GetAsVector2F, f.SectionPointZmax(1).GetAsVector2F, f1.SectionPointZmax(0).GetAsVector2F, f1.SectionPointZmax(1).GetAsVector2F, foundint)
                            If Not foundint And Not inter Is Nothing Then
                                points.Add(New Vector2F(inter))
                            End If
                            'Ammor
                            inter = UtilBase.Intersection(f.SectionPointZmax(0).GetAsVector2F, f.SectionPointZmax(1).GetAsVector2F, f1.SectionPointZmin(0).GetAsVector2F, f1.SectionPointZmin(1).GetAsVector2F, foundint)
                            If Not foundint And Not inter Is Nothing Then
                                points.Add(New Vector2F(inter))
                            End If
                            inter = UtilBase.Intersection(f.SectionPointZmin(0).GetAsVector2F, f.SectionPointZmin(1).GetAsVector2F, f1.SectionPointZmax(0).GetAsVector2F, f1.SectionPointZmax(1).GetAsVector2F, foundint)
                            If Not foundint And Not inter Is Nothing Then
                                points.Add(New Vector2F(inter))
                            End If
                            'stile
                            inter = UtilBase.Intersection(f.SectionPointZmin(0).GetAsVector2F, f.SectionPointZmin(1).GetAsVector2F, f1.SectionPointZmin(0).GetAsVector2F, f1.SectionPointZmin(1).GetAsVector2F, foundint)
                            If Not foundint And Not inter Is Nothing Then
                                points.Add(New Vector2F(inter))
                            End If
                        End If
                    Next
                Next
                For Each p As Panel In oe
                    For Each p1 As Panel In oe
                        If Not p Is p1 And Not p.Wall Is p1.Wall Then
                            For oi = 0 To 3
                                If oi < 3 Then
                                    in0 = oi + 1
                                Else
                                    in0 = 0
                                End If

                                For oj = 0 To 3
                                    If oj < 3 Then
                                        in1 = oj + 1
                                    Else
                                        in1 = 0
                                    End If
                                    inter = UtilBase.Intersection(p.NodeA(oi).GetAsVector2F, p.NodeA(in0).GetAsVector2F, p1.NodeA(oj).GetAsVector2F, p1.NodeA(in1).GetAsVector2F, foundint)
                                    If Not foundint And Not inter Is Nothing Then
                                        onlypointscharacter.Add(New Vector2F(inter))
                                    End If
                                    inter = UtilBase.Intersection(p.NodeA(oi).GetAsVector2F, p.NodeA(in0).GetAsVector2F, p1.NodeB(oj).GetAsVector2F, p1.NodeB(in1).GetAsVector2F, foundint)
                                    If Not foundint And Not inter Is Nothing Then
                                        onlypointscharacter.Add(New Vector2F(inter))
                                    End If
                                    inter = UtilBase.Intersection(p.NodeB(oi).GetAsVector2F, p.NodeB(in0).GetAsVector2F, p1.NodeA(oj).GetAsVector2F, p1.NodeA(in1).GetAsVector2F, foundint)
                                    If Not foundint And Not inter Is Nothing Then
                                        onlypointscharacter.Add(New Vector2F(inter))
                                    End If
                                    inter = UtilBase.Intersection(p.NodeB(oi).GetAsVector2F, p.NodeB(in0).GetAsVector2F, p1.NodeB(oj).GetAsVector2F, p1.NodeB(in1).GetAsVector2F, foundint)
                                    If Not foundint And Not inter Is Nothing Then
                                        onlypointscharacter.Add(New Vector2F(inter))
                                    End If
                                Next
                            Next
                        End If
                    Next
                Next

                crossingpoints = New Vector2FCollection
                For Each p As Vector2F In points
                    For Each f As Frame In oev
                        If face_crossing(f, Frame.ElementFace.Zmin, p, i) Then
                            GoTo skip11
                        End If
                        If face_crossing(f, Frame.ElementFace.Zmax, p, i) Then
                            GoTo skip11
                        End If
                    Next
                    crossingpoints.Add(p)
' Jump target for the second frame filtering pass.
skip11:
                Next
                For Each p As Vector2F In onlypointscharacter
                    For Each pa As Panel In oe
                        If face_crossing(pa, Panel.ElementFace.FaceA, p, i) Then
                            GoTo skip12
                        End If
                        If face_crossing(pa, Panel.ElementFace.FaceB, p, i) Then
                            GoTo skip12
                        End If
                    Next
                    crossingpoints.Add(p)
' Jump target for the second panel filtering pass.
skip12:
                Next

            End If
            If crossingpoints.Count = 0 Then
                Return Nothing
            ElseIf crossingpoints.Count = 1 Then
                Return (New Vector3F(crossingpoints.Vector2FCollection(0), Node(i).z))
            Else
                ' Several survivors: the one with the smallest squared plan distance to the corner
                ' is chosen, so the first candidate wins ties.
                Dim pp As New Vector2F(Node(i).GetAsVector3F)
                Dim mindist As Single = UtilBase.SquaredDistanceBetween(crossingpoints.Vector2FCollection(0), pp)
                Dim minp As Vector2F = crossingpoints.Vector2FCollection(0)
                Dim dist As Single
                For Each p As Vector2F In crossingpoints
                    dist = UtilBase.SquaredDistanceBetween(p, pp)
                    If dist < mindist Then
                        mindist = dist
                        minp = p
                    End If
                Next

                Return (New Vector3F(minp, Node(i).z))
            End If

        Else
            ' When a column was found, its first node in plan at the corner's elevation is used,
            ' and the section points collected for it are not.
            Return (New Vector3F(oev.FrameCollection(0).Node(0).x, oev.FrameCollection(0).Node(0).y, Node(i).z))
        End If
    End Function

    ''' <summary>
    ''' Vector between corner i and the next corner, wrapping at the end; EdgeTo does the same with
    ''' the previous corner. set_b_face compares member directions against both.
    ''' </summary>
    Public Function EdgeFrom(ByVal i As Integer) As Vector3F
        Dim ii As Integer
        If i < nNodes - 1 Then
            ii = i + 1
        Else
            ii = 0
        End If
        Dim nf As New Vector3F(Node(ii).GetAsVector3F, Node(i).GetAsVector3F)
        Return (nf)
    End Function

    Public Function EdgeTo(ByVal i As Integer) As Vector3F
        Dim ii As Integer
        If i > 0 Then
            ii = i - 1
        Else
            ii = nNodes - 1
        End If
        Dim nf As New Vector3F(Node(ii).GetAsVector3F, Node(i).GetAsVector3F)
        Return (nf)
    End Function

    ''' <summary>
    ''' For each corner, searches the panels, bodies and frames of every wall that use that node and
    ''' takes their computational node that also appears among the node's corresponding
    ''' computational nodes. Within one element the last match wins, and the first element with a
    ''' match ends the search for that corner. Without any match the nearest computational node
    ''' within tolerance is taken. Then the error state is cleared and each edge links its
    ''' computational mesh nodes between its two corners.
    ''' </summary>
    Public Sub SetComputationalNodes(Optional ByVal TolType As ModelElementFinder.ToleranceType = ModelElementFinder.ToleranceType.Pick, Optional ByVal DontCheckCS As Boolean = False)
        ReDim ComputationalNode(nNodes - 1)

        For n = 0 To nNodes - 1
            For Each w As Surface In model.Elements.Walls
                For Each p As Panel In w.Elements.Panels
                    For i = 0 To p.nNodes - 1
                        If p.Node(i) Is Node(n) Then
                            If Not p.ComputationalNode Is Nothing Then
                                For Each nn As Node In p.ComputationalNode
                                    If p.Node(i).CorrespondingComputationalNodes.Contains(nn) Then
                                        ComputationalNode(n) = nn
                                    End If
                                Next
                            End If
                            If Not ComputationalNode(n) Is Nothing Then GoTo link_nodes
                        End If
                    Next
                Next
                For Each b As Body In w.Elements.Bodies
                    For i = 0 To b.nNodes - 1
                        If b.Node(i) Is Node(n) Then
                            If Not b.ComputationalNode Is Nothing Then
                                For Each nn As Node In b.ComputationalNode
                                    If b.Node(i).CorrespondingComputationalNodes.Contains(nn) Then
                                        ComputationalNode(n) = nn
                                    End If
                                Next
                            End If
                            If Not ComputationalNode(n) Is Nothing Then GoTo link_nodes
                        End If
                    Next
                Next
                For Each f As Frame In w.Elements.Frames
                    For i = 0 To f.nNodes - 1
                        If f.Node(i) Is Node(n) Then
                            If Not f.ComputationalNode Is Nothing Then
                                For Each nn As Node In f.ComputationalNode
                                    If f.Node(i).CorrespondingComputationalNodes.Contains(nn) Then
                                        ComputationalNode(n) = nn
                                    End If
                                Next
                            End If
                            If Not ComputationalNode(n) Is Nothing Then GoTo link_nodes
                        End If
                    Next
                Next
            Next

            Dim cn As Node = model.Elements.CatchComputationalNode(1, Node(n).GetAsVector3F(), TolType)
            ComputationalNode(n) = cn
link_nodes:
        Next

        ErrorState = 0

        For i = 0 To nNodes - 1
            Dim oedge As SimpleBodyEdge = Edge(i)
            If i < nNodes - 1 Then
                Dim j As Integer = i + 1
                oedge.SetComputationalNodes(i, j)
            Else
                Dim j As Integer = 0
                oedge.SetComputationalNodes(i, j)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Bounding-box limits of the corners, used by UpdatePolygons for the face extents.
    ''' </summary>
    Function MaxXNode() As Single
        Dim m As Single = Node(0).x
        Dim i As Integer
        For i = 0 To nNodes - 1
            If Node(i).x > m Then m = Node(i).x
        Next
        Return m
    End Function

    Function MinXNode() As Single
        Dim m As Single = Node(0).x
        Dim i As Integer
        For i = 0 To nNodes - 1
            If Node(i).x < m Then m = Node(i).x
        Next
        Return m
    End Function

    Function MaxYNode() As Single
        Dim m As Single = Node(0).y
        Dim i As Integer
        For i = 0 To nNodes - 1
            If Node(i).y > m Then m = Node(i).y
        Next
        Return m
    End Function

    Function MinYNode() As Single
        Dim m As Single = Node(0).y
        Dim i As Integer
        For i = 0 To nNodes - 1
            If Node(i).y < m Then m = Node(i).y
        Next
        Return m
    End Function


    ''' <summary>
    ''' Corner count, or the computational node count in the computational view once those nodes
    ''' exist.
    ''' </summary>
    Public Function GetEffectiveNodesCount() As Integer
        If Not model.ShowComputationalModel Then
            Return (nNodes)
        Else
            If ComputationalNode Is Nothing Then Return (nNodes)
            Return (ComputationalNode.GetLength(0))
        End If
    End Function

    ''' <summary>
    ''' True when any restraint in any wall has a computational corner as its first or second node;
    ''' ComputationalNode must already exist because it is enumerated directly.
    ''' </summary>
    Public Function HasNodeRestrained() As Boolean
        For Each n As Node In ComputationalNode
            For Each w As Surface In model.Elements.Walls
                For Each r As Restraint In w.Elements.Restraints
                    If r.Node(0) Is n OrElse (r.nNodes > 1 AndAlso r.Node(1) Is n) Then
                        Return True
                    End If
                Next
            Next
        Next

        Return (False)
    End Function

    ''' <summary>
    ''' A floor also counts as selected when its compound body is selected; CBody must be set
    ''' whenever the floor itself is not selected.
    ''' </summary>
    Public Overrides Function IsSelectedExtended() As Boolean
        If [Selected] Then
            Return True
        Else
            If CBody.Selected Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' In-plane x direction used for the texture. Without a texture, or for a 02/13 type on a floor
    ''' that is not a quadrilateral (after a warning), it is the unit vector along the first
    ''' computational edge. For 02 types it joins the midpoint of computational nodes 0–1 with that
    ''' of nodes 2–3. For 13 types it joins the midpoints of 0–3 and 1–2. On the square (0,0),
    ''' (4,0), (4,4), (0,4) the first runs along y and the second along x.
    ''' </summary>
    Public Function GetXDirection() As Vector3F
        If Texture Is Nothing Then
            Dim d As New Vector3F(ComputationalNode(1).GetAsVector3F, ComputationalNode(0).GetAsVector3F)
            d.Normalize()
            Return d
        End If
        Dim u As Vector3F
        Select Case Texture.Type
            Case FloorTexture.TextureTypes.Single02, FloorTexture.TextureTypes.Uniform02
                If nNodes <> 4 Then
                    'uguale a None, direzione parallela a primo e secondo nodo computational
                    ShowMsg(GetFromDictionary("SimpleBody", "SimpleBody_Msg056") & Trim(Str(Id)) & GetFromDictionary("SimpleBody", "SimpleBody_Msg057"), MsgBoxStyle.Exclamation, "3DMacro")
                    Dim v As New Vector3F(ComputationalNode(1).GetAsVector3F, ComputationalNode(0).GetAsVector3F)
                    v.Normalize()
                    Return v
                End If
                Dim upper_point As Vector3F = UtilModel.NewVector(ComputationalNode(0))
                upper_point.Sum(ComputationalNode(1).GetAsVector3F)
                upper_point.MultipliedBy(0.5)
                Dim lower_point As Vector3F = UtilModel.NewVector(ComputationalNode(2))
                lower_point.Sum(ComputationalNode(3).GetAsVector3F)
                lower_point.MultipliedBy(0.5)
                u = New Vector3F(lower_point, upper_point)
                u.Normalize()
                Return u
            Case FloorTexture.TextureTypes.Single13, FloorTexture.TextureTypes.Uniform13
                If nNodes <> 4 Then
                    'uguale a None, direzione parallela a primo e secondo nodo computational
                    ShowMsg(GetFromDictionary("SimpleBody", "SimpleBody_Msg058") & Trim(Str(Id)) & GetFromDictionary("SimpleBody", "SimpleBody_Msg059"), MsgBoxStyle.Exclamation, "3DMacro")
                    Dim v As New Vector3F(ComputationalNode(1).GetAsVector3F, ComputationalNode(0).GetAsVector3F)
                    v.Normalize()
                    Return v
                End If
                Dim left_point As Vector3F = UtilModel.NewVector(ComputationalNode(0))
                left_point.Sum(ComputationalNode(3).GetAsVector3F)
                left_point.MultipliedBy(0.5)
                Dim right_point As Vector3F = UtilModel.NewVector(ComputationalNode(1))
                right_point.Sum(ComputationalNode(2).GetAsVector3F)
                right_point.MultipliedBy(0.5)
                u = New Vector3F(right_point, left_point)
                u.Normalize()
                Return u
            Case FloorTexture.TextureTypes.Direction
                Return Texture.Direction
            Case Else
                'uguale a None, direzione parallela a primo e secondo nodo computational
                u = New Vector3F(ComputationalNode(1).GetAsVector3F, ComputationalNode(0).GetAsVector3F)
                u.Normalize()
                Return u
        End Select
    End Function

    ''' <summary>
    ''' Floors without a format are treated as rigid.
    ''' </summary>
    Public Function GetStructuralBehaviour() As FloorTemplate.StructuralType
        If Format Is Nothing Then
            Return FloorTemplate.StructuralType.Rigid
        Else
            Return Format.StructuralBehaviour
        End If
    End Function

    ''' <summary>
    ''' Numbers the response degrees of freedom in pairs starting at 2, leaving 0 and 1 for the
    ''' reference point read by the i &lt; 0 queries. Example: three corners with one mesh node on
    ''' edge 0 give corner 0 → 2, mesh node → 4, corner 1 → 6, corner 2 → 8. The count follows the
    ''' edges' MeshNodes lists.
    ''' </summary>
    Public Sub IndicizeDeformabileResponse()
        Dim ResponseIndex As Integer = 2
        ReDim ResponseCornerNodeList(nNodes - 1)
        Dim i As Integer, k As Integer
        For i = 0 To nNodes - 1
            ResponseCornerNodeList(i) = ResponseIndex
            ResponseIndex = ResponseIndex + 2
            ReDim Edge(i).ResponseMeshNodeList(Edge(i).MeshNodes.Count - 1)
            For k = 0 To Edge(i).MeshNodes.Count - 1
                Edge(i).ResponseMeshNodeList(k) = ResponseIndex
                ResponseIndex = ResponseIndex + 2
            Next
        Next
    End Sub

    ''' <summary>
    ''' Refreshes the area, then sums each edge's updated slice coefficient. With rearrange, every
    ''' coefficient is divided by the sum and 1 is returned: 0.3, 0.3, 0.2, 0.4 sum to 1.2 and
    ''' become 0.25, 0.25, 0.167, 0.333. Without it, the raw sum is returned.
    ''' </summary>
    Public Function UpdateSlices(ByVal rearrange As Boolean) As Single
        CalculateArea()
        Dim tcoeff As Single = 0
        Dim i As Integer
        For i = 0 To nNodes - 1
            tcoeff += Edge(i).UpdateSliceCoefficient
        Next
        If rearrange Then
            If tcoeff <> 1 Then
                For i = 0 To nNodes - 1
                    Edge(i).SliceCoefficient /= tcoeff
                Next
            End If
            Return (1)
        Else
            Return tcoeff
        End If
    End Function

    ''' <summary>
    ''' Position in the list formed by each corner followed by its edge's mesh nodes, or -1. With
    ''' corners A and B and mesh nodes m1, m2 on edge 0, the positions are A 0, m1 1, m2 2, B 3.
    ''' </summary>
    Public Function FindFullListNode(ByVal n As Node) As Integer
        Dim i As Integer, k As Integer
        Dim acc As Integer = 0
        For i = 0 To nNodes - 1
            If Node(i) Is n Then
                Return acc
            End If
            acc += 1
            For k = 0 To Edge(i).MeshNodes.Count - 1
                If Edge(i).MeshNodes.NodeCollection(k) Is n Then
                    Return acc
                End If
                acc += 1
            Next
        Next
        Return -1
    End Function

    Public Function GetFullListNodeCount() As Integer
        Dim i As Integer, innc As Integer = 0
        For i = 0 To nNodes - 1
            innc += Edge(i).MeshNodes.Count
        Next

        Return nNodes + innc
    End Function


    ''' <summary>
    ''' Corners plus each edge's computational mesh nodes; edges without that list add nothing.
    ''' </summary>
    Public Function GetFullListComputationalNodeCount() As Integer
        Dim i As Integer, innc As Integer = 0
        For i = 0 To nNodes - 1
            If Not Edge(i).ComputationalMeshNodes Is Nothing Then
                innc += Edge(i).ComputationalMeshNodes.Count
            End If

        Next
        Return nNodes + innc
    End Function

    ''' <summary>
    ''' Same walk as FindFullListNode over computational nodes; every edge reached must already have
    ''' its computational mesh node list.
    ''' </summary>
    Public Function FindFullListComputationalNode(ByVal n As Node) As Integer
        Dim i As Integer, k As Integer
        Dim acc As Integer = 0
        For i = 0 To nNodes - 1
            If ComputationalNode(i) Is n Then
                Return acc
            End If
            acc += 1
            For k = 0 To Edge(i).ComputationalMeshNodes.Count - 1
                If Edge(i).ComputationalMeshNodes.NodeCollection(k) Is n Then
                    Return acc
                End If
                acc += 1
            Next
        Next
        Return -1
    End Function


    ''' <summary>
    ''' Inverse of FindFullListComputationalNode: returns the node at position k in that order, or
    ''' Nothing past the end.
    ''' </summary>
    Public Function GetComputationalNodeAll(ByVal k As Integer) As Node
        Dim i As Integer, kk As Integer
        Dim acc As Integer = 0
        For i = 0 To nNodes - 1
            If acc = k Then
                Return ComputationalNode(i)
            End If
            acc += 1
            For kk = 0 To Edge(i).ComputationalMeshNodes.Count - 1
                If acc = k Then
                    Return Edge(i).ComputationalMeshNodes.NodeCollection(kk)
                End If
                acc += 1
            Next
        Next
        Return Nothing
    End Function


    ''' <summary>
    ''' Full-list position i maps to 2 * (i + 1): position 0 → 2, position 3 → 8.
    ''' </summary>
    Public Function ResposeAllNodesGdl(ByVal i As Integer) As Integer
        Return ((i + 1) * 2)
    End Function


    ''' <summary>
    ''' Height of the floor plane at (x, y). For a horizontal floor at z = 300 the normal is
    ''' vertical, a and b are 0, and every point gives 300.
    ''' </summary>
    Public Function ZPoint(ByVal x As Single, ByVal y As Single) As Single
        Dim oz As Single = GetZPoint(New Vector2F(x, y))
        Return (oz)
    End Function

    Public Function ZPoint(ByVal p As Vector2F) As Single
        Return ZPoint(p.x, p.y)
    End Function

    ''' <summary>
    ''' True when any corner is more than 10 above or below Node(0).
    ''' </summary>
    Public Function IsRoof() As Boolean
        Dim tol As Single = 10
        Dim givenz As Single = Node(0).z
        Dim i As Integer
        For i = 1 To nNodes - 1
            If Math.Abs(Node(i).z - givenz) > tol Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Floors with a positive error state use the model's error colour; SetComputationalNodes
    ''' resets that state to 0.
    ''' </summary>
    Public Overrides Function GetDefaultColor() As System.Drawing.Color
        If model.ViewOptions.ColorFloors Then
            If ErrorState > 0 Then
                Return model.ColorError
            Else
                Return model.ColorFloor
            End If
        Else
            Return Color.Gray
        End If
    End Function

    Public Overrides Function GetFormatColor() As System.Drawing.Color
        If model.ViewOptions.ColorFloors Then
            If Format Is Nothing Then
                Return Color.White
            Else
                Return Format.MyColor
            End If
        Else
            Return Color.Gray
        End If
    End Function

    Public Overrides Function GetLoadColor() As System.Drawing.Color
        If model.ViewOptions.ColorFloors Then
            If Load Is Nothing Then
                Return Color.White
            Else
                Return Load.MyColor
            End If
        Else
            Return Color.Gray
        End If
    End Function

    ''' <summary>
    ''' Text for searching: corner and computational node ids, format name, thickness and load name,
    ''' each followed by a semicolon.
    ''' </summary>
    Public Overrides Function [GetSearchKeys]() As String
        Dim r As String = ""
        For i As Int32 = 0 To nNodes - 1
            r &= GetFromDictionary("SimpleBody", "SimpleBody_Msg060") & Trim(Str(Node(i).Id)) & "; "
        Next
        If Not ComputationalNode Is Nothing Then
            For i As Int32 = 0 To nNodes - 1
                If Not ComputationalNode(i) Is Nothing Then
                    r &= GetFromDictionary("SimpleBody", "SimpleBody_Msg061") & Trim(Str(ComputationalNode(i).Id)) & "; "
                End If

            Next
        End If
        If Not Format Is Nothing Then
            r &= " formato " & Format.Name & "; "
        End If
        r &= GetFromDictionary("SimpleBody", "SimpleBody_Msg062") & UtilBase.FormatStd(GetThickness()) & " cm; "
        If Not Load Is Nothing Then
            r &= GetFromDictionary("SimpleBody", "SimpleBody_Msg063") & Load.Name & "; "
        Else
            r &= GetFromDictionary("SimpleBody", "SimpleBody_Msg064")
        End If

        Return r
    End Function

    ''' <summary>
    ''' True when the two floors share at least one corner node object.
    ''' </summary>
    Public Function CommonNodeWith(ByVal sb As SimpleBody) As Boolean
        Dim i As Integer, j As Integer
        For i = 0 To nNodes - 1
            For j = 0 To sb.nNodes - 1
                If Node(i) Is sb.Node(j) Then
                    Return True
                End If
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' Quadrilaterals only. Takes the midpoints of the four edges and compares the absolute values
    ''' UtilBase.m gives for the pair of edges 0–1 and 2–3 and for the pair 3–0 and 1–2. An infinite
    ''' first value returns 1, an infinite second returns 0, otherwise 0 when the first is smaller
    ''' and 1 when it is not.
    ''' </summary>
    Public Function FindNearXAxis() As Integer
        Dim ym As New TDBPoint
        Dim yp As New TDBPoint
        Dim xm As New TDBPoint
        Dim xp As New TDBPoint

        ym.AssignToMidPoint(Node(0).GetAsTDBPoint, Node(1).GetAsTDBPoint)
        yp.AssignToMidPoint(Node(1).GetAsTDBPoint, Node(2).GetAsTDBPoint)
        xm.AssignToMidPoint(Node(2).GetAsTDBPoint, Node(3).GetAsTDBPoint)
        xp.AssignToMidPoint(Node(3).GetAsTDBPoint, Node(0).GetAsTDBPoint)

        Dim myx As Single = Math.Abs(UtilBase.m(xm.Point, ym.Point))
        Dim mxy As Single = Math.Abs(UtilBase.m(xp.Point, yp.Point))
        If Single.IsInfinity(myx) Then
            Return 1
        ElseIf Single.IsInfinity(mxy) Then
            Return 0
        ElseIf myx < mxy Then
            Return 0
        Else
            Return 1
        End If
    End Function


    ''' <summary>
    ''' Recomputing the area is what refreshes G.
    ''' </summary>
    Public Sub UpdateGCentre()
        CalculateArea()
        Return
    End Sub


    ''' <summary>
    ''' Needs exactly four corners, none within 0.01 of another. A negative tol becomes 0.01. With
    ''' tol = 0 the sides must be exactly parallel to the axes. Otherwise each side's off-axis to
    ''' on-axis ratio must not exceed tol, with the axis chosen from the first edge. Example: (0,0),
    ''' (10,0.05), (10,5), (0,5) gives a ratio of 0.005 on the first side and passes.
    ''' </summary>
    Public Function IsRectangle(Optional ByVal tol As Single = -1) As Boolean
        If Node.Count <> 4 Then Return False
        Dim duplicatedtol As Single = 0.01
        For Each nodei As Node In Node
            For Each nodej As Node In Node
                If nodej IsNot nodei Then
                    If nodei.GetAsTDBPoint.IsCoincidentWith(nodej.GetAsTDBPoint, duplicatedtol) Then Return False
                End If
            Next
        Next

        If tol < 0 Then
            tol = 0.01
        End If
        If tol = 0 Then
            If Node(0).y = Node(1).y Then
                If Node(2).y <> Node(3).y Then Return False
                If Node(1).x <> Node(2).x Then Return False
                If Node(0).x <> Node(3).x Then Return False
            ElseIf Node(0).x = Node(1).x Then
                If Node(2).x <> Node(3).x Then Return False
                If Node(1).y <> Node(2).y Then Return False
                If Node(0).y <> Node(3).y Then Return False
            Else
                Return False
            End If
            Return True
        Else
            If Math.Abs(Node(0).y - Node(1).y) <= Math.Abs(Node(0).x - Node(1).x) Then
                If Math.Abs((Node(0).y - Node(1).y) / (Node(0).x - Node(1).x)) > tol Then Return False
                If Math.Abs((Node(2).y - Node(3).y) / (Node(2).x - Node(3).x)) > tol Then Return False
                If Math.Abs((Node(1).x - Node(2).x) / (Node(1).y - Node(2).y)) > tol Then Return False
                If Math.Abs((Node(0).x - Node(3).x) / (Node(0).y - Node(3).y)) > tol Then Return False
            Else
                If Math.Abs((Node(0).x - Node(1).x) / (Node(0).y - Node(1).y)) > tol Then Return False
                If Math.Abs((Node(2).x - Node(3).x) / (Node(2).y - Node(3).y)) > tol Then Return False
                If Math.Abs((Node(1).y - Node(2).y) / (Node(1).x - Node(2).x)) > tol Then Return False
                If Math.Abs((Node(0).y - Node(3).y) / (Node(0).x - Node(3).x)) > tol Then Return False
            End If
            Return True
        End If
    End Function


    ''' <summary>
    ''' Builds the items for every edge and then clears the copied values, so they are applied on
    ''' this pass only.
    ''' </summary>
    Public Sub SetFloorAmmors()
        For iedge As Int32 = 0 To Edge.Count - 1
            SetFloorAmmors(iedge)
        Next
        FloorAmmorsFromCopy = Nothing
    End Sub

    ''' <summary>
    ''' Builds the out-of-plane items for edge i from the elements listed on it that have a trace
    ''' and are not in the Up position. Each frame gives a new item. Other elements give one item
    ''' per trace, only when the trace's wall Id is above 0. In that case an item of the trace whose
    ''' floor Id equals this floor's is reused (the last such match wins), or else a new item is
    ''' created and registered with the trace. Values copied from another floor are then applied by
    ''' edge key.
    ''' </summary>
    Public Function SetFloorAmmors(ByVal i As Integer) As List(Of TDBFloorOutOfPlaneItem)
        Dim ammor As TDBFloorOutOfPlaneItem = Nothing
        Dim ammorlist As New List(Of TDBFloorOutOfPlaneItem)

        If i >= 0 AndAlso i < Edge.Count Then
            Dim ec = Edge(i).ec
            If ec.Count > 0 Then
                Dim checked As New List(Of Trace)
                For Each ce As ElementOnCE In ec
                    If ce.Element.Trace IsNot Nothing Then
                        If ce.Position <> ElementOnCE.CEPositionType.Up Then
                            ammor = Nothing
                            If TypeOf (ce.Element) Is Frame Then
                                ammor = New TDBFloorOutOfPlaneItem(ce.Element.Trace, Me, i)
                                If Not ammorlist.Contains(ammor) Then
                                    ammorlist.Add(ammor)
                                End If
                            ElseIf Not checked.Contains(ce.Element.Trace) Then
                                If ce.Element.Trace.wall.Id > 0 Then
                                    checked.Add(ce.Element.Trace)
                                    'check if the current ammor is already linked to a floor with the ammors collection of the trace
                                    For Each amm As TDBFloorOutOfPlaneItem In ce.Element.Trace.FloorAmmors
                                        If ce.Element.Trace.Regions.Count > 0 Then
                                            If ce.Element.Trace.Regions.FindFillRegular IsNot Nothing Then
                                                amm.AmmorsLen = Math.Min(amm.AmmorsLen, ce.Element.Trace.Regions.FindFillRegular.GetThickness)
                                            End If
                                        End If
                                        If amm.SimpleBody IsNot Nothing AndAlso amm.SimpleBody.Id = Id Then
                                            ammor = amm
                                            ammor.Trace = ce.Element.Trace
                                        End If
                                    Next
                                    If ammor Is Nothing Then
                                        'if not present, create a new ammor and add to collection of the Trace
                                        ammor = New TDBFloorOutOfPlaneItem(ce.Element.Trace, Me, i)
                                        ce.Element.Trace.FloorAmmors.Add(ammor)
                                    End If
                                    If Not ammorlist.Contains(ammor) Then
                                        ammorlist.Add(ammor)
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
                checked = Nothing
            End If
        End If

        If FloorAmmorsFromCopy IsNot Nothing AndAlso FloorAmmorsFromCopy.Count > 0 Then
            For Each amm0 As TDBFloorOutOfPlaneItem In ammorlist
                If FloorAmmorsFromCopy.ContainsKey(amm0.Edge) Then
                    amm0.AmmorsCoefficient = FloorAmmorsFromCopy(amm0.Edge).AmmorsCoefficient
                    amm0.AmmorsLen = FloorAmmorsFromCopy(amm0.Edge).AmmorsLen
                    amm0.RestraintType = FloorAmmorsFromCopy(amm0.Edge).RestraintType
                End If
            Next
        End If
        Return ammorlist
    End Function

    Function GetUndoInfo(PreFilteringContext As BaseMain.PreFilterContextEnum) As String
        Return "Solaio - " & Id.ToString
    End Function

    ''' <summary>
    ''' Cross product of the first pair of consecutive edges that are not parallel within tolerance
    ''' 1.0, normalised; Nothing if every pair is parallel. The closing pair, last edge with first,
    ''' is not tried.
    ''' </summary>
    Public Shadows Function Normal() As Vector3F
        Dim n0 = New Vector3F()

        For i As Int32 = 0 To Edge.Count - 2
            Dim v0 = Edge(i).Node1.GetAsVector3F.Subtracted(Edge(i).Node0.GetAsVector3F())
            Dim v1 = Edge(i + 1).Node1.GetAsVector3F.Subtracted(Edge(i + 1).Node0.GetAsVector3F)
            If Not v0.IsParallel(v1, 1.0F) Then
                n0.CrossProduct(v0, v1)
                Return n0.Normalize
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Plane coefficients through p with the floor normal; the outputs are left untouched when
    ''' there is no normal.
    ''' </summary>
    Public Sub GetPlane(ByVal p As Vector3F, ByRef a As Single, ByRef b As Single, ByRef c As Single, ByRef d As Single)
        Dim n = Normal()
        If n IsNot Nothing Then
            a = n.x
            b = n.y
            c = n.z
            d = -n.x * p.x - n.y * p.y - n.z * p.z
        End If
    End Sub

    ''' <summary>
    ''' Solves the plane through Node(0) for z. When the normal is Nothing, a, b, c and d stay 0 and
    ''' the result is NaN.
    ''' </summary>
    Public Function GetZPoint(ByVal p As Vector2F) As Single
        Dim a, b, c, d As Single
        GetPlane(Node(0).GetAsVector3F, a, b, c, d)
        Return (-(a * p.x + b * p.y + d) / c)
    End Function

End Class
