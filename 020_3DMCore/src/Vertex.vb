' Models a three-node face element of a wall (Surface) in a structural model. On construction it
' sorts its nodes and derives a normal, edge lengths, wall-local bounds, angle terms and a
' reference system parented to the wall, and it registers one joint per node in the wall's joint
' list. After an analysis, node displacements are rebuilt from six generalized degrees of freedom
' (translations plus rotations about G) or read from stored local values, and spring states drive
' vectorial drawings on the element's faces. UpdatePolygons fills the face slots that InitPolygons
' allocated. Serialize and inSerialize exchange the element as tagged binary records, and loading
' ends with NodeAssigned rebuilding the derived data.
Imports _3DMCore.UtilModel
Imports dxi
Imports BaseLyr
Imports BaseLyr.FileUtilities
Imports BaseLyr.BaseMain
Imports lang3dm
Imports ThemeManagementUI
Imports System.IO

''' <summary>
''' Every constructor sets nNodes to 3 and sizes Node, NodeAsPointOfElement and UserControlNode to
''' three slots, and the geometry code indexes nodes 0 to 2 directly, so the node count is fixed for
''' this class.
''' </summary>
Public Class Vertex
    Inherits FaceElement

    ''' <summary>
    ''' Group identifiers for the property list that ShowProps builds. The constructors call
    ''' AddGroups(7), which matches MAXNUM (equal to Region, 7), so adding a group here means
    ''' raising that count in all three constructors.
    ''' </summary>
    Public Enum PropertyBoxGroup
        Props = 1
        Nodes = 2
        Materials = 3
        Mass = 4
        Geometry = 5
        MacroMaterial = 6
        Region = 7
        MAXNUM = Region
    End Enum

    Public Enum PropertyBoxItem
        Wall = 1
        Id = 2
        Mass = 3
        SWMass = 4
        Tickness = 5
        MacroMaterial = 9
    End Enum

    ''' <summary>
    ''' Chooses one of the two extruded faces: FaceA is the side built from NodeA and FaceB the side
    ''' built from NodeB, both in UpdatePolygons and in FaceClosestToSimpleBody.
    ''' </summary>
    Public Enum ElementFace
        FaceA = 0
        FaceB = 1
    End Enum


    ''' <summary>
    ''' One PointOfElement per node, returned by GetVertexForSpring. Only PostComputationalNodes and
    ''' the copy constructor fill it, so after the other constructors it stays empty until
    ''' PostComputationalNodes runs.
    ''' </summary>
    Private NodeAsPointOfElement() As PointOfElement

    Public matShearing As SimpleMaterial

    Public SpecificMaterialCC As MasonryMaterial 'per la stampa dettaglio dei criteri d'installazione
    Public Mat As MasonryMaterial 'Materiale dell'elemento maschio
    Public SinA As Single 'Seno dell'angolo che forma il lato 01 col nuovo sistema di riferimento ortogonale (viene pre-calcolato)
    ''' <summary>
    ''' Pairs with SinA: both are wall-local components of edge 0-1 divided by its 3D length. A
    ''' local delta of (3, 4) over a length of 5 gives CosA 0.6 and SinA 0.8. InPlaneForcesFromGdl
    ''' rotates forces with this pair.
    ''' </summary>
    Public CosA As Single
    ''' <summary>
    ''' L(0) is edge 0-1, L(1) is edge 1-2 and L(2) is edge 2-0. The node-based constructor measures
    ''' them in wall-local X and Y only, while GetGeometry and NodeAssigned use full 3D distances.
    ''' GetVolume needs them to form a valid triangle.
    ''' </summary>
    Public L(2) As Single           'Lunghezza degli spigoli
    Public Th(2) As Single   'Spessore della parete nei tre punti
    Public B As Single          'Larghezza originale
    Public H As Single          'Solo per facilitare gli accessi..le altezze so ricavano dalle coordinate dei nodi...

    ''' <summary>
    ''' Bounding box of the three nodes in wall-local X and Y. CalculateExtensionInWall and
    ''' NodeAssigned keep it current, and the copy constructor copies it from the source.
    ''' </summary>
    Public XMin As Single
    Public XMax As Single
    Public YMin As Single
    Public YMax As Single

    ''' <summary>
    ''' Unit normal from the cross product of edge 0-1 and edge 0-2, so swapping nodes 1 and 2 flips
    ''' its sign. UpdatePolygons uses its direction to orient the two faces and the drawings, and
    ''' Serialize stores it as a record of its own.
    ''' </summary>
    Public Normal As Vector3F

    ''' <summary>
    ''' Set to Nothing by every constructor and by NodeAssigned.
    ''' </summary>
    Public TreeNodeSprings As System.Windows.Forms.TreeNode

    Public ExplicitMass As Single   'Massa esplicita assegnata
    Public SelfMass As Single       'Massa calcolata internamente dal programma

    Public erp As ERPanelRegion
    Public InterfaceIndex As Integer


#Region "DataFile Codes"

    ''' <summary>
    ''' Tags of the records in the element's binary block. Serialize writes them and inSerialize
    ''' dispatches on them, so each value must stay unique and unchanged for saved files to load; a
    ''' tag that inSerialize does not handle raises error 200.
    ''' </summary>
    Private Const BFILE_ID As Byte = 1
    Private Const BFILE_MASS As Byte = 3
    Private Const BFILE_SWMASS As Byte = 4
    Private Const BFILE_NODES As Byte = 6
    Private Const BFILE_MATBENDING As Byte = 8
    Private Const BFILE_MATSLIDING As Byte = 9
    Private Const BFILE_SELFMASS As Byte = 13
    Private Const BFILE_FORMAT As Byte = 14
    Private Const BFILE_TRACE As Byte = 15
    ''' <summary>
    ''' In the stream TRACE must precede REGION and MESHCONDITIONER, because inSerialize resolves
    ''' both of those through the trace it has already read.
    ''' </summary>
    Private Const BFILE_REGION As Byte = 16
    Private Const BFILE_COMPUTATIONALNODES As Byte = 17
    Private Const BFILE_NODESA As Byte = 18
    Private Const BFILE_NODESB As Byte = 19
    Private Const BFILE_MESHCONDITIONER As Byte = 20
    Private Const BFILE_USERCONTROLNODES As Byte = 25
    Private Const BFILE_FORMATTYPE As Byte = 26
    Private Const BFILE_NORMAL As Byte = 27


