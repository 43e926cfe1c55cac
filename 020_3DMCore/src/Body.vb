' Models one planar body: a flat panel that lies on a wall surface, or a diaphragm when the wall's
' ModelIndex is 0. A body keeps its ordered node ring, masses, restraints and centroid, and splits
' its nodes into consecutive elementary sub-areas. After any change to the nodes, NodeAssigned
' rebuilds the reference frame, the base-edge angle, the node offsets and the drawing faces, in
' that order. Analysis results are read per node or for the centroid by wall ModelIndex and
' WallIndex, and the six rigid-body values are turned into point displacements. Serialize writes
' tagged binary records and inSerialize reads them back in any order, then rebuilds the derived
' state.
Imports System.Drawing
Imports System.IO

Imports BaseLyr.BaseMain
Imports Res3dm
Imports BelleLio
Imports System
Imports System.Math
Imports System.Text
Imports System.Globalization.CultureInfo
Imports System.ComponentModel

Imports Microsoft.DirectX.Direct3D
Imports dxi.DXiView
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI

''' <summary>
''' A planar element that belongs to one Surface, stored in Wall. Its Node array is the boundary
''' ring. Elementary splits that ring into consecutive runs of nodes, and most geometric queries
''' walk either the ring or those runs.
''' </summary>
Public Class Body
    Inherits FaceElement

#Region "file specific constants"
    ''' <summary>
    ''' Tag bytes written before each value by Serialize and matched by inSerialize. Existing files
    ''' depend on these numbers, so a value must not be reused or renumbered. Tags 15, 16 and 17 are
    ''' read and thrown away, and tag 9 only shows a warning.
    ''' </summary>
    Const BFILE_ID As Byte = 1
    Const BFILE_WALL As Byte = 2
    Const BFILE_MASSX As Byte = 3
    Const BFILE_MASSY As Byte = 4
    Const BFILE_MASSZ As Byte = 5
    Const BFILE_IMX As Byte = 6
    Const BFILE_IMY As Byte = 7
    Const BFILE_IMZ As Byte = 8
    Const BFILE_SWMASS As Byte = 9 'deleted
    Const BFILE_RESX As Byte = 10
    Const BFILE_RESY As Byte = 11
    Const BFILE_RESZ As Byte = 12
    Const BFILE_THICKNESS As Byte = 13
    Const BFILE_NODES As Byte = 14
    Const BFILE_MATBENDING As Byte = 15
    Const BFILE_MATSLIDING As Byte = 16
    Const BFILE_DUMMY As Byte = 17
    Const BFILE_GCENTER As Byte = 18
    Const BFILE_ELEMENTARY As Byte = 19
    Const BFILE_ELEMENTARY_NODES As Byte = 20
    Const BFILE_ELEMENTARY_AREA As Byte = 21
    Const BFILE_ELEMENTARY_G As Byte = 22
    Const BFILE_ELEMENTARY_TEXTURETYPE As Byte = 23
    Const BFILE_ELEMENTARY_TEXTUREDIR As Byte = 24
    Const BFILE_ELEMENTARY_CORNERNODES As Byte = 25
    Const BFILE_SUBTYPE As Byte = 26
    ''' <summary>
    ''' Custom texture records must arrive in this order: QUOTA stores a height, NCE calls SetCustom
    ''' with that height and a count, each CE adds one index, and END finalizes. A texture record
    ''' must already exist on the current elementary.
    ''' </summary>
    Const BFILE_ELEMENTARY_TEXTURECUSTOM_QUOTA As Byte = 27
    Const BFILE_ELEMENTARY_TEXTURECUSTOM_NCE As Byte = 28
    Const BFILE_ELEMENTARY_TEXTURECUSTOM_CE As Byte = 29
    Const BFILE_ELEMENTARY_TEXTURECUSTOM_END As Byte = 30
    Const BFILE_SELFMASS As Byte = 31
    Const BFILE_FLOORLEVEL As Byte = 32
    Const BFILE_ELEMENTARY_CORNEREDGETOWALL As Byte = 33
    Const BFILE_FORMAT As Byte = 34
    Const BFILE_TRACE As Byte = 35
    Const BFILE_REGION As Byte = 36
    Const BFILE_FORMATTYPE As Byte = 37

#End Region

#Region "Public Section"
    ''' <summary>
    ''' Thickness value that is stored under BFILE_THICKNESS and copied by the copy constructor and
    ''' CopyProps.
    ''' </summary>
    Public ThicknessCustom As Single
    Public MassX As Single
    Public MassY As Single
    Public MassZ As Single
    Public ImX As Single
    Public ImY As Single
    Public ImZ As Single

    ''' <summary>
    ''' Written and read as BFILE_SELFMASS. The copy constructor resets it to 0 instead of copying
    ''' it, and CopyProps leaves it unchanged.
    ''' </summary>
    Public SelfMass As Single

    Public RestraintX As Single
    Public RestraintY As Single
    Public RestraintZ As Single
    ''' <summary>
    ''' Set only when the wall's ModelIndex is not 0, from the first edge Node(0)→Node(1). Bodies on
    ''' diaphragm walls keep whatever values they already had.
    ''' </summary>
    Public SinA As Single 'e' il seno dell'angolo a cui giace
    Public CosA As Single 'e' il coseno dell'angolo a cui giace
    ''' <summary>
    ''' The global centroid is read from file or passed to the constructor. CalculateGCentre
    ''' computes it from the node positions.
    ''' </summary>
    Public xG As Single 'componenti globali del baricentro
    Public yG As Single
    Public zG As Single
    ''' <summary>
    ''' Local centroid: the wall-local conversion of xG, yG, zG. Without a wall it equals the global
    ''' centroid. CalculateGCentre fills it from GetReferenceSystem instead.
    ''' </summary>
    Public xGLoc As Single 'componenti locali del baricentro
    Public yGLoc As Single
    Public zGLoc As Single
    ''' <summary>
    ''' Count of elementaries. Every method here that adds or removes entries from Elementary
    ''' updates it in the same step. SetUnlockedReferenceSystem and InitPolygons use it as their
    ''' loop bound.
    ''' </summary>
    Public nElementary As Integer
    Public Elementary As New BodyElementaryCollection 'Pannello;
    ''' <summary>
    ''' Index of the selected elementary. The value -1 means none is selected, and the constructors,
    ''' SetElementary and RemoveElementary reset it to -1.
    ''' </summary>
    Public CurrentElementary As Integer
    Public SubType As SubTypeConstant
    ''' <summary>
    ''' When True, UpdatePolygons returns at once and leaves the last faces in place. RunCommand
    ''' flips it with command 210.
    ''' </summary>
    Public Hide As Boolean = False
    ''' <summary>
    ''' When set, SetUnlockedReferenceSystem uses global axes instead of the first elementary's
    ''' corners. SetFloorLevel is the setter that also rebuilds the frame.
    ''' </summary>
    Public FloorLevel As TDBFloorLevel

    ''' <summary>
    ''' Source of the transversal force data used by PrepareDiagramData for the CUT diagram type.
    ''' </summary>
    Public erb As ERBodyRegion

    Public SpecificMaterialCC As MasonryMaterial

    Public InterfaceIndex As Integer


#End Region

#Region "Custom properties"
#Region "Property Box"
    ''' <summary>
    ''' Group identifiers for the property box. MAXNUM repeats the highest group value, so a new
    ''' group must raise it.
    ''' </summary>
    Enum PropertyBoxGroup As Integer
        Props = 1
        Nodes = 2
        Materials = 3
        Mass = 4
        Geometry = 5
        Restraint = 6
        Elementary = 7
        MAXNUM = 7
    End Enum


    ''' <summary>
    ''' Identifiers for single property box items. The values are spread out (90, 91, 92, 200), so
    ''' they do not collide with the group numbers above.
    ''' </summary>
    Enum PropertyBoxItem As Integer
        Wall = 90
        SubType = 92
        Id = 91
        CurrentElementary = 200
    End Enum

#End Region
#End Region 'Custom properties

    ''' <summary>
    ''' UNDEFINED is used only while inSerialize runs, so it can tell whether a SUBTYPE record was
    ''' found. Plate and Diaphragm share the value 2, so once stored they cannot be told apart, and
    ''' SubTypeString reports both as Diaphragm.
    ''' </summary>
    Enum SubTypeConstant As Integer
        UNDEFINED = -1
        Body = 0
        Floor = 1
        Diaphragm = 2
        Plate = 2
    End Enum

#Region ":: COSTRUTTORI"
    ''' <summary>
    ''' Costruttore vuoto
    ''' </summary>
    ''' <param name="mo"></param>
    ''' <param name="w"></param>
    ''' <remarks>
    ''' Da usare all'inizio di Serialize tramite inSerialize()
    ''' </remarks>
    Public Sub New(ByVal mo As Model, ByVal w As Surface)
        ' Builds only a shell with model, wall and default values. Nodes, centroid and drawings
        ' are left empty, so inSerialize must be called next to fill them.
        model = mo
        Selected = False
        OnEdit = False
        Wall = w
        TreeNode = Nothing
        ' A wall with ModelIndex 0 holds diaphragms, and any other wall holds ordinary bodies. The
        ' full constructor and the end of inSerialize apply the same rule.
        If w.ModelIndex = 0 Then
            SubType = SubTypeConstant.Diaphragm
        Else
            SubType = SubTypeConstant.Body
        End If

        ' -1 means no elementary is selected yet.
        CurrentElementary = -1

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

        FloorLevel = Nothing

    End Sub


