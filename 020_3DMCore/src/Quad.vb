' Models a four-node wall panel that belongs to a Surface (Wall). It orders its corner nodes,
' derives the normal, sizes, edge lengths, in-wall extent and the angle of edge 0–1, and registers
' four joints and one diagonal spring in the wall's collections. It also keeps a reference system
' parented to the wall's. Analysis results come from model.Response or model.GdlResponse, indexed
' by Wall.ModelIndex and WallIndex, and become corner displacements either as a rigid motion about
' G or by reading per-corner arrays. UpdatePolygons turns those displacements into drawn faces,
' optionally thickened and trimmed where frames meet the panel, plus marks for non-elastic spring
' states. Nodes must be set, by the full constructor or by inSerialize, before NodeAssigned
' rebuilds joints, spring and geometry from them; the file also covers property listing, binary
' save and load, point location and edge classification.
Option Explicit On

Imports BaseLyr
Imports lang3dm

Public Class Quad
    Inherits FaceElement
    ''' <summary>
    ''' One PointOfElement per corner, handed out by GetVertexForSpring. The copy constructor fills
    ''' it, and so does PostComputationalNodes. The first two constructors only size the array, so
    ''' its entries stay Nothing until PostComputationalNodes runs.
    ''' </summary>
    Dim NodeAsPointOfElement() As PointOfElement

    Public matShearing As SimpleMaterial
    ''' <summary>
    ''' Joint responses of the quad's own element when it is computed apart from its interfaces;
    ''' while Nothing the quad moves as a rigid body (ComputeAsRigid).
    ''' </summary>
    Public UnitaryElement As JointResponseCollection
    Public ReadOnly Property ComputeAsRigid As Boolean
        Get
            Return UnitaryElement Is Nothing
        End Get
    End Property
    Public SpecificMaterialCC As MasonryMaterial
    Public Mat As MasonryMaterial
    ''' <summary>
    ''' Sine and cosine of the direction of edge Node(0)→Node(1) in the wall-local x-y plane: the
    ''' wall-local x and y differences divided by the edge's 3D length. An edge running along
    ''' wall-local x gives SinA = 0 and CosA = 1. The full constructor, the copy constructor and
    ''' NodeAssigned recompute them, and InPlaneForcesFromGdl rotates corner forces by this angle.
    ''' </summary>
    Public SinA, CosA As Single
    ''' <summary>
    ''' Edge lengths, with L(k) running from Node(k) to Node((k+1) mod 4). The full constructor
    ''' measures them in the wall-local x-y plane, while NodeAssigned and GetGeometry overwrite them
    ''' with 3D node distances. GetVolume rebuilds the flat shape of the quad from them.
    ''' </summary>
    Public L(3) As Single
    Public Th(3) As Single
    ''' <summary>
    ''' Absolute wall-local x and y distances between diagonal corners Node(0) and Node(2). For a
    ''' rectangle aligned with the wall axes these are its width and height. UpdatePolygons passes
    ''' them to the face polygons and sizes the additional slab faces from H.
    ''' </summary>
    Public B, H As Single
    ''' <summary>
    ''' XMin to YMax hold the bounding box of the four nodes in wall-local coordinates.
    ''' CalculateExtensionInWall and NodeAssigned set them, and the copy constructor copies them
    ''' from its source.
    ''' </summary>
    Public XMin As Single 'in sfwall
    Public XMax As Single 'in sfwall
    Public YMin As Single 'in sfwall
    Public YMax As Single 'in sfwall
    ''' <summary>
    ''' Unit normal from the cross product (Node(1) − Node(0)) × (Node(3) − Node(0)), so it depends
    ''' on the corner order. Edge vectors (1,0,0) and (0,0,1) give (0,−1,0). It is saved and loaded
    ''' with the element and decides which way the drawn faces and the vectorial drawings face.
    ''' </summary>
    Public Normal As Vector3F

    ''' <summary>
    ''' Holds one spring, at index 0, whose two ends are set to vertices 0 and 2, the diagonal that
    ''' passes through G. The full and copy constructors and every NodeAssigned call build a new one
    ''' and add it to the wall's spring list. CurrentSpringStatus raises error 200 for any index
    ''' other than 0.
    ''' </summary>
    Public SpringsDiagonal(0) As Spring
    Public TreeNodeSprings As Windows.Forms.TreeNode

    ''' <summary>
    ''' ExplicitMass is copied by the copy constructor and saved under its own tag. SelfMass is
    ''' reset to 0 in every constructor, the copy included. SetMassProperties and inSerialize are
    ''' the paths that set both values.
    ''' </summary>
    Public ExplicitMass As Single
    Public SelfMass As Single
    Public erp As ERPanelRegion
    Public InterfaceIndex As Integer 'per export erp
    ''' <summary>
    ''' Names the two drawn sides of the panel; FaceClosestToSimpleBody answers with one of them.
    ''' </summary>
    Enum ElementFace
        FaceA = 0
        FaceB = 1
    End Enum
    ''' <summary>
    ''' Result of EdgePosition: where an edge lies relative to the rest of the quad, judged by
    ''' corner heights and local x. Undefined is returned when neither that edge nor the next one is
    ''' level.
    ''' </summary>
    Enum EdgePositionEnum
        Upper = 0
        Lower = 1
        Left = 2
        Right = 3
        Undefined = -1
    End Enum
    Enum PropertyBoxItem
        Wall = 1
        Id = 2
        Mass = 3
        SWMass = 4
        Tickness = 5
        MatShearing = 6
        MatBending = 7
        MatSliding = 8
        MacroMaterial = 9
    End Enum
    ''' <summary>
    ''' Ids of the groups ShowProps adds to the property list. MAXNUM repeats the highest id, so the
    ''' constructors can size PropertyBoxPreferences with one slot per group.
    ''' </summary>
    Enum PropertyBoxGroup
        Props = 1
        Nodes = 2
        Materials = 3
        Mass = 4
        Geometry = 5
        MacroMaterial = 6
        Region = 7
        MAXNUM = 7
    End Enum
    ''' <summary>
    ''' Builds an empty quad. The arrays are sized for four corners, but the nodes stay Nothing and
    ''' there are no joints, diagonal spring or derived geometry yet. inSerialize fills the nodes
    ''' from the file and then calls NodeAssigned, which supplies joints, spring and geometry.
    ''' </summary>
    Public Sub New(ByVal mo As Model, ByVal w As Surface)
        MyBase.new()
        PropertyBoxPreferences = New PropBoxPreferences
        PropertyBoxPreferences.AddGroups(PropertyBoxGroup.MAXNUM)

        nNodes = 4
        ReDim Me.Node(nNodes - 1)
        ReDim NodeAsPointOfElement(nNodes - 1)
        ReDim UserControlNode(nNodes - 1)

        model = mo
        Wall = w
        SpecificMaterialCC = Nothing


        Me.Node(0) = Nothing
        Me.Node(1) = Nothing
        Me.Node(2) = Nothing
        Me.Node(3) = Nothing

        Selected = False
        TreeNode = Nothing
        AttachedDrawings = New ElementAttachedDrawings(model, Me)
        ' InitPolygons reads AttachedDrawings and the model's view options, so AttachedDrawings
        ' has to exist before this call.
        InitPolygons()

        Me.SelfMass = 0.0
        ExplicitMass = 0.0
    End Sub
    ''' <summary>
    ''' Builds a complete quad from four nodes. It reorders the nodes and registers four joints and
    ''' the diagonal spring in the wall's lists. It then derives normal, sizes, edge lengths,
    ''' orientation and extent, and finally creates the reference system from the ordered corners.
    ''' </summary>
    Public Sub New(ByVal id1 As Integer, ByVal node1 As Node, ByVal node2 As Node, ByVal node3 As Node, ByVal node4 As Node, ByVal Mass_ As Single, ByVal SWMass_ As Single, ByVal mo As Model, ByVal w As Surface)
        MyBase.new()
        PropertyBoxPreferences = New PropBoxPreferences
        PropertyBoxPreferences.AddGroups(PropertyBoxGroup.MAXNUM)
        SpecificMaterialCC = Nothing

        nNodes = 4
        ReDim Me.Node(nNodes - 1)
        ReDim NodeAsPointOfElement(nNodes - 1)
        ReDim UserControlNode(nNodes - 1)

        model = mo
        Id = id1
        Wall = w

        Dim i As Integer
        'ordinamento dei nodi
        Dim n01 As Node = node1
        Dim n02 As Node = node2
        Dim n03 As Node = node3
        Dim n04 As Node = node4
        Dim p01 As New TDBPoint(n01.x, n01.y, 0.0)
        Dim p02 As New TDBPoint(n02.x, n02.y, 0.0)
        Dim p03 As New TDBPoint(n03.x, n03.y, 0.0)
        Dim p04 As New TDBPoint(n04.x, n04.y, 0.0)
        'determinazione delle permutazioni necessarie
        Dim swap01_02 As Boolean = False 'serve per riordinare il quadrato in senso antiorario
        Dim swap03_04 As Boolean = False 'serve per riordinare il quadrato in senso antiorario
        Dim dirX As New TDBPoint(1.0, 0.0, 0.0)
        Dim dirY As New TDBPoint(0.0, 1.0, 0.0)
        'proietti sui riferimenti locali
        Dim p01x As Single = p01.x * dirX.x + p01.y * dirX.y
        Dim p02x As Single = p02.x * dirX.x + p02.y * dirX.y
        Dim p01y As Single = p01.x * dirY.x + p01.y * dirY.y
        Dim p02y As Single = p02.x * dirY.x + p02.y * dirY.y
        Dim p03x As Single = p03.x * dirX.x + p03.y * dirX.y
        Dim p04x As Single = p04.x * dirX.x + p04.y * dirX.y
        Dim p03y As Single = p03.x * dirY.x + p03.y * dirY.y
        Dim p04y As Single = p04.x * dirY.x + p04.y * dirY.y
        ' The code treats node1–node2 and node3–node4 as two pairs and orders each pair along one
        ' axis. The axis is global x if node1 and node2 differ more in x than in y, otherwise
        ' global y; dirX and dirY are the global axes, so the projections are plain x and y. The
        ' first pair is made increasing and the second decreasing, so the corners run round the
        ' quad in one sense. Example: (0,0),(−2,0),(−2,3),(0,3) differ in x, so both pairs swap,
        ' giving (−2,0),(0,0),(0,3),(−2,3).
        If Math.Abs(p01x - p02x) > Math.Abs(p01y - p02y) Then
            If p01x > p02x Then swap01_02 = True
            If p03x < p04x Then swap03_04 = True
        Else
            If p01y > p02y Then swap01_02 = True
            If p03y < p04y Then swap03_04 = True
        End If
        If swap01_02 Then
            Me.Node(0) = n02
            Me.Node(1) = n01
        Else
            Me.Node(0) = n01
            Me.Node(1) = n02
        End If
        If swap03_04 Then
            Me.Node(2) = n04
            Me.Node(3) = n03
        Else
            Me.Node(2) = n03
            Me.Node(3) = n04
        End If
        ' Each joint gets its corner index and the current count of the wall's joint list, which
        ' is the position it takes once added. The quad's joint i and the wall list entry
        ' therefore stay aligned.
        Joints = New JointCollection()
        For i = 0 To 3
            Joints.Add(New Joint(Me, i, Wall.Elements.Joints.Count, Me.Node(i)))
            Wall.Elements.Joints.Add(Joints(i))
        Next
        Selected = False

        matShearing = Nothing
        matBending = Nothing
        matSliding = Nothing


        SelfMass = 0.0
        ExplicitMass = 0.0

        Dim v1x As Single = Me.Node(1).x - Me.Node(0).x 'node(1) - node(0)
        Dim v1y As Single = Me.Node(1).y - Me.Node(0).y 'node(1) - node(0)
        Dim v1z As Single = Me.Node(1).z - Me.Node(0).z 'node(1) - node(0)
        Dim v2x As Single = Me.Node(3).x - Me.Node(0).x 'node(3) - node(0)
        Dim v2y As Single = Me.Node(3).y - Me.Node(0).y 'node(3) - node(0)
        Dim v2z As Single = Me.Node(3).z - Me.Node(0).z 'node(3) - node(0)
        Normal = New Vector3F(v1y * v2z - v2y * v1z, v1z * v2x - v2z * v1x, v1x * v2y - v2x * v1y)
        Normal.Normalize()
        'orientazione dell'elemento


        B = Math.Abs(Me.Node(2).GetLocalX(Wall) - Me.Node(0).GetLocalX(Wall))
        ' B and H come from the diagonal corners 0 and 2. For a quad that is not aligned with the
        ' wall axes they are the spans of that diagonal, not side lengths.
        H = Math.Abs(Me.Node(2).GetLocalY(Wall) - Me.Node(0).GetLocalY(Wall))

        ' These edge lengths ignore wall-local z. NodeAssigned later measures the same edges as 3D
        ' node distances.
        L(0) = UtilBase.DistanceBetween(Me.Node(0).GetLocalX(Wall), Me.Node(0).GetLocalY(Wall), 0.0, Me.Node(1).GetLocalX(Wall), Me.Node(1).GetLocalY(Wall), 0.0)
        L(1) = UtilBase.DistanceBetween(Me.Node(1).GetLocalX(Wall), Me.Node(1).GetLocalY(Wall), 0.0, Me.Node(2).GetLocalX(Wall), Me.Node(2).GetLocalY(Wall), 0.0)
        L(2) = UtilBase.DistanceBetween(Me.Node(2).GetLocalX(Wall), Me.Node(2).GetLocalY(Wall), 0.0, Me.Node(3).GetLocalX(Wall), Me.Node(3).GetLocalY(Wall), 0.0)
        L(3) = UtilBase.DistanceBetween(Me.Node(3).GetLocalX(Wall), Me.Node(3).GetLocalY(Wall), 0.0, Me.Node(0).GetLocalX(Wall), Me.Node(0).GetLocalY(Wall), 0.0)
        Dim lenX As Single = Math.Sqrt((Me.Node(0).x - Me.Node(1).x) ^ 2 + (Me.Node(0).y - Me.Node(1).y) ^ 2 + (Me.Node(0).z - Me.Node(1).z) ^ 2)
        Dim cx As Single = (Me.Node(1).GetLocalX(Wall) - Me.Node(0).GetLocalX(Wall))
        Dim cy As Single = (Me.Node(1).GetLocalY(Wall) - Me.Node(0).GetLocalY(Wall))
        SinA = cy / lenX
        CosA = cx / lenX
        ' Fills XMin to YMax. It needs the final node order and Wall, both of which are set above.
        CalculateExtensionInWall()

        TreeNode = Nothing

        AllocNodeOffset()
        AttachedDrawings = New ElementAttachedDrawings(model, Me)
        InitPolygons()

        TreeNodeSprings = Nothing
        Dim s As String = model.InfoProvider.SpringTypeString(Model.SpringType.Diagonal, True)
        ' The spring is created with (1, 0, 0) and then given its end vertices: end 0 at corner 0
        ' and end 1 at corner 2.
        SpringsDiagonal(0) = New Spring(model, Me, 1, 0, 0)
        SpringsDiagonal(0).SetPoint(0, 0)
        SpringsDiagonal(0).SetPoint(1, 2)
        SpringsDiagonal(0).TreeNode = Nothing
        Wall.Elements.Springs.Add(SpringsDiagonal(0))

        TreeNodeJoints = Nothing

        ' Creates MainReferenceSystem from the ordered nodes. ComputeNodeOffset later reads its
        ' DirX and DirY directly.
        SetUnlockedReferenceSystem()
    End Sub

    ''' <summary>
    ''' Wraps each of Node(0..3) in a PointOfElement tied to this quad, for GetVertexForSpring. Call
    ''' it after the four nodes are set. The first two constructors leave these entries Nothing,
    ''' while the copy constructor fills them itself.
    ''' </summary>
    Public Sub PostComputationalNodes()
        Dim i As Integer
        For i = 0 To 3
            NodeAsPointOfElement(i) = New PointOfElement(Me.Node(i), Me)
        Next
    End Sub

    ''' <summary>
    ''' Builds a quad on the same four Node objects and the same wall as Source, copying materials,
    ''' ExplicitMass, normal, sizes, edge lengths and extent. Joints, the diagonal spring and the
    ''' reference system are new, and the joints and spring are added to the wall's lists, exactly
    ''' as for a freshly built quad. SelfMass starts at 0, and SinA and CosA are recomputed from the
    ''' shared nodes.
    ''' </summary>
    Public Sub New(ByVal Source As Quad)
        MyBase.New()

        PropertyBoxPreferences = New PropBoxPreferences
        PropertyBoxPreferences.AddGroups(PropertyBoxGroup.MAXNUM)

        nNodes = 4
        ReDim Me.Node(nNodes - 1)
        ReDim NodeAsPointOfElement(nNodes - 1)
        ReDim UserControlNode(nNodes - 1)

        model = Source.model
        Id = Source.Id

        ' Node(i) receives the same Node object as Source.Node(i). Any change to those nodes is
        ' therefore seen by both quads.
        Wall = Source.Wall
        Me.Node(0) = Source.Node(0)
        Me.Node(1) = Source.Node(1)
        Me.Node(2) = Source.Node(2)
        Me.Node(3) = Source.Node(3)
        Joints = New JointCollection()
        For i = 0 To 3
            Joints.Add(New Joint(Me, i, Wall.Elements.Joints.Count, Me.Node(i)))
            Wall.Elements.Joints.Add(Joints(i))
        Next

        For i = 0 To 3
            NodeAsPointOfElement(i) = New PointOfElement(Me.Node(i), Me)
        Next

        Selected = False
        matShearing = Source.matShearing
        matBending = Source.matBending
        matSliding = Source.matSliding

        ExplicitMass = Source.ExplicitMass
        SelfMass = 0.0
        Normal = New Vector3F(Source.Normal)

        B = Source.B
        H = Source.H
        L(0) = Source.L(0)
        L(1) = Source.L(1)
        L(2) = Source.L(2)
        L(3) = Source.L(3)

        Dim lenX As Single = Math.Sqrt((Me.Node(0).x - Me.Node(1).x) ^ 2 + (Me.Node(0).y - Me.Node(1).y) ^ 2 + (Me.Node(0).z - Me.Node(1).z) ^ 2)
        Dim cx As Single = (Me.Node(1).GetLocalX(Wall) - Me.Node(0).GetLocalX(Wall))
        Dim cy As Single = (Me.Node(1).GetLocalY(Wall) - Me.Node(0).GetLocalY(Wall))
        SinA = cy / lenX
        CosA = cx / lenX
        XMin = Source.XMin
        XMax = Source.XMax
        YMin = Source.YMin
        YMax = Source.YMax
        TreeNode = Nothing

        AllocNodeOffset()
        AttachedDrawings = New ElementAttachedDrawings(model, Me)
        InitPolygons()

        TreeNodeSprings = Nothing
        Dim s As String = model.InfoProvider.SpringTypeString(Model.SpringType.Diagonal, True)
        SpringsDiagonal(0) = New Spring(model, Me, 1, 0, 0)
        SpringsDiagonal(0).SetPoint(0, 0)
        SpringsDiagonal(0).SetPoint(1, 2)
        SpringsDiagonal(0).TreeNode = Nothing
        Wall.Elements.Springs.Add(SpringsDiagonal(0))

        ' Reference system built the same way as in SetUnlockedReferenceSystem: origin at Node(0),
        ' axes along edges 0–1 and 0–3, parented to the wall's system.
        Dim v1 As New Vector3F(Me.Node(1).GetAsVector3F, Me.Node(0).GetAsVector3F)
        Dim v2 As New Vector3F(Me.Node(3).GetAsVector3F, Me.Node(0).GetAsVector3F)
        MainReferenceSystem = New ReferenceSystem("", model, Model.RSCollectionType.Global, 0, 0, Me.Node(0).GetAsVector3F, v1, v2, Nothing)
        MainReferenceSystem.MakeParent(Wall.MainReferenceSystem, False)
    End Sub

    ''' <summary>
    ''' Reports the quad's base edge and proportions through ByRef outputs. The B and H parameters
    ''' shadow the fields, so the fields are left untouched, but L is overwritten with 3D edge
    ''' lengths. The base is whichever of edges 0–1 and 1–2 has the smaller component along global
    ''' z, the more level one. iB is its start index, B its length and H the other edge's length.
    ''' </summary>
    Public Sub GetGeometry(ByRef iB As Integer, ByRef iloc As Integer, ByRef B As Single, ByRef H As Single, ByRef SinD As Single, ByRef CosD As Single)
        Dim a As New Vector3F
        Dim c As New Vector3F(0.0, 0.0, 1.0)

        UtilModel.AssignVector(a, Node(1), Node(0))
        ' dirmin1 and dirmin2 are the absolute z components of edges 0–1 and 1–2. A tie picks edge
        ' 1–2 as the base.
        Dim dirmin1 As Single = Math.Abs(a.ScalarProduct(c))
        UtilModel.AssignVector(a, Node(2), Node(1))
        Dim dirmin2 As Single = Math.Abs(a.ScalarProduct(c))

        If dirmin1 < dirmin2 Then
            iB = 0
            B = UtilModel.DistanceBetween(Node(0), Node(1))
            H = UtilModel.DistanceBetween(Node(1), Node(2))
        Else
            iB = 1
            B = UtilModel.DistanceBetween(Node(1), Node(2))
            H = UtilModel.DistanceBetween(Node(0), Node(1))
        End If

        L(0) = UtilModel.DistanceBetween(Node(0), Node(1))
        L(1) = UtilModel.DistanceBetween(Node(1), Node(2))
        L(2) = UtilModel.DistanceBetween(Node(2), Node(3))
        L(3) = UtilModel.DistanceBetween(Node(3), Node(0))

        ' SinD is H divided by the diagonal 0–2, and CosD is its complement. For a 4 by 3
        ' rectangle with base 4 the diagonal is 5, so SinD = 0.6 and CosD = 0.8.
        SinD = H / UtilModel.DistanceBetween(Node(0), Node(2))
        CosD = Math.Sqrt(1.0 - SinD ^ 2)

        'First attempt to determination of iloc
        Dim VdirX As Vector3F = GetReferenceSystem().ConvertDispToGlobal(GetReferenceSystem().DirX)
        Dim VdirY As Vector3F = GetReferenceSystem().ConvertDispToGlobal(GetReferenceSystem().DirY)
        ' iloc tells which local axis of the element's reference system, mapped to global, runs
        ' along the base edge Node(iB)→Node(iB+1) within tolerance 0.1: 0 for DirX, 1 for DirY. If
        ' neither axis is parallel to the base edge, error 200 is raised and the caller gets no
        ' result.
        If VdirX.IsParallel(New Vector3F(Node(iB + 1).GetAsVector3F, Node(iB).GetAsVector3F), 0.1) Then
            iloc = 0
        ElseIf VdirY.IsParallel(New Vector3F(Node(iB + 1).GetAsVector3F, Node(iB).GetAsVector3F), 0.1) Then
            iloc = 1
        Else
            Error 200
        End If
    End Sub

    Public Sub SetMassProperties(ByVal SelfMass_ As Single, ByVal ExplicitMass_ As Single)
        SelfMass = SelfMass_
        ExplicitMass = ExplicitMass_
    End Sub

    ''' <summary>
    ''' Replaces MainReferenceSystem with a new one at Node(0), first axis along Node(1) − Node(0)
    ''' and second along Node(3) − Node(0), then parents it to the wall's system. The previous
    ''' object is replaced rather than updated, whereas NodeAssigned updates an existing one in
    ''' place.
    ''' </summary>
    Public Overrides Sub SetUnlockedReferenceSystem()
        Dim v1 As New Vector3F(Me.Node(1).GetAsVector3F, Me.Node(0).GetAsVector3F)
        Dim v2 As New Vector3F(Me.Node(3).GetAsVector3F, Me.Node(0).GetAsVector3F)
        MainReferenceSystem = New ReferenceSystem("", model, Model.RSCollectionType.Global, 0, 0, Me.Node(0).GetAsVector3F, v1, v2, Nothing)
        MainReferenceSystem.MakeParent(Wall.MainReferenceSystem, False)
    End Sub
    ''' <summary>
    ''' Bounding box of the corners in wall-local coordinates, taken as the minimum and maximum of
    ''' the four GetLocalX and GetLocalY values relative to Wall. Corners at local
    ''' (0,0),(4,0),(4,3),(0,3) give XMin 0, XMax 4, YMin 0 and YMax 3.
    ''' </summary>
    Public Sub CalculateExtensionInWall()
        Dim n1 As Node = Node(0)
        Dim n2 As Node = Node(1)
        Dim n3 As Node = Node(2)
        Dim n4 As Node = Node(3)

        XMin = UtilBase.Min(n1.GetLocalX(Wall), n2.GetLocalX(Wall), n3.GetLocalX(Wall), n4.GetLocalX(Wall))
        XMax = UtilBase.Max(n1.GetLocalX(Wall), n2.GetLocalX(Wall), n3.GetLocalX(Wall), n4.GetLocalX(Wall))
        YMin = UtilBase.Min(n1.GetLocalY(Wall), n2.GetLocalY(Wall), n3.GetLocalY(Wall), n4.GetLocalY(Wall))
        YMax = UtilBase.Max(n1.GetLocalY(Wall), n2.GetLocalY(Wall), n3.GetLocalY(Wall), n4.GetLocalY(Wall))
    End Sub

    ''' <summary>
    ''' Rebuilds everything that depends on the nodes once they are set. That covers a new joint
    ''' collection with four joints appended to the wall's list, B and H, L as 3D distances, SinA
    ''' and CosA, the wall-local extent, node-offset storage, and a new diagonal spring added to the
    ''' wall. Earlier joints and springs of this quad are not taken out of the wall's lists here.
    ''' The reference system changes only when NeedToUpdateReferenceSystem is True; inSerialize
    ''' passes False.
    ''' </summary>
    Public Overrides Sub NodeAssigned(ByVal NeedToUpdateReferenceSystem As Boolean)
        Joints = New JointCollection()
        For i = 0 To 3
            Joints.Add(New Joint(Me, i, Wall.Elements.Joints.Count, Me.Node(i)))
            Wall.Elements.Joints.Add(Joints(i))
        Next

        B = Math.Abs(Me.Node(2).GetLocalX(Wall) - Me.Node(0).GetLocalX(Wall))
        H = Math.Abs(Me.Node(2).GetLocalY(Wall) - Me.Node(0).GetLocalY(Wall))
        L(0) = UtilModel.DistanceBetween(Me.Node(0), Me.Node(1))
        L(1) = UtilModel.DistanceBetween(Me.Node(1), Me.Node(2))
        L(2) = UtilModel.DistanceBetween(Me.Node(2), Me.Node(3))
        L(3) = UtilModel.DistanceBetween(Me.Node(3), Me.Node(0))

        Dim lenX As Single = Math.Sqrt((Me.Node(0).x - Me.Node(1).x) ^ 2 + (Me.Node(0).y - Me.Node(1).y) ^ 2 + (Me.Node(0).z - Me.Node(1).z) ^ 2)
        Dim cx As Single = (Me.Node(1).GetLocalX(Wall) - Me.Node(0).GetLocalX(Wall))
        Dim cy As Single = (Me.Node(1).GetLocalY(Wall) - Me.Node(0).GetLocalY(Wall))
        SinA = cy / lenX
        CosA = cx / lenX

        XMin = UtilBase.Min(Me.Node(0).GetLocalX(Wall), Me.Node(1).GetLocalX(Wall), Me.Node(2).GetLocalX(Wall), Me.Node(3).GetLocalX(Wall))
        XMax = UtilBase.Max(Me.Node(0).GetLocalX(Wall), Me.Node(1).GetLocalX(Wall), Me.Node(2).GetLocalX(Wall), Me.Node(3).GetLocalX(Wall))
        YMin = UtilBase.Min(Me.Node(0).GetLocalY(Wall), Me.Node(1).GetLocalY(Wall), Me.Node(2).GetLocalY(Wall), Me.Node(3).GetLocalY(Wall))
        YMax = UtilBase.Max(Me.Node(0).GetLocalY(Wall), Me.Node(1).GetLocalY(Wall), Me.Node(2).GetLocalY(Wall), Me.Node(3).GetLocalY(Wall))

        AllocNodeOffset()

        TreeNodeSprings = Nothing
        Dim s As String = model.InfoProvider.SpringTypeString(Model.SpringType.Diagonal, True)
        SpringsDiagonal(0) = New Spring(model, Me, 1, 0, 0)
        SpringsDiagonal(0).SetPoint(0, 0)
        SpringsDiagonal(0).SetPoint(1, 2)
        SpringsDiagonal(0).TreeNode = Nothing
        Wall.Elements.Springs.Add(SpringsDiagonal(0))

        ' An existing reference system is detached from its parent, reset with Sett at the new
        ' Node(0) and edge directions, and parented to the wall again. When none exists, one is
        ' created exactly as in SetUnlockedReferenceSystem.
        If NeedToUpdateReferenceSystem Then
            Dim v1 As New Vector3F(Me.Node(1).GetAsVector3F, Me.Node(0).GetAsVector3F)
            Dim v2 As New Vector3F(Me.Node(3).GetAsVector3F, Me.Node(0).GetAsVector3F)
            If MainReferenceSystem Is Nothing Then
                MainReferenceSystem = New ReferenceSystem("", model, Model.RSCollectionType.Global, 0, 0, Me.Node(0).GetAsVector3F, v1, v2, Nothing)
            Else
                MainReferenceSystem.Parent = Nothing
                MainReferenceSystem.Sett(Me.Node(0).GetAsVector3F, v1, v2, Nothing)
            End If
            MainReferenceSystem.MakeParent(Wall.MainReferenceSystem, False)
        End If

        CalculateExtensionInWall()
    End Sub

    Public Overrides ReadOnly Property Type() As Integer
        Get
            Return Model.elemQuad
        End Get
    End Property

    ''' <summary>
    ''' Fills the property list in a fixed group order: properties, nodes, geometry, materials and,
    ''' in one execution mode, region data. Direction and interface-edge items follow. Each group
    ''' opens with AddGroup under its PropertyBoxGroup id and closes with RealisePref before the
    ''' next one starts, and BeginUpdate and EndUpdate bracket the whole fill.
    ''' </summary>
    Public Overrides Sub ShowProps(ByVal lst As EditableListView)
        Dim SS As Section
        Dim i As Integer
        lst.SetElement(Me)
        lst.BeginUpdate()

        'test inizialise lista SectionsForLayers
        For i = 0 To Wall.Traces.Count - 1
            Dim trace01 As Trace = Wall.Traces(i)
            Dim SS01 As Section = Nothing
        Next


        Dim O As cEditableGroup
        ' The base element's items are added ahead of this quad's own groups.
        MyBase.ShowProps(lst)


        ' The Props group lists the Id, the UniversalID in the execution mode tested here, a link
        ' to the owning wall, and the format kind and name.
        O = lst.AddGroup(Language.GetFromDictionary("Quad", "Quad_Msg001"), PropertyBoxGroup.Props, PropertyBoxPreferences)
        lst.AddShowItem("ID", Str(Id), cEditableItem.DataItemIntegerNumberType.Unspecified)
        If BaseMain.ExecutionMode = BaseMain.ExecutionModeType.EvoMeccV2 Then lst.AddShowItem("UID", UniversalID, cEditableItem.DataItemIntegerNumberType.Unspecified)
        lst.AddElementLinkItem(Language.GetFromDictionary("Quad", "Quad_Msg002"), Wall, cEditableItem.DataItemIntegerNumberType.Unspecified)
        ' Without a Format the format kind shows a fixed text. With one, the label depends on
        ' FormatType (masonry panel, RC wall or other) and the format name follows.
        If Format Is Nothing Then
            lst.AddShowItem(Language.GetFromDictionary("BaseMain", "BaseMain_Formato"), Language.GetFromDictionary("Quad", "Quad_Msg003"), cEditableItem.DataItemIntegerNumberType.Unspecified)
        Else
            If Format.FormatType = formatType.MasonryPanel Then
                lst.AddShowItem(Language.GetFromDictionary("Quad", "Quad_Msg004"), "Quad", cEditableItem.DataItemIntegerNumberType.Unspecified)
            ElseIf Format.FormatType = formatType.RCWall Then
                lst.AddShowItem(Language.GetFromDictionary("Quad", "Quad_Msg005"), Language.GetFromDictionary("Quad", "Quad_Msg006"), cEditableItem.DataItemIntegerNumberType.Unspecified)
            Else
                lst.AddShowItem(Language.GetFromDictionary("Quad", "Quad_Msg007"), Language.GetFromDictionary("Quad", "Quad_Msg008"), cEditableItem.DataItemIntegerNumberType.Unspecified)
            End If
            lst.AddShowItem(Language.GetFromDictionary("BaseMain", "BaseMain_Formato"), Format.Name, cEditableItem.DataItemIntegerNumberType.Unspecified)
        End If
        O.RealisePref()

        O = lst.AddGroup(Language.GetFromDictionary("Quad", "Quad_Msg009"), PropertyBoxGroup.Nodes, PropertyBoxPreferences)
        ' The node group links to the design nodes Node(0..3), or to ComputationalNode(0..3) while
        ' the model shows the computational model. In the execution mode tested here each link
        ' text also carries the node's GetEvoNodeString.
        If BaseMain.ExecutionMode = BaseMain.ExecutionModeType.EvoMeccV2 Then
            If Not model.ShowComputationalModel Then
                lst.AddElementLinkItem(Language.GetFromDictionary("Quad", "Quad_Msg010") & Me.Node(0).GetEvoNodeString, Me.Node(0), cEditableItem.DataItemIntegerNumberType.Unspecified)
                lst.AddElementLinkItem(Language.GetFromDictionary("Quad", "Quad_Msg011") & Me.Node(1).GetEvoNodeString, Me.Node(1), cEditableItem.DataItemIntegerNumberType.Unspecified)
                lst.AddElementLinkItem(Language.GetFromDictionary("Quad", "Quad_Msg012") & Me.Node(2).GetEvoNodeString, Me.Node(2), cEditableItem.DataItemIntegerNumberType.Unspecified)
                lst.AddElementLinkItem(Language.GetFromDictionary("Quad", "Quad_Msg013") & Me.Node(3).GetEvoNodeString, Me.Node(3), cEditableItem.DataItemIntegerNumberType.Unspecified)
            Else
                lst.AddElementLinkItem(Language.GetFromDictionary("Quad", "Quad_Msg014") & ComputationalNode(0).GetEvoNodeString, ComputationalNode(0), cEditableItem.DataItemIntegerNumberType.Unspecified)
                lst.AddElementLinkItem(Language.GetFromDictionary("Quad", "Quad_Msg015") & ComputationalNode(1).GetEvoNodeString, ComputationalNode(1), cEditableItem.DataItemIntegerNumberType.Unspecified)
                lst.AddElementLinkItem(Language.GetFromDictionary("Quad", "Quad_Msg016") & ComputationalNode(2).GetEvoNodeString, ComputationalNode(2), cEditableItem.DataItemIntegerNumberType.Unspecified)
                lst.AddElementLinkItem(Language.GetFromDictionary("Quad", "Quad_Msg017") & ComputationalNode(3).GetEvoNodeString, ComputationalNode(3), cEditableItem.DataItemIntegerNumberType.Unspecified)
            End If
        Else
            If Not model.ShowComputationalModel Then
                lst.AddElementLinkItem(Language.GetFromDictionary("Quad", "Quad_Msg018"), Me.Node(0), cEditableItem.DataItemIntegerNumberType.Unspecified)
                lst.AddElementLinkItem(Language.GetFromDictionary("Quad", "Quad_Msg019"), Me.Node(1), cEditableItem.DataItemIntegerNumberType.Unspecified)
                lst.AddElementLinkItem(Language.GetFromDictionary("Quad", "Quad_Msg020"), Me.Node(2), cEditableItem.DataItemIntegerNumberType.Unspecified)
                lst.AddElementLinkItem(Language.GetFromDictionary("Quad", "Quad_Msg021"), Me.Node(3), cEditableItem.DataItemIntegerNumberType.Unspecified)
            Else
                lst.AddElementLinkItem(Language.GetFromDictionary("Quad", "Quad_Msg022"), ComputationalNode(0), cEditableItem.DataItemIntegerNumberType.Unspecified)
                lst.AddElementLinkItem(Language.GetFromDictionary("Quad", "Quad_Msg023"), ComputationalNode(1), cEditableItem.DataItemIntegerNumberType.Unspecified)
                lst.AddElementLinkItem(Language.GetFromDictionary("Quad", "Quad_Msg024"), ComputationalNode(2), cEditableItem.DataItemIntegerNumberType.Unspecified)
                lst.AddElementLinkItem(Language.GetFromDictionary("Quad", "Quad_Msg025"), ComputationalNode(3), cEditableItem.DataItemIntegerNumberType.Unspecified)
            End If
        End If
        O.RealisePref()

        '*************************************************************************************
        O = lst.AddGroup(Language.GetFromDictionary("Quad", "Quad_Msg026"), PropertyBoxGroup.Geometry, PropertyBoxPreferences)
        If Format Is Nothing Then
            lst.AddShowItem(Language.GetFromDictionary("Quad", "Quad_Msg027"), Language.GetFromDictionary("Quad", "Quad_Msg028"), cEditableItem.DataItemIntegerNumberType.Unspecified)
        Else
            ' Both branches show Format.Thickness; OverridingFeatures only changes the label.
            If OverridingFeatures Is Nothing Then
                lst.AddShowItem(Language.GetFromDictionary("Quad", "Quad_Msg029"), UtilBase.FormatStd(Format.Thickness), cEditableItem.DataItemIntegerNumberType.Unspecified)
            Else
                lst.AddShowItem(Language.GetFromDictionary("Quad", "Quad_Msg030"), UtilBase.FormatStd(Format.Thickness), cEditableItem.DataItemIntegerNumberType.Unspecified)
            End If
        End If
        O.RealisePref()

        '*************************************************************************************
        O = lst.AddGroup(Language.GetFromDictionary("Quad", "Quad_Msg031"), PropertyBoxGroup.Materials, PropertyBoxPreferences)
        If Format Is Nothing Then
            lst.AddShowItem(Language.GetFromDictionary("Quad", "Quad_Msg032"), Language.GetFromDictionary("Quad", "Quad_Msg033"), cEditableItem.DataItemIntegerNumberType.Unspecified)
        Else
            ' The material name always comes from the Format cast to MasonryWallTemplate.
            ' OverridingFeatures and FormatType only pick the label.
            If OverridingFeatures Is Nothing Then
                If Format.FormatType = formatType.MasonryPanel Then
                    lst.AddShowItem(Language.GetFromDictionary("Quad", "Quad_Msg034"), DirectCast(Format, MasonryWallTemplate).MasonryMaterial.Name, cEditableItem.DataItemIntegerNumberType.Unspecified)
                Else
                    lst.AddShowItem(Language.GetFromDictionary("Quad", "Quad_Msg035"), DirectCast(Format, MasonryWallTemplate).MasonryMaterial.Name, cEditableItem.DataItemIntegerNumberType.Unspecified)
                End If
            Else
                lst.AddShowItem(Language.GetFromDictionary("Quad", "Quad_Msg036"), DirectCast(Format, MasonryWallTemplate).MasonryMaterial.Name, cEditableItem.DataItemIntegerNumberType.Unspecified)
            End If
        End If
        O.RealisePref()

        '*************************************************************************************
        If BaseMain.ExecutionMode = BaseMain.ExecutionModeType.EvoMeccV2 Then
            ' Region data lists the two trace end points, every region point and every
            ' mesh-conditioner point, numbered from 1. A missing trace, region or conditioner gets
            ' a placeholder text instead.
            O = lst.AddGroup(Language.GetFromDictionary("Quad", "Quad_Msg037"), PropertyBoxGroup.Region, PropertyBoxPreferences)
            If Me.Trace Is Nothing Then
                lst.AddShowItem(Language.GetFromDictionary("Quad", "Quad_Msg038"), Language.GetFromDictionary("Quad", "Quad_Msg039"), cEditableItem.DataItemIntegerNumberType.Real)
            Else
                lst.AddShowItem(Language.GetFromDictionary("Quad", "Quad_Msg040"), Trace.cs1.Point.GetAsString(), cEditableItem.DataItemIntegerNumberType.Real)
                lst.AddShowItem(Language.GetFromDictionary("Quad", "Quad_Msg041"), Trace.cs2.Point.GetAsString(), cEditableItem.DataItemIntegerNumberType.Real)
            End If
            If Me.Region Is Nothing Then
                lst.AddShowItem(Language.GetFromDictionary("Quad", "Quad_Msg042"), Language.GetFromDictionary("Quad", "Quad_Msg043"), cEditableItem.DataItemIntegerNumberType.Real)
            Else
                For i = 0 To Region.Points.Count - 1
                    lst.AddShowItem(Language.GetFromDictionary("Quad", "Quad_Msg044") & Trim(Str(i + 1)), Region.Points(i).GetAsString(), cEditableItem.DataItemIntegerNumberType.Real)
                Next
            End If
            If Me.MeshConditioner Is Nothing Then
                lst.AddShowItem(Language.GetFromDictionary("Quad", "Quad_Msg045"), Language.GetFromDictionary("Quad", "Quad_Msg046"), cEditableItem.DataItemIntegerNumberType.Real)
            Else
                For i = 0 To MeshConditioner.Points.Count - 1
                    lst.AddShowItem(Language.GetFromDictionary("Quad", "Quad_Msg047") & Trim(Str(i + 1)), MeshConditioner.Points(i).GetAsString(), cEditableItem.DataItemIntegerNumberType.Real)
                Next
            End If
            O.RealisePref()
        End If

        ' AddDirectionProps and AddInterfaceEdgeProps run last, still inside the BeginUpdate and
        ' EndUpdate bracket.
        AddDirectionProps(lst, False)

        AddInterfaceEdgeProps(lst)

        lst.EndUpdate()
    End Sub

    ''' <summary>
    ''' Returns this quad's entry in the response tree indexed by Wall.ModelIndex and WallIndex, or
    ''' Nothing when there is nothing to show. That covers no current analysis, analysis type None,
    ''' no analysis object, no response, no wall or quad entry, and state anNotExec. GDL analyses
    ''' read model.GdlResponse directly, without those checks. A state other than anNotExec,
    ''' anIncomplete or anExec leaves the result at its default, Nothing.
    ''' </summary>
    Public Function GetResponse() As QuadResponse
        If model.CurrentAn Is Nothing Then
            GetResponse = Nothing
            Exit Function
        ElseIf model.CurrentAn.AnType = AnalysisType.None Then
            GetResponse = Nothing
            Exit Function
        ElseIf model.CurrentAn.AnType = AnalysisType.GDL Then
            GetResponse = model.GdlResponse.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex)
            Exit Function

        End If

        If model.CurrentAn.An Is Nothing Then
            GetResponse = Nothing
            Exit Function
        ElseIf model.Response Is Nothing Then
            GetResponse = Nothing
            Exit Function
        ElseIf model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then
            GetResponse = Nothing
            Exit Function
        ElseIf model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex) Is Nothing Then
            GetResponse = Nothing
            Exit Function
        End If
        Dim State As Integer = model.CurrentAn.An.CurrentState 'td
        Select Case State
            Case Analysis.anNotExec
                GetResponse = Nothing
                Exit Function
            Case Analysis.anIncomplete, Analysis.anExec
                GetResponse = model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex)
                Exit Function
        End Select
    End Function

    ''' <summary>
    ''' Global displacement of corner i as a vector built from the three component functions. A
    ''' negative i gives the mean of the four corners.
    ''' </summary>
    Public Function CurrentDeformation(ByVal i As Integer) As Vector3F
        Return New Vector3F(CurrentXDeformation(i), CurrentYDeformation(i), CurrentZDeformation(i))
    End Function
    ''' <summary>
    ''' Element-local counterpart of CurrentDeformation, built from the three local component
    ''' functions.
    ''' </summary>
    Public Function CurrentLocalDeformation(ByVal i As Integer) As Vector3F
        Return New Vector3F(CurrentXLocalDeformation(i), CurrentYLocalDeformation(i), CurrentZLocalDeformation(i))
    End Function
    ''' <summary>
    ''' Global x displacement of corner i. A negative i returns the mean of corners 0..3, so 1, 2, 3
    ''' and 2 give 2. GDL analyses read the stored per-corner value. Otherwise, once the
    ''' GetResponse-style guards pass (each failure gives 0), ugdl(0..5) act as a rigid motion about
    ''' G: translation ugdl(0..2) plus rotation ugdl(3..5) crossed with the corner's offset from G.
    ''' For x that is ugdl(0) + ugdl(4)·(z − G.z) − ugdl(5)·(y − G.y).
    ''' </summary>
    Public Overloads Function CurrentXDeformation(ByVal i As Integer) As Single
        If model.CurrentAn Is Nothing Then
            CurrentXDeformation = 0
            Exit Function
        End If
        If i < 0 Then
            CurrentXDeformation = 0.25 * (CurrentXDeformation(0) + CurrentXDeformation(1) + CurrentXDeformation(2) + CurrentXDeformation(3))
            Exit Function
        ElseIf model.CurrentAn.AnType = AnalysisType.None Then
            CurrentXDeformation = 0
            Exit Function
        ElseIf model.CurrentAn.AnType = AnalysisType.GDL Then
            CurrentXDeformation = model.GdlResponse.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).GetUx(i).Data(0)
            Exit Function
        End If

        If model.CurrentAn.An Is Nothing Then
            CurrentXDeformation = 0
            Exit Function
        ElseIf model.Response Is Nothing Then
            CurrentXDeformation = 0
            Exit Function
        ElseIf model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then
            CurrentXDeformation = 0
            Exit Function
        ElseIf model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex) Is Nothing Then
            CurrentXDeformation = 0
            Exit Function
        ElseIf model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).GetUx(i) Is Nothing Then
            CurrentXDeformation = 0
            Exit Function
        End If
        Select Case model.CurrentAn.An.CurrentState
            Case Analysis.anNotExec
                CurrentXDeformation = 0
                Exit Function
            Case Analysis.anIncomplete, Analysis.anExec
                ' Example: with ugdl(5) = 0.01, everything else 0, and the corner 1 above G in y,
                ' the result is −0.01.
                CurrentXDeformation = model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).ugdl(0).Data(0) + model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).ugdl(4).Data(0) * (Node(i).z - G.z) + model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).ugdl(5).Data(0) * (-Node(i).y + G.y)
                Exit Function
        End Select
    End Function
    ''' <summary>
    ''' Global y displacement, with the same guards and averaging as CurrentXDeformation. The
    ''' rigid-motion term is ugdl(1) − ugdl(3)·(z − G.z) + ugdl(5)·(x − G.x). Continuing the
    ''' previous example, a corner 2 from G in x with ugdl(5) = 0.01 moves 0.02 in y.
    ''' </summary>
    Public Overloads Function CurrentYDeformation(ByVal i As Integer) As Single
        If model.CurrentAn Is Nothing Then
            CurrentYDeformation = 0
            Exit Function
        End If
        If i < 0 Then
            CurrentYDeformation = 0.25 * (CurrentYDeformation(0) + CurrentYDeformation(1) + CurrentYDeformation(2) + CurrentYDeformation(3))
            Exit Function
        ElseIf model.CurrentAn.AnType = AnalysisType.None Then
            CurrentYDeformation = 0
            Exit Function
        ElseIf model.CurrentAn.AnType = AnalysisType.GDL Then
            CurrentYDeformation = model.GdlResponse.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).GetUy(i).Data(0)
            Exit Function
        End If
        If model.CurrentAn.An Is Nothing Then
            CurrentYDeformation = 0
            Exit Function
        ElseIf model.Response Is Nothing Then
            CurrentYDeformation = 0
            Exit Function
        ElseIf model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then
            CurrentYDeformation = 0
            Exit Function
        ElseIf model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex) Is Nothing Then
            CurrentYDeformation = 0
            Exit Function
        ElseIf model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).GetUy(i) Is Nothing Then
            CurrentYDeformation = 0
            Exit Function
        End If

        Select Case model.CurrentAn.An.CurrentState
            Case Analysis.anNotExec
                CurrentYDeformation = 0
                Exit Function
            Case Analysis.anIncomplete, Analysis.anExec
                CurrentYDeformation = model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).ugdl(1).Data(0) + model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).ugdl(3).Data(0) * (-Node(i).z + G.z) + model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).ugdl(5).Data(0) * (Node(i).x - G.x)
                Exit Function
        End Select
    End Function

    ''' <summary>
    ''' Global z displacement with the same guards. The rigid-motion term is ugdl(2) + ugdl(3)·(y −
    ''' G.y) − ugdl(4)·(x − G.x), and anIncomplete and anExec both use it.
    ''' </summary>
    Public Overloads Function CurrentZDeformation(ByVal i As Integer) As Single
        If model.CurrentAn Is Nothing Then
            CurrentZDeformation = 0
            Exit Function
        ElseIf i < 0 Then
            CurrentZDeformation = 0.25 * (CurrentZDeformation(0) + CurrentZDeformation(1) + CurrentZDeformation(2) + CurrentZDeformation(3))
            Exit Function
        ElseIf model.CurrentAn.AnType = AnalysisType.None Then
            CurrentZDeformation = 0
            Exit Function
        ElseIf model.CurrentAn.AnType = AnalysisType.GDL Then
            CurrentZDeformation = model.GdlResponse.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).GetUz(i).Data(0)
            Exit Function
        End If
        If model.CurrentAn.An Is Nothing Then
            CurrentZDeformation = 0
            Exit Function
        ElseIf model.Response Is Nothing Then
            CurrentZDeformation = 0
            Exit Function
        ElseIf model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then
            CurrentZDeformation = 0
            Exit Function
        ElseIf model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex) Is Nothing Then
            CurrentZDeformation = 0
            Exit Function
        ElseIf model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).GetUz(i) Is Nothing Then
            CurrentZDeformation = 0
            Exit Function
        End If
        Select Case model.CurrentAn.An.CurrentState
            Case Analysis.anNotExec
                CurrentZDeformation = 0
                Exit Function
            Case Analysis.anIncomplete
                CurrentZDeformation = model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).ugdl(2).Data(0) + model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).ugdl(3).Data(0) * (Node(i).y - G.y) + model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).ugdl(4).Data(0) * (-Node(i).x + G.x)
            Case Analysis.anExec
                CurrentZDeformation = model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).ugdl(2).Data(0) + model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).ugdl(3).Data(0) * (Node(i).y - G.y) + model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).ugdl(4).Data(0) * (-Node(i).x + G.x)
        End Select
    End Function

    ''' <summary>
    ''' Displacement of corner i along the element's own x axis. It is read straight from the stored
    ''' per-corner local values (GetuxLoc), not recomputed from ugdl. A negative i averages the four
    ''' corners, and missing data or anNotExec give 0.
    ''' </summary>
    Public Overloads Function CurrentXLocalDeformation(ByVal i As Integer) As Single
        If i < 0 Then
            CurrentXLocalDeformation = 0.25 * (CurrentXLocalDeformation(0) + CurrentXLocalDeformation(1) + CurrentXLocalDeformation(2) + CurrentXLocalDeformation(3))
            Exit Function
        ElseIf model.CurrentAn.AnType = AnalysisType.None Then
            CurrentXLocalDeformation = 0
            Exit Function
        ElseIf model.CurrentAn.AnType = AnalysisType.GDL Then
            CurrentXLocalDeformation = model.GdlResponse.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).GetuxLoc(i).Data(0)
            Exit Function
        End If
        If model.CurrentAn.An Is Nothing Then
            CurrentXLocalDeformation = 0
            Exit Function
        ElseIf model.Response Is Nothing Then
            CurrentXLocalDeformation = 0
            Exit Function
        ElseIf model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then
            CurrentXLocalDeformation = 0
            Exit Function
        ElseIf model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex) Is Nothing Then
            CurrentXLocalDeformation = 0
            Exit Function
        ElseIf model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).GetUxLoc(i) Is Nothing Then
            CurrentXLocalDeformation = 0
            Exit Function
        End If
        Select Case model.CurrentAn.An.CurrentState
            Case Analysis.anNotExec
                CurrentXLocalDeformation = 0
                Exit Function
            Case Analysis.anIncomplete, Analysis.anExec
                CurrentXLocalDeformation = model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).GetuxLoc(i).Data(0)
                Exit Function
        End Select
    End Function
    ''' <summary>
    ''' Local y counterpart of CurrentXLocalDeformation, read from GetuyLoc with the same averaging
    ''' and zero fallbacks.
    ''' </summary>
    Public Overloads Function CurrentYLocalDeformation(ByVal i As Integer) As Single
        If i < 0 Then
            CurrentYLocalDeformation = 0.25 * (CurrentYLocalDeformation(0) + CurrentYLocalDeformation(1) + CurrentYLocalDeformation(2) + CurrentYLocalDeformation(3))
            Exit Function
        ElseIf model.CurrentAn.AnType = AnalysisType.None Then
            CurrentYLocalDeformation = 0
            Exit Function
        ElseIf model.CurrentAn.AnType = AnalysisType.GDL Then
            CurrentYLocalDeformation = model.GdlResponse.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).GetuyLoc(i).Data(0)
            Exit Function
        End If

        If model.CurrentAn.An Is Nothing Then
            CurrentYLocalDeformation = 0
            Exit Function
        ElseIf model.Response Is Nothing Then
            CurrentYLocalDeformation = 0
            Exit Function
        ElseIf model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then
            CurrentYLocalDeformation = 0
            Exit Function
        ElseIf model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex) Is Nothing Then
            CurrentYLocalDeformation = 0
            Exit Function
        ElseIf model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).GetuyLoc(i) Is Nothing Then
            CurrentYLocalDeformation = 0
            Exit Function
        End If
        Select Case model.CurrentAn.An.CurrentState
            Case Analysis.anNotExec
                CurrentYLocalDeformation = 0
                Exit Function
            Case Analysis.anIncomplete, Analysis.anExec
                CurrentYLocalDeformation = model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).GetuyLoc(i).Data(0)
                Exit Function
        End Select
    End Function
    ''' <summary>
    ''' Local z counterpart, read from GetuzLoc. anIncomplete and anExec both return the stored
    ''' value.
    ''' </summary>
    Public Overloads Function CurrentZLocalDeformation(ByVal i As Integer) As Single
        If i < 0 Then
            CurrentZLocalDeformation = 0.25 * (CurrentZLocalDeformation(0) + CurrentZLocalDeformation(1) + CurrentZLocalDeformation(2) + CurrentZLocalDeformation(3))
            Exit Function
        ElseIf model.CurrentAn.AnType = AnalysisType.None Then
            CurrentZLocalDeformation = 0
            Exit Function
        ElseIf model.CurrentAn.AnType = AnalysisType.GDL Then
            CurrentZLocalDeformation = model.GdlResponse.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).GetuzLoc(i).Data(0)
            Exit Function
        End If

        If model.CurrentAn.An Is Nothing Then
            CurrentZLocalDeformation = 0
            Exit Function
        ElseIf model.Response Is Nothing Then
            CurrentZLocalDeformation = 0
            Exit Function
        ElseIf model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then
            CurrentZLocalDeformation = 0
            Exit Function
        ElseIf model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex) Is Nothing Then
            CurrentZLocalDeformation = 0
            Exit Function
        ElseIf model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).GetuzLoc(i) Is Nothing Then
            CurrentZLocalDeformation = 0
            Exit Function
        End If
        Select Case model.CurrentAn.An.CurrentState
            Case Analysis.anNotExec
                CurrentZLocalDeformation = 0
                Exit Function
            Case Analysis.anIncomplete
                CurrentZLocalDeformation = model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).GetuzLoc(i).Data(0)
                Exit Function
            Case Analysis.anExec
                CurrentZLocalDeformation = model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).GetuzLoc(i).Data(0)
                Exit Function
        End Select
    End Function


    ''' <summary>
    ''' CurrentFD0 and CurrentFD1 read the first value of fDiag(0) and fDiag(1) without the guards
    ''' used above. A response for this wall and quad must exist before either is called.
    ''' </summary>
    Public Function CurrentFD0() As Single
        CurrentFD0 = model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).fDiag(0).Data(0)
    End Function
    Public Function CurrentFD1() As Single
        CurrentFD1 = model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).fDiag(1).Data(0)
    End Function

    ''' <summary>
    ''' State of the quad's single diagonal spring. Only i = 0 is accepted; any other value raises
    ''' error 200 once a current analysis exists. Unloaded is returned when any data is missing, for
    ''' None and GDL analyses, and for anNotExec. Otherwise the first value of the spring's State
    ''' result under SpringType.Diagonal is returned as a SpringState. StringToShow and
    ''' UpdatePolygons use this to choose labels and drawings.
    ''' </summary>
    Public Function CurrentSpringStatus(ByVal i As Integer) As SpringState
        If model.CurrentAn Is Nothing Then
            CurrentSpringStatus = SpringState.Unloaded
            Exit Function
        End If

        If i <> 0 Then Error 200
        If model.CurrentAn.AnType = AnalysisType.None Then
            CurrentSpringStatus = SpringState.Unloaded
            Exit Function
        ElseIf model.CurrentAn.AnType = AnalysisType.GDL Then
            CurrentSpringStatus = SpringState.Unloaded
            Exit Function
        End If
        If model.CurrentAn.An Is Nothing Then
            CurrentSpringStatus = SpringState.Unloaded
            Exit Function
        ElseIf model.Response Is Nothing OrElse model.Response.WallResponses Is Nothing Then
            CurrentSpringStatus = SpringState.Unloaded
            Exit Function
        ElseIf model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then
            CurrentSpringStatus = SpringState.Unloaded
            Exit Function
        End If
        Select Case model.CurrentAn.An.CurrentState
            Case Analysis.anNotExec
                CurrentSpringStatus = SpringState.Unloaded
                Exit Function
            Case Analysis.anIncomplete, Analysis.anExec
                If model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).SpringGroupResponses(Model.SpringType.Diagonal) Is Nothing Then
                    CurrentSpringStatus = SpringState.Unloaded
                    Exit Function
                End If
                If model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).SpringGroupResponses(Model.SpringType.Diagonal).SpringResponses(i) Is Nothing Then
                    CurrentSpringStatus = SpringState.Unloaded
                    Exit Function
                End If
                If model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).SpringGroupResponses(Model.SpringType.Diagonal).SpringResponses(i).State Is Nothing Then
                    CurrentSpringStatus = SpringState.Unloaded
                    Exit Function
                End If
                CurrentSpringStatus = model.Response.WallResponses(Wall.ModelIndex).QuadResponses(WallIndex).SpringGroupResponses(Model.SpringType.Diagonal).SpringResponses(i).State.Data(0)
        End Select
    End Function

    ''' <summary>
    ''' Applies the rigid-body expressions of CurrentXDeformation to all four corners from one
    ''' six-value gdl vector, and gives the same displacements in the element's own axes. ux, uy,
    ''' uz and the local arrays need four slots each.
    ''' </summary>
    Public Sub DisplacementsFromGdl(ByVal gdl() As Single, ByRef ux() As Single, ByRef uy() As Single, ByRef uz() As Single, ByRef uxloc() As Single, ByRef uyloc() As Single, ByRef uzloc() As Single)
        ux(0) = gdl(0) + gdl(4) * (Node(0).z - G.z) + gdl(5) * (-Node(0).y + G.y)
        uy(0) = gdl(1) + gdl(3) * (-Node(0).z + G.z) + gdl(5) * (Node(0).x - G.x)
        uz(0) = gdl(2) + gdl(3) * (Node(0).y - G.y) + gdl(4) * (-Node(0).x + G.x)
        ux(1) = gdl(0) + gdl(4) * (Node(1).z - G.z) + gdl(5) * (-Node(1).y + G.y)
        uy(1) = gdl(1) + gdl(3) * (-Node(1).z + G.z) + gdl(5) * (Node(1).x - G.x)
        uz(1) = gdl(2) + gdl(3) * (Node(1).y - G.y) + gdl(4) * (-Node(1).x + G.x)
        ux(2) = gdl(0) + gdl(4) * (Node(2).z - G.z) + gdl(5) * (-Node(2).y + G.y)
        uy(2) = gdl(1) + gdl(3) * (-Node(2).z + G.z) + gdl(5) * (Node(2).x - G.x)
        uz(2) = gdl(2) + gdl(3) * (Node(2).y - G.y) + gdl(4) * (-Node(2).x + G.x)
        ux(3) = gdl(0) + gdl(4) * (Node(3).z - G.z) + gdl(5) * (-Node(3).y + G.y)
        uy(3) = gdl(1) + gdl(3) * (-Node(3).z + G.z) + gdl(5) * (Node(3).x - G.x)
        uz(3) = gdl(2) + gdl(3) * (Node(3).y - G.y) + gdl(4) * (-Node(3).x + G.x)
        ' Each corner's global displacement is converted into the element's reference system only
        ' after all twelve global values are filled. The results go into uxloc, uyloc and uzloc.
        For i As Integer = 0 To 3
            ConvertDispFromGlobal(ux(i), uy(i), uz(i), uxloc(i), uyloc(i), uzloc(i))
        Next
    End Sub

    ''' <summary>
    ''' Turns four in-plane force values into global corner forces. Fgdl(0) and Fgdl(2) act as one
    ''' component and Fgdl(1) and Fgdl(3) as the other, each shared by two corners: corner 0 takes
    ''' (0,3), corner 1 (0,1), corner 2 (2,1) and corner 3 (2,3). Each pair is rotated by the angle
    ''' of edge 0–1 (SinA, CosA) and given a zero out-of-plane part.
    ''' </summary>
    Public Sub InPlaneForcesFromGdl(ByVal Fgdl() As Single, ByRef Fx() As Single, ByRef Fy() As Single, ByRef Fz() As Single)
        Dim FfX(3), FfY(3), FfZ(3) As Single
        Dim FrelX(3), FrelY(3), FrelZ(3) As Single

        'rotation to the quad loc ref sys
        FfX(0) = Fgdl(0) * CosA - Fgdl(3) * SinA
        FfX(1) = Fgdl(0) * CosA - Fgdl(1) * SinA
        FfX(2) = Fgdl(2) * CosA - Fgdl(1) * SinA
        FfX(3) = Fgdl(2) * CosA - Fgdl(3) * SinA
        ' Example: with SinA = 1 and CosA = 0 (edge 0–1 along wall-local y), corner 0 gets FfX =
        ' −Fgdl(3) and FfY = Fgdl(0), the pair turned by 90 degrees.
        FfY(0) = Fgdl(0) * SinA + Fgdl(3) * CosA
        FfY(1) = Fgdl(0) * SinA + Fgdl(1) * CosA
        FfY(2) = Fgdl(2) * SinA + Fgdl(1) * CosA
        FfY(3) = Fgdl(2) * SinA + Fgdl(3) * CosA
        'only in-plane forces
        FfZ(0) = 0.0
        FfZ(1) = 0.0
        FfZ(2) = 0.0
        FfZ(3) = 0.0

        ' For a wall with ModelIndex 0 the rotated values go straight from the element's system to
        ' global. Otherwise ConvertToGlobal first puts them into FrelX, FrelY and FrelZ, and the
        ' wall's ConvertDispToGlobal then produces the global values.
        If Wall.ModelIndex = 0 Then
            For i = 0 To 3
                ConvertDispToGlobal(FfX(i), FfY(i), FfZ(i), Fx(i), Fy(i), Fz(i))
            Next
        Else
            For i = 0 To 3
                ConvertToGlobal(FfX(i), FfY(i), FfZ(i), FrelX(i), FrelY(i), FrelZ(i))
            Next
            For i = 0 To 3
                Wall.ConvertDispToGlobal(FrelX(i), FrelY(i), FrelZ(i), Fx(i), Fy(i), Fz(i))
            Next
        End If
    End Sub
    ''' <summary>
    ''' Mean wall-local x of the four corners; yG and zG do the same for y and z. They differ from
    ''' G, which is global and uses only the diagonal corners.
    ''' </summary>
    Public Function xG() As Single
        xG = 0.25 * (Node(0).GetLocalX(Wall) + Node(1).GetLocalX(Wall) + Node(2).GetLocalX(Wall) + Node(3).GetLocalX(Wall))
    End Function
    Public Function yG() As Single
        yG = 0.25 * (Node(0).GetLocalY(Wall) + Node(1).GetLocalY(Wall) + Node(2).GetLocalY(Wall) + Node(3).GetLocalY(Wall))
    End Function
    Public Function zG() As Single
        zG = 0.25 * (Node(0).GetLocalZ(Wall) + Node(1).GetLocalZ(Wall) + Node(2).GetLocalZ(Wall) + Node(3).GetLocalZ(Wall))
    End Function
    ''' <summary>
    ''' Midpoint of the diagonal Node(0)–Node(2) in global coordinates, which is the centroid for a
    ''' parallelogram. The rigid-motion displacement formulas, process_spring_group and
    ''' ReduceComputationalNode all measure offsets from it.
    ''' </summary>
    Public Function G() As Vector3F
        G = New Vector3F(Node(0).GetAsVector3F)
        G.Sum(Node(2).GetAsVector3F)
        G.Multiply(0.5)
    End Function
    ''' <summary>
    ''' Signed area of the quad projected on the global x-y plane: half the cross product of the
    ''' diagonals (Node(2) − Node(0)) × (Node(3) − Node(1)). The unit square (0,0),(1,0),(1,1),(0,1)
    ''' gives 0.5·(1 + 1) = 1. The clockwise order gives −1, and a panel standing in a vertical
    ''' plane gives 0.
    ''' </summary>
    Public Function PlanArea() As Single
        PlanArea = 0.5 * ((Node(3).x - Node(1).x) * (Node(0).y - Node(2).y) + (Node(0).x - Node(2).x) * (Node(1).y - Node(3).y))
    End Function

    ''' <summary>
    ''' Point on the line from G to ComputationalNode(i) at Factor times its distance: G +
    ''' Factor·(node − G). UpdatePolygons uses 0.99, so a corner 100 units from G is drawn 99 units
    ''' away and neighbouring panels do not share drawn edges.
    ''' </summary>
    Public Function ReduceComputationalNode(ByVal i As Integer, ByVal Factor As Single) As Vector3F
        Dim v As New Vector3F(ComputationalNode(i).GetAsVector3F, G)
        v.Multiply(Factor)
        v.Sum(G)
        ReduceComputationalNode = v
    End Function
    ''' <summary>
    ''' Rebuilds the drawn geometry. In the computational view one face is drawn from computational
    ''' corners pulled 1% toward G and shifted by DefScaleTotal times the current displacement. In
    ''' the design view with thickness shown and no QuickRegen, two offset faces built from NodeA
    ''' and NodeB are trimmed where frames meet the panel and joined into a solid, and slab faces
    ''' are added beside adjoining frames. Otherwise a single face on the nodes is drawn. Last,
    ''' vectorial drawings mark non-elastic diagonal and interface spring states.
    ''' </summary>
    Public Overrides Sub UpdatePolygons(Optional ByVal Undeformed As Boolean = False)
        Dim i As Integer
        Dim B As Single = Me.B, H As Single = Me.H

        Dim Node_X(3), Node_Y(3), Node_Z(3) As Single

        AttachedDrawings.AdditionalFaces = Nothing

        ' Stops without drawing when the corner set the current view needs is missing:
        ' computational nodes in the computational view, NodeA otherwise.
        If model.ShowComputationalModel Then
            If Me.ComputationalNode Is Nothing Then
                Exit Sub
            End If
        Else
            If Me.NodeA Is Nothing Then
                Exit Sub
            End If
        End If

        Dim nB As Node() = New Node(3) {}
        If model.ShowComputationalModel Then
            If ComputationalNode Is Nothing Then Exit Sub
            For i = 0 To 3
                nB(i) = ComputationalNode(i)
            Next
        Else
            For i = 0 To 3
                nB(i) = Node(i)
            Next
        End If

        For i = 0 To 3 'calculate of unit vector for defomation scaling
            Dim temp_X As Single, temp_Y As Single, temp_Z As Single
            ' While frame diagrams are shown the displacement is taken as zero, so the panel is
            ' drawn undeformed under the diagrams.
            If model.FrameDiagramsAreShown Then
                temp_X = 0
                temp_Y = 0
                temp_Z = 0
            Else
                temp_X = CurrentXDeformation(i)
                temp_Y = CurrentYDeformation(i)
                temp_Z = CurrentZDeformation(i)
            End If
            If model.ShowComputationalModel Then
                Dim redcN As Vector3F = ReduceComputationalNode(i, 0.99)
                Node_X(i) = redcN.x + (model.DefScaleTotal * temp_X)
                Node_Y(i) = redcN.y + (model.DefScaleTotal * temp_Y)
                Node_Z(i) = redcN.z + (model.DefScaleTotal * temp_Z)
            Else
                Node_X(i) = nB(i).x
                Node_Y(i) = nB(i).y
                Node_Z(i) = nB(i).z
            End If
        Next

        ' Unit horizontal direction of edge Node(0)→Node(1), with z dropped. Every trim below
        ' moves corners along it; for an edge at angle A to global x it is (cos A, sin A, 0).
        Dim v_asseX As New TDBPoint(Node(1).x - Node(0).x, Node(1).y - Node(0).y, 0.0)
        v_asseX.Normalize()

        Dim large_left_A As Single = 0.0
        Dim isLeftASet As Boolean = False
        Dim large_right_A As Single = 0.0
        Dim isRightASet As Boolean = False
        Dim small_up_A As Single = 0.0
        Dim large_left_B As Single = 0.0
        Dim large_right_B As Single = 0.0
        Dim small_up_B As Single = 0.0
        Dim small_down_B As Single = 0.0

        If Not model.ShowComputationalModel Then
            ' A frame of another wall counts as lying on edge 2–3 only if both of its ends are
            ' within ±20 of Node(2).z and aligned with Node(2) and Node(3).
            Dim another_gap As Single = 20.0
            Dim x0 As Single, y0 As Single, z0 As Single
            Dim c_Normale As Boolean
            ' First search: frames other than SurroundDown, in walls with ModelIndex above 0, that
            ' lie on edge Node(2)–Node(3), either on exactly those nodes or collinear with them.
            ' The first such frame with a section sets large_left_A to the section depth GetMaxY −
            ' GetMinY, and GoTo leaves both loops at once.
            If model.ViewOptions.DrawFrames Then
                For Each w_struct As Surface In model.Elements.Walls
                    If w_struct.ModelIndex > 0 Then
                        For Each f_str As Frame In w_struct.Elements.Frames
                            If f_str.FrameFunction <> Frame.FrameFunctionEnum.SurroundDown Then
                                c_Normale = False
                                If (f_str.Node(0) Is Node(2) And f_str.Node(1) Is Node(3)) Or (f_str.Node(1) Is Node(2) And f_str.Node(0) Is Node(3)) Then
                                    c_Normale = True
                                Else
                                    If (Not f_str.Node(0) Is Node(2)) And (Not f_str.Node(1) Is Node(3)) And (Not f_str.Node(1) Is Node(2)) And (Not f_str.Node(0) Is Node(3)) Then
                                        If Not (f_str.Node(0).z > Node(2).z + another_gap Or f_str.Node(0).z < Node(2).z - another_gap) Then
                                            If Not (f_str.Node(1).z > Node(2).z + another_gap Or f_str.Node(1).z < Node(2).z - another_gap) Then
                                                If f_str.Node(0).IsAlignedWith(Node(2), Node(3)) = 1 And f_str.Node(1).IsAlignedWith(Node(2), Node(3)) = 1 Then
                                                    c_Normale = True
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                                If c_Normale Then
                                    If Not f_str.GetSection Is Nothing Then
                                        large_left_A = f_str.GetSection.GetMaxY - f_str.GetSection.GetMinY
                                        GoTo fine_tFrame
                                    End If
                                End If
                            End If
                        Next
                    End If
                Next
            End If
fine_tFrame:
            ' Second search, run only when the first found nothing: level frames of this wall (end
            ' heights within 1) that start at Node(3) or Node(2) and run along the edge toward the
            ' other corner, checked by a positive dot product. At Node(3) the section depth goes
            ' to large_left_B and the frame length to large_right_B. At Node(2) the depth goes to
            ' small_down_B and the length to small_up_B. A later matching frame overwrites earlier
            ' values.
            If model.ViewOptions.DrawFrames Then
                If large_left_A = 0 Then
                    Dim Cw As Surface = Wall
                    For Each fr_str As Frame In Cw.Elements.Frames
                        If Math.Abs(fr_str.Node(0).z - fr_str.Node(1).z) < 1 Then
                            If fr_str.FrameFunction <> Frame.FrameFunctionEnum.SurroundDown Then
                                If fr_str.Node(0) Is Node(3) Or fr_str.Node(1) Is Node(3) Then
                                    If fr_str.Node(0) Is Node(3) Then
                                        Dim v As New Vector3F(fr_str.Node(0).GetAsVector3F, fr_str.Node(1).GetAsVector3F)
                                        Dim u As New Vector3F(Node(3).GetAsVector3F, Node(2).GetAsVector3F)
                                        If v.ScalarProduct(u) <= 0 Then
                                            Continue For
                                        End If
                                    Else
                                        Dim v As New Vector3F(fr_str.Node(1).GetAsVector3F, fr_str.Node(0).GetAsVector3F)
                                        Dim u As New Vector3F(Node(3).GetAsVector3F, Node(2).GetAsVector3F)
                                        If v.ScalarProduct(u) <= 0 Then
                                            Continue For
                                        End If
                                    End If
                                    If Not fr_str.GetSection Is Nothing Then
                                        large_left_B = fr_str.GetSection.GetMaxY - fr_str.GetSection.GetMinY
                                        Dim rWall As Surface = fr_str.GetReferenceWall
                                        Dim termL As TDBPoint
                                        If Cw.ModelIndex = 0 Then
                                            termL = New TDBPoint(fr_str.GetReferenceSystem.GlobalY)
                                            Dim termV As New TDBPoint(fr_str.GetReferenceSystem.GlobalZ)
                                        Else
                                            termL = New TDBPoint(rWall.GetReferenceSystem.DirZ.x, rWall.GetReferenceSystem.DirZ.y, 0.0)
                                            Dim termV As New TDBPoint(-termL.y, termL.x, 0.0)
                                        End If
                                        If fr_str.Node(0) Is Node(3) Then
                                            large_right_B = UtilModel.DistanceBetween(fr_str.Node(1), Node(3))
                                        Else
                                            large_right_B = UtilModel.DistanceBetween(fr_str.Node(0), Node(3))
                                        End If
                                        ' For a frame owned by another wall, the length is
                                        ' corrected by z0 from ComputeSectionPolygons times the
                                        ' perp-dot of the frame direction with v_asseX.
                                        If Not fr_str.Wall Is Wall Then
                                            fr_str.ComputeSectionPolygons(x0, y0, z0)
                                            Dim unitVector As TDBPoint = fr_str.Trace.GetVersor
                                            large_right_B -= z0 * unitVector.Point.PerpDot(v_asseX.Point)
                                        End If
                                    End If
                                ElseIf fr_str.Node(0) Is Node(2) Or fr_str.Node(1) Is Node(2) Then
                                    If fr_str.Node(0) Is Node(2) Then
                                        Dim v As New Vector3F(fr_str.Node(0).GetAsVector3F, fr_str.Node(1).GetAsVector3F)
                                        Dim u As New Vector3F(Node(2).GetAsVector3F, Node(3).GetAsVector3F)
                                        If v.ScalarProduct(u) <= 0 Then
                                            Continue For
                                        End If
                                    Else
                                        Dim v As New Vector3F(fr_str.Node(1).GetAsVector3F, fr_str.Node(0).GetAsVector3F)
                                        Dim u As New Vector3F(Node(2).GetAsVector3F, Node(3).GetAsVector3F)
                                        If v.ScalarProduct(u) <= 0 Then
                                            Continue For
                                        End If
                                    End If
                                    If Not fr_str.GetSection Is Nothing Then
                                        small_down_B = fr_str.GetSection.GetMaxY - fr_str.GetSection.GetMinY
                                        If Not fr_str.GetSection Is Nothing Then
                                            Dim rWall As Surface = fr_str.GetReferenceWall
                                            Dim termL As TDBPoint
                                            If Cw.ModelIndex = 0 Then
                                                termL = New TDBPoint(fr_str.GetReferenceSystem.GlobalY)
                                                Dim termV As New TDBPoint(fr_str.GetReferenceSystem.GlobalZ)
                                            Else
                                                termL = New TDBPoint(rWall.GetReferenceSystem.DirZ.x, rWall.GetReferenceSystem.DirZ.y, 0.0)
                                                Dim termV As New TDBPoint(-termL.y, termL.x, 0.0)
                                            End If
                                            If fr_str.Node(0) Is Node(2) Then
                                                small_up_B = UtilModel.DistanceBetween(fr_str.Node(1), Node(2))
                                            Else
                                                small_up_B = UtilModel.DistanceBetween(fr_str.Node(0), Node(2))
                                            End If
                                            If Not fr_str.Wall Is Wall Then
                                                fr_str.ComputeSectionPolygons(x0, y0, z0)
                                                Dim unitVector As TDBPoint = fr_str.Trace.GetVersor
                                                small_up_B += z0 * unitVector.Point.PerpDot(v_asseX.Point)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            End If
            ' Third search: frames on edge Node(0)–Node(3), matched by their nodes or, in walls
            ' with ModelIndex 0, by collinearity. The first one with a section sets large_right_A
            ' to the section size projected on v_asseX: GetMaxAbsY along termV plus GetMaxAbsX
            ' along termL, in absolute value. termL and termV are the frame's global Y and Z for
            ' ModelIndex 0 walls; otherwise they are the reference wall's DirZ in plan and its
            ' perpendicular.
            If model.ViewOptions.DrawFrames Then
                For Each w_struct As Surface In model.Elements.Walls
                    For Each f_str As Frame In w_struct.Elements.Frames
                        c_Normale = False
                        If (f_str.Node(0) Is Node(0) And f_str.Node(1) Is Node(3)) Or (f_str.Node(1) Is Node(0) And f_str.Node(0) Is Node(3)) Then
                            c_Normale = True
                        Else
                            If w_struct.ModelIndex = 0 Then
                                If UtilBase.IsAlignedWith(f_str.Node(0).GetAsVector3F, Node(0).GetAsVector3F, Node(3).GetAsVector3F) = 1 AndAlso UtilBase.IsAlignedWith(f_str.Node(1).GetAsVector3F, Node(0).GetAsVector3F, Node(3).GetAsVector3F) = 1 Then
                                    c_Normale = True
                                End If
                            End If
                        End If
                        If Not c_Normale Then Continue For
                        If isLeftASet Then Continue For
                        Dim rWall As Surface = f_str.GetReferenceWall
                        If Not f_str.GetSection Is Nothing Then
                            Dim termL As TDBPoint
                            Dim termV As TDBPoint
                            If w_struct.ModelIndex = 0 Then
                                termL = New TDBPoint(f_str.GetReferenceSystem.GlobalY)
                                termV = New TDBPoint(f_str.GetReferenceSystem.GlobalZ)
                            Else
                                termL = New TDBPoint(rWall.GetReferenceSystem.DirZ.x, rWall.GetReferenceSystem.DirZ.y, 0.0)
                                termV = New TDBPoint(-termL.y, termL.x, 0.0)
                            End If
                            large_right_A = Math.Abs(f_str.GetSection.GetMaxAbsY * termV.Point.ScalarProduct(v_asseX.Point) + f_str.GetSection.GetMaxAbsX * termL.Point.ScalarProduct(v_asseX.Point))
                            If Not rWall Is Wall Then
                                f_str.ComputeSectionPolygons(x0, y0, z0)
                                Dim unitVector As TDBPoint = f_str.Trace.GetVersor
                                large_right_A -= z0 * unitVector.Point.PerpDot(v_asseX.Point)
                            End If
                            isLeftASet = True
                        End If
                    Next
                Next
            End If
            ' Fourth search: the same test on edge Node(1)–Node(2), producing small_up_A.
            ' isRightASet records the match and later enables x_dif_2_A and x_dif_2_B.
            If model.ViewOptions.DrawFrames Then
                For Each w_struct As Surface In model.Elements.Walls
                    For Each f_str As Frame In w_struct.Elements.Frames
                        c_Normale = False
                        If (f_str.Node(0) Is Node(1) And f_str.Node(1) Is Node(2)) Or (f_str.Node(1) Is Node(1) And f_str.Node(0) Is Node(2)) Then
                            c_Normale = True
                        Else
                            If w_struct.ModelIndex = 0 Then
                                If UtilBase.IsAlignedWith(f_str.Node(0).GetAsVector3F, Node(2).GetAsVector3F, Node(1).GetAsVector3F) = 1 AndAlso UtilBase.IsAlignedWith(f_str.Node(1).GetAsVector3F, Node(2).GetAsVector3F, Node(1).GetAsVector3F) = 1 Then
                                    c_Normale = True
                                End If
                            End If
                        End If
                        If Not c_Normale Then Continue For
                        If isRightASet Then Continue For
                        Dim rWall As Surface = f_str.GetReferenceWall
                        If Not f_str.GetSection Is Nothing Then
                            Dim termL As TDBPoint
                            Dim termV As TDBPoint
                            If w_struct.ModelIndex = 0 Then
                                termL = New TDBPoint(f_str.GetReferenceSystem.GlobalY)
                                termV = New TDBPoint(f_str.GetReferenceSystem.GlobalZ)
                            Else
                                termL = New TDBPoint(rWall.GetReferenceSystem.DirZ.x, rWall.GetReferenceSystem.DirZ.y, 0.0)
                                termV = New TDBPoint(-termL.y, termL.x, 0.0)
                            End If
                            small_up_A = Math.Abs(f_str.GetSection.GetMaxAbsY * termV.ScalarProduct(v_asseX) + f_str.GetSection.GetMaxAbsX * termL.ScalarProduct(v_asseX))
                            If Not rWall Is Wall Then
                                f_str.ComputeSectionPolygons(x0, y0, z0)
                                Dim unitVector As TDBPoint = f_str.Trace.GetVersor
                                small_up_A += z0 * unitVector.Point.PerpDot(v_asseX.Point)
                            End If
                            isRightASet = True
                        End If
                    Next
                Next
            End If
        End If

        ' Each trim takes the larger of the two searches' results. A projected section width of 30
        ' and a frame length of 45 give 45.
        large_right_A = UtilBase.Max(large_right_A, large_right_B)
        small_up_A = UtilBase.Max(small_up_A, small_up_B)

        Dim x_dif_1_A As Single = 0.0
        Dim x_dif_2_A As Single = 0.0
        Dim x_dif_1_B As Single = 0.0
        Dim x_dif_2_B As Single = 0.0

        Dim newCoorX_1_A(3), newCoorY_1_A(3), newCoorZ_1_A(3), newCoorZ_1_B(3), newCoorX_1_B(3), newCoorY_1_B(3) As Single
        Dim goodN_A As Boolean

        If Not model.ShowComputationalModel Then
            If model.ViewOptions.ShowElementThickness Then
                If Not model.ViewOptions.QuickRegen Then
                    ' goodN_A compares the triad built from edge 0–1 and diagonal 0–2 against
                    ' Normal, and it decides how the NodeA and NodeB corners are ordered into the
                    ' two faces. A zero-length diagonal shows a message and leaves goodN_A False.
                    Dim v_extN As New Vector3F(Node(2).GetAsVector3F, Node(0).GetAsVector3F)
                    Dim res_nv As Vector3F = v_extN.Normalize()
                    If res_nv Is Nothing Then
                        ThemeManagementUI.ShowMessage.CustomBoxMsgs("Panel_invalidpanel", MsgBoxStyle.Exclamation, "3DMacro", Id, Wall.Id)
                        goodN_A = False
                    Else
                        Dim v_extE As New Vector3F(Node(1).GetAsVector3F, Node(0).GetAsVector3F)
                        Dim v_n As Vector3F = UtilBase.RightHandTriad(v_extE, v_extN)
                        If v_n.ScalarProduct(Normal) > 0.0 Then
                            goodN_A = False
                        Else
                            goodN_A = True
                        End If
                    End If
                    ' x_dif_1 and x_dif_2 are the offsets along v_asseX between the face corners
                    ' (NodeA or NodeB) and the nodes at corners 0 and 1, with the corner 0 value
                    ' negated. Each is computed only when a frame was matched on that side and
                    ' stays 0 otherwise.
                    If isRightASet Then
                        x_dif_2_A = New TDBPoint(NodeA(1).x - Node(1).x, NodeA(1).y - Node(1).y, 0.0).Point.ScalarProduct(v_asseX.Point)
                        x_dif_2_B = New TDBPoint(NodeB(1).x - Node(1).x, NodeB(1).y - Node(1).y, 0.0).Point.ScalarProduct(v_asseX.Point)
                    End If
                    x_dif_1_A = 0.0
                    x_dif_1_B = 0.0
                    If isLeftASet Then
                        Dim vvv As New TDBPoint(NodeA(0).x - Node(0).x, NodeA(0).y - Node(0).y, 0.0)
                        x_dif_1_A = -vvv.Point.ScalarProduct(v_asseX.Point)
                        vvv = New TDBPoint(NodeB(0).x - Node(0).x, NodeB(0).y - Node(0).y, 0.0)
                        x_dif_1_B = -vvv.Point.ScalarProduct(v_asseX.Point)
                    End If
                    ' On each face, corners 0 and 3 move forward by large_right_A + x_dif_1 along
                    ' v_asseX, corners 1 and 2 move back by small_up_A + x_dif_2, and the z of
                    ' corners 2 and 3 drops by large_left_A. One face keeps its corner order and
                    ' the other is listed in reverse loop order (1,0,3,2 or 2,1,0,3); goodN_A
                    ' decides which face is reversed. Example: with 30, 20 and 40 and no x_dif,
                    ' corner 0 moves 30 forward, corner 1 moves 20 back, and corners 2 and 3 drop
                    ' 40.
                    If Not goodN_A Then
                        For i = 0 To 3
                            newCoorX_1_A(i) = NodeA(i).x
                            newCoorY_1_A(i) = NodeA(i).y
                            newCoorZ_1_A(i) = NodeA(i).z
                        Next
                        newCoorX_1_A(0) += (large_right_A + x_dif_1_A) * v_asseX.x
                        newCoorY_1_A(0) += (large_right_A + x_dif_1_A) * v_asseX.y
                        newCoorX_1_A(3) += (large_right_A + x_dif_1_A) * v_asseX.x
                        newCoorY_1_A(3) += (large_right_A + x_dif_1_A) * v_asseX.y
                        newCoorX_1_A(1) -= (small_up_A + x_dif_2_A) * v_asseX.x
                        newCoorY_1_A(1) -= (small_up_A + x_dif_2_A) * v_asseX.y
                        newCoorX_1_A(2) -= (small_up_A + x_dif_2_A) * v_asseX.x
                        newCoorY_1_A(2) -= (small_up_A + x_dif_2_A) * v_asseX.y
                        newCoorZ_1_A(2) -= large_left_A
                        newCoorZ_1_A(3) -= large_left_A
                        newCoorX_1_B(1) = NodeB(1).x - (small_up_A + x_dif_2_B) * v_asseX.x
                        newCoorY_1_B(1) = NodeB(1).y - (small_up_A + x_dif_2_B) * v_asseX.y
                        newCoorZ_1_B(1) = NodeB(1).z
                        newCoorX_1_B(2) = NodeB(0).x + (large_right_A + x_dif_1_B) * v_asseX.x
                        newCoorY_1_B(2) = NodeB(0).y + (large_right_A + x_dif_1_B) * v_asseX.y
                        newCoorZ_1_B(2) = NodeB(0).z
                        newCoorX_1_B(3) = NodeB(3).x + (large_right_A + x_dif_1_B) * v_asseX.x
                        newCoorY_1_B(3) = NodeB(3).y + (large_right_A + x_dif_1_B) * v_asseX.y
                        newCoorZ_1_B(3) = NodeB(3).z - large_left_A
                        newCoorX_1_B(0) = NodeB(2).x - (small_up_A + x_dif_2_B) * v_asseX.x
                        newCoorY_1_B(0) = NodeB(2).y - (small_up_A + x_dif_2_B) * v_asseX.y
                        newCoorZ_1_B(0) = NodeB(2).z - large_left_A
                    Else
                        newCoorX_1_A(0) = NodeA(1).x - (small_up_A + x_dif_2_A) * v_asseX.x
                        newCoorY_1_A(0) = NodeA(1).y - (small_up_A + x_dif_2_A) * v_asseX.y
                        newCoorZ_1_A(0) = NodeA(1).z
                        newCoorX_1_A(1) = NodeA(0).x + (large_right_A + x_dif_1_A) * v_asseX.x
                        newCoorY_1_A(1) = NodeA(0).y + (large_right_A + x_dif_1_A) * v_asseX.y
                        newCoorZ_1_A(1) = NodeA(0).z
                        newCoorX_1_A(2) = NodeA(3).x + (large_right_A + x_dif_1_A) * v_asseX.x
                        newCoorY_1_A(2) = NodeA(3).y + (large_right_A + x_dif_1_A) * v_asseX.y
                        newCoorZ_1_A(2) = NodeA(3).z - large_left_A
                        newCoorX_1_A(3) = NodeA(2).x - (small_up_A + x_dif_2_A) * v_asseX.x
                        newCoorY_1_A(3) = NodeA(2).y - (small_up_A + x_dif_2_A) * v_asseX.y
                        newCoorZ_1_A(3) = NodeA(2).z - large_left_A
                        For i = 0 To 3
                            newCoorX_1_B(i) = NodeB(i).x
                            newCoorY_1_B(i) = NodeB(i).y
                            newCoorZ_1_B(i) = NodeB(i).z
                        Next
                        newCoorX_1_B(0) += (large_right_A + x_dif_1_B) * v_asseX.x
                        newCoorY_1_B(0) += (large_right_A + x_dif_1_B) * v_asseX.y
                        newCoorX_1_B(3) += (large_right_A + x_dif_1_B) * v_asseX.x
                        newCoorY_1_B(3) += (large_right_A + x_dif_1_B) * v_asseX.y
                        newCoorX_1_B(1) -= (small_up_A + x_dif_2_B) * v_asseX.x
                        newCoorY_1_B(1) -= (small_up_A + x_dif_2_B) * v_asseX.y
                        newCoorX_1_B(2) -= (small_up_A + x_dif_2_B) * v_asseX.x
                        newCoorY_1_B(2) -= (small_up_A + x_dif_2_B) * v_asseX.y
                        newCoorZ_1_B(2) -= large_left_A
                        newCoorZ_1_B(3) -= large_left_A
                    End If
                End If
            End If
        End If

        Dim Normale_ As New Vector3F(Normal)
        ' Face 0 takes the A coordinates with Normal, and face 1 takes the B coordinates with the
        ' reversed normal. When OverridingFeatures has an override other than CAM, the faces use
        ' LIGHTBLUR instead of CLEARGLASS. ConnectPolygons then joins faces 0 and 1 with the Panel
        ' scheme.
        If Not model.ShowComputationalModel And model.ViewOptions.ShowElementThickness And Not model.ViewOptions.QuickRegen Then
            If Not OverridingFeatures Is Nothing Then
                If OverridingFeatures.SomeOverrideButCAM Then
                    AttachedDrawings.Polygon(0).Update(newCoorX_1_A, newCoorY_1_A, newCoorZ_1_A, B, H, Normale_, GetTexture, dxi.DXiView.MaterialEnum.LIGHTBLUR, OverridingFeatures.CAM, True, False, Nothing, False, 100, True, True)
                    AttachedDrawings.Polygon(1).Update(newCoorX_1_B, newCoorY_1_B, newCoorZ_1_B, B, H, Normale_.MultipliedBy(-1), GetTexture, dxi.DXiView.MaterialEnum.LIGHTBLUR, OverridingFeatures.CAM, False, False, Nothing, False, 100, True, True)
                Else
                    AttachedDrawings.Polygon(0).Update(newCoorX_1_A, newCoorY_1_A, newCoorZ_1_A, B, H, Normale_, GetTexture, dxi.DXiView.MaterialEnum.CLEARGLASS, OverridingFeatures.CAM, True, False, Nothing, False, 100, True, True)
                    AttachedDrawings.Polygon(1).Update(newCoorX_1_B, newCoorY_1_B, newCoorZ_1_B, B, H, Normale_.MultipliedBy(-1), GetTexture, dxi.DXiView.MaterialEnum.CLEARGLASS, OverridingFeatures.CAM, False, False, Nothing, False, 100, True, True)
                End If
            Else
                AttachedDrawings.Polygon(0).Update(newCoorX_1_A, newCoorY_1_A, newCoorZ_1_A, B, H, Normale_, GetTexture, dxi.DXiView.MaterialEnum.CLEARGLASS, Nothing, False, False, Nothing, False, 100, True, True)
                AttachedDrawings.Polygon(1).Update(newCoorX_1_B, newCoorY_1_B, newCoorZ_1_B, B, H, Normale_.MultipliedBy(-1), GetTexture, dxi.DXiView.MaterialEnum.CLEARGLASS, Nothing, False, False, Nothing, False, 100, True, True)
            End If
            AttachedDrawings.ConnectPolygons(0, 1, 2, ElementAttachedDrawings.ConnectionSchemeEnum.Panel, model.UI.DXView.textures(8), dxi.DXiView.MaterialEnum.LIGHTYELLOW)
        Else
            ' Outside the thickness view a single face is drawn on Node_X, Node_Y and Node_Z. In
            ' the computational view these already include the scaled displacement.
            AttachedDrawings.Polygon(0).Update(Node_X, Node_Y, Node_Z, B, H, Normal, Nothing, dxi.DXiView.MaterialEnum.DK_GREENTE, Nothing, False, False, Nothing, False, 100, True, True)
        End If

        ' Slab faces beside adjoining frames come in pairs, face A and face B, joined with the
        ' Quad scheme. indX_cContM is where the next pair starts. After the first pair it becomes
        ' 2 (the collection's count), so a second pair lands at 2 and 3; if the first pair is
        ' skipped, the second uses 0 and 1.
        If Not model.ShowComputationalModel And model.ViewOptions.ShowElementThickness And Not model.ViewOptions.QuickRegen Then
            Dim indX_cContM As Integer = 0
            AttachedDrawings.AdditionalFaces = New PolygonCollection()
            ' Slab beside the frame found at Node(3): width large_right_B along v_asseX from
            ' corners 0 and 3, height H − large_left_B.
            If large_right_B <> 0.0 Then
                If Not goodN_A Then
                    For i = 0 To 3
                        newCoorX_1_A(i) = NodeA(i).x
                        newCoorY_1_A(i) = NodeA(i).y
                        newCoorZ_1_A(i) = NodeA(i).z
                    Next
                    newCoorX_1_A(1) = newCoorX_1_A(0) + (large_right_B + x_dif_2_A) * v_asseX.x
                    newCoorY_1_A(1) = newCoorY_1_A(0) + (large_right_B + x_dif_2_A) * v_asseX.y
                    newCoorX_1_A(2) = newCoorX_1_A(3) + (large_right_B + x_dif_2_A) * v_asseX.x
                    newCoorY_1_A(2) = newCoorY_1_A(3) + (large_right_B + x_dif_2_A) * v_asseX.y
                    newCoorX_1_A(0) += (0.0 + x_dif_1_A) * v_asseX.x
                    newCoorY_1_A(0) += (0.0 + x_dif_1_A) * v_asseX.y
                    newCoorX_1_A(3) += (0.0 + x_dif_1_A) * v_asseX.x
                    newCoorY_1_A(3) += (0.0 + x_dif_1_A) * v_asseX.y
                    newCoorZ_1_A(2) -= large_left_B
                    newCoorZ_1_A(3) -= large_left_B
                    newCoorX_1_B(0) = NodeB(0).x + (large_right_B + x_dif_2_B) * v_asseX.x
                    newCoorY_1_B(0) = NodeB(0).y + (large_right_B + x_dif_2_B) * v_asseX.y
                    newCoorZ_1_B(0) = NodeB(0).z
                    newCoorX_1_B(1) = NodeB(0).x + (0.0 + x_dif_1_B) * v_asseX.x
                    newCoorY_1_B(1) = NodeB(0).y + (0.0 + x_dif_1_B) * v_asseX.y
                    newCoorZ_1_B(1) = NodeB(0).z
                    newCoorX_1_B(2) = NodeB(3).x + (0.0 + x_dif_1_B) * v_asseX.x
                    newCoorY_1_B(2) = NodeB(3).y + (0.0 + x_dif_1_B) * v_asseX.y
                    newCoorZ_1_B(2) = NodeB(3).z - large_left_B
                    newCoorX_1_B(3) = NodeB(3).x + (large_right_B + x_dif_2_B) * v_asseX.x
                    newCoorY_1_B(3) = NodeB(3).y + (large_right_B + x_dif_2_B) * v_asseX.y
                    newCoorZ_1_B(3) = NodeB(3).z - large_left_B
                Else
                    newCoorX_1_A(0) = NodeA(1).x - (large_right_B + x_dif_2_A) * v_asseX.x
                    newCoorY_1_A(0) = NodeA(1).y - (large_right_B + x_dif_2_A) * v_asseX.y
                    newCoorZ_1_A(0) = NodeA(1).z
                    newCoorX_1_A(1) = NodeA(0).x + (0.0 + x_dif_1_A) * v_asseX.x
                    newCoorY_1_A(1) = NodeA(0).y + (0.0 + x_dif_1_A) * v_asseX.y
                    newCoorZ_1_A(1) = NodeA(0).z
                    newCoorX_1_A(2) = NodeA(3).x + (0.0 + x_dif_1_A) * v_asseX.x
                    newCoorY_1_A(2) = NodeA(3).y + (0.0 + x_dif_1_A) * v_asseX.y
                    newCoorZ_1_A(2) = NodeA(3).z - large_left_B
                    newCoorX_1_A(3) = NodeA(2).x - (large_right_B + x_dif_2_A) * v_asseX.x
                    newCoorY_1_A(3) = NodeA(2).y - (large_right_B + x_dif_2_A) * v_asseX.y
                    newCoorZ_1_A(3) = NodeA(2).z - large_left_B
                    For i = 0 To 3
                        newCoorX_1_B(i) = NodeB(i).x
                        newCoorY_1_B(i) = NodeB(i).y
                        newCoorZ_1_B(i) = NodeB(i).z
                    Next
                    newCoorX_1_B(1) = newCoorX_1_B(0) + (large_right_B + x_dif_2_B) * v_asseX.x
                    newCoorY_1_B(1) = newCoorY_1_B(0) + (large_right_B + x_dif_2_B) * v_asseX.y
                    newCoorX_1_B(2) = newCoorX_1_B(3) + (large_right_B + x_dif_2_B) * v_asseX.x
                    newCoorY_1_B(2) = newCoorY_1_B(3) + (large_right_B + x_dif_2_B) * v_asseX.y
                    newCoorX_1_B(0) += (0.0 + x_dif_1_B) * v_asseX.x
                    newCoorY_1_B(0) += (0.0 + x_dif_1_B) * v_asseX.y
                    newCoorX_1_B(3) += (0.0 + x_dif_1_B) * v_asseX.x
                    newCoorY_1_B(3) += (0.0 + x_dif_1_B) * v_asseX.y
                    newCoorZ_1_B(2) -= large_left_B
                    newCoorZ_1_B(3) -= large_left_B
                End If
                ' Both polygons of the pair are added before Update is called, so indices
                ' indX_cContM and indX_cContM + 1 already exist.
                AttachedDrawings.AdditionalFaces.Add(New Polygon(Polygon.PolygonType.Face, model, Me, Polygon.WhatsInSourceElementType.ElementDrawing, 4, "", False, System.Drawing.Color.AliceBlue, System.Drawing.Color.AliceBlue, False))
                AttachedDrawings.AdditionalFaces.Add(New Polygon(Polygon.PolygonType.Face, model, Me, Polygon.WhatsInSourceElementType.ElementDrawing, 4, "", False, System.Drawing.Color.AliceBlue, System.Drawing.Color.AliceBlue, False))
                AttachedDrawings.AdditionalFaces.PolygonCollection(indX_cContM).Update(newCoorX_1_A, newCoorY_1_A, newCoorZ_1_A, large_right_B, H - large_left_B, Normal, GetTexture, dxi.DXiView.MaterialEnum.CLEARGLASS, Nothing, False, False, Nothing, False, 100, True, True)
                AttachedDrawings.AdditionalFaces.PolygonCollection(indX_cContM + 1).Update(newCoorX_1_B, newCoorY_1_B, newCoorZ_1_B, large_right_B, H - large_left_B, Normal.MultipliedBy(-1), GetTexture, dxi.DXiView.MaterialEnum.CLEARGLASS, Nothing, False, False, Nothing, False, 100, True, True)
                AttachedDrawings.ConnectAdditionalFaces(Me, indX_cContM, indX_cContM + 1, ElementAttachedDrawings.ConnectionSchemeEnum.Quad)
                indX_cContM += AttachedDrawings.AdditionalFaces.Count
            End If

            ' Slab beside the frame found at Node(2): width small_up_B back from corners 1 and 2,
            ' height H − small_down_B.
            If small_up_B <> 0.0 Then
                If Not goodN_A Then
                    newCoorX_1_A(0) = NodeA(1).x - (small_up_B + x_dif_2_A) * v_asseX.x
                    newCoorY_1_A(0) = NodeA(1).y - (small_up_B + x_dif_2_A) * v_asseX.y
                    newCoorX_1_A(3) = NodeA(2).x - (small_up_B + x_dif_2_A) * v_asseX.x
                    newCoorY_1_A(3) = NodeA(2).y - (small_up_B + x_dif_2_A) * v_asseX.y
                    newCoorX_1_A(1) = NodeA(1).x + (0.0 + x_dif_1_A) * v_asseX.x
                    newCoorY_1_A(1) = NodeA(1).y + (0.0 + x_dif_1_A) * v_asseX.y
                    newCoorX_1_A(2) = NodeA(2).x + (0.0 + x_dif_1_A) * v_asseX.x
                    newCoorY_1_A(2) = NodeA(2).y + (0.0 + x_dif_1_A) * v_asseX.y
                    newCoorZ_1_A(0) = NodeA(0).z
                    newCoorZ_1_A(1) = NodeA(1).z
                    newCoorZ_1_A(2) = NodeA(2).z - small_down_B
                    newCoorZ_1_A(3) = NodeA(3).z - small_down_B
                    newCoorX_1_B(1) = NodeB(1).x - (small_up_B + x_dif_2_B) * v_asseX.x
                    newCoorY_1_B(1) = NodeB(1).y - (small_up_B + x_dif_2_B) * v_asseX.y
                    newCoorZ_1_B(1) = NodeB(1).z
                    newCoorX_1_B(0) = NodeB(1).x + (0.0 + x_dif_1_B) * v_asseX.x
                    newCoorY_1_B(0) = NodeB(1).y + (0.0 + x_dif_1_B) * v_asseX.y
                    newCoorZ_1_B(0) = NodeB(1).z
                    newCoorX_1_B(3) = NodeB(2).x + (0.0 + x_dif_1_B) * v_asseX.x
                    newCoorY_1_B(3) = NodeB(2).y + (0.0 + x_dif_1_B) * v_asseX.y
                    newCoorZ_1_B(3) = NodeB(2).z - small_down_B
                    newCoorX_1_B(2) = NodeB(2).x - (small_up_B + x_dif_2_B) * v_asseX.x
                    newCoorY_1_B(2) = NodeB(2).y - (small_up_B + x_dif_2_B) * v_asseX.y
                    newCoorZ_1_B(2) = NodeB(2).z - small_down_B
                Else
                    newCoorX_1_B(0) = NodeB(1).x - (small_up_B + x_dif_2_B) * v_asseX.x
                    newCoorY_1_B(0) = NodeB(1).y - (small_up_B + x_dif_2_B) * v_asseX.y
                    newCoorX_1_B(3) = NodeB(2).x - (small_up_B + x_dif_2_B) * v_asseX.x
                    newCoorY_1_B(3) = NodeB(2).y - (small_up_B + x_dif_2_B) * v_asseX.y
                    newCoorX_1_B(1) = NodeB(1).x + (0.0 + x_dif_1_B) * v_asseX.x
                    newCoorY_1_B(1) = NodeB(1).y + (0.0 + x_dif_1_B) * v_asseX.y
                    newCoorX_1_B(2) = NodeB(2).x + (0.0 + x_dif_1_B) * v_asseX.x
                    newCoorY_1_B(2) = NodeB(2).y + (0.0 + x_dif_1_B) * v_asseX.y
                    newCoorZ_1_B(0) = NodeB(1).z
                    newCoorZ_1_B(1) = NodeB(0).z
                    newCoorZ_1_B(2) = NodeB(3).z - small_down_B
                    newCoorZ_1_B(3) = NodeB(2).z - small_down_B
                    newCoorX_1_A(1) = NodeA(1).x - (small_up_B + x_dif_2_A) * v_asseX.x
                    newCoorY_1_A(1) = NodeA(1).y - (small_up_B + x_dif_2_A) * v_asseX.y
                    newCoorX_1_A(2) = NodeA(2).x - (small_up_B + x_dif_2_A) * v_asseX.x
                    newCoorY_1_A(2) = NodeA(2).y - (small_up_B + x_dif_2_A) * v_asseX.y
                    newCoorX_1_A(0) = NodeA(1).x + (0.0 + x_dif_1_A) * v_asseX.x
                    newCoorY_1_A(0) = NodeA(1).y + (0.0 + x_dif_1_A) * v_asseX.y
                    newCoorX_1_A(3) = NodeA(2).x + (0.0 + x_dif_1_A) * v_asseX.x
                    newCoorY_1_A(3) = NodeA(2).y + (0.0 + x_dif_1_A) * v_asseX.y
                    newCoorZ_1_A(0) = NodeA(1).z
                    newCoorZ_1_A(1) = NodeA(0).z
                    newCoorZ_1_A(2) = NodeA(3).z - small_down_B
                    newCoorZ_1_A(3) = NodeA(2).z - small_down_B
                End If
                AttachedDrawings.AdditionalFaces.Add(New Polygon(Polygon.PolygonType.Face, model, Me, Polygon.WhatsInSourceElementType.ElementDrawing, 4, "", False, System.Drawing.Color.AliceBlue, System.Drawing.Color.AliceBlue, False))
                AttachedDrawings.AdditionalFaces.Add(New Polygon(Polygon.PolygonType.Face, model, Me, Polygon.WhatsInSourceElementType.ElementDrawing, 4, "", False, System.Drawing.Color.AliceBlue, System.Drawing.Color.AliceBlue, False))
                AttachedDrawings.AdditionalFaces.PolygonCollection(indX_cContM).Update(newCoorX_1_A, newCoorY_1_A, newCoorZ_1_A, small_up_B, H - small_down_B, Normal, GetTexture, dxi.DXiView.MaterialEnum.CLEARGLASS, Nothing, False, False, Nothing, False, 100, True, True)
                AttachedDrawings.AdditionalFaces.PolygonCollection(indX_cContM + 1).Update(newCoorX_1_B, newCoorY_1_B, newCoorZ_1_B, small_up_B, H - small_down_B, Normal.MultipliedBy(-1), GetTexture, dxi.DXiView.MaterialEnum.CLEARGLASS, Nothing, False, False, Nothing, False, 100, True, True)
                AttachedDrawings.ConnectAdditionalFaces(Me, indX_cContM, indX_cContM + 1, ElementAttachedDrawings.ConnectionSchemeEnum.Quad)
                indX_cContM += AttachedDrawings.AdditionalFaces.Count
            End If
        End If

        ' MappedDrawings is cleared on every call, so vectorial drawings exist only while
        ' DrawVectorialDwgOnQuads is set.
        MappedDrawings.Clear()
        If model.DrawVectorialDwgOnQuads Then
            Dim lenVD As Single = 1.0
            Dim invCulling = False
            Dim normVD As New Vector3F(Normal)
            Dim state = CurrentSpringStatus(0)
            ' Elastic, Coulomb-elastic and unloaded diagonal states draw nothing. Any other state
            ' is drawn on both faces, at scale 1.0 at ±Normal while frame diagrams are shown.
            If state = SpringState.CoulombElastic Or state = SpringState.ElasticCompression Or state = SpringState.ElasticTraction Or state = SpringState.Unloaded Then
                'do nothing
            Else
                If model.FrameDiagramsAreShown Then
                    MapVectorialDrawing(CurrentSpringStatus(0), Normal.x * lenVD, Normal.y * lenVD, Normal.z * lenVD, 1.0, False, False, Panel.ElementFace.FaceA)
                    MapVectorialDrawing(CurrentSpringStatus(0), -Normal.x * lenVD, -Normal.y * lenVD, -Normal.z * lenVD, 1.0, False, True, Panel.ElementFace.FaceA)
                Else
                    ' negative_compression_A follows the sign of corner 0's global x displacement.
                    Dim negative_compression_A As Boolean
                    If CurrentXDeformation(0) < 0.0 Then
                        negative_compression_A = True
                    Else
                        negative_compression_A = False
                    End If
                    Dim DefNodeA_x, DefNodeA_y, DefNodeA_z, DefNodeC_x, DefNodeC_y, DefNodeC_z As Single
                    If model.ShowComputationalModel Then
                        DefNodeA_x = CurrentXDeformation(0)
                        DefNodeA_y = CurrentYDeformation(0)
                        DefNodeA_z = CurrentZDeformation(0)
                        Dim DefNodeB_x As Single = CurrentXDeformation(1)
                        Dim DefNodeB_y As Single = CurrentYDeformation(1)
                        Dim DefNodeB_z As Single = CurrentZDeformation(1)
                        DefNodeC_x = CurrentXDeformation(2)
                        DefNodeC_y = CurrentYDeformation(2)
                        DefNodeC_z = CurrentZDeformation(2)
                        Dim DefNodeD_x As Single = CurrentXDeformation(3)
                        Dim DefNodeD_y As Single = CurrentYDeformation(3)
                        Dim DefNodeD_z As Single = CurrentZDeformation(3)
                    Else
                        DefNodeA_x = 0.0
                        DefNodeC_x = 0.0
                        DefNodeA_y = 0.0
                        DefNodeC_y = 0.0
                        DefNodeA_z = 0.0
                        DefNodeC_z = 0.0
                    End If
                    ' In the design view normVD is made to point from the B side toward the A
                    ' side. If Normal points against NodeA(0) − NodeB(0), it is reversed and
                    ' invCulling is set, so face A's drawing lands on the A side.
                    If Not model.ShowComputationalModel Then
                        Dim vxVD1 As New Vector3F(NodeA(0), NodeB(0))
                        vxVD1.Normalize()
                        If Normal.ScalarProduct(vxVD1) < 0.0 Then
                            normVD.Multiply(-1.0)
                            invCulling = True
                        End If
                    End If
                    ' Both drawings sit at the mean scaled displacement of diagonal corners 0 and
                    ' 2 (zero in the design view), moved one unit along +normVD or −normVD, at
                    ' scale 0.85. Face B uses the opposite culling.
                    MapVectorialDrawing(state, model.DefScaleTotal * 0.5 * (DefNodeA_x + DefNodeC_x) + normVD.x * lenVD, model.DefScaleTotal * 0.5 * (DefNodeA_y + DefNodeC_y) + normVD.y * lenVD, model.DefScaleTotal * 0.5 * (DefNodeA_z + DefNodeC_z) + normVD.z * lenVD, 0.85, negative_compression_A, invCulling, Panel.ElementFace.FaceA)
                    MapVectorialDrawing(state, model.DefScaleTotal * 0.5 * (DefNodeA_x + DefNodeC_x) - normVD.x * lenVD, model.DefScaleTotal * 0.5 * (DefNodeA_y + DefNodeC_y) - normVD.y * lenVD, model.DefScaleTotal * 0.5 * (DefNodeA_z + DefNodeC_z) - normVD.z * lenVD, 0.85, negative_compression_A, Not invCulling, Panel.ElementFace.FaceB)

                End If
            End If
            ' For each interface edge, the transversal springs of this quad's layer are split into
            ' runs of equal simplified state, testing yield before rupture and traction before
            ' compression. Each finished run goes to process_spring_group, and the last run is
            ' sent after the loop. Example: states E, E, PT, PT, E give runs 0–1, 2–3 and 4, and
            ' only 2–3 is drawn. An empty spring list sends only Unassigned, which draws nothing.
            If Interfaces.Count > 0 Then
                For Each e_intTSF As InterfaceEdge In Interfaces
                    If e_intTSF IsNot Nothing Then
                        Dim layerT As Integer = e_intTSF.Interf.GetTransversalSpringLayer(Me)
                        If layerT >= 0 Then
                            Dim TSprings As SpringCollection
                            If layerT = 1 Then
                                TSprings = e_intTSF.Interf.SpringsTransversal1
                            Else
                                TSprings = e_intTSF.Interf.SpringsTransversal0
                            End If
                            Dim current_group As SpringStateSimple = SpringStateSimple.Unassigned
                            Dim current_group_start, current_group_end As Integer
                            For i = 0 To TSprings.Count - 1
                                Dim current_state As SpringStateSimple
                                If UtilModel.IsYielded(TSprings(i).CurrentState, SpringStateVerse.Traction) Then
                                    current_state = SpringStateSimple.PlasticTraction
                                ElseIf UtilModel.IsRupture(TSprings(i).CurrentState, SpringStateVerse.Traction) Then
                                    current_state = SpringStateSimple.RuptureTraction
                                ElseIf UtilModel.IsYielded(TSprings(i).CurrentState, SpringStateVerse.Compression) Then
                                    current_state = SpringStateSimple.PlasticCompression
                                ElseIf UtilModel.IsRupture(TSprings(i).CurrentState, SpringStateVerse.Compression) Then
                                    current_state = SpringStateSimple.RuptureCompression
                                Else
                                    current_state = SpringStateSimple.Elastic
                                End If
                                If current_group = SpringStateSimple.Unassigned Then
                                    current_group = current_state
                                    current_group_start = i
                                    current_group_end = i
                                Else
                                    If current_group = current_state Then 'extend the group
                                        current_group_end = i
                                    Else
                                        'mete group into draw list if not elastic
                                        process_spring_group(e_intTSF, layerT, current_group_start, current_group_end, current_group, normVD, invCulling)
                                        current_group = current_state
                                        current_group_start = i
                                        current_group_end = i
                                    End If
                                End If
                            Next
                            process_spring_group(e_intTSF, layerT, current_group_start, current_group_end, current_group, normVD, invCulling)
                        End If
                    End If
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Draws one run of transversal springs that share a non-elastic state, on both faces. The
    ''' run's centre is the midpoint of its first and last spring points, plus their scaled
    ''' displacements in the computational view. Elastic and Unassigned runs return without drawing.
    ''' </summary>
    Private Sub process_spring_group(ByVal ie As InterfaceEdge, ByVal layer As Integer, ByVal group_start As Integer, ByVal group_end As Integer, ByVal group_state As SpringStateSimple, ByVal normVD As Vector3F, ByVal invCulling As Boolean)
        If group_state <> SpringStateSimple.Elastic And group_state <> SpringStateSimple.Unassigned Then
            Dim pStartC As New Vector3F
            Dim pEndC As New Vector3F
            If layer = 0 Then
                pStartC.Assign(ie.Interf.SpringsTransversal0(group_start).GetPointPosition(Me))
                pEndC.Assign(ie.Interf.SpringsTransversal0(group_end).GetPointPosition(Me))
                If model.ShowComputationalModel Then
                    pStartC.Sum(ie.Interf.SpringsTransversal0(group_start).GetPointDisplacements(Me).Multiply(model.DefScaleTotal))
                    pEndC.Sum(ie.Interf.SpringsTransversal0(group_end).GetPointDisplacements(Me).Multiply(model.DefScaleTotal))
                End If
            Else
                pStartC.Assign(ie.Interf.SpringsTransversal1(group_start).GetPointPosition(Me))
                pEndC.Assign(ie.Interf.SpringsTransversal1(group_end).GetPointPosition(Me))
                If model.ShowComputationalModel Then
                    pStartC.Sum(ie.Interf.SpringsTransversal1(group_start).GetPointDisplacements(Me).Multiply(model.DefScaleTotal))
                    pEndC.Sum(ie.Interf.SpringsTransversal1(group_end).GetPointDisplacements(Me).Multiply(model.DefScaleTotal))
                End If
            End If
            Dim pCgrStart As New Vector3F
            pCgrStart.Mean(pStartC, pEndC)
            Dim orientation As UtilBase.EdgeMappingOrientation
            ' A horizontal interface maps toward +Y when its Node(0) lies above G, otherwise
            ' toward −Y. Any other interface maps toward +X or −X by the sign of
            ' (ComputationalNode(1) − ComputationalNode(0)) · (interface Node(0) − G).
            If ie.Interf.IsHorizontal Then
                If ie.Interf.Node(0).z > G.z Then
                    orientation = UtilBase.EdgeMappingOrientation.PositiveY
                Else
                    orientation = UtilBase.EdgeMappingOrientation.NegativeY
                End If
            Else
                Dim AC As New Vector3F(ComputationalNode(1).GetAsVector3F, ComputationalNode(0).GetAsVector3F)
                Dim PA As New Vector3F(ie.Interf.Node(0).GetAsVector3F, G)
                If AC.ScalarProduct(PA) > 0 Then
                    orientation = UtilBase.EdgeMappingOrientation.PositiveX
                Else
                    orientation = UtilBase.EdgeMappingOrientation.NegativeX
                End If
            End If
            ' The drawing length is the run length plus the interface's TransversalSpan, divided
            ' by the panel dimension along that direction. A run 80 long with span 20 on a panel
            ' 200 wide gives 0.5.
            Dim lenStartEnd As Single
            Dim lenMean As Single
            Dim span As Single = ie.Interf.TransversalSpan
            If orientation = UtilBase.EdgeMappingOrientation.NegativeY Or orientation = UtilBase.EdgeMappingOrientation.PositiveY Then
                lenStartEnd = ((UtilBase.DistanceBetween(pStartC, pEndC) + span) / GetXDimension)
                lenMean = 1.0
            Else
                lenStartEnd = ((UtilBase.DistanceBetween(pStartC, pEndC) + span) / GetYDimension)
                lenMean = 1.0
            End If

            ' Positions are given relative to GetComputationalGCentre and moved one unit to each
            ' side along normVD. Face B gets the opposite culling.
            Dim pGravityOfPanel As Vector3F = GetComputationalGCentre()
            Dim vMean As Single = 1.0
            MapVectorialDrawingCode(group_state, orientation, pCgrStart.x - pGravityOfPanel.x + normVD.x * vMean, pCgrStart.y - pGravityOfPanel.y + normVD.y * vMean, pCgrStart.z - pGravityOfPanel.z + normVD.z * vMean, lenStartEnd, lenMean, Panel.ElementFace.FaceA, invCulling)
            MapVectorialDrawingCode(group_state, orientation, pCgrStart.x - pGravityOfPanel.x - normVD.x * vMean, pCgrStart.y - pGravityOfPanel.y - normVD.y * vMean, pCgrStart.z - pGravityOfPanel.z - normVD.z * vMean, lenStartEnd, lenMean, Panel.ElementFace.FaceB, Not invCulling)
        End If
    End Sub
    ''' <summary>
    ''' Global displacement of a node of this quad, looked up among the computational nodes. A node
    ''' that is not found (index −1) gets zeros.
    ''' </summary>
    Public Overrides Sub NodeDisplacements(ByVal node As Node, ByRef x As Single, ByRef y As Single, ByRef z As Single)
        Dim i As Integer = FindComputationalNode(node)
        If i > -1 Then
            x = CurrentXDeformation(i)
            y = CurrentYDeformation(i)
            z = CurrentZDeformation(i)
        Else
            x = 0.0
            y = 0.0
            z = 0.0
        End If
    End Sub
    ''' <summary>
    ''' Same lookup, returning the element-local displacement components; a node that is not found
    ''' gets zeros.
    ''' </summary>
    Public Overrides Sub NodeLocalDisplacements(ByVal node As Node, ByRef x As Single, ByRef y As Single, ByRef z As Single)
        Dim i As Integer = FindComputationalNode(node)
        If i > -1 Then
            x = CurrentXLocalDeformation(i)
            y = CurrentYLocalDeformation(i)
            z = CurrentZLocalDeformation(i)
        Else
            x = 0.0
            y = 0.0
            z = 0.0
        End If
    End Sub
    ''' <summary>
    ''' The same displacement in the wall's reference system: the global values from
    ''' NodeDisplacements are converted with the wall's ConvertDispFromGlobal.
    ''' </summary>
    Public Sub NodeWallDisplacements(ByVal node As Node, ByRef x As Single, ByRef y As Single, ByRef z As Single)
        Dim dx, dy, dz As Single
        NodeDisplacements(node, dx, dy, dz)
        Dim dispGlob As New Vector3F(dx, dy, dz)
        Dim dispLoc As Vector3F = Wall.GetReferenceSystem.ConvertDispFromGlobal(dispGlob)
        x = dispLoc.x
        y = dispLoc.y
        z = dispLoc.z
    End Sub

    ''' <summary>
    ''' Offsets the corners to leave room for interfaces on their edges, then passes the offsets on
    ''' to the interfaces' vertices. With BlockLevel None every offset is zero. Otherwise edge
    ''' i→nxt(i) is pushed along a fixed element axis (DirY for edge 0, −DirX for 1, −DirY for 2,
    ''' +DirX for 3) by half of InterfaceThickness times the largest Thickness among interface edges
    ''' on it. Both end corners receive the push, so a corner between two thick edges gets the sum.
    ''' </summary>
    Public Overrides Sub ComputeNodeOffset()
        If model.BlockLevel = Model.BlockLevels.None Then
            Me.NodeOffset(0).Sett(0.0, 0.0, 0.0)
            Me.NodeOffset(1).Sett(0.0, 0.0, 0.0)
            Me.NodeOffset(2).Sett(0.0, 0.0, 0.0)
            Me.NodeOffset(3).Sett(0.0, 0.0, 0.0)
            Return
        End If

        Dim factor As Single = model.ViewOptions.InterfaceThickness / 2
        Dim of_x(3), of_y(3), of_z(3) As Single

        'for each interface of this panel I find the corresponding piece (trace point), 
        'rotate it in the loc ref sys of the panel
        'add -it-,signed, to the offset of the nodes involved in the interface
        Dim ofx, ofy, ofz As Single
        Dim g(3), h(3) As Single
        For i = 0 To 3
            of_x(i) = 0
            of_y(i) = 0
            of_z(i) = 0
        Next

        ' cosX and sinX are the x and y components of the element's DirX, and cosY and sinY those
        ' of DirY.
        Dim cosX As Single = MainReferenceSystem.DirX.x
        Dim sinX As Single = MainReferenceSystem.DirX.y
        Dim cosY As Single = MainReferenceSystem.DirY.x
        Dim sinY As Single = MainReferenceSystem.DirY.y
        Dim x_Prj, y_Prj As Single 'unit vector with direction to move nodes of the panel
        For i = 0 To 3
            Dim j As Integer = Me.nxt(i)
            Select Case i
                Case 0
                    x_Prj = cosY
                    y_Prj = sinY
                Case 1
                    x_Prj = -cosX
                    y_Prj = -sinX
                Case 2
                    x_Prj = -cosY
                    y_Prj = -sinY
                Case 3
                    x_Prj = cosX
                    y_Prj = sinX
            End Select
            ' max_thick is an Integer starting at 0, so an edge with no interface, or only zero
            ' thickness, adds nothing. Example: InterfaceThickness 10 and a thickness 2 on edge 0
            ' shift both of its corners by 5·2 = 10 along DirY.
            Dim max_thick As Integer = 0
            For Each it As InterfaceEdge In Interfaces
                If it.IsIncludedInEdge(Me.Node(i), Me.Node(j)) Then
                    Dim actualThick As Integer = it.Thickness
                    If actualThick > max_thick Then max_thick = actualThick
                End If
            Next
            If max_thick > 0 Then
                g(i) = x_Prj * factor * max_thick
                h(i) = y_Prj * factor * max_thick
                ' g and h are passed to the wall as wall-local components and come back as global
                ' offsets.
                Me.Wall.ConvertDispToGlobal(g(i), h(i), 0.0, ofx, ofy, ofz)

                of_x(i) += ofx
                of_y(i) += ofy
                of_z(i) += ofz

                of_x(j) += ofx
                of_y(j) += ofy
                of_z(j) += ofz
            End If
        Next
        Me.NodeOffset(0).Sett(of_x(0), of_y(0), of_z(0))
        Me.NodeOffset(1).Sett(of_x(1), of_y(1), of_z(1))
        Me.NodeOffset(2).Sett(of_x(2), of_y(2), of_z(2))
        Me.NodeOffset(3).Sett(of_x(3), of_y(3), of_z(3))

        ' Each interface vertex owned by this quad gets the coefficient-weighted sum of the four
        ' corner offsets, using its point's GetCoefficient for each node. With coefficients 0.5 on
        ' two corners and 0 on the others, it takes the mean of those two offsets.
        For Each it As InterfaceEdge In Interfaces
            For nn = 0 To 3
                If it.Interf.Vertex(nn).GetElement Is Me Then
                    Dim of_x1 As Single = 0.0
                    Dim of_y1 As Single = 0.0
                    Dim of_z1 As Single = 0.0
                    For mms = 0 To 3
                        Dim coef As Single = it.Interf.Vertex(nn).GetPoint.GetCoefficient(Me.Node(mms))
                        of_x1 += of_x(mms) * coef
                        of_y1 += of_y(mms) * coef
                        of_z1 += of_z(mms) * coef
                    Next
                    it.Interf.SetNodeOffset(nn, of_x1, of_y1, of_z1)
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Indices outside 0..3 raise error 200. A valid index returns Nothing until
    ''' PostComputationalNodes has run, except on copies.
    ''' </summary>
    Public Overrides Function GetVertexForSpring(ByVal i As Integer) As PointOfElement
        If i < 0 Or i > 3 Then Error 200
        GetVertexForSpring = NodeAsPointOfElement(i)
    End Function

    ''' <summary>
    ''' Draws nothing for this element type.
    ''' </summary>
    Public Overrides Sub DrawSprings(ByVal DXView As DXModelView, ByVal DrawingMode As MainModelDrawer.DrawingModeType)
    End Sub
    ''' <summary>
    ''' Reserves six face slots in the design view with thickness shown and no QuickRegen, otherwise
    ''' one; UpdatePolygons fills them in the matching mode. With local axes shown, three line slots
    ''' follow the faces, so with six faces the axes use indices 6, 7 and 8.
    ''' </summary>
    Public Overrides Sub InitPolygons()
        Dim npol As Integer
        If Not model.ShowComputationalModel Then
            If model.ViewOptions.ShowElementThickness Then
                If Not model.ViewOptions.QuickRegen Then
                    npol = 6
                Else
                    npol = 1
                End If
            Else
                npol = 1
            End If
        Else
            npol = 1
        End If
        If Me.ShowMyLocalAxes Then
            AttachedDrawings.InitFacesAndLines(npol, 3, Polygon.WhatsInSourceElementType.ElementDrawing, Polygon.WhatsInSourceElementType.XAxis, 4, 2, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.Black, False)
            AttachedDrawings.XAxisIndex = npol
            AttachedDrawings.yAxisIndex = npol + 1
            AttachedDrawings.zAxisIndex = npol + 2
        Else
            AttachedDrawings.InitFaces(npol, Polygon.WhatsInSourceElementType.ElementDrawing, 4, System.Drawing.Color.White, System.Drawing.Color.Black, False)
        End If
        AttachedDrawings.InitText()
        AttachedDrawings.HasToIncludeSprings()
    End Sub
    ''' <summary>
    ''' Label for the quad: its Id while the diagonal spring is Unloaded, which includes every case
    ''' without analysis data, otherwise the spring state text.
    ''' </summary>
    Public Overrides Function StringToShow() As String
        Dim CSpSt As Integer = CurrentSpringStatus(0)
        If CSpSt = SpringState.Unloaded Then
            StringToShow = Trim(Str(Id))
        Else
            StringToShow = UtilModel.SpringStateString(CSpSt, True)
        End If
    End Function

    ''' <summary>
    ''' Mean of the four corners. It equals G only when the diagonals bisect each other.
    ''' </summary>
    Public Overrides Function CameraViewPoint() As Vector3F
        CameraViewPoint = New Vector3F(0.25 * (Node(0).x + Node(1).x + Node(2).x + Node(3).x), 0.25 * (Node(0).y + Node(1).y + Node(2).y + Node(3).y), 0.25 * (Node(0).z + Node(1).z + Node(2).z + Node(3).z))
    End Function
    Public Overrides Sub RunCommand(ByVal comid As Integer)
        MyBase.RunCommand(comid)
    End Sub

    ''' <summary>
    ''' Returns the first failing test's code: 1 for check_doublednodes, 2 for check_planarity, 3
    ''' for check_noderect, 4 for check_properties, and 0 when all pass. Later tests run only when
    ''' the earlier ones pass.
    ''' </summary>
    Public Overrides Function Check() As Integer
        If Not check_doublednodes() Then Return 1
        If Not check_planarity() Then Return 2
        If Not check_noderect() Then Return 3
        If Not check_properties() Then Return 4
        Return 0
    End Function

    ''' <summary>
    ''' Needs an Id of at least 1 and a positive GetThickness.
    ''' </summary>
    Private Function check_properties() As Boolean
        If Id < 1 Then Return False
        If GetThickness() <= 0 Then Return False
        Return True
    End Function

#Region "Serialize inSerialize"
    ''' <summary>
    ''' Tag bytes written before each field. inSerialize dispatches on them, and a byte that matches
    ''' none of its cases raises error 200.
    ''' </summary>
    Private Const BFILE_ID As Byte = 1
    Private Const BFILE_MASS As Byte = 3
    Private Const BFILE_SWMASS As Byte = 4
    Private Const BFILE_NODES As Byte = 6
    Private Const BFILE_MATSHEARING As Byte = 7
    Private Const BFILE_MATBENDING As Byte = 8
    Private Const BFILE_MATSLIDING As Byte = 9
    Private Const BFILE_SELFMASS As Byte = 13
    Private Const BFILE_FORMAT As Byte = 14
    Private Const BFILE_TRACE As Byte = 15
    Private Const BFILE_REGION As Byte = 16
    Private Const BFILE_COMPUTATIONALNODES As Byte = 17
    Private Const BFILE_NODESA As Byte = 18
    Private Const BFILE_NODESB As Byte = 19
    Private Const BFILE_MESHCONDITIONER As Byte = 20
    Private Const BFILE_USERCONTROLNODES As Byte = 25
    Private Const BFILE_FORMATTYPE As Byte = 26
    Private Const BFILE_NORMAL As Byte = 27
    ''' <summary>
    ''' Writes one bracketed record: Id, node indices, optional NodeA and NodeB coordinates (a
    ''' count, then x, y, z per corner), the normal, UserControlNode flags as 1 or 0, format type
    ''' before format index, orientation, both masses, and optional trace, region and
    ''' mesh-conditioner indices. inSerialize accepts tags in any order, but FORMATTYPE has to come
    ''' before FORMAT and TRACE before REGION and MESHCONDITIONER, which this order ensures.
    ''' </summary>
    Public Overrides Sub Serialize(ByVal nfile As System.IO.FileStream)
        FileUtilities.BDataFileBracketAdd(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_ID, Id)
        FileUtilities.BinaryWrite(nfile, BFILE_NODES, nNodes, GetNodeIndexArray)
        ' NodeA and NodeB are written only when allocated. The reader allocates them when it meets
        ' their tags, so a quad saved without them loads without them.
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

        ' The count 1 written with the normal is read back and ignored on load.
        FileUtilities.BinaryWrite(nfile, BFILE_NORMAL, 1)
        BinWrite.Put(nfile, Normal.x)
        BinWrite.Put(nfile, Normal.y)
        BinWrite.Put(nfile, Normal.z)

        FileUtilities.BinaryWrite(nfile, BFILE_USERCONTROLNODES, nNodes)
        For i = 0 To nNodes - 1
            If UserControlNode(i) Then
                BinWrite.Put(nfile, 1)
            Else
                BinWrite.Put(nfile, 0)
            End If
        Next
        If Not Format Is Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_FORMATTYPE, CInt(Format.FormatType))
            FileUtilities.BinaryWrite(nfile, BFILE_FORMAT, Format.Index)
        End If

        SerializeOrient(nfile)

        FileUtilities.BinaryWrite(nfile, BFILE_MASS, ExplicitMass)
        FileUtilities.BinaryWrite(nfile, BFILE_SELFMASS, SelfMass)

        If Not Me.Trace Is Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_TRACE, Trace.Index)
        End If
        If Not Me.Region Is Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_REGION, Region.Index)
        End If
        If Not Me.MeshConditioner Is Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_MESHCONDITIONER, MeshConditioner.Index)
        End If

        FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    ''' <summary>
    ''' Reads tagged fields until the end bracket, then reads one more code and rebuilds joints,
    ''' spring and geometry with NodeAssigned(False), leaving the reference system as it is. It then
    ''' sets the tree label and the spring model. The result is False when the stored trace index
    ''' lies past the wall's traces, and an unknown tag raises error 200.
    ''' </summary>
    Public Function inSerialize(ByVal nfile As System.IO.FileStream) As Boolean
        Dim b As Byte
        Dim i As Integer
        Dim it As Boolean = True

        ' Files without a FORMATTYPE tag take their format from the panel templates, because this
        ' default stays MasonryPanel.
        Dim firstFormatType As formatType = formatType.MasonryPanel
        FileUtilities.BFileCheckAdd(nfile)
        Do
            b = BinRead.GetCode(nfile)
            Select Case b
                Case FileUtilities.BFILE_ENDBRACKET
                    Exit Do
                Case BFILE_ID
                    Id = BinRead.GetInteger(nfile)
                Case BFILE_MASS
                    ExplicitMass = BinRead.GetSingle(nfile)
                Case BFILE_SELFMASS
                    SelfMass = BinRead.GetSingle(nfile)
                ' SWMASS only shows a message, and the three material tags read and discard their
                ' value.
                Case BFILE_SWMASS
                    ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("Quad", "Quad_Msg048"), MsgBoxStyle.Exclamation, ElementName, False)
                Case BFILE_FORMATTYPE
                    firstFormatType = CType(BinRead.GetInteger(nfile), formatType)
                Case BFILE_FORMAT
                    If firstFormatType = formatType.MasonryPanel Then
                        Format = model.Elements.PanelTemplates.PastableFormatCollection(BinRead.GetInteger(nfile))
                    Else
                        Format = model.Elements.RCWallTemplates.PastableFormatCollection(BinRead.GetInteger(nfile))
                    End If
                Case BFILE_NODES
                    Dim nodes(3) As Integer
                    ' Exactly four node indices are required, and any other count raises error
                    ' 200. They index the model's node collection.
                    If BinRead.GetIntArray(nfile, nodes) <> 4 Then Error 200
                    For i = 0 To 3
                        Node(i) = model.Elements.Nodes.NodeCollection(nodes(i))
                    Next
                ' The computational node indices are read to advance the stream, and
                ' ComputationalNode is resized to four slots that stay Nothing here.
                Case BFILE_COMPUTATIONALNODES
                    Dim nodesC(3) As Integer
                    Dim numP As Integer = BinRead.GetIntArray(nfile, nodesC)
                    ReDim ComputationalNode(3)
                    If numP <> 4 Then Error 200
                Case BFILE_NODESA
                    ' A corner count other than 4 raises error 200. Each corner is then read as
                    ' three Singles, x, y and z.
                    If BinRead.GetInteger(nfile) <> 4 Then Error 200
                    ReDim NodeA(3)
                    For i = 0 To 3
                        Dim xyz1 As Single
                        Dim xyz2 As Single
                        Dim xyz3 As Single
                        xyz1 = BinRead.GetSingle(nfile)
                        xyz2 = BinRead.GetSingle(nfile)
                        xyz3 = BinRead.GetSingle(nfile)
                        NodeA(i) = New Vector3F(xyz1, xyz2, xyz3)
                    Next
                Case BFILE_NODESB
                    If BinRead.GetInteger(nfile) <> 4 Then Error 200
                    ReDim NodeB(3)
                    For i = 0 To 3
                        Dim xyz1 As Single
                        Dim xyz2 As Single
                        Dim xyz3 As Single
                        xyz1 = BinRead.GetSingle(nfile)
                        xyz2 = BinRead.GetSingle(nfile)
                        xyz3 = BinRead.GetSingle(nfile)
                        NodeB(i) = New Vector3F(xyz1, xyz2, xyz3)
                    Next
                Case BFILE_NORMAL
                    Dim nn As Integer = BinRead.GetInteger(nfile)
                    Dim xyz1 As Single
                    Dim xyz2 As Single
                    Dim xyz3 As Single
                    xyz1 = BinRead.GetSingle(nfile)
                    xyz2 = BinRead.GetSingle(nfile)
                    xyz3 = BinRead.GetSingle(nfile)
                    Normal = New Vector3F(xyz1, xyz2, xyz3)
                Case BFILE_USERCONTROLNODES
                    ' The stored count minus one is the last index, so a count of 4 fills
                    ' UserControlNode(0..3).
                    Dim nn As Integer = BinRead.GetInteger(nfile) - 1
                    For i = 0 To nn
                        Dim nnn As Integer = BinRead.GetInteger(nfile)
                        If nnn = 0 Then
                            UserControlNode(i) = False
                        Else
                            UserControlNode(i) = True
                        End If
                    Next
                Case BFILE_MATSHEARING
                    BinRead.GetInteger(nfile)
                Case BFILE_MATBENDING
                    BinRead.GetInteger(nfile)
                Case BFILE_MATSLIDING
                    BinRead.GetInteger(nfile)
                ' The leading integer is skipped, and inSerializeOrient reads the orientation
                ' data.
                Case FileUtilities.BFILE_ELEMENTORIENTATION
                    BinRead.GetInteger(nfile)
                    inSerializeOrient(nfile)

                ' With no traces on the wall the index is ignored. An index past the last trace
                ' shows a warning, leaves Trace unchanged and makes the result False.
                Case BFILE_TRACE
                    i = BinRead.GetInteger(nfile)
                    If Wall.Traces.Count > 0 Then
                        If Wall.Traces.Count > i Then
                            Trace = Wall.Traces.TraceCollection(i)
                        Else
                            ThemeManagementUI.ShowMessage.CustomBoxMsgs("Panel_erasepanel", MsgBoxStyle.Exclamation, "3DMacro", Id, Wall.Id)
                            it = False
                        End If
                    End If
                Case BFILE_REGION
                    i = BinRead.GetInteger(nfile)
                    ' Region and mesh conditioner are looked up in the current Trace, so they are
                    ' skipped when no trace was read before them.
                    If Not (Trace Is Nothing) Then
                        Region = Trace.Regions.WBRegionCollection(i)
                    End If
                Case BFILE_MESHCONDITIONER
                    i = BinRead.GetInteger(nfile)
                    If Not (Trace Is Nothing) Then
                        MeshConditioner = Trace.Regions.WBRegionCollection(i)
                    End If
                Case Else
                    Error 200
            End Select
        Loop
        ' Reads one more code after the end bracket.
        BinRead.GetCode(nfile)

        NodeAssigned(False)
        TreeNode.Text = ElementName()

        UpdateElement()
        inSerialize = it
    End Function

    ''' <summary>
    ''' Reads and discards n division entries, each a tagged Single, Boolean and String, so the
    ''' stream position stays right.
    ''' </summary>
    Public Sub inSerializeDivisions(ByVal nfile As System.IO.FileStream, ByVal Group As Integer, ByVal n As Integer)
        For i = 1 To n
            BinRead.GetCode(nfile)
            BinRead.GetSingle(nfile)
            BinRead.GetCode(nfile)
            BinRead.GetBoolean(nfile)
            BinRead.GetCode(nfile)
            BinRead.GetString(nfile)
        Next
    End Sub
#End Region

    ''' <summary>
    ''' Returns the lowest-indexed corner that is neither n1 nor n2, and its index through Index; n1
    ''' and n2 are taken to be corners of this quad. Each pass steps i past n1 or n2 when it sits at
    ''' i, and four passes cover every order. For n1 = Node(1) and n2 = Node(0), the first pass
    ''' moves i to 1 and the second to 2, so Node(2) is returned. For Node(1) and Node(2), Node(0)
    ''' is returned.
    ''' </summary>
    Public Function NodeOppositeTo(ByVal n1 As Node, ByVal n2 As Node, ByRef Index As Integer) As Node
        Dim i As Integer = 0
        For j = 0 To 3
            If n1 Is Node(i) Then i += 1
            If n2 Is Node(i) Then i += 1
        Next
        Index = i
        NodeOppositeTo = Node(i)
    End Function

    ''' <summary>
    ''' Fills the three given vectors in place. p0 is the midpoint of diagonal 0–2, px is p0 plus
    ''' the edge Node(1) − Node(0), and py comes from PerpTo using p0, px and Node(2)'s position.
    ''' </summary>
    Public Overrides Sub MapToCenter(ByVal p0 As Vector3F, ByVal px As Vector3F, ByVal py As Vector3F)
        'origin in centre of Me
        UtilModel.AssignVector(p0, Node(0))
        p0.Sum(Node(2).GetAsVector3F)
        p0.Multiply(0.5)
        'x axe to 0-1 node
        px.Assign(p0)
        px.Sum(Node(1).GetAsVector3F)
        px.Subtr(Node(0).GetAsVector3F)
        'y axe to wall Z
        Dim dirz As New Vector3F(Node(2).GetAsVector3F)
        py.PerpTo(p0, px, dirz)
    End Sub
    ''' <summary>
    ''' Locates a global point against the quad in the element's own frame and returns a code. 0
    ''' means off the plane or outside; 3 means on a corner, with Index set. 2 means on an edge,
    ''' with Index and both fractions set, and 1 means inside, with both fractions set. pEdge01 is
    ''' the fraction along local x from Node(0) to Node(1), and pEdge03 the fraction along local y
    ''' from Node(0) to Node(3).
    ''' </summary>
    Public Function IsInternalToMe(ByVal point As Vector3F, ByRef Index As Integer, ByRef pEdge01 As Single, ByRef pEdge03 As Single) As Integer
        Dim p1 As New Vector3F(ConvertFromGlobal(point))
        Dim tol As Single = 0.0001
        ' A point farther than 0.0001 from the element's local x-y plane returns 0 at once.
        If Math.Abs(p1.z) > tol Then
            IsInternalToMe = 0
            Exit Function
        End If
        Dim i As Integer
        For i = 0 To nNodes - 1
            Dim pn As Vector3F = ConvertFromGlobal(Node(i).GetAsVector3F)
            ' A point within 0.0001 of a corner in local x and y returns 3 with that corner's
            ' index, before any edge test.
            If Math.Abs(p1.x - pn.x) < tol And Math.Abs(p1.y - pn.y) < tol Then
                Index = i
                IsInternalToMe = 3
                Exit Function
            End If
        Next

        Dim pp0 As New Vector3F(ConvertFromGlobal(Node(0).GetAsVector3F))
        Dim pp1 As New Vector3F(ConvertFromGlobal(Node(1).GetAsVector3F))
        Dim pp2 As New Vector3F(ConvertFromGlobal(Node(2).GetAsVector3F))
        Dim pp3 As New Vector3F(ConvertFromGlobal(Node(3).GetAsVector3F))

        ' dirX is the local x spread of edge 0–3 and dirY that of edge 3–2. When both are at least
        ' 0.1, neither edge runs along local y, and a non-rectangular warning is shown.
        Dim dirX, dirY As Single 'direzione del lato 
        dirX = Math.Abs(pp0.x - pp3.x)
        dirY = Math.Abs(pp2.x - pp3.x)
        Dim tol1 As Single = 0.1
        If dirX >= tol1 And dirY >= tol1 Then
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("Panel_panelnotrettang", MsgBoxStyle.Exclamation, "3DMacro", Id)
        End If
        ' When edge 0–3 is tilted and edge 3–2 spreads even more in x, the nodes rotate one place
        ' (Node(3) becomes Node(0)). The reference system is then reset and re-parented, so this
        ' test changes the quad's node order before measuring.
        If dirX > tol1 And dirY > dirX Then
            Dim res As Boolean = False
            ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("Quad", "Quad_Msg049"), MsgBoxStyle.Exclamation, ElementName, res)
            Dim k0 As Node = Node(0)
            Dim k1 As Node = Node(1)
            Dim k2 As Node = Node(2)
            Dim k3 As Node = Node(3)
            Node(0) = k3
            Node(1) = k0
            Node(2) = k1
            Node(3) = k2
            MainReferenceSystem.Sett(Node(0).GetAsVector3F, Node(1).GetAsVector3F.Subtracted(Node(0).GetAsVector3F), Node(3).GetAsVector3F.Subtracted(Node(0).GetAsVector3F), Nothing)
            MainReferenceSystem.MakeParent(Wall.GetReferenceSystem, True)
            pp0 = ConvertFromGlobal(Node(0).GetAsVector3F)
            pp1 = ConvertFromGlobal(Node(1).GetAsVector3F)
            pp2 = ConvertFromGlobal(Node(2).GetAsVector3F)
            pp3 = ConvertFromGlobal(Node(3).GetAsVector3F)
        End If

        Dim minX As Single = UtilBase.Min(pp0.x, pp1.x, pp2.x, pp3.x)
        Dim maxX As Single = UtilBase.Max(pp0.x, pp1.x, pp2.x, pp3.x)
        Dim minY As Single = UtilBase.Min(pp0.y, pp1.y, pp2.y, pp3.y)
        Dim maxY As Single = UtilBase.Max(pp0.y, pp1.y, pp2.y, pp3.y)
        Dim OnEdgeSide As Boolean = False

        ' Edges are tested against the bounding box and only strictly between its ends, so
        ' corners, handled above, never match here. Right side x = maxX gives Index 1 with pEdge01
        ' = 1, the bottom gives 0, the top 2 and the left 3.
        If p1.y > minY And p1.y < maxY And Math.Abs(p1.x - maxX) < tol Then
            Index = 1
            pEdge01 = 1.0
            OnEdgeSide = True
        End If
        If p1.x > minX And p1.x < maxX And Math.Abs(p1.y - minY) < tol Then
            Index = 0
            pEdge03 = 0.0
            OnEdgeSide = True
        End If
        If p1.x > minX And p1.x < maxX And Math.Abs(p1.y - maxY) < tol Then
            Index = 2
            pEdge03 = 1.0
            OnEdgeSide = True
        End If
        If p1.y > minY And p1.y < maxY And Math.Abs(p1.x - minX) < tol Then
            Index = 3
            pEdge01 = 0.0
            OnEdgeSide = True
        End If

        ' On an edge, the missing parameter is the fraction along that edge. In a 4 by 3 box from
        ' local (0,0), the point (1,3) is on the top edge: Index 2, pEdge03 = 1 and pEdge01 = 1/4.
        ' A zero span shows a message and returns 0.
        If OnEdgeSide Then
            If Index = 0 Or Index = 2 Then
                'p0 = p0x + (p1-p0x)*p01
                Dim v1 As Single = p1.x - pp0.x
                Dim v2 As Single = pp1.x - pp0.x
                pEdge01 = v1 / v2
                If v2 = 0.0 Then
                    Dim res As Boolean = False
                    ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("Quad", "Quad_Msg050"), MsgBoxStyle.OkOnly, "3DMacro", res)
                    IsInternalToMe = 0
                    Exit Function
                End If
            Else
                'p0 = p0y + (p1-p0y)*p03
                Dim v1 As Single = p1.y - pp0.y
                Dim v2 As Single = pp3.y - pp0.y
                pEdge03 = v1 / v2
                If v2 = 0.0 Then
                    Dim res As Boolean = False
                    ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("Quad", "Quad_Msg051"), MsgBoxStyle.OkOnly, "3DMacro", res)
                    IsInternalToMe = 0
                    Exit Function
                End If
            End If
            IsInternalToMe = 2
        ElseIf p1.x > minX And p1.x < maxX And p1.y > minY And p1.y < maxY Then
            Dim v1 As Single = p1.x - pp0.x
            Dim v2 As Single = pp1.x - pp0.x
            pEdge01 = v1 / v2
            v1 = p1.y - pp0.y
            v2 = pp3.y - pp0.y
            pEdge03 = v1 / v2
            IsInternalToMe = 1
        Else
            IsInternalToMe = 0
        End If

    End Function
    ''' <summary>
    ''' Any nonzero result (corner, edge or inside) converts to True.
    ''' </summary>
    Public Function IsInternalToMe(ByVal n As Node) As Boolean
        Dim Index As Integer
        Dim pEdge01, pEdge03 As Single
        IsInternalToMe = IsInternalToMe(n.GetAsVector3F, Index, pEdge01, pEdge03)
    End Function

    ''' <summary>
    ''' Asks before removing unless Silent. Cancel keeps the quad; Yes passes True and No passes
    ''' False to Wall.RemoveQuad. Silent passes True and skips the model regeneration.
    ''' </summary>
    Public Overrides Sub Remove(Optional ByVal Silent As Boolean = False)
        Dim r As Boolean

        If Not Silent Then
            Dim ans As MsgBoxResult = ThemeManagementUI.ShowMessage.CustomBoxMsgs("Panel_erasenode", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, Language.GetFromDictionary("Quad", "Quad_Msg052") & Trim(Str(Id)))
            If ans = MsgBoxResult.Cancel Then Exit Sub
            If ans = MsgBoxResult.Yes Then r = True Else r = False
        Else
            r = True
        End If

        Wall.RemoveQuad(Me, r)
        If Not Silent Then
            model.RigeneraTutto(False)
        End If
    End Sub

    ''' <summary>
    ''' For dir 0, the loop keeps edges whose wall-local direction matches wall Y in either sense
    ''' (tolerance 0.01) and keys each by the wall-local x of its start node. For dir 1 it keeps
    ''' edges along wall X, keyed by y. oldu is Integer, so the coordinates are rounded before they
    ''' are compared, and equal values choose the second edge.
    ''' </summary>
    Public Function FindEdgeTowards(ByVal dir As Integer, ByVal verse As Integer) As Integer
        '   dir =0 -> X
        '   dir =1 -> Y
        ' FindEdgeTowards :
        '    = -1 not found
        '    = -2 error
        'it finds the edge parallel to dir with smallest coord with verse = -1
        '                                  biggest coord with verse = 1
        Dim ii As Integer
        Dim v As New Vector3F
        Dim ikk, oldii(3), oldu(3) As Integer
        Dim wX As New Vector3F(1.0, 0.0, 0.0)
        Dim wY As New Vector3F(0.0, 1.0, 0.0)
        Dim tV As Single = 0.01
        ikk = 0
        For ii = 0 To 3
            ' Each edge direction vEdge(ii) is converted to wall-local axes and normalized before
            ' matching.
            v.Assign(Wall.ConvertDispToLocal(vEdge(ii)))
            v.Normalize()
            If dir = 0 Then 'X
                If v.IsEqual(wY, tV) Or v.IsEqual(wY.MultipliedBy(-1), tV) Then
                    oldii(ikk) = ii
                    oldu(ikk) = Wall.ConvertToLocal(Me.Node(ii).GetAsVector3F).x
                    ikk += 1
                End If
            Else
                If v.IsEqual(wX, tV) Or v.IsEqual(wX.MultipliedBy(-1), tV) Then
                    oldii(ikk) = ii
                    oldu(ikk) = Wall.ConvertToLocal(Me.Node(ii).GetAsVector3F).y
                    ikk += 1
                End If
            End If
        Next
        ' Example: two matching edges at x 0 and 5 give the first with verse −1 and the second
        ' with verse 1. Three or more matches return −2.
        If ikk = 0 Then
            FindEdgeTowards = -1
        ElseIf ikk = 1 Then
            FindEdgeTowards = oldii(0)
        ElseIf ikk = 2 Then
            If verse < 0 Then
                If oldu(0) < oldu(1) Then
                    FindEdgeTowards = oldii(0)
                Else
                    FindEdgeTowards = oldii(1)
                End If
            Else
                If oldu(0) > oldu(1) Then
                    FindEdgeTowards = oldii(0)
                Else
                    FindEdgeTowards = oldii(1)
                End If
            End If
        Else
            FindEdgeTowards = -2
        End If

    End Function
    ''' <summary>
    ''' One-character code for edge i→i+1, with indices wrapping after 3. "^" means the edge is
    ''' level and the following corner lies below it, and "v" means level with that corner not
    ''' below. ":" means the next edge is level instead, and "x" covers everything else. Heights are
    ''' compared exactly.
    ''' </summary>
    Public Function EdgeOrient(ByVal i As Integer) As String
        Dim j As Integer = i + 1
        If j > 3 Then j = 0
        Dim k As Integer = j + 1
        If k > 3 Then k = 0
        If Node(i).z = Node(j).z Then
            If Node(k).z < Node(i).z Then
                EdgeOrient = "^"
            Else
                EdgeOrient = "v"
            End If
        ElseIf Node(j).z = Node(k).z Then
            EdgeOrient = ":"
        Else
            EdgeOrient = "x"
        End If
    End Function
    ''' <summary>
    ''' Same tests as EdgeOrient, with names: a level edge is Upper when the following corner lies
    ''' below it, otherwise Lower. When the next edge is level, the edge is Right if its start lies
    ''' further along local x than the diagonally opposite corner, otherwise Left. That comparison
    ''' needs a local x axis with no z part; otherwise error 200 is raised. Example: heights 0, 0,
    ''' 3, 3 make edge 0 Lower and edge 2 Upper. With Node(1) ahead of Node(3) in local x, edge 1 is
    ''' Right.
    ''' </summary>
    Public Function EdgePosition(ByVal i As Integer) As EdgePositionEnum
        Dim j As Integer = i + 1
        If j > 3 Then j = 0
        Dim k As Integer = j + 1
        If k > 3 Then k = 0
        If Node(i).z = Node(j).z Then
            If Node(k).z < Node(i).z Then
                EdgePosition = EdgePositionEnum.Upper
            Else
                EdgePosition = EdgePositionEnum.Lower
            End If
        ElseIf Node(j).z = Node(k).z Then
            Dim z As Integer
            Select Case i
                Case 0
                    z = 2
                Case 1
                    z = 3
                Case 2
                    z = 0
                Case 3
                    z = 1
            End Select
            If Me.GetReferenceSystem.DirX.z <> 0.0 Then Error 200
            Dim pointIIV As Vector3F = Me.GetReferenceSystem.ConvertFromGlobal(Node(i).GetAsVector3F)
            Dim pointZV As Vector3F = Me.GetReferenceSystem.ConvertFromGlobal(Node(z).GetAsVector3F)
            If pointIIV.x > pointZV.x Then
                EdgePosition = EdgePositionEnum.Right
            Else
                EdgePosition = EdgePositionEnum.Left
            End If
        Else
            EdgePosition = EdgePositionEnum.Undefined
        End If
    End Function
    ''' <summary>
    ''' Only the diagonal type has springs here; every other type returns Nothing.
    ''' </summary>
    Public Overrides Function GetSpring(ByVal type As Model.SpringType, ByVal i As Integer) As Spring
        If type = Model.SpringType.Diagonal Then
            GetSpring = SpringsDiagonal(i)
            Exit Function
        End If
        GetSpring = Nothing
    End Function
    ''' <summary>
    ''' Sets the spring model of the diagonal spring, which is the last step of inSerialize.
    ''' </summary>
    Public Sub UpdateElement()
        SpringsDiagonal(0).SetSpringModel()
    End Sub

    ''' <summary>
    ''' Highest z among Node(0), Node(1) and Node(2); MinZ gives the lowest of the same three.
    ''' </summary>
    Public Function MaxZ() As Single
        MaxZ = UtilBase.Max(Node(0).z, Node(1).z, Node(2).z)
    End Function
    Public Function MinZ() As Single
        MinZ = UtilBase.Min(Node(0).z, Node(1).z, Node(2).z)
    End Function

    ''' <summary>
    ''' Marks the corners at the top height, and their computational nodes, to move to z. Nothing
    ''' moves until Stretch runs.
    ''' </summary>
    Public Sub preStretchUp(ByVal z As Single)
        Dim i As Integer = Id
        Dim topZ = MaxZ()
        For ii = 0 To 3
            ' Heights must equal MaxZ exactly, so a corner a rounding error away is not marked.
            If Node(ii).z = topZ Then
                Node(ii).SetToBeMovedToZ(z)
                ComputationalNode(ii).SetToBeMovedToZ(z)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same as preStretchUp for the corners at the bottom height from MinZ.
    ''' </summary>
    Public Sub preStretchDown(ByVal z As Single)
        Dim i As Integer = Id
        Dim BottomZ = MinZ()
        For ii = 0 To 3
            If Node(ii).z = BottomZ Then
                Node(ii).SetToBeMovedToZ(z)
                ComputationalNode(ii).SetToBeMovedToZ(z)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Carries out the pending moves with DoMoving on all four nodes and their computational nodes,
    ''' after preStretchUp or preStretchDown.
    ''' </summary>
    Public Sub Stretch()
        Dim i As Integer = Id
        For ii = 0 To 3
            Node(ii).DoMoving()
            ComputationalNode(ii).DoMoving()
        Next
    End Sub

    ''' <summary>
    ''' Midpoint of computational corners 0 and 2, the counterpart of G for the computational nodes.
    ''' </summary>
    Public Overrides Function GetComputationalGCentre() As Vector3F
        Return New Vector3F(0.5 * (ComputationalNode(0).x + ComputationalNode(2).x), 0.5 * (ComputationalNode(0).y + ComputationalNode(2).y), 0.5 * (ComputationalNode(0).z + ComputationalNode(2).z))
    End Function
    ''' <summary>
    ''' Picks the face whose corner nodeIndex, from NodeA or NodeB, is nearer to the body's G across
    ''' the panel in plan. The across direction is perpendicular in plan to the longer of edges 0–1
    ''' and 1–2, with z dropped. Only that component of each distance counts, and ties give FaceB.
    ''' </summary>
    Public Function FaceClosestToSimpleBody(ByVal nodeIndex As Integer, ByVal sb As SimpleBody) As ElementFace
        'calculate unit vector along greater span
        Dim vx1 As New Vector3F(Node(0).GetAsVector3F, Node(1).GetAsVector3F)
        vx1.z = 0.0
        Dim vx2 As New Vector3F(Node(1).GetAsVector3F, Node(2).GetAsVector3F)
        vx2.z = 0.0
        Dim lenX As Vector3F
        If vx1.Abs > vx2.Abs Then
            lenX = vx1
        Else
            lenX = vx2
        End If
        lenX.Normalize()
        Dim lenY As New Vector3F(-lenX.y, lenX.x, 0.0)

        'compare distance of NodeA, NodeB from panel along y.
        Dim dA As New Vector3F(NodeA(nodeIndex), sb.G)
        Dim dB As New Vector3F(NodeB(nodeIndex), sb.G)
        Dim dyA As Single = dA.ScalarProduct(lenY)
        Dim dyB As Single = dB.ScalarProduct(lenY)

        If Math.Abs(dyA) < Math.Abs(dyB) Then
            FaceClosestToSimpleBody = ElementFace.FaceA
        Else
            FaceClosestToSimpleBody = ElementFace.FaceB
        End If
    End Function

    ''' <summary>
    ''' Same test for two arbitrary points; True when point1 is strictly nearer across the panel.
    ''' </summary>
    Public Function FaceClosestToSimpleBody(ByVal point1 As Vector3F, ByVal point2 As Vector3F, ByVal sb As SimpleBody) As Boolean
        'calculate unit vector along greater span
        Dim vx1 As New Vector3F(Node(0).GetAsVector3F, Node(1).GetAsVector3F)
        vx1.z = 0.0
        Dim vx2 As New Vector3F(Node(1).GetAsVector3F, Node(2).GetAsVector3F)
        vx2.z = 0.0
        Dim lenX As Vector3F
        If vx1.Abs > vx2.Abs Then
            lenX = vx1
        Else
            lenX = vx2
        End If
        lenX.Normalize()
        Dim lenY As New Vector3F(-lenX.y, lenX.x, 0.0)

        'compare distance of NodeA, NodeB from panel along y.
        Dim dA As New Vector3F(point1, sb.G)
        Dim dB As New Vector3F(point2, sb.G)
        Dim dyA As Single = dA.ScalarProduct(lenY)
        Dim dyB As Single = dB.ScalarProduct(lenY)

        If Math.Abs(dyA) < Math.Abs(dyB) Then
            FaceClosestToSimpleBody = True
        Else
            FaceClosestToSimpleBody = False
        End If
    End Function
    ''' <summary>
    ''' Vector from Node(i) to the other corner whose height is closest to Node(i)'s, with the first
    ''' such corner winning ties. If every other corner differs by 99999 or more in height, no
    ''' vector is made and the result is Nothing.
    ''' </summary>
    Public Function PlaneFrom(ByVal i As Integer) As Vector3F
        Dim dz As Single = 99999.0
        Dim ddz As Integer = -1
        For j = 0 To 3
            If j <> i Then
                If Math.Abs(Node(j).z - Node(i).z) < dz Then
                    dz = Math.Abs(Node(j).z - Node(i).z)
                    ddz = j
                End If
            End If
        Next
        If ddz > -1 Then
            Return New Vector3F(Node(ddz).GetAsVector3F, Node(i).GetAsVector3F)
        End If
    End Function
    ''' <summary>
    ''' Compares PlaneFrom(0) with v within the tolerance. The SimpleBodyEdge overload builds v from
    ''' the edge's two nodes.
    ''' </summary>
    Public Function IsParallelTo(ByVal v As Vector3F, ByVal tol As Single) As Boolean
        Return PlaneFrom(0).IsParallel(v, tol)
    End Function
    Public Function IsParallelTo(ByVal ed As SimpleBodyEdge, ByVal tol As Single)
        Dim v As New Vector3F(ed.Node0.GetAsVector3F, ed.Node1.GetAsVector3F)
        Return IsParallelTo(v, tol)
    End Function

    ''' <summary>
    ''' HasSameVerseStarting and HasSameVerseEnding compare PlaneFrom(ii) with the body's EdgeFrom
    ''' or EdgeTo for edge_i.
    ''' </summary>
    Public Function HasSameVerseStarting(ByVal ii As Integer, ByVal sb As SimpleBody, ByVal edge_i As Integer, ByVal tol As Single) As Boolean
        If PlaneFrom(ii).HasSameVerse(sb.EdgeFrom(edge_i), tol) Then
            Return True
        End If
        Return False
    End Function
    Public Function HasSameVerseEnding(ByVal ii As Integer, ByVal sb As SimpleBody, ByVal edge_i As Integer, ByVal tol As Single) As Boolean
        If PlaneFrom(ii).HasSameVerse(sb.EdgeTo(edge_i), tol) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Which transversal spring layer of the interface belongs to this quad. When only one layer
    ''' has springs, that layer is used, and layer 0 is used when both are empty. With both
    ''' populated, Element(0) gets layer 0, Element(1) gets layer 1, and any other element gets 0.
    ''' </summary>
    Public Function GetInterfaceLayer(ByVal int As _Interface) As Integer
        If int.SpringsTransversal0.Count = 0 And int.SpringsTransversal1.Count = 0 Then
            Return 0
        ElseIf int.SpringsTransversal0.Count = 0 Then
            Return 1
        ElseIf int.SpringsTransversal1.Count = 0 Then
            Return 0
        ElseIf int.Element(0) Is Me Then
            Return 0
        ElseIf int.Element(1) Is Me Then
            Return 1
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Returns the spring list of the layer chosen by GetInterfaceLayer.
    ''' </summary>
    Public Function GetInterfaceTransversalSprings(ByVal int As _Interface) As SpringCollection
        If GetInterfaceLayer(int) = 1 Then
            Return int.SpringsTransversal1
        End If
        Return int.SpringsTransversal0
    End Function

    ''' <summary>
    ''' Mean height of diagonal corners 0 and 2, which is the height of G.
    ''' </summary>
    Public Overrides Function GetLevel() As Single
        Return 0.5 * (Node(0).z + Node(2).z)
    End Function
    ''' <summary>
    ''' Classification text chosen by FormatType, with its own text when no format is assigned.
    ''' </summary>
    Public Overrides Function GetElementClassification() As String
        If Format Is Nothing Then
            GetElementClassification = Language.GetFromDictionary("Quad", "Quad_Msg053")
        Else
            If Format.FormatType = formatType.MasonryPanel Then
                GetElementClassification = Language.GetFromDictionary("Quad", "Quad_Msg054")
            ElseIf Format.FormatType = formatType.RCWall Then
                GetElementClassification = Language.GetFromDictionary("Quad", "Quad_Msg055")
            Else
                GetElementClassification = Language.GetFromDictionary("Quad", "Quad_Msg056")
            End If
        End If
    End Function
    ''' <summary>
    ''' With ColorQuads on, a quad in any even-indexed level (0, 2, 4, ...) gets ColorPanelAlt and
    ''' the others get ColorQuad, so alternate levels show alternate colours.
    ''' </summary>
    Public Overrides Function GetDefaultColor() As System.Drawing.Color
        If model.ViewOptions.ColorQuads Then
            Dim levi As Integer
            ' Step 2 visits level indices 0, 2, 4 and so on, and the first match returns.
            For levi = 0 To model.Levels.Count - 1 Step 2
                If Me.IsInLevel(levi) Then
                    Return model.ColorPanelAlt
                End If
            Next
            GetDefaultColor = model.ColorQuad
        End If
    End Function
    ''' <summary>
    ''' White when no format is assigned, the format's colour otherwise, and gray for every quad
    ''' while ColorQuads is off.
    ''' </summary>
    Public Overrides Function GetFormatColor() As System.Drawing.Color
        If model.ViewOptions.ColorQuads Then
            If Format Is Nothing Then
                GetFormatColor = System.Drawing.Color.White
            Else
                GetFormatColor = Format.MyColor
            End If
        Else
            GetFormatColor = System.Drawing.Color.Gray
        End If
    End Function

    ''' <summary>
    ''' Rebuilds the quad flat from its edge lengths and diagonals. Node(0) and Node(1) go to
    ''' ±L(0)/2 on x, and Node(2) and Node(3) are placed using the angles at corners 1 and 0. The
    ''' area is half the cross product of the diagonals, multiplied by the mean of Th(0..3). For a 4
    ''' by 3 rectangle both cosines are 0, the corners land at (±2, 0) and (±2, 3), and the area is
    ''' 0.5·(4·3 + 3·4) = 12.
    ''' </summary>
    Public Function GetVolume() As Single
        Dim xA(4) As Single
        Dim yA(4) As Single
        ' alpha is the cosine of the angle at corner 1, from the law of cosines with diagonal 0–2;
        ' beta is the cosine of the angle at corner 0, from diagonal 1–3.
        Dim alpha As Single = (L(0) ^ 2 + L(1) ^ 2 - UtilModel.DistanceBetween(Node(0), Node(2)) ^ 2) / (2 * L(0) * L(1))
        Dim beta As Single = (L(0) ^ 2 + L(3) ^ 2 - UtilModel.DistanceBetween(Node(1), Node(3)) ^ 2) / (2 * L(0) * L(3))
        xA(0) = -L(0) / 2
        yA(0) = 0.0
        xA(1) = L(0) / 2
        yA(1) = 0.0
        xA(2) = L(0) / 2 - L(1) * alpha
        yA(2) = L(1) * (1.0 - alpha ^ 2) ^ 0.5
        xA(3) = -L(0) / 2 + L(3) * beta
        yA(3) = L(3) * (1.0 - beta ^ 2) ^ 0.5
        GetVolume = 0.5 * ((xA(2) - xA(0)) * (yA(3) - yA(1)) - (yA(2) - yA(0)) * (xA(3) - xA(1))) * 0.25 * (Th(0) + Th(1) + Th(2) + Th(3))
    End Function
    ''' <summary>
    ''' GetVolume multiplied by the w value of GetMasonryMaterial.
    ''' </summary>
    Public Function GetWeight() As Single
        Return GetVolume() * GetMasonryMaterial.w
    End Function
    Public Function GetWeight(ByVal z0 As Single, ByVal z1 As Single) As Single
        Return 0.0
    End Function
End Class
