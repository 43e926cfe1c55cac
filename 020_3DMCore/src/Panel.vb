Imports BaseLyr
Imports dxi.DXiView
Imports dxi.TextureCollection
Imports dxi.DXView3D
Imports dxi
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3DX
Imports ThemeManagementUI
Imports lang3dm


Public Class Panel
    Inherits FaceElement

    ''' <summary>
    ''' One PointOfElement per geometric corner, in corner order. The node-based constructors only
    ''' size this array. Its entries stay Nothing until PostComputationalNodes runs, or until the
    ''' copy constructor fills it, and GetVertexForSpring returns these entries without a null
    ''' check.
    ''' </summary>
    Private NodeAsPointOfElement() As PointOfElement   'Nodes as points for him

    ''' <summary>
    ''' Shearing law used when the panel has its own reinforcement material. GenerateCAMMaterials
    ''' and GenerateFiberMaterials clear it and may rebuild it from the masonry material's Shearing
    ''' part. The copy constructor shares the source's reference instead of building a new one.
    ''' </summary>
    Public matShearing As SimpleMaterial

    ''' <summary>
    ''' Set True only by GenerateFiberMaterials, and only after it has built the three
    ''' fibre-specific materials; each call of that method starts by resetting it to False.
    ''' </summary>
    Public UseSpecificMaterialsFiber As Boolean   'Presenza di materiali di rinforzo specifici
    ''' <summary>
    ''' Set True only by GenerateCAMMaterials, once it has built the three CAM-specific materials
    ''' from the masonry material; each call resets it to False first.
    ''' </summary>
    Public UseSpecificMaterialsCAM As Boolean   'Presenza di materiali di rinforzo CAM specifici


    ''' <summary>
    ''' The two node-based constructors set both of these to Nothing; no member here assigns them
    ''' anything else.
    ''' </summary>
    Public SpecificMaterialCC As MasonryMaterial
    Public SpecificMaterialCC_Anchor As MasonryMaterial

    ''' <summary>
    ''' Sine and cosine of corner 0 to corner 1, taken as the wall-local X and Y components over the
    ''' 3D length of that edge. Example: corner 0 at local (0,0) and corner 1 at local (300,0) give
    ''' ls=300, CosA=1, SinA=0. InPlaneForcesFromGdl rotates the generalized forces by this angle.
    ''' </summary>
    Public SinA, CosA As Single
    ''' <summary>
    ''' Absolute wall-local X and Y differences between corners 0 and 2, which are opposite corners.
    ''' Example: local (100,0) and (400,280) give B=300 and H=280. GetArea returns B*H, and
    ''' GetXDimension/GetYDimension return B and H.
    ''' </summary>
    Public B, H As Single
    ''' <summary>
    ''' Bounding box of the four corners in wall-local coordinates. CalculateExtensionInWall writes
    ''' it, and NodeAssigned also writes it inline; the copy constructor copies it from the source.
    ''' </summary>
    Public XMin, XMax, YMin, YMax As Single

    ''' <summary>
    ''' Two diagonal springs. Spring i joins vertex i to vertex i+2, so spring 0 spans corners 0–2
    ''' and spring 1 spans corners 1–3. Each is added to the wall's spring collection when created.
    ''' UpdateElement, GetSpring and ComputeTotalParameters all expect both springs to exist.
    ''' </summary>
    Public SpringsDiagonal(1) As Spring

    ''' <summary>
    ''' Cleared by the constructors and by NodeAssigned; this file builds no tree node for it.
    ''' </summary>
    Public TreeNodeSprings As System.Windows.Forms.TreeNode

    ''' <summary>
    ''' Both are written through SetMassProperties and by inSerialize, and saved under BFILE_MASS
    ''' and BFILE_SELFMASS. The copy constructor keeps ExplicitMass but sets SelfMass to zero.
    ''' </summary>
    Public ExplicitMass, SelfMass As Single

    Public erp As ERPanelRegion 'Errore rappresentazione precedente

    '** Interface Stiffness (Start)
    Public InterfaceIndex As Integer   'Index of Panel within Node interface, of the only panel where spring is assigned in case of connectivity (spring on 1 node)
    '** Interface Stiffness (End)

    '*** Flag iperstatici system **'

    Public SpringResponse0 As SpringResponse
    Public SpringResponse1 As SpringResponse

    '*** Parametri iperstatici system **'

    Public TotalSpringParameters As Integer
    ''' <summary>
    ''' ComputeTotalParameters sets both counts from the diagonal springs' parameter counts.
    ''' Serialize writes them unconditionally and inSerialize restores them, so a loaded panel has
    ''' them even before that method runs again.
    ''' </summary>
    Public ExtraSingleSpringParameters As Integer

    Public CurrentPanelHistorySpring As PanelHistory
    Public CurrentPanelHistoryInterfaceSpring As PanelHistory

    Public PanelResponse As PanelResponse

    '*** Plotting Y NO RECT ***'
    Public SnapPoints As Vector3FCollection

    Public MultipleEventsPlasticDiagonal As Boolean
    Public MultipleEventsRuptureDiagonal As Boolean

    Public MultipleEventsRotation As Boolean

    Public MultipleEventsPlasticBending As Boolean


    ''' <summary>
    ''' Values start at 1. MAXNUM repeats the last value (9), which matches the AddGroups(9) call
    ''' made in every constructor; a new group needs both places changed.
    ''' </summary>
    Enum PropertyBoxGroup

        Props = 1
        Nodes = 2
        Materials = 3
        Mass = 4
        Geometry = 5
        MacroMaterial = 6
        Region = 7
        PointLoad = 8
        WindLoad = 9

        MAXNUM = 9
    End Enum

    ''' <summary>
    ''' Items start at 1, so zero is never a valid item.
    ''' </summary>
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

    '================================================================
    '== SERIALIZE STUFFS ============================================
    '(WARNING!!! DIVISIONS UNAVAILABLE)
    '================================================================
    ' file code used by Read & Write
    Private Const BFILE_ID As Byte = 1
    ''' <summary>
    ''' Each code tags one value in the panel's file record. inSerialize dispatches on the code and
    ''' raises error 200 on any code it does not list, so existing values must not be renumbered or
    ''' reused. SWMASS, OVERRIDINGTHICKNESS, MATSHEARING, MATBENDING, MATSLIDING, OVERRIDEMATERIAL,
    ''' FORMATOVERRIDING, DUMMY, DIVCONSTX/Y and COMPUTATIONALNODES are recognised on read, but
    ''' Serialize does not write them.
    ''' </summary>
    Private Const BFILE_MASS As Byte = 3
    Private Const BFILE_SWMASS As Byte = 4
    Private Const BFILE_OVERRIDINGTHICKNESS As Byte = 5
    Private Const BFILE_NODES As Byte = 6
    Private Const BFILE_MATSHEARING As Byte = 7
    Private Const BFILE_MATBENDING As Byte = 8
    Private Const BFILE_MATSLIDING As Byte = 9
    ''' <summary>
    ''' On read, the value after this code is a Boolean and is discarded.
    ''' </summary>
    Private Const BFILE_DUMMY As Byte = 10 ' presente solo per generare le stampe del file dei comandi
    ''' <summary>
    ''' On read, these two codes carry a count followed by that many division records, which
    ''' inSerializeDivisions consumes and discards.
    ''' </summary>
    Private Const BFILE_DIVCONSTX As Byte = 11 ' present only to generate commands reports
    Private Const BFILE_DIVCONSTY As Byte = 12 ' present only to generate commands reports
    Private Const BFILE_SELFMASS As Byte = 13
    Private Const BFILE_FORMAT As Byte = 14
    Private Const BFILE_TRACE As Byte = 15
    Private Const BFILE_REGION As Byte = 16
    Private Const BFILE_COMPUTATIONALNODES As Byte = 17
    ''' <summary>
    ''' NODESA and NODESB carry a count, which must be 4, followed by x, y and z Singles for each
    ''' corner of the panel's two face outlines.
    ''' </summary>
    Private Const BFILE_NODESA As Byte = 18
    Private Const BFILE_NODESB As Byte = 19
    Private Const BFILE_MESHCONDITIONER As Byte = 20
    Private Const BFILE_OVERRIDEMATERIAL As Byte = 21
    Private Const BFILE_FORMATOVERRIDING As Byte = 22
    Private Const BFILE_OVERRIDINGFEATURES_OLD As Byte = 23
    Private Const BFILE_OVERRIDINGFEATURES As Byte = 24
    Private Const BFILE_USERCONTROLNODES As Byte = 25
    Private Const BFILE_FORMATTYPE As Byte = 26
    Private Const BFILE_TOTALSPRINGPARAMETERS As Byte = 27
    Private Const BFILE_EXTRASINGLESPRINGPARAMETERS As Byte = 28
    ''' <summary>
    ''' Stores the IsNoRect flag, so a loaded panel keeps its non-rectangular colouring before
    ''' NoRectPanel is run again.
    ''' </summary>
    Private Const BFILE_IsNoRect As Byte = 29

    '****** End of DATA PER SERIALIZZAZIONE

    '** NO RECT PANEL
    Public IsNoRect As Boolean = False 'BEHINDLAYER PLOTTING TOOLS
    ''' <summary>
    ''' Set only by NoRectPanelDebug and read by GetDefaultColor. It is not saved, unlike IsNoRect.
    ''' </summary>
    Public IsNoRectDebug As Boolean = False 'BEHINDLAYER PLOTTING TOOLS

    '=== Creation ====================================================
    '================================================================
    Public Sub New(ByVal mo As Model, ByVal w As Surface) 'Costruttore che viene usato solo nella copia e incolla

        ' Builds an empty panel with four Nothing corners and no joints, springs or reference
        ' system. NodeAssigned is the member that builds those parts once corners are set, and
        ' inSerialize calls it after reading the node indexes.
        MyBase.New()

        ' The group count must stay equal to PropertyBoxGroup.MAXNUM.
        PropertyBoxPreferences = New PropBoxPreferences
        PropertyBoxPreferences.AddGroups(9)

        ' All per-corner arrays are sized from nNodes=4. Other members loop 0 To 3 directly and so
        ' depend on this size.
        nNodes = 4
        ReDim Me.Node(nNodes - 1)
        ReDim NodeAsPointOfElement(nNodes - 1)
        ReDim UserControlNode(nNodes - 1)
        ' model must be set before the AttachedDrawings and InitPolygons calls below, because
        ' InitPolygons reads model.ViewOptions.
        model = mo
        Me.Wall = w

        SpecificMaterialCC = Nothing
        SpecificMaterialCC_Anchor = Nothing


        ' Corners are left empty here; they are filled later through the node assignment path.
        Me.Node(0) = Nothing
        Me.Node(1) = Nothing
        Me.Node(2) = Nothing
        Me.Node(3) = Nothing

        Selected = False


        TreeNode = Nothing

        ' AttachedDrawings has to exist before InitPolygons, which allocates its faces and lines.
        AttachedDrawings = New ElementAttachedDrawings(model, Me)
        InitPolygons()

        'Massa * associati *
        SelfMass = 0
        ' Masses start at zero until SetMassProperties or inSerialize supplies them.
        ExplicitMass = 0

    End Sub

    'Punto 0 è lo stesso in comune, punto 1 è quello nell'orientamento di ingresso
    Public Sub New(ByVal id1 As Integer, _
                   ByVal node1 As Node, _
                   ByVal node2 As Node, _
                   ByVal node3 As Node, _
                   ByVal node4 As Node, _
                   ByVal Mass_ As Single, _
                   ByVal SWMass_ As Single, _
                   ByVal mo As Model, _
                   ByVal w As Surface)

        ' Reorders the four given corners instead of keeping the caller's order, so corner i here
        ' need not be nodeN. The constructor then builds the joints, geometry, diagonal springs
        ' and reference system that depend on that order. The mass arguments are not stored; both
        ' masses start at zero.
        MyBase.New()
        Dim j As Integer

        PropertyBoxPreferences = New PropBoxPreferences
        PropertyBoxPreferences.AddGroups(9)

        SpecificMaterialCC = Nothing
        SpecificMaterialCC_Anchor = Nothing

        nNodes = 4
        ReDim Me.Node(nNodes - 1)
        ReDim NodeAsPointOfElement(nNodes - 1)
        ReDim UserControlNode(nNodes - 1)
        model = mo
        Id = id1
        Me.Wall = w


        '** Gestione del ribaltamento abbassamento rettangoli
        '- Preleva i nodi estremi
        Dim LeftBasNode, LeftUpNode As Node
        ' The pair from FindMinZNodes becomes corners 0 and 1, and the pair from FindmaxZNodes
        ' becomes corners 2 and 3. Only the order within each pair is decided below.
        UtilModel.FindMinZNodes(node1, node2, node3, node4, LeftBasNode, LeftUpNode)
        Dim RightBasNode, RightUpNode As Node
        UtilModel.FindmaxZNodes(node1, node2, node3, node4, RightBasNode, RightUpNode)
        ' Only the horizontal coordinates are kept; z is set to 0 because the order within a pair
        ' is decided in plan.
        Dim Left1 As New TDBPoint(LeftBasNode.x, LeftBasNode.y, 0, False)
        Dim Left2 As New TDBPoint(LeftUpNode.x, LeftUpNode.y, 0, False)
        Dim Right1 As New TDBPoint(RightBasNode.x, RightBasNode.y, 0, False)
        Dim Right2 As New TDBPoint(RightUpNode.x, RightUpNode.y, 0, False)
        '- Calcola i nodi
        Dim FlipLine1 As Boolean = False
        Dim FlipLine2 As Boolean = False
        ' VU and VV are the global x and y unit vectors, so each projection below simply reads the
        ' point's x or its y.
        Dim VU As New TDBPoint(1, 0, 0, False)
        Dim VV As New TDBPoint(0, 1, 0, False)
        Dim Left1U As Single = Left1.x * VU.x + Left1.y * VU.y
        Dim Left2U As Single = Left2.x * VU.x + Left2.y * VU.y
        Dim Left1V As Single = Left1.x * VV.x + Left1.y * VV.y
        Dim Left2V As Single = Left2.x * VV.x + Left2.y * VV.y
        Dim Right1U As Single = Right1.x * VU.x + Right1.y * VU.y
        Dim Right2U As Single = Right2.x * VU.x + Right2.y * VU.y
        Dim Right1V As Single = Right1.x * VV.x + Right1.y * VV.y
        Dim Right2V As Single = Right2.x * VV.x + Right2.y * VV.y
        '' Line 1
        If Math.Abs(Left1U - Left2U) > Math.Abs(Left1V - Left2V) Then
            ' The axis is chosen from the first pair alone: global x when that pair differs more
            ' in x than in y, otherwise y, including when they tie. The second pair is compared on
            ' the same axis.
            If Left1U > Left2U Then
                FlipLine1 = True
            End If
            ' The second pair is flipped under the opposite condition. As a result, corner 0 gets
            ' the smaller coordinate of its pair and corner 2 gets the larger coordinate of its
            ' pair. When the two pairs are opposite sides, corners 0,1,2,3 therefore run round the
            ' outline, and 0–2 and 1–3 are diagonals. Example: first pair given as (300,0),(0,0)
            ' flips, so corner 0 is at x=0.
            If Right1U < Right2U Then
                FlipLine2 = True
            End If
        Else
            If Left1V > Left2V Then
                FlipLine1 = True
            End If
            If Right1V < Right2V Then
                FlipLine2 = True
            End If
        End If
        '** Assegnazione dei nodi
        If FlipLine1 Then
            ' Swapping only exchanges references within a pair; no node object is changed.
            Me.Node(0) = LeftUpNode
            Me.Node(1) = LeftBasNode
        Else
            Me.Node(0) = LeftBasNode
            Me.Node(1) = LeftUpNode
        End If
        If FlipLine2 Then
            Me.Node(2) = RightUpNode
            Me.Node(3) = RightBasNode
        Else
            Me.Node(2) = RightBasNode
            Me.Node(3) = RightUpNode
        End If

        '***  END- Gestione del ribaltamento abbassamento rettangoli 


        'Creazione Joints
        Joints = New JointCollection
        ' Each joint takes the wall's current joint count as its index and is appended to that
        ' collection immediately, so its index matches its position there. Every run of this loop
        ' appends four more joints to the wall.
        For j = 0 To 3
            Joints.Add(New Joint(Me, j, Me.Wall.Elements.Joints.Count, Me.Node(j)))
            Me.Wall.Elements.Joints.Add(Joints.JointCollection(j))
        Next j

        ' Materials start empty; UpdateElement fills matBending, matShearing and matSliding only
        ' when reinforcement overrides exist.
        Selected = False

        matShearing = Nothing
        matBending = Nothing
        matSliding = Nothing

        'Massa * associati *
        SelfMass = 0
        ExplicitMass = 0

        ' SET dei parametri geometrici
        B = Math.Abs(Me.Node(2).GetLocalX(Me.Wall) - Me.Node(0).GetLocalX(Me.Wall))
        ' B and H come from the opposite corners 0 and 2, so they are the extents in wall-local X
        ' and Y whatever the panel's tilt. They are recomputed the same way in NodeAssigned.
        H = Math.Abs(Me.Node(2).GetLocalY(Me.Wall) - Me.Node(0).GetLocalY(Me.Wall))

        ' ls is the true 3D length of edge 0–1, while lx and ly are its wall-local components. If
        ' corners 0 and 1 coincide, ls is 0 and the Single divisions give NaN rather than an
        ' exception.
        Dim ls As Single = Math.Sqrt((Me.Node(0).x - Me.Node(1).x) ^ 2 + (Me.Node(0).y - Me.Node(1).y) ^ 2 + (Me.Node(0).z - Me.Node(1).z) ^ 2)
        Dim lx As Single = Me.Node(1).GetLocalX(Me.Wall) - Me.Node(0).GetLocalX(Me.Wall)
        Dim ly As Single = Me.Node(1).GetLocalY(Me.Wall) - Me.Node(0).GetLocalY(Me.Wall)
        SinA = ly / ls
        CosA = lx / ls

        ' Needs the final corner order and Wall, both set above.
        CalculateExtensionInWall()

        TreeNode = Nothing

        ' Allocates the four NodeOffset entries that ComputeNodeOffset later fills.
        AllocNodeOffset()

        AttachedDrawings = New ElementAttachedDrawings(model, Me)
        ' Run after geometry is known; the number of faces allocated depends on the view options
        ' in force at this moment.
        InitPolygons()

        TreeNodeSprings = Nothing

        ' ---------------------------------------------------- DIAGONAL SPRING
        Dim SpringName As String = model.InfoProvider.SpringTypeString(Model.SpringType.Diagonal, True)

        ' Each spring is created with the same arguments and then anchored by SetPoint: point 0 at
        ' vertex i and point 1 at vertex i+2. Both springs are then added to the wall's spring
        ' list.
        For i As Integer = 0 To 1
            SpringsDiagonal(i) = New Spring(model, Me, 1, 0, 0)
            SpringsDiagonal(i).SetPoint(0, i)
            SpringsDiagonal(i).SetPoint(1, i + 2)  ' !!!! now, SetPoint method, only allow DIAGONAL spring
            SpringsDiagonal(i).TreeNode = Nothing

            Me.Wall.Elements.Springs.Add(SpringsDiagonal(i))
        Next i

        TreeNodeJoints = Nothing  ' lo fa il padre


        ' Builds MainReferenceSystem from corners 0, 1 and 3, so it must come after the corners
        ' are ordered.
        SetUnlockedReferenceSystem()

    End Sub
    ''' <summary>
    ''' Applies the constructor's ordering rule to ComputationalNode, so that computational corner i
    ''' plays the same role as geometric corner i. ReduceComputationalNode, linearTransform,
    ''' GetLowerNodes and the preStretch methods depend on that pairing. All four ComputationalNode
    ''' entries must already be set.
    ''' </summary>
    Public Sub SortComputationalNodes()

        ' Same two-pair split as the constructor: the FindMinZNodes pair goes to slots 0 and 1,
        ' the FindmaxZNodes pair to slots 2 and 3.
        Dim LeftBasNode, LeftUpNode As Node
        UtilModel.FindMinZNodes(Me.ComputationalNode(0), ComputationalNode(1), ComputationalNode(2), ComputationalNode(3), LeftBasNode, LeftUpNode)
        Dim RightBasNode, RightUpNode As Node
        UtilModel.FindmaxZNodes(Me.ComputationalNode(0), ComputationalNode(1), ComputationalNode(2), ComputationalNode(3), RightBasNode, RightUpNode)
        Dim Left1 As New TDBPoint(LeftBasNode.x, LeftBasNode.y, 0, False)
        Dim Left2 As New TDBPoint(LeftUpNode.x, LeftUpNode.y, 0, False)
        Dim Right1 As New TDBPoint(RightBasNode.x, RightBasNode.y, 0, False)
        Dim Right2 As New TDBPoint(RightUpNode.x, RightUpNode.y, 0, False)
        '- Calcola i nodi
        Dim FlipLine1 As Boolean = False
        Dim FlipLine2 As Boolean = False
        Dim VU As New TDBPoint(1, 0, 0, False)
        Dim VV As New TDBPoint(0, 1, 0, False)
        Dim Left1U As Single = Left1.x * VU.x + Left1.y * VU.y
        Dim Left2U As Single = Left2.x * VU.x + Left2.y * VU.y
        Dim Left1V As Single = Left1.x * VV.x + Left1.y * VV.y
        Dim Left2V As Single = Left2.x * VV.x + Left2.y * VV.y
        Dim Right1U As Single = Right1.x * VU.x + Right1.y * VU.y
        Dim Right2U As Single = Right2.x * VU.x + Right2.y * VU.y
        Dim Right1V As Single = Right1.x * VV.x + Right1.y * VV.y
        Dim Right2V As Single = Right2.x * VV.x + Right2.y * VV.y
        '' Line 1
        If Math.Abs(Left1U - Left2U) > Math.Abs(Left1V - Left2V) Then
            If Left1U > Left2U Then
                FlipLine1 = True
            End If
            If Right1U < Right2U Then
                FlipLine2 = True
            End If
        Else
            If Left1V > Left2V Then
                FlipLine1 = True
            End If
            If Right1V < Right2V Then
                FlipLine2 = True
            End If
        End If
        '** Assegnazione dei nodi
        If FlipLine1 Then
            Me.ComputationalNode(0) = LeftUpNode
            Me.ComputationalNode(1) = LeftBasNode
        Else
            Me.ComputationalNode(0) = LeftBasNode
            Me.ComputationalNode(1) = LeftUpNode
        End If
        If FlipLine2 Then
            Me.ComputationalNode(2) = RightUpNode
            Me.ComputationalNode(3) = RightBasNode
        Else
            Me.ComputationalNode(2) = RightBasNode
            Me.ComputationalNode(3) = RightUpNode
        End If
    End Sub

    ''' <summary>
    ''' Tests the computational corners for a non-rectangular shape. It returns the corner indexes
    ''' involved, each listed once, and sets IsNoRect. Slots 0,1 and slots 2,3 must each share a
    ''' height, and corners 0,3 and corners 1,2 must each share a plan position.
    ''' </summary>
    Public Function NoRectPanel() As List(Of Integer)
        ' Tolerance is in model length units; model.UserInfo.OneOfUs tightens it from 0.5 to 0.1.
        Dim tol As Single = 0.5
        If model.UserInfo.OneOfUs Then tol = 0.1

        Dim l As New List(Of Integer)
        '' Check Z
        IsNoRect = False
        ' Example: slot 0 at z=0 and slot 1 at z=0.8 differ by more than 0.5, so 0 and 1 are
        ' listed. If slot 3 is also 2 units away in x from slot 0, 3 is added, giving {0,1,3}.
        If Math.Abs(ComputationalNode(0).z - ComputationalNode(1).z) > tol Then
            IsNoRect = True
            l.Add(0)
            l.Add(1)
        End If
        ' The height checks add both indexes without testing for duplicates; they cannot overlap
        ' because they cover disjoint pairs.
        If Math.Abs(ComputationalNode(2).z - ComputationalNode(3).z) > tol Then
            IsNoRect = True
            l.Add(2)
            l.Add(3)
        End If
        '' Check different planes
        If Math.Abs(ComputationalNode(0).x - ComputationalNode(3).x) > tol OrElse _
                Math.Abs(ComputationalNode(0).y - ComputationalNode(3).y) > tol Then
            ' The plan checks can meet indexes already listed, so they test Contains before
            ' adding.
            IsNoRect = True
            If Not l.Contains(0) Then l.Add(0)
            If Not l.Contains(3) Then l.Add(3)
        End If
        If Math.Abs(ComputationalNode(1).x - ComputationalNode(2).x) > tol OrElse _
                Math.Abs(ComputationalNode(1).y - ComputationalNode(2).y) > tol Then
            IsNoRect = True
            If Not l.Contains(1) Then l.Add(1)
            If Not l.Contains(2) Then l.Add(2)
        End If

        ' An empty list means every check passed and IsNoRect is False.
        Return l
    End Function
    ''' <summary>
    ''' Same six tests as the function overload, joined with OrElse so evaluation stops at the first
    ''' failure. It sets only IsNoRect and returns no index list.
    ''' </summary>
    Public Sub NoRectPanel(ByVal tol As Single)

        '' Check Z
        IsNoRect = False
        ' Uses the caller's tolerance with no default.
        If Math.Abs(ComputationalNode(0).z - ComputationalNode(1).z) > tol OrElse _
               Math.Abs(ComputationalNode(2).z - ComputationalNode(3).z) > tol OrElse _
                Math.Abs(ComputationalNode(0).x - ComputationalNode(3).x) > tol OrElse _
                Math.Abs(ComputationalNode(0).y - ComputationalNode(3).y) > tol OrElse _
                Math.Abs(ComputationalNode(1).x - ComputationalNode(2).x) > tol OrElse _
                Math.Abs(ComputationalNode(1).y - ComputationalNode(2).y) > tol Then
            IsNoRect = True
        End If

    End Sub
    ''' <summary>
    ''' Identical test that writes IsNoRectDebug instead. GetDefaultColor colours this case with the
    ''' debug error colour.
    ''' </summary>
    Public Sub NoRectPanelDebug(ByVal tol As Single)

        '' Check Z
        IsNoRectDebug = False
        If Math.Abs(ComputationalNode(0).z - ComputationalNode(1).z) > tol OrElse _
               Math.Abs(ComputationalNode(2).z - ComputationalNode(3).z) > tol OrElse _
                Math.Abs(ComputationalNode(0).x - ComputationalNode(3).x) > tol OrElse _
                Math.Abs(ComputationalNode(0).y - ComputationalNode(3).y) > tol OrElse _
                Math.Abs(ComputationalNode(1).x - ComputationalNode(2).x) > tol OrElse _
                Math.Abs(ComputationalNode(1).y - ComputationalNode(2).y) > tol Then

            IsNoRectDebug = True
        End If

    End Sub
    ''' <summary>
    ''' Picks which of the two model error colours GetDefaultColor uses for a non-rectangular panel.
    ''' </summary>
    Public Function GetColorError(ByVal debug As Boolean) As Color
        If debug Then
            Return model.ColorErrorDebug
        Else
            Return model.ColorError
        End If
    End Function

    ''' <summary>
    ''' Builds the per-corner points from the geometric corners, not the computational ones. The
    ''' node-based constructors do not call it, so GetVertexForSpring returns Nothing until this has
    ''' run.
    ''' </summary>
    Public Sub PostComputationalNodes()

        Dim j As Integer

        For j = 0 To 3
            NodeAsPointOfElement(j) = New PointOfElement(Node(j), Me)
        Next j

    End Sub

    ''' <summary>
    ''' Copy used for paste. Corners, wall and materials are shared by reference with Source.
    ''' Joints, diagonal springs and the reference system are new objects registered in the same
    ''' wall. OverridingFeatures is rebuilt through the PanelOverridingFeatures constructor when the
    ''' source has one.
    ''' </summary>
    Public Sub New(ByVal Source As Panel) 'Costruttore che viene usato solo nella copia e incolla
        MyBase.New()
        Dim j As Integer

        PropertyBoxPreferences = New PropBoxPreferences
        PropertyBoxPreferences.AddGroups(9)

        nNodes = 4
        ReDim Me.Node(nNodes - 1)
        ReDim NodeAsPointOfElement(nNodes - 1)
        ReDim UserControlNode(nNodes - 1)

        ' Id is copied unchanged, so the copy starts with the same Id as Source.
        model = Source.model
        Id = Source.Id
        Me.Wall = Source.Wall
        Me.Node(0) = Source.Node(0)
        Me.Node(1) = Source.Node(1)
        Me.Node(2) = Source.Node(2)
        Me.Node(3) = Source.Node(3)

        'Creazione Joints
        Joints = New JointCollection
        ' As in the other constructor, four new joints are appended to the wall's joint list.
        For j = 0 To 3
            Joints.Add(New Joint(Me, j, Me.Wall.Elements.Joints.Count, Me.Node(j)))
            Me.Wall.Elements.Joints.Add(Joints.JointCollection(j))
        Next j

        ' Unlike the other constructors, this one fills the corner points immediately.
        For j = 0 To 3
            NodeAsPointOfElement(j) = New PointOfElement(Node(j), Me)
        Next j

        Selected = False

        'Creazione delle override features
        If Not (Source.OverridingFeatures Is Nothing) Then
            ' Passes the source features to the PanelOverridingFeatures constructor; the source
            ' object is not assigned here.
            OverridingFeatures = New PanelOverridingFeatures(model, Source.OverridingFeatures)
        Else
            OverridingFeatures = Nothing
        End If

        ' Material objects are shared with Source. UpdateElement would replace them with new
        ' SimpleMaterial objects only when overrides exist.
        matShearing = Source.matShearing
        matBending = Source.matBending
        matSliding = Source.matSliding

        'Massa * associati *
        ExplicitMass = Source.ExplicitMass
        ' Assigning Nothing to a Single stores 0, so the copy starts with zero self mass while
        ' ExplicitMass is carried over.
        SelfMass = Nothing

        B = Source.B
        H = Source.H

        ' SinA and CosA are recomputed from the shared corners rather than copied; they come out
        ' equal to Source's because the corners are the same objects.
        Dim ls As Single = Math.Sqrt((Me.Node(0).x - Me.Node(1).x) ^ 2 + (Me.Node(0).y - Me.Node(1).y) ^ 2 + (Me.Node(0).z - Me.Node(1).z) ^ 2)
        Dim lx As Single = Me.Node(1).GetLocalX(Me.Wall) - Me.Node(0).GetLocalX(Me.Wall)
        Dim ly As Single = Me.Node(1).GetLocalY(Me.Wall) - Me.Node(0).GetLocalY(Me.Wall)
        SinA = ly / ls
        CosA = lx / ls

        ' The bounding box is copied; CalculateExtensionInWall is not called here.
        XMin = Source.XMin
        XMax = Source.XMax
        YMin = Source.YMin
        YMax = Source.YMax

        TreeNode = Nothing  'lo fa il padre

        AllocNodeOffset()

        AttachedDrawings = New ElementAttachedDrawings(model, Me)
        InitPolygons()

        TreeNodeSprings = Nothing

        ' ---------------------------------------------------- DIAGONAL SPRING
        Dim SpringName As String = model.InfoProvider.SpringTypeString(Model.SpringType.Diagonal, True)

        For i As Integer = 0 To 1
            SpringsDiagonal(i) = New Spring(model, Me, 1, 0, 0)
            SpringsDiagonal(i).SetPoint(0, i)
            SpringsDiagonal(i).SetPoint(1, i + 2)  ' !!!! now, SetPoint method, only allow DIAGONAL spring
            SpringsDiagonal(i).TreeNode = Nothing

            Me.Wall.Elements.Springs.Add(SpringsDiagonal(i))
        Next i


        '' Reference system
        Dim v1 As New Vector3F(Me.Node(1).GetAsVector3F, Me.Node(0).GetAsVector3F)
        ' Same construction as SetUnlockedReferenceSystem: origin at corner 0, axes from corner
        ' pairs 1–0 and 3–0, parented to the wall's reference system.
        Dim v2 As New Vector3F(Me.Node(3).GetAsVector3F, Me.Node(0).GetAsVector3F)
        MainReferenceSystem = New ReferenceSystem("", model, Model.RSCollectionType.Global, 0, 0, Me.Node(0).GetAsVector3F, v1, v2)
        MainReferenceSystem.MakeParent(Me.Wall.MainReferenceSystem)
    End Sub
    ''' <summary>
    ''' Returns, through the ByRef arguments, which edge is horizontal, B and H as true edge
    ''' lengths, and the diagonal's sine and cosine. The parameters B and H hide the fields of the
    ''' same name, so the fields are not changed. s1 and s2 measure the vertical (z) component of
    ''' edges 0–1 and 1–2.
    ''' </summary>
    Public Sub GetGeometry(ByRef iB As Integer, ByRef iloc As Integer, ByRef B As Single, ByRef H As Single, ByRef SinD As Single, ByRef CosD As Single)
        '' Calcola le direzioni B e H del pannello. Indica quale è parallela
        '' all'asse X del rif. locale del muro
        Dim vector1 As New Vector3F
        Dim versz As Vector3F
        versz = New Vector3F(0, 0, 1)
        ' Only the absolute z component is used, so which way AssignVector points the vector makes
        ' no difference.
        AssignVector(vector1, Me.Node(1), Me.Node(0))
        Dim s1 As Single = Math.Abs(vector1.ScalarProduct(versz))
        AssignVector(vector1, Me.Node(2), Me.Node(1))
        Dim s2 As Single = Math.Abs(vector1.ScalarProduct(versz))

        ' When edge 0–1 is the less vertical one, iB=0 and B is its length. Otherwise iB=1 and the
        ' lengths swap. Equal components fall to the second case.
        If s1 < s2 Then
            'I nodi sono ordinati con il lato verticale che giace sulla direzione di indice 0
            iB = 0
            B = DistanceBetween(Me.Node(0), Me.Node(1))
            H = DistanceBetween(Me.Node(1), Me.Node(2))
        Else
            iB = 1
            B = DistanceBetween(Me.Node(1), Me.Node(2))
            H = DistanceBetween(Me.Node(0), Me.Node(1))
        End If
        ' Example: B=300 and H=400 give a diagonal of 500, so SinD=0.8 and CosD=0.6. CosD comes
        ' from SinD, so it is never negative.
        SinD = H / DistanceBetween(Me.Node(0), Me.Node(2))
        CosD = Math.Sqrt(1 - SinD ^ 2)


        '' Verifica se le direzioni locali NS e WE sono allineate con B o H
        Dim DirNS, DirWE As Vector3F
        ' The panel's local X and Y axes in global terms, tested below against the edge starting
        ' at corner iB.
        DirNS = Me.GetReferenceSystem.ConvertDispToGlobal(Me.GetReferenceSystem.DirX)
        DirWE = Me.GetReferenceSystem.ConvertDispToGlobal(Me.GetReferenceSystem.DirY)

        ' The tolerance starts at 0.1 and rises by 0.1 on every pass that matches neither axis.
        Dim Tol As Single = 0.1
        Dim dtol As Single = 0.1


        ' iloc=0 means local X lies along the B edge, and 1 means local Y does; X is tested first
        ' at each tolerance. The loop has no exit other than a match.
        Do
            If DirNS.IsParallel(New Vector3F(Me.Node(iB + 1).GetAsVector3F, Me.Node(iB).GetAsVector3F()), Tol) Then
                iloc = 0
                Exit Do
            End If
            If DirWE.IsParallel(New Vector3F(Me.Node(iB + 1).GetAsVector3F, Me.Node(iB).GetAsVector3F()), Tol) Then
                iloc = 1
                Exit Do
            End If
            ' Widening step; the loop relies on IsParallel eventually accepting one axis at some
            ' tolerance.
            Tol += dtol
        Loop


    End Sub
    ''' <summary>
    ''' Same B and H choice as GetGeometry, without the orientation search. The parameters again
    ''' hide the fields, which stay unchanged. UpdatePolygons uses this to get the face width and
    ''' depth.
    ''' </summary>
    Public Sub GetDimensions(ByRef B As Single, ByRef H As Single)
        '' Calcola le direzioni B e H del pannello. Indica quale è parallela
        '' all'asse X del rif. locale del muro

        Dim vector1 As New Vector3F
        Dim versz As Vector3F
        versz = New Vector3F(0, 0, 1)
        AssignVector(vector1, Me.Node(1), Me.Node(0))
        Dim s1 As Single = Math.Abs(vector1.ScalarProduct(versz))
        AssignVector(vector1, Me.Node(2), Me.Node(1))
        Dim s2 As Single = Math.Abs(vector1.ScalarProduct(versz))

        ' Edge 0–1 is taken as the base when it is less vertical than edge 1–2.
        If s1 < s2 Then
            B = DistanceBetween(Me.Node(0), Me.Node(1))
            H = DistanceBetween(Me.Node(1), Me.Node(2))
        Else
            B = DistanceBetween(Me.Node(1), Me.Node(2))
            H = DistanceBetween(Me.Node(0), Me.Node(1))
        End If

    End Sub

    ''' <summary>
    ''' Sets both masses in one call; these are the values Serialize writes.
    ''' </summary>
    Public Sub SetMassProperties(ByVal SelfMass_ As Single, ByVal ExplicitMass_ As Single)

        SelfMass = SelfMass_
        ExplicitMass = ExplicitMass_

    End Sub

    ''' <summary>
    ''' Replaces MainReferenceSystem with a new object every call: origin at corner 0, axes built
    ''' from corner pairs 1–0 and 3–0, and parent set to the wall's reference system. NodeAssigned
    ''' instead reuses an existing object.
    ''' </summary>
    Public Overrides Sub SetUnlockedReferenceSystem()
        Dim v1 As New Vector3F(Me.Node(1).GetAsVector3F, Me.Node(0).GetAsVector3F)
        Dim v2 As New Vector3F(Me.Node(3).GetAsVector3F, Me.Node(0).GetAsVector3F)

        ' The empty name and the Global collection type are passed unchanged to every reference
        ' system made in this file.
        MainReferenceSystem = New ReferenceSystem("", model, Model.RSCollectionType.Global, 0, 0, Me.Node(0).GetAsVector3F, v1, v2)
        MainReferenceSystem.MakeParent(Me.Wall.MainReferenceSystem)
    End Sub


    ''' <summary>
    ''' Writes XMin to YMax from the four corners' wall-local coordinates, so Wall and all four
    ''' corners must be set.
    ''' </summary>
    Public Sub CalculateExtensionInWall()
        Dim n0, n1, n2, n3 As Node

        n0 = Node(0)
        n1 = Node(1)
        n2 = Node(2)
        n3 = Node(3)
        ' Min and Max over all four corners, so the result does not depend on corner order.
        XMin = Min(n0.GetLocalX(Wall), n1.GetLocalX(Wall), n2.GetLocalX(Wall), n3.GetLocalX(Wall))
        XMax = Max(n0.GetLocalX(Wall), n1.GetLocalX(Wall), n2.GetLocalX(Wall), n3.GetLocalX(Wall))
        YMin = Min(n0.GetLocalY(Wall), n1.GetLocalY(Wall), n2.GetLocalY(Wall), n3.GetLocalY(Wall))
        YMax = Max(n0.GetLocalY(Wall), n1.GetLocalY(Wall), n2.GetLocalY(Wall), n3.GetLocalY(Wall))
    End Sub

    ''' <summary>
    ''' Rebuilds everything that depends on the corners: joints, B, H, SinA, CosA, bounding box,
    ''' node offsets and diagonal springs. It also rebuilds the reference system when asked.
    ''' inSerialize calls it with False after reading corners. Each call appends four joints and two
    ''' springs to the wall's collections.
    ''' </summary>
    Public Overrides Sub NodeAssigned(ByVal NeedToUpdateReferenceSystem As Boolean)
        Dim j As Integer

        'Creazione Joints
        Joints = New JointCollection
        ' New joints are appended to the wall's list; the previous JointCollection is simply
        ' replaced.
        For j = 0 To 3
            Joints.Add(New Joint(Me, j, Me.Wall.Elements.Joints.Count, Me.Node(j)))
            Me.Wall.Elements.Joints.Add(Joints.JointCollection(j))
        Next j

        ' Same opposite-corner extents as in the constructor.
        B = Math.Abs(Me.Node(2).GetLocalX(Me.Wall) - Me.Node(0).GetLocalX(Me.Wall))
        H = Math.Abs(Me.Node(2).GetLocalY(Me.Wall) - Me.Node(0).GetLocalY(Me.Wall))

        ' Same edge 0–1 direction cosines as in the constructor; coincident corners 0 and 1 give
        ' NaN.
        Dim ls As Single = Math.Sqrt((Me.Node(0).x - Me.Node(1).x) ^ 2 + (Me.Node(0).y - Me.Node(1).y) ^ 2 + (Me.Node(0).z - Me.Node(1).z) ^ 2)
        Dim lx As Single = Me.Node(1).GetLocalX(Me.Wall) - Me.Node(0).GetLocalX(Me.Wall)
        Dim ly As Single = Me.Node(1).GetLocalY(Me.Wall) - Me.Node(0).GetLocalY(Me.Wall)
        SinA = ly / ls
        CosA = lx / ls

        ' The bounding box is written here and again by CalculateExtensionInWall at the end, with
        ' the same result.
        XMin = Min(Me.Node(0).GetLocalX(Me.Wall), Me.Node(1).GetLocalX(Me.Wall), Me.Node(2).GetLocalX(Me.Wall), Me.Node(3).GetLocalX(Me.Wall))
        XMax = Max(Me.Node(0).GetLocalX(Me.Wall), Me.Node(1).GetLocalX(Me.Wall), Me.Node(2).GetLocalX(Me.Wall), Me.Node(3).GetLocalX(Me.Wall))
        YMin = Min(Me.Node(0).GetLocalY(Me.Wall), Me.Node(1).GetLocalY(Me.Wall), Me.Node(2).GetLocalY(Me.Wall), Me.Node(3).GetLocalY(Me.Wall))
        YMax = Max(Me.Node(0).GetLocalY(Me.Wall), Me.Node(1).GetLocalY(Me.Wall), Me.Node(2).GetLocalY(Me.Wall), Me.Node(3).GetLocalY(Me.Wall))

        ' NodeOffset must be allocated before ComputeNodeOffset writes into it.
        AllocNodeOffset()

        TreeNodeSprings = Nothing

        ' ---------------------------------------------------- DIAGONAL SPRING
        Dim SpringName As String = model.InfoProvider.SpringTypeString(Model.SpringType.Diagonal, True)

        ' The springs are rebuilt as in the constructors; this call passes the loop index as the
        ' fourth Spring argument.
        For i As Integer = 0 To 1
            SpringsDiagonal(i) = New Spring(model, Me, 1, i, 0)
            SpringsDiagonal(i).SetPoint(0, i)
            SpringsDiagonal(i).SetPoint(1, i + 2)  ' !!!! now, SetPoint method, only allow DIAGONAL spring
            SpringsDiagonal(i).TreeNode = Nothing

            Me.Wall.Elements.Springs.Add(SpringsDiagonal(i))
        Next i

        ' inSerialize passes False, so a loaded panel's MainReferenceSystem is not rebuilt here.
        If NeedToUpdateReferenceSystem Then

            '' Reference system
            Dim v1 As New Vector3F(Me.Node(1).GetAsVector3F, Me.Node(0).GetAsVector3F)
            Dim v2 As New Vector3F(Me.Node(3).GetAsVector3F, Me.Node(0).GetAsVector3F)

            ' A new system is built only when none exists; otherwise the existing object is reset
            ' in place with Sett.
            If MainReferenceSystem Is Nothing Then
                MainReferenceSystem = New ReferenceSystem("", model, Model.RSCollectionType.Global, 0, 0, Me.Node(0).GetAsVector3F, v1, v2)
            Else
                ' The parent link is cleared before Sett and restored by MakeParent just after, so
                ' the new origin and axes are assigned while no parent is attached.
                MainReferenceSystem.Parent = Nothing
                MainReferenceSystem.Sett(Me.Node(0).GetAsVector3F, v1, v2)
            End If
            MainReferenceSystem.MakeParent(Me.Wall.MainReferenceSystem)
        End If


        ' ----------------------------------------------------

        CalculateExtensionInWall()

    End Sub
    ''' <summary>
    ''' Fixed panel type code.
    ''' </summary>
    Public Overrides ReadOnly Property Type() As Integer
        Get
            Return ElementType.Panel
        End Get
    End Property
    ''' <summary>
    ''' Refills the property box from scratch in a fixed order of groups: identity, corners,
    ''' geometry, materials, reinforcement, out-of-plane items, direction, applied forces and
    ''' displacements, then distributed loads. It clears the box first and calls EditingCompleted
    ''' last.
    ''' </summary>
    Public Overrides Sub ShowProps(ByVal lst As Res3dm.GBox)

        Dim i As Integer


        ' Tagging the box with this panel lets the box be traced back to the element it shows.
        lst.Tag = Me
        'Richiama la procedura che svuota il pannello delle proprietà
        lst.Clear()

        ' The title adds the format name in brackets only when a format is assigned.
        Dim tit = Language.GetFromDictionary("Panel", "Panel_Msg001") + Str(Id)
        If Not Format Is Nothing Then tit &= " (" & Format.Name & ")"
        ' The panel's Id is listed first and the owning wall's Id second.
        lst.AddGroup(Language.GetFromDictionary("Panel", "Panel_Msg002"), tit)
        lst.AddItem("ID", Str(Id))
        lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg003"), Str(Wall.Id))
        If Not Trace Is Nothing AndAlso Trace.OutOfPlaneRestraint Then
            lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg004"), "", True)
        Else
            lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg005"), "", True)
        End If

        If Format Is Nothing Then
            lst.AddItem(Language.GetFromDictionary("BaseMain", "BaseMain_Formato"), Language.GetFromDictionary("Panel", "Panel_Msg006"))
        Else
            Select Case Format.FormatType
                Case formatType.MasonryPanel
                    lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg007"), Language.GetFromDictionary("Panel", "Panel_Msg008"))
                Case formatType.RCWall
                    lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg009"), Language.GetFromDictionary("Panel", "Panel_Msg010"))
                Case Else
                    lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg011"), Language.GetFromDictionary("Panel", "Panel_Msg012"))
            End Select

            lst.AddItem(Language.GetFromDictionary("BaseMain", "BaseMain_Formato"), Format.Name)

        End If
        ' Shows the same text that GetSearchKeys builds.
        lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg013"), GetSearchKeys())


        ' The group header lists the four geometric corner Ids in corner order.
        lst.AddGroup(Language.GetFromDictionary("Panel", "Panel_Msg014"), Trim(Str(Node(0).Id)) + " - " + _
                      Trim(Str(Node(1).Id)) + " - " + Trim(Str(Node(2).Id)) + " - " + Trim(Str(Node(3).Id)))
        lst.AddItem(Node(0).ElementName(False), Node(0).GetAsVector3F.GetString)
        ' A computational corner line is shown only when that slot exists, so panels without
        ' computational nodes show geometric corners only.
        If Not ComputationalNode Is Nothing AndAlso Not ComputationalNode(0) Is Nothing Then lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg015") + Trim(Str(ComputationalNode(0).Id)), ComputationalNode(0).GetAsVector3F.GetString, True)
        lst.AddItem(Node(1).ElementName(False), Node(1).GetAsVector3F.GetString)
        If Not ComputationalNode Is Nothing AndAlso Not ComputationalNode(1) Is Nothing Then lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg016") + Trim(Str(ComputationalNode(1).Id)), ComputationalNode(1).GetAsVector3F.GetString, True)
        lst.AddItem(Node(2).ElementName(False), Node(2).GetAsVector3F.GetString)
        If Not ComputationalNode Is Nothing AndAlso Not ComputationalNode(2) Is Nothing Then lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg017") + Trim(Str(ComputationalNode(2).Id)), ComputationalNode(2).GetAsVector3F.GetString, True)
        lst.AddItem(Node(3).ElementName(False), Node(3).GetAsVector3F.GetString)
        If Not ComputationalNode Is Nothing AndAlso Not ComputationalNode(3) Is Nothing Then lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg018") + Trim(Str(ComputationalNode(3).Id)), ComputationalNode(3).GetAsVector3F.GetString, True)


        Dim ov As Single

        '' Geometria
        ov = GetThickness()
        ' The header reads B x H x thickness, using the stored B and H rather than true edge
        ' lengths.
        lst.AddGroup(Language.GetFromDictionary("Panel", "Panel_Msg019"), FormatStd(B) + "x" + FormatStd(H) + "x" + FormatStd(ov))
        lst.AddItem("Base", FormatStd(B))
        lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg020"), FormatStd(H))
        lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg021"), FormatStd(ov))

        '' Materiali
        Dim mp As MasonryMaterial
        Dim mc As ConcreteMaterial
        ' Both lookups are made; when both return a material, the concrete name wins because it is
        ' assigned last.
        mp = GetMasonryMaterial()
        mc = GetConcreteMaterial()
        Dim mstr As String = Language.GetFromDictionary("Panel", "Panel_Msg022")
        ' mstr starts as a dictionary placeholder and keeps it when neither material is found.
        If Not mp Is Nothing Then mstr = mp.Name
        If Not mc Is Nothing Then mstr = mc.Name
        lst.AddGroup(Language.GetFromDictionary("Panel", "Panel_Msg023"), mstr)
        ' With no format, no material items are added, only the group header.
        If Not Format Is Nothing Then
            ' With no overriding features, the material line depends on the format type.
            If OverridingFeatures Is Nothing Then
                Select Case Format.FormatType
                    Case formatType.MasonryPanel
                        lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg024"), mstr)
                        lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg025"), "", True)
                    Case formatType.RCWall
                        lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg026"), mstr)
                        ' The casts to RCWallTemplate and MasonryWallTemplate assume the runtime
                        ' template matches FormatType; a mismatch raises InvalidCastException.
                        lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg027"), CType(Format, RCWallTemplate).ReinforcementMaterial.Name)
                        lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg028"), "", True)
                    Case Else
                        lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg029"), CType(Format, MasonryWallTemplate).MasonryMaterial.Name)
                        lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg030"), "", True)
                End Select
            Else
                ' With overriding features, an overridden material is shown in place of the
                ' format's material.
                If OverridingFeatures.OverrideMaterial Then
                    lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg031"), OverridingFeatures.Material.Name)
                    lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg032"), "", True)
                Else
                    ' Here the branch is chosen by runtime type rather than FormatType, so a
                    ' template of neither type adds only the trailing line.
                    If TypeOf (Format) Is MasonryWallTemplate Then
                        lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg033"), CType(Format, MasonryWallTemplate).MasonryMaterial.Name)
                    ElseIf TypeOf (Format) Is RCWallTemplate Then
                        lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg034"), CType(Format, RCWallTemplate).ConcreteMaterial.Name)
                        lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg035"), CType(Format, RCWallTemplate).ReinforcementMaterial.Name)
                    End If
                    lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg036"), "", True)
                End If
            End If
        End If
        ' Reinforcement lines are independent of the material branch above; CAM and fibres can
        ' both appear.
        If Not OverridingFeatures Is Nothing Then
            If OverridingFeatures.OverrideCAM Then
                lst.AddItem("CAM", OverridingFeatures.CAM.Name)
            End If
            If OverridingFeatures.OverrideFibers Then
                ' Reinforcement types not listed add no line.
                Select Case OverridingFeatures.Fibers.ReinforceType
                    Case FibersTemplate.ReinforceTypeEnum.Drape
                        lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Tessuto"), OverridingFeatures.Fibers.Name)
                    Case FibersTemplate.ReinforceTypeEnum.Strip
                        lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Nastri"), OverridingFeatures.Fibers.Name)
                    Case FibersTemplate.ReinforceTypeEnum.DalterenIntonacoArmato
                        lst.AddItem("Fibre Net", OverridingFeatures.Fibers.Name)
                    Case FibersTemplate.ReinforceTypeEnum.MuraturaArmata
                        lst.AddItem(Language.GetFromDictionary("Panel", "Panel_MuraturaArmata"), OverridingFeatures.Fibers.Name)
                    Case FibersTemplate.ReinforceTypeEnum.Armox
                        lst.AddItem("Armox", OverridingFeatures.Fibers.Name)
                End Select

            End If
        End If

        '' OOP elements

        If Not Trace Is Nothing Then
            ' One item per out-of-plane entry in the trace, with a placeholder when the entry has
            ' no body attached.
            lst.AddGroup(Language.GetFromDictionary("Panel", "Panel_Msg042"), "")

            For Each oope As TDBFloorOutOfPlaneItem In Trace.FloorAmmors
                If oope.SimpleBody Is Nothing Then
                    lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg043"), Language.GetFromDictionary("Panel", "Panel_Msg044"))
                Else
                    lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg045"), oope.SimpleBody.ElementName(False))
                End If
            Next
        End If
        ' Direction properties are added by the base class between the out-of-plane group and the
        ' loads.
        AddDirectionProps(lst, False)

        ' Counts the forces and displacements actually shown, so that a single placeholder line
        ' can be added when there are none.
        Dim contLines As Integer = 0

        lst.AddGroup(Language.GetFromDictionary("Panel", "Panel_Msg046"), "")

        '' Forze
        For i = 0 To 3
            ' Tracks whether the corner header line has already been added for this corner, so a
            ' corner with both a force and a displacement gets one header.
            Dim addedGroup As Boolean = False
            ' A force is shown only when it has a format and a positive coefficient; the length
            ' check guards arrays shorter than four.
            If Not AppliedForces Is Nothing AndAlso i < AppliedForces.GetLength(0) AndAlso Not AppliedForces(i) Is Nothing Then
                If Not AppliedForces(i).Format Is Nothing Then
                    If AppliedForces(i).FormatCoefficient > 0 Then
                        lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg047"), Trim(Str(Node(i).Id)))
                        addedGroup = True
                        lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg048"), AppliedForces(i).Format.Name, True)
                        lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg049"), CStr(AppliedForces(i).FormatCoefficient), True)

                        lst.AddItem("X", FormatStd(AppliedForces(i).XValue), True)
                        lst.AddItem("Y", FormatStd(AppliedForces(i).YValue), True)
                        lst.AddItem("Z", FormatStd(AppliedForces(i).ZValue), True)
                        contLines = contLines + 1
                    End If
                End If
            End If
            ' A displacement is shown whenever it has a load condition, and its values are
            ' labelled in cm.
            If Not AppliedDisps Is Nothing AndAlso i < AppliedDisps.GetLength(0) AndAlso Not AppliedDisps(i) Is Nothing Then
                If Not AppliedDisps(i).LoadCondition Is Nothing Then
                    If Not addedGroup Then lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg047"), Trim(Str(Node(i).Id)))
                    lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg048"), AppliedDisps(i).LoadCondition.ToString, True)
                    lst.AddItem("X", FormatStd(AppliedDisps(i).XValue) + " cm", True)
                    lst.AddItem("Y", FormatStd(AppliedDisps(i).YValue) + " cm", True)
                    lst.AddItem("Z", FormatStd(AppliedDisps(i).ZValue) + " cm", True)
                    contLines = contLines + 1
                End If
            End If
        Next i
        ' No force or displacement on any corner gives one placeholder item.
        If contLines = 0 Then
            lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg050"), "-")
        End If

        ' mstr is reused to summarise distributed loads: the terrain thrust format name, then a
        ' wind phrase appended or used alone.
        mstr = ""
        If Not TerrainThrustLoadSource Is Nothing Then
            If Not TerrainThrustLoadSource.Format Is Nothing Then
                mstr = TerrainThrustLoadSource.Format.Name
            End If
        End If
        ' The wind phrase needs both wind exposure on the trace and wind enabled in the model;
        ' Trace is known to be set once the AndAlso passes.
        If Not Trace Is Nothing AndAlso CBool(Trace.WindExposition) And model.WindSettings.Enabled Then
            If mstr = "" Then
                mstr = Language.GetFromDictionary("Panel", "Panel_Msg051")
            Else
                mstr = mstr + Language.GetFromDictionary("Panel", "Panel_Msg052")
            End If
        End If
        If mstr = "" Then mstr = Language.GetFromDictionary("Panel", "Panel_Msg053")
        lst.AddGroup(Language.GetFromDictionary("Panel", "Panel_Msg054"), mstr)
        If Not Trace Is Nothing AndAlso CInt(Trace.WindExposition) <> 0 Then

            If model.WindSettings.Enabled Then
                lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg055"), Language.GetFromDictionary("Panel", "Panel_Msg056"))
            Else
                lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg057"), Language.GetFromDictionary("Panel", "Panel_Msg058"))
            End If


            If CInt(Trace.WindExposition) <> 0 Then
                lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg059"), Language.GetFromDictionary("Panel", "Panel_Msg060"))
            End If

        End If
        ' This reads TerrainThrustLoadSource.Format.Name directly, so a thrust source without a
        ' format would fail here.
        If Not TerrainThrustLoadSource Is Nothing Then
            lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg061"), TerrainThrustLoadSource.Format.Name)
            If TerrainThrustLoadSource.Stabilizer Then
                lst.AddItem("Verso", Language.GetFromDictionary("Panel", "Panel_Msg062"), True)
            Else
                lst.AddItem("Verso", Language.GetFromDictionary("Panel", "Panel_Msg063"), True)
            End If
        End If
        ' Each lateral load adds a name line and four indented lines: its two heights and two
        ' multipliers.
        If Not LateralLoadSources Is Nothing Then
            If LateralLoadSources.Count > 0 Then
                For Each curll As TDBLateralLoad In LateralLoadSources
                    lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg064"), curll.Load.Name)
                    lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg065"), FormatStd(curll.Z1), True)
                    lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg066"), FormatStd(curll.Mult1), True)
                    lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg067"), FormatStd(curll.Z2), True)
                    lst.AddItem(Language.GetFromDictionary("Panel", "Panel_Msg068"), FormatStd(curll.Mult2), True)
                Next
            End If
        End If


        '' Facoltativo
        lst.EditingCompleted()
    End Sub

    ''' <summary>
    ''' Returns this panel's response object for the current analysis. The object is found by
    ''' Wall.ModelIndex and by WallIndex within that wall. Any missing link in the chain, or an
    ''' unloaded analysis, gives Nothing.
    ''' </summary>
    Public Function GetResponse() As PanelResponse
        If model.CurrentAn Is Nothing Then Return Nothing
        If model.CurrentAn.AnType = BaseMain.AnalysisType.eNull Then Return Nothing
        ' The Gdl analysis takes its response from GdlResponse with no null checks along the way.
        If model.CurrentAn.AnType = BaseMain.AnalysisType.eGdlAnalysis Then Return model.GdlResponse.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex)

        If model.CurrentAn.An Is Nothing Then Return Nothing
        If model.Response Is Nothing Then Return Nothing
        If model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then Return Nothing
        If model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex) Is Nothing Then Return Nothing
        ' Only the loaded and makingOutput states return a response. Any other state reaches the
        ' end of the function, which returns Nothing by default.
        Select Case model.CurrentAn.An.CurrentState
            Case BaseMain.AnalysisState.unloaded
                Return Nothing
            Case BaseMain.AnalysisState.makingOutput, BaseMain.AnalysisState.loaded
                Return model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex)
        End Select
    End Function
    ''' <summary>
    ''' Packs the three global displacement components of corner i; a negative i gives the
    ''' four-corner average of each.
    ''' </summary>
    Public Function CurrentDeformation(ByVal i As Integer) As Vector3F
        Return New Vector3F(CurrentXDeformation(i), _
                            CurrentYDeformation(i), _
                            CurrentZDeformation(i))
    End Function
    Public Function CurrentLocalDeformation(ByVal i As Integer) As Vector3F
        Return New Vector3F(CurrentXLocalDeformation(i), _
                            CurrentYLocalDeformation(i), _
                            CurrentZLocalDeformation(i))
    End Function
    ''' <summary>
    ''' Global X displacement of corner i from the current analysis. Any missing piece of the
    ''' response returns 0, as does an analysis state other than loaded or makingOutput, because the
    ''' function then ends without a value.
    ''' </summary>
    Public Function CurrentXDeformation(ByVal i As Integer) As Single
        If model.CurrentAn Is Nothing Then Return 0
        ' A negative index averages the four corners. Example: 1, 2, 3 and 4 give 0.25×10 = 2.5.
        If i < 0 Then
            Return 0.25 * (CurrentXDeformation(0) + CurrentXDeformation(1) + CurrentXDeformation(2) + CurrentXDeformation(3))
        End If
        If model.CurrentAn.AnType = BaseMain.AnalysisType.eNull Then Return 0
        ' As in GetResponse, the Gdl path skips the null checks that the standard path makes.
        If model.CurrentAn.AnType = BaseMain.AnalysisType.eGdlAnalysis Then Return model.GdlResponse.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).GetUX(i).Data(0)
        If model.CurrentAn.An Is Nothing Then Return 0
        If model.Response Is Nothing Then Return 0
        If model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then Return 0
        If model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex) Is Nothing Then Return 0
        If model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).GetUX(i) Is Nothing Then Return 0
        ' The Y and Z getters below follow exactly these steps, using GetUY and GetUZ.
        Select Case model.CurrentAn.An.CurrentState
            Case BaseMain.AnalysisState.unloaded
                Return 0
            Case BaseMain.AnalysisState.makingOutput, BaseMain.AnalysisState.loaded
                Return model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).GetUX(i).Data(0)
        End Select
    End Function
    Public Function CurrentYDeformation(ByVal i As Integer) As Single
        If model.CurrentAn Is Nothing Then Return 0
        If i < 0 Then
            Return 0.25 * (CurrentYDeformation(0) + CurrentYDeformation(1) + CurrentYDeformation(2) + CurrentYDeformation(3))
        End If
        If model.CurrentAn.AnType = BaseMain.AnalysisType.eNull Then Return 0
        If model.CurrentAn.AnType = BaseMain.AnalysisType.eGdlAnalysis Then Return model.GdlResponse.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).GetUY(i).Data(0)
        If model.CurrentAn.An Is Nothing Then Return 0
        If model.Response Is Nothing Then Return 0
        If model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then Return 0
        If model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex) Is Nothing Then Return 0
        If model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).GetUY(i) Is Nothing Then Return 0
        Select Case model.CurrentAn.An.CurrentState
            Case BaseMain.AnalysisState.unloaded
                Return 0
            Case BaseMain.AnalysisState.makingOutput, BaseMain.AnalysisState.loaded
                Return model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).GetUY(i).Data(0)
        End Select
    End Function
    Public Function CurrentZDeformation(ByVal i As Integer) As Single
        If model.CurrentAn Is Nothing Then Return 0
        If i < 0 Then
            Return 0.25 * (CurrentZDeformation(0) + CurrentZDeformation(1) + CurrentZDeformation(2) + CurrentZDeformation(3))
        End If
        If model.CurrentAn.AnType = BaseMain.AnalysisType.eNull Then Return 0
        If model.CurrentAn.AnType = BaseMain.AnalysisType.eGdlAnalysis Then Return model.GdlResponse.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).GetUZ(i).Data(0)
        If model.CurrentAn.An Is Nothing Then Return 0
        If model.Response Is Nothing Then Return 0
        If model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then Return 0
        If model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex) Is Nothing Then Return 0
        If model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).GetUZ(i) Is Nothing Then Return 0
        Select Case model.CurrentAn.An.CurrentState
            Case BaseMain.AnalysisState.unloaded
                Return 0
            Case BaseMain.AnalysisState.makingOutput
                Return model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).GetUZ(i).Data(0)
            Case BaseMain.AnalysisState.loaded
                Return model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).GetUZ(i).Data(0)
        End Select
    End Function

    ''' <summary>
    ''' Local-axis counterparts of the global getters, reading GetUXloc, GetUYloc and GetUZloc. They
    ''' assume model.CurrentAn is set, because they test its type without first checking it for
    ''' Nothing.
    ''' </summary>
    Public Function CurrentXLocalDeformation(ByVal i As Integer) As Single
        If i < 0 Then
            Return 0.25 * (CurrentXLocalDeformation(0) + CurrentXLocalDeformation(1) + CurrentXLocalDeformation(2) + CurrentXLocalDeformation(3))
        End If
        If model.CurrentAn.AnType = BaseMain.AnalysisType.eNull Then Return 0
        If model.CurrentAn.AnType = BaseMain.AnalysisType.eGdlAnalysis Then Return model.GdlResponse.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).GetUXloc(i).Data(0)
        If model.CurrentAn.An Is Nothing Then Return 0
        If model.Response Is Nothing Then Return 0
        If model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then Return 0
        If model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex) Is Nothing Then Return 0
        If model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).GetUXloc(i) Is Nothing Then Return 0
        Select Case model.CurrentAn.An.CurrentState
            Case BaseMain.AnalysisState.unloaded
                Return 0
            Case BaseMain.AnalysisState.makingOutput, BaseMain.AnalysisState.loaded
                Return model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).GetUXloc(i).Data(0)
        End Select
    End Function
    Public Function CurrentYLocalDeformation(ByVal i As Integer) As Single
        If i < 0 Then
            Return 0.25 * (CurrentYLocalDeformation(0) + CurrentYLocalDeformation(1) + CurrentYLocalDeformation(2) + CurrentYLocalDeformation(3))
        End If
        If model.CurrentAn.AnType = BaseMain.AnalysisType.eNull Then Return 0
        If model.CurrentAn.AnType = BaseMain.AnalysisType.eGdlAnalysis Then Return model.GdlResponse.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).GetUYloc(i).Data(0)
        If model.CurrentAn.An Is Nothing Then Return 0
        If model.Response Is Nothing Then Return 0
        If model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then Return 0
        If model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex) Is Nothing Then Return 0
        If model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).GetUYloc(i) Is Nothing Then Return 0
        Select Case model.CurrentAn.An.CurrentState
            Case BaseMain.AnalysisState.unloaded
                Return 0
            Case BaseMain.AnalysisState.makingOutput, BaseMain.AnalysisState.loaded
                Return model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).GetUYloc(i).Data(0)
        End Select
    End Function
    Public Function CurrentZLocalDeformation(ByVal i As Integer) As Single
        If i < 0 Then
            Return 0.25 * (CurrentZLocalDeformation(0) + CurrentZLocalDeformation(1) + CurrentZLocalDeformation(2) + CurrentZLocalDeformation(3))
        End If
        If model.CurrentAn.AnType = BaseMain.AnalysisType.eNull Then Return 0
        If model.CurrentAn.AnType = BaseMain.AnalysisType.eGdlAnalysis Then Return model.GdlResponse.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).GetUZloc(i).Data(0)
        If model.CurrentAn.An Is Nothing Then Return 0
        If model.Response Is Nothing Then Return 0
        If model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then Return 0
        If model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex) Is Nothing Then Return 0
        If model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).GetUZloc(i) Is Nothing Then Return 0
        Select Case model.CurrentAn.An.CurrentState
            Case BaseMain.AnalysisState.unloaded
                Return 0
            Case BaseMain.AnalysisState.makingOutput
                Return model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).GetUZloc(i).Data(0)
            Case BaseMain.AnalysisState.loaded
                Return model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).GetUZloc(i).Data(0)
        End Select
    End Function

    ''' <summary>
    ''' Out-of-plane generalized coordinate i. The existence check uses the analysis entry's
    ''' AnalysisResponse, but the value itself is read from model.Response.
    ''' </summary>
    Public Function CurrentDOFOutplane(ByVal i As Integer) As Single
        If model.CurrentAn.AnType = BaseMain.AnalysisType.eNull Then Return 0
        If model.CurrentAn.AnType = BaseMain.AnalysisType.eGdlAnalysis Then Return model.GdlResponse.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).ugdlout(i).Data(0)
        If model.CurrentAn.An Is Nothing Then Return 0
        ' Raises an error if AnIndex is not in the collection; CurrentGamma and the drift getters
        ' guard this with Contains first.
        If model.Elements.Analyses.AnalysisCollection(model.CurrentAn.AnIndex).AnalysisResponse Is Nothing Then Return 0
        If model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then Return 0
        If model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex) Is Nothing Then Return 0
        If model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).ugdlout(i) Is Nothing Then Return 0
        Select Case model.CurrentAn.An.CurrentState
            Case BaseMain.AnalysisState.unloaded
                Return 0
            Case BaseMain.AnalysisState.makingOutput, BaseMain.AnalysisState.loaded
                Return model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).ugdlout(i).Data(0)
        End Select
    End Function
    ''' <summary>
    ''' Gamma, the two drifts and Phi share one pattern: the Gdl path asks GdlResponse; otherwise
    ''' the current analysis's response is checked when it is listed, and the value is computed by
    ''' the panel response.
    ''' </summary>
    Public Function CurrentGamma() As Single
        If model.CurrentAn.AnType = BaseMain.AnalysisType.eNull Then Return 0
        If model.CurrentAn.AnType = BaseMain.AnalysisType.eGdlAnalysis Then Return model.GdlResponse.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).GetGamma(Me)
        If model.CurrentAn.An Is Nothing Then Return 0
        ' When the analysis is not in the collection, the AnalysisResponse check is skipped and
        ' model.Response is read directly.
        If model.Elements.Analyses.Contains(model.CurrentAn.AnIndex) Then
            If model.Elements.Analyses.AnalysisCollection(model.CurrentAn.AnIndex).AnalysisResponse Is Nothing Then Return 0
        End If
        If model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then Return 0
        If model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex) Is Nothing Then Return 0
        Select Case model.CurrentAn.An.CurrentState
            Case BaseMain.AnalysisState.unloaded
                Return 0
            Case BaseMain.AnalysisState.makingOutput, BaseMain.AnalysisState.loaded
                Return model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).GetGamma(Me)
        End Select
    End Function
    ''' <summary>
    ''' Drift along H from the same response chain.
    ''' </summary>
    Public Function CurrentDriftH() As Single
        If model.CurrentAn.AnType = BaseMain.AnalysisType.eNull Then Return 0
        If model.CurrentAn.AnType = BaseMain.AnalysisType.eGdlAnalysis Then Return model.GdlResponse.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).GetDriftH()
        If model.CurrentAn.An Is Nothing Then Return 0
        If model.Elements.Analyses.Contains(model.CurrentAn.AnIndex) Then
            If model.Elements.Analyses.AnalysisCollection(model.CurrentAn.AnIndex).AnalysisResponse Is Nothing Then Return 0
        End If
        If model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then Return 0
        If model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex) Is Nothing Then Return 0
        Select Case model.CurrentAn.An.CurrentState
            Case BaseMain.AnalysisState.unloaded
                Return 0
            Case BaseMain.AnalysisState.makingOutput, BaseMain.AnalysisState.loaded
                Return model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).GetDriftH()
        End Select
    End Function
    ''' <summary>
    ''' Drift along B from the same response chain.
    ''' </summary>
    Public Function CurrentDriftB() As Single
        If model.CurrentAn.AnType = BaseMain.AnalysisType.eNull Then Return 0
        If model.CurrentAn.AnType = BaseMain.AnalysisType.eGdlAnalysis Then Return model.GdlResponse.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).GetDriftB()
        If model.CurrentAn.An Is Nothing Then Return 0
        If model.Elements.Analyses.Contains(model.CurrentAn.AnIndex) Then
            If model.Elements.Analyses.AnalysisCollection(model.CurrentAn.AnIndex).AnalysisResponse Is Nothing Then Return 0
        End If
        If model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then Return 0
        If model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex) Is Nothing Then Return 0
        Select Case model.CurrentAn.An.CurrentState
            Case BaseMain.AnalysisState.unloaded
                Return 0
            Case BaseMain.AnalysisState.makingOutput, BaseMain.AnalysisState.loaded
                Return model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).GetDriftB()
        End Select
    End Function
    ''' <summary>
    ''' Rotation value from the same response chain.
    ''' </summary>
    Public Function CurrentPhi() As Single
        If model.CurrentAn.AnType = BaseMain.AnalysisType.eNull Then Return 0
        If model.CurrentAn.AnType = BaseMain.AnalysisType.eGdlAnalysis Then Return model.GdlResponse.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).GetPhi()
        If model.CurrentAn.An Is Nothing Then Return 0
        If model.Elements.Analyses.Contains(model.CurrentAn.AnIndex) Then
            If model.Elements.Analyses.AnalysisCollection(model.CurrentAn.AnIndex).AnalysisResponse Is Nothing Then Return 0
        End If
        If model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then Return 0
        If model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex) Is Nothing Then Return 0
        Select Case model.CurrentAn.An.CurrentState
            Case BaseMain.AnalysisState.unloaded
                Return 0
            Case BaseMain.AnalysisState.makingOutput, BaseMain.AnalysisState.loaded
                Return model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).GetPhi()
        End Select
    End Function
    ''' <summary>
    ''' Diagonal force of spring 0 or spring 1 with no checks at all, so callers must make sure a
    ''' loaded response exists first.
    ''' </summary>
    Public Function CurrentFD0() As Single
        Return model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).fdiag(0).Data(0)
    End Function
    Public Function CurrentFD1() As Single
        Return model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).fdiag(1).Data(0)
    End Function


    ''' <summary>
    ''' Result state of diagonal spring i, read from spring group 1 of the panel response; anything
    ''' missing gives Unloaded.
    ''' </summary>
    Public Function CurrentSpringStatus(ByVal i As Integer) As SpringState
        If model.CurrentAn Is Nothing Then Return SpringState.Unloaded
        ' Only 0 and 1 are valid; anything else raises runtime error 200.
        If (i < 0) Or (i > 1) Then Error 200
        If model.CurrentAn.AnType = BaseMain.AnalysisType.eNull Then Return SpringState.Unloaded
        If model.CurrentAn.AnType = BaseMain.AnalysisType.eGdlAnalysis Then Return SpringState.Unloaded
        If model.CurrentAn.An Is Nothing Then Return SpringState.Unloaded
        ' Exit Function here returns the enum's zero value rather than an explicit Unloaded;
        ' StringToShow treats zero as "show the Id".
        If model.Response Is Nothing Then Exit Function
        If model.Response.WallResponses Is Nothing Then Return SpringState.Unloaded
        If model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then Return SpringState.Unloaded


        ' Only the loaded and makingOutput states read the stored state; an unlisted state also
        ' ends with the zero value.
        Select Case model.CurrentAn.An.CurrentState
            Case BaseMain.AnalysisState.unloaded
                Return SpringState.Unloaded
            Case BaseMain.AnalysisState.makingOutput, BaseMain.AnalysisState.loaded
                '**** DIAGONAL SPRING PREVIOUSLY
                If model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).SpringGroupResponses(1) Is Nothing Then Return SpringState.Unloaded
                ' Each level is null-checked so that a partly filled response gives Unloaded
                ' instead of throwing.
                If model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).SpringGroupResponses(1).SpringResponses(i) Is Nothing Then Return SpringState.Unloaded
                If model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).SpringGroupResponses(1).SpringResponses(i).State Is Nothing Then Return SpringState.Unloaded


                ' The first entry of the spring's state data is converted to a SpringState.
                Return model.Response.WallResponses(Wall.ModelIndex).PanelResponses(WallIndex).SpringGroupResponses(1).SpringResponses(i).State.data(0)


        End Select
    End Function
    ''' <summary>
    ''' Converts three out-of-plane generalized coordinates into corner displacements. Entry 0 is a
    ''' uniform normal translation, and entries 1 and 2 are rotations about the two panel axes
    ''' acting on half of H2 and half of B2. Each corner gets a local normal displacement in uzloc
    ''' and a global vector in ux, uy and uz. uzloc is an array passed ByVal, but its elements are
    ''' still written for the caller.
    ''' </summary>
    Public Sub OutOfPlaneDisplacementsFromGdl(ByVal gdlOutPlane() As Single, ByRef ux() As Single, ByRef uy() As Single, ByRef uz() As Single, ByVal uzloc() As Single)

        Dim iv As Integer
        Dim ye(3), xe(3) As Object '' Local displacement expressed as a function of the INPLANE kinematic indexes
        Dim B2, H2 As Single

        ' B2 and H2 swap when the panel's local X is not parallel, within 0.1, to global x, so
        ' each rotation acts on the matching half-dimension.
        B2 = B
        H2 = H
        ' This compares against global (1,0,0), not the wall axis, so the swap depends on the
        ' panel's orientation in plan.
        If Not Me.GetReferenceSystem.DirX.IsParallel(New Vector3F(1, 0, 0), 0.1) Then
            B2 = H
            H2 = B
        End If

        '' Exploded node
        Dim CurrDisp01 As Single = Math.Sin(gdlOutPlane(1)) * 0.5 * H2
        ' The sine terms are normal offsets and the 1−cos terms are in-plane shortenings. Example:
        ' rotation 0.01 rad and H2=300 give CurrDisp01 ≈ 1.5 and CurrDisp12 ≈ 0.0075.
        Dim CurrDisp12 As Single = (1 - Math.Cos(gdlOutPlane(1))) * 0.5 * H2
        Dim CurrDisp23 As Single = Math.Sin(gdlOutPlane(2)) * 0.5 * B2
        Dim CurrDisp30 As Single = (1 - Math.Cos(gdlOutPlane(2))) * 0.5 * B2


        ' In-plane shortening: corners 0 and 3 move by +CurrDisp30 in x and corners 1 and 2 by
        ' −CurrDisp30; corners 0 and 1 move by −CurrDisp12 in y and corners 2 and 3 by
        ' +CurrDisp12.
        xe(0) = CurrDisp30
        xe(1) = -CurrDisp30
        xe(2) = -CurrDisp30
        xe(3) = CurrDisp30
        ye(0) = -CurrDisp12
        ye(1) = -CurrDisp12
        ye(2) = CurrDisp12
        ye(3) = CurrDisp12


        '' calcola lo spostamento locale del nodo
        uzloc(0) = gdlOutPlane(0) - CurrDisp01 + CurrDisp23
        ' Rotation 1 moves corners 0 and 1 against corners 2 and 3. Rotation 2 moves corners 0 and
        ' 3 against corners 1 and 2. Both are added to the common translation.
        uzloc(1) = gdlOutPlane(0) - CurrDisp01 - CurrDisp23
        uzloc(2) = gdlOutPlane(0) + CurrDisp01 - CurrDisp23
        uzloc(3) = gdlOutPlane(0) + CurrDisp01 + CurrDisp23

        ' Each corner's local triple is converted to global through the panel's own
        ' ConvertDispToGlobal.
        For iv = 0 To 3

            Me.ConvertDispToGlobal(xe(iv), ye(iv), uzloc(iv), ux(iv), uy(iv), uz(iv))
        Next
    End Sub
    ''' <summary>
    ''' Expands four in-plane generalized coordinates into corner displacements. Entries 0 and 2 are
    ''' the x translations of sides 0–1 and 2–3, and entries 1 and 3 are the y translations of sides
    ''' 1–2 and 3–0. Example: gdl=(1,2,3,4) gives corner 0 (1,4), corner 1 (1,2), corner 2 (3,2) and
    ''' corner 3 (3,4).
    ''' </summary>
    Public Sub InPlaneDisplacementsFromGdl(ByVal gdl() As Single, ByRef ux() As Single, ByRef uy() As Single, ByRef uz() As Single, ByRef uxloc() As Single, ByRef uyloc() As Single)
        Dim iv As Integer
        Dim ze(3), ye(3), xe(3) As Single
        '' Local displacement expressed as a function of the INPLANE kinematic indexes
        uxloc(0) = gdl(0)
        ' uxloc and uyloc are also returned, so callers get both the local and the global
        ' displacements.
        uxloc(1) = gdl(0)
        uxloc(2) = gdl(2)
        uxloc(3) = gdl(2)
        uyloc(0) = gdl(3)
        uyloc(1) = gdl(1)
        uyloc(2) = gdl(1)
        uyloc(3) = gdl(3)

        ' In-plane motion has no normal component.
        ze(0) = 0
        ze(1) = 0
        ze(2) = 0
        ze(3) = 0
        '' Replacement by nodes
        If Me.Wall.ModelIndex = 0 Then
            ' Both branches do the same conversion through the panel's reference system.
            For iv = 0 To 3
                Me.ConvertDispToGlobal(uxloc(iv), uyloc(iv), ze(iv), ux(iv), uy(iv), uz(iv))
            Next iv
        Else
            For iv = 0 To 3
                Me.ConvertDispToGlobal(uxloc(iv), uyloc(iv), ze(iv), ux(iv), uy(iv), uz(iv))
            Next iv
        End If
    End Sub
    ''' <summary>
    ''' Rotates the four generalized in-plane forces by the angle of edge 0–1 (SinA, CosA), using
    ''' the same side pairing as InPlaneDisplacementsFromGdl, and returns global corner forces.
    ''' Example: CosA=1 and SinA=0 give corner 0 the forces (F0, F3) before conversion.
    ''' </summary>
    Public Sub InPlaneForcesFromGdl(ByVal Fgdl() As Single, ByRef Fx() As Single, ByRef Fy() As Single, ByRef Fz() As Single)   'global forces

        Dim iv As Integer
        Dim ze(3), ye(3), xe(3) As Single
        Dim ux(3), uy(3), uz(3) As Single

        '' piano medio del pannello e non localmente percorsi dal fascio

        xe(0) = Fgdl(0) * CosA - Fgdl(3) * SinA
        ' Each corner combines its x-side force and y-side force as x·Cos − y·Sin and x·Sin +
        ' y·Cos, a plane rotation.
        xe(1) = Fgdl(0) * CosA - Fgdl(1) * SinA
        xe(2) = Fgdl(2) * CosA - Fgdl(1) * SinA
        xe(3) = Fgdl(2) * CosA - Fgdl(3) * SinA
        ye(0) = Fgdl(0) * SinA + Fgdl(3) * CosA
        ye(1) = Fgdl(0) * SinA + Fgdl(1) * CosA
        ye(2) = Fgdl(2) * SinA + Fgdl(1) * CosA
        ye(3) = Fgdl(2) * SinA + Fgdl(3) * CosA
        ze(0) = 0
        ze(1) = 0
        ze(2) = 0
        ze(3) = 0

        ' For the first model wall the rotated forces go straight through the panel's displacement
        ' conversion. Otherwise they pass through ConvertToGlobal and then the wall's
        ' ConvertDispToGlobal.
        If Wall.ModelIndex = 0 Then
            For iv = 0 To 3
                ConvertDispToGlobal(xe(iv), ye(iv), ze(iv), Fx(iv), Fy(iv), Fz(iv))
            Next iv
        Else
            ' forze reali applicate in ogni nodo
            ' e non quelle con linea di azione NC NS NE NO

            For iv = 0 To 3
                ConvertToGlobal(xe(iv), ye(iv), ze(iv), ux(iv), uy(iv), uz(iv))
            Next iv
            For iv = 0 To 3
                Wall.ConvertDispToGlobal(ux(iv), uy(iv), uz(iv), Fx(iv), Fy(iv), Fz(iv))
            Next iv
        End If
    End Sub

    ''' <summary>
    ''' Mean wall-local X of the four geometric corners; yG and zG do the same for Y and Z.
    ''' </summary>
    Public Function xG() As Single
        Return 0.25 * (Node(0).GetLocalX(Wall) + Node(1).GetLocalX(Wall) + Node(2).GetLocalX(Wall) + Node(3).GetLocalX(Wall))
    End Function
    ''' <summary>
    ''' Mean wall-local Y of the four corners.
    ''' </summary>
    Public Function yG() As Single
        Return 0.25 * (Node(0).GetLocalY(Wall) + Node(1).GetLocalY(Wall) + Node(2).GetLocalY(Wall) + Node(3).GetLocalY(Wall))
    End Function
    ''' <summary>
    ''' Mean wall-local Z of the four corners.
    ''' </summary>
    Public Function zG() As Single
        Return 0.25 * (Node(0).GetLocalZ(Wall) + Node(1).GetLocalZ(Wall) + Node(2).GetLocalZ(Wall) + Node(3).GetLocalZ(Wall))
    End Function
    ''' <summary>
    ''' Global midpoint of corners 0 and 2. This equals the four-corner mean only when the outline
    ''' is a parallelogram. It uses the geometric corners even when callers work with computational
    ''' ones.
    ''' </summary>
    Public Function G() As Vector3F
        Dim v As New Vector3F(Node(0).GetAsVector3F)
        v.Sum(Node(2).GetAsVector3F)
        v.Multiply(0.5)
        Return v
    End Function


    ''' <summary>
    ''' Scales the vector between computational corner i and G by Factor, then adds G back.
    ''' UpdatePolygons uses 0.99 so that neighbouring panels' outlines do not overlap in the
    ''' computational view. G comes from the geometric corners.
    ''' </summary>
    Public Function ReduceComputationalNode(ByVal i As Integer, ByVal Factor As Single) As Vector3F
        Dim n As New Vector3F(ComputationalNode(i).GetAsVector3F, G())
        n.Multiply(Factor)
        n.Sum(G())
        Return n
    End Function
    ''' <summary>
    ''' Rebuilds the drawn geometry. In the computational view it draws a single outline at the
    ''' deformed, slightly shrunk computational corners. In the thick geometric view it draws faces
    ''' A and B from NodeA and NodeB, shifted to make room for frames on the panel's edges, plus
    ''' extra faces for such frames. It then maps symbols for diagonal-spring and interface-spring
    ''' states.
    ''' </summary>
    Public Overrides Sub UpdatePolygons(Optional ByVal Undeformed As Boolean = False)

        Dim j As Integer

        Dim Width, Depth As Single
        Dim xe(3), ye(3), ze(3) As Single   '(global) displaced node 
        Dim xa(3), ya(3), za(3) As Single   '(global) displaced node 
        Dim xb(3), yb(3), zb(3) As Single   '(global) displaced node 
        Dim CounterClockWiseOrdination As Boolean

        ' Extra faces from an earlier call are dropped before any early exit.
        AttachedDrawings.AdditionalFaces = Nothing

        '' !!! if not visible computational model and not visible undeformed walls then doesn't draw!!! 


        If model.ShowComputationalModel And ComputationalNode Is Nothing Then Exit Sub
        ' Continues unless the geometric view is on and NodeA has not been computed.
        If Not (Not model.ShowComputationalModel And NodeA Is Nothing) Then
            Dim ComputationalNodes As Node()


            '*** ----------------------------- VERIFY IF THERE ARE TWO OPPOSITE FRAMES ON THE PANEL ------------
            Dim FramePolygonsTranslation As TDBPoint
            ' Per-edge frame offsets found below. They remain zero when frames are not drawn or no
            ' frame matches.
            Dim TwoOppsiteFramesOnThePanel As Boolean
            Dim TranslationOfTheSecondFrameOnThePanel As Single
            Dim otherFramesOnThePanel As Boolean
            Dim TranslationOfOtherFramesOnThePanel As Single
            Dim TranslationCorrectionOnDepth As Single
            Dim TranslationCorrectionOnDepth2 As Single
            Dim TranslationCorrectionOnDepth3 As Single = 0
            Dim TranslationCorrectionOnDepth4 As Single = 0

            Dim CenterTranslationDirection As Single = 0
            Dim otherFramesOnThePanel2 As Boolean
            Dim TranslationOfOtherFramesOnThePanel2 As Single
            Dim TranslationCorrectionOnDepth5 As Single = 0
            Dim TranslationCorrectionOnDepth6 As Single = 0

            ' Either the computational or the geometric corners feed the outline loop below.
            ComputationalNodes = New Node(3) {}
            Dim VecComputationalNode As Vector3F


            ' Duplicates the earlier exit test and jumps to the end label instead.
            If model.ShowComputationalModel Then
                If ComputationalNode Is Nothing Then GoTo esci
                For j = 0 To 3
                    ComputationalNodes(j) = ComputationalNode(j)
                Next
            Else
                For j = 0 To 3
                    ComputationalNodes(j) = Me.Node(j)
                Next
            End If

            ' When frame diagrams are shown, displacements are zeroed so that the outline stays
            ' undeformed beneath them.
            For j = 0 To 3

                Dim ux, uy, uz As Single
                If model.FrameDiagramsAreShown Then
                    ux = 0
                    uy = 0
                    uz = 0
                Else
                    ux = CurrentXDeformation(j)
                    uy = CurrentYDeformation(j)
                    uz = CurrentZDeformation(j)
                End If

                ' Only the computational view applies the shrink and the scaled displacement; the
                ' geometric view uses the undeformed corner positions.
                If model.ShowComputationalModel Then
                    VecComputationalNode = ReduceComputationalNode(j, 0.99)
                    xe(j) = VecComputationalNode.x + model.DefScaleTotal * ux
                    ye(j) = VecComputationalNode.y + model.DefScaleTotal * uy
                    ze(j) = VecComputationalNode.z + model.DefScaleTotal * uz
                Else
                    xe(j) = ComputationalNodes(j).x
                    ye(j) = ComputationalNodes(j).y
                    ze(j) = ComputationalNodes(j).z
                End If
            Next
            ' Horizontal unit direction of edge 0–1. All frame offsets below are measured along
            ' it.
            FramePolygonsTranslation = New TDBPoint(Me.Node(1).x - Me.Node(0).x, Me.Node(1).y - Me.Node(0).y, 0, False)
            FramePolygonsTranslation.Normalize()

            ' Reset before the searches, which fill these values only when a matching frame is
            ' found.
            TranslationOfTheSecondFrameOnThePanel = 0
            TwoOppsiteFramesOnThePanel = False
            TranslationOfOtherFramesOnThePanel = 0
            otherFramesOnThePanel = False
            TranslationCorrectionOnDepth = 0
            TranslationCorrectionOnDepth2 = 0
            TranslationCorrectionOnDepth3 = 0
            TranslationCorrectionOnDepth4 = 0
            CenterTranslationDirection = 0

            ' Frame searches run only in the geometric view and only over frames in the first wall
            ' of the model.
            If Not model.ShowComputationalModel Then

                Dim e1 As Boolean

                ' Height window in model units within which a frame that touches neither corner 2
                ' nor corner 3 can still count as lying on edge 2–3.
                Dim Hframe As Single = 20


                ' first case: frames sametime on first panel and second panel
                If model.ViewOptions.DrawFrames Then
                    ' Frames that are not ties, that list this wall among their walls and that are
                    ' not SurroundDown may count. A frame counts when it joins corners 2 and 3
                    ' exactly, or when both its ends are aligned with corners 2 and 3 and its
                    ' first end lies within Hframe of corner 2's height.
                    For Each fr As Frame In model.Elements.Walls.WallCollection(0).Elements.Frames
                        If Not fr.GeometryFrame Is Nothing Then
                            If fr.Format.FrameType <> FrameTemplate.FrameTypeEnum.Tie AndAlso Not fr.GeometryFrame.AfferenceWalls Is Nothing AndAlso fr.GeometryFrame.AfferenceWalls.Contains(Me.Wall) AndAlso fr.FrameFunction <> Frame.FrameFunctionEnum.SurroundDown Then
                                ' In VB, And binds tighter than Or, so the exact test reads (0 is
                                ' 2 and 1 is 3) or (1 is 2 and 0 is 3).
                                e1 = False
                                ' Conta prima perché è più probabile
                                If fr.Node(0) Is Me.Node(2) And fr.Node(1) Is Me.Node(3) Or fr.Node(1) Is Me.Node(2) And fr.Node(0) Is Me.Node(3) Then
                                    e1 = True
                                ElseIf Not fr.Node(0) Is Me.Node(2) And Not fr.Node(1) Is Me.Node(3) And Not fr.Node(1) Is Me.Node(2) And Not fr.Node(0) Is Me.Node(3) Then
                                    ' The empty Then branch rejects frames outside the height
                                    ' window.
                                    If (fr.Node(0).z > Me.Node(2).z + Hframe Or fr.Node(0).z < Me.Node(2).z - Hframe) Then
                                    Else
                                        If fr.Node(0).IsAlignedWith(Me.Node(2), Me.Node(3)) = 1 And fr.Node(1).IsAlignedWith(Me.Node(2), Me.Node(3)) = 1 Then
                                            e1 = True
                                        End If
                                    End If
                                End If
                                ' The first matching frame with a section sets the offset to its
                                ' section depth (max Y − min Y) and ends the search.
                                If e1 AndAlso Not fr.GetSection Is Nothing Then
                                    CenterTranslationDirection = fr.GetSection.GetMaxY - fr.GetSection.GetMinY
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                End If
                ' This second search runs only when the first found nothing. It looks for nearly
                ' level frames (ends within 1 in z) that start at corner 3 or corner 2.
                If model.ViewOptions.DrawFrames AndAlso CenterTranslationDirection = 0 Then
                    Dim wll As Surface
                    Dim wall0 As Surface = model.Elements.Walls.WallCollection(0)
                    For Each frm As Frame In model.Elements.Walls.WallCollection(0).Elements.Frames

                        ' The filter matches the first search, plus the level test.
                        If frm.Format.FrameType <> FrameTemplate.FrameTypeEnum.Tie AndAlso Not frm.GeometryFrame Is Nothing AndAlso Not frm.GeometryFrame.AfferenceWalls Is Nothing AndAlso frm.GeometryFrame.AfferenceWalls.Contains(Me.Wall) AndAlso Math.Abs(frm.Node(0).z - frm.Node(1).z) < 1 AndAlso frm.FrameFunction <> Frame.FrameFunctionEnum.SurroundDown Then
                            '' secondo frame che giace sullo stesso piano
                            If frm.Node(0) Is Me.Node(3) Or frm.Node(1) Is Me.Node(3) Then
                                ' For a frame at corner 3, its direction must agree with the
                                ' vector built from corners 3 and 2, so a frame leaving the corner
                                ' away from the edge is skipped.
                                Dim VecFrame, SecondFrameVector As Vector3F
                                Dim NewVectorTranslation2 As TDBPoint
                                Dim FrameSectionPolygonTranslation2 As Single
                                Dim FrameSectionPolygonAngle2, FrameSectionPolygonLenght2 As Single
                                ' The frame vector is built from the frame's end that sits on
                                ' corner 3, so both vectors start from the same corner.
                                If frm.Node(0) Is Me.Node(3) Then
                                    VecFrame = New Vector3F(frm.Node(0).GetAsVector3F, frm.Node(1).GetAsVector3F)
                                    SecondFrameVector = New Vector3F(Me.Node(3).GetAsVector3F, Me.Node(2).GetAsVector3F)
                                    If VecFrame.ScalarProduct(SecondFrameVector) <= 0 Then
                                        Continue For
                                    End If
                                Else
                                    VecFrame = New Vector3F(frm.Node(1).GetAsVector3F, frm.Node(0).GetAsVector3F)
                                    SecondFrameVector = New Vector3F(Me.Node(3).GetAsVector3F, Me.Node(2).GetAsVector3F)
                                    If VecFrame.ScalarProduct(SecondFrameVector) <= 0 Then
                                        Continue For
                                    End If

                                End If
                                ' The section depth becomes the offset for the corner-3 side, and
                                ' the frame's length becomes TranslationCorrectionOnDepth4.
                                If Not frm.GetSection Is Nothing Then
                                    TranslationOfOtherFramesOnThePanel = frm.GetSection.GetMaxY - frm.GetSection.GetMinY
                                    wll = frm.GetReferenceWall()
                                    Dim frVy As TDBPoint
                                    Dim frVz As TDBPoint
                                    If wall0.ModelIndex = 0 Or (frm.Modeler3D And wll Is Nothing) Then
                                        frVy = New TDBPoint(frm.GetReferenceSystem.GlobalY)
                                        frVz = New TDBPoint(frm.GetReferenceSystem.GlobalZ)
                                    Else
                                        frVy = New TDBPoint(wll.GetReferenceSystem.DirZ.x, wll.GetReferenceSystem.DirZ.y, 0, False)
                                        frVz = New TDBPoint(-frVy.y, frVy.x, 0, False)
                                    End If
                                    ' The length is taken from the frame's far end to corner 3.
                                    If frm.Node(0) Is Me.Node(3) Then
                                        TranslationCorrectionOnDepth4 = UtilModel.DistanceBetween(frm.Node(1), Me.Node(3))
                                    Else
                                        TranslationCorrectionOnDepth4 = UtilModel.DistanceBetween(frm.Node(0), Me.Node(3))
                                    End If

                                    ' For a frame belonging to another wall, the length is reduced
                                    ' by that frame's section shift, weighted by the perp-dot of
                                    ' its trace direction with edge 0–1.
                                    If frm.Wall IsNot Me.Wall Then
                                        frm.ComputeSectionPolygons(FrameSectionPolygonAngle2, FrameSectionPolygonLenght2, FrameSectionPolygonTranslation2, False)
                                        NewVectorTranslation2 = frm.Trace.GetVersor()
                                        TranslationCorrectionOnDepth4 -= FrameSectionPolygonTranslation2 * NewVectorTranslation2.Point.PerpDot(FramePolygonsTranslation.Point)
                                    End If

                                End If
                            ElseIf frm.Node(0) Is Me.Node(2) Or frm.Node(1) Is Me.Node(2) Then
                                ' Same handling for a frame at corner 2, writing
                                ' TranslationOfOtherFramesOnThePanel2 and
                                ' TranslationCorrectionOnDepth6.
                                Dim VecFrame, SecondFrameVector As Vector3F
                                Dim NewVectorTranslation2 As TDBPoint
                                Dim FrameSectionPolygonTranslation2 As Single
                                Dim FrameSectionPolygonAngle2, FrameSectionPolygonLenght2 As Single
                                If frm.Node(0) Is Me.Node(2) Then
                                    VecFrame = New Vector3F(frm.Node(0).GetAsVector3F, frm.Node(1).GetAsVector3F)
                                    SecondFrameVector = New Vector3F(Me.Node(2).GetAsVector3F, Me.Node(3).GetAsVector3F)
                                    If VecFrame.ScalarProduct(SecondFrameVector) <= 0 Then
                                        Continue For
                                    End If
                                Else
                                    VecFrame = New Vector3F(frm.Node(1).GetAsVector3F, frm.Node(0).GetAsVector3F)
                                    SecondFrameVector = New Vector3F(Me.Node(2).GetAsVector3F, Me.Node(3).GetAsVector3F)
                                    If VecFrame.ScalarProduct(SecondFrameVector) <= 0 Then
                                        Continue For
                                    End If

                                End If
                                ' Section depth of the frame at corner 2.
                                If Not frm.GetSection Is Nothing Then
                                    TranslationOfOtherFramesOnThePanel2 = frm.GetSection.GetMaxY - frm.GetSection.GetMinY
                                    If Not frm.GetSection Is Nothing Then
                                        wll = frm.GetReferenceWall()
                                        Dim frVy As TDBPoint
                                        Dim frVz As TDBPoint
                                        If wall0.ModelIndex = 0 Or (frm.Modeler3D And wll Is Nothing) Then
                                            frVy = New TDBPoint(frm.GetReferenceSystem.GlobalY)
                                            frVz = New TDBPoint(frm.GetReferenceSystem.GlobalZ)
                                        Else
                                            frVy = New TDBPoint(wll.GetReferenceSystem.DirZ.x, wll.GetReferenceSystem.DirZ.y, 0, False)
                                            frVz = New TDBPoint(-frVy.y, frVy.x, 0, False)
                                        End If
                                        ' Frame length measured from corner 2; for another wall's
                                        ' frame the section shift is added here rather than
                                        ' subtracted.
                                        If frm.Node(0) Is Me.Node(2) Then
                                            TranslationCorrectionOnDepth6 = UtilModel.DistanceBetween(frm.Node(1), Me.Node(2))
                                        Else
                                            TranslationCorrectionOnDepth6 = UtilModel.DistanceBetween(frm.Node(0), Me.Node(2))
                                        End If

                                        If frm.Wall IsNot Me.Wall Then
                                            frm.ComputeSectionPolygons(FrameSectionPolygonAngle2, FrameSectionPolygonLenght2, FrameSectionPolygonTranslation2, False)
                                            NewVectorTranslation2 = frm.Trace.GetVersor()
                                            TranslationCorrectionOnDepth6 += FrameSectionPolygonTranslation2 * NewVectorTranslation2.Point.PerpDot(FramePolygonsTranslation.Point)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
                '*** 
                If model.ViewOptions.DrawFrames Then
                    ' Third search, over frames lying on edge 0–3. It is skipped when the first
                    ' wall has 500 or more frames, to bound the cost of redrawing each panel.
                    Dim wall0 As Surface = model.Elements.Walls.WallCollection(0)
                    Dim FrVy, FrVz As TDBPoint
                    ' Only frames on this wall and not ties are considered; SurroundDown frames
                    ' are not excluded in this search.
                    If wall0.Elements.Frames.Count < 500 Then
                        For Each fr As Frame In wall0.Elements.Frames
                            ' Same membership filter as the first search, without the SurroundDown
                            ' exclusion.
                            If fr.Format.FrameType <> FrameTemplate.FrameTypeEnum.Tie AndAlso Not fr.GeometryFrame Is Nothing AndAlso Not fr.GeometryFrame.AfferenceWalls Is Nothing AndAlso fr.GeometryFrame.AfferenceWalls.Contains(Me.Wall) Then

                                ' A frame matches when it joins corners 0 and 3 exactly, or, on
                                ' the first model wall, when both its ends are aligned with them
                                ' within 1.
                                e1 = ((fr.Node(0) Is Me.Node(0)) And (fr.Node(1) Is Me.Node(3)) Or (fr.Node(1) Is Me.Node(0)) And (fr.Node(0) Is Me.Node(3)))
                                If Not e1 Then
                                    If wall0.ModelIndex = 0 AndAlso (IsAlignedWith(fr.Node(0).GetAsVector3F(), Me.Node(0).GetAsVector3F(), Me.Node(3).GetAsVector3F(), 1.0!) = 1) AndAlso (IsAlignedWith(fr.Node(1).GetAsVector3F(), Me.Node(0).GetAsVector3F(), Me.Node(3).GetAsVector3F(), 1.0!) = 1) Then
                                        e1 = True
                                    End If
                                End If
                                ' Only the first matching frame with a section is used, because
                                ' otherFramesOnThePanel blocks later ones.
                                If e1 Then
                                    If Not otherFramesOnThePanel Then
                                        Dim wll2 As Surface = fr.GetReferenceWall()
                                        If Not fr.GetSection Is Nothing Then
                                            Dim TranslatY, TranslatZ As Single
                                            TranslatY = 0
                                            TranslatZ = 0
                                            ' Column axes come from get_column_directions on the
                                            ' first model wall or for 3D frames without a
                                            ' reference wall; otherwise they come from the
                                            ' reference wall's normal and its plan perpendicular.
                                            If wall0.ModelIndex = 0 Or (fr.Modeler3D And wll2 Is Nothing) Then
                                                get_column_directions(fr, FrVy, FrVz)
                                                If Not fr.DeltaColumn Is Nothing Then
                                                    TranslatY = fr.DeltaColumn.x * FrVy.ScalarProduct(FramePolygonsTranslation)
                                                    TranslatZ = fr.DeltaColumn.y * FrVz.ScalarProduct(FramePolygonsTranslation)
                                                End If
                                            Else
                                                FrVy = New TDBPoint(wll2.GetReferenceSystem.DirZ.x, wll2.GetReferenceSystem.DirZ.y, 0, False)
                                                FrVz = New TDBPoint(-FrVy.y, FrVy.x, 0, False)
                                            End If
                                            ' The offset is the section's half extents projected
                                            ' onto edge 0–1 along the frame's two axes, corrected
                                            ' by the DeltaColumn shifts.
                                            TranslationOfOtherFramesOnThePanel = fr.GetSection.GetMaxAbsY * FrVz.ScalarProduct(FramePolygonsTranslation) + TranslatZ + _
                                                                                 (-fr.GetSection.GetMaxAbsX) * FrVy.ScalarProduct(FramePolygonsTranslation) - TranslatY
                                            ' When the frame belongs to another wall, that frame's
                                            ' section shift, weighted by the perp-dot of the trace
                                            ' directions, is subtracted.
                                            If Not wll2 Is Me.Wall Then
                                                Dim FrameSectionPolygonAngle As Single
                                                Dim FrameSectionPolygonLenght As Single
                                                fr.ComputeSectionPolygons(FrameSectionPolygonAngle, FrameSectionPolygonLenght, TranslationCorrectionOnDepth, False)
                                                If Not fr.Trace Is Nothing Then
                                                    Dim newVectorTranslation As TDBPoint
                                                    newVectorTranslation = fr.Trace.GetVersor()
                                                    TranslationOfOtherFramesOnThePanel -= TranslationCorrectionOnDepth * newVectorTranslation.Point.PerpDot(FramePolygonsTranslation.Point)
                                                End If
                                            End If
                                            ' Marks edge 0–3 as done so that later matching frames
                                            ' are ignored.
                                            otherFramesOnThePanel = True
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If

                If model.ViewOptions.DrawFrames Then
                    ' Fourth search, the same as the third but for edge 1–2. It fills
                    ' TranslationOfOtherFramesOnThePanel2 and TranslationCorrectionOnDepth2, with
                    ' the DeltaColumn and cross-wall corrections applied with opposite signs.
                    Dim wall0 As Surface = model.Elements.Walls.WallCollection(0)
                    Dim FrVy, FrVz As TDBPoint
                    If wall0.Elements.Frames.Count < 500 Then

                        For Each frm As Frame In wall0.Elements.Frames
                            If frm.Format.FrameType <> FrameTemplate.FrameTypeEnum.Tie AndAlso Not frm.GeometryFrame Is Nothing AndAlso Not frm.GeometryFrame.AfferenceWalls Is Nothing AndAlso frm.GeometryFrame.AfferenceWalls.Contains(Me.Wall) Then

                                ' Edge 1–2 match: exact ends, or both ends aligned with corners 2
                                ' and 1 on the first model wall.
                                e1 = ((frm.Node(0) Is Me.Node(1)) And (frm.Node(1) Is Me.Node(2)) Or (frm.Node(1) Is Me.Node(1)) And (frm.Node(0) Is Me.Node(2)))
                                If Not e1 Then
                                    If wall0.ModelIndex = 0 AndAlso (IsAlignedWith(frm.Node(0).GetAsVector3F(), Me.Node(2).GetAsVector3F(), Me.Node(1).GetAsVector3F(), 1.0!) = 1) AndAlso (IsAlignedWith(frm.Node(1).GetAsVector3F(), Me.Node(2).GetAsVector3F(), Me.Node(1).GetAsVector3F(), 1.0!) = 1) Then
                                        e1 = True
                                    End If
                                End If
                                If e1 Then
                                    If Not otherFramesOnThePanel2 Then
                                        Dim wll2 As Surface = frm.GetReferenceWall()
                                        If Not frm.GetSection Is Nothing Then
                                            Dim TranslatY As Single = 0
                                            Dim TranslatZ As Single = 0
                                            If wall0.ModelIndex = 0 Or (frm.Modeler3D And wll2 Is Nothing) Then
                                                get_column_directions(frm, FrVy, FrVz)
                                                If Not frm.DeltaColumn Is Nothing Then
                                                    TranslatY = frm.DeltaColumn.x * FrVy.ScalarProduct(FramePolygonsTranslation)
                                                    TranslatZ = frm.DeltaColumn.y * FrVz.ScalarProduct(FramePolygonsTranslation)
                                                End If
                                            Else
                                                FrVy = New TDBPoint(wll2.GetReferenceSystem.DirZ.x, wll2.GetReferenceSystem.DirZ.y, 0, False)
                                                FrVz = New TDBPoint(-FrVy.y, FrVy.x, 0, False)
                                            End If
                                            ' Signs are the reverse of the edge 0–3 case because
                                            ' this edge is on the opposite side of the outline.
                                            TranslationOfOtherFramesOnThePanel2 = frm.GetSection.GetMaxAbsY * FrVz.ScalarProduct(FramePolygonsTranslation) - TranslatZ + _
                                                                                (-frm.GetSection.GetMaxAbsX) * FrVy.ScalarProduct(FramePolygonsTranslation) + TranslatY
                                            If Not wll2 Is Me.Wall Then
                                                Dim FrameSectionPolygonAngle As Single
                                                Dim FrameSectionPolygonLenght As Single
                                                frm.ComputeSectionPolygons(FrameSectionPolygonAngle, FrameSectionPolygonLenght, TranslationCorrectionOnDepth2, False)
                                                If Not frm.Trace Is Nothing Then
                                                    Dim newVectorTranslation As TDBPoint
                                                    newVectorTranslation = frm.Trace.GetVersor()
                                                    TranslationOfOtherFramesOnThePanel2 += TranslationCorrectionOnDepth2 * newVectorTranslation.Point.PerpDot(FramePolygonsTranslation.Point)
                                                End If
                                            End If
                                            otherFramesOnThePanel2 = True
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If




                '*** ----------------------------- END OF  VERIFY IF THERE ARE TWO OPPOSITE FRAMES ON THE PANEL ------------
                If (TranslationOfOtherFramesOnThePanel > TranslationOfTheSecondFrameOnThePanel) Then
                    ' TranslationOfTheSecondFrameOnThePanel was reset to zero, so it ends up as
                    ' the edge 0–3 offset or zero, whichever is larger.
                    TranslationOfTheSecondFrameOnThePanel = TranslationOfOtherFramesOnThePanel
                End If
                ' The edge 1–2 offset replaces the first search's value only when it is larger.
                If (TranslationOfOtherFramesOnThePanel2 > CenterTranslationDirection) Then
                    CenterTranslationDirection = TranslationOfOtherFramesOnThePanel2
                End If
            End If

            Dim TranslationCorrectionOnThickness As Single = 0
            ' TranslationCorrectionOnPanelDepth below is the dot product of the wall normal and
            ' the panel normal times the thickness. It equals +thickness when they agree and
            ' −thickness when they are opposed, and it lifts face A's z in the clockwise branch.
            Dim TranslationCorrectionOnThickness2 As Single = 0
            ' ------------- Panel depth translation -------------
            Dim TranslationCorrectionOnPanelDepth As Single = Wall.GetReferenceSystem.DirZ.ScalarProduct(Me.GetReferenceSystem.DirZ) _
                                                               * Me.GetThickness


            ' --------------------------------------------
            If Not model.ShowComputationalModel And model.ViewOptions.ShowElementThickness And (Not model.ViewOptions.QuickRegen) Then

                ' The diagonal from corner 0 to corner 2 both checks for a degenerate outline and
                ' sets the winding test below.
                Dim FirstCrossVectors As Vector3F = New Vector3F(Me.Node(2).GetAsVector3F, Me.Node(0).GetAsVector3F)

                ' A Nothing result from Normalize is treated as an invalid panel: a message with
                ' panel and wall Ids is shown and drawing continues as clockwise.
                If FirstCrossVectors.Normalize Is Nothing Then
                    ThemeManagementUI.ShowMessage.CustomBoxMsgs("Panel_invalidpanel", MsgBoxStyle.Exclamation, "3DMacro", Id, Wall.Id)
                    CounterClockWiseOrdination = False
                Else
                    ' The triad of edge 0–1 and the diagonal, tested against the trace normal,
                    ' decides whether the corners wind counter-clockwise relative to the trace.
                    If (UtilBase.RightHandTriad(New Vector3F(Me.Node(1).GetAsVector3F, Me.Node(0).GetAsVector3F), FirstCrossVectors)).ScalarProduct(Me.Trace.Normal) > 0 Then
                        CounterClockWiseOrdination = False
                    Else
                        CounterClockWiseOrdination = True
                    End If

                End If

                ' With a frame on edge 1–2, the corrections for that side are recomputed as the
                ' offsets of NodeA(1) and NodeB(1) from corner 1 along edge 0–1. This replaces the
                ' frame length found earlier.
                If otherFramesOnThePanel2 = True Then

                    TranslationCorrectionOnDepth5 = New TDBPoint(NodeA(1).x - Me.Node(1).x, NodeA(1).y - Me.Node(1).y, 0, False).ScalarProduct(FramePolygonsTranslation)
                    TranslationCorrectionOnDepth6 = New TDBPoint(NodeB(1).x - Me.Node(1).x, NodeB(1).y - Me.Node(1).y, 0, False).ScalarProduct(FramePolygonsTranslation)


                End If
                ' The corner-3 side corrections are cleared before building the faces, so those
                ' face offsets use only the thickness terms.
                TranslationCorrectionOnDepth3 = 0
                TranslationCorrectionOnDepth4 = 0
                If TranslationCorrectionOnThickness2 AndAlso TwoOppsiteFramesOnThePanel = True Then

                    Dim FramePolygonsTranslation3 As TDBPoint
                    FramePolygonsTranslation3 = New TDBPoint(NodeA(0).x - Me.Node(0).x, NodeA(0).y - Me.Node(0).y, 0, False)
                    TranslationCorrectionOnDepth3 = -FramePolygonsTranslation3.ScalarProduct(FramePolygonsTranslation)
                    FramePolygonsTranslation3 = New TDBPoint(NodeB(0).x - Me.Node(0).x, NodeB(0).y - Me.Node(0).y, 0, False)
                    TranslationCorrectionOnDepth4 = -FramePolygonsTranslation3.ScalarProduct(FramePolygonsTranslation)
                End If
                ' Clockwise case: face A takes NodeA in order and face B takes NodeB in the order
                ' 1,0,3,2; the counter-clockwise branch mirrors this. Either way the two faces
                ' list their corners in opposite order.
                If Not CounterClockWiseOrdination Then

                    ' Face A is lifted by the panel-depth term; corners 2 and 3 are then lowered
                    ' by the thickness.
                    For j = 0 To 3
                        xa(j) = NodeA(j).x
                        ya(j) = NodeA(j).y
                        za(j) = NodeA(j).z + TranslationCorrectionOnPanelDepth
                    Next j
                    '*** Panel Nodes translation when there are frames on the panel
                    xa(0) = xa(0) + (TranslationCorrectionOnThickness + TranslationCorrectionOnDepth4) * FramePolygonsTranslation.x
                    ya(0) = ya(0) + (TranslationCorrectionOnThickness + TranslationCorrectionOnDepth4) * FramePolygonsTranslation.y
                    xa(3) = xa(3) + (TranslationCorrectionOnThickness + TranslationCorrectionOnDepth4) * FramePolygonsTranslation.x
                    ya(3) = ya(3) + (TranslationCorrectionOnThickness + TranslationCorrectionOnDepth4) * FramePolygonsTranslation.y

                    xa(1) = xa(1) - (TranslationCorrectionOnThickness2 + TranslationCorrectionOnDepth3) * FramePolygonsTranslation.x
                    ya(1) = ya(1) - (TranslationCorrectionOnThickness2 + TranslationCorrectionOnDepth3) * FramePolygonsTranslation.y
                    xa(2) = xa(2) - (TranslationCorrectionOnThickness2 + TranslationCorrectionOnDepth3) * FramePolygonsTranslation.x
                    ya(2) = ya(2) - (TranslationCorrectionOnThickness2 + TranslationCorrectionOnDepth3) * FramePolygonsTranslation.y
                    za(2) = za(2) - Me.GetThickness
                    za(3) = za(3) - Me.GetThickness
                    ' Face B pairs its corners 0 and 3 with NodeB's 1 and 2, which reverses its
                    ' order relative to face A.
                    xb(0) = NodeB(1).x - (TranslationCorrectionOnThickness + TranslationCorrectionOnDepth6) * FramePolygonsTranslation.x
                    yb(0) = NodeB(1).y - (TranslationCorrectionOnThickness + TranslationCorrectionOnDepth6) * FramePolygonsTranslation.y
                    zb(0) = NodeB(1).z
                    xb(1) = NodeB(0).x + (TranslationCorrectionOnThickness2 + TranslationCorrectionOnDepth5) * FramePolygonsTranslation.x
                    yb(1) = NodeB(0).y + (TranslationCorrectionOnThickness2 + TranslationCorrectionOnDepth5) * FramePolygonsTranslation.y
                    zb(1) = NodeB(0).z
                    xb(2) = NodeB(3).x + (TranslationCorrectionOnThickness2 + TranslationCorrectionOnDepth5) * FramePolygonsTranslation.x
                    yb(2) = NodeB(3).y + (TranslationCorrectionOnThickness2 + TranslationCorrectionOnDepth5) * FramePolygonsTranslation.y
                    zb(2) = NodeB(3).z - Me.GetThickness
                    xb(3) = NodeB(2).x - (TranslationCorrectionOnThickness + TranslationCorrectionOnDepth6) * FramePolygonsTranslation.x
                    yb(3) = NodeB(2).y - (TranslationCorrectionOnThickness + TranslationCorrectionOnDepth6) * FramePolygonsTranslation.y
                    zb(3) = NodeB(2).z - Me.GetThickness

                Else

                    ' Counter-clockwise case: face A is reversed and face B is taken in order,
                    ' with the same thickness and offset terms applied.
                    xa(0) = NodeA(1).x - (TranslationCorrectionOnThickness + TranslationCorrectionOnDepth5) * FramePolygonsTranslation.x
                    ya(0) = NodeA(1).y - (TranslationCorrectionOnThickness + TranslationCorrectionOnDepth5) * FramePolygonsTranslation.y
                    za(0) = NodeA(1).z
                    xa(1) = NodeA(0).x + (TranslationCorrectionOnThickness2 + TranslationCorrectionOnDepth4) * FramePolygonsTranslation.x
                    ya(1) = NodeA(0).y + (TranslationCorrectionOnThickness2 + TranslationCorrectionOnDepth4) * FramePolygonsTranslation.y
                    za(1) = NodeA(0).z
                    xa(2) = NodeA(3).x + (TranslationCorrectionOnThickness2 + TranslationCorrectionOnDepth4) * FramePolygonsTranslation.x
                    ya(2) = NodeA(3).y + (TranslationCorrectionOnThickness2 + TranslationCorrectionOnDepth4) * FramePolygonsTranslation.y
                    za(2) = NodeA(3).z - Me.GetThickness
                    xa(3) = NodeA(2).x - (TranslationCorrectionOnThickness + TranslationCorrectionOnDepth5) * FramePolygonsTranslation.x
                    ya(3) = NodeA(2).y - (TranslationCorrectionOnThickness + TranslationCorrectionOnDepth5) * FramePolygonsTranslation.y
                    za(3) = NodeA(2).z - Me.GetThickness

                    ' Face B starts from NodeB unchanged, with no panel-depth lift in this branch.
                    For j = 0 To 3
                        xb(j) = NodeB(j).x
                        yb(j) = NodeB(j).y
                        zb(j) = NodeB(j).z
                    Next j
                    xb(0) = xb(0) + (TranslationCorrectionOnThickness + TranslationCorrectionOnDepth3) * FramePolygonsTranslation.x
                    yb(0) = yb(0) + (TranslationCorrectionOnThickness + TranslationCorrectionOnDepth3) * FramePolygonsTranslation.y
                    xb(3) = xb(3) + (TranslationCorrectionOnThickness + TranslationCorrectionOnDepth3) * FramePolygonsTranslation.x
                    yb(3) = yb(3) + (TranslationCorrectionOnThickness + TranslationCorrectionOnDepth3) * FramePolygonsTranslation.y

                    xb(1) = xb(1) - (TranslationCorrectionOnThickness2 + TranslationCorrectionOnDepth2) * FramePolygonsTranslation.x
                    yb(1) = yb(1) - (TranslationCorrectionOnThickness2 + TranslationCorrectionOnDepth2) * FramePolygonsTranslation.y
                    xb(2) = xb(2) - (TranslationCorrectionOnThickness2 + TranslationCorrectionOnDepth2) * FramePolygonsTranslation.x
                    yb(2) = yb(2) - (TranslationCorrectionOnThickness2 + TranslationCorrectionOnDepth2) * FramePolygonsTranslation.y
                    zb(2) = zb(2) - Me.GetThickness
                    zb(3) = zb(3) - Me.GetThickness
                End If
            End If

            ' Width and Depth are the base and height edge lengths; Depth then loses the
            ' thickness, so a panel no taller than its thickness draws no faces.
            GetDimensions(Width, Depth)
            ' Example: height edge 280 with thickness 30 gives Depth 250, which is drawn.
            Depth = Depth - Me.GetThickness

            ' Faces are only updated when the reduced depth is positive, but extra faces and
            ' symbols are still processed either way.
            If Depth > 0 Then
                ' Face A uses the trace normal and face B its negation.
                Dim vect As New Vector3F(Trace.Normal)
                If Not model.ShowComputationalModel And model.ViewOptions.ShowElementThickness And (Not model.ViewOptions.QuickRegen) Then
                    ' With overriding features, the CAM and fibre templates and flags are passed
                    ' so that the faces can show reinforcement.
                    If Not OverridingFeatures Is Nothing Then
                        Dim OverrideCAM As Boolean = OverridingFeatures.OverrideCAM
                        Dim OverrideFibers As Boolean = OverridingFeatures.OverrideFibers
                        ' When some override other than CAM is present the faces use the Material
                        ' mode; otherwise they use MaterialDifColor.
                        If OverridingFeatures.SomeOverrideButCAM Then
                            AttachedDrawings.Polygon(0).Update(xa, ya, za, Width, Depth, vect, GetTexture, DXiView.MaterialEnum.Material, OverridingFeatures.CAM, True, False, OverridingFeatures.Fibers, False, 100, OverrideCAM, OverrideFibers)
                            AttachedDrawings.Polygon(1).Update(xb, yb, zb, Width, Depth, CType(vect.MultipliedBy(-1), Vector3F), GetTexture, DXiView.MaterialEnum.Material, OverridingFeatures.CAM, False, False, OverridingFeatures.Fibers, False, 100, OverrideCAM, OverrideFibers)
                        Else
                            AttachedDrawings.Polygon(0).Update(xa, ya, za, Width, Depth, vect, GetTexture, DXiView.MaterialEnum.MaterialDifColor, OverridingFeatures.CAM, True, False, OverridingFeatures.Fibers, False, 100, OverrideCAM, OverrideFibers)
                            AttachedDrawings.Polygon(1).Update(xb, yb, zb, Width, Depth, CType(vect.MultipliedBy(-1), Vector3F), GetTexture, DXiView.MaterialEnum.MaterialDifColor, OverridingFeatures.CAM, False, False, OverridingFeatures.Fibers, False, 100, OverrideCAM, OverrideFibers)
                        End If
                    Else
                        AttachedDrawings.Polygon(0).Update(xa, ya, za, Width, Depth, vect, GetTexture, DXiView.MaterialEnum.MaterialDifColor)
                        AttachedDrawings.Polygon(1).Update(xb, yb, zb, Width, Depth, CType(vect.MultipliedBy(-1), Vector3F), GetTexture, DXiView.MaterialEnum.MaterialDifColor)
                    End If
                    ' Builds the side faces between faces 0 and 1 from index 2, which is why
                    ' InitPolygons reserves six faces in this view. The returned flag is not acted
                    ' on.
                    If Not AttachedDrawings.ConnectPolygons(0, 1, 2, ElementAttachedDrawings.ConnectionSchemeEnum.Panel, model.UI.DXView.textures(8), DXiView.MaterialEnum.NotAssigned) Then
                    End If
                Else
                    ' In the computational or quick view a single untextured polygon is drawn at
                    ' the displaced corners.
                    AttachedDrawings.Polygon(0).Update(xe, ye, ze, Width, Depth, Trace.Normal, Nothing, DXiView.MaterialEnum.PolygonDifColor)
                End If

            End If


            '' Aggiunta di eventuali face ausiliari (parziali sottotetti e aggettanti)
            If Not model.ShowComputationalModel And model.ViewOptions.ShowElementThickness And (Not model.ViewOptions.QuickRegen) Then

                ' J1 is the index where the next pair of extra faces will be written.
                Dim J1 As Integer = 0
                AttachedDrawings.AdditionalFaces = New PolygonCollection
                Dim OverrideCAM As Boolean = False
                Dim OverrideFibers As Boolean = False
                Dim camTemplate As CAMStripesTemplate = Nothing
                Dim fiberTemplate As FibersTemplate = Nothing
                ' Reinforcement settings are passed to the extra faces when overriding features
                ' exist; otherwise the defaults of no CAM and no fibres are used.
                If Not Me.OverridingFeatures Is Nothing Then
                    camTemplate = OverridingFeatures.CAM
                    OverrideCAM = OverridingFeatures.OverrideCAM
                    fiberTemplate = OverridingFeatures.Fibers
                    OverrideFibers = OverridingFeatures.OverrideFibers
                End If

                ' Proiezioni orizzontali frame appoggiati sul vertical spine
                If TranslationCorrectionOnDepth2 <> 0 Then

                    ' Extra faces are drawn for a frame lying along edge 1–2 of another wall. They
                    ' span the frame's depth TranslationCorrectionOnDepth2 and are lowered by the
                    ' edge 0–3 offset.
                    If Not CounterClockWiseOrdination Then

                        For j = 0 To 3
                            xa(j) = NodeA(j).x
                            ya(j) = NodeA(j).y
                            za(j) = NodeA(j).z + TranslationCorrectionOnPanelDepth
                        Next j
                        '*** Panel Nodes translation when there are frames on the panel
                        xa(1) = xa(0) + (TranslationCorrectionOnDepth2 + TranslationCorrectionOnDepth) * FramePolygonsTranslation.x
                        ' The extra face stretches from corner 0 along edge 0–1 by the depth of
                        ' that frame plus its section shift.
                        ya(1) = ya(0) + (TranslationCorrectionOnDepth2 + TranslationCorrectionOnDepth) * FramePolygonsTranslation.y
                        xa(2) = xa(3) + (TranslationCorrectionOnDepth2 + TranslationCorrectionOnDepth) * FramePolygonsTranslation.x
                        ya(2) = ya(3) + (TranslationCorrectionOnDepth2 + TranslationCorrectionOnDepth) * FramePolygonsTranslation.y

                        xa(0) = xa(0) + (0 + TranslationCorrectionOnDepth4) * FramePolygonsTranslation.x
                        ya(0) = ya(0) + (0 + TranslationCorrectionOnDepth4) * FramePolygonsTranslation.y
                        xa(3) = xa(3) + (0 + TranslationCorrectionOnDepth4) * FramePolygonsTranslation.x
                        ya(3) = ya(3) + (0 + TranslationCorrectionOnDepth4) * FramePolygonsTranslation.y
                        za(2) = za(2) - TranslationOfTheSecondFrameOnThePanel
                        za(3) = za(3) - TranslationOfTheSecondFrameOnThePanel
                        xb(0) = NodeB(0).x + (TranslationCorrectionOnDepth2 + TranslationCorrectionOnDepth6) * FramePolygonsTranslation.x
                        yb(0) = NodeB(0).y + (TranslationCorrectionOnDepth2 + TranslationCorrectionOnDepth6) * FramePolygonsTranslation.y
                        zb(0) = NodeB(0).z
                        xb(1) = NodeB(0).x + (0 + TranslationCorrectionOnDepth3) * FramePolygonsTranslation.x
                        yb(1) = NodeB(0).y + (0 + TranslationCorrectionOnDepth3) * FramePolygonsTranslation.y
                        zb(1) = NodeB(0).z
                        xb(2) = NodeB(3).x + (0 + TranslationCorrectionOnDepth3) * FramePolygonsTranslation.x
                        yb(2) = NodeB(3).y + (0 + TranslationCorrectionOnDepth3) * FramePolygonsTranslation.y
                        zb(2) = NodeB(3).z - TranslationOfTheSecondFrameOnThePanel
                        xb(3) = NodeB(3).x + (TranslationCorrectionOnDepth2 + TranslationCorrectionOnDepth6) * FramePolygonsTranslation.x
                        yb(3) = NodeB(3).y + (TranslationCorrectionOnDepth2 + TranslationCorrectionOnDepth6) * FramePolygonsTranslation.y
                        zb(3) = NodeB(3).z - TranslationOfTheSecondFrameOnThePanel
                    Else

                        ' Counter-clockwise mirror of the same extra face.
                        xa(0) = NodeA(1).x - (TranslationCorrectionOnDepth2 + TranslationCorrectionOnDepth5) * FramePolygonsTranslation.x
                        ya(0) = NodeA(1).y - (TranslationCorrectionOnDepth2 + TranslationCorrectionOnDepth5) * FramePolygonsTranslation.y
                        za(0) = NodeA(1).z
                        xa(1) = NodeA(0).x + (0 + TranslationCorrectionOnDepth4) * FramePolygonsTranslation.x
                        ya(1) = NodeA(0).y + (0 + TranslationCorrectionOnDepth4) * FramePolygonsTranslation.y
                        za(1) = NodeA(0).z
                        xa(2) = NodeA(3).x + (0 + TranslationCorrectionOnDepth4) * FramePolygonsTranslation.x
                        ya(2) = NodeA(3).y + (0 + TranslationCorrectionOnDepth4) * FramePolygonsTranslation.y
                        za(2) = NodeA(3).z - TranslationOfTheSecondFrameOnThePanel
                        xa(3) = NodeA(2).x - (TranslationCorrectionOnDepth2 + TranslationCorrectionOnDepth5) * FramePolygonsTranslation.x
                        ya(3) = NodeA(2).y - (TranslationCorrectionOnDepth2 + TranslationCorrectionOnDepth5) * FramePolygonsTranslation.y
                        za(3) = NodeA(2).z - TranslationOfTheSecondFrameOnThePanel

                        For j = 0 To 3
                            xb(j) = NodeB(j).x
                            yb(j) = NodeB(j).y
                            zb(j) = NodeB(j).z
                        Next j

                        xb(1) = xb(0) + (TranslationCorrectionOnDepth2 + TranslationCorrectionOnDepth3) * FramePolygonsTranslation.x
                        yb(1) = yb(0) + (TranslationCorrectionOnDepth2 + TranslationCorrectionOnDepth3) * FramePolygonsTranslation.y
                        xb(2) = xb(3) + (TranslationCorrectionOnDepth2 + TranslationCorrectionOnDepth3) * FramePolygonsTranslation.x
                        yb(2) = yb(3) + (TranslationCorrectionOnDepth2 + TranslationCorrectionOnDepth3) * FramePolygonsTranslation.y


                        xb(0) = xb(0) + (0 + TranslationCorrectionOnDepth4) * FramePolygonsTranslation.x
                        yb(0) = yb(0) + (0 + TranslationCorrectionOnDepth4) * FramePolygonsTranslation.y
                        xb(3) = xb(3) + (0 + TranslationCorrectionOnDepth4) * FramePolygonsTranslation.x
                        yb(3) = yb(3) + (0 + TranslationCorrectionOnDepth4) * FramePolygonsTranslation.y

                        zb(2) = zb(2) - TranslationOfTheSecondFrameOnThePanel
                        zb(3) = zb(3) - TranslationOfTheSecondFrameOnThePanel
                    End If
                    ' ORIZZONTALE -> FAT != WALL
                    'FRAME A and B
                    AttachedDrawings.AdditionalFaces.Add(New Polygon(Polygon.PolygonType.Face, model, Me, Polygon.WhatsInSourceElementType.ElementDrawing, 4, "", False, System.Drawing.Color.AliceBlue, System.Drawing.Color.AliceBlue, False))
                    ' Two faces are added before updating, so indexes J1 and J1+1 exist when
                    ' Update is called.
                    AttachedDrawings.AdditionalFaces.Add(New Polygon(Polygon.PolygonType.Face, model, Me, Polygon.WhatsInSourceElementType.ElementDrawing, 4, "", False, System.Drawing.Color.AliceBlue, System.Drawing.Color.AliceBlue, False))
                    ' Face width is the frame depth and its height is Depth less the edge 0–3
                    ' offset.
                    AttachedDrawings.AdditionalFaces.PolygonCollection(J1).Update(xa, ya, za, TranslationCorrectionOnDepth2, Depth - TranslationOfTheSecondFrameOnThePanel, Trace.Normal, GetTexture, DXiView.MaterialEnum.MaterialDifColor, camTemplate, False, False, fiberTemplate, False, 100, OverrideCAM, OverrideFibers)
                    AttachedDrawings.AdditionalFaces.PolygonCollection(J1 + 1).Update(xb, yb, zb, TranslationCorrectionOnDepth2, Depth - TranslationOfTheSecondFrameOnThePanel, CType(Trace.Normal.MultipliedBy(-1), Vector3F), GetTexture, DXiView.MaterialEnum.MaterialDifColor, camTemplate, False, False, fiberTemplate, False, 100, OverrideCAM, OverrideFibers)
                    ' The extra pair is joined into a box by its own connector.
                    AttachedDrawings.ConnectAdditionalFaces(Me, J1, J1 + 1, ElementAttachedDrawings.ConnectionSchemeEnum.Panel)
                    ' J1 moves to the current face count, so the next pair lands at the next free
                    ' indexes.
                    J1 += AttachedDrawings.AdditionalFaces.Count
                End If


                ' The same extra-face construction runs for a frame at corner 2, sized by
                ' TranslationCorrectionOnDepth6.
                If TranslationCorrectionOnDepth6 <> 0 Then

                    ' Here the stretch runs from corner 3 along edge 0–1 by the frame length plus
                    ' the section shift.
                    If Not CounterClockWiseOrdination Then

                        For j = 0 To 3
                            xa(j) = NodeA(j).x
                            ya(j) = NodeA(j).y
                            za(j) = NodeA(j).z + TranslationCorrectionOnPanelDepth
                        Next j
                        '*** Panel Nodes translation when there are frames on the panel
                        xa(1) = xa(3) + (TranslationCorrectionOnDepth + TranslationCorrectionOnDepth6) * FramePolygonsTranslation.x
                        ya(1) = ya(3) + (TranslationCorrectionOnDepth + TranslationCorrectionOnDepth6) * FramePolygonsTranslation.y

                        xa(0) = xa(0) + (0 + TranslationCorrectionOnDepth4) * FramePolygonsTranslation.x
                        ya(0) = ya(0) + (0 + TranslationCorrectionOnDepth4) * FramePolygonsTranslation.y
                        xa(2) = xa(2) + (0 + TranslationCorrectionOnDepth4) * FramePolygonsTranslation.x
                        ya(2) = ya(2) + (0 + TranslationCorrectionOnDepth4) * FramePolygonsTranslation.y
                        za(2) = za(2) - TranslationOfTheSecondFrameOnThePanel
                        za(3) = za(3) - TranslationOfTheSecondFrameOnThePanel
                        xb(3) = NodeB(3).x + (TranslationCorrectionOnDepth + TranslationCorrectionOnDepth6) * FramePolygonsTranslation.x
                        yb(3) = NodeB(3).y + (TranslationCorrectionOnDepth + TranslationCorrectionOnDepth6) * FramePolygonsTranslation.y
                        xb(0) = NodeB(0).x + (TranslationCorrectionOnDepth + TranslationCorrectionOnDepth6) * FramePolygonsTranslation.x
                        yb(0) = NodeB(0).y + (TranslationCorrectionOnDepth + TranslationCorrectionOnDepth6) * FramePolygonsTranslation.y
                        zb(0) = NodeB(0).z
                        xb(2) = NodeB(2).x + (0 + TranslationCorrectionOnDepth3) * FramePolygonsTranslation.x
                        yb(2) = NodeB(2).y + (0 + TranslationCorrectionOnDepth3) * FramePolygonsTranslation.y
                        zb(2) = NodeB(2).z - TranslationOfTheSecondFrameOnThePanel
                        xb(1) = NodeB(1).x + (0 + TranslationCorrectionOnDepth3) * FramePolygonsTranslation.x
                        yb(1) = NodeB(1).y + (0 + TranslationCorrectionOnDepth3) * FramePolygonsTranslation.y
                        zb(1) = NodeB(1).z
                        zb(3) = NodeB(3).z - TranslationOfTheSecondFrameOnThePanel
                    Else

                        xa(0) = NodeA(1).x - (TranslationCorrectionOnDepth + TranslationCorrectionOnDepth6) * FramePolygonsTranslation.x
                        ya(0) = NodeA(1).y - (TranslationCorrectionOnDepth + TranslationCorrectionOnDepth6) * FramePolygonsTranslation.y
                        za(0) = NodeA(1).z
                        xa(1) = NodeA(0).x + (0 + TranslationCorrectionOnDepth4) * FramePolygonsTranslation.x
                        ya(1) = NodeA(0).y + (0 + TranslationCorrectionOnDepth4) * FramePolygonsTranslation.y
                        za(1) = NodeA(0).z
                        xa(2) = NodeA(3).x + (0 + TranslationCorrectionOnDepth4) * FramePolygonsTranslation.x
                        ya(2) = NodeA(3).y + (0 + TranslationCorrectionOnDepth4) * FramePolygonsTranslation.y
                        za(2) = NodeA(3).z - TranslationOfTheSecondFrameOnThePanel
                        xa(3) = NodeA(2).x - (TranslationCorrectionOnDepth + TranslationCorrectionOnDepth6) * FramePolygonsTranslation.x
                        ya(3) = NodeA(2).y - (TranslationCorrectionOnDepth + TranslationCorrectionOnDepth6) * FramePolygonsTranslation.y
                        za(3) = NodeA(2).z - TranslationOfTheSecondFrameOnThePanel

                        For j = 0 To 3
                            xb(j) = NodeB(j).x
                            yb(j) = NodeB(j).y
                            zb(j) = NodeB(j).z
                        Next j
                        xb(2) = xb(3) + (TranslationCorrectionOnDepth + TranslationCorrectionOnDepth6) * FramePolygonsTranslation.x
                        yb(2) = yb(3) + (TranslationCorrectionOnDepth + TranslationCorrectionOnDepth6) * FramePolygonsTranslation.y
                        xb(1) = xb(0) + (TranslationCorrectionOnDepth + TranslationCorrectionOnDepth6) * FramePolygonsTranslation.x
                        yb(1) = yb(0) + (TranslationCorrectionOnDepth + TranslationCorrectionOnDepth6) * FramePolygonsTranslation.y
                        zb(2) = zb(2) - TranslationOfTheSecondFrameOnThePanel
                        zb(3) = zb(3) - TranslationOfTheSecondFrameOnThePanel
                    End If

                    ' ORIZZONTALE -> FAT != WALL
                    'FRAME A and B
                    AttachedDrawings.AdditionalFaces.Add(New Polygon(Polygon.PolygonType.Face, model, Me, Polygon.WhatsInSourceElementType.ElementDrawing, 4, "", False, System.Drawing.Color.AliceBlue, System.Drawing.Color.AliceBlue, False))
                    AttachedDrawings.AdditionalFaces.Add(New Polygon(Polygon.PolygonType.Face, model, Me, Polygon.WhatsInSourceElementType.ElementDrawing, 4, "", False, System.Drawing.Color.AliceBlue, System.Drawing.Color.AliceBlue, False))
                    ' Width is the corner-2 frame length; the height is reduced as in the first
                    ' pair.
                    AttachedDrawings.AdditionalFaces.PolygonCollection(J1).Update(xa, ya, za, TranslationCorrectionOnDepth6, Depth - TranslationOfTheSecondFrameOnThePanel, Trace.Normal, GetTexture, DXiView.MaterialEnum.MaterialDifColor, camTemplate, False, False, fiberTemplate, False, 100, OverrideCAM, OverrideFibers)
                    AttachedDrawings.AdditionalFaces.PolygonCollection(J1 + 1).Update(xb, yb, zb, TranslationCorrectionOnDepth6, Depth - TranslationOfTheSecondFrameOnThePanel, CType(Trace.Normal.MultipliedBy(-1), Vector3F), GetTexture, DXiView.MaterialEnum.MaterialDifColor, camTemplate, False, False, fiberTemplate, False, 100, OverrideCAM, OverrideFibers)
                    AttachedDrawings.ConnectAdditionalFaces(Me, J1, J1 + 1, ElementAttachedDrawings.ConnectionSchemeEnum.Panel)
                    J1 += AttachedDrawings.AdditionalFaces.Count
                End If
            End If


            ' Symbols are cleared before the optional rebuild, so turning the option off removes
            ' old symbols.
            MappedDrawings.Clear() 'svuota la mappa del disegno vettoriale

            ' Everything below maps state symbols onto the faces and runs only when that option is
            ' on.
            If model.DrawVectorialDwgOnPanels Then

                ' Size multiplier for the normal offset of the diagonal-spring symbol.
                Dim scalecoeff As Single = 1.0
                Dim ninvertiCulling As Boolean = False

                ' normVD may be reversed below so that it points from NodeA toward NodeB.
                Dim normVD As New Vector3F(Me.Normal)

                ' A symbol is drawn only for diagonal spring 0, and only when its state is not
                ' unloaded and not one of the elastic states.
                If CurrentSpringStatus(0) <> SpringState.Unloaded AndAlso _
                    CurrentSpringStatus(0) <> SpringState.CoulombElastic AndAlso _
                    CurrentSpringStatus(0) <> SpringState.ElasticTraction AndAlso _
                    CurrentSpringStatus(0) <> SpringState.ElasticCompression Then

                    ' Spring on face A
                    If model.FrameDiagramsAreShown Then
                        ' When frame diagrams are shown, the symbol sits at plus and minus the
                        ' panel normal, with no displacement offset.
                        MapVectorialDrawing(CurrentSpringStatus(0), _
                                            Me.Normal.x * scalecoeff, _
                                            Me.Normal.y * scalecoeff, _
                                            Me.Normal.z * scalecoeff, _
                                            1, False, False, ElementFace.FaceA)
                        MapVectorialDrawing(CurrentSpringStatus(0), _
                                            -Me.Normal.x * scalecoeff, _
                                            -Me.Normal.y * scalecoeff, _
                                            -Me.Normal.z * scalecoeff, _
                                            1, False, True, ElementFace.FaceA)
                    Else

                        Dim invCulling As Boolean
                        ' Culling flips with the sign of corner 0's x displacement.
                        If CurrentXDeformation(0) < 0 Then
                            invCulling = True

                        Else
                            invCulling = False
                        End If

                        Dim s0x, s0y, s0z As Single
                        Dim s1x, s1y, s1z As Single
                        Dim s2x, s2y, s2z As Single
                        Dim s3x, s3y, s3z As Single

                        ' The symbol is placed at the scaled mean displacement of corners 0 and 2.
                        ' Example: DefScaleTotal=100 with x displacements 0.01 and 0.03 gives an
                        ' offset of 2. The geometric view uses zero displacement.
                        If model.ShowComputationalModel Then
                            s0x = CurrentXDeformation(0)
                            s0y = CurrentYDeformation(0)
                            s0z = CurrentZDeformation(0)
                            s1x = CurrentXDeformation(1)
                            s1y = CurrentYDeformation(1)
                            s1z = CurrentZDeformation(1)
                            s2x = CurrentXDeformation(2)
                            s2y = CurrentYDeformation(2)
                            s2z = CurrentZDeformation(2)
                            s3x = CurrentXDeformation(3)
                            s3y = CurrentYDeformation(3)
                            s3z = CurrentZDeformation(3)

                        Else
                            ' The corner 1 and corner 3 values are not needed for the placement
                            ' and are left at zero.
                            s0x = 0
                            s2x = 0
                            s2y = 0
                            s0y = 0
                            s0z = 0
                            s2z = 0
                        End If

                        ' In the geometric view the normal is turned to point from face A toward
                        ' face B, and the culling for face A is inverted to match.
                        If Not model.ShowComputationalModel Then
                            Dim CrossingVectors As New Vector3F(NodeA(0), NodeB(0))
                            CrossingVectors.Normalize()
                            If Me.Normal.ScalarProduct(CrossingVectors) < 0 Then
                                normVD.Multiply(-1)
                                ninvertiCulling = True
                            End If

                        End If

                        ' SPRING 0 ON FACE A
                        MapVectorialDrawing(CurrentSpringStatus(0), _
                                            CType(model.DefScaleTotal * 0.5 * (s0x + s2x) + normVD.x * scalecoeff, Single), _
                                            CType(model.DefScaleTotal * 0.5 * (s0y + s2y) + normVD.y * scalecoeff, Single), _
                                            CType(model.DefScaleTotal * 0.5 * (s0z + s2z) + normVD.z * scalecoeff, Single), _
                                            0.85, invCulling, ninvertiCulling, ElementFace.FaceA)
                        ' SPRING 0 ON FACE B
                        MapVectorialDrawing(CurrentSpringStatus(0), _
                                            CType(model.DefScaleTotal * 0.5 * (s0x + s2x) - normVD.x * scalecoeff, Single), _
                                            CType(model.DefScaleTotal * 0.5 * (s0y + s2y) - normVD.y * scalecoeff, Single), _
                                            CType(model.DefScaleTotal * 0.5 * (s0z + s2z) - normVD.z * scalecoeff, Single), _
                                           0.85, invCulling, Not ninvertiCulling, ElementFace.FaceB)

                    End If
                End If

                '*** ------------------------------ INTERFACES OF THE PANEL -----------------------------------
                If Interfaces.Count > 0 Then

                    ' Spring-state symbols are drawn along each interface edge of the panel. The
                    ' two corner displacements of the side that faces the interface are passed so
                    ' the band can follow the deformed edge.
                    Dim derivTransv0, derivTransv1 As Vector3F
                    Dim ie As InterfaceEdge
                    ' Null entries in Interfaces are skipped.
                    For Each ie In Interfaces
                        If Not ie Is Nothing Then
                            ' A horizontal interface above the panel centre takes corners 2 and 3;
                            ' one below takes corners 0 and 1.
                            If ie.Interf.IsHorizontal() Then
                                ' Compares the interface's first node height with the panel centre
                                ' from G().
                                If (ie.Interf.Node(0).z > G.z) Then
                                    derivTransv0 = New Vector3F(CurrentXDeformation(2), CurrentYDeformation(2), CurrentZDeformation(2)).MultipliedBy(model.DefScaleTotal)
                                    derivTransv1 = New Vector3F(CurrentXDeformation(3), CurrentYDeformation(3), CurrentZDeformation(3)).MultipliedBy(model.DefScaleTotal)
                                Else
                                    derivTransv0 = New Vector3F(CurrentXDeformation(0), CurrentYDeformation(0), CurrentZDeformation(0)).MultipliedBy(model.DefScaleTotal)
                                    derivTransv1 = New Vector3F(CurrentXDeformation(1), CurrentYDeformation(1), CurrentZDeformation(1)).MultipliedBy(model.DefScaleTotal)
                                End If
                            Else
                                ' For a non-horizontal interface, the sign of the dot product of
                                ' edge 1–0 with the interface-to-centre vector chooses corners 1,2
                                ' or corners 3,0.
                                Dim CrossingVectors As New Vector3F(ComputationalNode(1).GetAsVector3F, ComputationalNode(0).GetAsVector3F)
                                Dim secvect As New Vector3F(ie.Interf.Node(0).GetAsVector3F, G)
                                Dim cridot As Single = CrossingVectors.ScalarProduct(secvect)
                                ' Ties in the sign test take the 3,0 side.
                                If cridot > 0 Then
                                    derivTransv0 = New Vector3F(CurrentXDeformation(1), CurrentYDeformation(1), CurrentZDeformation(1)).MultipliedBy(model.DefScaleTotal)
                                    derivTransv1 = New Vector3F(CurrentXDeformation(2), CurrentYDeformation(2), CurrentZDeformation(2)).MultipliedBy(model.DefScaleTotal)
                                Else
                                    derivTransv0 = New Vector3F(CurrentXDeformation(3), CurrentYDeformation(3), CurrentZDeformation(3)).MultipliedBy(model.DefScaleTotal)
                                    derivTransv1 = New Vector3F(CurrentXDeformation(0), CurrentYDeformation(0), CurrentZDeformation(0)).MultipliedBy(model.DefScaleTotal)
                                End If
                            End If
                            ' A negative layer means this interface has no transversal springs on
                            ' this panel's side, and it is skipped.
                            Dim layer As Integer = ie.Interf.GetTransversalSpringLayer(Me)
                            ' Layer 1 reads SpringsTransversal1 and any other non-negative layer
                            ' reads SpringsTransversal0.
                            If layer >= 0 Then

                                Dim sc As SpringCollection
                                If layer = 1 Then
                                    sc = ie.Interf.SpringsTransversal1
                                Else
                                    sc = ie.Interf.SpringsTransversal0 '' nodi_molle = 0

                                End If

                                ' Groups runs of consecutive springs that share a simplified
                                ' state, so that each run is drawn as one band.
                                Dim group_start, group_end As Integer
                                Dim group_state_current, group_state As SpringStateSimple

                                ' Unassigned marks that no run has started yet.
                                group_state_current = SpringStateSimple.Unassigned

                                ' The checks run in a fixed order: yielded in traction, rupture in
                                ' traction, yielded in compression, rupture in compression,
                                ' otherwise elastic. A spring matching two tests takes the first.
                                For i As Integer = 0 To sc.Count - 1
                                    ' Each spring's current state is read through UtilModel
                                    ' helpers and reduced to one simple state.
                                    If UtilModel.IsYielded(sc(i).CurrentState, SpringStateVerse.Traction) Then
                                        group_state = SpringStateSimple.PlasticTraction
                                    ElseIf UtilModel.IsRupture(sc(i).CurrentState, SpringStateVerse.Traction) Then
                                        group_state = SpringStateSimple.RuptureTraction
                                    ElseIf UtilModel.IsYielded(sc(i).CurrentState, SpringStateVerse.Compression) Then
                                        group_state = SpringStateSimple.PlasticCompression
                                    ElseIf UtilModel.IsRupture(sc(i).CurrentState, SpringStateVerse.Compression) Then
                                        group_state = SpringStateSimple.RuptureCompression
                                    Else
                                        group_state = SpringStateSimple.Elastic
                                    End If

                                    ' A change of state sends the previous run to
                                    ' process_spring_group and starts a new run. Example:
                                    ' E,E,P,P,E gives runs 0–1, 2–3 and 4–4, and only the plastic
                                    ' run 2–3 is drawn.
                                    If group_state_current = SpringStateSimple.Unassigned Then
                                        'first state
                                        group_state_current = group_state
                                        group_start = i
                                        group_end = i
                                    ElseIf group_state_current = group_state Then
                                        group_end = i
                                    Else
                                        'process spring group
                                        process_spring_group(ie, layer, group_start, group_end, group_state_current, normVD, ninvertiCulling, Depth, TranslationOfTheSecondFrameOnThePanel, TranslationOfOtherFramesOnThePanel2, CType(0, Single), derivTransv0, derivTransv1)
                                        'restart
                                        group_state_current = group_state
                                        group_start = i
                                        group_end = i
                                    End If
                                Next
                                ' The last run is sent after the loop. With no springs, the state
                                ' stays Unassigned and the call returns at once. The positional
                                ' arguments are Depth as shiftUp, the edge 0–3 offset as
                                ' shiftLeft, the edge 1–2 offset as shiftRight, zero shiftDown and
                                ' the two corner displacements.
                                process_spring_group(ie, layer, group_start, group_end, group_state_current, normVD, ninvertiCulling, Depth, TranslationOfTheSecondFrameOnThePanel, TranslationOfOtherFramesOnThePanel2, CType(0, Single), derivTransv0, derivTransv1)


                            End If
                        End If
                    Next
                End If
            End If
        End If