#End Region 'COSTRUTTORI

    '''<summary>
    '''Costruttore
    '''</summary>
    '''
    Public Sub New(ByVal id1 As Integer, ByVal nn As Integer, ByVal nodes() As Node, ByVal mx_ As Single, ByVal my_ As Single, ByVal mz_ As Single, ByVal Ix As Single, ByVal Iy As Single, ByVal Iz As Single, ByVal SelfMass_ As Single, ByVal rx As Single, ByVal ry As Single, ByVal rz As Single, ByVal xgg As Single, ByVal ygg As Single, ByVal zgg As Single, ByVal mo As Model, ByVal w As Surface)
        ' Passes every argument on to ExplicitNew, which does the work.
        ExplicitNew(id1, nn, nodes, mx_, my_, mz_, Ix, Iy, Iz, SelfMass_, rx, ry, rz, xgg, ygg, zgg, mo, w)
    End Sub 'New

    ''' <summary>
    ''' The first nn entries of nodes are copied by reference into a new array, so nodes must hold
    ''' at least nn items. The base-angle step reads Node(1), so a wall body needs at least two
    ''' nodes.
    ''' </summary>
    Private Sub ExplicitNew(ByVal id1 As Integer, ByVal nn As Integer, ByVal nodes() As Node, ByVal mx_ As Single, ByVal my_ As Single, ByVal mz_ As Single, ByVal Ix As Single, ByVal Iy As Single, ByVal Iz As Single, ByVal SelfMass_ As Single, ByVal rx As Single, ByVal ry As Single, ByVal rz As Single, ByVal xgg As Single, ByVal ygg As Single, ByVal zgg As Single, ByVal mo As Model, ByVal w As Surface)
        model = mo
        Id = id1

        nNodes = nn
        ' ReDim with upper bound nNodes - 1 gives exactly nNodes slots.
        ReDim Node(nNodes - 1)
        Dim i As Integer
        For i = 0 To nNodes - 1
            Node(i) = nodes(i)
        Next i

        'imposta i riferimenti anche alle generiche porzioni finite
        SetUnlockedReferenceSystem()

        ' The SetUnlockedReferenceSystem call above builds no frame here. On a new object
        ' FloorLevel is Nothing and nElementary is 0, so it exits early. The frame is built later,
        ' when NodeAssigned(True) or SetFloorLevel runs after elementaries or a level exist.
        Selected = False
        OnEdit = False

        ThicknessCustom = 0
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

        If w.ModelIndex = 0 Then
            SubType = SubTypeConstant.Diaphragm
        Else
            SubType = SubTypeConstant.Body
        End If

        TreeNode = Nothing

        '30/1/2003: se il pannello giace sul piano parete (tutti i pannelli tranne quelli sui piani dell'impalcato),
        'si calcola il seno e coseno dell'angolo che forma la base del pannello con
        'la X locale
        If Wall.ModelIndex <> 0 Then
            ' The base-edge angle comes from the 3D length of edge 0→1 and that edge's wall-local
            ' X and Y differences. Example: length 5 with local dx 3 and dy 4 gives SinA 0.8 and
            ' CosA 0.6. If the first two nodes coincide, the length is 0 and both values become
            ' non-finite.
            Dim app As Single = CType(Math.Sqrt((Node(0).x - Node(1).x) ^ 2 + (Node(0).y - Node(1).y) ^ 2 + (Node(0).z - Node(1).z) ^ 2), Single)
            Dim ax As Single = Node(1).GetLocalX(Wall) - Node(0).GetLocalX(Wall)
            Dim ay As Single = Node(1).GetLocalY(Wall) - Node(0).GetLocalY(Wall)
            SinA = CType(ay / app, Single)
            CosA = CType(ax / app, Single)
        End If

        'calcolo coordinate del baricentro e marking dell'oggetto
        xG = xgg
        yG = ygg
        zG = zgg
        ' Without a wall, local and global centroid coordinates are the same numbers.
        If Wall Is Nothing Then
            xGLoc = xG
            yGLoc = yG
            zGLoc = zG
        Else
            Wall.ConvertToLocal(xG, yG, zG, xGLoc, yGLoc, zGLoc)
        End If

        AllocNodeOffset()

        ' AttachedDrawings must exist before InitPolygons, because InitPolygons sizes its faces.
        ' It is rebuilt whole, so any faces from before are dropped.
        AttachedDrawings = New ElementAttachedDrawings(model, Me)
        InitPolygons()

        CurrentElementary = -1

        FloorLevel = Nothing

    End Sub

    ''' <summary>
    ''' Costruttore che copia da un pannello sorgente (inizializza solo iniziali e
    ''' proprieta' intrinseche del pannello: le modalita' fondamentale prevede
    ''' che dopo questo c'e' bisogno di:
    ''' * chiamare GeometricProprietyFromSource per acquisire le proprieta' geometriche dell'oggetto sorgente
    ''' * dare un id e inserirlo in una collezione di pannelli con chiamata a metodo
    ''' NewProduced del pannello copia
    ''' </summary>
    ''' <param name="Source"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Source As Body)
        ' Copies identity, nodes, materials, masses, restraints and the centroid from Source. The
        ' new Node array holds the same node objects, not clones. Elementary starts empty, so
        ' nElementary is 0 until elementaries are added.
        model = Source.model

        SubType = Source.SubType

        Id = Source.Id

        nNodes = Source.nNodes
        ReDim Node(nNodes - 1)
        Dim i As Integer
        For i = 0 To nNodes - 1
            Node(i) = Source.Node(i)
        Next i
        Selected = False
        OnEdit = False

        ThicknessCustom = Source.ThicknessCustom
        Format = Source.Format
        matBending = Source.matBending
        matSliding = Source.matSliding

        MassX = Source.MassX
        MassY = Source.MassY
        MassZ = Source.MassZ
        ImX = Source.ImX
        ImY = Source.ImY
        ImZ = Source.ImZ
        ' Self mass is deliberately not carried over to the copy.
        SelfMass = 0

        RestraintX = Source.RestraintX
        RestraintY = Source.RestraintY
        RestraintZ = Source.RestraintZ

        Wall = Source.Wall

        TreeNode = Nothing

        '30/1/2003: se il pannello giace sul piano parete (tutti i pannelli tranne quelli sui piani dell'impalcato),
        'si calcola il seno e coseno dell'angolo che forma la base del pannello con
        'la X locale
        If Wall.ModelIndex <> 0 Then
            Dim app As Single = CType(Math.Sqrt((Node(0).x - Node(1).x) ^ 2 + (Node(0).y - Node(1).y) ^ 2 + (Node(0).z - Node(1).z) ^ 2), Single)
            Dim ax As Single = Node(1).GetLocalX(Wall) - Node(0).GetLocalX(Wall)
            Dim ay As Single = Node(1).GetLocalY(Wall) - Node(0).GetLocalY(Wall)
            SinA = CType(ay / app, Single)
            CosA = CType(ax / app, Single)
        End If

        'calcolo coordinate del baricentro e marking dell'oggetto
        xG = Source.xG
        yG = Source.yG
        zG = Source.zG
        xGLoc = Source.xGLoc
        yGLoc = Source.yGLoc
        zGLoc = Source.zGLoc

        AllocNodeOffset()

        AttachedDrawings = New ElementAttachedDrawings(model, Me)
        InitPolygons()

        CurrentElementary = Source.CurrentElementary

        FloorLevel = Nothing
    End Sub

    ''' <summary>
    ''' Stores the level and, if the level has no body yet, registers this body as its body. It then
    ''' rebuilds the reference frame with global axes at Node(0), so nodes must already be assigned.
    ''' </summary>
    Public Sub SetFloorLevel(ByVal fl As TDBFloorLevel)
        FloorLevel = fl
        If FloorLevel.Body Is Nothing Then FloorLevel.Body = Me
        SetUnlockedReferenceSystem()
    End Sub

    ''' <summary>
    ''' Recomputes everything that depends on node positions. It rebuilds the frame if asked, then
    ''' the base-edge angle for wall bodies, then the node offsets, and last creates new drawings
    ''' and faces. UpdateNodesFromElementary and inSerialize call it after they replace the node
    ''' list.
    ''' </summary>
    Public Overrides Sub NodeAssigned(ByVal NeedToUpdateReferenceSystem As Boolean)

        If NeedToUpdateReferenceSystem Then
            SetUnlockedReferenceSystem()
        End If

        ' Unlike the constructors, this checks Wall for Nothing before it reads ModelIndex.
        If Not Wall Is Nothing Then
            If Wall.ModelIndex <> 0 Then
                Dim app As Single = CType(Math.Sqrt((Node(0).x - Node(1).x) ^ 2 + (Node(0).y - Node(1).y) ^ 2 + (Node(0).z - Node(1).z) ^ 2), Single)
                Dim ax As Single = Node(1).GetLocalX(Wall) - Node(0).GetLocalX(Wall)
                Dim ay As Single = Node(1).GetLocalY(Wall) - Node(0).GetLocalY(Wall)
                SinA = CType(ay / app, Single)
                CosA = CType(ax / app, Single)
            End If
        End If

        AllocNodeOffset()

        AttachedDrawings = New ElementAttachedDrawings(model, Me)
        InitPolygons()

    End Sub

    ''' <summary>
    ''' Stores the global centroid and derives the local one through the wall, or copies it when
    ''' there is no wall. inSerialize calls it after the nodes and wall are in place.
    ''' </summary>
    Private Sub SetG(ByVal xgg As Single, ByVal ygg As Single, ByVal zgg As Single)
        xG = xgg
        yG = ygg
        zG = zgg
        If Wall Is Nothing Then
            xGLoc = xG
            yGLoc = yG
            zGLoc = zG
        Else
            Wall.ConvertToLocal(xG, yG, zG, xGLoc, yGLoc, zGLoc)
        End If
    End Sub

    ''' <summary>
    ''' Builds MainReferenceSystem in one of two ways. With a floor level, it uses the global axes
    ''' with the origin at Node(0). Otherwise it uses the corners of the first elementary: the
    ''' origin is corner 0, one axis comes from corners 0 and 1, and a second in-plane vector comes
    ''' from corners 1 and 2. With no elementaries it returns and leaves the previous frame
    ''' unchanged.
    ''' </summary>
    Public Overrides Sub SetUnlockedReferenceSystem()
        Dim app As Vector3F
        If Not FloorLevel Is Nothing Then
            Dim ix As New Vector3F(1, 0, 0)
            Dim iy As New Vector3F(0, 1, 0)
            Dim iz As New Vector3F(0, 0, 1)
            MainReferenceSystem = New ReferenceSystem("", model, Model.RSCollectionType.Global, 0, 0, Node(0).GetAsVector3F(), ix, iy, Nothing)
        Else
            ' Exits early when there are no elementaries, so no parent link to the wall is made
            ' either.
            If nElementary = 0 Then Exit Sub
            app = New Vector3F(Node(Elementary.BodyElementaryCollection(0).CornerIndex(1)).GetAsVector3F, Node(Elementary.BodyElementaryCollection(0).CornerIndex(0)).GetAsVector3F)
            Dim iz As Vector3F = New Vector3F(Node(Elementary.BodyElementaryCollection(0).CornerIndex(2)).GetAsVector3F, Node(Elementary.BodyElementaryCollection(0).CornerIndex(1)).GetAsVector3F)
            ' Two RightHandTriad calls make the second axis orthogonal to the first. The first
            ' call gives a third direction, and the second call recomputes iz from that direction
            ' and app, so iz ends up perpendicular to app.
            Dim iy As Vector3F = New Vector3F(UtilBase.RightHandTriad(app, iz))
            iz.Assign(UtilBase.RightHandTriad(iy, app))
            MainReferenceSystem = New ReferenceSystem("", model, Model.RSCollectionType.Global, 0, 0, Node(Elementary.BodyElementaryCollection(0).CornerIndex(0)).GetAsVector3F(), app, iz, Nothing)
        End If
        ' Only wall bodies (ModelIndex > 0) are parented to the wall's frame. Diaphragm bodies
        ' keep a stand-alone global frame.
        If Not Wall Is Nothing Then
            If Wall.ModelIndex > 0 Then MainReferenceSystem.MakeParent(Wall.MainReferenceSystem, False)
        End If

    End Sub

    ''' <summary>
    ''' Appends elementaries and does not clear the collection, so it expects a body without
    ''' elementaries. With n = 0 it makes one elementary over all nodes and computes its area.
    ''' Otherwise start(k) is the first node of elementary k. Areas and centroids are copied from
    ''' the arrays, not computed.
    ''' </summary>
    Public Sub SetElementary(ByVal n As Integer, ByVal start() As Integer, ByVal area() As Single, ByVal xg() As Single, ByVal yg() As Single, ByVal zg() As Single)
        Dim i As Integer
        Dim ElemtryBody As BodyElementary
        Dim imax, nmax As Integer

        CurrentElementary = -1

        ' A single elementary spans nodes 0 to nNodes - 1, and its area is computed from geometry
        ' because no area array is given.
        If n = 0 Then
            nElementary = n + 1
            'creazione parte finita unica
            Elementary.Add(New BodyElementary(Me))
            'posizionamento nodi (inclusi quelli iniziali e finali)
            Elementary.BodyElementaryCollection(0).SetNodes(0, 0, nNodes - 1)
            FindCornerNodes()
            Elementary.BodyElementaryCollection(0).CalculateArea()
        Else
            nElementary = n
            'assegnazione dei valori passati come parametro
            For nmax = 0 To nElementary - 1
                'creazione nuova porzione finita
                ElemtryBody = New BodyElementary(Me)
                Elementary.Add(ElemtryBody)
                'posizionamento nodi
                If nmax < nElementary - 1 Then
                    ' Elementary k ends one node before the next one starts. Example: nNodes 8, n
                    ' 2, start {0,5} gives nodes 0–4 and 5–7.
                    imax = start(nmax + 1) - 1
                Else
                    imax = nNodes - 1
                End If
                ElemtryBody.SetNodes(nmax, start(nmax), imax)
                FindCornerNodes()
                'copia area e baricentro locale
                ElemtryBody.SetArea(area(nmax), xg(nmax), yg(nmax), zg(nmax))
            Next nmax
        End If

    End Sub

    ''' <summary>
    ''' Overload of former subroutine, intended for using outside of this object<br/>
    ''' Sets the body specific area using nodes data
    ''' </summary>
    Public Function SetElementary(ByVal n As Integer, ByVal start() As Integer) As BodyElementary
        ' Public version that computes areas itself. The n = 0 branch clears the collection first.
        ' With n > 0, new elementaries are appended to any already present. Corner nodes and areas
        ' are computed once all elementaries are in place, and the entry at nElementary - 1 is
        ' returned.
        Dim nmax As Integer
        Dim imax As Integer
        Dim ElemtryBody As BodyElementary

        ' The caller may pass Nothing for start when n is 0, since start is never read on this
        ' branch.
        If n = 0 Then
            Elementary.Clear()
            nElementary = n + 1
            'creazione parte finita unica
            Elementary.Add(New BodyElementary(Me))
            'posizionamento nodi (inclusi quelli iniziali e finali)
            Elementary.BodyElementaryCollection(0).SetNodes(0, 0, nNodes - 1)
        Else
            'assegnazione dei valori passati come parametro
            nElementary = n
            ' The same split rule as the other overload: elementary k covers start(k) to
            ' start(k+1) - 1, and the last one runs to nNodes - 1.
            For nmax = 0 To nElementary - 1
                'creazione nuova porzione finita
                ElemtryBody = New BodyElementary(Me)
                Elementary.Add(ElemtryBody)
                'posizionamento nodi
                If nmax < nElementary - 1 Then
                    imax = start(nmax + 1) - 1
                Else
                    imax = nNodes - 1
                End If
                ElemtryBody.SetNodes(nmax, start(nmax), imax)
            Next nmax
        End If

        ' Corners must be found before CalculateArea, which may depend on them. The loop covers
        ' every elementary, including any that were there before.
        FindCornerNodes()
        For Each ElemtryBody In Elementary
            ElemtryBody.CalculateArea()
        Next

        Return Elementary.BodyElementaryCollection(nElementary - 1)

    End Function

    Public Overrides ReadOnly Property Type() As Integer
        Get
            Return ElementType.Body
        End Get
    End Property

#Region ":: METODI"
    ''' <summary>
    ''' Fills the property box with identity, wall, format, node list, geometry, material and
    ''' overrides. lst.Tag is set to this body first and EditingCompleted is called last, so the box
    ''' knows its owner and when the list is complete.
    ''' </summary>
    Public Overrides Sub ShowProps(ByVal lst As GBox)

        Dim i, j As Integer
        Dim app As String
        lst.Tag = Me
        lst.Clear()

        lst.AddGroup(Language.GetFromDictionary("Body", "Body_Msg001"), ElementName)

        lst.AddItem("ID", Str(Id), False)

        lst.AddItem(Language.GetFromDictionary("Body", "Body_Msg002"), Str(Wall.Id), False)

        If Format Is Nothing Then
            lst.AddItem(Language.GetFromDictionary("BaseMain", "BaseMain_Formato"), Language.GetFromDictionary("Body", "Body_Msg003"), False)
        Else
            lst.AddItem(Language.GetFromDictionary("BaseMain", "BaseMain_Formato"), Format.Name, False)

        End If

        ' Fewer than 6 nodes are listed by id. Example: ids 3, 7, 9, 12 give "3 - 7 - 9 - 12".
        ' With 6 or more, only the count and a message are shown.
        app = ""
        If nNodes < 6 Then
            For i = 0 To nNodes - 2
                app = app + Trim(Str(Node(i).Id)) + " - "
            Next i
            app = app + Trim(Str(Node(nNodes - 1).Id))
        Else
            app = Trim(Str(nNodes)) + Language.GetFromDictionary("Body", "Body_Msg004")
        End If
        lst.AddGroup(Language.GetFromDictionary("Body", "Body_Msg005"), app)

        Dim inum As Integer = 10

        ' At most 10 nodes (inum) get their own row, each followed by its computational node and
        ' any alignment restraint. Example: with 14 nodes, 10 rows are shown and then a line
        ' reporting the remaining 4.
        For i = 0 To UtilBase.Min(inum, nNodes) - 1
            lst.AddItem(Node(i).ElementName, Node(i).GetAsVector3F.GetString, False)
            If Not ComputationalNode Is Nothing Then
                If ComputationalNode(i) IsNot Nothing Then
                    lst.AddItem(Language.GetFromDictionary("Body", "Body_Msg006") + Trim(Str(ComputationalNode(i).Id)), ComputationalNode(i).GetAsVector3F.GetString, True)
                End If
            End If
            If Node(i).AlignRestraint IsNot Nothing Then
                lst.AddItem(Language.GetFromDictionary("Body", "Body_Msg007") + Trim(Str(Node(i).AlignRestraint.Node1.Id)) + Language.GetFromDictionary("Body", "Body_Msg008") + Trim(Str(Node(i).AlignRestraint.Node2.Id)), "", True)
            End If

        Next i

        If nNodes > inum Then
            lst.AddItem(Language.GetFromDictionary("Body", "Body_Msg009") + Trim(Str(nNodes - inum)) + Language.GetFromDictionary("Body", "Body_Msg010"), "", False)
        End If

        lst.AddGroup(Language.GetFromDictionary("Body", "Body_Msg011"), "")
        lst.AddItem(Language.GetFromDictionary("Body", "Body_Msg012"), FormatStd(GetThickness), False)
        lst.AddItem(Language.GetFromDictionary("Body", "Body_Msg013"), FormatStd(GetArea), False)
        lst.AddItem(Language.GetFromDictionary("Body", "Body_Msg014"), FormatPoint(xG, yG, zG), False)
        lst.AddItem(Language.GetFromDictionary("Body", "Body_Msg015"), FormatPoint(xGLoc, yGLoc, zGLoc), True)
        Dim p As Single
        ' IsTriangularShaped writes its slope ratio into p, which is shown as a percentage.
        ' Example: p 0.6 shows 60%.
        If IsTriangularShaped(p) Then lst.AddItem(Language.GetFromDictionary("Body", "Body_Msg016"), FormatStd(p * 100) + "%", False)

        Dim mat As MasonryMaterial
        Dim cmat As ConcreteMaterial
        mat = GetMasonryMaterial()
        cmat = GetConcreteMaterial()

        Dim s As String = Language.GetFromDictionary("Body", "Body_Msg017")
        If Not mat Is Nothing Then s = mat.Name
        ' When both a masonry and a concrete material are present, the concrete name wins because
        ' it is assigned last.
        If Not cmat Is Nothing Then s = cmat.Name

        lst.AddGroup(Language.GetFromDictionary("Body", "Body_Msg018"), s)

        ' The material rows depend on whether OverridingFeatures overrides anything, and then on
        ' the format type. The casts to RCWallTemplate or MasonryWallTemplate follow the
        ' FormatType value.
        If Not Format Is Nothing Then
            If OverridingFeatures Is Nothing OrElse Not OverridingFeatures.SomeOverride Then
                If Format.FormatType = formatType.MasonryPanel Then
                    lst.AddItem(Language.GetFromDictionary("Body", "Body_Msg019"), s, False)
                    lst.AddItem(Language.GetFromDictionary("Body", "Body_Msg020"), "", True)
                ElseIf Format.FormatType = formatType.RCWall Then
                    lst.AddItem(Language.GetFromDictionary("Body", "Body_Msg021"), s, False)
                    lst.AddItem(Language.GetFromDictionary("Body", "Body_Msg022"), DirectCast(Format, RCWallTemplate).ReinforcementMaterial.Name, False)
                    lst.AddItem(Language.GetFromDictionary("Body", "Body_Msg023"), "", True)
                Else
                    lst.AddItem(Language.GetFromDictionary("Body", "Body_Msg024"), DirectCast(Format, MasonryWallTemplate).MasonryMaterial.Name, False)
                    lst.AddItem(Language.GetFromDictionary("Body", "Body_Msg025"), "", True)
                End If
            ElseIf OverridingFeatures.OverrideMaterial Then
                lst.AddItem(Language.GetFromDictionary("Body", "Body_Msg026"), OverridingFeatures.Material.Name, False)
                lst.AddItem(Language.GetFromDictionary("Body", "Body_Msg027"), "", True)
            Else
                If Format.FormatType = formatType.MasonryPanel Then
                    lst.AddItem(Language.GetFromDictionary("Body", "Body_Msg028"), DirectCast(Format, MasonryWallTemplate).MasonryMaterial.Name, False)
                ElseIf Format.FormatType = formatType.RCWall Then
                    lst.AddItem(Language.GetFromDictionary("Body", "Body_Msg028"), DirectCast(Format, RCWallTemplate).ConcreteMaterial.Name, False)
                End If
                lst.AddItem(Language.GetFromDictionary("Body", "Body_Msg029"), "", True)

            End If
        End If


        ' CAM and fibre overrides are listed separately, even when the body has no Format.
        If Not OverridingFeatures Is Nothing Then
            If OverridingFeatures.OverrideCAM Then lst.AddItem("CAM", OverridingFeatures.CAM.Name, False)
            If OverridingFeatures.OverrideFibers Then lst.AddItem("Fibre", OverridingFeatures.Fibers.Name, False)
        End If

        AddDirectionProps(lst, False)

        lst.EditingCompleted()
    End Sub 'ShowProps

    ''' <summary>
    ''' Index i is a body node index, and -1 asks for the centroid value.
    ''' </summary>
    Public Function CurrentDeformation(ByVal i As Integer) As Vector3F
        Return New Vector3F(CurrentXDeformation(i), CurrentYDeformation(i), CurrentZDeformation(i))
    End Function
    ''' <summary>
    ''' Turns an (elementary, local node) pair into a body node index by adding the node counts of
    ''' the earlier elementaries. Example: elementaries of 4 and 3 nodes, e 1 and i 2 give index 6.
    ''' </summary>
    Public Function CurrentDeformation(ByVal e As Integer, ByVal i As Integer) As Vector3F
        Dim ii, k As Integer
        ii = 0
        For k = 0 To e - 1
            ii = ii + Elementary.BodyElementaryCollection(k).nNodes
        Next
        Return New Vector3F(CurrentXDeformation(ii + i), CurrentYDeformation(ii + i), CurrentZDeformation(ii + i))
    End Function
    ''' <summary>
    ''' Returns 0 when no analysis is current or for modal analyses. IL analyses read step 0 of
    ''' GdlResponse. Other analyses read model.Response at the current relative step, either node i
    ''' or the centroid series ugx when i is -1. Results are found by the wall's ModelIndex and this
    ''' body's WallIndex.
    ''' </summary>
    Function CurrentXDeformation(ByVal i As Integer) As Single
        If model.CurrentAn Is Nothing Then Return 0
        If model.CurrentAn.AnType = BaseMain.AnalysisTypeEnum.Modal Then
            Return 0
        ElseIf model.CurrentAn.AnType = BaseMain.AnalysisTypeEnum.IL Then
            ' The IL branch does not check GdlResponse or the ux entry for Nothing before reading
            ' them.
            Return model.GdlResponse.WallResponses(Wall.ModelIndex).BodyResponses(WallIndex).ux(i).data(0)
        Else
            If model.Elements.Analyses.Count() = 0 Then Return 0
            If model.CurrentAn Is Nothing Then Return 0
            ' Only the anIncomplete and anExec states fall through to read results. Every other
            ' state returns 0.
            Select Case model.CurrentAn.An.CurrentState
                Case Analysis.anIncomplete, Analysis.anExec
                Case Analysis.anNotExec
                    Return 0
                Case Else
                    Return 0
            End Select
            ' Index -1 selects the centroid series. Otherwise a node series that is Nothing yields
            ' 0 instead of failing.
            If i > -1 Then
                If model.Response.WallResponses(Wall.ModelIndex).BodyResponses(WallIndex).ux(i) Is Nothing Then
                    Return 0
                Else
                    Return model.Response.WallResponses(Wall.ModelIndex).BodyResponses(WallIndex).ux(i).data(model.CurrentAn.AnRelativeStep)
                End If
            Else
                If model.Response.WallResponses(Wall.ModelIndex).BodyResponses(WallIndex).ugx Is Nothing Then
                    Return 0
                Else
                    Return model.Response.WallResponses(Wall.ModelIndex).BodyResponses(WallIndex).ugx.data(model.CurrentAn.AnRelativeStep)
                End If
            End If
        End If

    End Function 'CurrentXDeformation

    ''' <summary>
    ''' Same dispatch as CurrentXDeformation, reading uy for nodes and ugy for the centroid.
    ''' </summary>
    Function CurrentYDeformation(ByVal i As Integer) As Single
        If model.CurrentAn Is Nothing Then Return 0
        If model.CurrentAn.AnType = BaseMain.AnalysisTypeEnum.Modal Then
            Return 0
        ElseIf model.CurrentAn.AnType = BaseMain.AnalysisTypeEnum.IL Then
            Return model.GdlResponse.WallResponses(Wall.ModelIndex).BodyResponses(WallIndex).uy(i).data(0)
        Else
            If model.Elements.Analyses.Count() = 0 Then Return 0
            If model.CurrentAn Is Nothing Then Return 0
            Select Case model.CurrentAn.An.CurrentState
                Case Analysis.anIncomplete, Analysis.anExec
                Case Analysis.anNotExec
                    Return 0
                Case Else
                    Return 0
            End Select
            If i > -1 Then
                If model.Response.WallResponses(Wall.ModelIndex).BodyResponses(WallIndex).uy(i) Is Nothing Then
                    Return 0
                Else
                    Return model.Response.WallResponses(Wall.ModelIndex).BodyResponses(WallIndex).uy(i).data(model.CurrentAn.AnRelativeStep)
                End If
            Else
                If model.Response.WallResponses(Wall.ModelIndex).BodyResponses(WallIndex).ugy Is Nothing Then
                    Return 0
                Else
                    Return model.Response.WallResponses(Wall.ModelIndex).BodyResponses(WallIndex).ugy.data(model.CurrentAn.AnRelativeStep)
                End If
            End If
        End If


    End Function 'CurrentYDeformation

    ''' <summary>
    ''' Same dispatch as CurrentXDeformation, reading uz for nodes and ugz for the centroid.
    ''' </summary>
    Function CurrentZDeformation(ByVal i As Integer) As Single
        If model.CurrentAn Is Nothing Then Return 0
        If model.CurrentAn.AnType = BaseMain.AnalysisTypeEnum.Modal Then
            Return 0
        ElseIf model.CurrentAn.AnType = BaseMain.AnalysisTypeEnum.IL Then
            Return model.GdlResponse.WallResponses(Wall.ModelIndex).BodyResponses(WallIndex).uz(i).data(0)
        Else
            If model.Elements.Analyses.Count() = 0 Then Return 0
            If model.CurrentAn Is Nothing Then Return 0
            Select Case model.CurrentAn.An.CurrentState
                Case Analysis.anIncomplete, Analysis.anExec
                Case Analysis.anNotExec
                    Return 0
                Case Else
                    Return 0
            End Select
            If i > -1 Then
                If model.Response.WallResponses(Wall.ModelIndex).BodyResponses(WallIndex).uz(i) Is Nothing Then
                    Return 0
                Else
                    Return model.Response.WallResponses(Wall.ModelIndex).BodyResponses(WallIndex).uz(i).data(model.CurrentAn.AnRelativeStep)
                End If
            Else
                If model.Response.WallResponses(Wall.ModelIndex).BodyResponses(WallIndex).ugz Is Nothing Then
                    Return 0
                Else
                    Return model.Response.WallResponses(Wall.ModelIndex).BodyResponses(WallIndex).ugz.data(model.CurrentAn.AnRelativeStep)
                End If
            End If
        End If

    End Function 'CurrentZDeformation

    ''' <summary>
    ''' Turns six rigid-body values into node displacements. gdl(0..2) are translations at the
    ''' centroid and gdl(3..5) are rotations about x, y and z. Each node's offset from the centroid
    ''' is moved into the local frame, rotated with sine and 1 − cosine terms, added to the
    ''' translation and converted back. ux, uy and uz must hold at least nNodes items.
    ''' </summary>
    Sub DisplacementsFromGdl(ByVal gdl() As Single, ByRef ux() As Single, ByRef uy() As Single, ByRef uz() As Single)
        Dim uxg(nNodes) As Single
        Dim uyg(nNodes) As Single
        Dim uzg(nNodes) As Single
        Dim i As Integer
        Dim xx, yy, zz As Single
        Dim temp1, temp2, temp3 As Single

        ' Using sin and 1 − cos instead of the angle keeps large rotations exact for rotation
        ' about one axis.
        Dim c1x, c2x As Single
        c1x = Sin(gdl(3))
        c2x = 1 - Cos(gdl(3))
        Dim c1y, c2y As Single
        c1y = Sin(gdl(4))
        c2y = 1 - Cos(gdl(4))
        Dim c1z, c2z As Single
        c1z = Sin(gdl(5))
        c2z = 1 - Cos(gdl(5))
        'calcolo dei vettori spostamento nodali
        For i = 0 To nNodes - 1
            xx = Node(i).x - xG
            yy = Node(i).y - yG
            zz = Node(i).z - zG
            ConvertDispFromGlobal(xx, yy, zz, temp1, temp2, temp3)
            ' Only the local in-plane offsets temp1 and temp2 enter these formulas. Example:
            ' gdl(5) π/2 and offset (2,0) give c1z 1 and c2z 1, so uxg is −2 and uyg is 2: the
            ' point turns from (2,0) to (0,2).
            uxg(i) = gdl(0) - temp2 * c1z - temp1 * c2z - temp1 * c2y
            uyg(i) = gdl(1) - temp2 * c2z + temp1 * c1z + temp2 * c2x
            uzg(i) = gdl(2) + temp2 * c1x - temp1 * c1y
        Next i

        ' Both branches convert the local result back to global node by node.
        If Wall.ModelIndex = 0 Then 'I valori delle deformazioni dei nodi devono essere correttamente coerenti con l'orientamento del relativo pannello
            For i = 0 To nNodes - 1
                ConvertDispToGlobal(uxg(i), uyg(i), uzg(i), ux(i), uy(i), uz(i))
            Next i
        Else
            For i = 0 To nNodes - 1
                ConvertDispToGlobal(uxg(i), uyg(i), uzg(i), ux(i), uy(i), uz(i))
            Next i
        End If

    End Sub

    ''' <summary>
    ''' Uses the same rigid-body formula as DisplacementsFromGdl, but for one arbitrary point p and
    ''' with the six values read from the current analysis. Returns zero when there is no analysis,
    ''' for modal analyses, or when the needed result series is missing.
    ''' </summary>
    Function CurrentPointDisplacement(ByVal p As Vector3F) As Vector3F
        Dim pg As New Vector3F(xG, yG, zG)
        Dim uxg, uyg, uzg As Single
        Dim gdl(5) As Single
        Dim i As Integer

        ' Checks run from the analysis object down to the first ugdl series, so a missing link at
        ' any level returns zero.
        If model.CurrentAn Is Nothing Then Return New Vector3F(0, 0, 0)
        If model.CurrentAn.AnType = BaseMain.AnalysisTypeEnum.Modal Then
            Return New Vector3F(0, 0, 0)
        ElseIf model.CurrentAn.AnType = BaseMain.AnalysisTypeEnum.IL Then

            If model.GdlResponse Is Nothing Then Return New Vector3F(0, 0, 0)
            If model.GdlResponse.WallResponses(Wall.ModelIndex) Is Nothing Then Return New Vector3F(0, 0, 0)
            If model.GdlResponse.WallResponses(Wall.ModelIndex).BodyResponses(WallIndex) Is Nothing Then Return New Vector3F(0, 0, 0)
            If model.GdlResponse.WallResponses(Wall.ModelIndex).BodyResponses(WallIndex).ugdl(0) Is Nothing Then Return New Vector3F(0, 0, 0)

            For i = 0 To 5
                gdl(i) = model.GdlResponse.WallResponses(Wall.ModelIndex).BodyResponses(WallIndex).ugdl(i).data(0)
            Next

        End If

        ' In the anIncomplete and anExec states the six values are read from model.Response at
        ' data(0), replacing any IL values. anNotExec returns zero. Any other state leaves gdl as
        ' the IL branch left it, or all zeros.
        Select Case model.CurrentAn.An.CurrentState
            Case Analysis.anIncomplete, Analysis.anExec
                If model.Response.WallResponses(Wall.ModelIndex).BodyResponses(WallIndex).ugdl(0) Is Nothing Then Return New Vector3F(0, 0, 0)
                For i = 0 To 5
                    gdl(i) = model.Response.WallResponses(Wall.ModelIndex).BodyResponses(WallIndex).ugdl(i).data(0)
                Next
            Case Analysis.anNotExec
                Return New Vector3F(0, 0, 0)
        End Select

        Dim c1x, c2x As Single
        c1x = Sin(gdl(3))
        c2x = 1 - Cos(gdl(3))
        Dim c1y, c2y As Single
        c1y = Sin(gdl(4))
        c2y = 1 - Cos(gdl(4))
        Dim c1z, c2z As Single
        c1z = Sin(gdl(5))
        c2z = 1 - Cos(gdl(5))

        Dim xx, yy, zz As Single
        ' The point is taken relative to the global centroid, so rotations turn it about (xG, yG,
        ' zG).
        xx = p.x - xG
        yy = p.y - yG
        zz = p.z - zG
        Dim temp1, temp2, temp3 As Single
        ConvertDispFromGlobal(xx, yy, zz, temp1, temp2, temp3)
        uxg = gdl(0) - temp2 * c1z - temp1 * c2z - temp1 * c2y
        uyg = gdl(1) - temp2 * c2z + temp1 * c1z + temp2 * c2x
        uzg = gdl(2) + temp2 * c1x - temp1 * c1y
        Dim ux, uy, uz As Single
        ConvertDispToGlobal(uxg, uyg, uzg, ux, uy, uz)
        Return New Vector3F(ux, uy, uz)

    End Function 'CurrentPointDisplacement


    ''' <summary>
    ''' Update Polygons and Text; if undeformed is True, the drawing does not take deformations into account, even if they exists 
    ''' </summary>
    ''' <param name="Undeformed"></param>
    ''' <remarks></remarks>
    Public Overrides Sub UpdatePolygons(Optional ByVal Undeformed As Boolean = False)
        ' Rebuilds the body's faces. In thick mode (geometric model, thickness shown, no quick
        ' regen) it draws a base from NodeA, a top from NodeB, and side faces between them.
        ' Otherwise it draws one shaded polygon through the displaced computational nodes. It
        ' returns early when the needed nodes are missing.
        Dim Reversed As Boolean
        ' A hidden body keeps its previous faces, because MappedDrawings is not cleared on this
        ' path.
        If Hide Then Exit Sub

        Dim ShowCmp As Boolean = model.ShowComputationalModel And ComputationalNode Is Nothing
        ' NodeA is filled by the geometric model update, so it is requested when the geometric
        ' view is shown but NodeA is still missing.
        If Not model.ShowComputationalModel And NodeA Is Nothing Then
            model.UpdateGeometricModel(False)
        End If

        Dim i As Integer
        Dim iend As Integer = 0
        Dim nx As Single, ny As Single, nz As Single
        Dim xa() As Single, ya() As Single, za() As Single
        Dim xb() As Single, yb() As Single, zb() As Single
        Dim xanot() As Single, yanot() As Single, zanot() As Single

        ReDim xanot(nNodes - 1), yanot(nNodes - 1), zanot(nNodes - 1)
        ReDim xa(nNodes - 1), ya(nNodes - 1), za(nNodes - 1), xb(nNodes - 1), yb(nNodes - 1), zb(nNodes - 1)


        ' Only the thick mode needs both offset node sets. Without them, or without NodeA(0),
        ' nothing is drawn.
        If Not model.ShowComputationalModel And model.ViewOptions.ShowElementThickness And Not model.ViewOptions.QuickRegen Then
            If Not NodeA Is Nothing Then
                If NodeA(0) IsNot Nothing Then
                    If Not Reversed Then
                        For i = 0 To nNodes - 1
                            xa(i) = NodeA(i).x
                            ya(i) = NodeA(i).y
                            za(i) = NodeA(i).z

                            ' The top polygon is stored in reverse order so that its winding
                            ' opposes the base. This matches the negated normal given to it below.
                            ' Example: with 4 nodes, NodeB(0) lands in xb(3).
                            xb(nNodes - 1 - i) = NodeB(i).x
                            yb(nNodes - 1 - i) = NodeB(i).y
                            zb(nNodes - 1 - i) = NodeB(i).z
                        Next i
                    Else
                        For i = 0 To nNodes - 1
                            xa(nNodes - 1 - i) = NodeA(i).x
                            ya(nNodes - 1 - i) = NodeA(i).y
                            za(nNodes - 1 - i) = NodeA(i).z

                            xb(i) = NodeB(i).x
                            yb(i) = NodeB(i).y
                            zb(i) = NodeB(i).z
                        Next i

                    End If

                    ' Walks each edge (i, i+1), with the last edge wrapping to node 0, and looks
                    ' for a frame with the same two end nodes in either order in wall 0.
                    If model.ViewOptions.DrawFrames Then
                        Dim fra As Frame
                        Dim fra2 As Frame
                        For i = 0 To nNodes - 1
                            Dim ind2 As Integer = i + 1
                            If ind2 > nNodes - 1 Then ind2 = 0
                            For Each fra In model.Elements.Walls.WallCollection(0).Elements.Frames
                                If (fra.Node(0) Is Node(i) And fra.Node(1) Is Node(ind2)) Or (fra.Node(1) Is Node(i) And fra.Node(0) Is Node(ind2)) Then
                                    fra2 = fra
                                End If
                            Next
                        Next i
                    End If
                Else
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        Else
            ' Any missing computational node stops the update, so a partly built computational
            ' model draws nothing.
            If ComputationalNode Is Nothing Then Exit Sub
            If ComputationalNode(0) Is Nothing Then Exit Sub
            For i = 0 To nNodes - 1
                If ComputationalNode(i) Is Nothing Then Exit Sub
                'posizione deformata dei nodi
                Dim p As Vector3F = CurrentPointDisplacement(Node(i).GetAsVector3F)
                nx = p.x
                ny = p.y
                nz = p.z

                ' Drawn position = computational node + DefScaleTotal × displacement. Example: x
                ' 100, displacement 0.5, scale 20 gives 110.
                xanot(i) = ComputationalNode(i).x + model.DefScaleTotal * nx
                yanot(i) = ComputationalNode(i).y + model.DefScaleTotal * ny
                zanot(i) = ComputationalNode(i).z + model.DefScaleTotal * nz

            Next i
        End If

        If Not model.ShowComputationalModel And model.ViewOptions.ShowElementThickness And Not model.ViewOptions.QuickRegen Then

            Dim size_x, size_y As Single

            size_x = 1
            size_y = 1

            'POLIGONO a => base del pannello, POLIGONO b => top del pannello
            Dim gu As New Vector3F(Trace.Normal)
            ' The face normal comes from Trace.Normal, so thick drawing needs Trace to be set.
            ' Polygon iend is the base, iend + 1 is the top, and the side faces follow.
            AttachedDrawings.Polygon(iend).Update(xa, ya, za, size_x, size_y, gu, GetTexture(), CType(2, MaterialEnum))
            AttachedDrawings.Polygon(iend + 1).Update(xb, yb, zb, size_x, size_y, gu.MultipliedBy(-1), GetTexture(), CType(2, MaterialEnum))

            'PIANI DI COLLEGAMENTO
            AttachedDrawings.ConnectPolygons(iend, iend + 1, iend + 2, ElementAttachedDrawings.ConnectionSchemeEnum.Floor, Nothing, CType(0, MaterialEnum))
            ' Two caps plus one side face per edge take nNodes + 2 face slots. This matches the
            ' layout InitPolygons allocates.
            iend = iend + nNodes + 2

        Else

            ' Fewer than 3 nodes cannot form a polygon, so nothing is drawn.
            If nNodes > 2 Then
                AttachedDrawings.Polygon(iend).Update(xanot, yanot, zanot, 1, 1, Nothing, Nothing, MaterialEnum.GraphShaded)
                iend += 1

            End If
        End If
        MappedDrawings.Clear()
    End Sub

    ''' <summary>
    ''' Provides a computation of node displacements: if node is Nothing displacements are computed for body's baricenter
    ''' </summary>
    ''' <param name="node"></param>
    ''' <param name="x"></param>
    ''' <param name="y"></param>
    ''' <param name="z"></param>
    ''' <remarks></remarks>
    Public Overrides Sub NodeDisplacements(ByVal node As Node, ByRef x As Single, ByRef y As Single, ByRef z As Single)
        ' Passing Nothing returns the centroid displacement through index -1. A node that is not
        ' on this body gives zeros.
        Dim i As Integer
        If node Is Nothing Then
            x = CurrentXDeformation(-1)
            y = CurrentYDeformation(-1)
            z = CurrentZDeformation(-1)
            Exit Sub
        End If
        ' FindNode gives the node's index in this body, or -1 when it is not found.
        i = FindNode(node)
        If i > -1 Then
            x = CurrentXDeformation(i)
            y = CurrentYDeformation(i)
            z = CurrentZDeformation(i)
        Else
            x = 0
            y = 0
            z = 0
        End If
    End Sub

    ''' <summary>
    ''' Allocates face slots to match UpdatePolygons. In thick mode each elementary gets two caps of
    ''' nNodes vertices plus nNodes quads. Otherwise each elementary gets one face. Example:
    ''' elementaries of 4 and 3 nodes give 11 faces: 4,4,4,4,4,4 then 3,3,4,4,4.
    ''' </summary>
    Public Overrides Sub InitPolygons()
        Dim i, j As Integer
        Dim iend As Integer = 0
        Dim nmax As Integer = 0
        Dim pnni() As Integer

        If model.ViewOptions.ShowElementThickness And Not model.ViewOptions.QuickRegen Then
            For i = 0 To nElementary - 1
                nmax = nmax + 2 + Elementary.BodyElementaryCollection(i).nNodes
            Next
        Else
            nmax = nElementary
        End If
        ' ReDim with upper bound nmax gives nmax + 1 entries, one more than the faces counted.
        ReDim pnni(nmax)

        If model.ViewOptions.ShowElementThickness And Not model.ViewOptions.QuickRegen Then
            For i = 0 To nElementary - 1
                pnni(iend) = Elementary.BodyElementaryCollection(i).nNodes
                pnni(iend + 1) = Elementary.BodyElementaryCollection(i).nNodes
                For j = 0 To Elementary.BodyElementaryCollection(i).nNodes - 1
                    pnni(iend + 2 + j) = 4
                Next j
                iend = iend + Elementary.BodyElementaryCollection(i).nNodes + 2
            Next i
        Else
            ' In thin mode each elementary is one face whose vertex count equals its node count.
            For j = 0 To nElementary - 1
                pnni(j) = Elementary.BodyElementaryCollection(j).nNodes
            Next j

        End If
        ' When ShowMyLocalAxes() returns True, execution stops here with runtime error 200, before
        ' any faces are set up.
        If ShowMyLocalAxes() Then
            Error 200
        End If
        ' Faces use white fill and black edges, and vertex counts come from pnni. InitText
        ' follows, so text objects start fresh as well.
        AttachedDrawings.InitFaces(nmax, Polygon.WhatsInSourceElementType.ElementDrawing, pnni, System.Drawing.Color.White, System.Drawing.Color.Black, False)
        AttachedDrawings.InitText()

    End Sub

    ''' <summary>
    ''' Widens the body at edges that carry interfaces. For each edge it finds the in-plane
    ''' direction that is perpendicular to the edge, takes the thickest interface on that edge, and
    ''' adds an offset of half the view thickness times that thickness to both end nodes. Interface
    ''' vertices on this body then get offsets blended from the node offsets. Errors are logged, and
    ''' logtag marks the phase reached.
    ''' </summary>
    Public Overrides Sub ComputeNodeOffset()
        If Wall Is Nothing Then Exit Sub
        Dim logtag As String = "0."
        Try
            Dim n1 As Integer, n2 As Integer
            Dim u2 As Single
            Dim sp(), sq() As Single
            Dim offx, offy, offz As Single
            Dim voffx, voffy, voffz As Single

            Dim ie As InterfaceEdge
            Dim th As Integer, thick As Integer
            Dim ixx, iyy, izz As Single
            Dim toffg(), soffg(), voffg() As Single
            Dim nx1, ny1, nz1 As Single
            Dim bx, by As Single
            Dim ix1, iy1, iz1 As Single
            Dim ux, uy, uz As Single

            Dim half_nodal_thickness_of_interface As Single

            ' The view setting is halved, because each side of an interface moves by half of it.
            half_nodal_thickness_of_interface = model.ViewOptions.InterfaceThickness / 2
            ReDim sp(nNodes - 1)
            ReDim sq(nNodes - 1)
            ReDim voffg(nNodes - 1)
            ReDim soffg(nNodes - 1)
            ReDim toffg(nNodes - 1)
            Dim i As Integer

            ' Offsets accumulate, so they must start at zero. A node shared by two interfaced
            ' edges receives both edges' contributions.
            For i = 0 To nNodes - 1
                voffg(i) = 0
                soffg(i) = 0
                toffg(i) = 0
            Next i

            'calcolo degli spessori delle interfacce collegate ad ogni nodo
            logtag = "I."
            ' nxt(n1) gives the edge's second node, so the last edge closes the ring back to the
            ' start.
            For n1 = 0 To nNodes - 1
                n2 = nxt(n1)
                ' The body's local z axis is moved to global and then into wall-local axes. This
                ' gives the body normal (ix1, iy1, iz1) in the wall frame.
                ConvertDispToGlobal(0, 0, 1, ixx, iyy, izz)
                Wall.ConvertDispToLocal(ixx, iyy, izz, ix1, iy1, iz1)
                nx1 = Node(n2).x - Node(n1).x
                ny1 = Node(n2).y - Node(n1).y
                nz1 = Node(n2).z - Node(n1).z
                UtilBase.Normalize(nx1, ny1, nz1)
                ' ux only holds the unused third component here. It is overwritten by the
                ' RightHandTriad call below.
                Wall.ConvertDispToLocal(nx1, ny1, nz1, bx, by, ux)
                ' Combines the wall-local edge direction with the reversed normal. The outputs uy
                ' and ux are the wall-local in-plane components used as the offset direction.
                UtilBase.RightHandTriad(bx, by, ux, -ix1, -iy1, -iz1, uy, ux, uz)

                ' Only the largest interface thickness on the edge counts. th stays 0 when no
                ' interface lies on the edge.
                th = 0
                For Each ie In Interfaces
                    If ie.IsIncludedInEdge(Node(n1), Node(n2)) Then
                        thick = ie.Thickness()
                        If thick > th Then th = thick
                    End If
                Next ie
                ' Example: InterfaceThickness 2 gives half 1; with th 3, the wall-local offset is
                ' (3·uy, 3·ux), and it is then converted to global.
                If th > 0 Then 'esiste una interfaccia collegata al lato
                    sp(n1) = uy * half_nodal_thickness_of_interface * th
                    sq(n1) = ux * half_nodal_thickness_of_interface * th

                    Wall.ConvertDispToGlobal(sp(n1), sq(n1), 0, voffx, voffy, voffz)

                    voffg(n1) += voffx
                    soffg(n1) += voffy
                    toffg(n1) += voffz

                    voffg(n2) += voffx
                    soffg(n2) += voffy
                    toffg(n2) += voffz

                End If
            Next n1

            'calcolo degli offset dei nodi base pannello
            logtag = "II."
            ' Node offsets must be stored before the interface loop, which reads the same
            ' accumulated arrays.
            For i = 0 To nNodes - 1
                NodeOffset(i).Sett(voffg(i), soffg(i), toffg(i))
            Next i

            'calcolo degli offset dei nodi base delle interfacce sul pannello
            '(i nodi delle interfacce possono giacere sul lato di un pannello frammentato e/o non planare)
            For Each ie In Interfaces
                ' Only interface vertices that belong to this body are updated. Each vertex gets a
                ' weighted sum of node offsets, using the coefficients its point gives for each
                ' body node.
                For n1 = 0 To 3 'le interfacce possono avere massimo 4 nodi
                    If Not ie.Interf.Vertex(n1) Is Nothing Then
                        If ie.Interf.Vertex(n1).GetElement Is Me Then
                            offx = 0
                            offy = 0
                            offz = 0
                            For n2 = 0 To nNodes - 1
                                u2 = ie.Interf.Vertex(n1).GetPoint.GetCoefficient(Node(n2))
                                offx += voffg(n2) * u2
                                offy += soffg(n2) * u2
                                offz += toffg(n2) * u2

                            Next
                            'nodo base interfaccia sul pannello
                            ie.Interf.SetNodeOffset(n1, offx, offy, offz)
                        End If
                    End If
                Next n1
            Next
            logtag = "III."
        Catch ex As Exception
            ' The exception is always logged. A message box with the phase tag is shown only in
            ' GUIMacro execution mode.
            Logger.Log(ex)
            If BaseMain.ExecutionMode = ExecutionModeType.GUIMacro Then
                ShowMessage.ShowMsg(ex.ToString + Language.GetFromDictionary("Body", "Body_Msg035") + logtag, MsgBoxStyle.Critical, "3DMacro")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Esegue il comando comid su di sè
    ''' </summary>
    ''' <param name="comid"></param>
    ''' <remarks></remarks>
    Public Overrides Sub RunCommand(ByVal comid As Integer)
        ' The base command runs first. Command 210 then flips Hide and regenerates the whole view.
        MyBase.RunCommand(comid)
        Select Case comid
            Case 210
                Hide = Not Hide
                model.UI.ShowSelectionInfo()
                model.RigeneraTutto()
        End Select
    End Sub

    ''' <summary>
    ''' aggiorna id e nNodes utilizzando come fonte le informazioni
    ''' presenti in elementary
    ''' </summary>
    ''' <remarks></remarks>
    Sub UpdateNodesFromElementary()
        ' Rebuilds Node by joining the elementaries' node lists in collection order. Example:
        ' elementaries of 4 and 3 nodes give 7 nodes. NodeAssigned(True) then refreshes the frame,
        ' angle, offsets and faces.
        Dim app As BodyElementary
        nNodes = 0
        For Each app In Elementary
            nNodes += app.nNodes
        Next
        ReDim Node(nNodes - 1)
        Dim i, j As Integer
        i = 0
        For Each app In Elementary
            For j = 0 To app.nNodes - 1
                Node(i) = app.Node(j)
                i += 1
            Next
        Next
        NodeAssigned(True)
    End Sub


    ''' <summary>
    ''' Function Check: check if 3D Object is close to geometrical consistency
    ''' </summary>
    ''' <returns>0 if consistent, otherwise the error code.</returns> 
    ''' <remarks>
    ''' 1: nodi doppi
    ''' 2: non planare
    ''' </remarks>
    Public Overrides Function Check() As Integer
        ' Select Case False picks the first check that returns False. Doubled nodes are tested
        ' before planarity, so a body failing both returns 1.
        Select Case False
            Case check_doublednodes()
                Return 1
            Case check_planarity()
                Return 2
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    '''  "Serialize": scrittura su file del dato geometrico 3D Object
    ''' </summary>
    ''' <param name="nfile">"FileStream". Stream on FILE where 3D Object must be written.</param> 
    ''' <remarks>
    ''' </remarks>
    Public Overrides Sub Serialize(ByVal nfile As FileStream)

        ' Record order is free for most tags, with two exceptions. FORMATTYPE comes before FORMAT
        ' because the reader needs the type to choose the template list, and TRACE comes before
        ' REGION because a region is resolved through the trace. The bracket marks the body's
        ' limits in the stream.
        FileUtilities.BDataFileBracketAdd(nfile)

        FileUtilities.BinaryWrite(nfile, BFILE_ID, Id)
        FileUtilities.BinaryWrite(nfile, BFILE_SUBTYPE, CInt(SubType))

        ' Nodes are saved as indexes into the model's node collection, with nNodes first.
        FileUtilities.BinaryWrite(nfile, BFILE_NODES, nNodes, GetNodeIndexArray)
        FileUtilities.BinaryWrite(nfile, BFILE_THICKNESS, ThicknessCustom)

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
        FileUtilities.BinaryWrite(nfile, BFILE_GCENTER, New Vector3F(xG, yG, zG))
        ' Format, floor level, trace and region are written only when they are set. The reader
        ' keeps its defaults for any that are missing.
        If Not Format Is Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_FORMATTYPE, CInt(Format.FormatType))
            FileUtilities.BinaryWrite(nfile, BFILE_FORMAT, Format.Index)
        End If
        ' The floor level is stored by its height. inSerialize finds the matching level through
        ' model.Levels.FindLevel.
        If Not FloorLevel Is Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_FLOORLEVEL, FloorLevel.Level)
        End If
        SerializeOrient(nfile)
        If Not Trace Is Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_TRACE, Trace.Index)
        End If
        If Not Region Is Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_REGION, Region.Index)
        End If
        FileUtilities.BDataFileBracketClose(nfile)

    End Sub

    ''' <summary>
    ''' "*nfile" legge il nuovo Body da file
    ''' </summary>
    ''' <param name="nfile">"FileStream". Stream on FILE where Body must be read.</param> 
    ''' <remarks>
    ''' </remarks>
    Public Function inSerialize(ByVal nfile As FileStream) As Boolean
        ' Reads tagged records until the closing bracket, then rebuilds the derived state. The
        ' order is: subtype fallback, NodeAssigned, SetG, floor level, tree label, and a default
        ' elementary if none was read. Returns False only when a trace index is out of range. An
        ' unknown tag raises runtime error 200.
        Dim we As Boolean = True


        Dim code As Byte 'Identificativo del campo dati da leggere nella riga corrente
        Dim gcenter As New Vector3F
        Dim nodes() As Integer
        Dim nne, i As Integer
        Dim ElemtryBody As BodyElementary = Nothing
        Dim nFloorLevel As Integer
        Dim fLevel As TDBFloorLevel = Nothing
        Dim zzl As Single
        Dim quota As Single
        Dim index, nCornerEdgeToWall As Integer
        Dim cornerEdgeToWall() As Integer
        Dim nElemntary As Integer = 0
        Dim formatTypeFromFile As formatType = formatType.MasonryPanel

        ' UNDEFINED marks a missing SUBTYPE record, so the fallback after the loop can apply.
        SubType = SubTypeConstant.UNDEFINED
        FileUtilities.BFileCheckAdd(nfile)
        Do While True
            code = BinRead.GetCode(nfile)

            Select Case code
                Case BFILE_ID
                    Id = CType(BinRead.GetInteger(nfile), Integer)
                Case BFILE_SUBTYPE
                    SubType = CType(BinRead.GetInteger(nfile), Body.SubTypeConstant)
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
                Case BFILE_FORMATTYPE
                    formatTypeFromFile = CType(BinRead.GetInteger(nfile), formatType)
                Case BFILE_FORMAT
                    ' Without an earlier FORMATTYPE record the type stays MasonryPanel, so the
                    ' index is looked up in the panel templates.
                    If formatTypeFromFile = formatType.MasonryPanel Then
                        Format = model.Elements.PanelTemplates.PastableFormatCollection(BinRead.GetInteger(nfile))
                    Else
                        Format = model.Elements.RCWallTemplates.PastableFormatCollection(BinRead.GetInteger(nfile))
                    End If

                Case BFILE_SELFMASS
                    SelfMass = BinRead.GetSingle(nfile)
                Case BFILE_SWMASS
                    'deleted
                    ShowMessage.ShowMsg(Language.GetFromDictionary("Body", "Body_Msg037"), MsgBoxStyle.Exclamation, ElementName())
                Case BFILE_FLOORLEVEL
                    zzl = BinRead.GetSingle(nfile)
                    ' FindLevel returns a negative value when no level has this height. The body
                    ' then warns and stays without a level.
                    nFloorLevel = model.Levels.FindLevel(zzl)
                    If nFloorLevel < 0 Then
                        ShowMessage.CustomBoxMsgs("Body_invalidrigidelementlevel", MsgBoxStyle.Exclamation, ElementName(), "3DMacro")
                        fLevel = Nothing
                    Else
                        fLevel = model.Levels.TDBFloorLevelCollection(nFloorLevel)
                    End If
                Case BFILE_RESX
                    RestraintX = BinRead.GetSingle(nfile)
                Case BFILE_RESY
                    RestraintY = BinRead.GetSingle(nfile)
                Case BFILE_RESZ
                    RestraintZ = BinRead.GetSingle(nfile)

                Case BFILE_THICKNESS
                    'lettura spessore base da file
                    ThicknessCustom = BinRead.GetSingle(nfile)
                Case BFILE_NODES
                    Dim nni As Integer
                    nni = BinRead.GetInteger(nfile)
                    ' Fewer than 3 nodes only warns, and reading goes on.
                    If nni < 3 Then
                        ShowMessage.ShowMsg(Language.GetFromDictionary("Body", "Body_Msg038"), MsgBoxStyle.Exclamation, "3DMacro")
                    End If
                    ReDim nodes(nni - 1)
                    ReDim Node(nni - 1)
                    BinRead.GetIntArray(nfile, nni, nodes)
                    For i = 0 To nni - 1
                        ' Node indexes refer to the model's node collection, so nodes must be
                        ' loaded before bodies.
                        Node(i) = model.Elements.Nodes.NodeCollection(nodes(i))
                    Next i
                    nNodes = nni

                ' These tags are read only to move past their values. Their data are not used.
                Case BFILE_MATBENDING
                    BinRead.GetInteger(nfile)
                Case BFILE_MATSLIDING
                    BinRead.GetInteger(nfile)
                Case BFILE_DUMMY
                    BinRead.GetBoolean(nfile)
                Case BFILE_GCENTER
                    gcenter.Assign(BinRead.GetVector3F(nfile))
                Case FileUtilities.BFILE_ELEMENTORIENTATION
                    BinRead.GetInteger(nfile)
                    inSerializeOrient(nfile)
                ' Each ELEMENTARY record starts a new elementary. The ELEMENTARY_* records after
                ' it apply to that one through ElemtryBody.
                Case BFILE_ELEMENTARY
                    'porzione finita; ne istanzio una nuova
                    BinRead.GetInteger(nfile)
                    ElemtryBody = New BodyElementary(Me)
                    Elementary.Add(ElemtryBody)
                    nElementary = Elementary.Count()
                    nElemntary += 1

                Case BFILE_ELEMENTARY_NODES
                    ' ne recupero i nodi
                    nne = BinRead.GetInteger(nfile)
                    ReDim nodes(nne - 1)
                    BinRead.GetIntArray(nfile, nne, nodes)
                    ' nElemntary - 1 is the index of the elementary just created.
                    ElemtryBody.SetNodes(nElemntary - 1, nne, nodes)
                Case BFILE_ELEMENTARY_CORNERNODES

                    ' Corner indexes are read straight into the elementary's CornerIndex array.
                    ElemtryBody.nCornerNodes = BinRead.GetInteger(nfile)
                    ReDim ElemtryBody.CornerIndex(ElemtryBody.nCornerNodes - 1)
                    BinRead.GetIntArray(nfile, ElemtryBody.nCornerNodes, ElemtryBody.CornerIndex)
                Case BFILE_ELEMENTARY_CORNEREDGETOWALL
                    nCornerEdgeToWall = BinRead.GetInteger(nfile)
                    ReDim cornerEdgeToWall(nCornerEdgeToWall - 1)
                    ReDim ElemtryBody.CornerEdgeToWall(nCornerEdgeToWall - 1)
                    BinRead.GetIntArray(nfile, nCornerEdgeToWall, cornerEdgeToWall)
                    ' A negative index means no wall lies on that corner edge. Other values index
                    ' model.Elements.Walls.
                    For idx = 0 To nCornerEdgeToWall - 1
                        If cornerEdgeToWall(idx) >= 0 Then
                            ElemtryBody.CornerEdgeToWall(idx) = model.Elements.Walls.WallCollection(cornerEdgeToWall(idx))
                        Else
                            ElemtryBody.CornerEdgeToWall(idx) = Nothing
                        End If

                    Next

                Case BFILE_ELEMENTARY_AREA
                    ' ne recupero l'area
                    ElemtryBody.Area = BinRead.GetSingle(nfile)
                Case BFILE_ELEMENTARY_G
                    ' ne recupero il baricentro

                    ElemtryBody.G.Assign(BinRead.GetVector3F(nfile))
                ' The type record creates the texture. If SetType rejects the value, the texture
                ' is dropped.
                Case BFILE_ELEMENTARY_TEXTURETYPE
                    ElemtryBody.Texture = New FloorTexture(ElemtryBody)
                    If Not ElemtryBody.Texture.SetType(CType(BinRead.GetInteger(nfile), FloorTexture.TextureTypes)) Then ElemtryBody.Texture = Nothing
                ' A direction record creates a new texture object, replacing any texture made by
                ' an earlier type record.
                Case BFILE_ELEMENTARY_TEXTUREDIR
                    ElemtryBody.Texture = New FloorTexture(ElemtryBody)
                    ElemtryBody.Texture.SetDirectionLocal(BinRead.GetVector3F(nfile))
                Case BFILE_ELEMENTARY_TEXTURECUSTOM_QUOTA
                    quota = BinRead.GetSingle(nfile)
                Case BFILE_ELEMENTARY_TEXTURECUSTOM_NCE
                    nne = BinRead.GetInteger(nfile)
                    ElemtryBody.Texture.SetCustom(quota, nne)
                Case BFILE_ELEMENTARY_TEXTURECUSTOM_CE
                    index = BinRead.GetInteger(nfile)
                    ElemtryBody.Texture.AddCustom(index)
                Case BFILE_ELEMENTARY_TEXTURECUSTOM_END
                    BinRead.GetInteger(nfile)
                    ElemtryBody.Texture.FinalizeCustom()
                Case BFILE_TRACE
                    index = BinRead.GetInteger(nfile)
                    ' A trace index is checked against the wall's traces. If the wall has no
                    ' traces at all, the record is skipped without a warning.
                    If Wall.Traces.Count > 0 Then 'sempre: intercetta di rimando casi strani
                        If Wall.Traces.Count > index Then
                            Trace = Wall.Traces.TraceCollection(index)
                        Else
                            ShowMessage.CustomBoxMsgs("Body_tracewallerr", MsgBoxStyle.Exclamation, "3DMacro", Id, Wall.Id)
                            we = False
                        End If
                    End If
                Case BFILE_REGION
                    index = BinRead.GetInteger(nfile)
                    ' A region can only be found through the trace, so a REGION record read before
                    ' TRACE is ignored.
                    If Not Trace Is Nothing Then
                        Region = Trace.Regions.WBRegionCollection(index)
                    End If
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    Exit Do
                Case Else
                    Error 200
            End Select
        Loop
        ' One more code is read and thrown away after the closing bracket.
        BinRead.GetCode(nfile)
        If SubType = SubTypeConstant.UNDEFINED Then
            If Wall.ModelIndex = 0 Then
                SubType = SubTypeConstant.Diaphragm
            Else
                SubType = SubTypeConstant.Body
            End If
        End If
        ' Nodes are assigned before SetG and the floor level, because both use the wall and
        ' Node(0).
        NodeAssigned(True)

        SetG(gcenter.x, gcenter.y, gcenter.z)

        ' Applied last, so the global-axes frame replaces the one built by NodeAssigned.
        If Not fLevel Is Nothing Then SetFloorLevel(fLevel)

        TreeNode.Text = ElementName()

        ' Files without elementary records get one elementary that spans all nodes.
        If nElemntary = 0 Then
            SetElementary(0, Nothing, Nothing, Nothing, Nothing, Nothing)
        End If
        Return we
    End Function

    ''' <summary>
    ''' Removes the body from its parent wall
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Remove(Optional ByVal Silent As Boolean = False)
        ' Interactive removal asks whether to delete connected nodes: Yes deletes them, No keeps
        ' them, Cancel aborts. Silent removal always deletes them.
        Dim DeleteConnectedNodes As Boolean
        If Not Silent Then
            Dim UserChoice As MsgBoxResult
            UserChoice = ShowMessage.CustomBoxMsgs("Body_erasenode", MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, Language.GetString("Body_erasenodetitle", Id))

            If UserChoice = MsgBoxResult.Cancel Then Exit Sub
            If UserChoice = MsgBoxResult.Yes Then
                DeleteConnectedNodes = True
            Else
                DeleteConnectedNodes = False
            End If
        Else
            DeleteConnectedNodes = True
        End If

        Wall.RemoveBody(Me, DeleteConnectedNodes)
        model.RigeneraTutto()
    End Sub


    Public Overrides Function CameraViewPoint() As Vector3F
        Return New Vector3F(xG, yG, zG)
    End Function

    ''' <summary>
    ''' Sum of elementary areas, so a body with no elementaries has area 0.
    ''' </summary>
    Public Overrides Function GetArea() As Single
        Dim i As BodyElementary
        Dim ar As Single = 0
        For Each i In Elementary
            ar += i.Area
        Next
        Return ar

    End Function

    ''' <summary>
    ''' Returns True if at least a load combination loads it
    ''' </summary>
    Public Function IsLoaded() As Boolean
        ' Checks every load combination and stops at the first one that loads this body.
        For Each lc As LoadCombo In model.Elements.LoadCombos
            If lc.IsLoaded(Me) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Calculate internal ElementaryCorner Nodes on their sub-areas, using external
    ''' corner nodes to understand which is the local reference system
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub FindCornerNodes()
        ' Passes Nothing to each elementary's FindCornerNodes.
        Dim el As BodyElementary
        For Each el In Elementary
            el.FindCornerNodes(Nothing)
        Next
    End Sub

    ''' <summary>
    ''' Uses the stored SubType.
    ''' </summary>
    Public Function SubTypeString() As String
        Return SubTypeString(SubType)
    End Function

    ''' <summary>
    ''' Plate has the same value as Diaphragm, so it takes the Diaphragm branch. UNDEFINED and any
    ''' unknown value give the last message.
    ''' </summary>
    Public Function SubTypeString(ByVal st As Body.SubTypeConstant) As String
        Select Case st
            Case Body.SubTypeConstant.Body
                Return Language.GetFromDictionary("Body", "Body_Msg039")
            Case Body.SubTypeConstant.Diaphragm
                Return Language.GetFromDictionary("Body", "Body_Msg040")
            Case Body.SubTypeConstant.Floor
                Return Language.GetFromDictionary("Body", "Body_Msg041")
            Case Else
                Return Language.GetFromDictionary("Body", "Body_Msg043")
        End Select

    End Function