#End Region




    'Vertice indifferenziato
    Public Sub New(ByVal mo As Model, ByVal w As Surface)
        ' Empty element: the node slots stay Nothing, and no joints, lengths, bounds or reference
        ' system are made. inSerialize fills the nodes later and then calls NodeAssigned, which
        ' derives those values.
        MyBase.New()
        ' AddGroups(7) reserves one preference entry for each PropertyBoxGroup value up to MAXNUM.
        PropertyBoxPreferences = New PropBoxPreferences
        PropertyBoxPreferences.AddGroups(7)
        nNodes = 3

        ReDim Node(nNodes - 1)
        ReDim NodeAsPointOfElement(nNodes - 1)
        ReDim UserControlNode(nNodes - 1)
        model = mo
        Wall = w
        SpecificMaterialCC = Nothing
        Node(0) = Nothing
        Node(1) = Nothing
        Node(2) = Nothing
        Selected = False
        TreeNode = Nothing

        ' AttachedDrawings must exist before InitPolygons, because InitPolygons sizes its faces.
        AttachedDrawings = New ElementAttachedDrawings(model, Me)

        InitPolygons()

        SelfMass = 0
        ExplicitMass = 0

    End Sub

    Public Sub New(ByVal id1 As Integer, ByVal node1 As Node, ByVal node2 As Node, ByVal node3 As Node, ByVal Mass_ As Single, ByVal SWMass_ As Single, ByVal mo As Model, ByVal w As Surface)
        ' Builds the element from three nodes. The nodes are sorted by global x, one joint per
        ' node is registered with the wall, and then the normal, sizes, lengths, angle terms,
        ' bounds, node offsets, drawings and reference system are derived, in that order, from the
        ' sorted array.
        MyBase.New()
        PropertyBoxPreferences = New PropBoxPreferences
        PropertyBoxPreferences.AddGroups(7)
        SpecificMaterialCC = Nothing
        nNodes = 3

        ReDim Node(nNodes - 1)
        ReDim NodeAsPointOfElement(nNodes - 1)
        ReDim UserControlNode(nNodes - 1)
        model = mo
        Id = id1
        Wall = w
        Dim a As Integer

        ' Only x and y of each node are copied and z is set to 0, so the ordering below looks at
        ' plan positions only.
        Dim PointA As New TDBPoint(node1.x, node1.y, 0.0F, False)
        Dim PointB As New TDBPoint(node2.x, node2.y, 0.0F, False)
        Dim PointC As New TDBPoint(node3.x, node3.y, 0.0F, False)

        Dim BaseOrizz As New TDBPoint(1, 0, 0, False)
        Dim BaseVert As New TDBPoint(0, 1, 0, False)

        ' Because BaseOrizz is (1, 0, 0), each PrjOrizz value is just the node's global x.
        Dim PrjOrizzA As Single = PointA.x * BaseOrizz.x + PointA.y * BaseOrizz.y
        Dim PrjOrizzB As Single = PointB.x * BaseOrizz.x + PointB.y * BaseOrizz.y
        Dim PrjVertA As Single = PointA.x * BaseVert.x + PointA.y * BaseVert.y
        Dim PrjVertB As Single = PointB.x * BaseVert.x + PointB.y * BaseVert.y
        Dim PrjOrizzC As Single = PointC.x * BaseOrizz.x + PointC.y * BaseOrizz.y
        Dim PrjVertC As Single = PointC.x * BaseVert.x + PointC.y * BaseVert.y

        ' Sorts the nodes by global x in ascending order: Node(0) gets the smallest and Node(2)
        ' the largest. For x values 0, 2, 1 on node1, node2, node3, node2 is the largest and
        ' becomes Node(2); node1 (0) is below node3 (1), so Node(1) = node3 and Node(0) = node1.
        ' The comparisons are strict, so when the largest value is tied the final Else puts node3
        ' at Node(2).
        If PrjOrizzA > PrjOrizzB And PrjOrizzA > PrjOrizzC Then
            Node(2) = node1         'Ruotiamo i nodi in modo da avere 0 vicino e 2 lontano
            If PrjOrizzB > PrjOrizzC Then
                Node(1) = node2
                Node(0) = node3
            Else
                Node(1) = node3
                Node(0) = node2
            End If
        ElseIf PrjOrizzB > PrjOrizzA And PrjOrizzB > PrjOrizzC Then
            Node(2) = node2
            If PrjOrizzA > PrjOrizzC Then
                Node(1) = node1
                Node(0) = node3
            Else
                Node(1) = node3
                Node(0) = node1
            End If
        Else
            Node(2) = node3
            If PrjOrizzA > PrjOrizzB Then
                Node(1) = node1
                Node(0) = node2
            Else
                Node(1) = node2
                Node(0) = node1
            End If
        End If


        ' Each joint receives the wall's joint count before it is appended, which is its position
        ' in the wall list. Creating and then adding, node by node, keeps the three positions
        ' consecutive.
        Joints = New JointCollection
        For a = 0 To 2
            Joints.Add(New Joint(Me, a, Wall.Elements.Joints.Count, Node(a)))
            Wall.Elements.Joints.Add(Joints.JointCollection(a))
        Next

        Selected = False
        matShearing = Nothing
        matBending = Nothing
        matSliding = Nothing
        SelfMass = 0
        ExplicitMass = 0

        'Le varie assegnazioni
        Dim x1, y1, z1 As Single
        Dim x2, y2, z2 As Single

        x1 = Node(1).x - Node(0).x
        y1 = Node(1).y - Node(0).y
        z1 = Node(1).z - Node(0).z

        x2 = Node(2).x - Node(0).x
        y2 = Node(2).y - Node(0).y
        z2 = Node(2).z - Node(0).z

        ' Cross product of edge 0-1 and edge 0-2. For example, nodes (0,0,0), (1,0,0) and (0,0,1)
        ' give (0,-1,0) before normalizing.
        Normal = New Vector3F(y1 * z2 - y2 * z1, z1 * x2 - z2 * x1, x1 * y2 - x2 * y1)
        Normal.Normalize()

        'Sono le dimensioni del parallelogramma racchiudente. Servono esclusivamente quando calcolo la larghezza della parete
        'introducendo una label quotata sugli spigoli.
        B = Math.Abs(Node(2).GetLocalX(Wall) - Node(0).GetLocalX(Wall))
        H = Math.Abs(Node(2).GetLocalY(Wall) - Node(0).GetLocalY(Wall))

        ' Edge lengths in the wall plane: local z is passed as 0 for both ends, so any offset out
        ' of the wall plane is ignored here.
        L(0) = UtilBase.DistanceBetween(Node(0).GetLocalX(Wall), Node(0).GetLocalY(Wall), 0, Node(1).GetLocalX(Wall), Node(1).GetLocalY(Wall), 0)
        L(1) = UtilBase.DistanceBetween(Node(1).GetLocalX(Wall), Node(1).GetLocalY(Wall), 0, Node(2).GetLocalX(Wall), Node(2).GetLocalY(Wall), 0)
        L(2) = UtilBase.DistanceBetween(Node(2).GetLocalX(Wall), Node(2).GetLocalY(Wall), 0, Node(0).GetLocalX(Wall), Node(0).GetLocalY(Wall), 0)


        'Dati temporanei..x prove
        Th(0) = 0.15
        Th(1) = 0.22
        Th(2) = 0.25

        ' le01 is the true 3D length of edge 0-1, while Dx01 and Dy01 are its wall-local
        ' components. SinA and CosA therefore have squares summing to 1 only when the edge lies in
        ' the wall plane. Nodes 0 and 1 must not coincide, since le01 is the divisor.
        Dim le01 As Single = Math.Sqrt((Node(0).x - Node(1).x) ^ 2 + (Node(0).y - Node(1).y) ^ 2 + (Node(0).z - Node(1).z) ^ 2)
        Dim Dx01 As Single = Node(1).GetLocalX(Wall) - Node(0).GetLocalX(Wall)
        Dim Dy01 As Single = Node(1).GetLocalY(Wall) - Node(0).GetLocalY(Wall)
        SinA = Dy01 / le01
        CosA = Dx01 / le01

        ' The bounds read the sorted Node array, so this call must follow the ordering above.
        CalculateExtensionInWall()

        TreeNode = Nothing

        ' Prepares the NodeOffset entries that ComputeNodeOffset later sets.
        AllocNodeOffset()

        AttachedDrawings = New ElementAttachedDrawings(model, Me)
        InitPolygons()

        TreeNodeSprings = Nothing
        Dim s As String = model.InfoProvider.SpringTypeString(Model.SpringType.Diagonal, True)

        TreeNodeJoints = Nothing

        ' The reference system is built last, once Node(0..2) are final, because its origin and
        ' axes come from them.
        SetUnlockedReferenceSystem()

    End Sub

    ''' <summary>
    ''' Wraps each node in a PointOfElement for spring lookups. Call it after building from nodes
    ''' and before GetVertexForSpring, which returns these entries.
    ''' </summary>
    Sub PostComputationalNodes()
        Dim i As Integer
        For i = 0 To 2
            NodeAsPointOfElement(i) = New PointOfElement(Node(i), Me)
        Next
    End Sub

    ''' <summary>
    ''' Copy of another element: the Node references are taken from the source, while joints, node
    ''' wrappers, drawings and reference system are created new for this instance. SelfMass starts
    ''' again at 0, and SinA and CosA are recomputed rather than copied.
    ''' </summary>
    Public Sub New(ByVal Source As Vertex)
        MyBase.New()
        PropertyBoxPreferences = New PropBoxPreferences
        PropertyBoxPreferences.AddGroups(7)
        nNodes = 3
        ReDim Node(nNodes - 1)
        ReDim NodeAsPointOfElement(nNodes - 1)
        ReDim UserControlNode(nNodes - 1)
        model = Source.model
        Id = Source.Id
        Wall = Source.Wall
        Node(0) = Source.Node(0)
        Node(1) = Source.Node(1)
        Node(2) = Source.Node(2)

        ' The new joints are appended to the wall, so a copy adds three joints of its own next to
        ' the source's.
        Joints = New JointCollection
        For a As Integer = 0 To 2
            Joints.Add(New Joint(Me, a, Wall.Elements.Joints.Count, Node(a)))
            Wall.Elements.Joints.Add(Joints.JointCollection(a))
        Next

        For a As Integer = 0 To 2
            NodeAsPointOfElement(a) = New PointOfElement(Node(a), Me)
        Next

        Selected = False
        matBending = Source.matBending
        matSliding = Source.matSliding
        ExplicitMass = Source.ExplicitMass
        Normal = New Vector3F(Source.Normal)
        SelfMass = 0
        B = Source.B
        H = Source.H

        L(0) = Source.L(0)
        L(1) = Source.L(1)
        L(2) = Source.L(2)
        Th(0) = Source.Th(0)
        Th(1) = Source.Th(1)
        Th(2) = Source.Th(2)

        ' Same angle terms as in the node-based constructor, derived from the shared nodes.
        Dim le01 As Single = Math.Sqrt((Node(0).x - Node(1).x) ^ 2 + (Node(0).y - Node(1).y) ^ 2 + (Node(0).z - Node(1).z) ^ 2)
        Dim Dx01 As Single = Node(1).GetLocalX(Wall) - Node(0).GetLocalX(Wall)
        Dim Dy01 As Single = Node(1).GetLocalY(Wall) - Node(0).GetLocalY(Wall)
        SinA = Dy01 / le01
        CosA = Dx01 / le01

        ' The bounds are copied rather than recomputed, which holds only while the source's bounds
        ' are current.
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
        Dim v3f20, v3f30 As Vector3F
        v3f20 = New Vector3F(Node(1).GetAsVector3F, Node(0).GetAsVector3F)
        v3f30 = New Vector3F(Node(2).GetAsVector3F, Node(0).GetAsVector3F)
        ' Same construction as SetUnlockedReferenceSystem: origin at Node(0), axes from edges 0-1
        ' and 0-2, parented to the wall's system.
        MainReferenceSystem = New ReferenceSystem("", model, Model.RSCollectionType.Global, 0, 0, Node(0).GetAsVector3F, v3f20, v3f30)
        MainReferenceSystem.MakeParent(Wall.MainReferenceSystem)

    End Sub

    ''' <summary>
    ''' Picks the base edge as the one with the smaller vertical part: lx01 and lx12 are the
    ''' absolute z parts of edges 0-1 and 1-2. The ByRef B and H parameters hide the B and H fields,
    ''' so the fields keep their values while L is refreshed with 3D lengths. iloc reports whether
    ''' the base edge runs along the element's local X (0) or local Y (1), with tolerance 0.1; if it
    ''' runs along neither, error 200 is raised.
    ''' </summary>
    Public Sub GetGeometry(ByRef iB As Integer, ByRef iloc As Integer, ByRef B As Single, ByRef H As Single, ByRef SinD As Single, ByRef CosD As Single)
        Dim v As New Vector3F
        Dim vz As New Vector3F(0, 0, 1)
        Dim lx01, lx12 As Single

        AssignVector(v, Node(1), Node(0))
        lx01 = Math.Abs(v.ScalarProduct(vz))
        AssignVector(v, Node(2), Node(1))
        lx12 = Math.Abs(v.ScalarProduct(vz))

        ' Example: a level edge 0-1 (lx01 = 0) and an edge 1-2 rising by 3 (lx12 = 3) give iB = 0,
        ' B = length of 0-1 and H = length of 1-2. On equal values the Else branch picks edge 1-2.
        If lx01 < lx12 Then
            iB = 0
            B = DistanceBetween(Node(0), Node(1))
            H = DistanceBetween(Node(1), Node(2))
        Else
            iB = 1
            B = DistanceBetween(Node(1), Node(2))
            H = DistanceBetween(Node(0), Node(1))
        End If


        L(0) = DistanceBetween(Node(0), Node(1))
        L(1) = DistanceBetween(Node(1), Node(2))
        L(2) = DistanceBetween(Node(2), Node(0))

        Dim uB As Vector3F = GetReferenceSystem.ConvertDispToGlobal(GetReferenceSystem.DirX)
        Dim uh As Vector3F = GetReferenceSystem.ConvertDispToGlobal(GetReferenceSystem.DirY)

        ' Node(iB + 1) and Node(iB) are the ends of the base edge, which is compared with the
        ' element's axes converted to global directions.
        If uB.IsParallel(New Vector3F(Node(iB + 1).GetAsVector3F, Node(iB).GetAsVector3F), 0.1F) Then
            iloc = 0
        Else
            If uh.IsParallel(New Vector3F(Node(iB + 1).GetAsVector3F, Node(iB).GetAsVector3F), 0.1F) Then
                iloc = 1
            Else
                Error 200
            End If
        End If

    End Sub

    Public Sub SetMassProperties(ByVal SelfMass_ As Single, ByVal ExplicitMass_ As Single)
        SelfMass = SelfMass_
        ExplicitMass = ExplicitMass_
    End Sub


    ''' <summary>
    ''' Rebuilds the element reference system from scratch: origin at Node(0), first and second axes
    ''' from edges 0-1 and 0-2, then parented to the wall's system so that local conversions chain
    ''' through the wall.
    ''' </summary>
    Public Overrides Sub SetUnlockedReferenceSystem()
        Dim v3f20, v3f31 As Vector3F
        v3f20 = New Vector3F(Node(1).GetAsVector3F, Node(0).GetAsVector3F)
        v3f31 = New Vector3F(Node(2).GetAsVector3F, Node(0).GetAsVector3F)
        MainReferenceSystem = New ReferenceSystem("", model, Model.RSCollectionType.Global, 0, 0, Node(0).GetAsVector3F, v3f20, v3f31)
        MainReferenceSystem.MakeParent(Wall.MainReferenceSystem)
    End Sub

    ''' <summary>
    ''' Wall-local bounding box of the three nodes. It needs Node(0..2) assigned and Wall set.
    ''' </summary>
    Sub CalculateExtensionInWall()
        Dim a0, a1, a2 As Node
        a0 = Node(0)
        a1 = Node(1)
        a2 = Node(2)
        XMin = UtilBase.Min(a0.GetLocalX(Wall), a1.GetLocalX(Wall), a2.GetLocalX(Wall))
        XMax = UtilBase.Max(a0.GetLocalX(Wall), a1.GetLocalX(Wall), a2.GetLocalX(Wall))
        YMin = UtilBase.Min(a0.GetLocalY(Wall), a1.GetLocalY(Wall), a2.GetLocalY(Wall))
        YMax = UtilBase.Max(a0.GetLocalY(Wall), a1.GetLocalY(Wall), a2.GetLocalY(Wall))
    End Sub

    ''' <summary>
    ''' Recomputes everything derived from the node set: joints, B, H, 3D edge lengths, SinA and
    ''' CosA, bounds and node offsets. When NeedToUpdateReferenceSystem is True the reference system
    ''' is rebuilt; otherwise it is left as it is, which is how inSerialize calls it.
    ''' </summary>
    Public Overrides Sub NodeAssigned(ByVal NeedToUpdateReferenceSystem As Boolean)
        Dim i As Integer

        ' A new JointCollection replaces the element's own list, and three more joints are
        ' appended to the wall's list on each call.
        Joints = New JointCollection
        For i = 0 To 2
            Joints.Add(New Joint(Me, i, Wall.Elements.Joints.Count, Node(i)))
            Wall.Elements.Joints.Add(Joints.JointCollection(i))
        Next

        ' B and H here are absolute wall-local differences between Node(2) and Node(0), as in the
        ' node-based constructor.
        B = Math.Abs(Node(2).GetLocalX(Wall) - Node(0).GetLocalX(Wall))
        H = Math.Abs(Node(2).GetLocalY(Wall) - Node(0).GetLocalY(Wall))

        L(0) = DistanceBetween(Node(0), Node(1))
        L(1) = DistanceBetween(Node(1), Node(2))
        L(2) = DistanceBetween(Node(2), Node(0))

        Dim le01 As Single = Math.Sqrt((Node(0).x - Node(1).x) ^ 2 + (Node(0).y - Node(1).y) ^ 2 + (Node(0).z - Node(1).z) ^ 2)
        Dim Dx01 As Single = Node(1).GetLocalX(Wall) - Node(0).GetLocalX(Wall)
        Dim Dy01 As Single = Node(1).GetLocalY(Wall) - Node(0).GetLocalY(Wall)
        SinA = Dy01 / le01
        CosA = Dx01 / le01

        XMin = UtilBase.Min(Node(0).GetLocalX(Wall), Node(1).GetLocalX(Wall), Node(2).GetLocalX(Wall))
        XMax = UtilBase.Max(Node(0).GetLocalX(Wall), Node(1).GetLocalX(Wall), Node(2).GetLocalX(Wall))
        YMin = UtilBase.Min(Node(0).GetLocalY(Wall), Node(1).GetLocalY(Wall), Node(2).GetLocalY(Wall))
        YMax = UtilBase.Max(Node(0).GetLocalY(Wall), Node(1).GetLocalY(Wall), Node(2).GetLocalY(Wall))
        AllocNodeOffset()

        TreeNodeSprings = Nothing
        Dim s As String = model.InfoProvider.SpringTypeString(Model.SpringType.Diagonal, True)

        If NeedToUpdateReferenceSystem Then
            Dim v3f10, v3f20 As Vector3F
            v3f10 = New Vector3F(Node(1).GetAsVector3F, Node(0).GetAsVector3F)
            v3f20 = New Vector3F(Node(2).GetAsVector3F, Node(0).GetAsVector3F)
            ' An existing system is reused: its parent link is cleared, its origin and axes are
            ' reset from the nodes, and it is then attached to the wall again.
            If MainReferenceSystem Is Nothing Then
                MainReferenceSystem = New ReferenceSystem("", model, Model.RSCollectionType.Global, 0, 0, Node(0).GetAsVector3F, v3f10, v3f20)
            Else
                MainReferenceSystem.Parent = Nothing
                MainReferenceSystem.Sett(Node(0).GetAsVector3F, v3f10, v3f20)
            End If
            MainReferenceSystem.MakeParent(Wall.MainReferenceSystem)
        End If
        CalculateExtensionInWall()

    End Sub


    Public Overrides ReadOnly Property Type() As Integer
        Get
            Return Model.elemVertex
        End Get
    End Property

    ''' <summary>
    ''' Fills the property list in a fixed group order: properties, nodes, geometry, materials, then
    ''' region data in Evolution mode only, followed by direction and interface edge entries.
    ''' BeginUpdate and EndUpdate bracket all additions, and each group ends with RealisePref so its
    ''' saved preferences take effect.
    ''' </summary>
    Public Overrides Sub ShowProps(ByVal lst As EditableListView)
        Dim a As Integer
        Dim aa As Integer

        Dim gp As cEditableGroup


        lst.SetElement(Me)
        lst.BeginUpdate()

        Dim PropTraccia As Trace

        For aa = 0 To Wall.Traces.Count - 1
            PropTraccia = Wall.Traces.TraceCollection(aa)
        Next
        Dim PropTraccia1 As Trace = Trace

        ' The base class entries go in before the vertex groups.
        MyBase.ShowProps(lst)

        'Gruppo delle proprietà
        gp = lst.AddGroup(Language.GetFromDictionary("Vertex", "Vertex_Msg001"), PropertyBoxGroup.Props, PropertyBoxPreferences)
        ' The UID row is added only in Evolution mode.
        lst.AddShowItem("ID", Microsoft.VisualBasic.Str(Id), cEditableItem.DataItemIntegerNumberType.Unspecified)
        If ExecutionMode = ExecutionModeType.Evolution Then
            lst.AddShowItem("UID", UniversalID(), cEditableItem.DataItemIntegerNumberType.Unspecified)
        End If

        lst.AddElementLinkItem(Language.GetFromDictionary("Vertex", "Vertex_Msg002"), Wall, cEditableItem.DataItemIntegerNumberType.Unspecified, -1, Nothing)

        ' The format type decides the label text; a missing Format gives a placeholder row instead
        ' of a format name.
        If Format Is Nothing Then
            lst.AddShowItem(Language.GetFromDictionary("BaseMain", "BaseMain_Formato"), Language.GetFromDictionary("Vertex", "Vertex_Msg003"), cEditableItem.DataItemIntegerNumberType.Unspecified)
        Else
            If Format.FormatType = formatType.MasonryPanel Then
                lst.AddShowItem(Language.GetFromDictionary("Vertex", "Vertex_Msg004"), "vertex", cEditableItem.DataItemIntegerNumberType.Unspecified)
            ElseIf Format.FormatType = formatType.RCWall Then
                lst.AddShowItem(Language.GetFromDictionary("Vertex", "Vertex_Msg005"), Language.GetFromDictionary("Vertex", "Vertex_Msg006"), cEditableItem.DataItemIntegerNumberType.Unspecified)
            Else
                lst.AddShowItem(Language.GetFromDictionary("Vertex", "Vertex_Msg007"), Language.GetFromDictionary("Vertex", "Vertex_Msg008"), cEditableItem.DataItemIntegerNumberType.Unspecified)
            End If
            lst.AddShowItem(Language.GetFromDictionary("BaseMain", "BaseMain_Formato"), Format.Name, cEditableItem.DataItemIntegerNumberType.Unspecified)
        End If
        gp.RealisePref()

        gp = lst.AddGroup(Language.GetFromDictionary("Vertex", "Vertex_Msg009"), PropertyBoxGroup.Nodes, PropertyBoxPreferences)   'Nodi
        ' In the computational view the rows link the ComputationalNode entries instead of the
        ' geometric nodes. Evolution mode also appends each node's Evo string to its label.
        If ExecutionMode = ExecutionModeType.Evolution Then
            If Not model.ShowComputationalModel Then
                lst.AddElementLinkItem(Language.GetFromDictionary("Vertex", "Vertex_Msg010") & Node(0).GetEvoNodeString, Node(0), cEditableItem.DataItemIntegerNumberType.Unspecified, -1, Nothing)
                lst.AddElementLinkItem(Language.GetFromDictionary("Vertex", "Vertex_Msg011") & Node(1).GetEvoNodeString, Node(1), cEditableItem.DataItemIntegerNumberType.Unspecified, -1, Nothing)
                lst.AddElementLinkItem(Language.GetFromDictionary("Vertex", "Vertex_Msg012") & Node(2).GetEvoNodeString, Node(2), cEditableItem.DataItemIntegerNumberType.Unspecified, -1, Nothing)
            Else
                lst.AddElementLinkItem(Language.GetFromDictionary("Vertex", "Vertex_Msg013") & ComputationalNode(0).GetEvoNodeString, ComputationalNode(0), cEditableItem.DataItemIntegerNumberType.Unspecified, -1, Nothing)
                lst.AddElementLinkItem(Language.GetFromDictionary("Vertex", "Vertex_Msg014") & ComputationalNode(1).GetEvoNodeString, ComputationalNode(1), cEditableItem.DataItemIntegerNumberType.Unspecified, -1, Nothing)
                lst.AddElementLinkItem(Language.GetFromDictionary("Vertex", "Vertex_Msg015") & ComputationalNode(2).GetEvoNodeString, ComputationalNode(2), cEditableItem.DataItemIntegerNumberType.Unspecified, -1, Nothing)
            End If
        Else
            If Not model.ShowComputationalModel Then
                lst.AddElementLinkItem(Language.GetFromDictionary("Vertex", "Vertex_Msg016"), Node(0), cEditableItem.DataItemIntegerNumberType.Unspecified, -1, Nothing)
                lst.AddElementLinkItem(Language.GetFromDictionary("Vertex", "Vertex_Msg017"), Node(1), cEditableItem.DataItemIntegerNumberType.Unspecified, -1, Nothing)
                lst.AddElementLinkItem(Language.GetFromDictionary("Vertex", "Vertex_Msg018"), Node(2), cEditableItem.DataItemIntegerNumberType.Unspecified, -1, Nothing)
            Else
                lst.AddElementLinkItem(Language.GetFromDictionary("Vertex", "Vertex_Msg019"), ComputationalNode(0), cEditableItem.DataItemIntegerNumberType.Unspecified, -1, Nothing)
                lst.AddElementLinkItem(Language.GetFromDictionary("Vertex", "Vertex_Msg020"), ComputationalNode(1), cEditableItem.DataItemIntegerNumberType.Unspecified, -1, Nothing)
                lst.AddElementLinkItem(Language.GetFromDictionary("Vertex", "Vertex_Msg021"), ComputationalNode(2), cEditableItem.DataItemIntegerNumberType.Unspecified, -1, Nothing)
            End If
        End If
        gp.RealisePref()

        ' The thickness row shows Format.Thickness; OverridingFeatures changes only the label.
        gp = lst.AddGroup(Language.GetFromDictionary("Vertex", "Vertex_Msg022"), PropertyBoxGroup.Geometry, PropertyBoxPreferences)   'Geometria
        If Format Is Nothing Then
            lst.AddShowItem(Language.GetFromDictionary("Vertex", "Vertex_Msg023"), Language.GetFromDictionary("Vertex", "Vertex_Msg024"), cEditableItem.DataItemIntegerNumberType.Unspecified)
        Else
            If OverridingFeatures Is Nothing Then
                lst.AddShowItem(Language.GetFromDictionary("Vertex", "Vertex_Msg025"), FormatStd(Format.Thickness), cEditableItem.DataItemIntegerNumberType.Unspecified)
            Else
                lst.AddShowItem(Language.GetFromDictionary("Vertex", "Vertex_Msg026"), FormatStd(Format.Thickness), cEditableItem.DataItemIntegerNumberType.Unspecified)
            End If
        End If
        gp.RealisePref()

        gp = lst.AddGroup(Language.GetFromDictionary("Vertex", "Vertex_Msg027"), PropertyBoxGroup.Materials, PropertyBoxPreferences)   'Materiali
        If Format Is Nothing Then
            lst.AddShowItem(Language.GetFromDictionary("Vertex", "Vertex_Msg028"), Language.GetFromDictionary("Vertex", "Vertex_Msg029"), cEditableItem.DataItemIntegerNumberType.Unspecified)
        Else
            If OverridingFeatures Is Nothing Then
                If Format.FormatType = formatType.MasonryPanel Then
                    lst.AddShowItem(Language.GetFromDictionary("Vertex", "Vertex_Msg030"), CType(Format, MasonryWallTemplate).MasonryMaterial.Name, cEditableItem.DataItemIntegerNumberType.Unspecified)
                Else
                    lst.AddShowItem(Language.GetFromDictionary("Vertex", "Vertex_Msg031"), CType(Format, MasonryWallTemplate).MasonryMaterial.Name, cEditableItem.DataItemIntegerNumberType.Unspecified)
                End If
            Else
                lst.AddShowItem(Language.GetFromDictionary("Vertex", "Vertex_Msg032"), CType(Format, MasonryWallTemplate).MasonryMaterial.Name, cEditableItem.DataItemIntegerNumberType.Unspecified)
            End If
        End If
        gp.RealisePref()

        ' Region, trace and mesh conditioner rows are listed only in Evolution mode. An absent
        ' Trace, Region or MeshConditioner gets one placeholder row; otherwise there is one row
        ' per point, numbered from 1.
        If ExecutionMode = ExecutionModeType.Evolution Then 'Evolution
            gp = lst.AddGroup(Language.GetFromDictionary("Vertex", "Vertex_Msg033"), PropertyBoxGroup.Region, PropertyBoxPreferences)   'Region
            If Me.Trace Is Nothing Then
                lst.AddShowItem(Language.GetFromDictionary("Vertex", "Vertex_Msg034"), Language.GetFromDictionary("Vertex", "Vertex_Msg035"), cEditableItem.DataItemIntegerNumberType.Real)
            Else
                lst.AddShowItem(Language.GetFromDictionary("Vertex", "Vertex_Msg036"), Me.Trace.cs1.Point.GetAsString(), cEditableItem.DataItemIntegerNumberType.Real)
                lst.AddShowItem(Language.GetFromDictionary("Vertex", "Vertex_Msg037"), Me.Trace.cs2.Point.GetAsString(), cEditableItem.DataItemIntegerNumberType.Real)
            End If


            If Region Is Nothing Then
                lst.AddShowItem(Language.GetFromDictionary("Vertex", "Vertex_Msg038"), Language.GetFromDictionary("Vertex", "Vertex_Msg039"), cEditableItem.DataItemIntegerNumberType.Real)
            Else
                For a = 0 To Region.Points.Count - 1
                    lst.AddShowItem(Language.GetFromDictionary("Vertex", "Vertex_Msg040") & Trim(Str(a + 1)), Region.Points.TDBPointCollection(a).GetAsString(), cEditableItem.DataItemIntegerNumberType.Real)
                Next
            End If

            If MeshConditioner Is Nothing Then
                lst.AddShowItem(Language.GetFromDictionary("Vertex", "Vertex_Msg041"), Language.GetFromDictionary("Vertex", "Vertex_Msg042"), cEditableItem.DataItemIntegerNumberType.Real)
            Else
                For a = 0 To MeshConditioner.Points.Count - 1
                    lst.AddShowItem(Language.GetFromDictionary("Vertex", "Vertex_Msg043") & Trim(Str(a + 1)), MeshConditioner.Points.TDBPointCollection(a).GetAsString(), cEditableItem.DataItemIntegerNumberType.Real)
                Next
            End If
            gp.RealisePref()

        End If

        ' Direction and interface edge rows come after all vertex groups and before EndUpdate.
        AddDirectionProps(lst, False)
        AddInterfaceEdgeProps(lst)

        lst.EndUpdate()

    End Sub

    ''' <summary>
    ''' Selects the vertex response for the current analysis. Rgdl analyses read from GdlResponse
    ''' and the others from Response, both indexed by the wall's ModelIndex and this element's
    ''' WallIndex. Results are handed out only in the PreCheckOk or Finished state; any missing
    ''' link, or any other state, returns Nothing, the function's default value.
    ''' </summary>
    Public Function GetResponse() As VertexResponse
        If model.CurrentAn Is Nothing Then
            Return Nothing
        ElseIf model.CurrentAn.AnType = 0 Then
            Return Nothing
        ElseIf model.CurrentAn.AnType = AnalysisType.Rgdl Then
            ' The Rgdl path has no null checks: GdlResponse and its wall entry must exist.
            Return model.GdlResponse.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex)
        ElseIf Not model.CurrentAn.An Is Nothing Then
            If model.Response Is Nothing Then
                Return Nothing
            ElseIf model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then
                Return Nothing
            ElseIf model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex) Is Nothing Then
                Return Nothing
            Else
                Select Case model.CurrentAn.An.CurrentState
                    Case AnalysisState.Invalidated : Return Nothing
                    Case AnalysisState.PreCheckOk, AnalysisState.Finished
                        Return model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex)
                End Select
            End If
        Else : Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Vector of the three global displacement components of node i; pass i &lt; 0 for the average
    ''' of the three nodes.
    ''' </summary>
    Public Function CurrentDeformation(ByVal i As Integer) As Vector3F
        Return New Vector3F(CurrentXDeformation(i), CurrentYDeformation(i), CurrentZDeformation(i))
    End Function

    ''' <summary>
    ''' Vector of the three local displacement components, with the same index rule.
    ''' </summary>
    Public Function CurrentLocalDeformation(ByVal i As Integer) As Vector3F
        Return New Vector3F(CurrentXLocalDeformation(i), CurrentYLocalDeformation(i), CurrentZLocalDeformation(i))
    End Function

    ''' <summary>
    ''' Global x displacement of node i, assuming a rigid-body motion: ugdl(0..2) are translations
    ''' and ugdl(3..5) are rotations about G, so ux = ugdl(0) + ugdl(4)·(z − Gz) − ugdl(5)·(y − Gy).
    ''' For ugdl(0) = 1, ugdl(5) = 0.01 and a node 2 above G in y, ux = 1 − 0.02 = 0.98. Missing
    ''' analysis data gives 0.
    ''' </summary>
    Public Function CurrentXDeformation(ByVal i As Integer) As Single
        If model.CurrentAn Is Nothing Then
            Return 0
        ElseIf i < 0 Then
            ' A negative index averages the three nodes by calling itself with 0, 1 and 2.
            Return (CurrentXDeformation(0) + CurrentXDeformation(1) + CurrentXDeformation(2)) / 3
        ElseIf model.CurrentAn.AnType = 0 Then
            Return 0
        ElseIf model.CurrentAn.AnType = AnalysisType.Rgdl Then
            ' Rgdl analyses store per-node values, which are read directly instead of using the
            ' rigid-body formula.
            Return model.GdlResponse.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).GetUX(i).Data(0)
        ElseIf Not model.CurrentAn.An Is Nothing Then
            If model.Response Is Nothing Then
                Return 0
            ElseIf model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then
                Return 0
            ElseIf model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex) Is Nothing Then
                Return 0
            ElseIf model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).GetUX(i) Is Nothing Then
                Return 0
            Else
                Select Case model.CurrentAn.An.CurrentState
                    Case AnalysisState.Invalidated : Return 0
                    ' Any other state falls out of the Select and returns the default 0. The
                    ' geometric Node(i) and the midpoint G are the positions used in the formula.
                    Case AnalysisState.PreCheckOk, AnalysisState.Finished
                        Return model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).ugdl(0).Data(0) + _
                                model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).ugdl(4).Data(0) * (Node(i).z - G.z) + _
                                model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).ugdl(5).Data(0) * (-Node(i).y + G.y)
                End Select
            End If
        Else : Return 0
        End If

    End Function

    ''' <summary>
    ''' Global y displacement: uy = ugdl(1) − ugdl(3)·(z − Gz) + ugdl(5)·(x − Gx), the y part of a
    ''' translation plus a rotation crossed with the offset from G. The guards and state handling
    ''' are the same as for x.
    ''' </summary>
    Public Function CurrentYDeformation(ByVal i As Integer) As Single
        If model.CurrentAn Is Nothing Then
            Return 0
        ElseIf i < 0 Then
            Return (CurrentYDeformation(0) + CurrentYDeformation(1) + CurrentYDeformation(2)) / 3
        ElseIf model.CurrentAn.AnType = 0 Then
            Return 0
        ElseIf model.CurrentAn.AnType = AnalysisType.Rgdl Then
            Return model.GdlResponse.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).GetUY(i).Data(0)
        ElseIf Not model.CurrentAn.An Is Nothing Then
            If model.Response Is Nothing Then
                Return 0
            ElseIf model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then
                Return 0
            ElseIf model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex) Is Nothing Then
                Return 0
            ElseIf model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).GetUY(i) Is Nothing Then
                Return 0
            Else
                Select Case model.CurrentAn.An.CurrentState
                    Case AnalysisState.Invalidated : Return 0
                    Case AnalysisState.PreCheckOk, AnalysisState.Finished
                        Return model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).ugdl(1).Data(0) + _
                                model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).ugdl(3).Data(0) * (-Node(i).z + G.z) + _
                                model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).ugdl(5).Data(0) * (Node(i).x - G.x)
                End Select
            End If
        Else : Return 0
        End If
    End Function

    ''' <summary>
    ''' Global z displacement: uz = ugdl(2) + ugdl(3)·(y − Gy) − ugdl(4)·(x − Gx). PreCheckOk and
    ''' Finished use the same formula.
    ''' </summary>
    Public Function CurrentZDeformation(ByVal i As Integer) As Single
        If model.CurrentAn Is Nothing Then

        ElseIf i < 0 Then
            Return (CurrentZDeformation(0) + CurrentZDeformation(1) + CurrentZDeformation(2)) / 3
        ElseIf model.CurrentAn.AnType = 0 Then
            Return 0
        ElseIf model.CurrentAn.AnType = AnalysisType.Rgdl Then
            Return model.GdlResponse.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).GetUZ(i).Data(0)
        ElseIf Not model.CurrentAn.An Is Nothing Then
            If model.Response Is Nothing Then
                Return 0
            ElseIf model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then
                Return 0
            ElseIf model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex) Is Nothing Then
                Return 0
            ElseIf model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).GetUZ(i) Is Nothing Then
                Return 0
            Else
                Select Case model.CurrentAn.An.CurrentState
                    Case AnalysisState.Invalidated : Return 0
                    Case AnalysisState.PreCheckOk
                        Return model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).ugdl(2).Data(0) + _
                            model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).ugdl(3).Data(0) * (Node(i).y - G.y) + _
                            model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).ugdl(4).Data(0) * (-Node(i).x + G.x)
                    Case AnalysisState.Finished
                        Return model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).ugdl(2).Data(0) + _
                        model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).ugdl(3).Data(0) * (Node(i).y - G.y) + _
                        model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).ugdl(4).Data(0) * (-Node(i).x + G.x)
                End Select
            End If
        End If
    End Function

    ''' <summary>
    ''' Local displacement components are stored per node in the response (GetUXloc and its
    ''' siblings) and read as they are, for both Rgdl and other analyses. A negative index averages
    ''' the three nodes, and missing data or the Invalidated state gives 0.
    ''' </summary>
    Public Function CurrentXLocalDeformation(ByVal i As Integer) As Single
        If i < 0 Then
            Return (CurrentXLocalDeformation(0) + CurrentXLocalDeformation(1) + CurrentXLocalDeformation(2)) / 3
        ElseIf model.CurrentAn.AnType = 0 Then
            Return 0
        ElseIf model.CurrentAn.AnType = AnalysisType.Rgdl Then
            Return model.GdlResponse.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).GetUXloc(i).Data(0)
        ElseIf Not model.CurrentAn.An Is Nothing Then
            If model.Response Is Nothing Then
                Return 0
            ElseIf model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then
                Return 0
            ElseIf model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex) Is Nothing Then
                Return 0
            ElseIf model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).GetUXloc(i) Is Nothing Then
                Return 0
            Else
                Select Case model.CurrentAn.An.CurrentState
                    Case AnalysisState.Invalidated : Return 0
                    Case AnalysisState.PreCheckOk, AnalysisState.Finished
                        Return model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).GetUXloc(i).Data(0)
                End Select
            End If
        Else : Return 0
        End If
    End Function

    ''' <summary>
    ''' Same pattern as CurrentXLocalDeformation, for the local y component.
    ''' </summary>
    Public Function CurrentYLocalDeformation(ByVal i As Integer) As Single
        If i < 0 Then
            Return (CurrentYLocalDeformation(0) + CurrentYLocalDeformation(1) + CurrentYLocalDeformation(2)) / 3
        ElseIf model.CurrentAn.AnType = 0 Then
            Return 0
        ElseIf model.CurrentAn.AnType = AnalysisType.Rgdl Then
            Return model.GdlResponse.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).GetUYloc(i).Data(0)
        ElseIf Not model.CurrentAn.An Is Nothing Then
            If model.Response Is Nothing Then
                Return 0
            ElseIf model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then
                Return 0
            ElseIf model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex) Is Nothing Then
                Return 0
            ElseIf model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).GetUYloc(i) Is Nothing Then
                Return 0
            Else
                Select Case model.CurrentAn.An.CurrentState
                    Case AnalysisState.Invalidated : Return 0
                    Case AnalysisState.PreCheckOk, AnalysisState.Finished
                        Return model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).GetUYloc(i).Data(0)
                End Select
            End If
        Else : Return 0
        End If

    End Function

    ''' <summary>
    ''' Same pattern as CurrentXLocalDeformation, for the local z component.
    ''' </summary>
    Public Function CurrentZLocalDeformation(ByVal i As Integer) As Single
        If i < 0 Then
            Return (CurrentZLocalDeformation(0) + CurrentZLocalDeformation(1) + CurrentZLocalDeformation(2)) / 3
        ElseIf model.CurrentAn.AnType = 0 Then
            Return 0
        ElseIf model.CurrentAn.AnType = AnalysisType.Rgdl Then
            Return model.GdlResponse.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).GetUZloc(i).Data(0)
        ElseIf Not model.CurrentAn.An Is Nothing Then
            If model.Response Is Nothing Then
                Return 0
            ElseIf model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then
                Return 0
            ElseIf model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex) Is Nothing Then
                Return 0
            ElseIf model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).GetUZloc(i) Is Nothing Then
                Return 0
            Else
                Select Case model.CurrentAn.An.CurrentState
                    Case AnalysisState.Invalidated : Return 0
                    Case AnalysisState.PreCheckOk
                        Return model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).GetUZloc(i).Data(0)
                    Case AnalysisState.Finished
                        Return model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).GetUZloc(i).Data(0)
                End Select
            End If
        Else : Return 0
        End If
    End Function

    ''' <summary>
    ''' Reads the first diagonal force value without any check: model.Response and the wall and
    ''' vertex entries must exist when this is called.
    ''' </summary>
    Public Function CurrentFD0() As Single
        Return model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).fdiag(0).Data(0)
    End Function

    ''' <summary>
    ''' Reads the second diagonal force value, with the same precondition as CurrentFD0.
    ''' </summary>
    Public Function CurrentFD1() As Single
        Return model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).fdiag(1).Data(0)
    End Function

    ''' <summary>
    ''' State of diagonal spring i of this element, where i must be 0 or 1 (any other value raises
    ''' error 200). A missing link at any level, an Rgdl analysis or the Invalidated state gives
    ''' Unloaded. Only PreCheckOk and Finished read the first value of the stored state.
    ''' </summary>
    Public Function CurrentSpringStatus(ByVal i As Integer) As SpringState
        If model.CurrentAn Is Nothing Then
            Return SpringState.Unloaded
        ElseIf i < 0 Or i > 1 Then
            Error 200
        ElseIf model.CurrentAn.AnType = 0 Then          'Nessuna analisi corrente
            Return SpringState.Unloaded
        ElseIf model.CurrentAn.AnType = AnalysisType.Rgdl Then
            Return SpringState.Unloaded
        ElseIf model.CurrentAn.An Is Nothing Then       'Analisi corrente non inizializzata
            Return SpringState.Unloaded
        ElseIf model.Response Is Nothing Then
            Return SpringState.Unloaded
        ElseIf model.Response.WallResponses Is Nothing Then
            Return SpringState.Unloaded
        ElseIf model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then 'Possibile che non esista la risposta di quel muro perchè in GetRispostaMonotona((True) non viene mai richiesta
            'Il motivo è che nella procedura viene usato l'ultimo passo e non tutti i passi. Detto ciò massimizzare lo stato della risposta del muro sulla base delle
            'risposte dei vertici non ha senso!!! Infatti i vertici non hanno una risposta "globale".
            Return SpringState.Unloaded
        Else
            Select Case model.CurrentAn.An.CurrentState
                Case AnalysisState.Invalidated
                    Return SpringState.Unloaded

                Case AnalysisState.PreCheckOk, AnalysisState.Finished

                    ' The diagonal spring group, the spring entry and its state are each checked
                    ' before the value is read; any one missing means Unloaded.
                    If model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).SpringGroupResponses(Model.SpringType.Diagonal) Is Nothing Then
                        Return SpringState.Unloaded
                    ElseIf model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).SpringGroupResponses(Model.SpringType.Diagonal).SpringResponses(i) Is Nothing Then
                        Return SpringState.Unloaded
                    ElseIf model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).SpringGroupResponses(Model.SpringType.Diagonal).SpringResponses(i).State Is Nothing Then
                        Return SpringState.Unloaded
                    Else
                        Return model.Response.WallResponses(Wall.ModelIndex).VertexResponses(WallIndex).SpringGroupResponses(Model.SpringType.Diagonal).SpringResponses(i).State.data(0)
                    End If
            End Select
        End If
    End Function

    ''' <summary>
    ''' Applies the rigid-body formula of the CurrentDeformation functions to an explicit gdl array.
    ''' gdl needs six entries (three translations, then three rotations about G), and ux, uy and uz
    ''' need three entries each, one per node in Node order.
    ''' </summary>
    Public Sub DisplacementsFromGdl(ByVal gdl() As Single, ByRef ux() As Single, ByRef uy() As Single, ByRef uz() As Single, ByRef uxloc() As Single, ByRef uyloc() As Single)
        'Spostamento lungo ux
        ux(0) = gdl(0) + gdl(4) * (Node(0).z - G.z) + gdl(5) * (-Node(0).y + G.y)
        uy(0) = gdl(1) + gdl(3) * (-Node(0).z + G.z) + gdl(5) * (Node(0).x - G.x)
        uz(0) = gdl(2) + gdl(3) * (Node(0).y - G.y) + gdl(4) * (-Node(0).x + G.x)
        ux(1) = gdl(0) + gdl(4) * (Node(1).z - G.z) + gdl(5) * (-Node(1).y + G.y)
        uy(1) = gdl(1) + gdl(3) * (-Node(1).z + G.z) + gdl(5) * (Node(1).x - G.x)
        uz(1) = gdl(2) + gdl(3) * (Node(1).y - G.y) + gdl(4) * (-Node(1).x + G.x)
        ux(2) = gdl(0) + gdl(4) * (Node(2).z - G.z) + gdl(5) * (-Node(2).y + G.y)
        uy(2) = gdl(1) + gdl(3) * (-Node(2).z + G.z) + gdl(5) * (Node(2).x - G.x)
        uz(2) = gdl(2) + gdl(3) * (Node(2).y - G.y) + gdl(4) * (-Node(2).x + G.x)
    End Sub

    ''' <summary>
    ''' Rotates four in-plane force pairs by the element angle and maps them to global axes. Each
    ''' pair takes Fgdl(0) or Fgdl(2) as the first term and Fgdl(1) or Fgdl(3) as the second; fxw =
    ''' first·CosA − second·SinA and fyw = first·SinA + second·CosA. For example, 10 and 0 with CosA
    ''' 0.6 and SinA 0.8 give (6, 8). Fgdl and the three output arrays need four entries.
    ''' </summary>
    Public Sub InPlaneForcesFromGdl(ByVal Fgdl() As Single, ByRef Fx() As Single, ByRef Fy() As Single, ByRef Fz() As Single)
        Dim fxw(3) As Single, fyw(3) As Single, fzw(3) As Single
        Dim fxl(3) As Single, fyl(3) As Single, fzl(3) As Single
        Dim a As Integer

        fxw(0) = Fgdl(0) * CosA - Fgdl(3) * SinA
        fxw(1) = Fgdl(0) * CosA - Fgdl(1) * SinA
        fxw(2) = Fgdl(2) * CosA - Fgdl(1) * SinA
        fxw(3) = Fgdl(2) * CosA - Fgdl(3) * SinA
        fyw(0) = Fgdl(0) * SinA + Fgdl(3) * CosA
        fyw(1) = Fgdl(0) * SinA + Fgdl(1) * CosA
        fyw(2) = Fgdl(2) * SinA + Fgdl(1) * CosA
        fyw(3) = Fgdl(2) * SinA + Fgdl(3) * CosA

        fzw(0) = 0
        fzw(1) = 0
        fzw(2) = 0
        fzw(3) = 0

        ' Walls with ModelIndex 0 convert straight from element axes to global. Other walls
        ' convert from element to wall coordinates first, then from wall to global.
        If Wall.ModelIndex = 0 Then
            For a = 0 To 3
                ConvertDispToGlobal(fxw(a), fyw(a), fzw(a), Fx(a), Fy(a), Fz(a))
            Next
        Else
            For a = 0 To 3
                ConvertToGlobal(fxw(a), fyw(a), fzw(a), fxl(a), fyl(a), fzl(a))
            Next
            For a = 0 To 3
                Wall.ConvertDispToGlobal(fxl(a), fyl(a), fzl(a), Fx(a), Fy(a), Fz(a))
            Next
        End If

    End Sub

    ''' <summary>
    ''' Centroid of the three nodes in wall-local coordinates. Unlike G, it averages all three
    ''' nodes.
    ''' </summary>
    Shadows Function xG() As Single
        Return (Node(0).GetLocalX(Wall) + Node(1).GetLocalX(Wall) + Node(2).GetLocalX(Wall)) / 3
    End Function

    Shadows Function yG() As Single
        Return (Node(0).GetLocalY(Wall) + Node(1).GetLocalY(Wall) + Node(2).GetLocalY(Wall)) / 3
    End Function

    Shadows Function zG() As Single
        Return (Node(0).GetLocalZ(Wall) + Node(1).GetLocalZ(Wall) + Node(2).GetLocalZ(Wall)) / 3
    End Function

    ''' <summary>
    ''' Midpoint of Node(0) and Node(2) in global coordinates, not the triangle's centroid: nodes
    ''' (0,0,0) and (2,0,4) give (1,0,2) whatever Node(1) is. The rigid-body displacement formulas
    ''' and process_spring_group pivot on this point, and GetLevel uses the same node pair.
    ''' </summary>
    Shadows Function G() As Vector3F
        G = New Vector3F(Node(0).GetAsVector3F)
        G.Sum(Node(2).GetAsVector3F)
        G.Multiply(0.5)
    End Function

    ''' <summary>
    ''' Point on the segment from G toward computational node i, at fraction Factor: G +
    ''' Factor·(node − G). UpdatePolygons passes 0.99, so drawn corners sit 1% inside the
    ''' computational nodes.
    ''' </summary>
    Function ReduceComputationalNode(ByVal i As Integer, ByVal Factor As Single) As Vector3F
        ReduceComputationalNode = New Vector3F(ComputationalNode(i).GetAsVector3F, G)
        ReduceComputationalNode.Multiply(Factor)
        ReduceComputationalNode.Sum(G)
    End Function

    ''' <summary>
    ''' Rebuilds the element's drawable faces. Corner positions come either from computational
    ''' nodes, pulled toward G and shifted by scaled displacements, or from the geometric nodes.
    ''' When thickness is shown, frame sections meeting the vertex set offsets for two extruded
    ''' faces built from NodeA and NodeB and for extra link faces. Spring states then add vectorial
    ''' drawings on both faces, including runs of yielded or broken interface springs. The face
    ''' slots used must match what InitPolygons allocated under the same view options.
    ''' </summary>
    Public Overrides Sub UpdatePolygons(Optional ByVal Undeformed As Boolean = False)
        ' The CAM stripes drawn on the faces: those of the overriding features, if any (as Panel).
        Dim CAM As CAMStripesTemplate = Nothing
        If OverridingFeatures IsNot Nothing Then CAM = OverridingFeatures.CAM
        Dim i As Integer
        Dim d1, d2, d3 As Single

        Dim x(2), y(2), z(2) As Single
        Dim x0(2), y0(2), z0(2) As Single
        Dim x1(2), y1(2), z1(2) As Single


        Dim a As Integer

        ' Link faces are dropped first; they are rebuilt below only when thickness is shown.
        AttachedDrawings.AdditionalFaces = Nothing

        ' Nothing is drawn without the node set the current view needs: computational nodes for
        ' the computational view, NodeA for the geometric one.
        If model.ShowComputationalModel And ComputationalNode Is Nothing Then
            Exit Sub
        ElseIf (Not model.ShowComputationalModel) And NodeA Is Nothing Then
            Exit Sub
        End If
        Dim NodeN(2) As Node
        Dim p As Vector3F
        Dim ThMax As Single
        Dim fm As Surface
        If model.ShowComputationalModel Then
            If ComputationalNode Is Nothing Then
                Exit Sub
            End If
            For a = 0 To 2
                NodeN(a) = ComputationalNode(a)
            Next
        Else
            For a = 0 To 2
                NodeN(a) = Node(a)
            Next
        End If
        For i = 0 To 2

            ' While frame diagrams are shown the faces stay undeformed.
            If model.FrameDiagramsAreShown Then
                d1 = 0
                d2 = 0
                d3 = 0
            Else
                d1 = CurrentXDeformation(i)
                d2 = CurrentYDeformation(i)
                d3 = CurrentZDeformation(i)
            End If


            ' Only the computational view applies displacements, scaled by DefScaleTotal; the
            ' geometric view uses the node positions as they are.
            If model.ShowComputationalModel Then
                p = ReduceComputationalNode(i, 0.99F)
                x(i) = p.x + model.DefScaleTotal * d1
                y(i) = p.y + model.DefScaleTotal * d2
                z(i) = p.z + model.DefScaleTotal * d3
            Else
                x(i) = NodeN(i).x
                y(i) = NodeN(i).y
                z(i) = NodeN(i).z
            End If
        Next

        'Direzione ortogonale al muro
        Dim v As New TDBPoint(Node(1).x - Node(0).x, Node(1).y - Node(0).y, 0, False)
        ' v is the plan direction of edge 0-1 (z forced to 0), made unit length. Every thickness
        ' offset below moves points along it.
        v.Normalize()

        'Sono i vettori che aggiungo se ho estensioni del vertex
        Dim DH0, DH1 As Single
        ' DH0 and DH1 hold projected frame section widths along edges 0-1 and 0-2. Their Over
        ' flags make each one take only the first matching frame.
        Dim OverH0, OverH1, OverLinkH1 As Boolean

        DH0 = 0.0
        OverH0 = False
        DH1 = 0.0
        OverH1 = False
        OverLinkH1 = False

        ' SpTickness, sp0 and sp1 are frame section depths (max Y minus min Y). LinkH0 and LinkH1
        ' are projected widths along edge 1-2. tt collects the offset for the side opposite ThMax.
        Dim SpTickness As Single = 0
        Dim LinkH0 As Single = 0
        Dim LinkH1 As Single = 0
        Dim sp0 As Single = 0
        Dim sp1 As Single = 0
        Dim tt As Single
        Dim i01 As Boolean

        If Not model.ShowComputationalModel Then
            Dim OverB As Boolean 'Flag per mappare i nodi estesi dei muri adiacenti
            Dim i12 As Boolean
            Dim i02 As Boolean
            i01 = False

            Dim BReticleLen As Single
            ' Vertical tolerance: a frame end counts as level with the vertex only within 20 units
            ' of its z.
            BReticleLen = 20.0

            'Devo trovare gli sp0 e sp1 (Che mi servono per  stampare eventuali link. Quindi sono quellei del vertice all'attacco col muro
            If model.ViewOptions.DrawFrames Then
                ' First scan, over the frames of walls with ModelIndex above 0, skipping
                ' SurroundDown frames. A frame matched by node identity or by alignment within the
                ' height tolerance gives SpTickness from its section depth and ends the scan of
                ' that wall's frames.
                For Each w1 As Surface In model.Elements.Walls
                    If w1.ModelIndex > 0 Then
                        For Each fra As Frame In w1.Elements.Frames
                            If Not fra.FrameFunction = Frame.FrameFunctionEnum.SurroundDown Then
                                OverB = False
                                If (fra.Node(0) Is Node(2) And fra.Node(1) Is Node(3)) Or _
                                    (fra.Node(1) Is Node(2) And fra.Node(0) Is Node(3)) Then
                                    OverB = True
                                ElseIf Not fra.Node(0) Is Node(2) And Not fra.Node(1) Is Node(3) And _
                                  Not fra.Node(1) Is Node(2) And Not fra.Node(0) Is Node(3) Then
                                    If Not (fra.Node(0).z > Node(2).z + BReticleLen Or fra.Node(0).z < Node(2).z - BReticleLen) Then
                                        If Not (fra.Node(1).z > Node(2).z + BReticleLen Or fra.Node(1).z < Node(2).z - BReticleLen) Then
                                            If fra.Node(0).IsAlignedWith(Node(2), Node(3)) = 1 And fra.Node(1).IsAlignedWith(Node(2), Node(3)) = 1 Then
                                                OverB = True
                                            End If
                                        End If
                                    End If
                                End If
                                If OverB Then
                                    If Not fra.GetSection Is Nothing Then
                                        SpTickness = fra.GetSection.GetMaxY() - fra.GetSection.GetMinY()
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                    End If
                Next
            End If

            'Variante. Se non trovo muri orione alla parete in cui è il vertice trovo sp0 e sp1 cercando il frame orizzontale della parete
            If model.ViewOptions.DrawFrames Then
                ' Fallback when no depth was found: level frames of this wall (ends within 1 in z)
                ' that touch Node(2) give sp0. When the frame belongs to another wall, ThMax is
                ' shifted by the section offset dz projected across v.
                If SpTickness = 0 Then
                    With Wall
                        For Each fra As Frame In .Elements.Frames
                            If Math.Abs(fra.Node(0).z - fra.Node(1).z) < 1 Then
                                If Not fra.FrameFunction = Frame.FrameFunctionEnum.SurroundDown Then
                                    If fra.Node(0) Is Node(2) Or fra.Node(1) Is Node(2) Then
                                        If Not fra.GetSection Is Nothing Then
                                            sp0 = fra.GetSection.GetMaxY() - fra.GetSection.GetMinY()
                                            fm = fra.GetReferenceWall
                                            Dim t0, t1 As TDBPoint
                                            If Wall.ModelIndex = 0 Then
                                                t0 = New TDBPoint(fra.GetReferenceSystem.GlobalY)
                                                t1 = New TDBPoint(fra.GetReferenceSystem.GlobalZ)
                                            Else
                                                t0 = New TDBPoint(fm.GetReferenceSystem.DirZ.x, fm.GetReferenceSystem.DirZ.y, 0, False)
                                                t1 = New TDBPoint(-t0.y, t0.x, 0, False)
                                            End If
                                            If Not fra.Wall Is Wall Then
                                                Dim zs0, zs1, dz As Single
                                                Dim t As TDBPoint
                                                fra.ComputeSectionPolygons(zs0, zs1, dz, False)
                                                t = fra.Trace.GetVersor()
                                                ThMax = ThMax - dz * t.Point.PerpDot(v.Point)
                                            End If
                                        End If
                                    ElseIf fra.Node(0) Is Node(2) Or fra.Node(1) Is Node(2) Then
                                        If fra.Node(0) Is Node(2) Then
                                            If Not New Vector3F(fra.Node(0).GetAsVector3F, fra.Node(1).GetAsVector3F).ScalarProduct(New Vector3F(Node(2).GetAsVector3F, Node(3).GetAsVector3F)) > 0 Then
                                                Exit For
                                            End If
                                        Else
                                            If New Vector3F(fra.Node(1).GetAsVector3F, fra.Node(0).GetAsVector3F).ScalarProduct(New Vector3F(Node(2).GetAsVector3F, Node(3).GetAsVector3F)) <= 0 Then
                                                Exit For
                                            End If
                                        End If
                                        If Not fra.GetSection Is Nothing Then
                                            sp1 = fra.GetSection.GetMaxY() - fra.GetSection.GetMinY()
                                            If Not fra.GetSection Is Nothing Then
                                                fm = fra.GetReferenceWall
                                                Dim t0, t1 As TDBPoint
                                                If Wall.ModelIndex = 0 Then
                                                    t0 = New TDBPoint(fra.GetReferenceSystem.GlobalY)
                                                    t1 = New TDBPoint(fra.GetReferenceSystem.GlobalZ)
                                                Else
                                                    t0 = New TDBPoint(fm.GetReferenceSystem.DirZ.x, fm.GetReferenceSystem.DirZ.y, 0, False)
                                                    t1 = New TDBPoint(-t0.y, t0.x, 0, False)
                                                End If
                                                If fra.Node(0) Is Node(2) Then
                                                    tt = DistanceBetween(fra.Node(1), Node(2))
                                                Else
                                                    tt = DistanceBetween(fra.Node(0), Node(2))
                                                End If
                                                If Not fra.Wall Is Wall Then
                                                    Dim zs0, zs1, dz As Single
                                                    Dim t As TDBPoint
                                                    fra.ComputeSectionPolygons(zs0, zs1, dz, False)
                                                    t = fra.Trace.GetVersor()
                                                    tt = tt + dz * t.Point.PerpDot(v.Point)
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End With
                End If
            End If

            ' Scan for a frame on edge 0-1, matched by node identity or, for walls with ModelIndex
            ' 0, by both ends aligned with the edge within 1.0. DH0 becomes the absolute
            ' projection on v of the section's largest absolute coordinates, less dz times the
            ' frame direction's perp-dot with v when the frame's reference wall is not this wall.
            ' For t1·v = 1, t0·v = 0 and GetMaxAbsY = 0.15, DH0 = 0.15.
            If model.ViewOptions.DrawFrames Then
                For Each w1 As Surface In model.Elements.Walls
                    For Each fra As Frame In w1.Elements.Frames
                        i12 = (fra.Node(0) Is Node(0) And fra.Node(1) Is Node(1)) Or _
                              (fra.Node(1) Is Node(0) And fra.Node(0) Is Node(1))

                        If Not i12 Then
                            If w1.ModelIndex = 0 Then
                                If UtilBase.IsAlignedWith(fra.Node(0).GetAsVector3F, Node(0).GetAsVector3F, Node(1).GetAsVector3F, 1.0F) = 1 Then
                                    If UtilBase.IsAlignedWith(fra.Node(1).GetAsVector3F, Node(0).GetAsVector3F, Node(1).GetAsVector3F, 1.0F) = 1 Then
                                        i12 = True
                                    End If
                                End If
                            End If
                        End If
                        If i12 Then
                            If Not OverH0 Then
                                fm = fra.GetReferenceWall
                                If Not fra.GetSection Is Nothing Then
                                    Dim t0, t1 As TDBPoint
                                    If w1.ModelIndex = 0 Then
                                        t0 = New TDBPoint(fra.GetReferenceSystem.GlobalY)
                                        t1 = New TDBPoint(fra.GetReferenceSystem.GlobalZ)
                                    Else
                                        t0 = New TDBPoint(fm.GetReferenceSystem.DirZ.x, fm.GetReferenceSystem.DirZ.y, 0, False)
                                        t1 = New TDBPoint(-t0.y, t0.x, 0, False)
                                    End If
                                    DH0 = Math.Abs(fra.GetSection.GetMaxAbsY * t1.ScalarProduct(v) + fra.GetSection.GetMaxAbsX * t0.ScalarProduct(v))
                                    If Not fm Is Wall Then
                                        Dim zs0, zs1, dz As Single
                                        fra.ComputeSectionPolygons(zs0, zs1, dz, False)
                                        Dim t As TDBPoint = fra.Trace.GetVersor()
                                        DH0 = DH0 - dz * t.Point.PerpDot(v.Point)
                                    End If
                                    OverH0 = True
                                End If
                            End If
                        End If
                    Next
                Next
            End If


            ' Se devo creare un link col muro orizzontale..
            ' cerco l' infisso orizzontale che passa per il vertice
            If model.ViewOptions.DrawFrames Then
                ' Same search for edge 0-2, giving DH1 from the first matching frame.
                For Each w1 As Surface In model.Elements.Walls
                    For Each fra As Frame In w1.Elements.Frames
                        i02 = (fra.Node(0) Is Node(0) And fra.Node(1) Is Node(2)) Or _
                              (fra.Node(1) Is Node(0) And fra.Node(0) Is Node(2))
                        If Not i02 Then
                            If w1.ModelIndex = 0 Then
                                If UtilBase.IsAlignedWith(fra.Node(0).GetAsVector3F, Node(2).GetAsVector3F, Node(0).GetAsVector3F, 1.0F) = 1 Then
                                    If UtilBase.IsAlignedWith(fra.Node(1).GetAsVector3F, Node(2).GetAsVector3F, Node(0).GetAsVector3F, 1.0F) = 1 Then
                                        i02 = True
                                    End If
                                End If
                            End If
                        End If
                        If i02 Then
                            If Not OverH1 Then
                                fm = fra.GetReferenceWall
                                If Not fra.GetSection Is Nothing Then
                                    Dim t0, t1 As TDBPoint
                                    If w1.ModelIndex = 0 Then
                                        t0 = New TDBPoint(fra.GetReferenceSystem.GlobalY)
                                        t1 = New TDBPoint(fra.GetReferenceSystem.GlobalZ)
                                    Else
                                        t0 = New TDBPoint(fm.GetReferenceSystem.DirZ.x, fm.GetReferenceSystem.DirZ.y, 0, False)
                                        t1 = New TDBPoint(-t0.y, t0.x, 0, False)
                                    End If
                                    DH1 = Math.Abs(fra.GetSection.GetMaxAbsY * t1.ScalarProduct(v) + fra.GetSection.GetMaxAbsX * t0.ScalarProduct(v))
                                    If Not fm Is Wall Then

                                        Dim zs0, zs1, dz As Single
                                        Dim t As TDBPoint
                                        fra.ComputeSectionPolygons(zs0, zs1, dz, False)
                                        t = fra.Trace.GetVersor()
                                        DH1 = DH1 - dz * t.Point.PerpDot(v.Point)
                                    End If

                                    OverH1 = True
                                End If
                            End If
                        End If
                    Next
                Next
            End If

            ' Same search for edge 1-2, giving LinkH0. OverB is shared with the first scan, so the
            ' value it was left with there decides whether this scan can set LinkH0.
            If model.ViewOptions.DrawFrames Then
                For Each w1 As Surface In model.Elements.Walls
                    For Each fra As Frame In w1.Elements.Frames

                        i01 = (fra.Node(0) Is Node(1) And fra.Node(1) Is Node(2)) Or _
                              (fra.Node(1) Is Node(1) And fra.Node(0) Is Node(2))

                        If Not i01 Then
                            If w1.ModelIndex = 0 Then
                                If UtilBase.IsAlignedWith(fra.Node(0).GetAsVector3F, Node(2).GetAsVector3F, Node(1).GetAsVector3F, 1.0F) = 1 Then
                                    If UtilBase.IsAlignedWith(fra.Node(1).GetAsVector3F, Node(2).GetAsVector3F, Node(1).GetAsVector3F, 1.0F) = 1 Then
                                        i01 = True
                                    End If
                                End If
                            End If
                        End If
                        If i01 Then
                            If Not OverB Then
                                fm = fra.GetReferenceWall
                                If Not fra.GetSection Is Nothing Then
                                    Dim t0, t1 As TDBPoint
                                    If w1.ModelIndex = 0 Then
                                        t0 = New TDBPoint(fra.GetReferenceSystem.GlobalY)
                                        t1 = New TDBPoint(fra.GetReferenceSystem.GlobalZ)
                                    Else
                                        t0 = New TDBPoint(fm.GetReferenceSystem.DirZ.x, fm.GetReferenceSystem.DirZ.y, 0, False)
                                        t1 = New TDBPoint(-t0.y, t0.x, 0, False)
                                    End If
                                    LinkH0 = Math.Abs(fra.GetSection.GetMaxAbsY * t1.ScalarProduct(v) + fra.GetSection.GetMaxAbsX * t0.ScalarProduct(v))
                                    If Not fm Is Wall Then

                                        Dim zs0, zs1, dz As Single
                                        Dim t As TDBPoint = fra.Trace.GetVersor()
                                        fra.ComputeSectionPolygons(zs0, zs1, dz, False)
                                        LinkH0 = LinkH0 - dz * t.Point.PerpDot(v.Point)
                                    End If
                                    OverB = True
                                End If
                            End If
                        End If
                    Next
                Next
            End If

            'Cerco Muri orizzontali sopra o sotto. Casi per Link
            If model.ViewOptions.DrawFrames Then
                ' Edge 1-2 again, this time filling LinkH1 under its own flag OverLinkH1.
                For Each w1 As Surface In model.Elements.Walls
                    For Each fra As Frame In w1.Elements.Frames
                        i12 = (fra.Node(0) Is Node(1) And fra.Node(1) Is Node(2)) Or _
                              (fra.Node(1) Is Node(1) And fra.Node(0) Is Node(2))

                        If Not i12 Then
                            If w1.ModelIndex = 0 Then
                                If UtilBase.IsAlignedWith(fra.Node(0).GetAsVector3F, Node(2).GetAsVector3F, Node(1).GetAsVector3F, 1.0F) = 1 Then
                                    If UtilBase.IsAlignedWith(fra.Node(1).GetAsVector3F, Node(2).GetAsVector3F, Node(1).GetAsVector3F, 1.0F) = 1 Then
                                        i12 = True
                                    End If
                                End If
                            End If
                        End If
                        If i12 Then
                            If Not OverLinkH1 Then
                                fm = fra.GetReferenceWall
                                If Not fra.GetSection Is Nothing Then
                                    Dim t0, t1 As TDBPoint
                                    If w1.ModelIndex = 0 Then
                                        t0 = New TDBPoint(fra.GetReferenceSystem.GlobalY)
                                        t1 = New TDBPoint(fra.GetReferenceSystem.GlobalZ)
                                    Else
                                        t0 = New TDBPoint(fm.GetReferenceSystem.DirZ.x, fm.GetReferenceSystem.DirZ.y, 0, False)
                                        t1 = New TDBPoint(-t0.y, t0.x, 0, False)
                                    End If
                                    LinkH1 = Math.Abs(fra.GetSection.GetMaxAbsY * t1.ScalarProduct(v) + fra.GetSection.GetMaxAbsX * t0.ScalarProduct(v))
                                    If Not fm Is Wall Then
                                        Dim zs0, zs1, dz As Single
                                        fra.ComputeSectionPolygons(zs0, zs1, dz, False)
                                        Dim t As TDBPoint = fra.Trace.GetVersor()
                                        LinkH1 = LinkH1 - dz * t.Point.PerpDot(v.Point)
                                    End If
                                    OverLinkH1 = True
                                End If
                            End If
                        End If
                    Next
                Next
            End If
        End If
        ' ThMax widens to at least DH0 and tt to at least LinkH1. When no frame was found both
        ' stay 0, so the faces sit on NodeA and NodeB.
        ThMax = UtilBase.Max(ThMax, DH0)
        tt = UtilBase.Max(tt, LinkH1)

        Dim h01, h02, h03, h11 As Single
        'Poi faccio un'altra valutazzione comparando LinkH0, LinkH1, sp0, sp1 che rappresentano degli
        'spessori con dimR e dimS e a seconda dei casi metto 0,sp0,sp1, linkH0, linkH1, sp0+dimS, sp1+dimS in funzione della direzione
        h01 = 0
        h02 = 0
        h03 = 0
        h11 = 0

        Dim e As Integer 'Contatore dei poligoni tipo disegni attaccati agli spigoli (o agli allargamenti degli spigoli
        ' The flag i01 is reused here: it is False when the RightHandTriad of edge 0-1 and unit
        ' edge 0-2 agrees with Normal, True otherwise, and it picks which corners of each face
        ' move. A zero-length edge 0-2 shows a warning and takes the False layout.
        If Not model.ShowComputationalModel And model.ViewOptions.ShowElementThickness And Not model.ViewOptions.QuickRegen Then
            Dim v01 As New Vector3F(Node(2).GetAsVector3F, Node(0).GetAsVector3F)
            If v01.Normalize() Is Nothing Then
                ShowMessage.CustomBoxMsgs("Vertex_invalidvertex", MsgBoxStyle.Exclamation, "3DMacro")
                i01 = False
            Else
                If RightHandTriad(New Vector3F(Node(1).GetAsVector3F, Node(0).GetAsVector3F), v01).ScalarProduct(Normal) > 0 Then
                    i01 = False
                Else
                    i01 = True
                End If
            End If


            If sp0 > 0 Then
                Dim v03twist As New Vector3F(NodeA(3).x - NodeA(2).x, NodeA(3).y - NodeA(2).y, 0)
                h01 = v03twist.ScalarProduct(New Vector3F(v.x, v.y, 0))
                Dim v12twist As New Vector3F(NodeB(3).x - NodeB(2).x, NodeB(3).y - NodeB(2).y, 0)
                h11 = v12twist.ScalarProduct(New Vector3F(v.x, v.y, 0))
            End If
            h02 = 0
            h03 = 0
            ' h02 and h03 are how far NodeA(1) and NodeB(1) lie from Node(1) against v. They stay
            ' 0 unless a frame was found on edge 0-1.
            If OverH0 Then
                Dim v01twist As New TDBPoint(NodeA(1).x - Node(1).x, NodeA(1).y - Node(1).y, 0, False)
                h02 = -v01twist.ScalarProduct(v)
                v01twist = New TDBPoint(NodeB(1).x - Node(1).x, NodeB(1).y - Node(1).y, 0, False)
                h03 = -v01twist.ScalarProduct(v)
            End If
            ' Face A corners start at NodeA: ThMax + h02 pushes one side along v, and tt + h01
            ' pulls the other side back; face B mirrors this with h03 and h11. Example: ThMax =
            ' 0.3, h02 = −0.1 and v = (1, 0) move the first corner 0.2 in +x.
            If Not i01 Then
                For aa As Integer = 0 To 2
                    x0(aa) = NodeA(aa).x
                    y0(aa) = NodeA(aa).y
                    z0(aa) = NodeA(aa).z
                Next
                x0(0) = x0(0) + (ThMax + h02) * v.x
                y0(0) = y0(0) + (ThMax + h02) * v.y
                x0(1) = x0(1) - (tt + h01) * v.x
                y0(1) = y0(1) - (tt + h01) * v.y
                x0(2) = x0(2) - (tt + h01) * v.x
                y0(2) = y0(2) - (tt + h01) * v.y

                x1(0) = NodeB(2).x - (tt + h11) * v.x
                y1(0) = NodeB(2).y - (tt + h11) * v.y
                z1(0) = NodeB(2).z
                x1(1) = NodeB(1).x + (ThMax + h03) * v.x
                y1(1) = NodeB(1).y + (ThMax + h03) * v.y
                z1(1) = NodeB(1).z
                x1(2) = NodeB(3).x + (ThMax + h03) * v.x
                y1(2) = NodeB(3).y + (ThMax + h03) * v.y
                z1(2) = NodeB(3).z - SpTickness
            Else
                x0(1) = NodeA(2).x - (tt + h01) * v.x
                y0(1) = NodeA(2).y - (tt + h01) * v.y
                z0(1) = NodeA(2).z

                x0(0) = NodeA(1).x + (ThMax + h02) * v.x
                y0(0) = NodeA(1).y + (ThMax + h02) * v.y
                z0(0) = NodeA(1).z

                x0(2) = NodeA(3).x + (ThMax + h02) * v.x
                y0(2) = NodeA(3).y + (ThMax + h02) * v.y
                z0(2) = NodeA(3).z - SpTickness
                For aa As Integer = 0 To 2
                    x1(aa) = NodeB(aa).x
                    y1(aa) = NodeB(aa).y
                    z1(aa) = NodeB(aa).z
                Next
                x1(0) = x1(0) + (ThMax + h03) * v.x
                y1(0) = y1(0) + (ThMax + h03) * v.y
                x1(1) = x1(1) - (tt + h11) * v.x
                y1(1) = y1(1) - (tt + h11) * v.y
                x1(2) = x1(2) - (tt + h11) * v.x
                y1(2) = y1(2) - (tt + h11) * v.y
                z1(2) = z1(2) - SpTickness

            End If
        End If
        ' The two extruded faces get opposite directions, Normal and −Normal, and ConnectPolygons
        ' then joins them. Without thickness, a single green face is drawn on the corner positions
        ' computed at the start.
        Dim dir As New Vector3F(Normal)
        If Not model.ShowComputationalModel And model.ViewOptions.ShowElementThickness And Not model.ViewOptions.QuickRegen Then
            If OverridingFeatures Is Nothing Then
                AttachedDrawings.Polygon(0).Update(x0, y0, z0, GetThickness, H, dir, GetTexture, dxi.DXiView.MaterialEnum.CL_GHOSTCOLOR, CAM, True, False, Nothing, False, 100, True, True)
                AttachedDrawings.Polygon(1).Update(x1, y1, z1, GetThickness, H, dir.MultipliedBy(-1), GetTexture, dxi.DXiView.MaterialEnum.CL_GHOSTCOLOR, CAM, False, False, Nothing, False, 100, True, True)
            Else
                If OverridingFeatures.OverrideCAM Then
                    If OverridingFeatures.SomeOverrideButCAM Then
                        AttachedDrawings.Polygon(0).Update(x0, y0, z0, GetThickness, H, dir, GetTexture, dxi.DXiView.MaterialEnum.CL_GHOSTCOLOR, OverridingFeatures.CAM, True, False, Nothing, False, 100, True, True)
                        AttachedDrawings.Polygon(1).Update(x1, y1, z1, GetThickness, H, dir.MultipliedBy(-1), GetTexture, dxi.DXiView.MaterialEnum.CL_GHOSTCOLOR, OverridingFeatures.CAM, False, False, Nothing, False, 100, True, True)
                    Else
                        AttachedDrawings.Polygon(0).Update(x0, y0, z0, GetThickness, H, dir, GetTexture, dxi.DXiView.MaterialEnum.CL_GRAY, OverridingFeatures.CAM, True, False, Nothing, False, 100, True, True)
                        AttachedDrawings.Polygon(1).Update(x1, y1, z1, GetThickness, H, dir.MultipliedBy(-1), GetTexture, dxi.DXiView.MaterialEnum.CL_GRAY, OverridingFeatures.CAM, False, False, Nothing, False, 100, True, True)
                    End If
                End If
            End If
            AttachedDrawings.ConnectPolygons(0, 1, 2, ElementAttachedDrawings.ConnectionSchemeEnum.Vertex, model.UI.DXView.textures(108), 0)
        Else
            AttachedDrawings.Polygon(0).Update(x, y, z, GetThickness, H, Normal, Nothing, dxi.DXiView.MaterialEnum.CL_GREEN, Nothing, False, False, Nothing, False, 100, True, True)
        End If
        '-----------------------------------------------------------------------------------------
        If Not model.ShowComputationalModel And model.ViewOptions.ShowElementThickness And Not model.ViewOptions.QuickRegen Then
            'Estrusione del Vertex
            e = 0
            ' Link faces start from an empty collection on every call; e is the index of the next
            ' pair to fill.
            AttachedDrawings.AdditionalFaces = New PolygonCollection
            'Link lungo x
            If sp0 <> 0 Then
                ' Link along x, drawn only when sp0 was found: two four-corner faces of width sp0
                ' and height H − LinkH0, offset by sp0 plus the h terms along v, then connected.
                If Not i01 Then
                    For aa As Integer = 0 To 2
                        x0(aa) = NodeA(aa).x
                        y0(aa) = NodeA(aa).y
                        z0(aa) = NodeA(aa).z
                    Next
                    x0(1) = x0(0) + (sp0 + h02) * v.x
                    y0(1) = y0(0) + (sp0 + h02) * v.y
                    x0(2) = x0(3) + (sp0 + h02) * v.x
                    y0(2) = y0(3) + (sp0 + h02) * v.y
                    x0(0) = x0(0) + (0 + h01) * v.x
                    y0(0) = y0(0) + (0 + h01) * v.y
                    z0(2) = z0(2) - LinkH0

                    x1(0) = NodeB(0).x + (sp0 + h03) * v.x
                    y1(0) = NodeB(0).y + (sp0 + h03) * v.y
                    z1(0) = NodeB(0).z
                    x1(1) = NodeB(0).x + (0 + h11) * v.x
                    y1(1) = NodeB(0).y + (0 + h11) * v.y
                    z1(1) = NodeB(0).z
                    x1(2) = NodeB(3).x + (0 + h11) * v.x
                    y1(2) = NodeB(3).y + (0 + h11) * v.y
                    z1(2) = NodeB(3).z - LinkH0
                Else
                    x0(0) = NodeA(1).x - (sp0 + h02) * v.x
                    y0(0) = NodeA(1).y - (sp0 + h02) * v.y
                    z0(0) = NodeA(1).z
                    x0(1) = NodeA(0).x + (0 + h01) * v.x
                    y0(1) = NodeA(0).y + (0 + h01) * v.y
                    z0(1) = NodeA(0).z
                    x0(2) = NodeA(3).x + (0 + h01) * v.x
                    y0(2) = NodeA(3).y + (0 + h01) * v.y
                    z0(2) = NodeA(3).z - LinkH0

                    For aa As Integer = 0 To 2
                        x1(aa) = NodeB(aa).x
                        y1(aa) = NodeB(aa).y
                        z1(aa) = NodeB(aa).z
                    Next
                    x1(1) = x1(0) + (sp0 + h03) * v.x
                    y1(1) = y1(0) + (sp0 + h03) * v.y
                    x1(2) = x1(3) + (sp0 + h03) * v.x
                    y1(2) = y1(3) + (sp0 + h03) * v.y
                    x1(0) = x1(0) + (0 + h11) * v.x
                    y1(0) = y1(0) + (0 + h11) * v.y

                    z1(2) = z1(2) - LinkH0
                End If

                AttachedDrawings.AdditionalFaces.Add(New Polygon(Polygon.PolygonType.Face, model, Me, Polygon.WhatsInSourceElementType.ElementDrawing, 4, "", False, Color.AliceBlue, Color.AliceBlue, False))
                AttachedDrawings.AdditionalFaces.Add(New Polygon(Polygon.PolygonType.Face, model, Me, Polygon.WhatsInSourceElementType.ElementDrawing, 4, "", False, Color.AliceBlue, Color.AliceBlue, False))
                AttachedDrawings.AdditionalFaces.PolygonCollection(e).Update(x0, y0, z0, sp0, H - LinkH0, Normal, GetTexture, dxi.DXiView.MaterialEnum.CL_GRAY, CAM, False, False, Nothing, False, 100, True, True)
                AttachedDrawings.AdditionalFaces.PolygonCollection(e + 1).Update(x1, y1, z1, sp0, H - LinkH0, Normal.MultipliedBy(-1), GetTexture, dxi.DXiView.MaterialEnum.CL_GRAY, CAM, False, False, Nothing, False, 100, True, True)
                AttachedDrawings.ConnectAdditionalFaces(Me, e, e + 1, ElementAttachedDrawings.ConnectionSchemeEnum.Vertex)
                ' e advances by the collection count: after this pair it is 2, so the y link below
                ' fills entries 2 and 3. If only the y link runs, it fills 0 and 1.
                e = e + AttachedDrawings.AdditionalFaces.Count
            End If
            'Link lungo y
            If sp1 <> 0 Then
                ' Link along y, drawn only when sp1 was found: width sp1 and height H − sp1, with
                ' the corner layout chosen by i01 as for the main faces.
                If Not i01 Then
                    x0(0) = NodeA(1).x - (sp1 + h01) * v.x
                    y0(0) = NodeA(1).y - (sp1 + h01) * v.y
                    x0(1) = NodeA(1).x + (0 + h02) * v.x
                    y0(1) = NodeA(1).y + (0 + h02) * v.y
                    x0(2) = NodeA(2).x + (0 + h02) * v.x
                    y0(2) = NodeA(2).y + (0 + h02) * v.y

                    z0(0) = NodeA(0).z
                    z0(1) = NodeA(1).z
                    z0(2) = NodeA(2).z - sp1

                    x1(1) = NodeB(1).x - (sp1 + h11) * v.x
                    y1(1) = NodeB(1).y - (sp1 + h11) * v.y
                    z1(1) = NodeB(1).z
                    x1(0) = NodeB(1).x + (0 + h03) * v.x
                    y1(0) = NodeB(1).y + (0 + h03) * v.y
                    z1(0) = NodeB(1).z
                    x1(2) = NodeB(2).x - (sp1 + h11) * v.x
                    y1(2) = NodeB(2).y - (sp1 + h11) * v.y
                    z1(2) = NodeB(2).z - sp1
                Else
                    x1(0) = NodeB(1).x - (sp1 + h11) * v.x
                    y1(0) = NodeB(1).y - (sp1 + h11) * v.y

                    x1(1) = NodeB(1).x + (0 + h02) * v.x
                    y1(1) = NodeB(1).y + (0 + h02) * v.y

                    x1(2) = NodeB(2).x + (0 + h02) * v.x
                    y1(2) = NodeB(2).y + (0 + h02) * v.y

                    z1(0) = NodeB(1).z
                    z1(1) = NodeB(0).z
                    z1(2) = NodeB(3).z - sp1

                    x0(1) = NodeA(1).x - (sp1 + h01) * v.x
                    y0(1) = NodeA(1).y - (sp1 + h01) * v.y
                    x0(2) = NodeA(2).x - (sp1 + h01) * v.x
                    y0(2) = NodeA(2).y - (sp1 + h01) * v.y

                    x0(0) = NodeA(1).x + (0 + h01) * v.x
                    y0(0) = NodeA(1).y + (0 + h01) * v.y
                    z0(0) = NodeA(1).z
                    z0(1) = NodeA(0).z
                    z0(2) = NodeA(3).z - sp1
                End If

                AttachedDrawings.AdditionalFaces.Add(New Polygon(Polygon.PolygonType.Face, model, Me, Polygon.WhatsInSourceElementType.ElementDrawing, 4, "", False, Color.AliceBlue, Color.AliceBlue, False))
                AttachedDrawings.AdditionalFaces.Add(New Polygon(Polygon.PolygonType.Face, model, Me, Polygon.WhatsInSourceElementType.ElementDrawing, 4, "", False, Color.AliceBlue, Color.AliceBlue, False))
                AttachedDrawings.AdditionalFaces.PolygonCollection(e).Update(x0, y0, z0, sp1, H - sp1, Normal, GetTexture, dxi.DXiView.MaterialEnum.CL_GRAY, CAM, False, False, Nothing, False, 100, True, True)
                AttachedDrawings.AdditionalFaces.PolygonCollection(e + 1).Update(x1, y1, z1, sp1, H - sp1, Normal.MultipliedBy(-1), GetTexture, dxi.DXiView.MaterialEnum.CL_GRAY, CAM, False, False, Nothing, False, 100, True, True)
                AttachedDrawings.ConnectAdditionalFaces(Me, e, e + 1, ElementAttachedDrawings.ConnectionSchemeEnum.Vertex)
                e = e + AttachedDrawings.AdditionalFaces.Count
            End If

        End If
        '-----------------------------------------------------------------------------------------
        'Posso aggiungere i multi grafici lungo le y (facce grandi) risp al sistema di ref del muro
        MappedDrawings.Clear()

        ' Vectorial drawings for diagonal spring 0 are mapped only for states other than the
        ' elastic and unloaded ones. They go on both faces, offset by the normal scaled by sca.
        If model.DrawVectorialDwgOnVertexes() Then
            Dim sca As Single = 1
            Dim BinvCulling As Boolean = False

            Dim nv As Vector3F = New Vector3F(Normal)

            Dim s As SpringState
            s = CurrentSpringStatus(0)

            If Not (s = SpringState.CoulombElastic Or s = SpringState.ElasticCompression Or s = SpringState.ElasticTraction Or s = SpringState.Unloaded) Then
                If model.FrameDiagramsAreShown Then
                    MapVectorialDrawing(CurrentSpringStatus(0), Normal.x * sca, Normal.y * sca, Normal.z * sca, 1, False, False, Panel.ElementFace.FaceA)
                    MapVectorialDrawing(CurrentSpringStatus(0), -Normal.x * sca, -Normal.y * sca, -Normal.z * sca, 1, False, True, Panel.ElementFace.FaceA)
                Else
                    ' BZ is True when node 0 moves in negative global x, and it is passed on to
                    ' the mapping.
                    Dim BZ As Boolean
                    If CurrentXDeformation(0) < 0 Then
                        BZ = True
                    Else
                        BZ = False
                    End If
                    Dim dxa, dxb, dya, dyb, dza, dzb As Single
                    ' The drawing offset is the scaled mean displacement of nodes 0 and 2; in the
                    ' computational view it is taken as 0.
                    If Not model.ShowComputationalModel Then
                        dxa = CurrentXDeformation(0)
                        dxb = CurrentXDeformation(2)
                        dya = CurrentYDeformation(0)
                        dyb = CurrentYDeformation(2)
                        dza = CurrentZDeformation(0)
                        dzb = CurrentZDeformation(2)
                    Else
                        dxa = 0
                        dxb = 0
                        dya = 0
                        dyb = 0
                        dza = 0
                        dzb = 0
                    End If

                    Dim vAB As Vector3F
                    ' When Normal points against the direction from NodeA(0) to NodeB(0), nv is
                    ' flipped and culling inverted, so each drawing faces outward on its own face.
                    ' In the computational view this check is skipped.
                    If Not model.ShowComputationalModel Then
                        vAB = New Vector3F(NodeA(0), NodeB(0))
                        vAB.Normalize()
                    End If
                    If Not model.ShowComputationalModel Then
                        If Normal.ScalarProduct(vAB) < 0 Then
                            nv.Multiply(-1)
                            BinvCulling = True
                        End If
                    End If
                    MapVectorialDrawing(CurrentSpringStatus(0), model.DefScaleTotal * 0.5 * (dxa + dxb) + nv.x * sca, model.DefScaleTotal * 0.5 * (dya + dyb) + nv.y * sca, model.DefScaleTotal * 0.5 * (dza + dzb) + nv.z * sca, 0.85, BZ, BinvCulling, Panel.ElementFace.FaceA)
                    MapVectorialDrawing(CurrentSpringStatus(0), model.DefScaleTotal * 0.5 * (dxa + dxb) - nv.x * sca, model.DefScaleTotal * 0.5 * (dya + dyb) - nv.y * sca, model.DefScaleTotal * 0.5 * (dza + dzb) - nv.z * sca, 0.85, BZ, Not BinvCulling, Panel.ElementFace.FaceB)

                End If
            End If

            ' Interface springs: for each interface edge, the transversal layer that touches this
            ' element is walked, and consecutive springs with the same simplified state are
            ' grouped into runs that go to process_spring_group.
            If Interfaces.Count > 0 Then

                For Each ie As InterfaceEdge In Interfaces
                    If Not ie Is Nothing Then
                        Dim dl As Integer = ie.Interf.GetTransversalSpringLayer(Me)
                        If dl >= 0 Then
                            Dim st As SpringCollection
                            If dl = 1 Then
                                st = ie.Interf.SpringsTransversal1
                            Else
                                st = ie.Interf.SpringsTransversal0
                            End If

                            'Analizziamo stati Elastic, Plast, Rupture
                            Dim istart, iend As Integer 'Indici in cui inizia e finisce ciascuno degli intervalli con lo stesso stato
                            Dim state, histState As SpringStateSimple
                            state = SpringStateSimple.Unassigned
                            For i = 0 To st.Count - 1
                                ' State precedence: yielded in traction, rupture in traction,
                                ' yielded in compression, rupture in compression, otherwise
                                ' elastic.
                                If IsYielded(st.SpringCollection(i).CurrentState, SpringStateVerse.Traction) Then
                                    histState = SpringStateSimple.PlasticTraction
                                ElseIf IsRupture(st.SpringCollection(i).CurrentState, SpringStateVerse.Traction) Then
                                    histState = SpringStateSimple.RuptureTraction
                                ElseIf IsYielded(st.SpringCollection(i).CurrentState, SpringStateVerse.Compression) Then
                                    histState = SpringStateSimple.PlasticCompression
                                ElseIf IsRupture(st.SpringCollection(i).CurrentState, SpringStateVerse.Compression) Then
                                    histState = SpringStateSimple.RuptureCompression
                                Else
                                    histState = SpringStateSimple.Elastic
                                End If
                                ' Run-length grouping: states E, E, P, P, R give runs 0–1 E, 2–3 P
                                ' and 4 R, the last run being flushed after the loop. An empty
                                ' layer leaves the state Unassigned, which process_spring_group
                                ' ignores.
                                If state = SpringStateSimple.Unassigned Then
                                    state = histState
                                    istart = i
                                    iend = i
                                Else
                                    If state = histState Then
                                        iend = i
                                    Else
                                        process_spring_group(ie, dl, istart, iend, state, nv, BinvCulling)
                                        state = histState
                                        istart = i
                                        iend = i
                                    End If

                                End If

                            Next

                            process_spring_group(ie, dl, istart, iend, state, nv, BinvCulling)

                        End If
                    End If

                Next

            End If
        End If

    End Sub

    ''' <summary>
    ''' Draws one run of interface springs, skipping elastic and unassigned runs. The first and last
    ''' spring positions on this element, plus scaled displacements in the computational view, give
    ''' the run's centre and length. A horizontal interface maps along ±Y, chosen by whether its
    ''' first node is above G; otherwise ±X, chosen by the sign of (CN1 − CN0)·(interface node − G).
    ''' The drawing goes on both faces at ±normVD from the computational centroid.
    ''' </summary>
    Private Sub process_spring_group(ByVal ie As InterfaceEdge, ByVal layer As Integer, ByVal group_start As Integer, ByVal group_end As Integer, ByVal group_state As SpringStateSimple, _
                                     ByVal normVD As BaseLyr.Vector3F, ByVal invCulling As Boolean)
        If Not (group_state = SpringStateSimple.Elastic Or group_state = SpringStateSimple.Unassigned) Then
            Dim p0, p1 As Vector3F
            p0 = New Vector3F
            p1 = New Vector3F
            If layer = 0 Then
                p0.Assign(ie.Interf.SpringsTransversal0.SpringCollection(group_start).GetPointPosition(Me, False))
                p1.Assign(ie.Interf.SpringsTransversal0.SpringCollection(group_end).GetPointPosition(Me, False))
                If model.ShowComputationalModel Then
                    p0.Sum(ie.Interf.SpringsTransversal0.SpringCollection(group_start).GetPointDisplacements(Me).Multiply(model.DefScaleTotal))
                    p1.Sum(ie.Interf.SpringsTransversal0.SpringCollection(group_end).GetPointDisplacements(Me).Multiply(model.DefScaleTotal))
                End If


            Else
                p0.Assign(ie.Interf.SpringsTransversal1.SpringCollection(group_start).GetPointPosition(Me, False))
                p1.Assign(ie.Interf.SpringsTransversal1.SpringCollection(group_end).GetPointPosition(Me, False))
                If model.ShowComputationalModel Then
                    p0.Sum(ie.Interf.SpringsTransversal1.SpringCollection(group_start).GetPointDisplacements(Me).Multiply(model.DefScaleTotal))
                    p1.Sum(ie.Interf.SpringsTransversal1.SpringCollection(group_end).GetPointDisplacements(Me).Multiply(model.DefScaleTotal))
                End If

            End If

            Dim c As Vector3F
            c = New Vector3F
            c.Mean(p0, p1)
            Dim MappingCode As EdgeMappingOrientation
            If ie.Interf.IsHorizontal Then
                If ie.Interf.Node(0).z > G.z Then
                    MappingCode = EdgeMappingOrientation.PositiveY
                Else
                    MappingCode = EdgeMappingOrientation.NegativeY
                End If
            Else
                Dim v01 As Vector3F
                v01 = New Vector3F(ComputationalNode(1).GetAsVector3F, ComputationalNode(0).GetAsVector3F)
                Dim vg0 As Vector3F
                vg0 = New Vector3F(ie.Interf.Node(0).GetAsVector3F, G)
                If v01.ScalarProduct(vg0) > 0 Then
                    MappingCode = EdgeMappingOrientation.PositiveX
                Else
                    MappingCode = EdgeMappingOrientation.NegativeX
                End If
            End If
            Dim v As Single = ie.Interf.TransversalSpan
            Dim sx, sy As Single
            If MappingCode = EdgeMappingOrientation.PositiveY Or MappingCode = EdgeMappingOrientation.NegativeY Then
                ' Scale along the edge is (run length + TransversalSpan) divided by the element
                ' dimension: a run 3 long, a span of 0.5 and an X dimension of 7 give sx = 0.5.
                sx = (UtilBase.DistanceBetween(p0, p1) + v) / GetXDimension()
                sy = 1.0
            Else
                sx = (UtilBase.DistanceBetween(p0, p1) + v) / GetYDimension()
                sy = 1.0
            End If
            Dim G0 As Vector3F = GetComputationalGCentre()
            Dim ssf As Single = 1

            MapVectorialDrawingCode(group_state, MappingCode, c.x - G0.x + normVD.x * ssf, c.y - G0.y + normVD.y * ssf, c.z - G0.z + normVD.z * ssf, sx, sy, Panel.ElementFace.FaceA, invCulling)
            MapVectorialDrawingCode(group_state, MappingCode, c.x - G0.x - normVD.x * ssf, c.y - G0.y - normVD.y * ssf, c.z - G0.z - normVD.z * ssf, sx, sy, Panel.ElementFace.FaceB, Not invCulling)

        End If

    End Sub


    ''' <summary>
    ''' Global displacement of a computational node of this element; a node not found (index −1)
    ''' gets zeros. The index found is then used with the geometric Node at that position in the
    ''' rigid-body formula.
    ''' </summary>
    Public Overrides Sub NodeDisplacements(ByVal node As Node, ByRef x As Single, ByRef y As Single, ByRef z As Single)
        Dim ind As Integer = FindComputationalNode(node)
        If ind > -1 Then
            x = CurrentXDeformation(ind)
            y = CurrentYDeformation(ind)
            z = CurrentZDeformation(ind)
        Else
            x = 0
            y = 0
            z = 0
        End If
    End Sub

    ''' <summary>
    ''' Same lookup for the local components.
    ''' </summary>
    Public Overrides Sub NodeLocalDisplacements(ByVal node As Node, ByRef x As Single, ByRef y As Single, ByRef z As Single)
        Dim ind As Integer = FindComputationalNode(node)
        If ind > -1 Then
            x = CurrentXLocalDeformation(ind)
            y = CurrentYLocalDeformation(ind)
            z = CurrentZLocalDeformation(ind)
        Else
            x = 0
            y = 0
            z = 0
        End If
    End Sub

    ''' <summary>
    ''' The node's global displacement converted to the wall's axes.
    ''' </summary>
    Sub NodeWallDisplacements(ByVal node As Node, ByRef x As Single, ByRef y As Single, ByRef z As Single)
        Dim sx, sy, sz As Single
        NodeDisplacements(node, sx, sy, sz)
        Dim vg As New Vector3F(sx, sy, sz)
        Dim vl As Vector3F = Wall.GetReferenceSystem.ConvertDispFromGlobal(vg)
        x = vl.x
        y = vl.y
        z = vl.z
    End Sub

    ''' <summary>
    ''' Shifts node display positions so interface layers fit; with BlockLevel None every offset is
    ''' zero. Otherwise each edge i0 → nxt(i0) takes the largest integer Thickness among interface
    ''' edges lying on it. The shift is that count times half of InterfaceThickness along the edge's
    ''' direction (DirY, −DirX, −DirY for edges 0, 1, 2), converted through the wall to global, and
    ''' added to both end nodes, so a node on two such edges receives the sum. Interface vertices on
    ''' this element then get offsets blended from the node shifts.
    ''' </summary>
    Public Overrides Sub ComputeNodeOffset()
        If model.BlockLevel = Model.BlockLevels.None Then
            NodeOffset(0).Sett(0, 0, 0)
            NodeOffset(1).Sett(0, 0, 0)
            NodeOffset(2).Sett(0, 0, 0)
        Else
            Dim i0, j, jlim As Integer
            Dim ie As InterfaceEdge
            Dim c1 As Integer 'Numero interfacciamenti 
            Dim c2 As Integer 'Numero interfacciamenti 
            Dim thick As Single = model.ViewOptions.InterfaceThickness / 2

            Dim sdx(2), sdy(2) As Single
            Dim dx, dy, dz As Single
            Dim sumnx(3), sumny(3), sumnz(3) As Single
            For i0 = 0 To 2
                sumnx(i0) = 0
                sumny(i0) = 0
                sumnz(i0) = 0
            Next

            Dim ldx As Single = MainReferenceSystem.DirX.x
            Dim ldy As Single = MainReferenceSystem.DirX.y
            Dim tdx As Single = MainReferenceSystem.DirY.x
            Dim tdy As Single = MainReferenceSystem.DirY.y

            'Ciclo sui 3 spigoli
            'Esempio sullo spigolo 0-1. Trovo tutti i link che duplicano il legno e che hanno per estremi i nodi 0 e 1 e memorizzo massimo spessore e base
            'Alla fine dò valore
            For i0 = 0 To 2

                j = nxt(i0)
                Dim tcx, tcy As Single
                Select Case i0
                    Case 0
                        tcx = tdx
                        tcy = tdy
                    Case 1
                        tcx = -ldx
                        tcy = -ldy
                    Case 2
                        tcx = -tdx
                        tcy = -tdy
                    Case 3
                        tcx = ldx
                        tcy = ldy
                End Select
                c1 = 0
                For Each ie In Interfaces
                    If ie.IsIncludedInEdge(Node(i0), Node(j)) Then
                        ' c2 is an Integer, so Thickness is taken as a whole count; only values
                        ' above 0 produce a shift.
                        c2 = ie.Thickness
                        If c2 > c1 Then
                            c1 = c2
                        End If
                    End If
                Next
                ' With InterfaceThickness 0.02, thick is 0.01; a largest Thickness of 2 then
                ' shifts both ends of the edge by 0.02 along tc.
                If c1 > 0 Then
                    sdx(i0) = tcx * thick * c1
                    sdy(i0) = tcy * thick * c1

                    Wall.ConvertDispToGlobal(sdx(i0), sdy(i0), 0, dx, dy, dz)
                    sumnx(i0) = sumnx(i0) + dx
                    sumny(i0) = sumny(i0) + dy
                    sumnz(i0) = sumnz(i0) + dz
                    sumnx(j) = sumnx(j) + dx
                    sumny(j) = sumny(j) + dy
                    sumnz(j) = sumnz(j) + dz
                End If
            Next

            'Poi reimposto i nodi traslati...
            NodeOffset(0).Sett(sumnx(0), sumny(0), sumnz(0))
            NodeOffset(1).Sett(sumnx(1), sumny(1), sumnz(1))
            NodeOffset(2).Sett(sumnx(2), sumny(2), sumnz(2))

            For Each ie In Interfaces
                For j = 0 To 3
                    If ie.Interf.Vertex(j).GetElement Is Me Then
                        Dim cftnx, cfty, cftnz, cft As Single
                        cftnx = 0
                        cfty = 0
                        cftnz = 0
                        ' GetCoefficient weights blend the three node shifts; weights 0.5, 0.5 and
                        ' 0 give the mean of the shifts of nodes 0 and 1.
                        For jlim = 0 To 2
                            cft = ie.Interf.Vertex(j).GetPoint.GetCoefficient(Node(jlim))
                            cftnx = cftnx + sumnx(jlim) * cft
                            cfty = cfty + sumny(jlim) * cft
                            cftnz = cftnz + sumnz(jlim) * cft
                        Next
                        ie.Interf.SetNodeOffset(j, cftnx, cfty, cftnz)
                    End If
                Next
            Next

        End If

    End Sub

    ''' <summary>
    ''' Node wrapper for spring i. Valid indexes are 0 to 2, and others raise error 200. Entries
    ''' exist only after PostComputationalNodes or the copy constructor.
    ''' </summary>
    Public Overrides Function GetVertexForSpring(ByVal i As Integer) As PointOfElement
        If i < 0 Or i > 2 Then
            Error 200
        Else
            Return NodeAsPointOfElement(i)
        End If
    End Function

    Public Overrides Sub DrawSprings(ByVal DXView As DXModelView, ByVal DrawingMode As MainModelDrawer.DrawingModeType)

    End Sub

    ''' <summary>
    ''' Allocates the face slots that UpdatePolygons fills: five faces (two three-corner and three
    ''' four-corner) when thickness is shown outside quick regen, otherwise one. For five faces nv
    ''' is 3, 3, 4, 4, 4; for one face nv holds two entries, both 3. UpdatePolygons relies on these
    ''' slots, so they must match the view options in force when it runs.
    ''' </summary>
    Public Overrides Sub InitPolygons()
        Dim i, j As Integer
        Dim nPolygons As Integer = 0
        Dim n As Integer
        n = 0
        If model.ViewOptions.ShowElementThickness And Not model.ViewOptions.QuickRegen Then
            nPolygons = 5
        Else
            nPolygons = 1
        End If
        Dim nv(nPolygons) As Integer
        nv(n) = 3
        nv(n + 1) = 3
        For i = 0 To nPolygons - 3
            nv(n + 2 + i) = 4
        Next
        n = n + 5


        If ShowMyLocalAxes() Then
            Error 200
        End If
        AttachedDrawings.InitFaces(nPolygons, Polygon.WhatsInSourceElementType.ElementDrawing, nv, Color.White, Color.Black, False)
        AttachedDrawings.InitText()
    End Sub

    ''' <summary>
    ''' Label text: the Id while diagonal spring 0 is unloaded, otherwise the name of that spring's
    ''' state.
    ''' </summary>
    Public Overrides Function StringToShow() As String
        Dim sp As SpringState
        sp = CurrentSpringStatus(0)
        If sp = SpringState.Unloaded Then
            Return Trim(Str(Id))
        Else
            Return SpringStateString(sp, True)
        End If
    End Function

    ''' <summary>
    ''' Global centroid of all three nodes, unlike G, which averages only nodes 0 and 2.
    ''' </summary>
    Public Overrides Function CameraViewPoint() As Vector3F
        Return New Vector3F((Node(0).x + Node(1).x + Node(2).x) / 3, (Node(0).y + Node(1).y + Node(2).y) / 3, (Node(0).z + Node(1).z + Node(2).z) / 3)
    End Function

    Public Overrides Sub RunCommand(ByVal comid As Integer)
        MyBase.RunCommand(comid)
    End Sub

    ''' <summary>
    ''' Returns the number of the first failing check, in this order: 1 doubled nodes, 2 planarity,
    ''' 3 node layout, 4 properties. Returns 0 when all pass.
    ''' </summary>
    Public Overrides Function Check() As Integer
        If Not check_doublednodes() Then Return 1
        If Not check_planarity() Then Return 2
        If Not check_noderect() Then Return 3
        If Not check_properties() Then Return 4
        Return 0
    End Function

    ''' <summary>
    ''' Fails when Id is below 1 or the thickness is zero or less.
    ''' </summary>
    Private Function check_properties() As Boolean
        If Id < 1 Then Return False
        If GetThickness() <= 0 Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Writes the element as one bracketed block of tagged records. FORMATTYPE is written before
    ''' FORMAT so the reader knows which template collection the index belongs to, and TRACE comes
    ''' before REGION and MESHCONDITIONER because the reader resolves those through the trace.
    ''' Optional records (NodeA, NodeB, format, trace, region, mesh conditioner) are written only
    ''' when set.
    ''' </summary>
    Public Overrides Sub Serialize(ByVal nfile As System.IO.FileStream)
        Dim i As Integer

        BDataFileBracketAdd(nfile)  'Salva il Bracket che inizia questa parte di file

        BinaryWrite(nfile, BFILE_ID, Id)

        'Salva gli indici dei nodi
        BinaryWrite(nfile, BFILE_NODES, nNodes, GetNodeIndexArray)
        ' Face node coordinates are written as a count followed by x, y, z for each node;
        ' inSerialize expects exactly three.
        If Not NodeA Is Nothing Then
            BinaryWrite(nfile, BFILE_NODESA, nNodes)
            For i = 0 To nNodes - 1
                BinWrite.Put(nfile, NodeA(i).x)
                BinWrite.Put(nfile, NodeA(i).y)
                BinWrite.Put(nfile, NodeA(i).z)
            Next
        End If
        If Not NodeB Is Nothing Then
            BinaryWrite(nfile, BFILE_NODESB, nNodes)
            For i = 0 To nNodes - 1
                BinWrite.Put(nfile, NodeB(i).x)
                BinWrite.Put(nfile, NodeB(i).y)
                BinWrite.Put(nfile, NodeB(i).z)
            Next
        End If
        ' The normal record carries a count of 1 ahead of its three components.
        BinaryWrite(nfile, BFILE_NORMAL, 1)
        BinWrite.Put(nfile, Normal.x)
        BinWrite.Put(nfile, Normal.y)
        BinWrite.Put(nfile, Normal.z)
        ' User control flags are stored as the integer 1 or 0, one per node.
        BinaryWrite(nfile, BFILE_USERCONTROLNODES, nNodes)
        For i = 0 To nNodes - 1
            If UserControlNode(i) Then
                BinWrite.Put(nfile, 1)
            Else : BinWrite.Put(nfile, 0)
            End If
        Next

        If Not Format Is Nothing Then
            BinaryWrite(nfile, BFILE_FORMATTYPE, CInt(Format.FormatType))
            BinaryWrite(nfile, BFILE_FORMAT, Format.Index)
        End If


        ' The orientation record goes between the format and the masses.
        SerializeOrient(nfile)

        ' The MASS tag carries ExplicitMass.
        BinaryWrite(nfile, BFILE_MASS, ExplicitMass)
        BinaryWrite(nfile, BFILE_SELFMASS, SelfMass)

        If Not Trace Is Nothing Then BinaryWrite(nfile, BFILE_TRACE, Trace.Index)
        If Not Region Is Nothing Then BinaryWrite(nfile, BFILE_REGION, Region.Index)
        If Not MeshConditioner Is Nothing Then BinaryWrite(nfile, BFILE_MESHCONDITIONER, MeshConditioner.Index)

        BDataFileBracketClose(nfile)
    End Sub

    ''' <summary>
    ''' Reads tagged records, in any order, until the end-of-data tag. Unknown tags and node counts
    ''' other than 3 raise error 200. Returns False when a trace index lies beyond the wall's
    ''' traces, after telling the user; otherwise True.
    ''' </summary>
    Function inSerialize(ByVal nfile As FileStream) As Boolean
        Dim code As Byte
        Dim tmpint, ifmt, i As Integer
        Dim tmpsng As Single
        Dim TpForm As formatType

        Dim Consistent As Boolean = True

        ' Masonry is assumed when no FORMATTYPE record comes before FORMAT.
        TpForm = formatType.MasonryPanel 'Parete in muratura'
        BFileCheckAdd(nfile)
        While True
            code = BinRead.GetCode(nfile)
            Select Case code
                Case BFILE_ID
                    Id = BinRead.GetInteger(nfile)
                Case BFILE_MASS
                    ExplicitMass = BinRead.GetSingle(nfile)
                Case BFILE_SELFMASS
                    SelfMass = BinRead.GetSingle(nfile)
                ' The SWMASS value is read and dropped, and the user is warned.
                Case BFILE_SWMASS
                    tmpsng = BinRead.GetSingle(nfile)
                    ShowMessage.ShowMsg(Language.GetFromDictionary("Vertex", "Vertex_Msg044"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, ElementName(False))
                Case BFILE_FORMATTYPE
                    TpForm = BinRead.GetInteger(nfile)
                Case BFILE_FORMAT
                    If TpForm = formatType.MasonryPanel Then
                        Format = model.Elements.PanelTemplates.PastableFormatCollection(BinRead.GetInteger(nfile))
                    Else
                        Format = model.Elements.RCWallTemplates.PastableFormatCollection(BinRead.GetInteger(nfile))
                    End If
                Case BFILE_NODES
                    Dim nodes(2) As Integer
                    If BinRead.GetIntArray(nfile, nodes) <> 3 Then
                        Error 200
                    Else
                        For i = 0 To 2
                            Node(i) = model.Elements.Nodes.NodeCollection(nodes(i))
                        Next
                    End If
                ' The three stored indexes are read and checked for count, and ComputationalNode
                ' is given three empty slots.
                Case BFILE_COMPUTATIONALNODES
                    Dim ridx(2) As Integer
                    If BinRead.GetIntArray(nfile, ridx) <> 3 Then
                        Error 200
                    End If
                    ReDim ComputationalNode(2)
                Case BFILE_NODESA
                    If BinRead.GetInteger(nfile) <> 3 Then
                        Error 200
                    Else
                        ReDim NodeA(2)
                        For i = 0 To 2
                            Dim tmpsx, tmpsy, tmpsz As Single
                            tmpsx = BinRead.GetSingle(nfile)
                            tmpsy = BinRead.GetSingle(nfile)
                            tmpsz = BinRead.GetSingle(nfile)
                            NodeA(i) = New Vector3F(tmpsx, tmpsy, tmpsz)
                        Next
                    End If

                Case BFILE_NODESB
                    If BinRead.GetInteger(nfile) <> 3 Then
                        Error 200
                    Else
                        ReDim NodeB(2)
                        For i = 0 To 2
                            Dim tmpsx, tmpsy, tmpsz As Single
                            tmpsx = BinRead.GetSingle(nfile)
                            tmpsy = BinRead.GetSingle(nfile)
                            tmpsz = BinRead.GetSingle(nfile)
                            NodeB(i) = New Vector3F(tmpsx, tmpsy, tmpsz)
                        Next
                    End If
                Case BFILE_NORMAL
                    tmpint = BinRead.GetInteger(nfile)
                    Dim tmpsx, tmpsy, tmpsz As Single
                    tmpsx = BinRead.GetSingle(nfile)
                    tmpsy = BinRead.GetSingle(nfile)
                    tmpsz = BinRead.GetSingle(nfile)
                    Normal = New Vector3F(tmpsx, tmpsy, tmpsz)

                ' The flag count comes from the file, while UserControlNode holds three slots.
                Case BFILE_USERCONTROLNODES
                    tmpint = BinRead.GetInteger(nfile) - 1
                    For i = 0 To tmpint
                        If BinRead.GetInteger(nfile) = 0 Then
                            UserControlNode(i) = False
                        Else : UserControlNode(i) = True
                        End If
                    Next
                ' Material indexes are read only to keep the stream position aligned.
                Case BFILE_MATBENDING
                    tmpint = BinRead.GetInteger(nfile)
                Case BFILE_MATSLIDING
                    tmpint = BinRead.GetInteger(nfile)

                ' The orientation record has an integer before the data that inSerializeOrient
                ' reads.
                Case FileUtilities.BFILE_ELEMENTORIENTATION
                    tmpint = BinRead.GetInteger(nfile)
                    inSerializeOrient(nfile)

                Case BFILE_TRACE
                    i = BinRead.GetInteger(nfile)
                    ' With no traces the index is ignored; an index past the end marks the element
                    ' as inconsistent.
                    If Wall.Traces.Count <= 0 Then
                    ElseIf Wall.Traces.Count > i Then
                        Trace = Wall.Traces.TraceCollection(i)
                    Else
                        ShowMessage.CustomBoxMsgs("Vertex_erasevertex", MsgBoxStyle.Exclamation, "3DMacro", Id, Wall.Id)
                        Consistent = False
                    End If
                Case BFILE_REGION
                    i = BinRead.GetInteger(nfile)
                    ' Region and mesh conditioner indexes are resolved in the trace's region
                    ' collection, so they are kept only when TRACE was read first.
                    If Not Trace Is Nothing Then
                        Region = Trace.Regions.WBRegionCollection(i)
                    End If
                Case BFILE_MESHCONDITIONER
                    i = BinRead.GetInteger(nfile)
                    If Not Trace Is Nothing Then MeshConditioner = Trace.Regions.WBRegionCollection(i)

                ' End of data: one more code is consumed, then NodeAssigned(False) rebuilds
                ' joints, sizes and bounds from the loaded nodes without replacing the reference
                ' system, and the tree label is refreshed. TreeNode must exist before loading.
                Case FileUtilities.BFILE_EOD
                    BinRead.GetCode(nfile) 'and gives back the FSO_bracketinit !
                    'then gives the FSO_bracketclose
                    NodeAssigned(False)
                    TreeNode.Text = ElementName(False)
                    inSerialize = Consistent
                    Exit Function
                Case Else
                    Error 200
            End Select
        End While
    End Function

#Region "Divisioni"
    ''' <summary>
    ''' Consumes n division records, each made of a code and single, a code and boolean, and a code
    ''' and string. The values go into locals only, so the call moves the stream past them without
    ''' changing the element.
    ''' </summary>
    Sub inSerializeDivisions(ByVal nfile As FileStream, ByVal Group As Integer, ByVal n As Integer)
        Dim p, code, i, j, ip As Integer

        For p = 1 To n
            code = BinRead.GetCode(nfile)
            Dim t = BinRead.GetSingle(nfile)
            code = BinRead.GetCode(nfile)
            Dim bo = BinRead.GetBoolean(nfile)
            code = BinRead.GetCode(nfile)
            Dim s As String = BinRead.GetString(nfile, False)
        Next
    End Sub