' Target of the GoTo in the computational-node check.
esci:
    End Sub

    ''' <summary>
    ''' Returns the frame's section axes in global terms according to its section orientation. For
    ''' any other orientation frX and frY are left as the caller passed them.
    ''' </summary>
    Private Sub get_column_directions(ByVal fr As Frame, ByRef frX As TDBPoint, ByRef frY As TDBPoint)
        ' Axis2 and Axis3 swap which reference-system axis is treated as the section's X.
        Select Case fr.SectionOrientation
            Case Frame.SectionOrientationEnum.Axis2 ' DB HINT - REMEMBER THIS IS THE UPPER PANEL ON THE LEFT WITH AXIS 2 REFERENCE SECTION
                frX = New TDBPoint(fr.GetReferenceSystem.GlobalY)
                frY = New TDBPoint(fr.GetReferenceSystem.GlobalZ)
            Case Frame.SectionOrientationEnum.Axis3
                frX = New TDBPoint(fr.GetReferenceSystem.GlobalZ)
                frY = New TDBPoint(fr.GetReferenceSystem.GlobalY)
            Case Frame.SectionOrientationEnum.Biased
                frX = New TDBPoint(fr.GetReferenceSystem.GlobalY)
                frY = New TDBPoint(fr.GetReferenceSystem.GlobalZ)
                ' For Biased sections the longer of the two vectors is used for both axes.
                If frX.Abs() > frY.Abs Then  '** Scelgo quello più grande e lo associo ad entrambi
                    frY = frX
                Else
                    frX = frY
                End If
            Case Else
                '** UNDETERMINED. Assumo l'asse x come quello principale
        End Select
    End Sub
    ''' <summary>
    ''' Draws one run of transversal springs, group_start to group_end, as a state symbol on both
    ''' faces. Elastic and unassigned runs draw nothing. The run is placed at the midpoint between
    ''' its first and last springs, scaled along the panel's narrow direction, and optionally
    ''' shifted toward the interface side.
    ''' </summary>
    Private Sub process_spring_group(ByVal ie As InterfaceEdge, _
                                     ByVal layer As Integer, _
                                     ByVal group_start As Integer, _
                                     ByVal group_end As Integer, _
                                     ByVal group_state As SpringStateSimple, _
                                     ByVal normVD As Vector3F, _
                                     ByVal invCulling As Boolean, _
                                     Optional ByVal shiftUp As Single = 0, _
                                     Optional ByVal shiftLeft As Single = 0, _
                                     Optional ByVal shiftRight As Single = 0, _
                                     Optional ByVal shiftDown As Single = 0, _
                                     Optional ByVal p0_panel As Vector3F = Nothing, _
                                     Optional ByVal p1_panel As Vector3F = Nothing)

        ' In VB each name in this Dim receives its own new vector, so p0spring and p1spring are
        ' separate objects.
        Dim p0spring, p1spring As New Vector3F
        Dim p0springRotated, p1springRotated As New Vector3F


        ' Only plastic and rupture runs produce a symbol.
        If group_state = SpringStateSimple.Elastic Or group_state = SpringStateSimple.Unassigned Then Exit Sub

        ' Interface length, used to turn each spring's distance into a fraction of the way between
        ' the two corners.
        Dim il As Single = UtilModel.DistanceBetween(ie.Interf.Node(1), ie.Interf.Node(0))

        ' Layer 0 reads SpringsTransversal0 and their Distance(0); the other branch reads
        ' SpringsTransversal1 and Distance(1).
        If layer = 0 Then
            ' spring 0 has distance from panel 0 different from zero
            p0spring.Assign(ie.Interf.SpringsTransversal0(group_start).GetPointPosition(Me, False))
            ' Spring positions are taken relative to this panel.
            p1spring.Assign(ie.Interf.SpringsTransversal0(group_end).GetPointPosition(Me, False))  ' nt is in local ref. sys
            ' In the computational view each end is moved by the corner displacement interpolated
            ' at its distance along the interface. Example: a distance of il/4 adds 75% of
            ' p0_panel plus 25% of p1_panel.
            If model.ShowComputationalModel Then
                p0springRotated.x = p0_panel.x - (p0_panel.x - p1_panel.x) * ie.Interf.SpringsTransversal0(group_start).Distance(0) / il
                p0springRotated.y = p0_panel.y - (p0_panel.y - p1_panel.y) * ie.Interf.SpringsTransversal0(group_start).Distance(0) / il
                p0springRotated.z = p0_panel.z - (p0_panel.z - p1_panel.z) * ie.Interf.SpringsTransversal0(group_start).Distance(0) / il
                p1springRotated.x = p0_panel.x - (p0_panel.x - p1_panel.x) * ie.Interf.SpringsTransversal0(group_end).Distance(0) / il
                p1springRotated.y = p0_panel.y - (p0_panel.y - p1_panel.y) * ie.Interf.SpringsTransversal0(group_end).Distance(0) / il
                p1springRotated.z = p0_panel.z - (p0_panel.z - p1_panel.z) * ie.Interf.SpringsTransversal0(group_end).Distance(0) / il

                ' The interpolated displacement is added to each end point.
                p0spring.Sum(p0springRotated)
                p1spring.Sum(p1springRotated)
            End If



        Else
            ' spring 0 has distance from panel 0 different from zero
            p0spring.Assign(ie.Interf.SpringsTransversal1(group_start).GetPointPosition(Me, False))
            p1spring.Assign(ie.Interf.SpringsTransversal1(group_end).GetPointPosition(Me, False))  ' nt is in local ref. sys
            If model.ShowComputationalModel Then
                p0springRotated.x = p0_panel.x - (p0_panel.x - p1_panel.x) * ie.Interf.SpringsTransversal1(group_start).Distance(1) / il
                p0springRotated.y = p0_panel.y - (p0_panel.y - p1_panel.y) * ie.Interf.SpringsTransversal1(group_start).Distance(1) / il
                p0springRotated.z = p0_panel.z - (p0_panel.z - p1_panel.z) * ie.Interf.SpringsTransversal1(group_start).Distance(1) / il
                p1springRotated.x = p0_panel.x - (p0_panel.x - p1_panel.x) * ie.Interf.SpringsTransversal1(group_end).Distance(1) / il
                p1springRotated.y = p0_panel.y - (p0_panel.y - p1_panel.y) * ie.Interf.SpringsTransversal1(group_end).Distance(1) / il
                p1springRotated.z = p0_panel.z - (p0_panel.z - p1_panel.z) * ie.Interf.SpringsTransversal1(group_end).Distance(1) / il

                p0spring.Sum(p0springRotated)
                p1spring.Sum(p1springRotated)
            End If

        End If
        ' --- end of the spring line ---

        Dim p0 As Vector3F
        Dim target As UtilBase.EdgeMappingOrientation
        Dim sx, sy, spring_lenght As Single
        Dim ng, nt As Vector3F
        Dim shiftX, shiftY, shiftNt As Single
        ' In the geometric view the end points are first mapped from the computational to the
        ' geometric frame, then shifted along the normal by the normal part of the offset between
        ' corner 0 and computational corner 0.
        If Not model.ShowComputationalModel Then
            ' Uses corners 0 and 2 as the two reference pairs for the per-axis mapping.
            p0spring = linearTransform(p0spring, 0, 2)
            p1spring = linearTransform(p1spring, 0, 2)

            ' JK is that offset measured along normVD, and it is removed from both end points.
            Dim J As Vector3F = New Vector3F(Me.Node(0).GetAsVector3F, Me.ComputationalNode(0).GetAsVector3F)
            Dim JK As Single = normVD.ScalarProduct(J)
            Dim JM As New Vector3F(normVD)
            JM.Multiply(-JK)
            p0spring.Sum(JM)
            p1spring.Sum(JM)

        End If
        ' The symbol is anchored at the midpoint of the run's two end points.
        p0 = New Vector3F

        p0.Mean(p0spring, p1spring)
        ' Same side rule as in UpdatePolygons: above or below the centre for horizontal
        ' interfaces, and the sign of the edge 1–0 dot product for the others.
        If ie.Interf.IsHorizontal() Then
            If (ie.Interf.Node(0).z > G.z) Then
                target = UtilBase.EdgeMappingOrientation.PositiveY
            Else
                target = UtilBase.EdgeMappingOrientation.NegativeY
            End If
        Else
            ' Ties take NegativeX.
            Dim CrossingVectors As New Vector3F(ComputationalNode(1).GetAsVector3F(), ComputationalNode(0).GetAsVector3F())
            Dim secvect As New Vector3F(ie.Interf.Node(0).GetAsVector3F, G)
            Dim cridot As Single = CrossingVectors.ScalarProduct(secvect)
            If cridot > 0 Then
                target = UtilBase.EdgeMappingOrientation.PositiveX
            Else
                target = UtilBase.EdgeMappingOrientation.NegativeX

            End If

        End If
        '** Giusto per avere un ordine di grandezza adeguato nel rappresentare tagli e mensole
        ' disegna questi diagrammi scalati nella direzione (stretta) del pannello. 
        spring_lenght = ie.Interf.TransversalSpan
        ' Length across the interface plus the run's own length, divided by the panel dimension
        ' along that edge. Example: a run of 100 with a span of 20 on a 300 base gives sx=0.4.
        Select Case target
            Case UtilBase.EdgeMappingOrientation.NegativeY, UtilBase.EdgeMappingOrientation.PositiveY
                sx = (UtilBase.DistanceBetween(p0spring, p1spring) + spring_lenght) / GetXDimension
                sy = 1
            Case Else
                sx = (UtilBase.DistanceBetween(p0spring, p1spring) + spring_lenght) / GetYDimension
                sy = 1
        End Select

        ' Offsets are expressed relative to the computational centre, because the symbols are
        ' mapped relative to the element.
        ng = GetComputationalGCentre()
        nt = New Vector3F
        ' The faces are offset by one normal unit on each side.
        shiftX = 1

        ' shiftNt is subtracted from z only for the two side classes.
        shiftNt = 0
        If Not model.ShowComputationalModel Then
            ' In the geometric view, when all shifts are zero the symbol is not moved sideways.
            If shiftDown = 0 And shiftLeft = 0 And shiftRight = 0 And shiftUp = 0 Then
                '' nessun spostamento
                nt = New Vector3F(0, 0, 0)
                shiftY = 0
            Else
                ' nt is the unit vector between the computational centre and the interface
                ' midpoint.
                Dim node_middle As New Vector3F
                UtilModel.AssignVectorToMidPoint(node_middle, ie.Interf.Node(0), ie.Interf.Node(1), 0.5)
                nt = New Vector3F(ng, node_middle)
                nt.Normalize()
                Dim vvGlob As New Vector3F(0, 0, 1)
                Dim vx As Vector3F = GetReferenceSystem().DirX

                ' With a unit nt, a dot product beyond ±0.6 means nt lies within about 53 degrees
                ' of that axis. Global Z is tested first, then the panel's X; a direction that
                ' matches neither gets no shift.
                If vvGlob.ScalarProduct(nt) < -0.6 Then
                    ' UP
                    shiftY = shiftUp
                ElseIf vx.ScalarProduct(nt) < -0.6 Then
                    ' RIgHT 
                    shiftY = shiftRight
                    shiftNt = shiftUp
                ElseIf vx.ScalarProduct(nt) > 0.6 Then
                    ' LEFT
                    shiftY = shiftLeft
                    shiftNt = shiftUp
                ElseIf vvGlob.ScalarProduct(nt) > 0.6 Then
                    ' DOWN
                    shiftY = shiftDown
                Else
                    shiftY = 0

                End If

            End If
        End If

        ' Face A symbol: relative anchor plus the normal offset plus the sideways shift.
        MapVectorialDrawingCode(group_state, _
         target, _
         CType(p0.x - ng.x + normVD.x * shiftX + nt.x * shiftY, Single), _
         CType(p0.y - ng.y + normVD.y * shiftX + nt.y * shiftY, Single), _
         CType(p0.z - ng.z + normVD.z * shiftX + nt.z * shiftY - shiftNt, Single), _
         sx, sy, ElementFace.FaceA, invCulling) 'Face A

        ' Face B symbol: the normal offset is reversed and so is the culling flag.
        MapVectorialDrawingCode(group_state, _
                     target, _
                     CType(p0.x - ng.x - normVD.x * shiftX + nt.x * shiftY, Single), _
                     CType(p0.y - ng.y - normVD.y * shiftX + nt.y * shiftY, Single), _
                     CType(p0.z - ng.z - normVD.z * shiftX + nt.z * shiftY - shiftNt, Single), _
                     sx, sy, ElementFace.FaceB, Not invCulling) 'Face B


    End Sub
    ''' <summary>
    ''' Global displacement of the given node, found through FindComputationalNode; a node that is
    ''' not one of this panel's gives zeros.
    ''' </summary>
    Public Overrides Sub NodeDisplacements(ByVal node As Node, ByRef x As Single, ByRef y As Single, ByRef z As Single)
        ' The returned index selects the corner passed to the per-corner getters.
        Dim nn As Integer = FindComputationalNode(node)
        If nn > -1 Then
            x = CurrentXDeformation(nn)
            y = CurrentYDeformation(nn)
            z = CurrentZDeformation(nn)
        Else
            x = 0
            y = 0
            z = 0
        End If
    End Sub
    ''' <summary>
    ''' Same lookup, but returns the local-axis displacements.
    ''' </summary>
    Public Overrides Sub NodeLocalDisplacements(ByVal node As Node, ByRef x As Single, ByRef y As Single, ByRef z As Single)
        Dim nn As Integer = FindComputationalNode(node)
        If nn > -1 Then
            x = CurrentXLocalDeformation(nn)
            y = CurrentYLocalDeformation(nn)
            z = CurrentZLocalDeformation(nn)
        Else
            x = 0
            y = 0
            z = 0
        End If
    End Sub
    ''' <summary>
    ''' Converts the node's global displacement into the wall's local axes.
    ''' </summary>
    Public Sub NodeWallDisplacements(ByVal node As Node, ByRef x As Single, ByRef y As Single, ByRef z As Single)
        Dim xg, yg, zg As Single
        NodeDisplacements(node, xg, yg, zg)
        Dim vGlob As New Vector3F(xg, yg, zg)
        ' Uses the wall's displacement conversion, so only the direction changes and the origin
        ' plays no part.
        Dim vLocW As Vector3F = Wall.GetReferenceSystem.ConvertDispFromGlobal(vGlob)
        x = vLocW.x
        y = vLocW.y
        z = vLocW.z
    End Sub

    ''' <summary>
    ''' Works out how far each corner is shifted inward to make room for the interfaces drawn along
    ''' its edges. Each edge with an interface shifts both of its corners along the edge's inward
    ''' direction by half the view's interface thickness times the largest interface thickness on
    ''' that edge. A corner shared by two such edges gets both shifts. The result is then passed on
    ''' to each interface vertex that belongs to this panel.
    ''' </summary>
    Public Overrides Sub ComputeNodeOffset()
        ' With no block level all offsets are zero and interfaces are left unchanged.
        If model.BlockLevel = Model.BlockLevels.None Then
            NodeOffset(0).Sett(0, 0, 0)
            NodeOffset(1).Sett(0, 0, 0)
            NodeOffset(2).Sett(0, 0, 0)
            NodeOffset(3).Sett(0, 0, 0)
            Exit Sub
        End If

        '*** Calcola l'offset che viene considerato per l'incertezza geometrica
        Dim shiftx, shifty, shiftz As Single
        ' Example: InterfaceThickness 10 gives 5, so an edge whose thickest interface is 2 shifts
        ' its corners by 10.
        Dim shiftNode As Single = model.ViewOptions.InterfaceThickness / 2
        Dim th(3) As Single
        Dim l(3) As Single
        ' Thick and th2 are Integers, so a fractional interface thickness is rounded when stored.
        Dim Thick As Integer
        Dim ln(3), ll(3), lz(3) As Single
        Dim i As Integer
        Dim i1 As Integer
        Dim th2 As Integer
        Dim thux, thuy As Single
        For i = 0 To 3
            ll(i) = 0
            ln(i) = 0
            lz(i) = 0
        Next
        ' Plan components of the panel's local axes. Edge 0 uses +DirY, edge 1 −DirX, edge 2 −DirY
        ' and edge 3 +DirX as its inward direction.
        Dim nex, ney, nez As Single
        nex = MainReferenceSystem.DirX.x
        ney = MainReferenceSystem.DirX.y
        nez = MainReferenceSystem.DirY.x
        Dim ney2 As Single = MainReferenceSystem.DirY.y

        ' Each edge i runs from corner i to corner nxt(i).
        For i = 0 To 3

            i1 = nxt(i)
            Select Case i
                Case 0 : thux = nez : thuy = ney2
                Case 1 : thux = -nex : thuy = -ney
                Case 2 : thux = -nez : thuy = -ney2
                Case 3 : thux = nex : thuy = ney

            End Select


            ' Only interfaces lying on this edge count, and the thickest one wins.
            th2 = 0
            For Each ie As InterfaceEdge In Interfaces
                If ie.IsIncludedInEdge(Node(i), Node(i1)) Then
                    Thick = ie.Thickness()
                    If Thick > th2 Then th2 = Thick
                End If
            Next
            'primo nodo estremo
            If th2 > 0 Then
                ' The local shift is converted through the wall and added to both corners of the
                ' edge.
                l(i) = thux * shiftNode * th2
                th(i) = thuy * shiftNode * th2
                Wall.ConvertDispToGlobal(l(i), th(i), 0, shiftx, shifty, shiftz)
                ll(i) = ll(i) + shiftx
                lz(i) = lz(i) + shifty
                ln(i) = ln(i) + shiftz
                ll(i1) = ll(i1) + shiftx
                lz(i1) = lz(i1) + shifty
                ln(i1) = ln(i1) + shiftz
            End If
        Next
        ' The totals are stored per corner in x, y, z order.
        Me.NodeOffset(0).Sett(ll(0), lz(0), ln(0))
        Me.NodeOffset(1).Sett(ll(1), lz(1), ln(1))
        Me.NodeOffset(2).Sett(ll(2), lz(2), ln(2))
        Me.NodeOffset(3).Sett(ll(3), lz(3), ln(3))

        ' An interface vertex that belongs to this panel gets the corner offsets weighted by its
        ' point's coefficient for each corner, so a vertex part-way along an edge gets a blend of
        ' the two end offsets.
        For Each ie As InterfaceEdge In Interfaces
            For i = 0 To 3
                If Not ie.Interf.Vertex(i) Is Nothing Then
                    If Not ie.Interf.Vertex(i).GetElement Is Nothing AndAlso ie.Interf.Vertex(i).GetElement Is Me Then
                        Dim xo, yo, zo As Single
                        Dim w As Single
                        xo = 0
                        yo = 0
                        zo = 0
                        For i1 = 0 To 3
                            ' Weights come from the vertex's point, one per geometric corner.
                            w = ie.Interf.Vertex(i).GetPoint.GetCoefficient(Me.Node(i1))
                            xo = xo + ll(i1) * w
                            yo = yo + lz(i1) * w
                            zo = zo + ln(i1) * w
                        Next
                        ie.Interf.SetNodeOffset(i, xo, yo, zo)
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Spring anchor point for vertex i. Indexes outside 0–3 raise error 200, and entries stay
    ''' Nothing until PostComputationalNodes or the copy constructor fills them.
    ''' </summary>
    Public Overrides Function GetVertexForSpring(ByVal i As Integer) As PointOfElement

        If (i < 0) Or (i > 3) Then Error 200

        Return NodeAsPointOfElement(i)
    End Function


    Public Overrides Sub DrawSprings(ByVal DXView As DXModelView, ByVal DrawingMode As MainModelDrawer.DrawingModeType)

    End Sub


    ''' <summary>
    ''' Allocates the face list: six faces in the thick geometric view (the two faces filled by
    ''' UpdatePolygons plus the four from ConnectPolygons), otherwise one. When local axes are
    ''' shown, three axis lines follow the faces. Because the count is fixed from the view options
    ''' at call time, InitPolygons has to run again when those options change.
    ''' </summary>
    Public Overrides Sub InitPolygons()
        Dim n As Integer

        ' Same condition that UpdatePolygons uses to decide between two faces and one.
        If Not model.ShowComputationalModel And model.ViewOptions.ShowElementThickness And (Not model.ViewOptions.QuickRegen) Then
            n = 6
        Else
            n = 1
        End If
        ' Axis lines are indexed right after the faces: X at n, Y at n+1, Z at n+2.
        If ShowMyLocalAxes() Then
            AttachedDrawings.InitFacesAndLines(n, 3, Polygon.WhatsInSourceElementType.ElementDrawing, Polygon.WhatsInSourceElementType.XAxis, 4, 2, _
                                               Color.White, Color.Black, Color.Black, False)

            AttachedDrawings.XAxisIndex = n
            AttachedDrawings.yAxisIndex = n + 1
            AttachedDrawings.zAxisIndex = n + 2
        Else
            AttachedDrawings.InitFaces(n, Polygon.WhatsInSourceElementType.ElementDrawing, 4, _
                                       Color.White, Color.Black, False)
        End If
        ' Text and spring drawing are set up in both cases.
        AttachedDrawings.InitText()
        AttachedDrawings.HasToIncludeSprings()

    End Sub


    ''' <summary>
    ''' Label text: the Id while diagonal spring 0 has the zero state, otherwise the name of that
    ''' state.
    ''' </summary>
    Public Overrides Function StringToShow() As String
        'Appare la stringa del Nome della superficie
        Dim c As Integer
        ' The integer state is compared with zero, which is also what CurrentSpringStatus gives
        ' when there is no response.
        c = CInt(CurrentSpringStatus(0))
        If c = 0 Then
            Return Trim(Str(Id))
        Else
            Return UtilModel.SpringStateString(CType(c, SpringState), True)
        End If
    End Function

    ''' <summary>
    ''' Average of the four geometric corners.
    ''' </summary>
    Public Overrides Function CameraViewPoint() As Vector3F
        Return New Vector3F(0.25 * (Node(0).x + Node(1).x + Node(2).x + Node(3).x), _
                            0.25 * (Node(0).y + Node(1).y + Node(2).y + Node(3).y), _
                            0.25 * (Node(0).z + Node(1).z + Node(2).z + Node(3).z))
    End Function



    Public Overrides Sub RunCommand(ByVal comid As Integer)
        MyBase.RunCommand(comid)
    End Sub

    ''' <summary>
    ''' Returns the first failing check: 1 doubled nodes, 2 non-planar, 3 node layout, 4 properties;
    ''' 0 means all passed. Later checks do not run once one fails.
    ''' </summary>
    Public Overrides Function Check() As Integer
        If Not check_doublednodes() Then Return 1
        If Not check_planarity() Then Return 2
        If Not check_noderect() Then Return 3
        If Not check_properties() Then Return 4
        Return 0
    End Function
    ''' <summary>
    ''' Valid only with a positive Id and a positive thickness.
    ''' </summary>
    Private Function check_properties() As Boolean
        If Me.Id < 1 Then Return False
        If GetThickness() <= 0 Then Return False

        Return True
    End Function
    ''' <summary>
    ''' Writes the panel's record between bracket markers as code/value pairs. inSerialize reads the
    ''' pairs in any order, but some meanings depend on order: FORMATTYPE must come before FORMAT,
    ''' and TRACE before REGION and MESHCONDITIONER, because the reader resolves those fields
    ''' through values read earlier.
    ''' </summary>
    Public Overrides Sub Serialize(ByVal nfile As System.IO.FileStream)
        Dim j As Integer

        ' Opens the record; BDataFileBracketClose at the end closes it.
        BDataFileBracketAdd(nfile)
        '****** ID
        BinaryWrite(nfile, BFILE_ID, Me.Id)
        '****** Nodi
        BinaryWrite(nfile, BFILE_NODES, Me.nNodes, GetNodeIndexArray)


        ' Face outlines are written only when the first entry exists. The count is written first,
        ' then one xyz triple for each non-null entry.
        If NodeA IsNot Nothing AndAlso NodeA(0) IsNot Nothing Then
            BinaryWrite(nfile, BFILE_NODESA, nNodes)
            For i As Integer = 0 To nNodes - 1
                If NodeA(i) IsNot Nothing Then
                    BinWrite.Put(nfile, NodeA(i).x)
                    BinWrite.Put(nfile, NodeA(i).y)
                    BinWrite.Put(nfile, NodeA(i).z)
                End If
            Next
        End If

        If NodeB IsNot Nothing AndAlso NodeB(0) IsNot Nothing Then
            BinaryWrite(nfile, BFILE_NODESB, nNodes)
            For i As Integer = 0 To nNodes - 1
                If NodeB(i) IsNot Nothing Then
                    BinWrite.Put(nfile, NodeB(i).x)
                    BinWrite.Put(nfile, NodeB(i).y)
                    BinWrite.Put(nfile, NodeB(i).z)
                End If
            Next
        End If


        ' All four user-control flags are written after the count.
        BinaryWrite(nfile, BFILE_USERCONTROLNODES, nNodes)
        For j = 0 To nNodes - 1
            BinaryWrite(nfile, UserControlNode(j))
        Next


        '*** Formato
        If Not Format Is Nothing Then
            ' The type is written before the index so that the reader knows which template list
            ' the index refers to.
            BinaryWrite(nfile, BFILE_FORMATTYPE, CInt(Format.FormatType))
            BinaryWrite(nfile, BFILE_FORMAT, Format.Index)
        End If



        '****** Override Material
        'Non serve salvare direttamente il materiale. Per lo Unload del modello
        'le variabili memorizzate non sono piu accessibili e il riferimento
        'viene perso dando eccezione in scrittura. L'indice è ricavabile e l'unico
        'elemento che deve venir salvato è un flag dove sono codificate le informazioni
        'di sovrascrittura
        If Not OverridingFeatures Is Nothing AndAlso OverridingFeatures.SomeOverride Then

            ' Only a panel with some override writes this block. The bit code comes first, then
            ' the feature data that its InSerialize reads.
            BinaryWrite(nfile, BFILE_OVERRIDINGFEATURES, OverridingFeatures.GetOverrideBitCode)
            OverridingFeatures.Serialize(nfile)

        End If


        ' The spring parameter counts and the non-rectangular flag are always written.
        BinaryWrite(nfile, BFILE_TOTALSPRINGPARAMETERS, TotalSpringParameters)
        BinaryWrite(nfile, BFILE_EXTRASINGLESPRINGPARAMETERS, ExtraSingleSpringParameters)
        BinaryWrite(nfile, BFILE_IsNoRect, IsNoRect)

        ' The orientation record comes in the middle; the reader recognises it by its own code.
        SerializeOrient(nfile)


        '****** Massa
        BinaryWrite(nfile, BFILE_MASS, ExplicitMass)

        BinaryWrite(nfile, BFILE_SELFMASS, SelfMass)

        '****** Trace
        If Not Trace Is Nothing Then
            ' The trace is stored as an index into the wall's trace list, so the reader needs the
            ' same list order.
            BinaryWrite(nfile, BFILE_TRACE, Trace.Index)
        End If
        '****** Region
        If Not Region Is Nothing Then
            ' Region and mesh conditioner are stored as indexes into the trace's region list.
            BinaryWrite(nfile, BFILE_REGION, Region.Index)
        End If
        '****** MeshConditioner
        If Not MeshConditioner Is Nothing Then
            BinaryWrite(nfile, BFILE_MESHCONDITIONER, MeshConditioner.Index)
        End If

        ' Closing marker.
        BDataFileBracketClose(nfile)
    End Sub


    ''' <summary>
    ''' Reads code/value pairs until the end code (253), then consumes the closing code. Legacy codes
    ''' are read and their values dropped so the stream stays aligned. Returns False when a
    ''' trace or region index cannot be resolved; the panel is still built and NodeAssigned
    ''' still runs.
    ''' </summary>
    Public Function inSerialize(ByVal nfile As System.IO.FileStream) As Boolean
        ' This local B hides the field B inside this method.
        Dim B As Byte
        Dim i As Integer
        Dim divX, divY As Integer
        ' Stays True unless a trace or region index cannot be resolved.
        Dim ntrovato As Boolean = True

        ' When FORMAT comes without FORMATTYPE, the masonry template list is used.
        Dim Format_Type As formatType = formatType.MasonryPanel

        BFileCheckAdd(nfile)

        ' Reads one code per pass; each Case reads exactly the value bytes that Serialize wrote
        ' for that code.
        Do
            B = BinRead.GetCode(nfile)
            Select Case B

                ' The end marker stops the loop; the marker code after it is read after the loop.
                Case FileUtilities.BFILE_ENDBRACKET
                    Exit Do
                Case BFILE_ID													  'Id
                    Me.Id = BinRead.GetInteger(nfile)
                Case BFILE_MASS
                    ExplicitMass = BinRead.GetSingle(nfile)
                Case BFILE_SELFMASS
                    SelfMass = BinRead.GetSingle(nfile)
                Case BFILE_SWMASS
                    ' Only shows a warning naming this element; no value is read for this code.
                    ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("Panel", "Panel_Msg069"), MsgBoxStyle.Exclamation, ElementName(False), False)
                Case BFILE_MATSHEARING
                    BinRead.GetInteger(nfile)
                Case BFILE_OVERRIDINGTHICKNESS
                    BinRead.GetSingle(nfile)
                Case BFILE_MATBENDING
                    'Read l'indice e non associare nulla
                    BinRead.GetInteger(nfile)
                Case BFILE_OVERRIDEMATERIAL
                    'legge l'indice
                    BinRead.GetInteger(nfile)
                ' Old and new override blocks are read through different feature readers after the
                ' same bit-code integer.
                Case BFILE_OVERRIDINGFEATURES_OLD
                    OverridingFeatures = New PanelOverridingFeatures(model)
                    Dim bits As Integer = BinRead.GetInteger(nfile)
                    OverridingFeatures.InSerializeOld(nfile, model, bits)

                ' Each block creates a new feature object, replacing any read earlier in the same
                ' record.
                Case BFILE_OVERRIDINGFEATURES
                    OverridingFeatures = New PanelOverridingFeatures(model)
                    Dim bits As Integer = BinRead.GetInteger(nfile)
                    OverridingFeatures.InSerialize(nfile, model, bits)

                Case BFILE_FORMATTYPE
                    Format_Type = CType(BinRead.GetInteger(nfile), formatType)

                Case BFILE_FORMAT
                    '*** Formato / Materiale
                    If Format_Type = formatType.MasonryPanel Then
                        ' Any type other than MasonryPanel looks the index up in the RC wall
                        ' template list.
                        Format = model.Elements.PanelTemplates.PastableFormatCollection(BinRead.GetInteger(nfile))
                    Else
                        Format = model.Elements.RCWallTemplates.PastableFormatCollection(BinRead.GetInteger(nfile))

                    End If

                Case BFILE_TOTALSPRINGPARAMETERS
                    TotalSpringParameters = BinRead.GetInteger(nfile)
                Case BFILE_EXTRASINGLESPRINGPARAMETERS
                    ExtraSingleSpringParameters = BinRead.GetInteger(nfile)
                ' Exactly four node indexes are expected, otherwise error 200. They index the
                ' model's node collection, so they depend on node order when saved.
                Case BFILE_NODES
                    '****** Nodes. Riferimenti ai nodi: line1/1
                    Dim n(3) As Integer
                    ' The count returned by GetIntArray is checked before the array is used.
                    If BinRead.GetIntArray(nfile, n) <> 4 Then Error 200
                    For i = 0 To 3
                        Me.Node(i) = Me.model.Elements.Nodes.NodeCollection(n(i))
                    Next
                Case BFILE_COMPUTATIONALNODES
                    '****** Nodes. Riferimenti ai nodi: line1/1
                    Dim nci(3) As Integer

                    ' Four indexes must be present. ComputationalNode is then allocated with four
                    ' empty slots.
                    If BinRead.GetIntArray(nfile, nci) <> 4 Then Error 200
                    Me.ComputationalNode = New Node(3) {}

                Case BFILE_NODESA
                    Dim j As Integer

                    ' Outline corner count must be 4, otherwise error 200. Each corner follows as
                    ' three Singles.
                    If BinRead.GetInteger(nfile) <> 4 Then Error 200

                    NodeA = New Vector3F(3) {}
                    For j = 0 To 3
                        Dim x, y, z As Single
                        x = BinRead.GetSingle(nfile)
                        y = BinRead.GetSingle(nfile)
                        z = BinRead.GetSingle(nfile)
                        NodeA(j) = New Vector3F(x, y, z)
                    Next

                Case BFILE_NODESB
                    Dim j As Integer

                    If BinRead.GetInteger(nfile) <> 4 Then Error 200

                    NodeB = New Vector3F(3) {}
                    For j = 0 To 3
                        Dim x, y, z As Single
                        x = BinRead.GetSingle(nfile)
                        y = BinRead.GetSingle(nfile)
                        z = BinRead.GetSingle(nfile)
                        NodeB(j) = New Vector3F(x, y, z)
                    Next
                ' Reads as many flags as the stored count into the four-slot array.
                Case BFILE_USERCONTROLNODES
                    Dim k As Integer
                    For k = 0 To BinRead.GetInteger(nfile) - 1
                        UserControlNode(k) = BinRead.GetBoolean(nfile)
                    Next

                Case BFILE_MATSLIDING
                    'legge l'indice
                    BinRead.GetInteger(nfile)

                Case BFILE_FORMATOVERRIDING
                    BinRead.GetInteger(nfile)

                ' The integer after the code is read and dropped before the orientation record
                ' itself.
                Case FileUtilities.BFILE_ELEMENTORIENTATION
                    BinRead.GetInteger(nfile)
                    '******impostazione dell'angolo di inclinazione
                    inSerializeOrient(nfile)
                ' Division records are read only to keep the stream aligned.
                Case BFILE_DIVCONSTX
                    divX = BinRead.GetInteger(nfile)
                    inSerializeDivisions(nfile, 0, divX)

                Case BFILE_DIVCONSTY
                    divY = BinRead.GetInteger(nfile)
                    inSerializeDivisions(nfile, 1, divY)
                Case BFILE_DUMMY
                    BinRead.GetBoolean(nfile)

                Case BFILE_TRACE

                    ' The index is read whether or not it can be used.
                    i = BinRead.GetInteger(nfile)
                    'codice di compatibilità
                    If Wall.Traces.Count > 0 Then
                        ' Resolves the index only when the wall has traces. An index beyond the
                        ' list shows a message and marks the load as incomplete; with no traces
                        ' the index is ignored.
                        If Wall.Traces.Count > i Then
                            Trace = Wall.Traces.TraceCollection(i)
                        Else
                            ' The message names the panel and wall Ids.
                            ThemeManagementUI.ShowMessage.CustomBoxMsgs("Panel_erasepanel", MsgBoxStyle.Exclamation, "3DMacro", Id, Wall.Id)

                            ntrovato = False

                        End If
                    End If

                ' The region is resolved through the trace read earlier, so without a trace Region
                ' keeps its previous value. A Nothing region marks the load as incomplete.
                Case BFILE_REGION
                    i = BinRead.GetInteger(nfile)
                    If Not Trace Is Nothing Then
                        Region = CType(Trace.Regions.WBRegionCollection(i), TDBGeometryRegion)
                    End If
                    If Region Is Nothing Then
                        ntrovato = False
                    End If
                ' Same lookup for the mesh conditioner, without affecting the return value.
                Case BFILE_MESHCONDITIONER
                    i = BinRead.GetInteger(nfile)
                    If Not Trace Is Nothing Then
                        MeshConditioner = CType(Trace.Regions.WBRegionCollection(i), TDBGeometryRegion)
                    End If
                Case BFILE_IsNoRect
                    IsNoRect = BinRead.GetBoolean(nfile)
                ' Unknown codes stop loading with error 200, because their value length is
                ' unknown.
                Case Else
                    Error 200
            End Select
        Loop

        ' Consumes the closing code that follows the end marker.
        BinRead.GetCode(nfile)

        ' Rebuilds joints, geometry and springs from the corners just read, keeping the
        ' orientation record's reference system.
        Me.NodeAssigned(False)


        ' TreeNode must already exist when this method is called, because its text is set here
        ' without a check.
        Me.TreeNode.Text = Me.ElementName(False)
        '*** Init dati dipendenti non salvati
        UpdateElement()

        ' False tells the caller that a trace or region could not be found, although the panel
        ' itself has been built.
        Return ntrovato
    End Function
    ''' <summary>
    ''' Skips n division records. Each is a code and Single, a code and Boolean, then a code and
    ''' String, and all values are discarded.
    ''' </summary>
    Public Sub inSerializeDivisions(ByVal nfile As System.IO.FileStream, ByVal Group As Integer, ByVal n As Integer)
        Dim B As Byte
        Dim t As String
        Dim i As Integer
        Dim l As Single
        Dim cg As Boolean

        ' Nothing is kept; the loop exists only to keep the stream aligned.
        For i = 1 To n
            B = BinRead.GetCode(nfile)
            l = BinRead.GetSingle(nfile)
            B = BinRead.GetCode(nfile)
            cg = BinRead.GetBoolean(nfile)
            B = BinRead.GetCode(nfile)
            t = BinRead.GetString(nfile)
        Next
    End Sub


    'Gli passo i punti estremi di un lato restituisce l'altro estremo del lato
    'Util per calcolare un'obliqua ad un pannello.
    Public Function NodeOppositeTo(ByVal n1 As Node, ByVal n2 As Node, ByRef Index As Integer) As Node
        'Index corrisponde al nodo successivo opposto a n1
        Dim i1, i As Integer

        ' i1 moves past n1 or n2 whenever one of them sits at slot i1, and the first slot holding
        ' neither is returned. Example with corners a,b,c,d: (a,b) or (b,a) gives c at index 2,
        ' (b,c) gives a at 0, and (d,a) gives b at 1.
        i1 = 0

        ' Four passes are enough because each of n1 and n2 can move i1 at most once.
        For i = 0 To 3
            If n1 Is Node(i1) Then
                i1 = i1 + 1
            End If
            If n2 Is Node(i1) Then
                i1 = i1 + 1
            End If
        Next

        ' Index reports the slot of the returned corner.
        Index = i1
        Return Node(i1)

    End Function

    'Calcola il punto medio del centro e determina l'orientazione del pannello.
    '   x orientato lungo il lato x-->> p0, px, py
    Public Overrides Sub MapToCenter(ByVal p0 As Vector3F, ByVal px As Vector3F, ByVal py As Vector3F)

        ' p0 becomes the midpoint of corners 0 and 2. The three arguments are written in place, so
        ' the caller's objects are changed.
        AssignVector(p0, Node(0))
        p0.Sum(Node(2).GetAsVector3F)
        p0.Multiply(0.5)

        ' px is the centre moved by the corner 0 to corner 1 edge vector, marking the local x
        ' direction.
        px.Assign(p0)
        px.Sum(Node(1).GetAsVector3F)
        px.Subtr(Node(0).GetAsVector3F)

        ' py is set by PerpTo from the centre, px and corner 2.
        Dim v1 As New Vector3F(Node(2).GetAsVector3F)
        py.PerpTo(p0, px, v1)

    End Sub
    'Calcola se il nodo indicato è all'interno del panello.
    Public Function IsInternalToMe(ByVal point As Vector3F, ByRef Index As Integer, ByRef pEdge01 As Single, ByRef pEdge03 As Single) As Integer
        'Calcola la posizione con riferimento locale dell'oggetto
        Dim LP As New Vector3F(ConvertFromGlobal(point))
        Dim i As Integer
        ' Absolute tolerance in local units, used for the plane test, the corner test and the edge
        ' tests.
        Dim tol As Single = 0.0001

        ' A point more than the tolerance off the plane is outside.
        If Math.Abs(LP.z) > tol Then Return 0
        ' Corner matches are checked first and return at once.
        For i = 0 To nNodes - 1
            Dim LN As New Vector3F(ConvertFromGlobal(Node(i).GetAsVector3F))
            If (Math.Abs(LP.x - LN.x) < tol) And (Math.Abs(LP.y - LN.y) < tol) Then
                Index = i
                Return 3
            End If
        Next i

        ' Local coordinates of the four corners define the box used by the edge and inside tests.
        Dim L01 As New Vector3F(ConvertFromGlobal(Node(0).GetAsVector3F))
        Dim L02 As New Vector3F(ConvertFromGlobal(Node(1).GetAsVector3F))
        Dim L03 As New Vector3F(ConvertFromGlobal(Node(2).GetAsVector3F))
        Dim L04 As New Vector3F(ConvertFromGlobal(Node(3).GetAsVector3F))

        Dim Base, Altezza As Single
        Dim tolB As Single
        Dim bottom, top, left, right As Single
        Dim IsNode As Boolean

        Base = Math.Abs(L01.x - L04.x)
        Altezza = Math.Abs(L03.x - L04.x)

        tolB = 0.1


        ' In local axes x gives bottom and top and y gives left and right; the box is the corners'
        ' extent.
        bottom = Min(L01.x, L02.x, L03.x, L04.x)
        top = Max(L01.x, L02.x, L03.x, L04.x)
        left = Min(L01.y, L02.y, L03.y, L04.y)
        right = Max(L01.y, L02.y, L03.y, L04.y)

        IsNode = False

        ' A point can satisfy more than one edge test; the last matching test sets Index.
        If (LP.y > left) And (LP.y < right) And (Math.Abs(LP.x - top) < tol) Then
            Index = 1
            pEdge01 = 1
            IsNode = True
        End If
        If (LP.x > bottom) And (LP.x < top) And (Math.Abs(LP.y - left) < tol) Then
            Index = 0
            pEdge03 = 0
            IsNode = True
        End If
        If (LP.x > bottom) And (LP.x < top) And (Math.Abs(LP.y - right) < tol) Then
            Index = 2
            pEdge03 = 1
            IsNode = True
        End If
        If (LP.y > left) And (LP.y < right) And (Math.Abs(LP.x - bottom) < tol) Then
            Index = 3
            pEdge01 = 0
            IsNode = True
        End If
        ' For edge codes 0 and 2 the fraction along x is computed, and for 1 and 3 the fraction
        ' along y, overwriting the value set by the edge test. Example: corners at x 0 and 300
        ' with the point at 150 give 0.5.
        If IsNode Then
            Dim a, B As Single
            Dim c As Boolean

            ' The division comes before the zero test; a zero divisor shows a message and returns
            ' 0, so the fraction is not used.
            If (Index = 0) Or (Index = 2) Then
                a = LP.x - L01.x
                B = L02.x - L01.x
                pEdge01 = a / B
                If B = 0 Then
                    ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("Panel", "Panel_Msg071"), MsgBoxStyle.OkOnly, "3DMacro", c)
                    Return 0

                End If
            Else
                a = LP.y - L01.y
                B = L04.y - L01.y
                pEdge03 = a / B
                If B = 0 Then
                    ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("Panel", "Panel_Msg072"), MsgBoxStyle.OkOnly, "3DMacro", c)
                    Return 0
                End If
            End If
            Return 2

        ElseIf (LP.x > bottom) And (LP.x < top) And (LP.y > left) And (LP.y < right) Then

            ' Interior points get both fractions, measured from corner 0 toward corners 1 and 3.
            Dim a, B As Single

            a = LP.x - L01.x
            B = L02.x - L01.x
            pEdge01 = a / B

            a = LP.y - L01.y
            B = L04.y - L01.y
            pEdge03 = a / B
            ' Strictly inside the box on both axes.
            Return 1

        Else
            ' Anything else, including a point outside the box, is 0.
            Return 0
        End If

    End Function
    ''' <summary>
    ''' True for any non-zero class, so corners, edges and interior all count.
    ''' </summary>
    Public Function IsInternalToMe(ByVal n As Node) As Boolean
        Dim idx As Integer
        Dim pEdge01, pEdge03 As Single
        Return IsInternalToMe(n.GetAsVector3F, idx, pEdge01, pEdge03) <> 0
    End Function


    ''' <summary>
    ''' Removes the panel through its wall. In silent mode it passes True and skips the redraw.
    ''' Otherwise Yes passes True, No passes False and Cancel does nothing.
    ''' </summary>
    Public Overrides Sub Remove(Optional ByVal Silent As Boolean = False)
        Dim r As MsgBoxResult
        Dim del_elem As Boolean

        ' Only the interactive path asks the question and triggers a full regeneration.
        If Not Silent Then
            r = ThemeManagementUI.ShowMessage.CustomBoxMsgs("Panel_erasenode", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Language.GetFromDictionary("Panel", "Panel_Msg073") + Trim(Str(Id)))
            If r = MsgBoxResult.Cancel Then Exit Sub
            If r = MsgBoxResult.Yes Then
                del_elem = True
            Else
                del_elem = False
            End If
        Else
            del_elem = True

        End If
        ' The Boolean chooses what the wall's RemovePanel does with the panel's parts.
        Wall.RemovePanel(Me, del_elem)
        If Not Silent Then model.RigeneraTutto(False)
    End Sub

    ''' <summary>
    ''' Finds the edge facing a side of the wall. dir=0 looks at edges running along wall-local Y,
    ''' keyed by local x; any other dir looks at edges along local X, keyed by local y. It returns
    ''' −1 for none, the single edge when there is one, and a choice between two by verse: negative
    ''' picks the smaller key, otherwise the larger. Three or more give −2.
    ''' </summary>
    Public Function FindEdgeTowards(ByVal dir As Integer, ByVal verse As Integer) As Integer
        '' Restituisce un lato verso la direzione ordinata passata.
        '' Il verso è indicato dal parametro verse (-1 significa verso N-O, 1 verso S-E) 
        Dim j, i As Integer
        Dim versore As New Vector3F
        Dim e(3), v(3) As Integer
        Dim VU As New Vector3F(1, 0, 0)
        Dim VV As New Vector3F(0, 1, 0)
        Dim tol As Single = 0.01


        ' i counts the qualifying edges found so far.
        i = 0
        For j = 0 To 3

            'NB: sarebbe più preciso calcolare il versore del lato misurando,
            'gli angoli rispetto al lato bottom dell'elemento
            versore.Assign(Wall.ConvertDispToLocal(vEdge(j))).Normalize()

            ' An edge qualifies when its normalized direction equals the axis, or its opposite,
            ' within 0.01.
            If dir = 0 Then
                'u bottom edge
                If versore.IsEqual(VV, tol) Or versore.IsEqual(VV.MultipliedBy(-1), tol) Then
                    ' The key is the edge start's local coordinate, rounded to Integer, so keys
                    ' closer than one unit may compare equal.
                    e(i) = j
                    v(i) = CInt(Wall.ConvertToLocal(Node(j).GetAsVector3F).x)
                    i = i + 1
                End If
            Else
                'In direction v is a std bottom edge
                If versore.IsEqual(VU, tol) Or versore.IsEqual(VU.MultipliedBy(-1), tol) Then
                    e(i) = j
                    v(i) = CInt(Wall.ConvertToLocal(Node(j).GetAsVector3F).y)
                    i = i + 1
                End If
            End If
        Next j

        ' Example: edges 0 and 2 along Y at local x 0 and 300 with verse −1 give edge 0.
        If i = 0 Then
            Return -1

        ElseIf i = 1 Then
            Return e(0)

        ElseIf i = 2 Then
            ' Equal keys pick e(1) in both cases.
            If verse < 0 Then
                If v(0) < v(1) Then
                    ' Assigning the function name stores the return value, and execution then
                    ' reaches End Function returning e(0).
                    FindEdgeTowards = e(0)
                Else
                    Return e(1)
                End If
            Else
                If v(0) > v(1) Then
                    Return e(0)
                Else
                    Return e(1)
                End If
            End If

        Else
            ' More than two qualifying edges cannot be resolved by verse.
            Return -2

        End If

    End Function

    ''' <summary>
    ''' One-character description of edge i. "^" marks a level edge followed by a lower corner, "v"
    ''' a level edge followed by a higher one, ":" a non-level edge followed by a level one, and "x"
    ''' neither. Heights are compared for exact equality.
    ''' </summary>
    Public Function EdgeOrient(ByVal i As Integer) As String
        Dim str As String
        Dim j, k As Integer

        ' j and k are the next two corners, wrapping from 3 to 0.
        j = i + 1
        If j > 3 Then j = 0

        k = j + 1
        If k > 3 Then k = 0

        ' Exact Single equality, so corners that differ only by rounding are not treated as level.
        If Node(j).z = Node(i).z Then
            If Node(k).z < Node(i).z Then
                str = "^"
            Else
                str = "v"
            End If
        Else
            If Node(j).z = Node(k).z Then
                str = ":"
            Else
                str = "x"
            End If
        End If
        Return str
    End Function
    ''' <summary>
    ''' Places edge i as Upper or Lower when it is level, with the same height rule as EdgeOrient.
    ''' When the following edge is level instead, it places edge i as Left or Right by comparing its
    ''' start corner with the opposite corner along the panel's local x. Otherwise it returns
    ''' Undefined.
    ''' </summary>
    Public Function EdgePosition(ByVal i As Integer) As EdgePositionEnum
        Dim j, k As Integer

        j = i + 1
        If j > 3 Then j = 0

        k = j + 1
        If k > 3 Then k = 0

        ' A level edge followed by a lower corner is the upper edge.
        If Node(j).z = Node(i).z Then
            If Node(k).z < Node(i).z Then
                Return EdgePositionEnum.Upper
            Else
                Return EdgePositionEnum.Lower
            End If
        Else
            If Node(j).z = Node(k).z Then
                Dim kk As Integer
                Dim pk As Vector3F

                ' kk is the corner opposite i, two steps round.
                Select Case i
                    Case 0 : kk = 2
                    Case 1 : kk = 3
                    Case 2 : kk = 0
                    Case 3 : kk = 1
                End Select


                ' Error 200 when the panel's local x axis is not horizontal, because the
                ' left/right comparison then has no clear meaning.
                If GetReferenceSystem.DirX.z <> 0 Then
                    Error 200
                End If

                Dim pi As Vector3F = GetReferenceSystem.ConvertFromGlobal(Node(i).GetAsVector3F)
                pk = GetReferenceSystem.ConvertFromGlobal(Node(kk).GetAsVector3F)

                ' A start corner further along local x than the opposite corner means the right
                ' edge.
                If pi.x > pk.x Then
                    Return EdgePositionEnum.Right
                Else
                    Return EdgePositionEnum.Left
                End If

            Else
                Return EdgePositionEnum.Undefined

            End If
        End If
    End Function

    ''' <summary>
    ''' Undefined is −1, so the other members keep the default values 0 to 3.
    ''' </summary>
    Enum EdgePositionEnum
        Upper
        Lower
        Left
        Right

        Undefined = -1
    End Enum

    ''' <summary>
    ''' Face A is built from NodeA and face B from NodeB; symbols and nearest-face queries use these
    ''' two values.
    ''' </summary>
    Enum ElementFace
        FaceA
        FaceB
    End Enum

    ''' <summary>
    ''' Only diagonal springs exist on a panel; any other type gives Nothing, and i must be 0 or 1.
    ''' </summary>
    Public Overrides Function GetSpring(ByVal type As Model.SpringType, ByVal i As Integer) As Spring

        Select Case type
            Case Model.SpringType.Diagonal : Return SpringsDiagonal(i)
            Case Else : Return Nothing
        End Select

    End Function

    ''' <summary>
    ''' Refreshes both diagonal springs' models and, unless told not to, rebuilds the reinforcement
    ''' materials. CAM runs before fibres: with both overrides the fibre materials replace the CAM
    ''' ones, and with fibres alone the CAM materials are cleared.
    ''' </summary>
    Public Sub UpdateElement(Optional ByVal generate As Boolean = True)
        SpringsDiagonal(0).SetSpringModel()
        SpringsDiagonal(1).SetSpringModel()
        ' inSerialize calls this with the default, so loading always regenerates the materials.
        If generate Then
            GenerateCAMMaterials()
            GenerateFiberMaterials()
        End If
    End Sub

    '' #### diagramma_pannello.PrepareDiagramData
    Public Sub PrepareDiagramData(ByVal diac As DiagramCollection, ByVal type As BaseMain.PanelDiagramType, ByVal scale As Single, ByVal scalemode As Diagram.ScaleModeEnum, ByVal PanelHistory As PanelHistory, ByVal nStep As Integer, ByVal DiagramIndex As Integer)
        ' Fills the last diagram in the collection.
        PrepareDiagramData(diac.DiagramCollection(diac.Count - 1), type, scale, CInt(scalemode), PanelHistory, nStep, DiagramIndex)
    End Sub
    ''' <summary>
    ''' Loads abscissa and data for the requested diagram type from the panel history at step nStep.
    ''' An unhandled type or a missing series gives a flat two-point zero diagram. The points are
    ''' then updated with the given scale.
    ''' </summary>
    Public Sub PrepareDiagramData(ByVal dia As Diagram, ByVal type As BaseMain.PanelDiagramType, ByVal scale As Single, ByVal scalemode As Integer, ByVal PanelHistory As PanelHistory, ByVal nStep As Integer, ByVal DiagramIndex As Integer)
        Dim i As Integer

        dia.Abscissa = Nothing

        ' Each case reads the abscissa and data of the same series through the same history
        ' accessor.
        Select Case type
            Case BaseMain.PanelDiagramType.eDisplacementDiagonal

                dia.Abscissa = PanelHistory.GetDisplacementDiagonalAtStep(nStep, DiagramIndex, _3DMCore.PanelHistory.DataType.Abscissa)
                dia.Data = PanelHistory.GetDisplacementDiagonalAtStep(nStep, DiagramIndex, _3DMCore.PanelHistory.DataType.Data)

            Case BaseMain.PanelDiagramType.eForceDiagonal

                dia.Abscissa = PanelHistory.GetForceDiagonalAtStep(nStep, DiagramIndex, _3DMCore.PanelHistory.DataType.Abscissa)
                dia.Data = PanelHistory.GetForceDiagonalAtStep(nStep, DiagramIndex, _3DMCore.PanelHistory.DataType.Data)

            Case BaseMain.PanelDiagramType.eTransversalDisplacement

                dia.Abscissa = PanelHistory.GetDisplacementTransversalAtStep(nStep, DiagramIndex, _3DMCore.PanelHistory.DataType.Abscissa)
                dia.Data = PanelHistory.GetDisplacementTransversalAtStep(nStep, DiagramIndex, _3DMCore.PanelHistory.DataType.Data)

            Case BaseMain.PanelDiagramType.eTransversalForce

                dia.Abscissa = PanelHistory.GetForceTransversalAtStep(nStep, DiagramIndex, _3DMCore.PanelHistory.DataType.Abscissa)
                dia.Data = PanelHistory.GetForceTransversalAtStep(nStep, DiagramIndex, _3DMCore.PanelHistory.DataType.Data)


        End Select

        ' Only Abscissa is tested; the data is assumed to be present whenever the abscissa is.
        If dia.Abscissa Is Nothing Then
            dia.Abscissa = New NumericList(2, False)
            dia.Data = New NumericList(2, False)
            For i = 0 To 1
                dia.Abscissa.Data(i) = 0
                dia.Data.Data(i) = 0
            Next
        End If

        ' Point update runs whether or not the fallback was used.
        dia.UpdatePoints(scale)
    End Sub

    ''' <summary>
    ''' Highest and lowest of corners 0 to 2; corner 3 is not included.
    ''' </summary>
    Public Function MaxZ() As Single
        Return Max(Node(0).z, Node(1).z, Node(2).z)
    End Function
    Public Function MinZ() As Single
        Return Min(Node(0).z, Node(1).z, Node(2).z)
    End Function

    ''' <summary>
    ''' Same, using computational corners 0 to 2.
    ''' </summary>
    Public Function ComputationalMaxZ() As Single
        Return Max(ComputationalNode(0).z, ComputationalNode(1).z, ComputationalNode(2).z)
    End Function
    Public Function ComputationalMinZ() As Single
        Return Min(ComputationalNode(0).z, ComputationalNode(1).z, ComputationalNode(2).z)
    End Function

    ''' <summary>
    ''' Marks for moving to z every corner whose height exactly equals MaxZ, together with the
    ''' computational corner in the same slot. Stretch performs the moves.
    ''' </summary>
    Public Sub preStretchUp(ByVal z As Single)

        Dim i As Integer
        i = Id
        Dim l As Single

        ' Exact equality is safe here because MaxZ returns one of these same stored values.
        l = MaxZ()
        For i = 0 To 3
            ' Corner 3 is compared too, even though MaxZ did not look at it.
            If Node(i).z = l Then
                Node(i).SetToBeMovedToZ(z)
                If Not ComputationalNode Is Nothing Then ComputationalNode(i).SetToBeMovedToZ(z)
            End If
        Next i

    End Sub
    ''' <summary>
    ''' Same for the corners at MinZ.
    ''' </summary>
    Public Sub preStretchDown(ByVal z As Single)
        Dim i As Integer
        i = Id

        Dim l As Single

        l = MinZ()
        For i = 0 To 3
            If Node(i).z = l Then
                Node(i).SetToBeMovedToZ(z)
                If Not ComputationalNode Is Nothing Then ComputationalNode(i).SetToBeMovedToZ(z)
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Performs the pending moves on every corner and, when present, its computational partner.
    ''' </summary>
    Public Sub Stretch()
        Dim i As Integer
        i = Id

        For i = 0 To 3
            Node(i).DoMoving()
            If Not ComputationalNode Is Nothing Then ComputationalNode(i).DoMoving()
        Next i
    End Sub
    ''' <summary>
    ''' Midpoint of computational corners 0 and 2.
    ''' </summary>
    Public Overrides Function GetComputationalGCentre() As Vector3F
        Dim p As New Vector3F(0.5 * (ComputationalNode(0).x + ComputationalNode(2).x), 0.5 * (ComputationalNode(0).y + ComputationalNode(2).y), 0.5 * (ComputationalNode(0).z + ComputationalNode(2).z))
        Return p
    End Function
    ''' <summary>
    ''' These simply return the stored B and H, so they are only as current as the last constructor
    ''' or NodeAssigned.
    ''' </summary>
    Public Overrides Function GetXDimension() As Single
        Return B
    End Function
    Public Overrides Function GetYDimension() As Single
        Return H
    End Function

    ''' <summary>
    ''' Restituisce la faccia più vicina al simplebody sb per il nodo indicato.
    ''' Implementato per vincoli nodo-nodo. N.B. NON IMPLEMENTATO IN PARALLELO CON SIMPLEBODYEDGE
    ''' </summary>
    ''' <param name="nodeIndex">Indice del nodo da ricercare.</param>
    Public Function FaceClosestToSimpleBody(ByVal nodeIndex As Integer, ByVal sb As SimpleBody) As ElementFace
        ' Picks face A or face B as the one nearer the body's centre for outline corner nodeIndex.
        ' The measure is the offset along the horizontal normal of the panel's longer plan edge.
        ' Each name in this Dim gets its own new vector.
        Dim uva, uw As New Vector3F(Me.Node(0).GetAsVector3F, Me.Node(1).GetAsVector3F)
        uva.z = 0
        uw.Assign(Me.Node(1).GetAsVector3F, Me.Node(2).GetAsVector3F)
        uw.z = 0
        Dim u As Vector3F
        ' The longer of the horizontal projections of edges 0–1 and 1–2 sets the in-plan
        ' direction.
        If uva.Abs > uw.Abs Then
            u = uva
        Else
            u = uw
        End If
        u.Normalize()
        ' uv is u turned 90 degrees in plan, so it is the horizontal normal of the panel.
        Dim uv As New Vector3F(-u.y, u.x, 0)
        Dim c0, c1 As New Vector3F()
        c0.Assign(NodeA(nodeIndex), sb.G)
        c1.Assign(NodeB(nodeIndex), sb.G)
        ' Distances are measured along uv only, so offsets along the panel do not count.
        Dim coord0 As Single = c0.ScalarProduct(uv)
        Dim coord1 As Single = c1.ScalarProduct(uv)
        ' Ties go to face B.
        If Math.Abs(coord0) < Math.Abs(coord1) Then Return ElementFace.FaceA
        Return ElementFace.FaceB

    End Function
    ''' <summary>
    ''' Same test for two arbitrary points; True means point1 is nearer, and ties give False.
    ''' </summary>
    Public Function FaceClosestToSimpleBody(ByVal point1 As Vector3F, ByVal point2 As Vector3F, ByVal sb As SimpleBody) As Boolean
        Dim uva, uw As New Vector3F(Me.Node(0).GetAsVector3F, Me.Node(1).GetAsVector3F)
        uva.z = 0
        uw.Assign(Me.Node(1).GetAsVector3F, Me.Node(2).GetAsVector3F)
        uw.z = 0
        Dim u As Vector3F
        If uva.Abs > uw.Abs Then
            u = uva
        Else
            u = uw
        End If
        u.Normalize()
        Dim uv As New Vector3F(-u.y, u.x, 0)
        Dim c0, c1 As New Vector3F()
        c0.Assign(point1, sb.G)
        c1.Assign(point2, sb.G)
        Dim coord0 As Single = c0.ScalarProduct(uv)
        Dim coord1 As Single = c1.ScalarProduct(uv)
        ' Returns the comparison directly.
        If Math.Abs(coord0) < Math.Abs(coord1) Then Return True
        Return False

    End Function

    ''' <summary>
    ''' Returns a vector between corner i and the other corner closest to it in height. Ties keep
    ''' the first found. Height differences of 99999 or more return Nothing.
    ''' </summary>
    Public Function PlaneFrom(ByVal i As Integer) As Vector3F
        Dim tol As Single = 99999
        Dim index As Integer = -1
        For k As Integer = 0 To 3
            ' The strict less-than keeps the lowest-indexed corner when heights tie.
            If k <> i AndAlso Math.Abs(Node(k).z - Node(i).z) < tol Then
                tol = Math.Abs(Node(k).z - Node(i).z)
                index = k
            End If
        Next
        ' The vector is built from the chosen corner and corner i.
        If index > -1 Then
            Return New Vector3F(Node(index).GetAsVector3F, Node(i).GetAsVector3F)
        End If
    End Function
    ''' <summary>
    ''' Tests against the level edge found from corner 0.
    ''' </summary>
    Public Function IsParallelTo(ByVal v As Vector3F, ByVal tol As Single) As Boolean
        Return PlaneFrom(0).IsParallel(v, tol)
    End Function
    Public Function IsParallelTo(ByVal ed As SimpleBodyEdge, ByVal tol As Single)
        Dim ve As New Vector3F(ed.Node0.GetAsVector3F, ed.Node1.GetAsVector3F)
        Return IsParallelTo(ve, tol)
    End Function
    ''' <summary>
    ''' Checks whether the level edge from corner ii points the same way as the body's edge starting
    ''' at edge_i.
    ''' </summary>
    Public Function HasSameVerseStarting(ByVal ii As Integer, ByVal sb As SimpleBody, ByVal edge_i As Integer, ByVal tol As Single) As Boolean
        If PlaneFrom(ii).HasSameVerse(sb.EdgeFrom(edge_i), tol) Then Return True
        Return False
    End Function
    Public Function HasSameVerseEnding(ByVal ii As Integer, ByVal sb As SimpleBody, ByVal edge_i As Integer, ByVal tol As Single) As Boolean
        If PlaneFrom(ii).HasSameVerse(sb.EdgeTo(edge_i), tol) Then Return True
        Return False
    End Function


    '** Generazione dei materiali symple per CAM dato il riferimento a Panel.OverrideFeature
    Public Sub GenerateCAMMaterials()
        ' Builds the three CAM-specific materials, named with the panel Id and the suffixes _b,
        ' _sh and _sl, from the masonry material's bending, shearing and sliding laws.
        UseSpecificMaterialsCAM = False

        ' All three materials are cleared first, so a panel without a CAM override ends with none.
        matBending = Nothing
        matShearing = Nothing
        matSliding = Nothing

        'Referencing Bending feature
        If Not OverridingFeatures Is Nothing AndAlso OverridingFeatures.OverrideCAM = True Then
            ' A panel whose material is not masonry shows a critical message and keeps the cleared
            ' materials.
            Dim mc As MasonryMaterial = GetMasonryMaterial()
            ' Returns before UseSpecificMaterialsCAM could be set.
            If mc Is Nothing Then
                ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("Panel", "Panel_Msg082") + ElementName(False), MsgBoxStyle.Critical, "3DMacro", False)
                Exit Sub
            End If
            ' The new materials are built only when the masonry material has a bending law.
            If Not mc.Bending Is Nothing Then
                ' Materials are named from the panel Id, so two panels with the same Id produce
                ' the same names.
                Dim sMName As String = "mat_cam_panel_" & Trim(Str(Id))
                matBending = New SimpleMaterial(0, sMName & "_b", Nothing, mc.Bending)
                matShearing = New SimpleMaterial(0, sMName & "_sh", Nothing, mc.Shearing)
                matSliding = New SimpleMaterial(0, sMName & "_sl", Nothing, mc.Sliding)
                UseSpecificMaterialsCAM = True
            End If
        End If

    End Sub

    '** Generazione dei materiali symple per Fibre dato il riferimento a Panel.OverrideFeature
    Public Sub GenerateFiberMaterials()
        ' Clears the materials unless a CAM override is present, so CAM materials built just
        ' before survive when there is no fibre override.
        UseSpecificMaterialsFiber = False
        ' No features at all also clears them.
        If OverridingFeatures Is Nothing Then
            matBending = Nothing
            matShearing = Nothing
            matSliding = Nothing
        ElseIf OverridingFeatures.OverrideCAM = False Then
            matBending = Nothing
            matShearing = Nothing
            matSliding = Nothing
        End If

        'Referencing Bending feature
        If Not OverridingFeatures Is Nothing AndAlso OverridingFeatures.OverrideFibers = True Then
            ' With a fibre override the three materials are rebuilt under fibre names, replacing
            ' any CAM ones.
            Dim mc As MasonryMaterial = GetMasonryMaterial()
            If mc Is Nothing Then
                ThemeManagementUI.ShowMessage.ShowMsg("Attenzione: il rinforzo " & OverridingFeatures.Fibers.Name & " è stato applicato sul " & ElementName(False) & ", il quale non è composto da un materiale muratura. Il rinforzo non avrà effetto.", MsgBoxStyle.Critical, "3DMacro", False)
                Exit Sub
            End If
            If Not mc.Bending Is Nothing Then
                Dim sMName As String = "mat_fiber_panel_" & Trim(Str(Id))
                matBending = New SimpleMaterial(0, sMName & "_b", Nothing, mc.Bending)
                matShearing = New SimpleMaterial(0, sMName & "_sh", Nothing, mc.Shearing)
                matSliding = New SimpleMaterial(0, sMName & "_sl", Nothing, mc.Sliding)
                UseSpecificMaterialsFiber = True
            End If
        End If

    End Sub


    '''<summary>
    '''Aggiorna lo stato di anomalia dei feature dipendenti dai materiali. 
    '''</summary>
    Public Sub UpdateOverridingFeaturesErrorStates(Optional ByVal LW As System.Windows.Forms.ListView = Nothing)
        If Not Format Is Nothing AndAlso Format.FormatType = formatType.MasonryPanel AndAlso Not OverridingFeatures Is Nothing Then
            If OverridingFeatures.OverrideMaterial = True Then
                Dim matM As MasonryMaterial = OverridingFeatures.Material
            Else
                Dim matM As MasonryMaterial = CType(Format, MasonryWallTemplate).MasonryMaterial

            End If
        End If
    End Sub
    ''' <summary>
    ''' Mean height of corners 0 and 2.
    ''' </summary>
    Public Overrides Function GetLevel() As Single
        Return 0.5 * (Node(0).z + Node(2).z)
    End Function

    '''<summary>Restituisce una stringa che descrive la classificazione dell'elemento.</summary> 
    Public Overrides Function GetElementClassification() As String

        ' Classification text for the format type, with separate messages for no format and for
        ' unlisted types.
        If Format Is Nothing Then
            Return Language.GetFromDictionary("Panel", "Panel_Msg083")
        ElseIf Format.FormatType = formatType.MasonryPanel Then
            Return Language.GetFromDictionary("Panel", "Panel_Msg084")
        ElseIf Format.FormatType = formatType.RCWall Then
            Return Language.GetFromDictionary("Panel", "Panel_Msg085")
        Else
            Return Language.GetFromDictionary("Panel", "Panel_Msg086")
        End If

    End Function
    ''' <summary>
    ''' Returns True with a colour when a pier event before the current static step involves a group
    ''' containing this panel. The colour is light sky blue for a flexural rotation limit and light
    ''' green for a shear or combined limit. It applies only to static analyses with push events,
    ''' and the first matching event in the list wins.
    ''' </summary>
    Private Function GetRotationLimitColor(ByRef col As Color) As Boolean
        col = Color.Black
        ' Any other analysis type leaves the colour black and returns False.
        If Not model.CurrentAn Is Nothing AndAlso Not model.CurrentAn.An Is Nothing AndAlso model.CurrentAn.AnType = BaseMain.AnalysisType.eStaticAnalysis Then
            Dim stAn As StaticAnalysis = model.CurrentAn.An
            ' Events come from the analysis's parent push; without them nothing is matched.
            If Not stAn.ParentPush Is Nothing AndAlso Not stAn.ParentPush.Events Is Nothing Then
                With stAn.ParentPush
                    For Each er As EventRecord In .Events.EventsPiers
                        If er.EventType = EventRecord.EventTypeEnum.PIERS_FLEXIONAL_LIMIT_ROTATION Then
                            'Pannello snervato
                            If er.Step_ < model.CurrentAn.AUStaticStep Then
                                ' The event's element is treated as a group of groups, and
                                ' membership is tested on each subgroup's Panels.
                                Dim elg As ElementGroup = CType(er.Element, ElementGroup)
                                For Each eg As ElementGroup In elg.Groups
                                    If eg.Panels.Contains(Me) Then
                                        col = Color.LightSkyBlue
                                        Return True
                                    End If
                                Next
                            End If
                        End If
                        ' The shear and combined limits share one colour and are tested after the
                        ' flexural limit for the same event.
                        If er.EventType = EventRecord.EventTypeEnum.PIERS_SHEAR_LIMIT_ROTATION OrElse _
                           er.EventType = EventRecord.EventTypeEnum.PIERS_SHEAR_AND_FLEXIONAL_LIMIT_ROTATION Then
                            'Pannello snervato
                            If er.Step_ < model.CurrentAn.AUStaticStep Then
                                Dim elg As ElementGroup = CType(er.Element, ElementGroup)
                                For Each eg As ElementGroup In elg.Groups
                                    If eg.Panels.Contains(Me) Then
                                        col = Color.LightGreen
                                        Return True
                                    End If
                                Next
                            End If
                        End If
                    Next
                End With
            End If
        End If
        ' No matching event.
        Return False
    End Function

    ''' <summary>
    ''' Colour priority: rotation-limit colour, then, when panel colouring is on, the error colour
    ''' for non-rectangular panels, the alternate colour for panels in an even-indexed level, and
    ''' the normal panel colour otherwise.
    ''' </summary>
    Public Overrides Function GetDefaultColor() As System.Drawing.Color
        Dim col As Color
        ' The rotation-limit colour overrides every other rule.
        If GetRotationLimitColor(col) Then
            Return col
        Else
            ' With panel colouring off the function ends without a value and returns the default,
            ' empty Color.
            If model.ViewOptions.ColorPanels = True Then
                If Not IsNoRect AndAlso Not IsNoRectDebug Then
                    ' Levels 0, 2, 4 and so on get the alternate colour, giving alternating bands
                    ' by level.
                    For i As Integer = 0 To model.Levels.Count - 1 Step 2
                        If IsInLevel(i) Then Return model.ColorPanelAlt
                    Next
                    Return model.ColorPanel
                ElseIf IsNoRect Then
                    Return GetColorError(False)
                ElseIf IsNoRectDebug Then
                    Return GetColorError(True)
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Same override, then the format's colour, white when there is no format, or gray when panel
    ''' colouring is off.
    ''' </summary>
    Public Overrides Function GetFormatColor() As System.Drawing.Color
        Dim col As Color
        If GetRotationLimitColor(col) Then
            Return col
        Else
            If model.ViewOptions.ColorPanels = True Then
                If Format Is Nothing Then
                    Return System.Drawing.Color.White
                Else
                    Return Format.MyColor
                End If
            Else
                Return Color.Gray
            End If
        End If
    End Function
    'Restituisce il volume del pannello 
    Public Overrides Function GetVolume() As Single
        ' Horizontal distance between computational corners 0 and 2, times their height
        ' difference, times thickness. Example: 300 × 280 × 30 = 2,520,000.
        Dim LatoX, LatoY, LatoZ As Single
        ' The plan diagonal of corners 0 and 2 is the base length because they are opposite
        ' corners.
        LatoX = Math.Sqrt((ComputationalNode(0).x - ComputationalNode(2).x) ^ 2 + (ComputationalNode(0).y - ComputationalNode(2).y) ^ 2)
        LatoZ = Math.Abs(ComputationalNode(0).z - ComputationalNode(2).z)
        Return GetThickness() * LatoX * LatoZ
    End Function
    ''' <summary>
    ''' Thickness times the area clipped to the height band z0..z1.
    ''' </summary>
    Public Overrides Function GetVolume(ByVal z0 As Single, ByVal z1 As Single) As Single
        Return GetThickness() * GetArea(z0, z1)
    End Function
    Public Overrides Function GetVolume(ByVal z0 As Single, ByVal z1 As Single, ByVal x0 As Single, ByVal x1 As Single) As Single
        Return GetThickness() * GetArea(z0, z1, x0, x1)
    End Function

    ''' <summary>
    ''' Stored B times H, with no clipping.
    ''' </summary>
    Public Overrides Function GetArea() As Single
        Return B * H
    End Function
    Public Overrides Function GetArea(ByVal z0 As Single, ByVal z1 As Single) As Single
        ' Restituisce l'area a partire dalle coordinate nel riferimento generale

        Dim l, x0, h, X1 As Single
        Dim Vmin, Vmax As Single

        ' Clips the height band z0..z1 against the span between the heights of corners 0 and 2,
        ' then multiplies the overlap by B. Example: a span of 0 to 300 with B=400 gives 40000 for
        ' the band 100–200 and also for the band −50–100.
        l = B
        x0 = Node(0).z
        X1 = Node(2).z
        ' The span is sorted so that Vmin is the lower of the two heights.
        If Node(2).z < x0 Then
            x0 = Node(2).z
            X1 = Node(0).z
        End If
        Vmin = x0
        Vmax = X1

        ' A band lying wholly outside the span gives 0.
        If z1 < Vmin Then Return 0
        If z0 > Vmax Then Return 0

        ' A band covering the whole span returns B×H rather than B times the span.
        If (z0 <= Vmin) And (z1 >= Vmax) Then
            Return GetArea()
        ElseIf (z1 > Vmin) And (z1 < Vmax) Then
            If (z0 > Vmin) And (z0 < Vmax) Then
                h = (z1 - z0)
            Else
                h = (z1 - Vmin)
            End If
            Return l * h
        ElseIf (z0 > Vmin) And (z0 < Vmax) Then
            h = (Vmax - z0)
            Return l * h
        End If

    End Function
    ''' <summary>
    ''' Same clipping, with the length taken from the overlap of the x range with the panel's base
    ''' instead of B.
    ''' </summary>
    Public Overrides Function GetArea(ByVal z0 As Single, ByVal z1 As Single, ByVal x0 As Single, ByVal x1 As Single) As Single

        Dim l, h As Single
        Dim Vmin, Vmax As Single

        ' No overlap in x gives 0 straight away.
        l = XIntervalBase(x0, x1)
        If l = 0 Then Return 0

        h = Node(0).z
        Vmin = h
        Vmax = Node(2).z
        If Node(2).z < Vmin Then
            Vmin = Node(2).z
            Vmax = Node(0).z
        End If
        If z1 < Vmin Then Return 0
        If z0 > Vmax Then Return 0

        If (z0 <= Vmin) And (z1 >= Vmax) Then
            Return GetArea()
        ElseIf (z1 > Vmin) And (z1 < Vmax) Then
            If (z0 > Vmin) And (z0 < Vmax) Then
                h = (z1 - z0)
            Else
                h = (z1 - Vmin)
            End If
            Return l * h
        ElseIf (z0 > Vmin) And (z0 < Vmax) Then
            h = (Vmax - z0)
            Return l * h
        End If

    End Function

    ''' <summary>
    ''' The panel's base runs between the wall-local x of computational corners 0 and 2, and it is
    ''' intersected with the x0..x1 range by IntervalIntersection.
    ''' </summary>
    Public Function XIntervalBase(ByVal x0 As Single, ByVal x1 As Single) As Single
        Dim v0, v1 As Vector3F
        ' Uses the wall's reference system, so x0 and x1 must be wall-local.
        v0 = Wall.GetReferenceSystem.ConvertFromGlobal(ComputationalNode(0).GetAsVector3F)
        v1 = Wall.GetReferenceSystem.ConvertFromGlobal(ComputationalNode(2).GetAsVector3F)
        Return IntervalIntersection(v0.x, v1.x, x0, x1)
    End Function

    Public Function XIntervalIntersection(ByVal x0 As Single, ByVal x1 As Single, ByRef int0 As Single, ByRef int1 As Single) As Boolean
        Dim v0, v1 As Vector3F
        v0 = Wall.GetReferenceSystem.ConvertFromGlobal(ComputationalNode(0).GetAsVector3F)
        v1 = Wall.GetReferenceSystem.ConvertFromGlobal(ComputationalNode(2).GetAsVector3F)
        Return IntervalIntersection(v0.x, v1.x, x0, x1, int0, int1)
    End Function

    ''' <summary>
    ''' Sets the parameter counts from the two diagonal springs. Each spring contributes its own
    ''' parameter count plus 2, and the extra count is spring 0's own count. Example: 3 parameters
    ''' each gives 5+5=10 in total and 3 extra.
    ''' </summary>
    Public Sub ComputeTotalParameters()
        Dim npar1, npar2 As Integer
        ' The +2 is added to each spring's count before comparing them.
        npar1 = SpringsDiagonal(0).GetNParam + 2
        npar2 = SpringsDiagonal(1).GetNParam + 2

        If npar1 <> npar2 Then
            ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("Panel", "Panel_Msg087"), MsgBoxStyle.Exclamation, "3DMacro", False)
        End If

        ' When the counts differ a warning is shown, but spring 0's count is still used for the
        ' extra parameters.
        ExtraSingleSpringParameters = npar1 - 2
        TotalSpringParameters = npar1 + npar2

    End Sub

    ''' <summary>
    ''' Builds the text used for searching: corner Ids, computational corner Ids when all four
    ''' exist, the format name and the thickness in cm, each section ending in "; ".
    ''' </summary>
    Public Overrides Function GetSearchKeys() As String
        Dim MyString As String

        ' Corner Ids are joined by the same dictionary separator.
        MyString = Language.GetFromDictionary("Panel", "Panel_Msg088") + Trim(Str(Node(0).Id)) + Language.GetFromDictionary("Panel", "Panel_Msg089") + Trim(Str(Node(1).Id)) + _
                   Language.GetFromDictionary("Panel", "Panel_Msg089") + Trim(Str(Node(2).Id)) + Language.GetFromDictionary("Panel", "Panel_Msg089") + Trim(Str(Node(3).Id)) + "; "

        ' The computational Ids are added only when all four slots are filled.
        If Not ComputationalNode Is Nothing AndAlso Not (ComputationalNode(0) Is Nothing OrElse ComputationalNode(1) Is Nothing OrElse ComputationalNode(2) Is Nothing OrElse ComputationalNode(3) Is Nothing) Then
            MyString = MyString + Language.GetFromDictionary("Panel", "Panel_Msg092") + Trim(Str(ComputationalNode(0).Id)) + Language.GetFromDictionary("Panel", "Panel_Msg093") + Trim(Str(ComputationalNode(1).Id)) + _
                   Language.GetFromDictionary("Panel", "Panel_Msg093") + Trim(Str(ComputationalNode(2).Id)) + Language.GetFromDictionary("Panel", "Panel_Msg093") + Trim(Str(ComputationalNode(3).Id)) + "; "
        End If

        ' The word " formato " is fixed text and does not go through the dictionary.
        If Not Format Is Nothing Then
            MyString = MyString + " formato " + Format.Name + "; "
        End If

        ' The thickness is formatted with FormatStd and labelled cm.
        MyString = MyString + Language.GetFromDictionary("Panel", "Panel_Msg096") + FormatStd(GetThickness) + " cm; "

        Return MyString
    End Function
    ''' <summary>
    ''' Maps a point from computational to geometric coordinates one axis at a time. Each axis is
    ''' scaled so that computational corners basei and basej land on geometric corners basei and
    ''' basej. Example: computational x 10→310 and geometric x 0→300 send x=160 to 150. An axis on
    ''' which the two computational corners coincide divides by zero and gives NaN or infinity.
    ''' </summary>
    Public Function linearTransform(ByVal cPoint As Vector3F, ByVal basei As Integer, ByVal basej As Integer) As Vector3F
        Dim ccoord0 As Vector3F = ComputationalNode(basei).GetAsVector3F
        Dim ccoord1 As Vector3F = ComputationalNode(basej).GetAsVector3F
        Dim coord0 As Vector3F = Node(basei).GetAsVector3F
        Dim coord1 As Vector3F = Node(basej).GetAsVector3F
        Dim x, y, z As Single
        ' The three axes are scaled independently, so the map does not rotate.
        x = coord0.x + (cPoint.x - ccoord0.x) * (coord1.x - coord0.x) / (ccoord1.x - ccoord0.x)
        y = coord0.y + (cPoint.y - ccoord0.y) * (coord1.y - coord0.y) / (ccoord1.y - ccoord0.y)
        z = coord0.z + (cPoint.z - ccoord0.z) * (coord1.z - coord0.z) / (ccoord1.z - ccoord0.z)
        Return New Vector3F(x, y, z)
    End Function
    ''' <summary>
    ''' Vertical distance between corners 0 and 2.
    ''' </summary>
    Public Function GetH() As Single
        Return Math.Abs(Node(0).z - Node(2).z)
    End Function
    ''' <summary>
    ''' Plan distance between corners 0 and 2.
    ''' </summary>
    Public Function GetB() As Single
        Return Math.Sqrt((Node(0).x - Node(2).x) ^ 2 + (Node(0).y - Node(2).y) ^ 2)
    End Function
    ''' <summary>
    ''' Lower of corners 0 and 2.
    ''' </summary>
    Public Function GetLowerZ() As Single
        Return Min(Node(0).z, Node(2).z)
    End Function
    ''' <summary>Restituisce il valore del nodo lower o più a sinistra rispetto al piano verticale def da z e rs.</summary>
    ''' <param name="OnLeft">Se vero considera il nodo più sinistra, se falso considera il nodo più destra. Deteminante quando il nodo a z esatta ha due punti</param>
    ''' <param name="Z">Valore del piano orizzontale ove gira il piano verticale con risp. System "rs"</param>
    ''' <param name="B">Ampiezza del lato nodo</param>
    ''' <remarks></remarks>
    Public Function GetIndexNode(ByVal OnLeft As Boolean, ByVal Z As Single, ByRef B As Single) As Integer
        ' Finds the computational corners whose height in rs, read as the y returned by
        ' ConvertInParent, exactly equals Z. B returns the spread of their x values, and the
        ' method returns the ComputationalNode index of the left or right one. At least two
        ' corners must match or the array access fails. The parameter B hides the field B.
        Dim rs As ReferenceSystem = Wall.GetReferenceSystem
        ' The match is exact, so Z must equal a stored corner height.
        Dim nodi() As Node = GetNodeAtZ(Z, rs) 'Riferimento al valore della Y
        Dim valore0 As Single = rs.ConvertInParent(nodi(0).GetAsVector3F).x
        Dim valore1 As Single = rs.ConvertInParent(nodi(1).GetAsVector3F).x
        'Ampiezza del lato del nodo
        B = Math.Abs(valore1 - valore0)

        ' Array.IndexOf gives −1 when the node is not found in ComputationalNode.
        Dim indice As Integer
        If OnLeft Then
            If valore0 < valore1 Then
                ' Left means the smaller converted x; equal values take the second node.
                indice = Array.IndexOf(ComputationalNode, nodi(0))
            Else
                indice = Array.IndexOf(ComputationalNode, nodi(1))
            End If
        Else
            If valore0 < valore1 Then
                indice = Array.IndexOf(ComputationalNode, nodi(1))
            Else
                indice = Array.IndexOf(ComputationalNode, nodi(0))
            End If
        End If

        Return indice
    End Function


    ''' <summary>
    ''' Returns the computational corners whose geometric corner lies below the mid-height of
    ''' computational corners 0 and 2. The first found goes in n1 and later ones in n2, so a third
    ''' match would replace the second.
    ''' </summary>
    Public Sub GetLowerNodes(ByRef n1 As Node, ByRef n2 As Node)
        ' The threshold comes from computational corners while the test uses geometric corners.
        Dim z As Single = (ComputationalNode(0).z + ComputationalNode(2).z) * 0.5
        n1 = Nothing
        n2 = Nothing
        ' Corners exactly at the threshold are in neither set.
        For i As Integer = 0 To 3
            If Node(i).z < z Then
                If n1 Is Nothing Then
                    n1 = ComputationalNode(i)
                Else
                    n2 = ComputationalNode(i)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same as GetLowerNodes for corners above the mid-height.
    ''' </summary>
    Public Sub GetUpperNodes(ByRef n1 As Node, ByRef n2 As Node)
        Dim z As Single = (ComputationalNode(0).z + ComputationalNode(2).z) * 0.5
        n1 = Nothing
        n2 = Nothing
        For i As Integer = 0 To 3
            If Node(i).z > z Then
                If n1 Is Nothing Then
                    n1 = ComputationalNode(i)
                Else
                    n2 = ComputationalNode(i)
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' True when z lies in the half-open span from the lower to the higher of corners 0 and 2, so
    ''' the top height itself is excluded.
    ''' </summary>
    Public Function zIntersect(ByVal z As Single) As Boolean
        Dim nmin, nmax As Single
        nmin = Min(Node(0).z, Node(2).z)
        nmax = Max(Node(0).z, Node(2).z)

        ' Example: a span of 0 to 300 accepts 0 and 299.9 but not 300.
        If (z >= nmin) And (z < nmax) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Restituisce quale dei nodi verticali giace sulla stessa verticale e quindi costituisce il lato della sezione
    ''' </summary>
    ''' <param name="i">Indice di un nodo estremo di uno dei due lati verticali</param>
    ''' <returns>L'indice dell'altro lto verticale allineato col nodo iniziale</returns>
    Public Function onVertical(ByVal i As Integer) As Integer
        ' Takes the two neighbouring indexes that UtilBase.sum_index gives for offsets 1 and 3,
        ' and returns the neighbour whose height differs more from corner i. Example: corner 0 at
        ' z 0, corner 1 at z 0 and corner 3 at z 300 give 3.
        Dim i1, i3 As Integer
        i1 = UtilBase.sum_index(i, 1, nNodes)
        i3 = UtilBase.sum_index(i, 3, nNodes)
        ' Equal differences return the offset-1 neighbour.
        If Math.Abs(Node(i).z - Node(i1).z) < _
           Math.Abs(Node(i).z - Node(i3).z) Then Return i3
        Return i1
    End Function

    ''' <summary>
    ''' Restituisce la z più conveniente per ordinare gli elementi del muro
    ''' </summary>
    Public Overrides Function getRelevantZ() As Single
        ' Lower of corners 0 and 2, the value used to sort the wall's elements.
        Return Min(Node(0).z, Node(2).z)
    End Function

    ''' <summary>
    ''' Mean wall-local z of corners 0 and 2 on both face outlines; NodeA and NodeB must be set.
    ''' </summary>
    Public Function zWall() As Single
        Dim z1, z2, z3, z4, z As Single
        z1 = Wall.ConvertToLocal(NodeA(0)).z
        z2 = Wall.ConvertToLocal(NodeB(0)).z
        z3 = Wall.ConvertToLocal(NodeA(2)).z
        z4 = Wall.ConvertToLocal(NodeB(2)).z

        ' Averaging both faces gives the middle of the thickness.
        z = 0.25 * (z1 + z2 + z3 + z4)
        Return z
    End Function
    ''' <summary>
    ''' Copies the panel region's point loads onto the panel's corners as applied displacements. The
    ''' method goes by the first load present and its Displacement flag. Any exception, such as a
    ''' missing region, ends the method silently and keeps whatever assignments were already made.
    ''' </summary>
    Public Sub UpdatePointLoads()
        ' The empty Catch means callers get no sign of a partial assignment.
        Try
            Dim p As Panel = Me
            Dim f As Boolean = False
            Dim v As Boolean = False

            ' Only the first non-null load is used to decide between displacement and force
            ' handling.
            For i As Integer = 0 To 3
                If p.Region.PointLoad(i) IsNot Nothing Then
                    f = True
                    v = p.Region.PointLoad(i).Displacement
                    Exit For
                End If
            Next
            ' A region with no point loads changes nothing.
            If f Then
                If v Then
                    ' Interpolated regions hand the edge number to PointloadAssign; edge values
                    ' other than 0 to 3 do nothing.
                    If p.Region.Interpolated Then
                        Select Case p.Region.Edge
                            Case 0
                                'edge 0 of the element
                                PointloadAssign(p, 0)
                            Case 1
                                PointloadAssign(p, 1)
                            Case 2
                                PointloadAssign(p, 2)
                            Case 3
                                PointloadAssign(p, 3)
                        End Select

                    ElseIf Not p.Region.PointLoad(0) Is Nothing Then
                        ' Without interpolation, load 0 goes to the corner at region point 0, or
                        ' else load 1 to the corner at region point 1. Points are converted from
                        ' wall-local xy and compared for equality.
                        For i As Integer = 0 To 3
                            If p.Node(i).GetAsVector3F.IsEqual(p.Wall.GetReferenceSystem.ConvertToGlobal(New Vector3F(p.Region.Points.TDBPointCollection(0).x, p.Region.Points.TDBPointCollection(0).y, 0))) Then
                                p.AppliedDisps(i) = p.Region.PointLoad(0)
                            End If
                        Next
                    ElseIf Not p.Region.PointLoad(1) Is Nothing Then
                        For i As Integer = 0 To 3
                            If p.Node(i).GetAsVector3F.IsEqual(p.Wall.GetReferenceSystem.ConvertToGlobal(New Vector3F(p.Region.Points.TDBPointCollection(1).x, p.Region.Points.TDBPointCollection(1).y, 0))) Then
                                p.AppliedDisps(i) = p.Region.PointLoad(1)
                            End If
                        Next
                    End If
                Else
                    ' For force loads, each corner whose own slot has a load is compared with all
                    ' four region points, and the load of a matching point is assigned, with later
                    ' matches winning.
                    For i As Integer = 0 To 3
                        If Not p.Region.PointLoad(i) Is Nothing Then
                            If p.Node(i).GetAsVector3F.IsEqual(p.Wall.GetReferenceSystem.ConvertToGlobal(New Vector3F(p.Region.Points.TDBPointCollection(0).x, p.Region.Points.TDBPointCollection(0).y, 0))) Then
                                p.AppliedDisps(i) = p.Region.PointLoad(0)
                            End If
                            If p.Node(i).GetAsVector3F.IsEqual(p.Wall.GetReferenceSystem.ConvertToGlobal(New Vector3F(p.Region.Points.TDBPointCollection(1).x, p.Region.Points.TDBPointCollection(1).y, 0))) Then
                                p.AppliedDisps(i) = p.Region.PointLoad(1)
                            End If
                            If p.Node(i).GetAsVector3F.IsEqual(p.Wall.GetReferenceSystem.ConvertToGlobal(New Vector3F(p.Region.Points.TDBPointCollection(2).x, p.Region.Points.TDBPointCollection(2).y, 0))) Then
                                p.AppliedDisps(i) = p.Region.PointLoad(2)
                            End If
                            If p.Node(i).GetAsVector3F.IsEqual(p.Wall.GetReferenceSystem.ConvertToGlobal(New Vector3F(p.Region.Points.TDBPointCollection(3).x, p.Region.Points.TDBPointCollection(3).y, 0))) Then
                                p.AppliedDisps(i) = p.Region.PointLoad(3)
                            End If
                        End If
                    Next
                End If

            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Spreads a pair of point loads linearly along one region edge onto the panel corners that lie
    ''' on it. Each aligned corner gets a new PointLoad built from one of the two loads with
    ''' per-axis factors. Nothing is assigned unless both loads exist.
    ''' </summary>
    Private Sub PointloadAssign(ByVal p As Panel, ByVal edge As Integer)
        Dim ff, vv, oo As Boolean
        ff = False
        vv = False
        oo = False
        Dim j1 As Integer
        'the edge 0 touches the panel vertex 2
        Dim i As Integer = 1 'verso
        ' Edges 0 to 2 scan corners 0 to 3 toward point edge+1. Edge 3 scans corners 3 down to 0
        ' toward point 0, closing the loop.
        Dim A As Integer = 0
        Dim B As Integer = 3
        ' Wrapping edge 3 back to point 0 is what reverses the scan direction.
        If edge = 3 Then
            j1 = 0
            i = -1
            A = 3
            B = 0
        Else
            j1 = edge + 1
        End If
        ' A corner must be aligned with the edge's two region points within 1 to take a load.
        For j As Integer = A To B Step i
            ' Region points are converted from the trace wall's local xy before the alignment
            ' test.
            If IsAlignedWith(p.Node(j).GetAsVector3F, _
                             p.Region.Trace.wall.GetReferenceSystem.ConvertToGlobal(New Vector3F(p.Region.Points.TDBPointCollection(edge).x, p.Region.Points.TDBPointCollection(edge).y, 0)), _
                             p.Region.Trace.wall.GetReferenceSystem.ConvertToGlobal(New Vector3F(p.Region.Points.TDBPointCollection(j1).x, p.Region.Points.TDBPointCollection(j1).y, 0)), 1) Then
                ' d1 is the corner's distance from the edge start as a fraction of the edge
                ' length; d2 is the same fraction measured from the other end.
                Dim d1 As Single = DistanceBetween(p.Node(j).GetAsVector3F, _
                                                   p.Region.Trace.wall.GetReferenceSystem.ConvertToGlobal(New Vector3F(p.Region.Points.TDBPointCollection(edge).x, p.Region.Points.TDBPointCollection(edge).y, 0))) / _
                            DistanceBetween(p.Region.Trace.wall.GetReferenceSystem.ConvertToGlobal(New Vector3F(p.Region.Points.TDBPointCollection(edge).x, p.Region.Points.TDBPointCollection(edge).y, 0)), _
                                                  p.Region.Trace.wall.GetReferenceSystem.ConvertToGlobal(New Vector3F(p.Region.Points.TDBPointCollection(j1).x, p.Region.Points.TDBPointCollection(j1).y, 0)) _
                                           )

                ' d2 mirrors d1 from the other end of the edge.
                Dim d2 As Single = DistanceBetween(p.Node(j).GetAsVector3F, _
                                                   p.Region.Trace.wall.GetReferenceSystem.ConvertToGlobal(New Vector3F(p.Region.Points.TDBPointCollection(j1).x, p.Region.Points.TDBPointCollection(j1).y, 0))) / _
                            DistanceBetween(p.Region.Trace.wall.GetReferenceSystem.ConvertToGlobal(New Vector3F(p.Region.Points.TDBPointCollection(j1).x, p.Region.Points.TDBPointCollection(j1).y, 0)), _
                                                  p.Region.Trace.wall.GetReferenceSystem.ConvertToGlobal(New Vector3F(p.Region.Points.TDBPointCollection(edge).x, p.Region.Points.TDBPointCollection(edge).y, 0)) _
                                           )
                Dim dtx As Single = 0
                Dim dty As Single = 0
                Dim dtz As Single = 0
                ' Both loads must exist; each component is interpolated only when load 0's
                ' component is non-zero.
                If p.Region.PointLoad(0) IsNot Nothing And p.Region.PointLoad(1) IsNot Nothing Then
                    ' The flags ff, vv and oo persist across corners. A component interpolated on
                    ' one aligned corner sets its flag, so the next aligned corner gets factor 1
                    ' for it and clears the flag.
                    If p.Region.PointLoad(0).XValue <> 0 AndAlso Not ff Then
                        ' The factor 1 + d1×(L1/L0 − 1) scales load 0 to the linear blend.
                        ' Example: L0=2, L1=4 and d1=0.25 give 1.25, and 2×1.25 = 2.5 = 0.75×2 +
                        ' 0.25×4.
                        dtx = 1 + p.Region.PointLoad(1).XValue / p.Region.PointLoad(0).XValue * d1 - d1
                        ff = True
                    Else
                        dtx = 1
                        ff = False
                    End If

                    If p.Region.PointLoad(0).YValue <> 0 AndAlso Not vv Then
                        dty = 1 + p.Region.PointLoad(1).YValue / p.Region.PointLoad(0).YValue * d1 - d1
                        vv = True
                    Else
                        dty = 1
                        vv = False
                    End If


                    If p.Region.PointLoad(0).ZValue <> 0 AndAlso Not oo Then
                        dtz = 1 + p.Region.PointLoad(1).ZValue / p.Region.PointLoad(0).ZValue * d1 - d1
                        oo = True
                    Else
                        dtz = 1
                        oo = False
                    End If

                    ' When no component was interpolated from load 0, the factors are recomputed
                    ' from load 1 using d2, and the new load is based on load 1.
                    If Not ff And Not vv And Not oo Then

                        ' A zero component in load 1 takes factor 1.
                        If p.Region.PointLoad(1).XValue <> 0 Then
                            dtx = 1 + p.Region.PointLoad(0).XValue / p.Region.PointLoad(1).XValue * d2 - d2
                        Else
                            dtx = 1
                        End If
                        If p.Region.PointLoad(1).YValue <> 0 Then
                            dty = 1 + p.Region.PointLoad(0).YValue / p.Region.PointLoad(1).YValue * d2 - d2
                        Else
                            dty = 1
                        End If
                        If p.Region.PointLoad(1).ZValue <> 0 Then
                            dtz = 1 + p.Region.PointLoad(0).ZValue / p.Region.PointLoad(1).ZValue * d2 - d2
                        Else
                            dtz = 1
                        End If

                        ' The scaled load replaces whatever displacement the corner had.
                        p.AppliedDisps(j) = New PointLoad(p.Region.PointLoad(1), dtx, dty, dtz)
                    Else
                        p.AppliedDisps(j) = New PointLoad(p.Region.PointLoad(0), dtx, dty, dtz)
                    End If
                End If

            End If
        Next
    End Sub
    ''' <summary>
    ''' Reads the format's type directly, so a panel without a format fails here.
    ''' </summary>
    Public Overrides Function GetFormatType() As formatType
        Return Format.FormatType
    End Function

    ''' <summary>
    ''' True when any computational corner's converted y exactly equals z; ComputationalNode must be
    ''' filled.
    ''' </summary>
    Public Function IsAtZ(ByVal z As Single, ByVal rs As ReferenceSystem) As Boolean
        For Each n As Node In ComputationalNode
            If rs.ConvertInParent(n.GetAsVector3F()).y = z Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' All computational corners at exactly that converted y, in corner order; GetIndexNode relies
    ''' on this.
    ''' </summary>
    Public Function GetNodeAtZ(ByVal z As Single, ByVal rs As ReferenceSystem) As Node()
        Dim l As New List(Of Node)
        For Each n As Node In ComputationalNode
            If rs.ConvertInParent(n.GetAsVector3F()).y = z Then l.Add(n)
        Next
        Return l.ToArray
    End Function
    Public Function IsAtX(ByVal x As Single, ByVal rs As ReferenceSystem) As Boolean
        For Each n As Node In ComputationalNode
            If rs.ConvertInParent(n.GetAsVector3F()).x = x Then Return True
        Next
        Return False
    End Function
    Public Function GetNodeAtX(ByVal x As Single, ByVal rs As ReferenceSystem) As Node()
        Dim l As New List(Of Node)
        For Each n As Node In ComputationalNode
            If rs.ConvertInParent(n.GetAsVector3F()).x = x Then l.Add(n)
        Next
        Return l.ToArray
    End Function


    ''' <summary>
    ''' A Nothing format gives Nothing, and a format of another type raises InvalidCastException.
    ''' </summary>
    Public Overrides Function GetMasonryWallTemplate() As MasonryWallTemplate
        Return CType(Format, MasonryWallTemplate)
    End Function
End Class