#Region "Geometric Identity"
    ''' <summary>
    ''' True when every node's x matches the given value within 0.1, as judged by AreEqual. The Y
    ''' and Z versions below work the same way.
    ''' </summary>
    Function HasAllX(ByVal x As Single)
        Dim tol As Single = 0.1F
        For i As Integer = 0 To nNodes - 1
            If Not AreEqual(Node(i).x, x, tol) Then Return False
        Next
        Return True
    End Function
    Function HasAllY(ByVal y As Single)
        Dim tol As Single = 0.1F
        For i As Integer = 0 To nNodes - 1
            If Not AreEqual(Node(i).y, y, tol) Then Return False
        Next
        Return True
    End Function
    Function HasAllZ(ByVal z As Single)
        Dim tol As Single = 0.1F
        Dim i As Integer
        Dim bodyId As Integer = Id
        For i = 0 To nNodes - 1
            If Not AreEqual(Node(i).z, z, tol) Then Return False
        Next
        Return True
    End Function
    ''' <summary>
    ''' Node(0).x is the candidate value. If all nodes match it, x receives that value and the
    ''' result is True. Otherwise x is left unchanged.
    ''' </summary>
    Public Function SameX(ByRef x As Single) As Boolean
        Dim test As Single
        test = Node(0).x
        If HasAllX(test) Then
            x = test
            Return True
        End If
        Return False
    End Function
    Public Function Samey(ByRef y As Single) As Boolean
        Dim test As Single
        test = Node(0).y
        If HasAllY(test) Then
            y = test
            Return True
        End If
        Return False
    End Function
    Public Function Samez(ByRef z As Single) As Boolean
        Dim test As Single
        test = Node(0).z
        If HasAllZ(test) Then
            z = test
            Return True
        End If
        Return False
    End Function