#End Region

    ''' <summary>
    ''' Returns the node that is neither n1 nor n2, together with its index, by moving i0 past
    ''' matches over three passes. For nodes A, B, C with n1 = C and n2 = A, the first pass moves i0
    ''' past A to 1, nothing else matches, and the result is B at index 1. The order of the pair
    ''' does not matter.
    ''' </summary>
    Function NodeOppositeTo(ByVal n1 As Node, ByVal n2 As Node, ByRef Index As Integer) As Node
        Dim i0, i As Integer

        i0 = 0
        For i = 0 To 2
            If n1 Is Node(i0) Then i0 = i0 + 1
            If n2 Is Node(i0) Then i0 = i0 + 1
        Next

        Index = i0
        Return Node(i0)
    End Function

    ''' <summary>
    ''' p0 becomes the midpoint of Node(0) and Node(2), px becomes that point moved by edge 0-1, and
    ''' py is set by PerpTo from p0, px and Node(2).
    ''' </summary>
    Public Overrides Sub MapToCenter(ByVal p0 As Vector3F, ByVal px As Vector3F, ByVal py As Vector3F)
        AssignVector(p0, Node(0))
        p0.Sum(Node(2).GetAsVector3F())
        p0.Multiply(0.5)
        px.Assign(p0)
        px.Sum(Node(1).GetAsVector3F())
        px.Subtr(Node(0).GetAsVector3F())
        Dim perp As New Vector3F(Node(2).GetAsVector3F)
        py.PerpTo(p0, px, perp)
    End Sub

    ''' <summary>
    ''' Classifies a global point in the element's local axes. Returns 0 when it is off the plane
    ''' (|z| &gt; 0.0001) or outside, 3 on a node (Index = node), 2 on a side of the local bounding
    ''' box (Index 0 bottom, 1 right, 2 top, 3 left, with the fraction along the side), and 1
    ''' strictly inside the box with both fractions. The box is tested, not the triangle. The call
    ''' may also reorder Node and reset the reference system.
    ''' </summary>
    Function IsInternalToMe(ByVal point As BaseLyr.Vector3F, ByRef Index As Integer, ByRef pEdge01 As Single, ByRef pEdge03 As Single) As Integer
        Dim pl As Vector3F = New Vector3F(ConvertFromGlobal(point))
        Dim epsilon As Single = 0.0001
        If Math.Abs(pl.z) > epsilon Then
            Return 0
        End If
        Dim ii As Integer
        For ii = 0 To nNodes - 1
            Dim pn As Vector3F = ConvertFromGlobal(Node(ii).GetAsVector3F)
            If Math.Abs(pl.x - pn.x) < epsilon And Math.Abs(pl.y - pn.y) < epsilon Then
                Index = ii
                Return 3
            End If
        Next

        Dim p0, p1, p2 As Vector3F
        p0 = New Vector3F(ConvertFromGlobal(Node(0).GetAsVector3F))
        p1 = New Vector3F(ConvertFromGlobal(Node(1).GetAsVector3F))
        p2 = New Vector3F(ConvertFromGlobal(Node(2).GetAsVector3F))

        Dim DeltaP0P2 As Single
        Dim DeltaP1P2 As Single

        DeltaP0P2 = Math.Abs(p0.x - p2.x)
        DeltaP1P2 = Math.Abs(p1.x - p2.x)

        Const Tolerance As Single = 0.1

        ' Warns unless node 2 shares its local x with node 0 or node 1 within 0.1.
        If DeltaP0P2 < Tolerance Or DeltaP1P2 < Tolerance Then
        Else
            ShowMessage.CustomBoxMsgs("Vertex_vertexnotrettang", MsgBoxStyle.Exclamation, "3DMacro", Id)
        End If

        ' When node 2 is not aligned with node 0 and is even farther in x from node 1, the nodes
        ' rotate (new 0, 1, 2 = old 2, 0, 1), the reference system is rebuilt from them, and the
        ' local positions are recomputed.
        If DeltaP0P2 > Tolerance And DeltaP1P2 > DeltaP0P2 Then
            ShowMessage.ShowMsg(Language.GetFromDictionary("Vertex", "Vertex_Msg045"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, ElementName(False))
            Dim n1, n1m1, n1m2 As Node

            n1 = Node(0)
            n1m1 = Node(1)
            n1m2 = Node(2)
            Node(0) = n1m2
            Node(1) = n1
            Node(2) = n1m1

            MainReferenceSystem.Sett(Node(0).GetAsVector3F, Node(1).GetAsVector3F.Subtracted(Node(0).GetAsVector3F), Node(2).GetAsVector3F.Subtracted(Node(0).GetAsVector3F))
            MainReferenceSystem.MakeParent(Wall.GetReferenceSystem, True)

            p0 = ConvertFromGlobal(Node(0).GetAsVector3F)
            p1 = ConvertFromGlobal(Node(1).GetAsVector3F)
            p2 = ConvertFromGlobal(Node(2).GetAsVector3F)
        End If

        Dim xm0, xm1, ym0, ym1 As Single

        xm0 = UtilBase.Min(p0.x, p1.x, p2.x)
        xm1 = UtilBase.Max(p0.x, p1.x, p2.x)
        ym0 = UtilBase.Min(p0.y, p1.y, p2.y)
        ym1 = UtilBase.Max(p0.y, p1.y, p2.y)
        Dim IsAnEdgeInternalPoint As Boolean = False

        ' Each side test uses an open range on the other axis, so a point at a box corner matches
        ' no side; if several sides matched, the later test would win.
        If pl.y > ym0 And pl.y < ym1 And Math.Abs(pl.x - xm1) < epsilon Then
            Index = 1
            pEdge01 = 1
            IsAnEdgeInternalPoint = True
        End If
        If pl.x > xm0 And pl.x < xm1 And Math.Abs(pl.y - ym0) < epsilon Then
            Index = 0
            pEdge03 = 0
            IsAnEdgeInternalPoint = True
        End If
        If pl.x > xm0 And pl.x < xm1 And Math.Abs(pl.y - ym1) < epsilon Then
            Index = 2
            pEdge03 = 1
            IsAnEdgeInternalPoint = True
        End If
        If pl.y > ym0 And pl.y < ym1 And Math.Abs(pl.x - xm0) < epsilon Then
            Index = 3
            pEdge01 = 0
            IsAnEdgeInternalPoint = True
        End If

        If IsAnEdgeInternalPoint Then
            Dim xx, dxx As Single
            ' Fractions are measured from node 0: along x over edge 0-1 and along y over edge 0-2.
            ' With p0 (0,0), p1 (4,0) and p2 (0,3), the point (1,0) lies on the bottom side, gets
            ' pEdge01 = 0.25 and returns 2. A zero-width edge returns 0 after a message.
            If Index = 0 Or Index = 2 Then
                xx = pl.x - p0.x
                dxx = p1.x - p0.x
                pEdge01 = xx / dxx
                If dxx = 0 Then
                    ShowMessage.ShowMsg(Language.GetFromDictionary("Vertex", "Vertex_Msg046"), MsgBoxStyle.OkOnly, "3DMacro")
                    Return 0
                End If
            Else
                Dim yy, dyy As Single
                yy = pl.y - p0.y
                dyy = p2.y - p0.y
                pEdge03 = yy / dyy
                If dyy = 0 Then
                    ShowMessage.ShowMsg(Language.GetFromDictionary("Vertex", "Vertex_Msg047"), MsgBoxStyle.OkOnly, "3DMacro")
                    Return 0
                End If
            End If
            Return 2
        ElseIf pl.x > xm0 And pl.x < xm1 And pl.y > ym0 And pl.y < ym1 Then
            Dim xx, dxx As Single
            xx = pl.x - p0.x
            dxx = p1.x - p0.x
            pEdge01 = xx / dxx


            Dim yy, dyy As Single
            yy = pl.y - p0.y
            dyy = p2.y - p0.y
            pEdge03 = yy / dyy

            Return 1
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' True when the node lies on a node, on a side, or inside the box.
    ''' </summary>
    Function IsInternalToMe(ByVal n As Node) As Boolean
        Dim Ind1 As Integer
        Dim of1, of2 As Single
        Return IsInternalToMe(n.GetAsVector3F(), Ind1, of1, of2) <> 0
    End Function

    ''' <summary>
    ''' Unless Silent is set, asks for confirmation: Cancel stops, Yes passes True to
    ''' Wall.RemoveVertex, and any other answer passes False. A silent removal passes True. The
    ''' model is regenerated only for interactive removals.
    ''' </summary>
    Public Overrides Sub Remove(Optional ByVal Silent As Boolean = False)
        Dim a As Boolean
        If Not Silent Then
            Select Case ShowMessage.CustomBoxMsgs("Panel_erasenode", MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, Language.GetFromDictionary("Vertex", "Vertex_Msg048") & Trim(Str(Id)))
                Case MsgBoxResult.Cancel
                    Exit Sub
                Case MsgBoxResult.Yes
                    a = True
                Case Else
                    a = False
            End Select
        Else
            a = True
        End If

        Wall.RemoveVertex(Me, a)


        If Not Silent Then
            model.RigeneraTutto(False)
        End If
    End Sub

    ''' <summary>
    ''' Finds the edge running along a wall axis. A dir of 0 looks for edges along local Y and
    ''' records the start node's local x; other values look for edges along local X and record local
    ''' y, with tolerance 0.01 on unit vectors. No match gives −1 and one match gives its index. Two
    ''' matches are split by verse: negative picks the smaller coordinate, otherwise the larger.
    ''' Three give −2.
    ''' </summary>
    Function FindEdgeTowards(ByVal dir As Integer, ByVal verse As Integer) As Integer
        Dim numedges As Integer
        Dim v As New Vector3F
        Dim veded(2) As Integer
        Dim nhind(2) As Integer
        Dim vedgeZ As New Vector3F(1, 0, 0)
        Dim vedgeR As New Vector3F(0, 1, 0)
        Const epsilon As Single = 0.01

        numedges = 0

        Dim i As Integer
        For i = 0 To 2
            v.Assign(Wall.ConvertDispToLocal(vEdge(i))).Normalize()
            If dir = 0 Then 'S
                If v.IsEqual(vedgeR, epsilon) Or v.IsEqual(vedgeR.MultipliedBy(-1), epsilon) Then

                    veded(numedges) = i
                    nhind(numedges) = Wall.ConvertToLocal(Node(i).GetAsVector3F).x
                    numedges = numedges + 1
                End If
            Else    'R
                If v.IsEqual(vedgeZ, epsilon) Or v.IsEqual(vedgeZ.MultipliedBy(-1), epsilon) Then
                    veded(numedges) = i
                    nhind(numedges) = Wall.ConvertToLocal(Node(i).GetAsVector3F).y
                    numedges = numedges + 1
                End If
            End If
        Next

        If numedges = 0 Then
            Return -1
        ElseIf numedges = 1 Then
            Return veded(0)
        ElseIf numedges = 2 Then
            ' The recorded coordinates are Integer, so they are rounded to whole numbers, and on
            ' equal values the second edge wins.
            If verse < 0 Then
                If nhind(0) < nhind(1) Then
                    Return veded(0)
                Else
                    Return veded(1)
                End If

            Else
                If nhind(0) > nhind(1) Then
                    Return veded(0)
                Else
                    Return veded(1)
                End If
            End If
        Else
            Return -2
        End If

    End Function


    ''' <summary>
    ''' Symbol for edge i (from node i to the next node). A level edge gives ^ when the third node
    ''' lies below it and v otherwise. A sloped edge gives : when the following edge is level and x
    ''' when it is not. Heights are compared exactly.
    ''' </summary>
    Function EdgeOrient(ByVal i As Integer) As String
        Dim i0, i1, i2 As Integer

        i0 = i
        i1 = i0 + 1
        If i1 > 2 Then i1 = 0
        i2 = i1 + 1
        If i2 > 2 Then i2 = 0

        If Node(i0).z = Node(i1).z Then
            If Node(i2).z < Node(i).z Then
                Return "^"
            Else
                Return "v"
            End If
        Else
            If Node(i1).z = Node(i2).z Then
                Return ":"
            Else
                Return "x"
            End If
        End If
    End Function

    Public Enum EdgePositionEnum
        Upper
        Lower
        Left
        Right
        Undefined = -1
    End Enum

    ''' <summary>
    ''' Same tests as EdgeOrient, returning Upper, Lower, Left, Right or Undefined. For a sloped
    ''' edge followed by a level one, the local x of node i is compared with that of the next node,
    ''' and node i further along x gives Right. The element's local X must be horizontal; otherwise
    ''' error 200 is raised.
    ''' </summary>
    Function EdgePosition(ByVal i As Integer) As EdgePositionEnum
        Dim i0, i1, i2 As Integer

        i0 = i
        i1 = i0 + 1
        If i1 > 2 Then i1 = 0
        i2 = i1 + 1
        If i2 > 2 Then i2 = 0

        If Node(i0).z = Node(i1).z Then
            If Node(i2).z < Node(i).z Then
                Return EdgePositionEnum.Upper
            Else
                Return EdgePositionEnum.Lower
            End If
        Else
            If Node(i1).z = Node(i2).z Then
                Dim i_other As Integer
                Select Case i
                    Case 0 : i_other = 1
                    Case 1 : i_other = 2
                    Case 2 : i_other = 0
                End Select

                If GetReferenceSystem.DirX.z <> 0 Then
                    Error 200
                End If

                Dim v1, v2 As Vector3F
                v1 = GetReferenceSystem.ConvertFromGlobal(Node(i).GetAsVector3F)
                v2 = GetReferenceSystem.ConvertFromGlobal(Node(i_other).GetAsVector3F)
                If v1.x > v2.x Then
                    Return EdgePositionEnum.Right
                Else
                    Return EdgePositionEnum.Left
                End If
            Else
                Return EdgePositionEnum.Undefined
            End If

        End If

    End Function

    Function MaxZ() As Single
        Return UtilBase.Max(Node(0).z, Node(1).z, Node(2).z)
    End Function

    Function MinZ() As Single
        Return UtilBase.Min(Node(0).z, Node(1).z, Node(2).z)
    End Function

    ''' <summary>
    ''' Marks every node at the top height, both geometric and computational, to move to z; Stretch
    ''' applies the moves. Several nodes at the same top height all move, and heights are compared
    ''' exactly.
    ''' </summary>
    Sub preStretchUp(ByVal z As Single)
        Dim zmax As Single = MaxZ()
        Dim i As Integer
        For i = 0 To 2
            If Node(i).z = zmax Then
                Node(i).SetToBeMovedToZ(z)
                ComputationalNode(i).SetToBeMovedToZ(z)
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Same as preStretchUp for the nodes at the lowest height.
    ''' </summary>
    Sub preStretchDown(ByVal z As Single)
        Dim zmin As Single = MinZ()
        Dim i As Integer
        For i = 0 To 2
            If Node(i).z = zmin Then
                Node(i).SetToBeMovedToZ(z)
                ComputationalNode(i).SetToBeMovedToZ(z)
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Applies the moves set by preStretchUp or preStretchDown to all three geometric and
    ''' computational nodes; ComputationalNode must be assigned.
    ''' </summary>
    Sub Stretch()
        Dim i As Integer
        For i = 0 To 2
            Node(i).DoMoving()
            ComputationalNode(i).DoMoving()
        Next i
    End Sub

    ''' <summary>
    ''' Centroid of the computational nodes, used as the origin for interface spring drawings.
    ''' </summary>
    Public Overrides Function GetComputationalGCentre() As Vector3F
        Return New Vector3F((ComputationalNode(0).x + ComputationalNode(1).x + ComputationalNode(2).x) / 3, (ComputationalNode(0).y + ComputationalNode(1).y + ComputationalNode(2).y) / 3, (ComputationalNode(0).z + ComputationalNode(1).z + ComputationalNode(2).z) / 3)
    End Function

    ''' <summary>
    ''' Picks the face whose node at nodeIndex lies nearer to the body's centre, measured across the
    ''' wall. The plan direction of the longer of edges 0-1 and 1-2 is turned 90° to give n, and the
    ''' face with the smaller absolute distance along n wins; a tie goes to FaceB. Example: an edge
    ''' along x gives n = (0, 1, 0), and NodeA 0.1 and NodeB 0.3 from G across the wall give FaceA.
    ''' </summary>
    Shadows Function FaceClosestToSimpleBody(ByVal nodeIndex As Integer, ByVal sb As SimpleBody) As Vertex.ElementFace
        Dim v As New Vector3F(Node(0).GetAsVector3F, Node(1).GetAsVector3F)
        v.z = 0
        Dim v2 As New Vector3F(Node(1).GetAsVector3F, Node(2).GetAsVector3F)
        v2.z = 0
        Dim v3 As Vector3F
        If v.Abs > v2.Abs Then
            v3 = v
        Else
            v3 = v2
        End If
        v3.Normalize()
        Dim n As New Vector3F(-v3.y, v3.x, 0)
        Dim v0 As New Vector3F(NodeA(nodeIndex), sb.G)
        Dim V1 As New Vector3F(NodeB(nodeIndex), sb.G)
        Dim dot0 As Single = v0.ScalarProduct(n)
        Dim dot1 As Single = V1.ScalarProduct(n)
        If Math.Abs(dot0) < Math.Abs(dot1) Then
            Return Vertex.ElementFace.FaceA
        Else
            Return Vertex.ElementFace.FaceB
        End If
    End Function

    ''' <summary>
    ''' Same test on two arbitrary points: True when point1 is nearer than point2 across the wall.
    ''' </summary>
    Shadows Function FaceClosestToSimpleBody(ByVal point1 As Vector3F, ByVal point2 As Vector3F, ByVal sb As SimpleBody) As Boolean
        Dim v As New Vector3F(Node(0).GetAsVector3F, Node(1).GetAsVector3F)
        v.z = 0
        Dim v2 As New Vector3F(Node(1).GetAsVector3F, Node(2).GetAsVector3F)
        v2.z = 0
        Dim v3 As Vector3F
        If v.Abs > v2.Abs Then
            v3 = v
        Else
            v3 = v2
        End If
        v3.Normalize()
        Dim n As New Vector3F(-v3.y, v3.x, 0)
        Dim v0 As New Vector3F(point1, sb.G)
        Dim V1 As New Vector3F(point2, sb.G)
        Dim dot0 As Single = v0.ScalarProduct(n)
        Dim dot1 As Single = V1.ScalarProduct(n)

        If Math.Abs(dot0) < Math.Abs(dot1) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Vector between node i and the other node with the smallest height difference, that is, the
    ''' most level edge through node i. On equal differences the lower index wins.
    ''' </summary>
    Public Function PlaneFrom(ByVal i As Integer) As Vector3F
        Dim j As Integer
        Dim dzmin As Single = 99999
        Dim mj As Integer = -1
        For j = 0 To 2
            If j <> i Then
                If Math.Abs(Node(j).z - Node(i).z) < dzmin Then
                    dzmin = Math.Abs(Node(j).z - Node(i).z)
                    mj = j
                End If
            End If
        Next
        If mj > -1 Then
            Return New Vector3F(Node(mj).GetAsVector3F, Node(i).GetAsVector3F)
        End If
    End Function

    ''' <summary>
    ''' Uses the most level edge through node 0.
    ''' </summary>
    Public Function IsParallelTo(ByVal v As Vector3F, ByVal tol As Single) As Boolean
        Return PlaneFrom(0).IsParallel(v, tol)
    End Function

    Public Function IsParallelTo(ByVal ed As SimpleBodyEdge, ByVal tol As Single)
        Dim v As New Vector3F(ed.Node0.GetAsVector3F, ed.Node1.GetAsVector3F)
        Return IsParallelTo(v, tol)
    End Function

    ''' <summary>
    ''' Compares that edge's direction with the body's edge starting at edge_i.
    ''' </summary>
    Function HasSameVerseStarting(ByVal ii As Integer, ByVal sb As SimpleBody, ByVal edge_i As Integer, ByVal tol As Single) As Boolean
        If PlaneFrom(ii).HasSameVerse(sb.EdgeFrom(edge_i), tol) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Same comparison with the body's edge ending at edge_i.
    ''' </summary>
    Function HasSameVerseEnding(ByVal ii As Integer, ByVal sb As SimpleBody, ByVal edge_i As Integer, ByVal tol As Single) As Boolean
        If PlaneFrom(ii).HasSameVerse(sb.EdgeTo(edge_i), tol) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Chooses the interface's transversal spring layer that belongs to this element. Returns 0
    ''' when both layers are empty and the only non-empty layer when just one is empty. Otherwise
    ''' returns 0 or 1 depending on whether this element is Element(0) or Element(1), with 0 as the
    ''' fallback.
    ''' </summary>
    Function GetInterfaceLayer(ByVal int As _Interface) As Integer
        If int.SpringsTransversal0.Count = 0 And int.SpringsTransversal1.Count = 0 Then
            Return 0
        ElseIf int.SpringsTransversal0.Count = 0 Then
            Return 1
        ElseIf int.SpringsTransversal1.Count = 0 Then
            Return 0
        Else
            If int.Element(0) Is Me Then
                Return 0
            ElseIf int.Element(1) Is Me Then
                Return 1
            Else
                Return 0
            End If
        End If

    End Function

    ''' <summary>
    ''' Spring collection of the layer chosen by GetInterfaceLayer.
    ''' </summary>
    Function GetInterfaceTransversalSprings(ByVal int As _Interface) As SpringCollection
        If GetInterfaceLayer(int) = 1 Then
            Return int.SpringsTransversal1
        Else
            Return int.SpringsTransversal0
        End If
    End Function

    ''' <summary>
    ''' Mean height of Node(0) and Node(2), the same pair that G averages.
    ''' </summary>
    Public Overrides Function GetLevel() As Single
        Return 0.5 * (Node(0).z + Node(2).z)
    End Function

    Public Overrides Function GetElementClassification() As String
        If Format Is Nothing Then
            Return Language.GetFromDictionary("Vertex", "Vertex_Msg049")
        ElseIf Format.FormatType = formatType.MasonryPanel Then
            Return Language.GetFromDictionary("Vertex", "Vertex_Msg050")
        ElseIf Format.FormatType = formatType.RCWall Then
            Return Language.GetFromDictionary("Vertex", "Vertex_Msg051")
        Else
            Return Language.GetFromDictionary("Vertex", "Vertex_Msg052")
        End If
    End Function

    ''' <summary>
    ''' With vertex colouring on, an element in any even-indexed level (0, 2, 4 and so on) takes the
    ''' alternate colour, and otherwise the vertex colour.
    ''' </summary>
    Public Overrides Function GetDefaultColor() As System.Drawing.Color
        If model.ViewOptions.ColorVertexes Then
            For i As Integer = 0 To model.Levels.Count - 1 Step 2
                If IsInLevel(i) Then
                    Return model.ColorPanelAlt
                End If
            Next
            Return model.ColorVertex
        End If
    End Function

    ''' <summary>
    ''' White when there is no format and the format's colour otherwise; grey whenever vertex
    ''' colouring is off.
    ''' </summary>
    Public Overrides Function GetFormatColor() As System.Drawing.Color
        If model.ViewOptions.ColorVertexes Then
            If Format Is Nothing Then
                Return Color.White
            Else
                Return Me.Format.MyColor
            End If
        Else
            Return Color.Gray
        End If
    End Function

