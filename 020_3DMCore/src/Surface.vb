' Models one wall or surface of a structural model: it owns the wall's analysis elements, places
' each in a Windows Forms tree, and converts points between the wall's reference system and global
' coordinates. The Add* methods number a new element through model.Numberer, register it in the
' SurfaceElementManager and hang a labelled TreeNode under the matching branch, and the Remove*
' methods undo those steps in reverse. Traces, their geometry frames (GFrames) and regions drive
' the clean-up, extension and floor-level routines. Result-side methods read model.Response to
' compute force centres, joints and displacements. Serialize/inSerialize and
' SerializeElements/SerializePostElements write tagged binary blocks whose codes must stay stable
' for saved files to load again.
Imports BaseLyr
Imports BaseLyr.Vector3F
Imports BaseLyr.Logger
Imports BaseLyr.DebugLevel
Public Class Surface
    Inherits ModelElement

    ''' <summary>
    ''' Tag codes written by Serialize and matched by inSerialize; changing a value breaks reading
    ''' of files already saved. PLANE and MAINRS are only read back and discarded, never written.
    ''' </summary>
    Private Const BFILE_ID As Byte = 1
    Private Const BFILE_PLANE As Byte = 2
    Private Const BFILE_MAINRS As Byte = 3
    Private Const BFILE_NAME As Byte = 4
    Private Const BFILE_REFERENCESYSTEM As Byte = 5
    Private Const BFILE_MESHLINKS As Byte = 6
    Private Const BFILE_AUTOMANAGESTRIPSUNION As Byte = 7
    Private Const BFILE_POINTLOADS As Byte = 8
    Private Const BFILE_MESHDIVIDERLINES As Byte = 9
    Private Const BFILE_REFERENCELINES As Byte = 10
    Private Const BFILE_AUTOMAGROUPS As Byte = 11

    ''' <summary>
    ''' Parent tree branches that the Add* methods fill. Bodies and compound bodies are also placed
    ''' under TreeNodePanels, and frames and foundation beams share TreeNodeFrames.
    ''' </summary>
    Public TreeNodePanels As System.Windows.Forms.TreeNode
    Public TreeNodeQuads As System.Windows.Forms.TreeNode
    Public TreeNodeVertexes As System.Windows.Forms.TreeNode
    Public TreeNodeFrames As System.Windows.Forms.TreeNode
    Public TreeNodeInterfaces As System.Windows.Forms.TreeNode
    Public TreeNodeRestraints As System.Windows.Forms.TreeNode
    Public TreeNodeFoundations As System.Windows.Forms.TreeNode
    Public TreeNodeNLinks As System.Windows.Forms.TreeNode
    Public TreeNodeCorners As System.Windows.Forms.TreeNode
    Public TreeNodePilasters As System.Windows.Forms.TreeNode
    Public WithEvents ViewMenuItem As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Element registry created in the constructor; every Add* and Remove* method goes through it,
    ''' and most loops in this class enumerate its typed lists.
    ''' </summary>
    Public Elements As SurfaceElementManager
    ''' <summary>
    ''' Rebuilt from scratch by UpdateFloorLevels and read by DisplacementPerpendicular and
    ''' ShowProps; the constructor does not create it.
    ''' </summary>
    Public FloorLevels As FloorLevelCollection
    ''' <summary>
    ''' Traces are not created by the constructor, so they must be assigned before any method that
    ''' enumerates them runs.
    ''' </summary>
    Public Traces As TraceCollection
    ''' <summary>
    ''' The constructor stores the owning model, the position in the model, the id and the tree and
    ''' menu items; it creates only the element manager and leaves the traces, floor levels and the
    ''' mesh and load collections unset.
    ''' </summary>
    Public Sub New(ByVal id1 As Integer, ByVal mo As Model, ByVal idx As Integer, ByVal tn As System.Windows.Forms.TreeNode, ByVal mi As System.Windows.Forms.MenuItem)
        model = mo
        ModelIndex = idx
        Id = id1
        Me.Selected = False
        TreeNode = tn
        ViewMenuItem = mi
        BitmapFileStandard = ""
        BitmapFileFormats = ""
        BitmapFileCAM = ""
        BitmapFileThickness = ""
        IncludeInCalculation = True
        ' Elements is created with Me as owner, so the manager can refer back to this wall.
        Elements = New SurfaceElementManager(Me)
        Show = True
        Selected = False
        ' The grouping flag is copied from the model once at construction; later model changes do
        ' not reach an existing wall, while inSerialize may overwrite it from file.
        AutomaticGroups = model.AutomaticGroups
    End Sub
    ''' <summary>
    ''' Horizontal in-plane base direction, in global and in local form, set by UpdateBase and used
    ''' by BaseCoordinate and ConvertFromBaseToGlobal.
    ''' </summary>
    Private BaseGlobal As Vector3F
    Private BaseLocal As Vector3F
    Public Show As Boolean
    ''' <summary>
    ''' ComputePBOrigin fills these: WBOrigin holds the leftmost trace point in wall-board
    ''' coordinates, PBOrigin the same point in plan, PBDir the plan direction of the local x axis,
    ''' and WBLen the trace span.
    ''' </summary>
    Public PBOrigin As TDBPoint = New TDBPoint(0, 0, 0, False)
    Public WBOrigin As TDBPoint = New TDBPoint(0, 0, 0, False)
    Public PBDir As TDBPoint = New TDBPoint(1, 0, 0, False)
    Public WBLen As Single
    ''' <summary>
    ''' Set to True by AddLineFoundation on the trace's wall to mark it for a later update.
    ''' </summary>
    Public IsToUpdate As Boolean
    Public IncludeInCalculation As Boolean
    Public PBWall As PBWall
    Public BitmapFileStandard As String
    Public BitmapFileFormats As String
    Public BitmapFileCAM As String
    Public BitmapFileThickness As String
    Public BitmapSize As Drawing.Size
    Public BitmapPrintWidth As Single
    Public BitmapScaleFactor As Single
    Public BitmapIncluded As Boolean

    Public DeformedWallImageInfo As List(Of _3DMCore.DeformedWallImageInfo)

    Public VirtualMJGenerated As Boolean
    ''' <summary>
    ''' Read by inSerialize with Add, so these collections must exist before loading; Serialize
    ''' skips them when Nothing or empty.
    ''' </summary>
    Public MeshLinks As TDBMeshLinkCollection
    Public MeshDividerLines As TDBMeshDividerLineCollection
    Public KinematicsCheckers As KinematicsCheckerCollection
    ''' <summary>
    ''' Created lazily by AddStressChecker; it holds one checker set per root AUStatic.
    ''' </summary>
    Public OOPStressCheckers As OOPStressCheckerSetCollection
    Public StripsWallLinked As Boolean
    Public InPlaneStressFlexuralCheckers As List(Of InPlaneStressChecker)
    Public InPlaneStressShearCheckers As List(Of InPlaneStressChecker)
    ''' <summary>
    ''' Point loads placed on the wall; UpdatePointLoads drops any load that attaches to neither a
    ''' frame nor a panel.
    ''' </summary>
    Public PointLoads As TDBPointLoadCollection
    ''' <summary>
    ''' Plan position of the resultant vertical reaction; it is Nothing until ComputeForceCentre or
    ''' ComputeWallZeroForceCentre runs, and ShowProps shows a placeholder while it is Nothing.
    ''' </summary>
    Public ForceCentre As Vector2F
    Public Updated As Boolean
    Public ReferenceLines As TDBReferenceLineCollection
    Public IntersectingWallsSnaps As TDBPointCollection
    Public AutomaticGroups As Boolean

    ''' <summary>
    ''' Moves the origin of the active reference system in place; axes are left untouched.
    ''' </summary>
    Public Sub SetOrigin(ByVal x As Single, ByVal y As Single, ByVal z As Single)
        GetReferenceSystem().Origin.Assign(x, y, z)
    End Sub

    Public Overrides Sub SetFromList(ByVal lst As EditableListView)


    End Sub
    ''' <summary>
    ''' Widens a running x range in wall-local coordinates and a z range in global z from one node;
    ''' the first call seeds all four limits and clears first, so callers start with first = True.
    ''' </summary>
    Private Sub Test_Node(ByVal n As Node, ByRef xmin As Single, ByRef xmax As Single, ByRef zmin As Single, ByRef zmax As Single, ByRef first As Boolean, ByRef zwall As Single)
        Dim p As Vector3F = GetReferenceSystem().ConvertFromGlobal(n.GetAsVector3F())
        If first Then
            zwall = p.z
        Else
            Dim d As Single = Math.Abs(zwall - p.z)
        End If
        If first Then
            xmin = p.x
            xmax = p.x
            zmin = n.z
            zmax = n.z
            first = False
        Else
            If p.x < xmin Then xmin = p.x
            If p.x > xmax Then xmax = p.x
            If n.z < zmin Then zmin = n.z
            If n.z > zmax Then zmax = n.z
        End If

    End Sub

    ''' <summary>
    ''' Creates an unnumbered panel with a placeholder "temp" label. The caller is expected to set
    ''' the id and rename the node afterwards; joint and spring sub-branches are attached when the
    ''' panel supplies them.
    ''' </summary>
    Public Function AddPanel() As Panel
        Dim pp As Panel = New Panel(model, Me)
        Elements.Add(pp)
        Dim pn As System.Windows.Forms.TreeNode = TreeNodePanels.Nodes.Add("temp")
        pn.ImageIndex = pp.IconIndex
        pn.SelectedImageIndex = pp.IconIndex
        pn.Tag = New TreeNodeTag(pp, "temp")
        pp.TreeNode = pn
        ' The panel's joint and spring branches are nested under its own node, so removing the
        ' panel node removes them from the tree too.
        If pp.TreeNodeJoints IsNot Nothing Then
            pn.Nodes.Add(pp.TreeNodeJoints)
        End If
        If pp.TreeNodeSprings IsNot Nothing Then
            pn.Nodes.Add(pp.TreeNodeSprings)
        End If
        Return pp
    End Function
    ''' <summary>
    ''' Numbers the new panel through the model's face-element counter, so panels, quads, vertexes,
    ''' bodies and compound bodies share one id sequence.
    ''' </summary>
    Public Function AddPanel(ByVal n1 As Node, ByVal n2 As Node, ByVal n3 As Node, ByVal n4 As Node, ByVal mass As Single, ByVal swmass As Single) As Panel
        Dim id As Integer = model.Numberer.GenerateNextFaceElementId
        Dim pp As Panel = New Panel(id, n1, n2, n3, n4, mass, swmass, model, Me)
        Elements.Add(pp)
        ' The visible label comes from model.Model_Msg(9) while the tag records the dictionary key
        ' Surface_Msg001 plus the id, which the tag presumably uses to rebuild the text.
        Dim pn As System.Windows.Forms.TreeNode = TreeNodePanels.Nodes.Add(model.Model_Msg(9) & Trim(Val(id)))
        pn.ImageIndex = pp.IconIndex
        pn.SelectedImageIndex = pp.IconIndex
        pn.Tag = New TreeNodeTag("Surface", "Surface_Msg001", Trim(Val(id)), pp, "")
        pp.TreeNode = pn
        Return pp
    End Function

    ''' <summary>
    ''' Registers a panel that already has its id, as happens when loading; no new id is drawn from
    ''' the numberer.
    ''' </summary>
    Public Sub AddPanel(ByVal p As Panel)
        Elements.Add(p)
        Dim pn As System.Windows.Forms.TreeNode = TreeNodePanels.Nodes.Add(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg002") & Trim(Val(p.Id)))
        pn.ImageIndex = p.IconIndex
        pn.SelectedImageIndex = p.IconIndex
        pn.Tag = New TreeNodeTag("Surface", "Surface_Msg002", Trim(Val(p.Id)), p, "")
        p.TreeNode = pn
    End Sub
    ''' <summary>
    ''' Same placeholder pattern as the parameterless AddPanel, but for quads under TreeNodeQuads.
    ''' </summary>
    Public Function AddQuad() As Quad
        Dim pq As Quad = New Quad(model, Me)
        Elements.Add(pq)
        Dim pn As System.Windows.Forms.TreeNode = TreeNodeQuads.Nodes.Add("temp")
        pn.ImageIndex = pq.IconIndex
        pn.SelectedImageIndex = pq.IconIndex
        pn.Tag = New TreeNodeTag(pq, "temp")
        pq.TreeNode = pn
        If pq.TreeNodeJoints IsNot Nothing Then
            pn.Nodes.Add(pq.TreeNodeJoints)
        End If
        If pq.TreeNodeSprings IsNot Nothing Then
            pn.Nodes.Add(pq.TreeNodeSprings)
        End If
        Return pq
    End Function
    ''' <summary>
    ''' Registers an existing quad with a fixed "Quad " label that does not go through the language
    ''' dictionary.
    ''' </summary>
    Public Sub AddQuad(ByVal p As Quad)
        Elements.Add(p)
        Dim pn As System.Windows.Forms.TreeNode = TreeNodeQuads.Nodes.Add("Quad " & Trim(Val(p.Id)))
        pn.ImageIndex = p.IconIndex
        pn.SelectedImageIndex = p.IconIndex
        pn.Tag = New TreeNodeTag(p, "Quad " & Trim(Val(p.Id)))
        p.TreeNode = pn
    End Sub
    Public Function AddQuad(ByVal id As Integer, ByVal n1 As Node, ByVal n2 As Node, ByVal n3 As Node, ByVal n4 As Node, ByVal mass As Single, ByVal swmass As Single) As Quad
        ' The id argument is overwritten, so the caller's value is ignored and the next
        ' face-element id is always used.
        id = model.Numberer.GenerateNextFaceElementId
        Dim pp As Quad = New Quad(id, n1, n2, n3, n4, mass, swmass, model, Me)
        Elements.Add(pp)
        Dim pn As System.Windows.Forms.TreeNode = TreeNodeQuads.Nodes.Add("Quad " & Trim(Val(id)))
        pn.ImageIndex = pp.IconIndex
        pn.SelectedImageIndex = pp.IconIndex
        pn.Tag = New TreeNodeTag(pp, "Quad " & Trim(Val(id)))
        pp.TreeNode = pn
        Return pp
    End Function
    ''' <summary>
    ''' Placeholder vertex with a "temp" label, built like AddQuad and attached under
    ''' TreeNodeVertexes.
    ''' </summary>
    Public Function AddVertex() As Vertex
        Dim pq As Vertex = New Vertex(model, Me)
        Elements.Add(pq)
        Dim pn As System.Windows.Forms.TreeNode = TreeNodeVertexes.Nodes.Add("temp")
        pn.ImageIndex = pq.IconIndex
        pn.SelectedImageIndex = pq.IconIndex
        pn.Tag = New TreeNodeTag(pq, "temp")
        pq.TreeNode = pn
        If pq.TreeNodeJoints IsNot Nothing Then
            pn.Nodes.Add(pq.TreeNodeJoints)
        End If
        If pq.TreeNodeSprings IsNot Nothing Then
            pn.Nodes.Add(pq.TreeNodeSprings)
        End If
        Return pq
    End Function
    Public Sub AddVertex(ByVal p As Vertex)
        Elements.Add(p)
        Dim pn As System.Windows.Forms.TreeNode = TreeNodeVertexes.Nodes.Add("Vertex " & Trim(Val(p.Id)))
        pn.ImageIndex = p.IconIndex
        pn.SelectedImageIndex = p.IconIndex
        pn.Tag = New TreeNodeTag(p, "Vertex " & Trim(Val(p.Id)))
        p.TreeNode = pn
    End Sub
    ''' <summary>
    ''' As with AddQuad, the incoming id is replaced by the next face-element id before the vertex
    ''' is built.
    ''' </summary>
    Public Function AddVertex(ByVal id As Integer, ByVal n1 As Node, ByVal n2 As Node, ByVal n3 As Node, ByVal mass As Single, ByVal swmass As Single) As Vertex
        id = model.Numberer.GenerateNextFaceElementId
        Dim pp As Vertex = New Vertex(id, n1, n2, n3, mass, swmass, model, Me)
        Elements.Add(pp)
        Dim pn As System.Windows.Forms.TreeNode = TreeNodeVertexes.Nodes.Add("Vertex " & Trim(Val(id)))
        pn.ImageIndex = pp.IconIndex
        pn.SelectedImageIndex = pp.IconIndex
        pn.Tag = New TreeNodeTag(pp, "Vertex " & Trim(Val(id)))
        pp.TreeNode = pn
        Return pp
    End Function

    ''' <summary>
    ''' Bodies have no separate branch and are listed with panels; no joint or spring sub-branches
    ''' are attached here.
    ''' </summary>
    Public Function AddBody() As Body

        Dim b As Body = New Body(model, Me)
        Elements.Add(b)
        Dim bn As System.Windows.Forms.TreeNode = TreeNodePanels.Nodes.Add("temp")
        bn.ImageIndex = b.IconIndex
        bn.SelectedImageIndex = b.IconIndex
        bn.Tag = New TreeNodeTag(b, "temp")
        b.TreeNode = bn
        Return b
    End Function
    ''' <summary>
    ''' Builds a numbered body from its node array, masses, inertias and centre coordinates; the id
    ''' comes from the face-element sequence shared with panels.
    ''' </summary>
    Public Function AddBody(ByVal nnodes As Integer, ByVal nodes() As Node, ByVal massx As Single, _
    ByVal massy As Single, ByVal massz As Single, ByVal Ix As Single, ByVal Iy As Single, ByVal Iz As Single, ByVal SelfMass As Single, _
    ByVal rx As Single, ByVal ry As Single, ByVal rz As Single, _
    ByVal xg As Single, ByVal yg As Single, ByVal zg As Single) As Body
        Dim id As Integer = model.Numberer.GenerateNextFaceElementId
        Dim b As Body = New Body(id, nnodes, nodes, massx, massy, massz, Ix, Iy, Iz, SelfMass, rx, ry, rz, xg, yg, zg, model, Me)
        Elements.Add(b)
        Dim bn As System.Windows.Forms.TreeNode = TreeNodePanels.Nodes.Add(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg003") & Trim(Val(id)))
        bn.ImageIndex = b.IconIndex
        bn.SelectedImageIndex = b.IconIndex
        bn.Tag = New TreeNodeTag("Surface", "Surface_Msg003", Trim(Val(id)), b, "")
        b.TreeNode = bn
        Return b
    End Function
    ''' <summary>
    ''' Registers a loaded body whose id is already set; its label uses dictionary key
    ''' Surface_Msg005.
    ''' </summary>
    Public Sub AddBody(ByVal b As Body)
        Elements.Add(b)
        Dim bn As System.Windows.Forms.TreeNode = TreeNodePanels.Nodes.Add(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg005") & Trim(Val(b.Id)))
        bn.ImageIndex = b.IconIndex
        bn.SelectedImageIndex = b.IconIndex
        bn.Tag = New TreeNodeTag("Surface", "Surface_Msg005", Trim(Val(b.Id)), b, "")
        b.TreeNode = bn
    End Sub

    ''' <summary>
    ''' Placeholder compound body under the panel branch, labelled "temp" until the caller renames
    ''' it.
    ''' </summary>
    Public Function AddCompoundBody() As CompoundBody
        Dim b As CompoundBody = New CompoundBody(model, Me)
        Elements.Add(b)
        Dim bn As System.Windows.Forms.TreeNode = TreeNodePanels.Nodes.Add("temp")
        bn.ImageIndex = b.IconIndex
        bn.SelectedImageIndex = b.IconIndex
        bn.Tag = New TreeNodeTag(b, "temp")
        b.TreeNode = bn
        Return b
    End Function

    ''' <summary>
    ''' The compound body is built from id, model and q alone, without this wall; its tree label is
    ''' taken from its own ElementName.
    ''' </summary>
    Public Function AddCompoundBody(ByVal q As Single) As CompoundBody
        Dim id As Integer = model.Numberer.GenerateNextFaceElementId
        Dim b As CompoundBody = New CompoundBody(id, model, q)
        Elements.Add(b)
        Dim bn As System.Windows.Forms.TreeNode = TreeNodePanels.Nodes.Add(b.ElementName(False))
        bn.ImageIndex = b.IconIndex
        bn.SelectedImageIndex = b.IconIndex
        bn.Tag = New TreeNodeTag(b, b.ElementName(False))
        b.TreeNode = bn
        Return b
    End Function

    ''' <summary>
    ''' Placeholder frame under TreeNodeFrames; no superposition check is made here.
    ''' </summary>
    Public Function AddFrame() As Frame
        Dim pl As Frame = New Frame(model, Me)
        Elements.Add(pl)
        Dim pn As System.Windows.Forms.TreeNode = TreeNodeFrames.Nodes.Add("temp")
        pn.ImageIndex = pl.IconIndex
        pn.SelectedImageIndex = pl.IconIndex
        pn.Tag = New TreeNodeTag(pl, "temp")
        pl.TreeNode = pn
        Return pl
    End Function
    ''' <summary>
    ''' Creates a frame between two nodes unless a frame already joins the same pair in any wall of
    ''' the model, in which case that existing frame is returned and nothing new is registered.
    ''' </summary>
    Public Function AddFrame(ByVal id As Integer, ByVal n1 As Node, ByVal n2 As Node, ByVal e1 As WallElement, ByVal e2 As WallElement, ByVal format As FrameTemplate, _
    ByVal nDiv As Integer, ByVal DivideMax As Single, ByVal DivideEff As Single, _
    ByVal TraceDirection As Trace, ByVal SectionOrientaton As Frame.SectionOrientationEnum, ByVal SectionBias As Single, Optional ByVal FrameFunction As Frame.FrameFunctionEnum = Frame.FrameFunctionEnum.Standard, Optional ByVal Column As Boolean = False,
    Optional ByVal plumb As TDBDrawingTool.PlumbingType = TDBDrawingTool.PlumbingType.ColCentre, Optional ByVal DeltaColumn As TDBPoint = Nothing, Optional ByVal AutoPos As Boolean = False, Optional ByVal modeler3D_ As Boolean = False) As Frame
        Dim pl As Frame = New Frame(id, n1, n2, e1, e2, format, model, Me, nDiv, DivideMax, DivideEff, TraceDirection, SectionOrientaton, SectionBias, Column, plumb, DeltaColumn, AutoPos, modeler3D_, False)
        ' CheckFrameSuperposition returns pl itself when no wall has a frame on the same two nodes
        ' in either order.
        Dim X As Frame = CheckFrameSuperposition(pl)
        If X IsNot pl Then
            Return X
        End If

        ' FrameFunction is applied only to a newly registered frame; a reused duplicate keeps its
        ' own function.
        pl.FrameFunction = FrameFunction

        Elements.Add(pl)
        Dim pn As System.Windows.Forms.TreeNode = TreeNodeFrames.Nodes.Add(model.Model_Msg(10) & Trim(Val(id)))
        pn.ImageIndex = pl.IconIndex
        pn.SelectedImageIndex = pl.IconIndex
        pn.Tag = New TreeNodeTag("Surface", "Surface_Msg007", Trim(Val(id)), pl, "")
        pl.TreeNode = pn
        Return pl
    End Function
    ''' <summary>
    ''' Foundation beams use the Frame constructor that takes the two computational nodes and the
    ''' trace; unlike AddFrame there is no duplicate check.
    ''' </summary>
    Public Function AddFoundationBeam(ByVal id As Integer, ByVal n1 As Node, ByVal n2 As Node, ByVal cn1 As Node, ByVal cn2 As Node, ByVal format As FoundationTemplate, _
    ByVal nDiv As Integer, ByVal DivideMax As Single, ByVal DivideEff As Single, _
    ByVal TraceDirection As Trace, ByVal SectionOrientaton As Frame.SectionOrientationEnum, ByVal SectionBias As Single, ByVal trace As Trace) As Frame

        Dim pl As Frame = New Frame(id, n1, n2, cn1, cn2, format, model, Me, nDiv, DivideMax, DivideEff, TraceDirection, SectionOrientaton, SectionBias, trace)
        Elements.Add(pl)
        Dim pn As System.Windows.Forms.TreeNode = TreeNodeFrames.Nodes.Add(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg008") & Trim(Val(id)))
        pn.ImageIndex = pl.IconIndex
        pn.SelectedImageIndex = pl.IconIndex
        pn.Tag = New TreeNodeTag("Surface", "Surface_Msg008", Trim(Val(id)), pl, "")
        pl.TreeNode = pn
        Return pl
    End Function
    Public Function AddNLink() As NLink
        Dim l As NLink = New NLink(model, Me)
        Elements.Add(l)
        Dim pn As System.Windows.Forms.TreeNode = TreeNodeNLinks.Nodes.Add("temp")
        pn.ImageIndex = l.IconIndex
        pn.SelectedImageIndex = l.IconIndex
        pn.Tag = New TreeNodeTag(l, "temp")
        l.TreeNode = pn
        Return l
    End Function
    ''' <summary>
    ''' Placeholder restraint under TreeNodeRestraints; it is built from this wall only.
    ''' </summary>
    Public Function AddRestraint() As Restraint
        Dim pl As Restraint = New Restraint(Me)
        Elements.Add(pl)
        Dim pn As System.Windows.Forms.TreeNode = TreeNodeRestraints.Nodes.Add("temp")
        pn.ImageIndex = pl.IconIndex
        pn.SelectedImageIndex = pl.IconIndex
        pn.Tag = New TreeNodeTag(pl, "temp")
        pl.TreeNode = pn
        Return pl
    End Function
    ''' <summary>
    ''' Creates a point restraint when n2 is Nothing, otherwise a line restraint along linef. When
    ''' linef is given, each restraint node receives a point load interpolated from the foundation's
    ''' load profile.
    ''' </summary>
    Public Function AddRestraint(ByVal id As Integer, ByVal n1 As Node, ByVal n2 As Node, ByVal format_ As FoundationTemplate, ByVal linef As LineFoundation, Optional section As Section = Nothing) As Restraint
        Dim r As Restraint
        ' GenerateNextRestraintId receives the requested id, so the numberer decides whether it is
        ' kept or replaced.
        If n2 Is Nothing Then
            r = New Restraint(model.Numberer.GenerateNextRestraintId(id), Me, n1, section)
        Else
            r = New Restraint(model.Numberer.GenerateNextRestraintId(id), Me, n1, n2, linef)
        End If
        ' Format and foundation are set after construction for both kinds, so a point restraint
        ' also carries linef when one is passed.
        r.Format = format_
        r.Foundation = linef
        Elements.Add(r)
        Dim pn As System.Windows.Forms.TreeNode = TreeNodeRestraints.Nodes.Add(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg011") & Trim(Val(r.Id)))
        pn.ImageIndex = r.IconIndex
        pn.SelectedImageIndex = r.IconIndex
        pn.Tag = New TreeNodeTag("Surface", "Surface_Msg011", Trim(Val(r.Id)), r, "")
        r.TreeNode = pn
        If linef IsNot Nothing Then
            Dim a As Vector2F
            Dim b As Vector2F
            ' The foundation's end points p0 and p1 are given in the foundation wall's local
            ' plane; they are mapped to global and only their plan x and y are kept as a and b.
            a = New Vector2F(linef.Wall.GetReferenceSystem().ConvertToGlobal(New Vector3F(linef.p0.x, linef.p0.y, 0)).x, linef.Wall.GetReferenceSystem().ConvertToGlobal(New Vector3F(linef.p0.x, linef.p0.y, 0)).y, 0, False)
            b = New Vector2F(linef.Wall.GetReferenceSystem().ConvertToGlobal(New Vector3F(linef.p1.x, linef.p1.y, 0)).x, linef.Wall.GetReferenceSystem().ConvertToGlobal(New Vector3F(linef.p1.x, linef.p1.y, 0)).y, 0, False)
            Dim p As Single
            ' The loop bound is the restraint's point-load count while the body indexes nodes; a
            ' node slot that is Nothing is skipped.
            For i As Integer = 0 To r.PointLoad.Count - 1
                If r.Node(i) IsNot Nothing Then
                    ' p is the node's position along a→b as a fraction of the segment length.
                    ' Example with a=(0,0), b=(0,400): a node at y=100 gives p=100/400=0.25; a
                    ' node at y=-100 also gives 0.25, but its distance to b (500) exceeds the
                    ' length (400), so p becomes -0.25.
                    If b.x = a.x Then
                        p = (Math.Abs(a.y - r.Node(i).y)) / (Math.Abs(b.y - a.y))
                        If (Math.Abs(b.y - r.Node(i).y) > Math.Abs(b.y - a.y)) Then p *= -1
                    ElseIf b.y = a.y Then
                        p = (Math.Abs(a.x - r.Node(i).x)) / (Math.Abs(b.x - a.x))
                        If (Math.Abs(b.x - r.Node(i).x) > Math.Abs(b.x - a.x)) Then p *= -1
                    Else
                        ' Slope and intercept of line a-b; m2 = -1/m1 is the perpendicular slope,
                        ' so this branch needs both coordinate differences to be non-zero, which
                        ' the two cases above guarantee.
                        Dim m1 As Single = (b.y - a.y) / (b.x - a.x)
                        Dim q1 As Single = a.y - m1 * a.x
                        Dim m2 As Single = -1 / m1
                        Dim q2 As Single = r.Node(i).y - m2 * r.Node(i).x
                        ' Foot of the perpendicular: x = (q1 - q2)/(m2 - m1) solves m1·x+q1 =
                        ' m2·x+q2, and y follows from the first line.
                        Dim f As New Vector2F((q1 - q2) / (m2 - m1), (q1 - q2) / (m2 - m1) * m1 + q1, 0, False)
                        p = UtilBase.DistanceBetween(f, a) / UtilBase.DistanceBetween(a, b)
                        If (UtilBase.DistanceBetween(f, b) > UtilBase.DistanceBetween(a, b)) Then p *= -1
                    End If
                    ' With no profile loads on the foundation, the restraint's point loads are
                    ' left as they are.
                    If linef.nPointLoad > 0 Then
                        Dim jFound13 As Integer = 0
                        Dim jFound2 As Integer = 0
                        Dim k As Integer = 0
                        Dim xK1 As Single
                        Dim yK1 As Single

                        Dim yK As Single
                        Dim S0 As Single
                        Dim S1 As Single
                        Dim lentot As Single

                        ' Profile positions are either fractions already (IsRelative) or lengths,
                        ' which are divided by the foundation length so they can be compared with
                        ' p.
                        lentot = 1
                        If (linef.IsRelative = False) Then
                            lentot = linef.GetLen
                        End If

                        ' Starts with the bracket [0, 1], or [0, 0] when the profile has a single
                        ' load, in which case the constant branch below applies.
                        jFound2 = Math.Min(1, linef.nPointLoad - 1)
                        k = jFound2
                        xK1 = linef.PointLoad(jFound13).Position / lentot
                        yK1 = linef.PointLoad(jFound2).Position / lentot
                        ' Moves the bracket right while its upper position is not beyond |p|.
                        ' Example with positions 0, 200, 400 on length 400 (0, 0.5, 1): p=0.25
                        ' keeps [0, 0.5]; p=0.75 advances once to [0.5, 1] and stops because the
                        ' last index has been reached.
                        Do While ((jFound2 < linef.nPointLoad - 1 And (linef.PointLoad(jFound2).Position / lentot <= Math.Abs(p)))) 'scorre 
                            jFound13 = k
                            jFound2 = k + 1
                            xK1 = linef.PointLoad(jFound13).Position / lentot
                            yK1 = linef.PointLoad(jFound2).Position / lentot
                            k += 1
                        Loop
                        S0 = 0
                        S1 = 0
                        ' Linear interpolation of ZValue inside the bracket. With the example
                        ' above, ZValues 10 and 20 and p=0.25 give 10 + 10·(0.25-0)/(0.5-0) = 15.
                        If jFound2 = jFound13 Then
                            yK = linef.PointLoad(jFound13).ZValue
                        Else
                            yK = linef.PointLoad(jFound13).ZValue + (linef.PointLoad(jFound2).ZValue - linef.PointLoad(jFound13).ZValue) * (p - xK1) / (yK1 - xK1)
                        End If

                        ' The new point load carries only the interpolated value in its third
                        ' argument; the first two are zero, and model, displacement, load
                        ' condition, format and coefficient are copied from the profile's first
                        ' load.
                        r.PointLoad(i) = New PointLoad(S0, S1, yK)
                        r.PointLoad(i).model = linef.PointLoad(0).model
                        r.PointLoad(i).Displacement = linef.PointLoad(0).Displacement
                        r.PointLoad(i).LoadCondition = linef.PointLoad(0).LoadCondition
                        r.PointLoad(i).Format = linef.PointLoad(0).Format
                        r.PointLoad(i).FormatCoefficient = linef.PointLoad(0).FormatCoefficient


                    End If

                End If
            Next
        End If
        Return r
    End Function
    ''' <summary>
    ''' Placeholder line foundation; its tag carries the wall's id, not the foundation's, because
    ''' the foundation has none yet.
    ''' </summary>
    Public Function AddLineFoundation() As LineFoundation
        Dim line2 As LineFoundation = New LineFoundation(model)
        Elements.Add(line2)
        Dim pn As System.Windows.Forms.TreeNode = TreeNodeFoundations.Nodes.Add("temp")
        pn.ImageIndex = line2.IconIndex
        pn.SelectedImageIndex = line2.IconIndex
        pn.Tag = New TreeNodeTag("Surface", "Surface_Msg012", Trim(Val(Me.Id)), line2, "")
        line2.TreeNode = pn
        Return line2

    End Function
    ''' <summary>
    ''' Returns the trace's foundation, creating and registering one only when the trace has none;
    ''' an existing foundation just gets the new format. bkLinef, when given, restores its
    ''' point-load profile and flags onto the result.
    ''' </summary>
    Public Function AddLineFoundation(ByVal trace_ As Trace, ByVal format_ As FoundationTemplate, Optional ByRef PointLoad0_ As PointLoad = Nothing, Optional ByRef PointLoad1_ As PointLoad = Nothing, Optional ByRef bkLinef As LineFoundation = Nothing) As LineFoundation

        Dim lineLast As LineFoundation
        If (trace_.Foundation IsNot Nothing) Then
            trace_.Foundation.Format = format_
            lineLast = trace_.Foundation
        Else
            ' GenerateNextFoundationId(True) is called only on the creation path, so re-formatting
            ' an existing foundation consumes no id.
            Dim id As Integer = model.Numberer.GenerateNextFoundationId(True)
            lineLast = New LineFoundation(trace_, format_, id)

            trace_.Foundation = lineLast
            Elements.Add(lineLast)
            Dim pn As System.Windows.Forms.TreeNode = TreeNodeFoundations.Nodes.Add(model.Model_Msg(60) & " " & Trim(Val(lineLast.Id)))
            pn.ImageIndex = lineLast.IconIndex
            pn.SelectedImageIndex = lineLast.IconIndex
            pn.Tag = New TreeNodeTag("Surface", "Surface_Msg013", Trim(Val(id)), lineLast, "")
            lineLast.TreeNode = pn
        End If


        ' Copies the profile settings from bkLinef onto the foundation now attached to the trace,
        ' whether it was reused or new.
        If (bkLinef IsNot Nothing) Then
            trace_.Foundation.nPointLoad = bkLinef.nPointLoad
            trace_.Foundation.PointLoad = bkLinef.PointLoad
            trace_.Foundation.IsProfile = bkLinef.IsProfile
            trace_.Foundation.IsRelative = bkLinef.IsRelative
        End If

        ' The trace's wall is flagged for update before the foundation links itself to its nodes
        ' through AddElementToNode.
        trace_.wall.IsToUpdate = True
        lineLast.AddElementToNode(False, True)


        Return lineLast
    End Function
    ''' <summary>
    ''' CreateTreeNodes runs only after l.TreeNode points to the new node, so the interface's own
    ''' sub-branches are built under it.
    ''' </summary>
    Public Function AddInterface() As _Interface
        Dim tn As System.Windows.Forms.TreeNode
        Dim l As _Interface = New _Interface(Me, model, tn)
        Elements.Add(l)
        Dim pn As System.Windows.Forms.TreeNode = TreeNodeInterfaces.Nodes.Add("temp")
        pn.ImageIndex = l.IconIndex
        pn.SelectedImageIndex = l.IconIndex
        pn.Tag = New TreeNodeTag(l, "temp")
        l.TreeNode = pn
        l.CreateTreeNodes()
        Return l
    End Function
    ''' <summary>
    ''' Builds an interface between two nodes with the type, id and element index of the element on
    ''' each side, then labels it with dictionary key Surface_Msg014.
    ''' </summary>
    Public Function AddInterface(ByVal id As Integer, ByVal n1 As Node, ByVal n2 As Node, ByVal e1type As Integer, ByVal e1id As Integer, ByVal e1elem As Integer, ByVal e2type As Integer, ByVal e2id As Integer, ByVal e2elem As Integer) As _Interface
        Dim tn As System.Windows.Forms.TreeNode
        Dim l As _Interface = New _Interface(id, n1, n2, e1type, e1id, e1elem, e2type, e2id, e2elem, Me, model, tn)
        Elements.Add(l)
        Dim pn As System.Windows.Forms.TreeNode = TreeNodeInterfaces.Nodes.Add(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg014") & Trim(Val(id)))
        pn.ImageIndex = l.IconIndex
        pn.SelectedImageIndex = l.IconIndex
        pn.Tag = New TreeNodeTag("Surface", "Surface_Msg014", Trim(Val(id)), l, "")
        l.TreeNode = pn
        l.CreateTreeNodes()
        Return l
    End Function
    ''' <summary>
    ''' Unless Silent, the user must confirm with Yes; the wall is then removed from the model and
    ''' everything is regenerated.
    ''' </summary>
    Public Overrides Sub Remove(Optional ByVal Silent As Boolean = False)
        If Not Silent Then
            Dim ris As MsgBoxResult = ThemeManagementUI.ShowMessage.CustomBoxMsgs("Wall_erasewall", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "3DMacro", New Object() {Id, Me.GetNameQ})
            If ris = MsgBoxResult.No Then Exit Sub
        End If
        model.RemoveWall(Me)
        model.RigeneraTutto(False)
    End Sub
    ''' <summary>
    ''' Detaches a panel from the tree, from all groups and from this wall, optionally deletes its
    ''' four nodes, and releases its id from the model's list of face-element ids.
    ''' </summary>
    Public Sub RemovePanel(ByVal p As Panel, ByVal RemoveNodesToo As Boolean)
        ' Raises run-time error 200 when the panel belongs to another wall.
        If p.Wall IsNot Me Then
            Error 200
        End If
        ' The tree node is removed only if a node with the same text is still found in its
        ' TreeView; CheckTreeNodeExist compares labels, not identity.
        If p.TreeNode IsNot Nothing Then
            If CheckTreeNodeExist(p.TreeNode) Then
                p.TreeNode.Remove()
            End If
        End If
        ' Failures while leaving groups are logged and do not stop the removal.
        Try
            model.Elements.RemoveFromAllGroups(p)
        Catch ex As Exception
            Logger.Log(ex, "", CType(2, DebugLevel), False)
        End Try
        Dim i As Integer
        Dim n(3) As Node
        ' Node references are copied before the panel leaves the manager and are deleted only
        ' afterwards, each through RemoveNode with True.
        If RemoveNodesToo Then
            For i = 0 To 3
                n(i) = p.Node(i)
            Next
        End If

        Elements.Remove(p)

        If RemoveNodesToo Then
            For i = 0 To 3
                model.Elements.RemoveNode(n(i), True)
            Next
        End If

        ' Frees the id in model.currFaceElementsId so the face-element list no longer holds it.
        RemoveIdfromList(model.currFaceElementsId, p.Id)

    End Sub
    ''' <summary>
    ''' Like RemovePanel, but the tree node is removed unconditionally and group removal is not
    ''' wrapped in Try.
    ''' </summary>
    Public Sub RemoveQuad(ByVal p As Quad, ByVal RemoveNodesToo As Boolean)
        If p.Wall IsNot Me Then
            Error 200
        End If
        p.TreeNode.Remove()
        model.Elements.RemoveFromAllGroups(p)
        Dim i As Integer
        Dim n(3) As Node
        If RemoveNodesToo Then
            For i = 0 To 3
                n(i) = p.Node(i)
            Next
        End If
        Elements.Remove(p)
        If RemoveNodesToo Then
            For i = 0 To 3
                model.Elements.RemoveNode(n(i), True)
            Next
        End If
        RemoveIdfromList(model.currFaceElementsId, p.Id)
    End Sub
    ''' <summary>
    ''' Vertexes have three nodes, so only indices 0 to 2 are cached and removed.
    ''' </summary>
    Public Sub RemoveVertex(ByVal p As Vertex, ByVal RemoveNodesToo As Boolean)
        If p.Wall IsNot Me Then
            Error 200
        End If
        p.TreeNode.Remove()
        model.Elements.RemoveFromAllGroups(p)
        Dim i As Integer
        Dim n(2) As Node
        If RemoveNodesToo Then
            For i = 0 To 2
                n(i) = p.Node(i)
            Next
        End If
        Elements.Remove(p)
        If RemoveNodesToo Then
            For i = 0 To 2
                model.Elements.RemoveNode(n(i), True)
            Next
        End If
        RemoveIdfromList(model.currFaceElementsId, p.Id)
    End Sub

    ''' <summary>
    ''' Bodies have a variable node count, so the node array is sized from nNodes before removal.
    ''' </summary>
    Public Sub RemoveBody(ByVal p As Body, ByVal RemoveNodesToo As Boolean)
        If p.Wall IsNot Me Then
            Error 200
        End If
        If p.TreeNode IsNot Nothing Then
            If CheckTreeNodeExist(p.TreeNode) Then
                p.TreeNode.Remove()
            End If
        End If
        model.Elements.RemoveFromAllGroups(p)

        Dim i, n As Integer
        n = p.nNodes
        Dim a(n - 1) As Node
        If RemoveNodesToo Then
            For i = 0 To p.nNodes - 1
                a(i) = p.Node(i)
            Next
        End If
        Elements.Remove(p)
        If RemoveNodesToo Then
            For i = 0 To n - 1
                model.Elements.RemoveNode(a(i), True)
            Next
        End If
        RemoveIdfromList(model.currFaceElementsId, p.Id)
    End Sub
    ''' <summary>
    ''' Same sequence as RemoveBody, applied to a compound body's own node list.
    ''' </summary>
    Public Sub RemoveCompoundBody(ByVal p As CompoundBody, ByVal RemoveNodesToo As Boolean)
        If p.Wall IsNot Me Then
            Error 200
        End If
        If p.TreeNode IsNot Nothing Then
            If CheckTreeNodeExist(p.TreeNode) Then
                p.TreeNode.Remove()
            End If
        End If
        model.Elements.RemoveFromAllGroups(p)

        Dim i, n As Integer
        n = p.nNodes
        Dim a(n - 1) As Node
        If RemoveNodesToo Then
            For i = 0 To p.nNodes - 1
                a(i) = p.Node(i)
            Next
        End If
        Elements.Remove(p)
        If RemoveNodesToo Then
            For i = 0 To n - 1
                model.Elements.RemoveNode(a(i), True)
            Next
        End If
        RemoveIdfromList(model.currFaceElementsId, p.Id)
    End Sub

    ''' <summary>
    ''' Searches the whole TreeView for a node whose Text equals the given node's Text; root nodes
    ''' are not compared themselves, only their descendants at any depth. A node not attached to a
    ''' TreeView gives False.
    ''' </summary>
    Public Function CheckTreeNodeExist(ByVal TreeNode As System.Windows.Forms.TreeNode) As Boolean
        If TreeNode.TreeView IsNot Nothing Then
            For Each t1 As Windows.Forms.TreeNode In TreeNode.TreeView.Nodes
                If NodeExists(t1, TreeNode.Text) Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' Depth-first recursive search of the children of node for a matching Text; it stops at the
    ''' first match.
    ''' </summary>
    Private Function NodeExists(ByVal node As System.Windows.Forms.TreeNode, ByVal key As String) As Boolean

        For Each n As System.Windows.Forms.TreeNode In node.Nodes
            If n.Text = key Then
                Return True
            End If
            If n.Nodes.Count > 0 Then
                If NodeExists(n, key) Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Removes a frame from this wall and also cleans its mesh entries out of the geometry frames,
    ''' its downloads on floor edges and, optionally, its nodes. DoNotReindex is passed on to the
    ''' manager, and DoNotRemoveGFrame skips the geometry-frame clean-up.
    ''' </summary>
    Public Sub RemoveFrame(ByVal f As Frame, ByVal RemoveNodesToo As Boolean, Optional DoNotReindex As Boolean = False, Optional ByVal DoNotRemoveGFrame As Boolean = False)
        If f.Wall IsNot Me Then
            Error 200
        End If
        If f.TreeNode IsNot Nothing Then
            If CheckTreeNodeExist(f.TreeNode) Then
                f.TreeNode.Remove()
            End If
        End If
        model.Elements.RemoveFromAllGroups(f)

        Dim i, n As Integer
        n = f.nNodes
        Dim a(n - 1) As Node
        If RemoveNodesToo Then
            For i = 0 To f.nNodes - 1
                a(i) = f.Node(i)
            Next
        End If

        ' For 3D-modeler frames, the point foundations at restrained ends are removed and the 3D
        ' computational node list is cleared while the node references are still valid.
        If f.Modeler3D Then
            For i = 0 To 1
                If f.NodeRestrained(i) Then
                    Call model.Elements.RemovePointFoundation(f.Node(i))
                End If
            Next i
            If f.ComputationalNode3D IsNot Nothing Then
                Call f.ComputationalNode3D.Clear()
            End If
        End If

        Elements.Remove(f, DoNotReindex)


        ' First searches every trace of the frame's wall; the frame's own trace is searched only
        ' when nothing was found there, because a hit jumps straight to uscita.
        If DoNotRemoveGFrame = False Then
            Dim TheTrace As Trace

            Dim b As Boolean
            b = False

            For Each TheTrace In f.Wall.Traces
                ' Geometry frames and their mesh lists are walked backwards, since entries are
                ' removed during the walk.
                For j As Integer = TheTrace.GFrames.Count - 1 To 0 Step -1
                    For j2 As Integer = TheTrace.GFrames(j).Mesh.Count - 1 To 0 Step -1
                        If TheTrace.GFrames(j).Mesh(j2).Frame Is f Then

                            TheTrace.GFrames(j).Mesh.RemoveAt(j2)
                            b = True
                        End If
                    Next

                    ' Once a mesh entry is removed, a geometry frame left with an empty mesh is
                    ' unlinked from its nodes and deleted, and the search ends.
                    If b Then
                        If (TheTrace.GFrames(j).Mesh.Count = 0) Then
                            TheTrace.GFrames(j).RemoveGFrameToNode()
                            TheTrace.GFrames.RemoveAt(j)

                        End If
                        GoTo uscita
                    End If
                Next
            Next
            If f.Trace IsNot Nothing Then
                TheTrace = f.Trace
                For j As Integer = TheTrace.GFrames.Count - 1 To 0 Step -1
                    For j2 As Integer = TheTrace.GFrames(j).Mesh.Count - 1 To 0 Step -1
                        If TheTrace.GFrames(j).Mesh(j2).Frame Is f Then

                            TheTrace.GFrames(j).Mesh.RemoveAt(j2)
                            b = True
                        End If
                    Next

                    If b Then
                        If (TheTrace.GFrames(j).Mesh.Count = 0) Then

                            Logger.Log("Surface>RemoveFrame>Warn2: remove GFrame (" & j.ToString & ", " & f.GeometryFrame.ToString & ") in wall(" & TheTrace.wall.Id.ToString & ") trace (" & TheTrace.Index.ToString & ")", CType(1, DebugLevel), True)

                            TheTrace.GFrames(j).RemoveGFrameToNode()
                            TheTrace.GFrames.RemoveAt(j)


                        End If
                        ' Stops at the first geometry frame of the frame's own trace that
                        ' contained the frame.
                        Exit For
                    End If
                Next
            End If

        End If

uscita:

        ' Floor compound bodies live in wall 0. Each edge drops its first download record that
        ' points to a frame (type 6) with this id, and the GoTo also leaves the For Each before
        ' the collection can be enumerated again after the removal.
        For Each b1 As CompoundBody In model.Elements.Walls(0).Elements.CBodies
            For Each sb As SimpleBody In b1.Elements
                For Each e As SimpleBodyEdge In sb.Edge
                    For Each de As DownloadElement In e.DownloadElements
                        If de.Element.Type = 6 Then
                            If de.Element.ElementIdString = f.Id Then
                                e.DownloadElements.Remove(de)
                                GoTo nextedge
                            End If
                        End If
                    Next
nextedge:
                Next
            Next
        Next

        ' Nodes are removed only after every structure that could reference them has been cleaned.
        If RemoveNodesToo Then
            For i = 0 To n - 1
                model.Elements.RemoveNode(a(i), True)
            Next
        End If

        ' Frame ids are released from model.currFramesId, a separate list from the face-element
        ' ids.
        RemoveIdfromList(model.currFramesId, f.Id)

    End Sub
    ''' <summary>
    ''' Restraint nodes go through RemoveComputationalNode with False rather than RemoveNode, and no
    ''' id list is updated.
    ''' </summary>
    Public Sub RemoveRestraint(ByVal r As Restraint, ByVal RemoveNodesToo As Boolean)
        If r.Wall IsNot Me Then
            Error 200
        End If
        r.TreeNode.Remove()
        model.Elements.RemoveFromAllGroups(r)

        Dim i, n As Integer
        n = r.nNodes
        Dim a(n - 1) As Node
        If RemoveNodesToo Then
            For i = 0 To r.nNodes - 1
                a(i) = r.Node(i)
            Next
        End If
        Elements.Remove(r)
        If RemoveNodesToo Then
            For i = 0 To n - 1
                model.Elements.RemoveComputationalNode(a(i), False)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Removes a line foundation and optionally its nodes; like RemoveRestraint it releases no id.
    ''' </summary>
    Public Sub RemoveLineFoundation(ByVal r As LineFoundation, ByVal RemoveNodesToo As Boolean)
        If r.Wall IsNot Me Then
            Error 200
        End If
        r.TreeNode.Remove()
        model.Elements.RemoveFromAllGroups(r)

        Dim i, n As Integer
        n = r.nNodes
        Dim a(n - 1) As Node
        If RemoveNodesToo Then
            For i = 0 To r.nNodes - 1
                a(i) = r.Node(i)
            Next
        End If
        Elements.Remove(r)
        If RemoveNodesToo Then
            For i = 0 To n - 1
                model.Elements.RemoveNode(a(i), True)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Removes an NLink and optionally its nodes, following the same order as the other Remove*
    ''' methods.
    ''' </summary>
    Public Sub RemoveNLink(ByVal r As NLink, ByVal RemoveNodesToo As Boolean)
        If r.Wall IsNot Me Then
            Error 200
        End If
        r.TreeNode.Remove()
        model.Elements.RemoveFromAllGroups(r)

        Dim i, n As Integer
        n = r.nNodes
        Dim a(n - 1) As Node
        If RemoveNodesToo Then
            For i = 0 To r.nNodes - 1
                a(i) = r.Node(i)
            Next
        End If
        Elements.Remove(r)
        If RemoveNodesToo Then
            For i = 0 To n - 1
                model.Elements.RemoveNode(a(i), True)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Interfaces own no nodes here, so only the tree, the group and the registry entries are
    ''' removed.
    ''' </summary>
    Public Sub RemoveInterface(ByVal n As _Interface)
        If n.Wall IsNot Me Then
            Error 200
        End If
        n.TreeNode.Remove()
        model.Elements.RemoveFromAllGroups(n)
        Elements.Remove(n)


    End Sub

    ''' <summary>
    ''' Deletes panels, bodies, frames and restraints that no trace of this wall contains, including
    ''' their nodes, and returns how many were removed. Lists are walked backwards because each
    ''' removal shrinks them, and each GoTo acts as a continue for an element that is kept.
    ''' </summary>
    Public Function RemoveOutOfTraceElements() As Integer
        Dim nRemoved As Integer = 0

        Dim i As Integer
        For i = Elements.Panels.Count - 1 To 0 Step -1
            Dim p As Panel = Elements.Panels(i)
            For Each t As Trace In Traces
                ' Panels and bodies are kept when a trace ContainsOne of them; frames and
                ' restraints use Contains.
                If t.ContainsOne(p) Then GoTo qui
            Next
            RemovePanel(p, True)
            nRemoved += 1
qui:
        Next
        For i = Elements.Bodies.Count - 1 To 0 Step -1
            Dim p As Body = Elements.Bodies(i)
            For Each t As Trace In Traces
                If t.ContainsOne(p) Then GoTo qui1
            Next
            RemoveBody(p, True)
            nRemoved += 1
qui1:
        Next
        For i = Elements.Frames.Count - 1 To 0 Step -1
            Dim p As Frame = Elements.Frames(i)
            For Each t As Trace In Traces
                If t.Contains(p) Then GoTo qui2
            Next
            RemoveFrame(p, True)
            nRemoved += 1
qui2:
        Next
        For i = Elements.Restraints.Count - 1 To 0 Step -1
            Dim p As Restraint = Elements.Restraints(i)
            For Each t As Trace In Traces
                If t.Contains(p) Then GoTo qui3
            Next
            RemoveRestraint(p, True)
            nRemoved += 1
qui3:
        Next
        Return nRemoved
    End Function

    ''' <summary>
    ''' Deletes frames whose end points do not both lie on the same geometry frame of some trace,
    ''' within a tolerance of 5; returns the number removed.
    ''' </summary>
    Public Function RemoveOutOfGFrameFrames() As Integer
        Dim tol As Single = 5
        Dim i As Integer
        Dim nRemoved As Integer = 0
        Dim n1 As Node
        Dim p1 As Vector3F

        For i = Elements.Frames.Count - 1 To 0 Step -1
            Dim f As Frame = Elements.Frames(i)

            n1 = f.Node(0)
            ' End points are tested in wall-board coordinates: local x along the wall and global z
            ' as height.
            p1 = GetReferenceSystem().ConvertFromGlobal(n1.GetAsVector3F())
            Dim pp1 As TDBPoint = New TDBPoint(p1.x, n1.z)

            Dim n2 As Node
            Dim p2 As Vector3F
            n2 = f.Node(1)
            p2 = GetReferenceSystem().ConvertFromGlobal(n2.GetAsVector3F())
            Dim pp2 As TDBPoint = New TDBPoint(p2.x, n2.z)
            For Each t As Trace In Traces
                For Each gf As TDBGeometryFrame In t.GFrames
                    ' A frame survives when both ends are aligned with the segment p0-p1 of one
                    ' geometry frame.
                    If (UtilBase.IsAlignedWith(pp1.Point, gf.p0.Point, gf.p1.Point, tol) = 1 And UtilBase.IsAlignedWith(pp2.Point, gf.p0.Point, gf.p1.Point, tol) = 1) Then GoTo qui
                Next
            Next
            RemoveFrame(f, True)
            nRemoved += 1
qui:
        Next

        Return nRemoved
    End Function

    ''' <summary>
    ''' Drops regions of each trace that the trace neither contains nor intersects and returns the
    ''' count; walking backwards keeps indices valid during RemoveAt.
    ''' </summary>
    Public Function RemoveOutOfTraceRegions() As Integer
        Dim nRemoved As Integer = 0
        For Each t As Trace In Traces
            If t.Regions.Count > 0 Then


                For i As Integer = t.Regions.Count - 1 To 0 Step -1
                    Dim r As TDBGeometryRegion = t.Regions(i)
                    ' A region is kept when ContainsOrIntersect is true, whichever FillRegular
                    ' value it has.
                    If (r.FillRegular) Then

                        If (t.ContainsOrIntersect(r)) Then
                            GoTo qui
                        End If
                    Else

                        If (t.ContainsOrIntersect(r)) Then
                            GoTo qui
                        End If
                    End If

                    t.Regions.RemoveAt(i)
                    nRemoved += 1
qui:
                Next

            End If

        Next

        Return nRemoved
    End Function
    ''' <summary>
    ''' Empties the restraint list in reverse order. With RemoveReferenceOnly the restraints stay in
    ''' their groups, but their tree nodes are still removed; no nodes or ids are touched.
    ''' </summary>
    Public Sub RemoveAllRestraints(Optional ByVal RemoveReferenceOnly As Boolean = False)
        For i As Integer = Elements.Restraints.Count - 1 To 0 Step -1
            Dim restr As Restraint = Elements.Restraints(i)
            If Not RemoveReferenceOnly Then
                model.Elements.RemoveFromAllGroups(restr)
            End If
            restr.TreeNode.Remove()
            Elements.Restraints.Remove(i)
        Next
    End Sub
    ''' <summary>
    ''' With RemoveReferenceOnly neither the tree node nor the group membership is touched; only the
    ''' registry entry goes.
    ''' </summary>
    Public Sub RemoveAllInterfaces(Optional ByVal RemoveReferenceOnly As Boolean = False)
        For i As Integer = Elements.Interfaces.Count - 1 To 0 Step -1
            If Not RemoveReferenceOnly Then
                Dim face As _Interface = Elements.Interfaces(i)
                face.TreeNode.Remove()

                model.Elements.RemoveFromAllGroups(face)
            End If
            Elements.Interfaces.Remove(i)
        Next
    End Sub
    ''' <summary>
    ''' Position conversions go through ConvertFromGlobal/ConvertToGlobal; each overload copies the
    ''' result into a new vector.
    ''' </summary>
    Public Sub ConvertToLocal(ByVal GloX As Single, ByVal GloY As Single, ByVal GloZ As Single, ByRef LocX As Single, ByRef LocY As Single, ByRef LocZ As Single)
        Dim p As Vector3F = New Vector3F
        p.Assign(GetReferenceSystem().ConvertFromGlobal(New Vector3F(GloX, GloY, GloZ)))
        LocX = p.x
        LocY = p.y
        LocZ = p.z
    End Sub

    Public Function ConvertToLocal(ByVal GloX As Single, ByVal GloY As Single, ByVal GloZ As Single) As Vector3F
        Dim p As Vector3F = New Vector3F
        p.Assign(GetReferenceSystem().ConvertFromGlobal(New Vector3F(GloX, GloY, GloZ)))
        Return p
    End Function
    Public Function ConvertToLocal(ByVal Glo As Vector3F) As Vector3F
        Dim p As Vector3F = New Vector3F
        p.Assign(GetReferenceSystem().ConvertFromGlobal(Glo))
        Return p
    End Function
    Public Sub ConvertToGlobal(ByVal LocX As Single, ByVal LocY As Single, ByVal LocZ As Single, ByRef GloX As Single, ByRef GloY As Single, ByRef GloZ As Single)
        Dim p As Vector3F = New Vector3F
        p.Assign(GetReferenceSystem().ConvertToGlobal(New Vector3F(LocX, LocY, LocZ)))
        GloX = p.x
        GloY = p.y
        GloZ = p.z
    End Sub
    Public Function ConvertToGlobal(ByVal LocX As Single, ByVal LocY As Single, ByVal LocZ As Single) As Vector3F
        Dim p As Vector3F = New Vector3F
        p.Assign(GetReferenceSystem().ConvertToGlobal(New Vector3F(LocX, LocY, LocZ)))
        Return p
    End Function
    Public Function ConvertToGlobal(ByVal Loc As Vector3F) As Vector3F
        Dim p As Vector3F = New Vector3F
        p.Assign(GetReferenceSystem().ConvertToGlobal(Loc))
        Return p
    End Function

    ''' <summary>
    ''' The Disp variants convert directions instead of positions; Normal and the camera methods
    ''' below rely on them to map the local axes to global.
    ''' </summary>
    Public Sub ConvertDispToLocal(ByVal GloX As Single, ByVal GloY As Single, ByVal GloZ As Single, ByRef LocX As Single, ByRef LocY As Single, ByRef LocZ As Single)
        Dim p As Vector3F = New Vector3F
        p.Assign(GetReferenceSystem().ConvertDispFromGlobal(New Vector3F(GloX, GloY, GloZ)))
        LocX = p.x
        LocY = p.y
        LocZ = p.z
    End Sub

    Public Function ConvertDispToLocal(ByVal Glo As Vector3F) As Vector3F
        Return New Vector3F(GetReferenceSystem().ConvertDispFromGlobal(Glo))
    End Function

    Public Sub ConvertDispToGlobal(ByVal LocX As Single, ByVal LocY As Single, ByVal LocZ As Single, ByRef GloX As Single, ByRef GloY As Single, ByRef GloZ As Single)
        Dim p As Vector3F = New Vector3F
        p.Assign(GetReferenceSystem().ConvertDispToGlobal(New Vector3F(LocX, LocY, LocZ)))
        GloX = p.x
        GloY = p.y
        GloZ = p.z
    End Sub
    Public Function ConvertDispToGlobal(ByVal Loc As Vector3F) As Vector3F
        Dim p As Vector3F = New Vector3F
        p.Assign(GetReferenceSystem().ConvertDispToGlobal(Loc))
        Return p
    End Function


    Public Function InspectGrid(ByRef x As Single, ByRef y As Single) As Boolean
        Return False

    End Function
    Public Enum PropertyBoxItem
        View = 1
        ExtXMin = 2
        ExtXMax = 3
        ExtYMin = 4
        ExtYMax = 5
        DefMatShearing = 6
        DefMatBending = 7
        DefMatSliding = 8
        DefThickness = 9
        GridShow = 10
        GridX0 = 11
        GridY0 = 12
        GridDX = 13
        GridDY = 14
        DefSection = 15
    End Enum
    ''' <summary>
    ''' Selects which of the four bitmap file names GetBitmapFile returns.
    ''' </summary>
    Public Enum WallBitmapTypeEnum
        Standard = 0
        Formats = 1
        Thickness = 2
        CAM = 3
        ' Names the report (012) reads; nothing in this part sets them.
        WallDeformed = 4
    End Enum
    ''' <summary>
    ''' Fills the group box only for walls with ModelIndex &gt; 0: id, reference-system origin and
    ''' axes, the force centre when computed, and the third-party data of each trace. A trace entry
    ''' without tpModel is shown as "?".
    ''' </summary>
    Public Overrides Sub ShowProps(ByVal lst As Res3dm.GBox)
        lst.Clear()
        lst.Tag = Me
        If ModelIndex > 0 Then
            lst.AddGroup(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg016"), ElementName(False))
            lst.AddItem("ID", Trim(Str(Id)), False)
            lst.AddGroup(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg017"), "")
            lst.AddItem(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg018"), GetReferenceSystem().Origin.GetString(False, False), False)
            lst.AddItem(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg019"), GetReferenceSystem().DirX.GetString(BaseLyr.BaseMain.ExecutionMode <> 2, False), False)
            lst.AddItem(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg020"), GetReferenceSystem().DirY.GetString(BaseLyr.BaseMain.ExecutionMode <> 2, False), False)
            lst.AddItem(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg021"), GetReferenceSystem().DirZ.GetString(BaseLyr.BaseMain.ExecutionMode <> 2, False), False)
            ' ForceCentre stays Nothing until a force-centre computation runs, so a placeholder
            ' group is shown instead.
            If ForceCentre IsNot Nothing Then
                lst.AddGroup(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg022"), Me.ForceCentre.GetAsString)
                lst.AddItem(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg023"), Me.ForceCentre.GetAsString, False)
            Else
                lst.AddGroup(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg024"), lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg025"))
                lst.AddItem(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg026"), lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg027"), False)
            End If

            lst.AddGroup(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg028"), "")
            Dim t As Trace
            For Each t In Traces
                If (t.ThirdPartyData IsNot Nothing) Then


                    For Each tpd As ThirdPartyData In t.ThirdPartyData
                        If tpd.tpModel Is Nothing Then
                            lst.AddItem(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg029"), "?", False)

                        Else
                            lst.AddItem(tpd.tpModel.GetDescription(), "...", False)
                        End If

                    Next
                End If
            Next
        End If
        lst.EditingCompleted()
    End Sub
    ''' <summary>
    ''' Builds the editable property list. Base-class items come first, then wall details for
    ''' ModelIndex &gt; 0, extra counts, traces and floor levels when ExecutionMode is 2, and
    ''' finally one show or hide command.
    ''' </summary>
    Public Overrides Sub ShowProps(ByVal lst As EditableListView)
        lst.SetElement(Me)
        lst.BeginUpdate()
        MyBase.ShowProps(lst)
        Dim ng As Integer

        For i As Integer = 0 To Traces.Count - 1
            Dim t1 As Trace = Traces(i)
            For j As Integer = 0 To t1.GFrames.Count - 1
                Dim g1 As TDBGeometryFrame = t1.GFrames(j)
            Next
        Next

        If ModelIndex > 0 Then
            lst.AddGroup(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg030"), 0, Nothing)
            lst.AddShowItem("ID", Trim(Str(Id)), 4)
            lst.AddGroup(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg031"), 0, Nothing)
            lst.AddShowItem(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg032"), GetReferenceSystem().Origin.GetString(False, False), 2)
            lst.AddShowItem(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg033"), GetReferenceSystem().DirX.GetString(BaseLyr.BaseMain.ExecutionMode <> 2, False), 2)
            lst.AddShowItem(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg034"), GetReferenceSystem().DirY.GetString(BaseLyr.BaseMain.ExecutionMode <> 2, False), 2)
            lst.AddShowItem(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg035"), GetReferenceSystem().DirZ.GetString(BaseLyr.BaseMain.ExecutionMode <> 2, False), 2)
            ' Element counts are given with fixed icon indices; the frame icon is asked from
            ' model.InfoProvider for element type 6.
            If BaseLyr.BaseMain.ExecutionMode = 2 Then
                lst.AddGroup(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg036"), 0, Nothing)
                lst.AddShowItem(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg037"), Str(Elements.Panels.Count()), 0)
                lst.AddShowItem(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg038"), Str(Elements.Bodies.Count), 17)
                lst.AddShowItem(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg039"), Str(Elements.Frames.Count), model.InfoProvider.ElementTypeIcon(6))
                lst.AddShowItem(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg040"), Str(Elements.Interfaces.Count), 10)
                lst.AddShowItem(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg041"), Str(Elements.Restraints.Count), 6)
                lst.AddShowItem(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg042"), Str(Elements.Springs.Count), 10)

                lst.AddShowItem(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg043"), Str(Traces.Count), 0)
                For i As Integer = 0 To Traces.Count - 1
                    lst.AddShowItem(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg044"), Traces(i).cs1.Point.GetAsString, 0)
                    lst.AddShowItem(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg045"), Traces(i).cs2.Point.GetAsString, 0)
                    lst.AddShowItem(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg046") & Trim(Str(i + 1)), Str(Traces(i).Regions.Count), 0)
                    lst.AddShowItem(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg047") & Trim(Str(i + 1)), Str(Traces(i).GFrames.Count), 0)
                Next
                ' FloorLevels must have been filled by UpdateFloorLevels beforehand; otherwise
                ' only the empty-floor group is shown.
                If FloorLevels.Count > 0 Then
                    lst.AddGroup(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg048"), 0, Nothing)
                    For Each fl As FloorLevel In FloorLevels
                        lst.AddShowItem(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg049"), CStr(fl.Level), 2)
                        ' GetFloor reports its outcome through ng: -1, 0 and any other value each
                        ' lead to a different label, and a found floor body becomes a clickable
                        ' element link.
                        Dim fd As Body = fl.GetFloor(ng)
                        If ng = -1 Then
                            lst.AddShowItem(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg050"), lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg051"), 2)
                        ElseIf ng = 0 Then
                            If fd Is Nothing Then
                                lst.AddShowItem(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg052"), lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg053"), model.InfoProvider.ElementTypeIcon(4))
                            Else
                                lst.AddElementLinkItem(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg054"), fd, 0, -1, Nothing)
                            End If

                        Else
                            If fd Is Nothing Then
                                lst.AddShowItem(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg055"), lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg056"), model.InfoProvider.ElementTypeIcon(4))

                            Else
                                lst.AddElementLinkItem(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg057"), fd, 0, -1, Nothing)
                            End If
                        End If
                    Next
                Else
                    lst.AddGroup(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg058"), 0, Nothing)

                End If

            End If

        End If

        ' Offers command 401 while the wall is shown and 400 while it is hidden; RunCommand
        ' toggles Show on these codes.
        If Show Then
            lst.AddCommandItem(401, lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg059") & Trim(Str(Id)))
        Else
            lst.AddCommandItem(400, lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg060") & Trim(Str(Id)))
        End If
        lst.EndUpdate()
    End Sub

    Public Overrides Sub UpdatePolygons(Optional ByVal Undeformed As Boolean = False)

        Dim xx(3), yy(3), zz(3) As Single

    End Sub
    ''' <summary>
    ''' Refreshes the drawing of traces and every element kind. Progress messages appear only for
    ''' wall 0 when a wait form is supplied and showfrmwait is set.
    ''' </summary>
    Public Sub UpdateElementsPolygons(ByRef _frmwait As frmWait, ByVal showfrmwait As Boolean)
        If Me.Traces IsNot Nothing Then
            For Each t As Trace In Traces
                t.UpdatePolygons()
            Next
        End If
        For Each p As Panel In Elements.Panels
            p.UpdatePolygons(False)
        Next
        For Each q As Quad In Elements.Quads
            q.UpdatePolygons(False)
        Next
        For Each v As Vertex In Elements.Vertexes
            v.UpdatePolygons(False)
        Next
        For Each v As Body In Elements.Bodies
            v.UpdatePolygons(False)
        Next
        If showfrmwait AndAlso _frmwait IsNot Nothing AndAlso Me.Id = 0 Then
            _frmwait.SetString("Aggiornamento grafico dei solai...", 1, 3)
        End If
        For Each c As CompoundBody In Elements.CBodies
            c.UpdatePolygons(False)
        Next
        If showfrmwait AndAlso _frmwait IsNot Nothing AndAlso Me.Id = 0 Then
            _frmwait.SetString("Aggiornamento grafico delle aste...", 2, 3)
        End If
        ' Frames are redrawn only when their geometry frame or one of its afference walls is
        ' shown, or when they are foundation beams of a shown wall.
        For Each f As Frame In Elements.Frames
            If f.GeometryFrame IsNot Nothing AndAlso (f.GeometryFrame.SomeAfferenceWallToShow OrElse f.GeometryFrame.Show) Then
                f.UpdatePolygons(False)
            ElseIf f.FoundationBeam AndAlso f.Wall.Show Then
                f.UpdatePolygons(False)
            End If
        Next
        If showfrmwait AndAlso _frmwait IsNot Nothing AndAlso Me.Id = 0 Then
            _frmwait.SetString("Aggiornamento grafico delle aste...", 3, 3)
        End If
        ' Interfaces are skipped during a quick regeneration.
        If Not model.ViewOptions.QuickRegen Then
            For Each ff As _Interface In Elements.Interfaces
                ff.UpdatePolygons(False)
            Next
        End If

        For Each l As NLink In Elements.NLinks
            l.UpdatePolygons(False)
        Next
        For Each r As Restraint In Elements.Restraints
            r.UpdatePolygons(False)
        Next
        For Each l As LineFoundation In Elements.LineFoundations
            l.UpdatePolygons(False)
        Next

    End Sub

    ''' <summary>
    ''' Sets the Drawed flag on the wall's own drawing, on its traces and on the drawings of every
    ''' element. Compound bodies are handled through their simple bodies.
    ''' </summary>
    Public Sub SetDrawed(ByVal dr As Boolean)
        AttachedDrawings.Drawed = dr
        If Traces IsNot Nothing Then
            For Each et As Trace In Traces
                et.AttachedDrawings.Drawed = dr
            Next
        End If
        For Each p As Panel In Elements.Panels
            p.AttachedDrawings.Drawed = dr
        Next
        For Each q As Quad In Elements.Quads
            q.AttachedDrawings.Drawed = dr
        Next
        For Each v As Vertex In Elements.Vertexes
            v.AttachedDrawings.Drawed = dr
        Next
        For Each b As Body In Elements.Bodies
            b.AttachedDrawings.Drawed = dr
        Next
        For Each b As CompoundBody In Elements.CBodies
            For Each bb As SimpleBody In b.Elements
                bb.AttachedDrawings.Drawed = dr
            Next
        Next
        For Each f As Frame In Elements.Frames
            f.AttachedDrawings.Drawed = dr
        Next
        For Each f As _Interface In Elements.Interfaces
            f.AttachedDrawings.Drawed = dr
        Next
        For Each f As Restraint In Elements.Restraints
            f.AttachedDrawings.Drawed = dr
        Next
        For Each f As LineFoundation In Elements.LineFoundations
            f.AttachedDrawings.Drawed = dr
        Next
        For Each f As NLink In Elements.NLinks
            f.AttachedDrawings.Drawed = dr
        Next

    End Sub
    ''' <summary>
    ''' Initialises drawing data for the wall, its traces and its elements; frames use the same
    ''' visibility filter as UpdateElementsPolygons, and the wait form reports progress only for
    ''' wall 0.
    ''' </summary>
    Public Sub InitPolygons(Optional ByRef _frmwait As frmWait = Nothing, Optional ByVal showfrmwait As Boolean = False)
        AttachedDrawings.InitFaces(2, Polygon.WhatsInSourceElementType.ElementDrawing, 3, Drawing.Color.Gray, Drawing.Color.Black, False)
        AttachedDrawings.InitText()
        If Traces IsNot Nothing Then
            For Each tr As Trace In Traces
                tr.InitPolygons()
            Next
        End If

        For Each p As Panel In Elements.Panels
            p.InitPolygons()
        Next
        For Each p As Body In Elements.Bodies
            p.InitPolygons()
        Next
        For Each p As Quad In Elements.Quads
            p.InitPolygons()
        Next
        For Each p As Vertex In Elements.Vertexes
            p.InitPolygons()
        Next
        If showfrmwait AndAlso _frmwait IsNot Nothing AndAlso Me.Id = 0 Then
            _frmwait.SetString("Inizializzazione grafica dei solai...", 1, 3)
        End If
        For Each c As CompoundBody In Elements.CBodies
            c.InitPolygons()
        Next
        If showfrmwait AndAlso _frmwait IsNot Nothing AndAlso Me.Id = 0 Then
            _frmwait.SetString("Inizializzazione grafica delle aste...", 2, 3)
        End If
        For Each f As Frame In Elements.Frames
            If f.GeometryFrame IsNot Nothing AndAlso (f.GeometryFrame.SomeAfferenceWallToShow OrElse f.GeometryFrame.Show) Then
                f.InitPolygons()
            ElseIf f.FoundationBeam AndAlso f.Wall.Show Then
                f.InitPolygons()
            End If
        Next
        If showfrmwait AndAlso _frmwait IsNot Nothing AndAlso Me.Id = 0 Then
            _frmwait.SetString("Inizializzazione grafica delle aste...", 3, 3)
        End If


        For Each l As LineFoundation In Elements.LineFoundations
            l.InitPolygons()
        Next

        For Each r As Restraint In Elements.Restraints
            r.InitPolygons()
        Next

        For Each l As NLink In Elements.NLinks
            l.InitPolygons()
        Next
    End Sub

    ''' <summary>
    ''' Element-type code reported for a wall.
    ''' </summary>
    Public Overrides ReadOnly Property Type() As Integer
        Get
            Return 204
        End Get
    End Property

    Public Overloads Function Contains(ByVal n As Node)
        Return Contains(n.GetAsVector3F)
    End Function

    ''' <summary>
    ''' Tests whether a point lies in the plane through the origin and the DirX and DirY tips, with
    ''' tolerance 2. The overload for Node tests the node's position.
    ''' </summary>
    Public Overloads Function Contains(n As Vector3F)
        Dim retVal

        Dim cs As ReferenceSystem = GetReferenceSystem()
        Dim orig As Vector3F = cs.Origin
        Dim pt As Vector3F = orig.SummedWith(cs.DirX)
        Dim pt2 As Vector3F = orig.SummedWith(cs.DirY)
        Dim pl As Vector4F = UtilBase.GetPlane(orig, pt, pt2)


        If UtilBase.IsPointInPlane(pl, n, 2) Then
            retVal = True
        Else
            retVal = False
        End If

        Return retVal
    End Function

    ''' <summary>
    ''' True when the node is referenced by an element of this wall, or by a frame or geometry frame
    ''' whose afference walls include this wall. Entries that are not WallElement are cast to
    ''' TDBGeometryFrame, so n.Elements is expected to hold only these two kinds.
    ''' </summary>
    Public Function ContainsNode(ByVal n As Node) As Boolean
        If n.Elements Is Nothing OrElse n.Elements.Count = 0 Then Return False
        For Each o As Object In n.Elements
            If TypeOf o Is WallElement Then
                If CType(o, WallElement).Wall Is Me Then Return True
                If TypeOf o Is Frame Then
                    Dim f As Frame = CType(o, Frame)
                    If f.GeometryFrame IsNot Nothing AndAlso f.GeometryFrame.AfferenceWalls IsNot Nothing AndAlso (f.GeometryFrame.AfferenceWalls.Contains(Me)) Then
                        Return True
                    End If
                End If
            Else
                Dim f As TDBGeometryFrame = CType(o, TDBGeometryFrame)
                If f.AfferenceWalls IsNot Nothing AndAlso (f.AfferenceWalls.Contains(Me)) Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Controlla se un nodo ï¿œ presente in atleno uno degli elementi della parete, va bene anche per il solaio e per il 3D
    ''' </summary>
    ''' <param name="n">Nodo da controllare</param>
    ''' <param name="Except">Elemento ll'interno della parete che va escluso dal controllo, di default ï¿œ l'interfaccia</param>
    ''' <param name="ExceptType">Indica se si ï¿œ una pannello un'asta o un altro elemento escluso l'interfaccia, il default ï¿œ l'interfaccia</param>
    ''' <returns>True se il nodo ï¿œ usato dagli elementi della parete</returns>
    ''' <remarks>Quando si toglie il doppio nodo su di un'estremita' di un pannello, vi deve rimanere solo un nodo </remarks>
    Public Function IsNodeUsed(ByVal n As Node, Optional ByVal Except As WallElement = Nothing, Optional ByVal ExceptType As Integer = 0, Optional ByVal IgnoreFloorMesh As Boolean = False, Optional ByVal ExcludeType As Integer = 0) As Boolean
        ' Except is matched by identity through its type. ExcludeType skips a whole category,
        ' while ExceptType, for its own category, tolerates one occurrence and returns True only
        ' on a second one. Codes: 1 panels, 7 bodies, 152 compound bodies, 6 frames and
        ' geometry-frame ends, 4 restraints and line foundations, 8 NLinks.
        Dim z As Integer
        Dim p As Panel
        Dim pex As Panel = Nothing
        Dim bex As Body = Nothing
        Dim fex As Frame = Nothing
        Dim rex As Restraint = Nothing
        Dim cex As CompoundBody = Nothing
        Dim iex As NLink = Nothing
        Dim ip As Vector3F = n.GetAsVector3F
        If Except IsNot Nothing Then
            If Except.Type = Model.elemPanel Then
                pex = Except.GetAsPanel
            End If
            If Except.Type = Model.elemBody Then
                bex = Except.GetAsBody
            End If
            If Except.Type = Model.elemCompoundBody Then
                cex = Except.GetAsCompoundBody
            End If
            If Except.Type = Model.elemFrame Then
                fex = Except.GetAsFrame
            End If
            If Except.Type = Model.elemRestraint Then
                rex = Except.GetAsRestraint
            End If
            If Except.Type = Model.elemNLink Then
                iex = Except.GetAsNLink
            End If
        End If
        ' control counts the first tolerated hit and is reset before each category, so tolerated
        ' hits in different categories do not add up.
        Dim control As Boolean = False
        If ExcludeType <> 1 Then
            For Each p In Elements.Panels
                If p Is pex = False Then
                    For z = 0 To p.nNodes - 1
                        If p.Node(z) Is n Then
                            ' Example with ExceptType=1: a node shared by two panels returns True
                            ' at the second panel, while a node used by one panel only passes on
                            ' to the next categories.
                            If ExceptType <> 1 OrElse control = True Then
                                Return True
                            Else
                                control = True
                            End If
                        End If
                    Next
                End If
            Next
        End If
        control = False
        If ExcludeType <> 7 Then
            For Each b As Body In Elements.Bodies
                If b Is bex = False Then
                    For z = 0 To b.nNodes - 1
                        If b.Node(z) Is n Then
                            If ExceptType <> 7 OrElse control = True Then
                                Return True
                            Else
                                control = True
                            End If
                        End If
                    Next
                End If
            Next
        End If
        control = False
        If ExcludeType <> 152 Then

            For Each c As CompoundBody In Elements.CBodies
                If c Is cex = False Then
                    For Each sb As SimpleBody In c.Elements
                        For z = 0 To sb.nNodes - 1
                            If sb.Node(z) Is n Then
                                If ExceptType <> 152 OrElse control = True Then
                                    Return True
                                Else
                                    control = True
                                End If
                            End If
                        Next
                        ' Unless IgnoreFloorMesh is set, the mesh and user nodes along each
                        ' simple-body edge also count as uses.
                        If Not IgnoreFloorMesh Then
                            For z = 0 To sb.nNodes - 1
                                For Each pn As Node In sb.Edge(z).MeshNodes
                                    If pn Is n Then
                                        If ExceptType <> 152 OrElse control = True Then
                                            Return True
                                        Else
                                            control = True
                                        End If
                                    End If
                                Next
                                For Each pn As Node In sb.Edge(z).UserNodes
                                    If pn Is n Then
                                        If ExceptType <> 152 OrElse control = True Then
                                            Return True
                                        Else
                                            control = True
                                        End If
                                    End If
                                Next
                            Next
                        End If
                    Next
                End If
            Next
        End If
        control = False
        If ExcludeType <> 6 Then
            For Each f As Frame In Elements.Frames
                If f Is fex = False Then
                    For z = 0 To f.nNodes - 1
                        If f.Node(z) Is n Then
                            If ExceptType <> 6 OrElse control = True Then
                                Return True
                            Else
                                control = True
                            End If
                        End If
                    Next
                End If
            Next
        End If
        control = False
        If ExcludeType <> 6 Then
            ' Geometry frames are compared by position, not identity: an end V0 or V1 within
            ' distance 1 of the node counts as a use, with no ExceptType tolerance.
            For Each t As Trace In Traces
                For Each gf As TDBGeometryFrame In t.GFrames
                    If gf.V0 IsNot Nothing AndAlso gf.V0.Subtracted(ip).Abs < 1 Then
                        Return True
                    End If
                    If gf.V1 IsNot Nothing AndAlso gf.V1.Subtracted(ip).Abs < 1 Then
                        Return True
                    End If
                Next
            Next
        End If
        control = False
        If ExcludeType <> 4 Then
            For Each r As Restraint In Elements.Restraints
                If r Is rex = False Then
                    For z = 0 To r.nNodes - 1
                        If r.Node(z) Is n Then
                            If ExceptType <> 4 OrElse control = True Then
                                Return True
                            Else
                                control = True
                            End If
                        End If
                    Next
                End If
            Next
            ' Any line foundation using the node returns True at once; ExceptType does not apply
            ' to them.
            For Each l As LineFoundation In Elements.LineFoundations
                For z = 0 To l.nNodes - 1

                    If l.Node(z) Is n Then
                        Return True
                    End If
                Next
            Next

        End If
        control = False
        If ExcludeType <> 8 Then
            For Each f As NLink In Elements.NLinks
                If f Is iex = False Then
                    For z = 0 To f.nNodes - 1
                        If f.Node(z) Is n Then
                            If ExceptType <> 8 OrElse control = True Then
                                Return True
                            Else
                                control = True
                            End If
                        End If
                    Next
                End If
            Next
        End If

        Return False
    End Function
    ''' <summary>
    ''' Simpler check with no exclusions: only panels, bodies, frames and line foundations are
    ''' searched, by their node lists.
    ''' </summary>
    Public Function IsNodeUsed(ByVal n As Node) As Boolean
        For Each f As Panel In Elements.Panels
            If f.Node.Contains(n) Then
                Return True
            End If
        Next
        For Each f As Body In Elements.Bodies
            If f.Node.Contains(n) Then
                Return True
            End If
        Next
        For Each f As Frame In Elements.Frames
            If f.Node.Contains(n) Then
                Return True
            End If
        Next
        For Each f As LineFoundation In Elements.LineFoundations
            If f.Node.Contains(n) Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Same scheme as IsNodeUsed applied to computational nodes, with ExceptTypeAll playing the
    ''' role of ExcludeType. NLinks and geometry frames are not searched, and elements whose
    ''' computational node list is Nothing are skipped, except bodies.
    ''' </summary>
    Public Function IsComputationalNodeUsed(ByVal n As Node, Optional ByVal Except As WallElement = Nothing, Optional ByVal ExceptType As Integer = 0, Optional ByVal IgnoreFloorMesh As Boolean = False, Optional ByVal ExceptTypeAll As Integer = 0) As Boolean

        Dim z As Integer
        Dim p As Panel
        Dim pex As Panel = Nothing
        Dim bex As Body = Nothing
        Dim fex As Frame = Nothing
        Dim rex As Restraint = Nothing
        Dim cex As CompoundBody = Nothing
        If Except IsNot Nothing Then
            If Except.Type = Model.elemPanel Then
                pex = Except.GetAsPanel
            End If
            If Except.Type = Model.elemBody Then
                bex = Except.GetAsBody
            End If
            If Except.Type = Model.elemCompoundBody Then
                cex = Except.GetAsCompoundBody
            End If
            If Except.Type = Model.elemFrame Then
                fex = Except.GetAsFrame
            End If
            If Except.Type = Model.elemRestraint Then
                rex = Except.GetAsRestraint
            End If
        End If

        Dim control1 As Boolean = False
        If ExceptTypeAll <> 1 Then
            For Each p In Elements.Panels
                If p Is pex = False AndAlso p.ComputationalNode IsNot Nothing Then
                    For z = 0 To p.ComputationalNode.Count - 1
                        If p.ComputationalNode(z) Is n Then
                            If ExceptType <> 1 OrElse control1 = True Then
                                Return True
                            Else
                                control1 = True
                            End If
                        End If
                    Next
                End If
            Next
        End If
        control1 = False
        If ExceptTypeAll <> 7 Then

            For Each b As Body In Elements.Bodies
                If b Is bex = False Then
                    For z = 0 To b.ComputationalNode.Count - 1
                        If b.ComputationalNode(z) Is n Then
                            If ExceptType <> 7 OrElse control1 = True Then
                                Return True
                            Else
                                control1 = True
                            End If
                        End If
                    Next
                End If
            Next
        End If
        control1 = False
        If ExceptTypeAll <> 152 Then

            For Each c As CompoundBody In Elements.CBodies
                If c Is cex = False Then
                    For Each sb As SimpleBody In c.Elements
                        If sb.ComputationalNode IsNot Nothing Then
                            For z = 0 To sb.ComputationalNode.Count - 1
                                If sb.ComputationalNode(z) Is n Then
                                    If ExceptType <> 152 OrElse control1 = True Then
                                        Return True
                                    Else
                                        control1 = True
                                    End If
                                End If
                            Next
                            If Not IgnoreFloorMesh Then
                                For z = 0 To sb.ComputationalNode.Count - 1
                                    For Each pn As Node In sb.Edge(z).ComputationalMeshNodes
                                        If pn Is n Then
                                            If ExceptType <> 152 OrElse control1 = True Then
                                                Return True
                                            Else
                                                control1 = True
                                            End If
                                        End If
                                    Next
                                    For Each pn As Node In sb.Edge(z).ComputationalUserNodes
                                        If pn Is n Then
                                            If ExceptType <> 152 OrElse control1 = True Then
                                                Return True
                                            Else
                                                control1 = True
                                            End If
                                        End If
                                    Next
                                Next
                            End If
                        End If

                    Next
                End If
            Next
        End If
        control1 = False
        If ExceptTypeAll <> 6 Then

            For Each f As Frame In Elements.Frames
                If f.ComputationalNode IsNot Nothing AndAlso f Is fex = False Then
                    For z = 0 To f.ComputationalNode.Count - 1
                        If f.ComputationalNode(z) Is n Then
                            If ExceptType <> 6 OrElse control1 = True Then
                                Return True
                            Else
                                control1 = True
                            End If
                        End If
                    Next
                End If
            Next

        End If

        control1 = False
        If ExceptTypeAll <> 4 Then
            For Each r As Restraint In Elements.Restraints
                If r Is rex = False AndAlso r.ComputationalNode IsNot Nothing Then
                    For z = 0 To r.ComputationalNode.Count - 1
                        If r.ComputationalNode(z) Is n Then
                            If ExceptType <> 4 OrElse control1 = True Then
                                Return True
                            Else
                                control1 = True
                            End If
                        End If
                    Next
                End If
            Next
        End If

        ' Line foundations are gated by the restraint code 4 as well and return True on the first
        ' hit.
        control1 = False
        If ExceptTypeAll <> 4 Then
            For Each l As LineFoundation In Elements.LineFoundations
                If l.ComputationalNode IsNot Nothing Then
                    For z = 0 To l.ComputationalNode.Count - 1
                        If l.ComputationalNode(z) Is n Then
                            Return True
                        End If
                    Next
                End If
            Next
        End If

        Return False
    End Function
   
    ''' <summary>
    ''' Appends to the list view every panel, body and frame that has the node.
    ''' </summary>
    Public Sub AddElementsWithNode(ByVal lw As System.Windows.Forms.ListView, ByVal n As Node)
        For Each p As Panel In Elements.Panels
            If p.HasNode(n) Then
                p.AddToListView(lw)
            End If
        Next
        For Each p As Body In Elements.Bodies
            If p.HasNode(n) Then
                p.AddToListView(lw)
            End If
        Next
        For Each p As Frame In Elements.Frames
            If p.HasNode(n) Then
                p.AddToListView(lw)
            End If
        Next
    End Sub
    Public Overloads Function ViewZ(ByVal x As Single, ByVal y As Single) As Single
        Return 0
    End Function
    ''' <summary>
    ''' All offsets are reset first. They are then recomputed only when interface thickness is
    ''' shown, with interfaces evened out after the other elements have their offsets.
    ''' </summary>
    Public Sub ComputeNodeOffset()
        For Each p As Panel In Elements.Panels
            p.ResetNodeOffset()
        Next
        For Each q As Quad In Elements.Quads
            q.ResetNodeOffset()
        Next
        For Each v As Vertex In Elements.Vertexes
            v.ResetNodeOffset()
        Next
        For Each p As Body In Elements.Bodies
            p.ResetNodeOffset()
        Next
        For Each p As Frame In Elements.Frames
            p.ResetNodeOffset()
        Next
        For Each r As Restraint In Elements.Restraints
            r.ResetNodeOffset()
        Next
        For Each _if As _Interface In Elements.Interfaces
            _if.ResetNodeOffset()
        Next
        If model.ViewOptions.ShowInterfaceThickness Then
            For Each p As Panel In Elements.Panels
                p.ComputeNodeOffset()
            Next
            For Each q As Quad In Elements.Quads
                q.ComputeNodeOffset()
            Next
            For Each v As Vertex In Elements.Vertexes
                v.ComputeNodeOffset()
            Next
            For Each p As Body In Elements.Bodies
                p.ComputeNodeOffset()
            Next
            For Each p As Frame In Elements.Frames
                p.ComputeNodeOffset()
            Next
            For Each r As Restraint In Elements.Restraints
                r.ComputeNodeOffset()
            Next
            For Each _if As _Interface In Elements.Interfaces
                _if.UniformNodeOffset()
            Next
        End If
    End Sub
    ''' <summary>
    ''' Passes the global degree-of-freedom count to each element together with its response slot,
    ''' found by the wall's ModelIndex and the element's WallIndex. Interface responses get their
    ''' arrays allocated from the in-plane and out-of-plane parameter counts first.
    ''' </summary>
    Public Sub GlobalGdlAfference(ByVal ngdl As Integer)
        Dim wr As WallResponse
        wr = model.GdlResponse.WallResponses(Me.ModelIndex)
        For Each p As Panel In Elements.Panels
            p.GlobalGdlAfference(ngdl, wr.PanelResponses(p.WallIndex))
        Next
        For Each p As Body In Elements.Bodies
            p.GlobalGdlAfference(ngdl, wr.BodyResponses(p.WallIndex))
        Next
        For Each p As CompoundBody In Elements.CBodies
            p.GlobalGdlAfference(ngdl, wr.CBodyResponses(p.WallIndex))
        Next
        For Each _if As _Interface In Elements.Interfaces
            Dim ir As InterfaceResponse = wr.InterfaceResponses(_if.WallIndex)
            ir.AllocUGdl(_if.NParamInPlane, _if.NParamOutPlane)
            _if.GlobalGdlAfference(ngdl, ir)
        Next
        For Each p As Frame In Elements.Frames
            p.GlobalGdlAfference(ngdl, wr.FrameResponses(p.WallIndex))
        Next
    End Sub
    ''' <summary>
    ''' Returns False as soon as an interface or frame afference contains the global gdl, True when
    ''' none does.
    ''' </summary>
    Public Function CheckLability(ByVal gdl As Integer) As Boolean
        For Each _if As _Interface In Elements.Interfaces
            If _if.Afference IsNot Nothing AndAlso _if.Afference.ContainsGlobalGdl(gdl) Then
                Return False
            End If
        Next
        For Each f As Frame In Elements.Frames
            If f.Afference IsNot Nothing AndAlso f.Afference.ContainsGlobalGdl(gdl) Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Adds to eg only the restrained interfaces and frames of this wall.
    ''' </summary>
    Public Sub AddToBaseElementGroup(ByVal eg As ElementGroup)


        For Each _if As _Interface In Elements.Interfaces

            If _if.IsRestrained Then
                model.Elements.AddElementToGroup(eg, _if)
            End If
        Next
        For Each f As Frame In Elements.Frames

            If f.IsRestrained Then
                model.Elements.AddElementToGroup(eg, f)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Scans every wall of the model, not just this one. An interface joins when both nodes are
    ''' within 1e-3 of z; a frame joins when one end is at z and the other above it. Example: z=0
    ''' includes a frame from 0 to 300, but not one lying at 0 at both ends.
    ''' </summary>
    Public Sub AddToLevelElementGroup(ByVal eg As ElementGroup, ByVal z As Single)
        Dim tol As Single = 10 ^ -3
        For Each w As Surface In model.Elements.Walls
            For Each _if As _Interface In w.Elements.Interfaces

                If Math.Abs(_if.Node(0).z - z) < tol And Math.Abs(_if.Node(1).z - z) < tol Then
                    model.Elements.AddElementToGroup(eg, _if)
                End If
            Next
            For Each f As Frame In w.Elements.Frames

                If (Math.Abs(f.Node(0).z - z) < tol And f.Node(1).z > (z + tol)) OrElse (Math.Abs(f.Node(1).z - z) < tol And f.Node(0).z > (z + tol)) Then
                    model.Elements.AddElementToGroup(eg, f)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Replaces the main reference system with a new global-type one built from the origin and the
    ''' X and Y direction components.
    ''' </summary>
    Public Sub CreateReferenceSystem(ByVal xo As Single, ByVal yo As Single, ByVal zo As Single, ByVal dirxx As Single, ByVal dirxy As Single, ByVal dirxz As Single, ByVal diryx As Single, ByVal diryy As Single, ByVal diryz As Single)
        MainReferenceSystem = New ReferenceSystem("", model, Model.RSCollectionType.Global, 0, 0, Nothing)
        MainReferenceSystem.Sett(New Vector3F(xo, yo, zo), New Vector3F(dirxx, dirxy, dirxz), New Vector3F(diryx, diryy, diryz), Nothing)
    End Sub
    Public Sub SetMainReferenceSystem(ByVal rs As ReferenceSystem)
        MainReferenceSystem = rs
    End Sub
    ''' <summary>
    ''' Clears the listed element collections that exist; it does not touch tree nodes, groups or
    ''' node references.
    ''' </summary>
    Public Sub DestroyElements()
        If Elements.Panels IsNot Nothing Then Elements.Panels.Clear()
        If Elements.Bodies IsNot Nothing Then Elements.Bodies.Clear()
        If Elements.Frames IsNot Nothing Then Elements.Frames.Clear()
        If Elements.Interfaces IsNot Nothing Then Elements.Interfaces.Clear()
        If Elements.Restraints IsNot Nothing Then Elements.Restraints.Clear()
       
        If Elements.Joints IsNot Nothing Then Elements.Joints.Clear()
        If Elements.Springs IsNot Nothing Then Elements.Springs.Clear()
        
    End Sub

    ''' <summary>
    ''' Writes the wall as one bracketed record of tag/value pairs. Optional blocks are written only
    ''' when non-empty, each prefixed by its count, and the two flags close the record.
    ''' </summary>
    Public Overrides Sub Serialize(ByVal nfile As System.IO.FileStream)
        Dim i As Integer
        FileUtilities.BDataFileBracketAdd(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_ID, Id)

        FileUtilities.BinaryWrite(nfile, BFILE_NAME, Name)
        ' The reference-system tag is followed by a placeholder 0 and then the system's own
        ' record; inSerialize reads the integer and discards it.
        If MainReferenceSystem IsNot Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_REFERENCESYSTEM, 0)
            MainReferenceSystem.Serialize(nfile)
        End If
        If MeshLinks IsNot Nothing AndAlso MeshLinks.Count > 0 Then
            FileUtilities.BinaryWrite(nfile, BFILE_MESHLINKS, MeshLinks.Count)
            For i = 0 To MeshLinks.Count - 1
                MeshLinks(i).Serialize(nfile, True)
            Next
        End If
        If MeshDividerLines IsNot Nothing AndAlso MeshDividerLines.Count > 0 Then
            FileUtilities.BinaryWrite(nfile, BFILE_MESHDIVIDERLINES, MeshDividerLines.Count)
            For i = 0 To MeshDividerLines.Count - 1
                MeshDividerLines(i).Serialize(nfile, True)
            Next

        End If

        If PointLoads IsNot Nothing AndAlso PointLoads.Count > 0 Then
            FileUtilities.BinaryWrite(nfile, BFILE_POINTLOADS, PointLoads.Count)
            For i = 0 To PointLoads.Count - 1
                PointLoads(i).Serialize(nfile, True)
            Next

        End If

        If ReferenceLines IsNot Nothing AndAlso ReferenceLines.Count > 0 Then
            FileUtilities.BinaryWrite(nfile, BFILE_REFERENCELINES, ReferenceLines.Count)
            For Each rl As TDBReferenceLine In ReferenceLines
                rl.Serialize(nfile)
            Next
        End If


        FileUtilities.BinaryWrite(nfile, BFILE_AUTOMANAGESTRIPSUNION, StripsWallLinked)
        FileUtilities.BinaryWrite(nfile, BFILE_AUTOMAGROUPS, AutomaticGroups)

        FileUtilities.BDataFileBracketClose(nfile)
    End Sub
    ''' <summary>
    ''' Selects the element family that SerializeElements writes in one call.
    ''' </summary>
    Enum serLevel
        Faces = 0
        Frames = 1
        Interfaces = 2
    End Enum
    ''' <summary>
    ''' Each call writes block 14 headed by ModelIndex and then the family chosen by level. Faces
    ''' covers traces, panels, quads, vertexes, bodies, compound bodies, NLinks and line
    ''' foundations, and the Interfaces level writes the header only.
    ''' </summary>
    Public Sub SerializeElements(ByVal nfile As System.IO.FileStream, ByVal level As serLevel)
        FileUtilities.BDataFileStartBlock(nfile, 14, ModelIndex)
        Select Case level
            Case serLevel.Faces


                If Traces.Count > 0 Then
                    FileUtilities.BDataFileStartBlock(nfile, 39, Traces.Count)
                    For Each TheTrace As Trace In Traces
                        TheTrace.Serialize(nfile)
                    Next
                End If

                If Elements.Panels.Count > 0 Then
                    FileUtilities.BDataFileStartBlock(nfile, 5, Elements.Panels.Count)
                    For Each p As Panel In Elements.Panels
                        p.Serialize(nfile)
                    Next
                End If
                If Elements.Quads.Count > 0 Then
                    FileUtilities.BDataFileStartBlock(nfile, 112, Elements.Quads.Count)
                    For Each p As Quad In Elements.Quads
                        p.Serialize(nfile)
                    Next
                End If
                If Elements.Vertexes.Count > 0 Then
                    FileUtilities.BDataFileStartBlock(nfile, 119, Elements.Vertexes.Count)
                    For Each p As Vertex In Elements.Vertexes
                        p.Serialize(nfile)
                    Next
                End If
                If Elements.Bodies.Count > 0 Then
                    FileUtilities.BDataFileStartBlock(nfile, 6, Elements.Bodies.Count)
                    For Each p As Body In Elements.Bodies
                        p.Serialize(nfile)
                    Next
                End If
                If Elements.CBodies.Count > 0 Then
                    FileUtilities.BDataFileStartBlock(nfile, 27, Elements.CBodies.Count)
                    For Each p As CompoundBody In Elements.CBodies
                        p.Serialize(nfile)
                    Next
                End If
                If Elements.NLinks.Count > 0 Then
                    FileUtilities.BDataFileStartBlock(nfile, 31, Elements.NLinks.Count)
                    For Each p As NLink In Elements.NLinks
                        p.Serialize(nfile)
                    Next
                End If
                If Elements.LineFoundations.Count > 0 Then
                    FileUtilities.BDataFileStartBlock(nfile, 29, Elements.LineFoundations.Count)
                    For Each p As LineFoundation In Elements.LineFoundations
                        p.Serialize(nfile)
                    Next
                End If
            Case serLevel.Frames
                If Elements.Frames.Count > 0 Then
                    FileUtilities.BDataFileStartBlock(nfile, 7, Elements.Frames.Count)
                    For Each p As Frame In Elements.Frames
                        p.Serialize(nfile)
                    Next
                End If
            Case serLevel.Interfaces

        End Select


    End Sub
    ''' <summary>
    ''' Writes post-processing data in its own block family: block 14 with ModelIndex, then one
    ''' block per non-empty element kind holding each element's SerializePost output.
    ''' </summary>
    Public Sub SerializePostElements(ByVal nfile As System.IO.FileStream)

        FileUtilities.BDataFileStartBlock(nfile, 14, ModelIndex)
        If Elements.Panels.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, 50, Elements.Panels.Count)
            For Each p As Panel In Elements.Panels
                p.SerializePost(nfile)
            Next
        End If
        If Elements.Quads.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, 117, Elements.Quads.Count)
            For Each p As Quad In Elements.Quads
                p.SerializePost(nfile)
            Next
        End If
        If Elements.Vertexes.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, 118, Elements.Vertexes.Count)
            For Each p As Vertex In Elements.Vertexes
                p.SerializePost(nfile)
            Next
        End If
        If Elements.Bodies.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, 51, Elements.Bodies.Count)
            For Each p As Body In Elements.Bodies
                p.SerializePost(nfile)
            Next
        End If
        If Elements.CBodies.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, 52, Elements.CBodies.Count)
            For Each p As CompoundBody In Elements.CBodies
                p.SerializePost(nfile)
            Next
        End If
        If Elements.Restraints.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, 53, Elements.Restraints.Count)
            For Each p As Restraint In Elements.Restraints
                p.SerializePost(nfile)
            Next
        End If
        If Elements.Frames.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, 54, Elements.Frames.Count)
            For Each p As Frame In Elements.Frames
                p.SerializePost(nfile)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Reads tag codes until the closing bracket and dispatches each to its field. An unknown code
    ''' raises run-time error 200, so the codes must match those written by Serialize.
    ''' </summary>
    Public Sub inSerialize(ByVal nfile As System.IO.FileStream)
        FileUtilities.BFileCheckAdd(nfile)

        Dim code As Byte = BinRead.GetCode(nfile)
        Do While code <> FileUtilities.BDATAFILE_BRACKET_CLOSE
            Select Case code

                Case BFILE_ID
                    Id = BinRead.GetInteger(nfile)
                ' Tags that are only accepted for reading; their values are consumed and dropped.
                Case BFILE_PLANE
                    BinRead.GetInteger(nfile)
                Case BFILE_MAINRS
                    BinRead.GetInteger(nfile)
                Case BFILE_NAME

                    Name = BinRead.GetString(nfile, False)

                Case BFILE_REFERENCESYSTEM
                    BinRead.GetInteger(nfile)
                    MainReferenceSystem = New ReferenceSystem("", model, Model.RSCollectionType.Global, 0, 0, Nothing)
                    MainReferenceSystem.inSerialize(nfile)

                Case BFILE_MESHLINKS
                    Dim n2 As Integer = BinRead.GetInteger(nfile)
                    Dim c As Integer = 1
                    Do While c <= n2
                        Dim ml As New TDBMeshLink(model)
                        ' Mesh links, divider lines and point loads are added to their collection
                        ' before reading their data, while reference lines are read first and
                        ' added afterwards.
                        MeshLinks.Add(ml)
                        ml.inSerialize(nfile)
                        c = c + 1
                    Loop

                Case BFILE_MESHDIVIDERLINES
                    Dim n2 As Integer = BinRead.GetInteger(nfile)
                    Dim c As Integer = 1
                    Do While c <= n2
                        Dim ml As New TDBMeshDividerLine(model)
                        MeshDividerLines.Add(ml)
                        ml.inSerialize(nfile)
                        c = c + 1
                    Loop

                Case BFILE_POINTLOADS
                    Dim n2 As Integer = BinRead.GetInteger(nfile)
                    Dim c As Integer = 1
                    Do While c <= n2
                        Dim ml As New TDBPointLoad(model)
                        PointLoads.Add(ml)
                        ml.inSerialize(nfile)
                        c = c + 1
                    Loop

                Case BFILE_AUTOMANAGESTRIPSUNION
                    StripsWallLinked = BinRead.GetBoolean(nfile)

                Case BFILE_REFERENCELINES
                    Dim n2 As Integer = BinRead.GetInteger(nfile)
                    Dim c As Integer = 1
                    Do While c <= n2
                        Dim rl As New TDBReferenceLine(model)
                        rl.inSerialize(nfile)
                        ReferenceLines.Add(rl)
                        c = c + 1
                    Loop

                Case BFILE_AUTOMAGROUPS
                    AutomaticGroups = BinRead.GetBoolean(nfile)

                Case Else
                    Error 200
            End Select
            code = BinRead.GetCode(nfile)
        Loop
        ' Consumes one more code after the closing bracket, then renames the tree node for walls
        ' with Id > 0.
        code = BinRead.GetCode(nfile)
        If Id > 0 Then TreeNode.Text = ElementName(False)
    End Sub
    ''' <summary>
    ''' Returns the first panel, and then the first body, for which FindEdge finds the edge n1-n2;
    ''' Nothing when none has it.
    ''' </summary>
    Public Function IsAFaceEdge(ByVal n1 As Node, ByVal n2 As Node) As FaceElement
        Dim i As Integer
        For Each p As Panel In Elements.Panels
            i = p.FindEdge(n1, n2)
            If i >= 0 Then Return p
        Next
        For Each p As Body In Elements.Bodies
            i = p.FindEdge(n1, n2)
            If i >= 0 Then Return p
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Empty means no element in any listed collection. Unless exceptGFrame is set, a geometry
    ''' frame of wall 0's first trace that lists this wall as afferent also counts as content.
    ''' </summary>
    Public Overloads Function IsEmpty(Optional ByVal exceptGFrame As Boolean = False) As Boolean
        If Elements.Elements.Count > 0 Then Return False
        If Elements.Panels.Count > 0 Then Return False
        If Elements.Bodies.Count > 0 Then Return False
        If Elements.CBodies.Count > 0 Then Return False
        If Elements.Frames.Count > 0 Then Return False
        If Elements.Restraints.Count > 0 Then Return False
        If Elements.LineFoundations.Count > 0 Then Return False
        If Not exceptGFrame Then
            For Each gf As TDBGeometryFrame In model.Elements.Walls(0).Traces(0).GFrames
                If gf.AfferenceWalls.Contains(Me) Then Return False
            Next
        End If
        Return True


    End Function

    ''' <summary>
    ''' The camera looks at the local origin; the normal and the right and up axes are the local z,
    ''' x and y directions mapped to global.
    ''' </summary>
    Public Overrides Function CameraViewPoint() As BaseLyr.Vector3F
        Return ConvertToGlobal(New Vector3F(0, 0, 0))
    End Function
    Public Overrides Function Normal() As BaseLyr.Vector3F
        Return ConvertDispToGlobal(New Vector3F(0, 0, 1))
    End Function
    Public Overrides Function CameraRight() As BaseLyr.Vector3F
        Return ConvertDispToGlobal(New Vector3F(1, 0, 0))
    End Function
    Public Overrides Function CameraUp() As BaseLyr.Vector3F
        Return ConvertDispToGlobal(New Vector3F(0, 1, 0))
    End Function
    ''' <summary>
    ''' Rebuilds floor levels along the wall. Each level holds the range of base coordinates (see
    ''' BaseCoordinate) covered by level restraints and by floor or diaphragm bodies of wall 0 lying
    ''' in this wall's plane.
    ''' </summary>
    Public Sub UpdateFloorLevels()
        Dim eps As Single = 1
        Dim cmin, cmax, lev As Single
        UpdateBase()
        FloorLevels.Clear()
        ' Only restraints whose second node is missing or at the same Level as the first define a
        ' floor; cmin and cmax are the base coordinates of their ends, equal for a single node.
        For Each res As Restraint In Elements.Restraints

            lev = res.Node(0).Level
            If res.Node(1) Is Nothing OrElse res.Node(1).Level = lev Then


                cmin = CType(BaseCoordinate(res.Node(0)), Single)

                If res.Node(1) Is Nothing Then cmax = cmin Else cmax = CType(BaseCoordinate(res.Node(1)), Single)

                Dim fl As FloorLevel = FloorLevels.FindLevel(lev)
                If fl Is Nothing Then
                    fl = New FloorLevel(Me, lev, cmin, cmax)
                    FloorLevels.Add(fl)
                Else
                    fl.Add(cmin, cmax)
                End If
            End If
        Next
        ' Floor bodies are taken from wall 0 and kept only for the nodes that lie in this wall's
        ' plane (Contains).
        For Each ff As Body In model.Elements.Walls(0).Elements.Bodies
            If ff.SubType = Body.SubTypeConstant.Diaphragm Or ff.SubType = Body.SubTypeConstant.Floor Or ff.SubType = Body.SubTypeConstant.Diaphragm Then
                Dim contained As Boolean = False
                Dim c As Single
                For Each n As Node In ff.Node
                    If Contains(n) Then
                        If Not contained Then
                            lev = n.Level
                            contained = True
                            cmin = CType(BaseCoordinate(n), Single)
                            cmax = cmin
                        Else
                            c = CType(BaseCoordinate(n), Single)
                            If c < cmin Then cmin = c
                            If c > cmax Then cmax = c
                            ' If two contained nodes differ in Level by more than eps=1, the body
                            ' is skipped entirely and adds no floor level.
                            If UtilBase.AreEqual(n.Level, lev, eps) = False Then
                                GoTo lend
                            End If
                        End If
                    End If
                Next
                If contained Then
                    Dim fl As FloorLevel = FloorLevels.FindLevel(lev)
                    If fl Is Nothing Then
                        fl = New FloorLevel(Me, lev, ff, cmin, cmax)
                        FloorLevels.Add(fl)
                    Else
                        fl.Add(cmin, cmax, ff)
                    End If
                End If
            End If
lend:
        Next

    End Sub

    ''' <summary>
    ''' Projects the model's vertical direction onto the wall plane by dropping its local z.
    ''' BaseLocal is then derived from the local normal (0,0,1) and that projection through
    ''' UtilBase.RightHandTriad, and BaseGlobal is the same direction in global axes.
    ''' </summary>
    Public Function UpdateBase()
        Dim p As Vector3F
        Dim b As Vector3F
        p = New Vector3F(ConvertDispToLocal(model.GetVerticalDirection))

        p.z = 0
        b = New Vector3F(0, 0, 1)
        BaseLocal = New Vector3F(UtilBase.RightHandTriad(b, p))
        BaseGlobal = New Vector3F(ConvertDispToGlobal(BaseLocal))

    End Function


    ''' <summary>
    ''' Position of a node along BaseGlobal, computed as the scalar product of its global
    ''' coordinates with that direction; UpdateBase must have run first.
    ''' </summary>
    Public Function BaseCoordinate(ByVal n As Node)
        Return UtilBase.Scalar(n.x, n.y, n.z, BaseGlobal.x, BaseGlobal.y, BaseGlobal.z)
    End Function

    ''' <summary>
    ''' Interpolates the wall-normal displacement at a node between two floors found from
    ''' FloorLevels. hig is the highest floor at or below the node and low the lowest floor at or
    ''' above it, each within 0.1; if either is missing the result is 0.
    ''' </summary>
    Public Function DisplacementPerpendicular(ByVal n As Node) As Single
        Dim tol As Single = 10 ^ -1
        Dim maxdis As Single = 100
        Dim CurNodeLevel As Single = n.Level
        Dim CurNodeBC As Single = CType(BaseCoordinate(n), Single)
        Dim contained As Boolean
        Dim hig As Body = Nothing
        Dim HighLev As Single
        Dim HighInit As Boolean = False
        Dim low As Body = Nothing
        Dim LowLev As Single
        Dim LowInit As Boolean = False
        Dim z2 As Single
        Dim q2 As Vector3F = New Vector3F
        Dim z3 As Single
        Dim q3 As Vector3F = New Vector3F

        For Each fl As FloorLevel In FloorLevels
            Dim fd As Body = fl.GetFloor(CurNodeBC, contained, maxdis)
            'if n is on this floor continue
            If contained Then
                ' A floor counts only when GetFloor reports the node's base coordinate as
                ' contained, searching within maxdis=100.
                If fl.Level <= (CurNodeLevel + tol) AndAlso (Not HighInit Or fl.Level > HighLev) Then
                    hig = fd
                    HighLev = fl.Level
                    HighInit = True
                End If
                If fl.Level >= (CurNodeLevel - tol) AndAlso (Not LowInit Or fl.Level < LowLev) Then
                    low = fd
                    LowLev = fl.Level
                    LowInit = True

                End If
            End If

        Next
        If Not LowInit Then

            Return 0
        End If
        If Not HighInit Then

            Return 0
        End If
        ' Floor points are set at the node's base coordinate and the floor's level, then mapped to
        ' global to sample each floor body's displacement there.
        Dim pn2 As Vector3F = New Vector3F(CurNodeBC, LowLev, 0)
        Dim pn2g As Vector3F = New Vector3F(ConvertFromBaseToGlobal(pn2))
        Dim pn3 As Vector3F = New Vector3F(CurNodeBC, HighLev, 0)
        Dim pn3g As Vector3F = New Vector3F(ConvertFromBaseToGlobal(pn3))
        If low Is Nothing Then
            z2 = 0
        Else
            q2.Assign(low.CurrentPointDisplacement(pn2g))
            z2 = q2.ScalarProduct(MainReferenceSystem.DirZ)
        End If
        If hig Is Nothing Then
            z3 = 0
        Else
            q3.Assign(hig.CurrentPointDisplacement(pn3g))
            z3 = q3.ScalarProduct(MainReferenceSystem.DirZ)
        End If
        
        ' Linear interpolation from the lower floor (z3) to the upper one (z2). Example: floors at
        ' 0 and 300 with z3=0 and z2=6, node at 100: L13=300, L12=100, dz=100·6/300=2, result 2.
        Dim L13 As Single = LowLev - HighLev
        Dim L12 As Single = CurNodeLevel - HighLev
        Dim z12L13 As Single = z2 - z3
        ' When both floors are the same level, the node sits on that floor and its displacement is
        ' returned directly.
        If L13 = 0 Then Return z2
        Dim dz As Single = L12 * z12L13 / L13
        Return z3 + dz
    End Function

    ''' <summary>
    ''' Maps a point given as (base coordinate, level, normal offset) to global, using BaseGlobal,
    ''' the model vertical and the wall normal as axes through the global origin.
    ''' </summary>
    Public Function ConvertFromBaseToGlobal(ByVal BasePoint As Vector3F) As Vector3F
        Return UtilBase.ConvertFrom(New Vector3F(0, 0, 0), BaseGlobal, model.GetVerticalDirection, MainReferenceSystem.DirZ, BasePoint)
    End Function
    ''' <summary>
    ''' Creates a trace between (x0,z0) and (x1,z1) on this wall between two floor levels and
    ''' appends it; the Trace constructor may set swapped.
    ''' </summary>
    Public Function AddTrace(ByVal x0 As Single, ByVal x1 As Single, ByVal z0 As Single, ByVal z1 As Single, ByVal dnlev As TDBFloorLevel, ByVal uplev As TDBFloorLevel, ByRef swapped As Boolean) As Trace

        Dim trace_ As Trace = New Trace(model, Me, x0, z0, x1, z1, 0, dnlev, uplev, swapped)

        Traces.Add(trace_)

        Return trace_
    End Function
    Public Sub SetRegionsFrom(ByVal rc As TDBWallRegionCollection)

    End Sub
    ''' <summary>
    ''' Clears every trace's geometry frames and redistributes those in fc by each frame's own
    ''' trace. A frame without a trace, or whose trace belongs to another wall, raises run-time
    ''' error 200.
    ''' </summary>
    Public Sub SetGFramesFrom(ByVal fc As TDBGeometryFrameCollection)
        Dim f As TDBGeometryFrame
        For Each tr As Trace In Traces
            tr.GFrames.Clear()
        Next

        For Each f In fc
            ' A frame with no wall inherits the wall of its trace, and is then reassigned to this
            ' wall in any case.
            If f.Wall Is Nothing AndAlso f.Trace IsNot Nothing Then
                f.Wall = f.Trace.wall
            End If

            If f.Trace Is Nothing Then
                Error 200
            End If
            If f.Wall IsNot Me Then
                f.Wall = Me
            End If
            If f.Trace.wall IsNot Me Then
                Error 200
            End If
            f.Trace.GFrames.Add(f)
        Next

    End Sub
    ''' <summary>
    ''' For each frame in fcOrth, removes from the frame's trace the first geometry frame with both
    ''' ends coincident within 0.01, in the same orientation, and logs the removal.
    ''' </summary>
    Public Sub SetGFramesOrthFrom(ByVal fcOrth As TDBGeometryFrameCollection)
        For Each gfo As TDBGeometryFrame In fcOrth
            Dim w As Surface = gfo.Trace.wall
            For j As Integer = gfo.Trace.GFrames.Count - 1 To 0 Step -1
                Dim gfcmp As TDBGeometryFrame = gfo.Trace.GFrames(j)
                ' The comparison is direction-sensitive: a geometry frame stored from p1 to p0 is
                ' not matched.
                If gfcmp.p0.IsCoincidentWith(gfo.p0, 0.01) And gfcmp.p1.IsCoincidentWith(gfo.p1, 0.01) Then
                    Logger.Log("Surface>SetGFramesOrthFrom>Warn1: remove GFrame (" & j.ToString & ", " & gfcmp.ToString & ") in wall(" & w.Id.ToString & ") trace (" & gfo.Trace.Index.ToString & ")", CType(1, DebugLevel), True)
                    gfo.Trace.GFrames.RemoveAt(j)
                    Exit For
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Finds the left and right ends of all traces along the wall's local x. WBOrigin is set at the
    ''' leftmost point with zero height, and PBOrigin and PBDir describe that point and the local x
    ''' axis in plan.
    ''' </summary>
    Public Sub ComputePBOrigin()

        Dim minx, maxx As Single
        If (Traces.Count > 0) Then
            minx = Traces(0).pt1.x
            maxx = minx
            For Each TheTrace As Trace In Traces
                If TheTrace.pt1.x < minx Then minx = TheTrace.pt1.x
                If TheTrace.pt2.x < minx Then minx = TheTrace.pt2.x
                If TheTrace.pt1.x > maxx Then maxx = TheTrace.pt1.x
                If TheTrace.pt2.x > maxx Then maxx = TheTrace.pt2.x
            Next
            WBOrigin.x = minx
            WBOrigin.y = 0
        Else
            WBOrigin.x = 0
            WBOrigin.y = 0

        End If

        ' With no traces, minx and maxx keep their default 0, so WBLen is 0.
        WBLen = maxx - minx
        Dim a As Vector3F = GetReferenceSystem().ConvertToGlobal(New Vector3F(WBOrigin.x, WBOrigin.y, 0))
        PBOrigin.x = a.x
        PBOrigin.y = a.y

        Dim b As Vector3F = GetReferenceSystem().ConvertDispToGlobal(New Vector3F(1, 0, 0))
        PBDir.x = b.x
        PBDir.y = b.y

    End Sub

    ''' <summary>
    ''' True when the local x axis, seen in global axes, is nearly parallel to global X: |y/x| below
    ''' tol. Example: direction (1, 0.005) with tol 0.01 gives True. A zero x component returns
    ''' False without dividing.
    ''' </summary>
    Public Function IsXWall(ByVal tol As Single) As Boolean
        Dim v As Vector3F
        v = GetReferenceSystem().ConvertDispToGlobal(New Vector3F(1, 0, 0))
        If v.x = 0 Then Return False
        If (Math.Abs(v.y / v.x) < tol) Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function IsYWall(ByVal tol As Single) As Boolean
        Dim v As Vector3F
        v = GetReferenceSystem().ConvertDispToGlobal(New Vector3F(1, 0, 0))
        If v.y = 0 Then Return False
        If (Math.Abs(v.x / v.y) < tol) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Makes the local Y axis the global vertical (0,0,1) and derives X from it and the current
    ''' normal, keeping origin and parent. Each panel's system is then rebuilt from its nodes 0→1
    ''' and 0→3, with this wall's system as parent.
    ''' </summary>
    Public Sub SetReferenceSystemYVertical()

        Dim DirX As Vector3F = New Vector3F(GetReferenceSystem().DirX)
        Dim DirY As Vector3F = New Vector3F(GetReferenceSystem().DirY)
        Dim dd As Vector3F = New Vector3F(0, 0, 1)
        Dim DirX2 As Vector3F = New Vector3F(UtilBase.RightHandTriad(dd, GetReferenceSystem().DirZ))


        GetReferenceSystem().Sett(GetReferenceSystem().Origin, DirX2, dd, GetReferenceSystem().Parent)

        For Each face As Panel In Elements.Panels
            face.GetReferenceSystem().Sett(face.Node(0).GetAsVector3F, face.Node(1).GetAsVector3F.Subtracted(face.Node(0).GetAsVector3F), face.Node(3).GetAsVector3F.Subtracted(face.Node(0).GetAsVector3F), GetReferenceSystem())
        Next

    End Sub
    ''' <summary>
    ''' Wall-board points are (position along the wall, height). The in-plane point is mapped to
    ''' global for its plan x and y, and z is replaced by the height p.y.
    ''' </summary>
    Public Function ConvertFromWBToGlobal(ByVal p As TDBPoint) As Vector3F
        Return ConvertFromWBToGlobal(p.Point)
    End Function
    Public Function ConvertFromWBToGlobal(ByVal p As Vector2F) As Vector3F
        Dim pl As Vector3F = New Vector3F(p.x, p.y, 0)
        Dim pg As Vector3F = MainReferenceSystem.ConvertToGlobal(pl)

        Return New Vector3F(pg.x, pg.y, p.y)

    End Function
    ''' <summary>
    ''' Inverse of ConvertFromWBToGlobal: local x plus global z. Points farther than 50 from the
    ''' wall plane give Nothing.
    ''' </summary>
    Public Function ConvertFromGlobalToWB(ByVal pg As Vector3F) As TDBPoint
        Dim pl As Vector3F = MainReferenceSystem.ConvertFromGlobal(pg)
        If Math.Abs(pl.z) > 50 Then Return Nothing
        Return New TDBPoint(pl.x, pg.z, 0, False)

    End Function
    ''' <summary>
    ''' Same conversion without the distance limit; the out-of-plane distance is returned in ZWall.
    ''' </summary>
    Public Function ConvertFromGlobalToWB(ByVal pg As Vector3F, ByRef ZWall As Single) As TDBPoint
        Dim pl As Vector3F = MainReferenceSystem.ConvertFromGlobal(pg)
        ZWall = pl.z
        Return New TDBPoint(pl.x, pg.z, 0, False)
    End Function

    ''' <summary>
    ''' Bounding box in wall-board coordinates (local x, global z) of the nodes of panels, bodies,
    ''' line foundations and the wall-0 frames afferent to this wall. An empty wall gets a default
    ''' unit box from (0,0) to (1,1).
    ''' </summary>
    Public Function GetExtension() As TDBExtension
        Dim e As New TDBExtension
        Dim p As New TDBPoint

        For Each f As Panel In Elements.Panels
            For i As Integer = 0 To 3
                Dim pg As Vector3F = f.Node(i).GetAsVector3F
                Dim pl As Vector3F = GetReferenceSystem().ConvertFromGlobal(pg)
                p.Assign(pl.x, pg.z)
                e.AddPoint(p.Point)
            Next
        Next
        For Each f As Body In Elements.Bodies
            For i As Integer = 0 To f.nNodes - 1
                Dim pg As Vector3F = f.Node(i).GetAsVector3F
                Dim pl As Vector3F = GetReferenceSystem().ConvertFromGlobal(pg)
                p.Assign(pl.x, pg.z)
                e.AddPoint(p.Point)
            Next
        Next

        For Each f As Frame In model.Elements.Walls(0).Elements.Frames
            If Not f.GeometryFrame Is Nothing Then
                If f.GeometryFrame.AfferenceWalls.Contains(Me) Then
                    For i As Integer = 0 To 1
                        Dim pg As Vector3F = f.Node(i).GetAsVector3F
                        Dim pl As Vector3F = GetReferenceSystem().ConvertFromGlobal(pg)
                        p.Assign(pl.x, pg.z)
                        e.AddPoint(p.Point)
                    Next
                End If
            End If
        Next
        For Each f As LineFoundation In Elements.LineFoundations
            For i As Integer = 0 To 1
                Dim pg As Vector3F = f.Node(i).GetAsVector3F
                Dim pl As Vector3F = GetReferenceSystem().ConvertFromGlobal(pg)
                p.Assign(pl.x, pg.z)
                e.AddPoint(p.Point)
            Next
        Next
        If e.Minimum Is Nothing Then
            e.AddPoint(New Vector2F(0, 0, 0, False))
            e.AddPoint(New Vector2F(1, 1, 0, False))
        End If

        Return e
    End Function

    ''' <summary>
    ''' Only the model's main wall (ModelIndex 0) contributes, by growing the extents with the
    ''' polygons of its floor simple bodies.
    ''' </summary>
    Public Sub IncludeMeInExtension(ByRef XMin As Single, ByRef XMax As Single, ByRef YMin As Single, ByRef YMax As Single, ByRef ZMin As Single, ByRef ZMax As Single)
        If ModelIndex = 0 Then
            For Each c As CompoundBody In Elements.CBodies
                For Each p As SimpleBody In c.Elements
                    For i As Integer = 0 To p.AttachedDrawings.nPolygons - 1
                        p.AttachedDrawings.Polygon(i).IncludeMeInExtension(XMin, XMax, YMin, YMax, ZMin, ZMax)
                    Next
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns the two trace end points at the wall's plan extremes, ordered so that p0→p1 follows
    ''' DirX. If the plan extension is all zero, p0 and p1 are left unchanged.
    ''' </summary>
    Public Sub GetExtremePoints(ByRef p0 As TDBPoint, ByRef p1 As TDBPoint)
        Dim xmin, xmax, ymin, ymax As Single
        Dim xg, yg, xgm, ygm As Single
        xg = 0
        yg = 0
        xgm = 0
        ygm = 0
        GetWallPlanExtension(xmin, xmax, ymin, ymax, xg, yg, xgm, ygm)

        If (xmin <> 0 OrElse xmax <> 0 OrElse ymin <> 0 OrElse ymax <> 0) Then
            ' The end points are picked by x when the plan span in x exceeds 5, otherwise by y, as
            ' for a wall running along y.
            If (Math.Abs(xmin - xmax) > 5) Then
                For Each t1 As Trace In Traces
                    If (t1.cs1.Point.x = xmin) Then
                        p0 = t1.cs1.Point.Clone
                    End If
                    If (t1.cs2.Point.x = xmin) Then
                        p0 = t1.cs2.Point.Clone
                    End If
                    If (t1.cs1.Point.x = xmax) Then
                        p1 = t1.cs1.Point.Clone
                    End If
                    If (t1.cs2.Point.x = xmax) Then
                        p1 = t1.cs2.Point.Clone
                    End If
                Next
            Else
                For Each t1 As Trace In Traces
                    If (t1.cs1.Point.y = ymin) Then
                        p0 = t1.cs1.Point.Clone
                    End If
                    If (t1.cs2.Point.y = ymin) Then
                        p0 = t1.cs2.Point.Clone
                    End If
                    If (t1.cs1.Point.y = ymax) Then
                        p1 = t1.cs1.Point.Clone
                    End If
                    If (t1.cs2.Point.y = ymax) Then
                        p1 = t1.cs2.Point.Clone
                    End If
                Next

            End If

            ' A negative scalar product means the points run against DirX, so they are swapped.
            Dim v As TDBPoint = New TDBPoint(p1, p0)
            v.Normalize()
            Dim sp As Single = v.ScalarProduct(MainReferenceSystem.DirX.GetAsVector2F())
            If (sp < 0) Then
                Dim ppp0 As TDBPoint = p0.Clone
                p0 = p1.Clone
                p1 = ppp0

            End If

        End If


    End Sub

    ''' <summary>
    ''' Lowest y among all tympanum points of the traces; with none it returns 0.
    ''' </summary>
    Public Function GetMinZTympanum() As Single


        Dim b As Boolean = True
        Dim zt As Single
        For Each t As Trace In Traces
            If t IsNot Nothing AndAlso t.TympanumPoints IsNot Nothing Then
                For Each p As TDBPoint In t.TympanumPoints

                    If b Then
                        zt = p.y
                        b = False
                    Else
                        If p.y < zt Then zt = p.y
                    End If
                Next
            End If
        Next

        Return zt
    End Function

    ''' <summary>
    ''' Plan bounding box of the trace end points, its centre (xg, yg), and a mass-weighted centre
    ''' (xgm, ygm) where each trace weighs its length times its format thickness. With no traces all
    ''' four extents are set to 0 and the centres left unchanged.
    ''' </summary>
    Public Sub GetWallPlanExtension(ByRef xmin As Single, ByRef xmax As Single, ByRef ymin As Single, ByRef ymax As Single, Optional ByRef xg As Single = 0.0F, Optional ByRef yg As Single = 0.0F, Optional ByRef xgm As Single = 0.0F, Optional ByRef ygm As Single = 0.0F)

        If Traces.Count = 0 Then
            xmin = 0
            xmax = 0
            ymin = 0
            ymax = 0
            Exit Sub
        End If

        xmin = Traces(0).cs1.Point.x
        xmax = Traces(0).cs1.Point.x
        ymin = Traces(0).cs1.Point.y
        ymax = Traces(0).cs1.Point.y
        Dim x, y As Single
        Dim uL As Vector3F = UtilBase.RightHandTriad(GetReferenceSystem().DirX, GetReferenceSystem().DirY)
        Dim massa, mtot, sym, sxm As Single
        mtot = 0
        sym = 0
        sxm = 0
        Dim pt1 As Vector3F
        For Each tr As Trace In Traces
            If tr.cs1.Point.x > xmax Then xmax = tr.cs1.Point.x
            If tr.cs1.Point.y > ymax Then ymax = tr.cs1.Point.y
            If tr.cs1.Point.x < xmin Then xmin = tr.cs1.Point.x
            If tr.cs1.Point.y < ymin Then ymin = tr.cs1.Point.y
            If tr.cs2.Point.x > xmax Then xmax = tr.cs2.Point.x
            If tr.cs2.Point.y > ymax Then ymax = tr.cs2.Point.y
            If tr.cs2.Point.x < xmin Then xmin = tr.cs2.Point.x
            If tr.cs2.Point.y < ymin Then ymin = tr.cs2.Point.y
            x = 0.5 * (tr.cs1.Point.x + tr.cs2.Point.x)
            y = 0.5 * (tr.cs1.Point.y + tr.cs2.Point.y)
            ' The trace midpoint is projected with the model's own projection, using the wall X
            ' axis and uL, and weighted by the trace mass.
            pt1 = model.ProjectNode(New Vector3F(x, y, 0), tr, GetReferenceSystem().DirX, uL, Model.ProjectOnType.Model, 0)

            massa = 0
            If tr.Format IsNot Nothing Then
                massa = tr.Len * tr.Format.Thickness
            End If
            mtot += massa
            sym += pt1.y * massa
            sxm += pt1.x * massa

        Next

        xg = 0.5 * (xmax + xmin)
        yg = 0.5 * (ymax + ymin)
        ' With no trace having a format, mtot is 0 and these divisions follow Single rules, giving
        ' NaN or infinity.
        xgm = sxm / mtot
        ygm = sym / mtot

    End Sub
    ''' <summary>
    ''' Adds analysis joints at element nodes within 0.1 of the given level and returns how many ids
    ''' were consumed, starting at IdStart. Frames and panels contribute only the two nodes with the
    ''' smallest and largest local x, while every quad and vertex node on the level gets its own
    ''' joint.
    ''' </summary>
    Public Function AddDefaultMJs(ByVal mjs As AnalysisModelJointCollection, ByVal level As Single, ByVal IdStart As Integer, ByVal dir As Vector3F) As Integer
        Dim tol As Single = 0.1
        Dim id As Integer = IdStart
        Dim vx As Single

        Dim amin As Single
        Dim amax As Single
        Dim first As Boolean = True
        ' fromFrame turns True at the first quad and stays so, so from that point every matching
        ' node is added directly instead of competing for min or max.
        Dim fromFrame As Boolean = False
        Dim mjmin, mjmax As AnalysisModelJoint
        For Each ff As Frame In Elements.Frames
            For j As Integer = 0 To 1
                If Math.Abs(ff.Node(j).z - level) <= tol Then
                    vx = GetReferenceSystem().ConvertFromGlobal(ff.Node(j).GetAsVector3F).x
                    If fromFrame Then
                        Dim mj As AnalysisModelJoint
                        mj = New AnalysisModelJoint(model, 0, ff.Id, 6, j, dir.x, dir.y, dir.z)
                        mj.ID = id
                        Dim c As Integer = mjs.Count
                        mjs.Add(mj)
                        ' The id advances by how much the collection actually grew, so a joint
                        ' that mjs does not accept consumes no id.
                        id += mjs.Count - c
                    ElseIf first Then

                        mjmin = New AnalysisModelJoint(model, 0, ff.Id, 6, j, dir.x, dir.y, dir.z)
                        mjmax = New AnalysisModelJoint(model, 0, ff.Id, 6, j, dir.x, dir.y, dir.z)
                        amin = vx
                        amax = vx
                        first = False
                    Else
                        If vx < amin Then
                            amin = vx
                            mjmin = New AnalysisModelJoint(model, 0, ff.Id, 6, j, dir.x, dir.y, dir.z)
                        End If
                        If vx > amax Then
                            amax = vx
                            mjmax = New AnalysisModelJoint(model, 0, ff.Id, 6, j, dir.x, dir.y, dir.z)


                        End If

                    End If
                End If
            Next
        Next
        For Each ff As Panel In Elements.Panels
            For j As Integer = 0 To 3
                If Math.Abs(ff.Node(j).z - level) <= tol Then
                    vx = GetReferenceSystem().ConvertFromGlobal(ff.Node(j).GetAsVector3F).x
                    If fromFrame Then
                        Dim mj As AnalysisModelJoint
                        mj = New AnalysisModelJoint(model, 0, ff.Id, 1, j, dir.x, dir.y, dir.z)
                        mj.ID = id
                        Dim c As Integer = mjs.Count
                        mjs.Add(mj)
                        id += mjs.Count - c
                    ElseIf first Then
                        mjmin = New AnalysisModelJoint(model, 0, ff.Id, 1, j, dir.x, dir.y, dir.z)
                        mjmax = New AnalysisModelJoint(model, 0, ff.Id, 1, j, dir.x, dir.y, dir.z)
                        amin = vx
                        amax = vx
                        first = False
                    Else
                        If vx < amin Then
                            amin = vx
                            mjmin = New AnalysisModelJoint(model, 0, ff.Id, 1, j, dir.x, dir.y, dir.z)
                        End If
                        If vx > amax Then
                            amax = vx
                            mjmax = New AnalysisModelJoint(model, 0, ff.Id, 1, j, dir.x, dir.y, dir.z)
                        End If

                    End If
                End If
            Next
        Next
        For Each ff As Quad In Elements.Quads
            fromFrame = True
            For j As Integer = 0 To 3
                If Math.Abs(ff.Node(j).z - level) <= tol Then
                    vx = GetReferenceSystem().ConvertFromGlobal(ff.Node(j).GetAsVector3F).x
                    If fromFrame Then
                        Dim mj As AnalysisModelJoint
                        mj = New AnalysisModelJoint(model, 0, ff.Id, 102, j, dir.x, dir.y, dir.z)
                        mj.ID = id
                        Dim c As Integer = mjs.Count
                        mjs.Add(mj)
                        id += mjs.Count - c
                    ElseIf first Then
                        mjmin = New AnalysisModelJoint(model, 0, ff.Id, 102, j, dir.x, dir.y, dir.z)
                        mjmax = New AnalysisModelJoint(model, 0, ff.Id, 102, j, dir.x, dir.y, dir.z)
                        amin = vx
                        amax = vx
                        first = False
                    Else
                        If vx < amin Then
                            amin = vx
                            mjmin = New AnalysisModelJoint(model, 0, ff.Id, 102, j, dir.x, dir.y, dir.z)
                        End If
                        If vx > amax Then
                            amax = vx
                            mjmax = New AnalysisModelJoint(model, 0, ff.Id, 102, j, dir.x, dir.y, dir.z)
                        End If

                    End If
                End If
            Next
        Next
        For Each ff As Vertex In Elements.Vertexes
            For j As Integer = 0 To 2
                If Math.Abs(ff.Node(j).z - level) <= tol Then
                    vx = GetReferenceSystem().ConvertFromGlobal(ff.Node(j).GetAsVector3F).x
                    If fromFrame Then
                        Dim mj As AnalysisModelJoint
                        mj = New AnalysisModelJoint(model, 0, ff.Id, 103, j, dir.x, dir.y, dir.z)
                        mj.ID = id
                        Dim c As Integer = mjs.Count
                        mjs.Add(mj)
                        id += mjs.Count - c
                    ElseIf first Then
                        mjmin = New AnalysisModelJoint(model, 0, ff.Id, 103, j, dir.x, dir.y, dir.z)
                        mjmax = New AnalysisModelJoint(model, 0, ff.Id, 103, j, dir.x, dir.y, dir.z)
                        amin = vx
                        amax = vx
                        first = False
                    Else
                        If vx < amin Then
                            amin = vx
                            mjmin = New AnalysisModelJoint(model, 0, ff.Id, 103, j, dir.x, dir.y, dir.z)
                        End If
                        If vx > amax Then
                            amax = vx
                            mjmax = New AnalysisModelJoint(model, 0, ff.Id, 103, j, dir.x, dir.y, dir.z)


                        End If

                    End If
                End If
            Next
        Next
        ' Example: frame nodes at local x 0, 300 and 600 on the level with no quads yield mjmin at
        ' 0 and mjmax at 600, and the method returns 2. A single matching node produces two joints
        ' on the same node.
        If Not fromFrame Then
            If mjmin IsNot Nothing Then
                mjmin.ID = id
                Dim c As Integer = mjs.Count
                mjs.Add(mjmin)
                id += mjs.Count - c
            End If
            If mjmax IsNot Nothing Then
                mjmax.ID = id
                Dim c As Integer = mjs.Count
                mjs.Add(mjmax)
                id += mjs.Count - c

            End If

        End If
        Return id - IdStart
    End Function
    ''' <summary>
    ''' Centre of the plan box of panel computational nodes lying exactly at z = 0; if none do, the
    ''' result is (0,0).
    ''' </summary>
    Public Sub GetWallMeanPoint(ByRef xg As Single, ByRef yg As Single)
        Dim xmin, xmax, ymin, ymax As Single
        Dim b As Boolean = True
        For Each p As Panel In Elements.Panels
            For i As Integer = 0 To 3
                If p.ComputationalNode(i).z = 0 Then
                    If b Then
                        xmin = p.ComputationalNode(i).x
                        xmax = p.ComputationalNode(i).x
                        ymin = p.ComputationalNode(i).y
                        ymax = p.ComputationalNode(i).y
                        b = False
                    Else
                        If xmin > p.ComputationalNode(i).x Then xmin = p.ComputationalNode(i).x
                        If xmax < p.ComputationalNode(i).x Then xmax = p.ComputationalNode(i).x
                        If ymin > p.ComputationalNode(i).y Then ymin = p.ComputationalNode(i).y
                        If ymax < p.ComputationalNode(i).y Then ymax = p.ComputationalNode(i).y
                    End If
                End If
            Next
        Next
        xg = (xmin + xmax) / 2
        yg = (ymin + ymax) / 2

    End Sub

    ''' <summary>
    ''' Computes the plan centre of vertical reactions for this wall, from restraint-interface
    ''' forces and the end reactions of restrained frames, and adds the restraint part to the
    ''' building totals. ForceCentre = (Sy/RF, Sx/RF). Example: reactions 100 at x=0 and 300 at
    ''' x=400 without moments give RF=400 and Sy=120000, so the centre is at x=300.
    ''' </summary>
    Public Sub ComputeForceCentre(ByRef BuildingRF As Single, ByRef BuildingSx As Single, ByRef BuildingSy As Single)
        Dim xf As New Vector3F
        Dim el, nC, ipr As Integer
        Dim IRpx, NRpx, dpx, IRpz, z As Single
        Dim f1 As New Vector3F
        Dim f2 As New Vector3F
        Dim f3 As New Vector3F
        Dim mx, my, mz, tx, ty, tz, m1, m2, m3, t1, t2, t3 As Single
        Dim ix As New Vector3F(1, 0, 0)
        Dim iy As New Vector3F(0, 1, 0)
        Dim iz As New Vector3F(0, 0, 1)
        Dim RF As Single = 0
        Dim Sx As Single = 0
        Dim Sy As Single = 0
        Dim ut As Vector3F = Nothing
        For Each r As Restraint In Elements.Restraints
            ' Only restraints of type 0 are used, with the midpoint of their two nodes as the
            ' point of application.
            If r.RestraintType = 0 Then
                UtilModel.AssignVectorToMidPoint(xf, r.Node(0), r.Node(1), 0.5)
                IRpx = 0
                NRpx = 0
                dpx = 0
                IRpz = 0
                mx = 0
                my = 0
                mz = 0
                tx = 0
                ty = 0
                tz = 0
                nC = 0
                ' Each interface edge lying on the restraint adds its tangential force and its
                ' normal force, both turned to global axes, plus a moment from the unit vector ut
                ' times the arm z returned by GetNM. Any exception on an edge drops that edge
                ' silently.
                For Each ir As InterfaceEdge In r.Interfaces

                    Try
                        If ir.IsIncludedInEdge(r.Node(0), r.Node(1)) Then
                            Dim irr As InterfaceResponse = model.Response.WallResponses(ModelIndex).InterfaceResponses(ir.Interf.WallIndex)

                            ' ipr tells which side of the interface the restraint is on; a
                            ' restraint on neither side raises run-time error 200.
                            If ir.Interf.Element(0) Is r Then
                                ipr = 0
                            ElseIf ir.Interf.Element(1) Is r Then
                                ipr = 1
                            Else
                                Error 200
                            End If

                            IRpx = irr.GetTRestraint(r, ir, ipr)
                            NRpx = irr.GetNM(r, el, xf, z, ipr, ut)
                            dpx = z
                            f1.Assign(ut)
                            f1.Multiply(dpx)
                            f2.Assign(IRpx, NRpx, IRpz)

                            f3.Assign(ir.Interf.GetReferenceSystem().ConvertDispToGlobal(f2))
                            m1 = f3.x
                            m2 = f3.y
                            m3 = f3.z
                            t1 = f1.ScalarProduct(ix)
                            t2 = f1.ScalarProduct(iy)
                            t3 = f1.ScalarProduct(iz)

                            mx += m1
                            my += m2
                            mz += m3
                            tx += t1
                            ty += t2
                            tz += t3

                            nC += 1
                        End If
                    Catch ex As Exception

                    End Try
                Next

                ' Sx and Sy are first moments of the vertical force about the plan axes, each
                ' corrected by the matching moment component.
                RF += mz
                Sx += mz * xf.y - tx
                Sy += mz * xf.x + ty
                ' More than one contributing interface edge on a single restraint triggers a
                ' warning message.
                If nC > 1 Then
                    ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg066"), MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
                End If
            End If
            

        Next
        ' The building totals receive only the restraint contributions; the frame reactions below
        ' enter this wall's ForceCentre alone.
        BuildingRF += RF
        BuildingSx += Sx
        BuildingSy += Sy
        ' Frames of wall 0 with both ends in this wall's plane add the reaction at their
        ' restrained end, taken as the negated end force and moment at that end's computational
        ' node.
        For Each fr As Frame In model.Elements.Walls(0).Elements.Frames
            If Contains(fr.Node(0)) AndAlso Contains(fr.Node(1)) Then
                mx = 0
                my = 0
                mz = 0
                tx = 0
                ty = 0
                tz = 0

                If fr.NodeRestrained(0) = True Then
                    mx = -fr.CurrentGlobalForce(0, ix)
                    my = -fr.CurrentGlobalForce(0, iy)
                    mz = -fr.CurrentGlobalForce(0, iz)
                    tx = -fr.CurrentGlobalMoment(0, ix)
                    ty = -fr.CurrentGlobalMoment(0, iy)
                    tz = -fr.CurrentGlobalMoment(0, iz)
                    xf = fr.ComputationalNode(0).GetAsVector3F
                ElseIf fr.NodeRestrained(1) = True Then
                    mx = -fr.CurrentGlobalForce(1, ix)
                    my = -fr.CurrentGlobalForce(1, iy)
                    mz = -fr.CurrentGlobalForce(1, iz)
                    tx = -fr.CurrentGlobalMoment(1, ix)
                    ty = -fr.CurrentGlobalMoment(1, iy)
                    tz = -fr.CurrentGlobalMoment(1, iz)
                    xf = fr.ComputationalNode(1).GetAsVector3F
                End If
                RF += mz
                Sx += mz * xf.y - tx
                Sy += mz * xf.x + ty
            End If
        Next
        ForceCentre = New Vector2F(Sy / RF, Sx / RF, 0, False)

    End Sub
    ''' <summary>
    ''' Variant that uses only the restrained frames in this wall's plane: mx collects the vertical
    ''' force and my, mz its first moments. The centre and all three building totals are updated
    ''' from them.
    ''' </summary>
    Public Sub ComputeWallZeroForceCentre(ByRef BuildingRF As Single, ByRef BuildingSx As Single, ByRef BuildingSy As Single)
        Dim xf As New Vector3F
        Dim px, py, pz As Single
        Dim ix As New Vector3F(1, 0, 0)
        Dim iy As New Vector3F(0, 1, 0)
        Dim iz As New Vector3F(0, 0, 1)
        Dim mx As Single = 0
        Dim my As Single = 0
        Dim mz As Single = 0
        For Each fr As Frame In model.Elements.Walls(0).Elements.Frames
            If Contains(fr.Node(0)) AndAlso Contains(fr.Node(1)) Then
                px = 0
                py = 0
                pz = 0
                If fr.NodeRestrained(0) = True Then
                    fr.CurrentGlobalForce(0, ix)
                    fr.CurrentGlobalForce(0, iy)
                    pz = fr.CurrentGlobalForce(0, iz)
                    px = fr.CurrentGlobalMoment(0, ix)
                    py = fr.CurrentGlobalMoment(0, iy)
                    fr.CurrentGlobalMoment(0, iz)
                    xf = fr.ComputationalNode(0).GetAsVector3F
                ElseIf fr.NodeRestrained(1) = True Then
                    fr.CurrentGlobalForce(1, ix)
                    fr.CurrentGlobalForce(1, iy)
                    pz = fr.CurrentGlobalForce(1, iz)
                    px = fr.CurrentGlobalMoment(1, ix)
                    py = fr.CurrentGlobalMoment(1, iy)
                    fr.CurrentGlobalMoment(1, iz)
                    xf = fr.ComputationalNode(1).GetAsVector3F
                End If
                mx += pz
                my += pz * xf.y - px
                mz += pz * xf.x + py
            End If
        Next
        ForceCentre = New Vector2F(mz / mx, my / mx, 0, False)
        BuildingRF += mx
        BuildingSx += my
        BuildingSy += mz
    End Sub

    ''' <summary>
    ''' Base-class commands run first. 400 shows the wall and regenerates everything, 401 hides it
    ''' and only redraws; both refresh the property box.
    ''' </summary>
    Public Overrides Sub RunCommand(ByVal ComID As Integer)
        MyBase.RunCommand(ComID)
        Select Case ComID
            Case 400
                Show = True
                model.RigeneraTutto(False)
                model.UpdatePropertyBoxForTreeView()

            Case 401
                Show = False
                model.RidisegnaTutto()
                model.UpdatePropertyBoxForTreeView()

        End Select
    End Sub


    ''' <summary>
    ''' Highest node z over all panels, or 0 when the wall has no panels; Zmin below mirrors it.
    ''' </summary>
    Public Function Zmax() As Single
        Dim z As Single = 0
        Dim b As Boolean = True
        For Each f As Panel In Elements.Panels
            If b Then
                z = f.Node(0).z
                b = False
            End If
            If f.Node(0).z > z Then z = f.Node(0).z
            If f.Node(1).z > z Then z = f.Node(1).z
            If f.Node(2).z > z Then z = f.Node(2).z
            If f.Node(3).z > z Then z = f.Node(3).z
        Next
        Return z
    End Function

    Public Function Zmin() As Single
        Dim z As Single = 0
        Dim b As Boolean = True
        For Each f As Panel In Elements.Panels

            If b Then
                z = f.Node(0).z
                b = False
            End If
            If f.Node(0).z < z Then z = f.Node(0).z
            If f.Node(1).z < z Then z = f.Node(1).z
            If f.Node(2).z < z Then z = f.Node(2).z
            If f.Node(3).z < z Then z = f.Node(3).z
        Next
        Return z
    End Function

    ''' <summary>
    ''' Returns the stored bitmap file for the chosen kind; any other value, including WallDeformed,
    ''' returns Nothing.
    ''' </summary>
    Public Function GetBitmapFile(ByVal type As WallBitmapTypeEnum) As String
        Dim b As String
        Select Case type
            Case WallBitmapTypeEnum.Standard
                b = Me.BitmapFileStandard
            Case WallBitmapTypeEnum.Formats
                b = Me.BitmapFileFormats
            Case WallBitmapTypeEnum.Thickness
                b = Me.BitmapFileThickness
            Case WallBitmapTypeEnum.CAM
                b = Me.BitmapFileCAM
        End Select
        Return b

    End Function

    ''' <summary>
    ''' Resets the load slots of frames (2), panels (4) and bodies (one per node), then lets each
    ''' wall point load attach itself again. Loads that attach to neither a frame nor a panel are
    ''' deleted.
    ''' </summary>
    Public Sub UpdatePointLoads()
        Dim fnd As Boolean
        Dim jFound As Integer
        For Each f As Frame In Elements.Frames
            If (f.PointLoad Is Nothing OrElse f.PointLoad.Count <> 2) Then
                f.PointLoad = New PointLoad(1) {}
            End If
            For jFound = 0 To 1
                f.PointLoad(jFound) = Nothing

            Next jFound
        Next
        For Each p As Panel In Elements.Panels
            p.AppliedForces = New PointLoad(3) {}
            For jFound = 0 To 3
                p.AppliedForces(jFound) = Nothing
            Next
        Next
        For Each b As Body In Elements.Bodies
            b.AppliedForces = New PointLoad(b.nNodes - 1) {}
            For jFound = 0 To b.nNodes - 1
                b.AppliedForces(jFound) = Nothing
            Next
        Next

        fnd = False
        For i As Integer = PointLoads.Count - 1 To 0 Step -1
            Dim pl As TDBPointLoad = PointLoads(i)
            ' Loads on wall 0 keep their stored global position; loads on other walls recompute it
            ' first.
            If pl.Wall.Id <> 0 Then
                pl.UpdateGlobal()
            End If

            ' LoadPanel is tried only when LoadFrame fails; the list is walked backwards because
            ' failures are removed.
            fnd = pl.LoadFrame
            If Not fnd Then
                fnd = pl.LoadPanel
            End If
            If Not fnd Then
                PointLoads.Remove(i)
               
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies, for each region of each trace, its lateral loads and its terrain thrust onto the
    ''' panels that belong to that region.
    ''' </summary>
    Public Sub UpdateWindLoads()
        For Each t As Trace In Traces
            For Each r As TDBGeometryRegion In t.Regions
                If Not r.EnableWind AndAlso r.TerrainThrustLoad Is Nothing Then
                    If Not r.LateralLoads Is Nothing AndAlso r.LateralLoads.Count > 0 Then r.LateralLoads.SomeNotNothing()
                End If
                For Each p As Panel In Elements.Panels
                    If p.Region Is r Then
                        ' A panel gets a fresh collection of the region's lateral loads only if at
                        ' least one of them is set; otherwise its sources are cleared.
                        If Not r.LateralLoads Is Nothing AndAlso r.LateralLoads.Count > 0 AndAlso r.LateralLoads.SomeNotNothing Then
                            p.LateralLoadSources = New TDBLateralLoadCollection
                            For Each ll As TDBLateralLoad In r.LateralLoads
                                p.LateralLoadSources.Add(ll)
                            Next
                        Else
                            p.LateralLoadSources = Nothing
                        End If
                        p.TerrainThrustLoadSource = r.TerrainThrustLoad
                    End If
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Checkers are grouped by their root analysis: for a generated AUStatic the one it was
    ''' generated from is used. A new set is created only when no existing set has that root.
    ''' </summary>
    Public Sub AddStressChecker(ByVal ch As OOPStressChecker)
        Dim aus As AUStatic = ch.aus
        If aus.Generated Then
            aus = aus.GeneratedFrom
        End If
        If OOPStressCheckers Is Nothing Then
            OOPStressCheckers = New OOPStressCheckerSetCollection
        End If
        For Each ss As OOPStressCheckerSet In OOPStressCheckers
            If ss.AUStatic Is aus Then
                ss.Add(ch)
                Exit Sub
            End If
        Next
        Dim ns As OOPStressCheckerSet = New OOPStressCheckerSet(aus, Me)
        ns.Add(ch)
        OOPStressCheckers.Add(ns)
    End Sub
    ''' <summary>
    ''' Registers the checker with its section cut as well as with this wall.
    ''' </summary>
    Public Sub AddStressChecker(ByVal b As SectionCutBlock)
        b.SectionCut.WallCheckers.Add(b.Checker)
        AddStressChecker(b.Checker)
    End Sub

    ''' <summary>
    ''' Removes the first occurrence of ch inside the set of its root analysis and stops there.
    ''' </summary>
    Public Sub RemoveStressChecker(ByVal ch As OOPStressChecker)
        Dim aus As AUStatic = ch.aus
        Dim auss As AUStatic
        auss = aus
        If aus.Generated Then
            auss = aus.GeneratedFrom
        End If
        If OOPStressCheckers IsNot Nothing Then
            For i As Integer = OOPStressCheckers.Count - 1 To 0 Step -1
                If OOPStressCheckers(i).AUStatic Is auss Then
                    For j As Integer = 0 To OOPStressCheckers(i).StressCheckers.Count - 1
                        If OOPStressCheckers(i).StressCheckers(j) IsNot Nothing Then
                            For k As Integer = OOPStressCheckers(i).StressCheckers(j).Count - 1 To 0 Step -1
                                If OOPStressCheckers(i).StressCheckers(j)(k) Is ch Then
                                    OOPStressCheckers(i).StressCheckers(j).RemoveAt(k)
                                    Exit Sub
                                End If
                            Next
                        End If
                    Next
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Shows a message first. A set keyed exactly by aus is removed whole; otherwise, for a
    ''' generated aus, only the checkers produced by that aus are removed from its parent's set.
    ''' </summary>
    Public Sub RemoveStressCheckers(ByVal aus As AUStatic)
        ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("Surface", "Surface_Msg071"), MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
        If OOPStressCheckers IsNot Nothing Then
            For i As Integer = OOPStressCheckers.Count - 1 To 0 Step -1
                If OOPStressCheckers(i).AUStatic Is aus Then
                    OOPStressCheckers.RemoveAt(i)
                    Exit Sub
                End If
            Next
            If aus.Generated Then
                Dim auss As AUStatic = aus.GeneratedFrom

                For i As Integer = OOPStressCheckers.Count - 1 To 0 Step -1
                    If OOPStressCheckers(i).AUStatic Is auss Then
                        For j As Integer = OOPStressCheckers(i).StressCheckers.Count - 1 To 0 Step -1
                            If OOPStressCheckers(i).StressCheckers(j) IsNot Nothing Then
                                For k As Integer = OOPStressCheckers(i).StressCheckers(j).Count - 1 To 0 Step -1
                                    If OOPStressCheckers(i).StressCheckers(j)(k).aus Is aus Then
                                        OOPStressCheckers(i).StressCheckers(j).RemoveAt(k)
                                    End If
                                Next
                            End If
                        Next
                        Exit Sub
                    End If
                Next


            End If

        End If

    End Sub

    ''' <summary>
    ''' Loads frame result histories for this wall for the analysis of the given step.
    ''' </summary>
    Public Sub PrepareFramesResults(ByVal AnStep As AnStep)
        _3DOutFile.GetFrameHistory(AnStep.An, Nothing, 0, Nothing, 0, 0, False, Me, Nothing, Nothing, 255, False, True)
    End Sub
    ''' <summary>
    ''' Reads one strength value from the frame's response, found through this wall's ModelIndex and
    ''' the frame's WallIndex.
    ''' </summary>
    Public Function GetM(ByVal f As Frame, ByVal springIndex As Integer) As Single

        Dim indf As Integer = f.WallIndex
        Return model.Response.WallResponses(ModelIndex).FrameResponses(indf).SpringGroupResponses(11).SpringResponses(springIndex).Strength.Data(0)

    End Function

    ''' <summary>
    ''' Returns the first panel, else the first body, else the first frame, or Nothing for a wall
    ''' without any of these.
    ''' </summary>
    Public Function GetAnElement() As WallElement
        If Elements.Panels.Count > 0 Then
            Return Elements.Panels(0)
        End If
        If Elements.Bodies.Count > 0 Then
            Return Elements.Bodies(0)
        End If
        If Elements.Frames.Count > 0 Then
            Return Elements.Frames(0)

        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' True when any wall-0 frame flagged as Column lists this wall among its afference walls.
    ''' </summary>
    Public Function HasSomeColumn() As Boolean
        For Each f As Frame In model.Elements.Walls(0).Elements.Frames
            If f.Column AndAlso f.GeometryFrame.AfferenceWalls.Contains(Me) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Finds, across all walls, a frame on the same two node objects in either order. The frame
    ''' passed in is returned when there is none, so callers test identity to detect a duplicate.
    ''' </summary>
    Private Function CheckFrameSuperposition(ByVal f As Frame) As Frame
        For Each w As Wall In model.Elements.Walls
            For Each fr As Frame In w.Elements.Frames
                If f.Node(0) Is fr.Node(0) AndAlso f.Node(1) Is fr.Node(1) Then Return fr
                If f.Node(0) Is fr.Node(1) AndAlso f.Node(1) Is fr.Node(0) Then Return fr
            Next
        Next
        Return f
    End Function

    ''' <summary>
    ''' Collects the frames reported for this wall and, when IsOnReading is set and a response
    ''' exists, attaches their responses. The index i advances for every frame visited, not only
    ''' those added, so it tracks the position in wall 0's frame responses.
    ''' </summary>
    Public Overloads Function GetFrames(Optional ByVal IsOnReading As Object = True) As FrameCollection
        Dim i As Integer = 0
        Dim fc As FrameCollection = New FrameCollection
        ' For wall 0, frames of behaviour 2 or 3 are kept only if they have no afference walls or
        ' are columns; frames of any other behaviour are always kept.
        If Id = 0 Then
            For Each f As Frame In Elements.Frames
                If f.GetBehaviour = 2 OrElse f.GetBehaviour = 3 Then
                    If (f.GeometryFrame.AfferenceWalls IsNot Nothing AndAlso f.GeometryFrame.AfferenceWalls.Count = 0) Or f.Column Then

                        If IsOnReading AndAlso model.Response IsNot Nothing AndAlso model.Response.WallResponses(0).FrameResponses.Count > i Then
                            f.FrameResponse = model.Response.WallResponses(0).FrameResponses(i)
                        End If
                        fc.Add(f)
                    End If
                Else
                    If IsOnReading AndAlso model.Response IsNot Nothing AndAlso model.Response.WallResponses(0).FrameResponses.Count > i Then
                        f.FrameResponse = model.Response.WallResponses(0).FrameResponses(i)
                    End If
                    fc.Add(f)
                End If
                i += 1
            Next
        Else
            ' For other walls, the non-column frames of behaviour 2 or 3 whose first afference
            ' wall is this one, followed by this wall's own foundation beams.
            For Each f As Frame In model.Elements.Walls(0).Elements.Frames
                If (f.GetBehaviour = 2 OrElse f.GetBehaviour = 3) AndAlso f.GeometryFrame.AfferenceWalls.Count > 0 AndAlso f.GeometryFrame.AfferenceWalls(0).Id = Id AndAlso Not f.Column Then
                    If IsOnReading AndAlso model.Response IsNot Nothing AndAlso model.Response.WallResponses(0).FrameResponses.Count > i Then
                        f.FrameResponse = model.Response.WallResponses(0).FrameResponses(i)
                    End If
                    fc.Add(f)
                End If
                i += 1
            Next
            ' Foundation-beam responses come from the beam's own wall response at its WallIndex,
            ' not from the wall-0 list.
            For Each f As Frame In Elements.Frames
                If f.FoundationBeam AndAlso f.Wall IsNot Nothing AndAlso f.Wall.Id = Id Then
                    If IsOnReading AndAlso model.Response IsNot Nothing Then
                        f.FrameResponse = model.Response.WallResponses(f.Wall.ModelIndex).FrameResponses(f.WallIndex)
                    End If
                    fc.Add(f)
                End If
                i += 1
            Next
        End If
        Return fc
    End Function

    ''' <summary>
    ''' Removes the first occurrence of id when present; a Nothing list is ignored.
    ''' </summary>
    Private Sub RemoveIdfromList(ByRef currObjId As List(Of Integer), ByVal id As Integer)
        If currObjId IsNot Nothing Then
            If currObjId.Contains(id) Then currObjId.Remove(id)
        End If
    End Sub


End Class