#End Region

#Region "Managing with trace."

    ''' <summary>
    ''' Converts node i's displacement into the local axes of surface w and returns the z part,
    ''' which is the movement perpendicular to w.
    ''' </summary>
    Function CurrentDeformationPerpendicular(ByVal w As Surface, ByVal i As Integer)
        Dim cda As New Vector3F(CurrentXDeformation(i), CurrentYDeformation(i), CurrentZDeformation(i))
        Return New Vector3F(w.ConvertDispToLocal(cda)).z
    End Function

    ''' <summary>
    ''' Scans the corner nodes of every elementary. The mxf flag makes the first value found the
    ''' starting maximum, so negative values are handled. With no corner nodes the result is 0.
    ''' </summary>
    Function CurrentMaxDeformationPerpendicular(ByVal w As Surface)
        Dim mx As Single
        Dim mxf As Boolean = True
        Dim cda As Single
        For Each BodyElementary As BodyElementary In Elementary
            For idx = 0 To BodyElementary.nCornerNodes - 1
                cda = CurrentDeformationPerpendicular(w, BodyElementary.CornerIndex(idx))
                ' The corner indexes are body node indexes, the same indexes CurrentXDeformation
                ' expects.
                If mxf Or cda > mx Then
                    mx = cda
                    mxf = False
                End If
            Next
        Next
        Return mx
    End Function

    Function CurrentMinDeformationPerpendicular(ByVal w As Surface)
        Dim mn As Single
        Dim mnf As Boolean = True
        Dim cda As Single
        For Each BodyElementary As BodyElementary In Elementary
            For idx = 0 To BodyElementary.nCornerNodes - 1
                cda = CurrentDeformationPerpendicular(w, BodyElementary.CornerIndex(idx))
                If mnf Or cda < mn Then
                    mn = cda
                    mnf = False
                End If
            Next
        Next
        Return mn
    End Function