#Region "Estrusione del vertex in corrispondenza di allargamenti e spigoli"
    ''' <summary>
    ''' Triangle area from the three edge lengths, times the mean of Th. The law of cosines gives
    ''' the angle between L(0) and L(1), the triangle is laid out with edge 0 on the x axis, and the
    ''' area comes from the cross product of its diagonals. For L = 1, 1, √2, cos = 0 and the area
    ''' is 0.5; a mean thickness of 0.2 then gives 0.1.
    ''' </summary>
    Function GetVolume() As Single
        Dim n1(4), n2(4) As Single
        Dim cos1 As Single = (L(0) ^ 2 + L(1) ^ 2 - L(2) ^ 2) / (2 * L(0) * L(1))
        Dim sin1 As Single = (1 - cos1 ^ 2) ^ 0.5
        n1(0) = -L(0) / 2
        n2(0) = 0
        n1(1) = L(0) / 2
        n2(1) = 0
        n1(2) = L(0) / 2 - L(1) * cos1
        n2(2) = L(1) * sin1
        n1(3) = n1(0)
        n2(3) = n2(0)
        Dim AreaVertex As Single = 0.5 * ((n1(2) - n1(0)) * (n2(3) - n2(1)) - (n2(2) - n2(0)) * (n1(3) - n1(1)))

        GetVolume = (AreaVertex * (Th(0) + Th(1) + Th(2))) / 3

    End Function

    ''' <summary>
    ''' Volume times the masonry material's w.
    ''' </summary>
    Function GetWeight() As Single
        Return GetVolume() * GetMasonryMaterial.w
    End Function

    Function GetWeight(ByVal z0 As Single, ByVal z1 As Single) As Single
        'Il calcolo del peso del Vertex viene demandato ad una funzione esterna
        GetWeight = 0
    End Function
#End Region

End Class