#End Region ' Managing with trace
    ''' <summary>
    ''' The base replaces the node in the body's own node list, and then each elementary replaces it
    ''' in its own list.
    ''' </summary>
    Public Overrides Sub SubstituteNode(ByVal OldNode As Node, ByVal NewNode As Node)
        MyBase.SubstituteNode(OldNode, NewNode)
        For Each el As BodyElementary In Elementary
            el.SubstituteNode(OldNode, NewNode)
        Next
    End Sub

    'Removes the eth elementary
    Public Sub RemoveElementary(ByVal e As Integer)
        ' Removes elementary e and moves the eIndex of later elementaries down by one. Example:
        ' removing 0 of three turns the former 1 and 2 into 0 and 1. The node list is then rebuilt
        ' and the view refreshed.
        Dim i As Integer
        Elementary.Remove(e)
        nElementary -= 1
        For i = e To nElementary - 1
            Elementary.BodyElementaryCollection(i).eIndex -= 1
        Next
        ' Rebuilding the nodes also rebuilds the frame, offsets and faces through
        ' NodeAssigned(True).
        UpdateNodesFromElementary()
        CurrentElementary = -1
        model.RigeneraTutto()
        model.UI.ShowSelectionInfo()
    End Sub

    ''' <summary>
    ''' Copies materials, thickness, format, masses and restraints. It leaves id, nodes, geometry,
    ''' SelfMass and subtype untouched.
    ''' </summary>
    Public Sub CopyProps(ByVal b As Body)
        matBending = b.matBending
        matSliding = b.matSliding
        ThicknessCustom = b.ThicknessCustom
        Format = b.Format

        MassX = b.MassX
        MassY = b.MassY
        MassZ = b.MassZ
        ImX = b.ImX
        ImY = b.ImY
        ImZ = b.ImZ

        RestraintX = b.RestraintX
        RestraintY = b.RestraintY
        RestraintZ = b.RestraintZ

    End Sub

    ''' <summary>
    ''' Computes the centroid from the node positions, with the 3- and 4-node cases handled by their
    ''' own GCentre overloads. The local centroid comes from GetReferenceSystem, not from the wall
    ''' as in SetG.
    ''' </summary>
    Public Sub CalculateGCentre()
        Dim p As New Vector3F
        ' Any count other than 3 or 4 goes to the general routine with an array of node positions.
        Select Case nNodes
            Case 3
                Dim n1 As Vector3F = Node(0).GetAsVector3F
                Dim n2 As Vector3F = Node(1).GetAsVector3F
                Dim n3 As Vector3F = Node(2).GetAsVector3F

                p.Assign(GCentre(n1, n2, n3))
                xG = p.x
                yG = p.y
                zG = p.z
            Case 4
                Dim n1 As Vector3F = Node(0).GetAsVector3F
                Dim n2 As Vector3F = Node(1).GetAsVector3F
                Dim n3 As Vector3F = Node(2).GetAsVector3F
                Dim n4 As Vector3F = Node(3).GetAsVector3F

                p.Assign(GCentre(n1, n2, n3, n4))
                xG = p.x
                yG = p.y
                zG = p.z
            Case Else

                Dim pp(nNodes - 1) As Vector3F
                Dim i As Integer
                For i = 0 To nNodes - 1
                    pp(i) = New Vector3F(Node(i).GetAsVector3F)
                Next i

                p.Assign(UtilBase.GCentre(nNodes, pp))
                xG = p.x
                yG = p.y
                zG = p.z
        End Select
        ' The local centroid is derived from the body's own reference system.
        Dim bGlc As Vector3F = GetReferenceSystem.ConvertFromGlobal(p)
        xGLoc = bGlc.x
        yGLoc = bGlc.y
        zGLoc = bGlc.z

    End Sub

    ''' <summary>
    ''' The body's level is the height of its centroid.
    ''' </summary>
    Public Overrides Function GetLevel() As Single
        Return zG
    End Function

    Public Overrides Function GetElementClassification() As String
        Return Language.GetFromDictionary("Body", "Body_Msg044")

    End Function

    ''' <summary>
    ''' Returns the vector normal to the jth-edge of the Body, with a positive,
    ''' outward-towards-the-center-of-the-body direction
    ''' </summary>
    ''' <param name="i"></param>
    ''' <returns>the normal vector among the edge i-th</returns>
    ''' <remarks>
    ''' First versor points toward the center of the body; projection of second versor is then eliminated
    ''' to obtain the edge-locked orthogonal component
    ''' </remarks>
    Public Function EdgeNormal(ByVal i As Integer) As Vector3F
        ' Returns a unit vector in the body plane, perpendicular to edge i, which runs from offset
        ' node i to i+1. The last edge wraps to node 0. NodeA must already be built.
        Dim iplus As Integer = i + 1
        Dim gvec, n As Vector3F
        ' The last edge wraps back to node 0.
        If iplus > nNodes - 1 Then iplus = 0
        gvec = New Vector3F(NodeA(iplus), NodeA(i))
        n = New Vector3F(New Vector3F(xG, yG, zG), Node(i).GetAsVector3F)
        Dim pres As New Vector3F
        ' The cross product of the edge and the centroid-to-node vector is normal to the body
        ' plane.
        pres.CrossProduct(gvec, n)
        Dim pres2 As New Vector3F
        ' Crossing the edge with that normal gives the in-plane direction perpendicular to the
        ' edge.
        pres2.CrossProduct(gvec, pres)
        pres2.Normalize()
        If pres.ScalarProduct(gvec) < 0 Then pres2.MultipliedBy(-1)
        Return pres2
    End Function

#Region ":: draw"
    ''' <summary>
    ''' Highest node height, starting from Node(0).
    ''' </summary>
    Public Function MaxZ() As Single
        Dim mz As Single = Node(0).z
        Dim i As Integer
        For i = 1 To nNodes - 1
            If Node(i).z > mz Then mz = Node(i).z
        Next i
        Return mz

    End Function
#End Region

#Region "Colour/Format"
    ''' <summary>
    ''' With panel colouring on, bodies in an even-indexed level (0, 2, 4, …) take the alternate
    ''' colour, and all others take the base body colour.
    ''' </summary>
    Public Overrides Function GetDefaultColor() As System.Drawing.Color
        If model.ViewOptions.ColorPanels Then
            Dim lv As Integer
            For lv = 0 To model.Levels.Count - 1 Step 2
                If IsInLevel(lv) Then Return model.ColorBodyAlt
            Next lv
            Return model.ColorBody
        End If

    End Function
    ''' <summary>
    ''' With panel colouring on, the format's colour is used, or white without a format. With
    ''' colouring off the result is gray.
    ''' </summary>
    Public Overrides Function GetFormatColor() As System.Drawing.Color
        If model.ViewOptions.ColorPanels Then
            If Format Is Nothing Then
                Return Drawing.Color.White
            Else
                Return Format.MyColor
            End If
        Else
            Return Drawing.Color.Gray
        End If
    End Function
#End Region

    ''' <summary>
    ''' Detects a 3-node body with one horizontal edge and one vertical edge, within 5 units. p
    ''' receives the vertical drop of the remaining edge divided by its length. Edge k joins nodes k
    ''' and (k+1) mod 3.
    ''' </summary>
    Public Function IsTriangularShaped(ByRef p As Single) As Boolean
        'not 3 nodes? not triangular.
        If nNodes <> 3 Then Return False
        Dim TOL As Single = 5
        Dim iSameZ As Integer = -1
        Dim iSameXY As Integer = -1
        Dim nsp As Integer = 0
        ' Finds the first edge whose two ends are at the same height within TOL.
        If Math.Abs(Node(0).z - Node(1).z) < TOL Then
            iSameZ = 0
        ElseIf Math.Abs(Node(1).z - Node(2).z) < TOL Then
            iSameZ = 1
        ElseIf Math.Abs(Node(2).z - Node(0).z) < TOL Then
            iSameZ = 2
        End If
        If iSameZ < 0 Then Return False

        ' Finds the first edge whose two ends share x and y within TOL, which is a vertical edge.
        If Math.Abs(Node(0).x - Node(1).x) < TOL And Math.Abs(Node(0).y - Node(1).y) < TOL Then
            iSameXY = 0
        ElseIf Math.Abs(Node(1).x - Node(2).x) < TOL And Math.Abs(Node(1).y - Node(2).y) < TOL Then
            iSameXY = 1
        ElseIf Math.Abs(Node(2).x - Node(0).x) < TOL And Math.Abs(Node(2).y - Node(0).y) < TOL Then
            iSameXY = 2
        End If
        If iSameXY < 0 Then Return False

        ' Example: nodes (0,0,0), (400,0,0) and (400,0,300) give iSameZ 0 and iSameXY 1, so iAlone
        ' is 2. Node 2 to node 0 then has length 500 and drop 300, so p is 0.6. If both indexes
        ' are 0, iAlone is 3 and the shape is rejected.
        Dim iAlone As Integer = 3 - iSameXY - iSameZ
        If iAlone > 2 Then Return False

        Dim nf As Vector3F = Node(iAlone).GetAsVector3F
        Dim ns As Vector3F
        If iAlone < 2 Then
            ns = Node(iAlone + 1).GetAsVector3F
        Else
            ns = Node(0).GetAsVector3F
        End If

        Dim hr As Single = UtilBase.DistanceBetween(nf, ns)
        Dim dh As Single = Math.Abs(ns.z - nf.z)

        ' Ratio of vertical drop to edge length, which is the sine of that edge's slope.
        p = CType(dh / hr, Single)
        Return True

    End Function

    ''' <summary>
    ''' Volume = total area × thickness.
    ''' </summary>
    Public Overrides Function GetVolume() As Single
        Dim th As Single = GetThickness()
        Return GetArea() * th

    End Function

    ''' <summary>
    ''' Volume of the slice between the heights z0 and z1, using the trapezoid area approximation.
    ''' </summary>
    Public Overrides Function GetVolume(ByVal z0 As Single, ByVal z1 As Single) As Single
        Return GetThickness() * GetArea(z0, z1)
    End Function

    ''' <summary>
    ''' Computation of the body area between the horizontal planes at heights z0 and z1
    ''' </summary>
    ''' <param name="z0"></param>
    ''' <param name="z1"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Solution obtained through trapezoid approximation of the wall's area
    ''' </remarks>
    Public Overrides Function GetArea(ByVal z0 As Single, ByVal z1 As Single) As Single

        ' Approximates the body as two stacked trapezoids. The bottom width comes from nodes
        ' within 10% of the height above zmin, and the top width from nodes within 10% below zmax.
        ' The mid-height width is chosen so that both trapezoids together equal the total
        ' elementary area.
        Dim zmin As Single = Node(0).z
        Dim zmax As Single = Node(0).z
        For Each n As Node In Node
            If n.z < zmin Then zmin = n.z
            If n.z > zmax Then zmax = n.z
        Next
        Dim deltaz As Single = zmax - zmin

        ' A height range entirely outside the body contributes nothing.
        If z1 < zmin Or z0 > zmax Then Return 0

        ' The two trapezoids meet at half height.
        Dim indA As Single = 0.5 * (zmin + zmax)
        Dim bindsup, bindinf, baseinf, basesup As Single
        Dim nbindsup, nbindinf As New NodeCollection
        Const TOL As Single = 0.1F
        Dim barea As Single
        For Each n As Node In Node
            ' nbindsup collects the bottom nodes and gives baseinf. nbindinf collects the top
            ' nodes and gives bindinf.
            If n.z - zmin < TOL * deltaz Then nbindsup.AddIfNotPresent(n)
            If zmax - n.z < TOL * deltaz Then nbindinf.AddIfNotPresent(n)
        Next
        ' Each width is the largest of the first-to-last distance and every consecutive distance.
        ' Fewer than two nodes give width 0.
        If nbindsup.Count < 2 Then
            baseinf = 0
        Else
            baseinf = UtilModel.DistanceBetween(nbindsup(0), nbindsup(nbindsup.Count - 1))
        End If
        For i As Integer = 0 To nbindsup.Count - 2
            If UtilModel.DistanceBetween(nbindsup(i), nbindsup(i + 1)) > baseinf Then baseinf = UtilModel.DistanceBetween(nbindsup(i), nbindsup(i + 1))
        Next
        If nbindinf.Count < 2 Then
            bindinf = 0
        Else
            bindinf = UtilModel.DistanceBetween(nbindinf(0), nbindinf(nbindinf.Count - 1))
        End If
        For i As Integer = 0 To nbindinf.Count - 2
            If UtilModel.DistanceBetween(nbindinf(i), nbindinf(i + 1)) > bindinf Then bindinf = UtilModel.DistanceBetween(nbindinf(i), nbindinf(i + 1))
        Next

        ' Without any elementary area the approximation has nothing to fit, so the result is 0.
        barea = 0
        For Each be In Elementary
            barea += be.Area
        Next
        If barea = 0 Then Return 0

        ' From barea = Δz/4·(top + bottom + 2·mid). Example: a 4 by 3 rectangle with area 12 gives
        ' mid 24/3 − 4 = 4.
        basesup = 2 * barea / deltaz - 0.5F * (bindinf + baseinf)

        ' The sum is the upper trapezoid (top width at zmax, mid at indA) plus the lower one (mid
        ' at indA, bottom at zmin), each clipped to [z0, z1]. Example: the rectangle above with z0
        ' 0 and z1 1.5 gives 6.
        Return trapezoid_area_zinterval(z0, z1, bindinf, zmax, basesup, indA) + _
        trapezoid_area_zinterval(z0, z1, basesup, indA, baseinf, zmin)
    End Function

    ''' <summary>
    ''' Area of one trapezoid between the heights z0 and z1. The range is clamped to [zinf, zsup],
    ''' and the widths at the clamped ends come from linear interpolation.
    ''' </summary>
    Private Function trapezoid_area_zinterval(ByVal z0 As Single, ByVal z1 As Single, ByVal bsup As Single, ByVal zsup As Single, ByVal binf As Single, ByVal zinf As Single) As Single
        ' No overlap with the trapezoid gives 0.
        If z1 < zinf Or z0 > zsup Then Return 0

        If z0 < zinf Then z0 = zinf
        If z1 > zsup Then z1 = zsup

        ' A range covering the whole trapezoid uses the full-trapezoid formula directly.
        If z0 <= zinf And z1 >= zsup Then
            Return 0.5D * (binf + bsup) * (zsup - zinf)
        End If

        ' Example: bsup 2 at 10 and binf 6 at 0 over 0..5 give b0 6 and b1 4, so the area is
        ' 0.5·10·5 = 25.
        Dim b0 As Single = trapezoid_base(z0, bsup, zsup, binf, zinf)
        Dim b1 As Single = trapezoid_base(z1, bsup, zsup, binf, zinf)
        Return 0.5D * (b0 + b1) * (z1 - z0)
    End Function

    ''' <summary>
    ''' with z between zinf and zsup returns the actual base of the wall
    ''' "laterally" approximated as a trapezoid with fixed low (binf at zinf) and superior basis
    ''' (bsup at zsup)
    ''' </summary>
    ''' <param name="z"></param>
    ''' <param name="bsup"></param>
    ''' <param name="zsup"></param>
    ''' <param name="binf"></param>
    ''' <param name="zinf"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function trapezoid_base(ByVal z As Single, ByVal bsup As Single, ByVal zsup As Single, ByVal binf As Single, ByVal zinf As Single) As Single
        ' Linear interpolation of width with height. Example: z halfway between zinf and zsup
        ' gives the mean of binf and bsup.
        Return binf + (bsup - binf) * (z - zinf) / (zsup - zinf)
    End Function

    ''' <summary>
    ''' Mean wall-local z of the offset nodes A and B at indexes 0 and 2. It needs at least 3 nodes
    ''' and both offset sets.
    ''' </summary>
    Public Function zWall() As Single
        Dim n1a As Single = Wall.ConvertToLocal(NodeA(0)).z
        Dim n1b As Single = Wall.ConvertToLocal(NodeB(0)).z
        Dim n2a As Single = Wall.ConvertToLocal(NodeA(2)).z
        Dim n2b As Single = Wall.ConvertToLocal(NodeB(2)).z
        Return CType(0.25 * (n1a + n1b + n2a + n2b), Single)
    End Function

    ''' <summary>
    ''' Returns true if z lies between the minimum (included) and the maximum node height
    ''' </summary>
    ''' <param name="z"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function zIntersect(ByVal z As Single) As Boolean
        ' Only the first three nodes, plus the fourth when there are exactly four, set the range.
        ' The range includes its lower end and excludes its upper end.
        Dim minz As Single = UtilBase.Min(Node(0).z, Node(1).z, Node(2).z)
        Dim maxz As Single = UtilBase.Max(Node(0).z, Node(1).z, Node(2).z)
        If nNodes = 4 Then
            minz = UtilBase.Min(minz, Node(3).z)
            maxz = UtilBase.Max(maxz, Node(3).z)
        End If
        ' Example: nodes from 0 to 300 give True for z 0 and False for z 300.
        If z >= minz And z < maxz Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Returns the length of the first edge found with an exact height match, testing (0,1) and
    ''' then (0,2). If neither matches it falls back to (1,2).
    ''' </summary>
    Public Function GetB() As Single
        If Node(0).z = Node(1).z Then Return UtilBase.DistanceBetween(Node(0).GetAsVector3F, Node(1).GetAsVector3F)
        If Node(0).z = Node(2).z Then Return UtilBase.DistanceBetween(Node(0).GetAsVector3F, Node(2).GetAsVector3F)
        Return UtilBase.DistanceBetween(Node(1).GetAsVector3F, Node(2).GetAsVector3F)
    End Function

    ''' <summary>
    ''' Returns the computational nodes below mid-height. n1 is the first such node and n2 the last.
    ''' Example: heights 0, 0, 300, 300 give the average 150, so n1 is node 0 and n2 is node 1. With
    ''' only one low node, n2 equals n1.
    ''' </summary>
    Public Sub GetLowerNodes(ByRef n1 As Node, ByRef n2 As Node)
        Dim minz As Single = UtilBase.Min(ComputationalNode(0).z, ComputationalNode(1).z, ComputationalNode(2).z)
        Dim maxz As Single = UtilBase.Max(ComputationalNode(0).z, ComputationalNode(1).z, ComputationalNode(2).z)
        If ComputationalNode.Count > 3 Then
            minz = UtilBase.Min(minz, ComputationalNode(3).z)
            maxz = UtilBase.Max(maxz, ComputationalNode(3).z)
        End If
        ' Mid-height is taken from the first three or four computational nodes.
        Dim avz As Single = (minz + maxz) * 0.5F
        n1 = Nothing
        n2 = Nothing
        For i As Integer = 0 To ComputationalNode.Count - 1
            If ComputationalNode(i).z < avz Then
                If n1 Is Nothing Then
                    n1 = ComputationalNode(i)
                Else
                    n2 = ComputationalNode(i)
                End If
            End If
        Next
        ' A single node below mid-height is returned in both outputs.
        If n2 Is Nothing Then n2 = n1
    End Sub


    ''' <summary>
    ''' Returns computational nodes above the lowest height: n1 is the first such node and n2 the
    ''' last. With a single high node, n2 is the last node whose x differs from n1's, or failing
    ''' that whose y differs.
    ''' </summary>
    Public Sub GetUpperNodes(ByRef n1 As Node, ByRef n2 As Node)
        Dim minz As Single = UtilBase.Min(ComputationalNode(0).z, ComputationalNode(1).z, ComputationalNode(2).z)
        If ComputationalNode.Count > 3 Then
            minz = UtilBase.Min(minz, ComputationalNode(3).z)
        End If
        n1 = Nothing
        n2 = Nothing
        For i As Integer = 0 To ComputationalNode.Count - 1
            If ComputationalNode(i).z > minz Then
                If n1 Is Nothing Then
                    n1 = ComputationalNode(i)
                Else
                    n2 = ComputationalNode(i)
                End If
            End If
        Next
        ' Example: a triangle with heights 0, 0, 300 has only the apex above the minimum. The
        ' search then takes a base node whose x differs from the apex.
        If n2 Is Nothing Then
            For i As Integer = 0 To ComputationalNode.Count - 1
                If ComputationalNode(i).x <> n1.x Then n2 = ComputationalNode(i)
            Next
        End If
        If n2 Is Nothing Then
            For i As Integer = 0 To ComputationalNode.Count - 1
                If ComputationalNode(i).y <> n1.y Then n2 = ComputationalNode(i)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Returns the distance between the nodes lying at height Z_ within 0.01. Any count other than
    ''' exactly two such nodes gives 0.
    ''' </summary>
    Public Function GetBaseLenght(ByVal Z_ As Single) As Single
        Dim iNode As Integer
        Dim lst As New List(Of Integer)
        Dim TOL As Single = 0.01
        Dim base As Single = 0
        For iNode = 0 To nNodes - 1
            If Math.Abs(Node(iNode).z - Z_) < TOL Then
                lst.Add(iNode)
            End If
        Next
        ' The first matching node is the start point and the second is subtracted, so u.Abs is
        ' their distance.
        If lst.Count = 2 Then
            Dim u As New Vector3F
            Dim i As Integer = 0
            For Each itm As Integer In lst
                i += 1
                If i = 1 Then
                    u = Node(itm).GetAsVector3F
                Else
                    u = u.Subtr(Node(itm).GetAsVector3F)
                End If
            Next
            base = u.Abs
        End If
        GetBaseLenght = base
    End Function


    ''' <summary>
    ''' The computational centroid is the stored global centroid.
    ''' </summary>
    Public Overrides Function GetComputationalGCentre() As Vector3F
        Return New Vector3F(xG, yG, zG)
    End Function
    ''' <summary>
    ''' Format must be set, since its type is read directly.
    ''' </summary>
    Public Overrides Function GetFormatType() As formatType
        Return Format.FormatType
    End Function

    ''' <summary>
    ''' Elaborate interpolated panel diagram data
    ''' </summary>
    ''' <param name="diac"></param>
    ''' <param name="type"></param>
    ''' <param name="scale"></param>
    ''' <param name="scalemode"></param>
    ''' <param name="nStep"></param>
    ''' <param name="DiagramIndex"></param>
    ''' <remarks></remarks>
    Public Sub PrepareDiagramData(ByVal diac As DiagramCollection, ByVal type As BaseLyr.BaseMain.PanelDiagramType, ByVal scale As Single, ByVal scalemode As Diagram.ScaleModeEnum, ByVal nStep As Integer, ByVal DiagramIndex As Integer)
        ' Fills the last diagram in the collection.
        PrepareDiagramData(diac.DiagramCollection(diac.Count - 1), type, scale, CInt(scalemode), nStep, DiagramIndex)
    End Sub
    Public Sub PrepareDiagramData(ByVal dia As Diagram, ByVal type As BaseLyr.BaseMain.PanelDiagramType, ByVal scale As Single, ByVal scalemode As Integer, ByVal nStep As Integer, ByVal DiagramIndex As Integer)

        ' Abscissa is cleared first so the fallback below can tell whether any data were produced.
        dia.Abscissa = Nothing

        ' Only the CUT type reads data, which come from erb's transversal force at step nStep.
        Select Case type
            Case BaseLyr.BaseMain.PanelDiagramType.CUT
                dia.Abscissa = erb.GetForceTransversalAtStep(nStep, DiagramIndex, PanelHistory.DataType.Abscissa)
                dia.Data = erb.GetForceTransversalAtStep(nStep, DiagramIndex, PanelHistory.DataType.Data)
        End Select


        ' When nothing was produced, a two-point zero diagram is used so that UpdatePoints still
        ' has data to scale.
        If dia.Abscissa Is Nothing Then
            dia.Abscissa = New NumericList(2)
            dia.Data = New NumericList(2)
            For i2 As Integer = 0 To 2 - 1
                dia.Abscissa.Data(i2) = 0
                dia.Data.Data(i2) = 0
            Next i2
        End If
        dia.UpdatePoints(scale)
        Return

    End Sub


    ''' <summary>
    ''' Casts Format to a masonry template with CType.
    ''' </summary>
    Public Overrides Function GetMasonryWallTemplate() As MasonryWallTemplate
        Return CType(Format, MasonryWallTemplate)
    End Function
#End Region

End Class
