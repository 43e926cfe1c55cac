' Holds the model's collections of nodes, walls, vaults, foundations, loads, templates, materials,
' sections, element groups and analyses, and provides the methods that add, find-or-create,
' renumber and remove their entries. Most Add methods mark the model as loaded and draw ids from
' model.Numberer. Several pass the current count to the new item's constructor, and the matching
' Remove methods shift the ModelIndex of later items down before deleting at the item's own index.
' Node lookups go through model.Finder, and element creation and removal are handed to the owning
' Surface, with tree nodes and UI orders updated alongside. Before analysis,
' PrepareModelForExecution runs reinforced materials, material generation, restraints and their
' loads, model points, attach searches and section processing in that order, and the wall at index
' 0 is treated apart from the others in restraint generation and in the column queries.
Imports System
Imports BaseLyr
Imports dxi
Imports lang3dm
Imports ThemeManagementUI
Imports System.Runtime.InteropServices

''' <summary>
''' The public fields are read and written directly by callers. The methods reach the same
''' collections both through Me and through model.Elements, so both paths must point at the same
''' data.
''' </summary>
Public Class ModelElementManager
    ''' <summary>
    ''' Back-reference to the owning model. The constructor assigns it first because AUModal is
    ''' built from it, and nearly every Add method sets its Loaded flag.
    ''' </summary>
    Public model As Model
    ''' <summary>
    ''' Geometric nodes. A node's ModelIndex is its position here: AddNode gives a new node
    ''' Nodes.Count, and RemoveNode shifts the later indices down before removing.
    ''' </summary>
    Public Nodes As NodeCollection
    ''' <summary>
    ''' Nodes of the computational mesh, kept under the same index rule as Nodes through
    ''' AddComputationalNode and RemoveComputationalNode. Removal also drops the node from the
    ''' CorrespondingComputationalNodes lists of the geometric nodes.
    ''' </summary>
    Public ComputationalNodes As NodeCollection
    ''' <summary>
    ''' Walls in ModelIndex order. The wall at index 0 is handled apart: GenerateRestraints works on
    ''' it directly and calls the per-wall generator only for later walls, and SomeColumns and
    ''' SomeElemensFrom3D look only at its frames.
    ''' </summary>
    Public Walls As WallCollection
    ''' <summary>
    ''' Vaults share one index range with Walls through AllSurfacesCount, IsWallSurface and
    ''' GetSurface, and they come after all walls in that range.
    ''' </summary>
    Public Vaults As VaultCollection
    ''' <summary>
    ''' Not created by the constructor, so it is Nothing after construction.
    ''' </summary>
    Public Telai As List(Of Wall)
    Public CBAggregates As CBAggregateCollection
    Public ThickFrames As ThickFrameCollection
    Public TFPolygons As TFPolygonCollection
    Public CornerStones As CornerStoneCollection
    ''' <summary>
    ''' Filled by AddComputationalCornerStone, which appends without the proximity check
    ''' AddCornerStone(p) applies to CornerStones.
    ''' </summary>
    Public ComputationalCornerStones As CornerStoneCollection
    Public TraceCaps As TraceCapCollection
    Public Pilasters As PilasterCollection
    Public PointFoundations As PointFoundationCollection
    Public FloorLoadAreas As FLAreaCollection
    Public LoadSpans As LoadSpanCollection
    Public LoadPoints As LoadPointCollection
    ''' <summary>
    ''' Single area-load fields for wind pressure and terrain thrust. Like LoadsVert, they are not
    ''' assigned by the constructor.
    ''' </summary>
    Public WindPressureAreaLoad As FLArea
    Public TerrainThrustAreaLoad As FLArea
    Public LoadCombos As LoadComboCollection
    Public LoadsVert As LoadCombo
    ''' <summary>
    ''' UpdateDictionary renames these by condition type when the display language changes.
    ''' </summary>
    Public LoadConditions As LoadConditionCollection
    Public PanelTemplates As PastableFormatCollection
    Public RCWallTemplates As PastableFormatCollection
    Public FrameTemplates As PastableFormatCollection
    Public FoundationTemplates As PastableFormatCollection
    Public FloorTemplates As PastableFormatCollection
    Public NLinkTemplates As PastableFormatCollection
    Public TerrainThrustTemplates As PastableFormatCollection
    ''' <summary>
    ''' The Default...Template fields are not assigned by the constructor and are Nothing until set.
    ''' </summary>
    Public DefaultPanelTemplate As MasonryWallTemplate
    Public DefaultFrameTemplate As FrameTemplate
    Public DefaultFoundationTemplate As FoundationTemplate
    Public DefaultFloorTemplate As FloorTemplate
    Public DefaultNLinkTemplate As NLinkTemplate
    Public MasonryMaterials As PastableFormatCollection      ' COLLEZIONE DI MATERIALI MASONRYMATERIAL
    Public HLEMaterials As PastableFormatCollection
    Public SteelMaterials As PastableFormatCollection
    Public ConcreteMaterials As PastableFormatCollection
    Public FULinears As PastableFormatCollection
    Public FUElastoPlastics As PastableFormatCollection
    Public MRLinears As PastableFormatCollection
    Public MRElastoPlastics As PastableFormatCollection
    Public FrameSections As PastableFormatCollection
    Public FloorSections As PastableFormatCollection
    Public SectionShapes As SectionShapeCollection
    Public ReinforcementSchemes As ReinforcementSchemeCollection
    Public GroundMotions As PastableFormatCollection
    Public Recorders As RecorderCollection
    Public CAMStripes As PastableFormatCollection
    Public Fibers As PastableFormatCollection
    Public Analyses As AnalysisCollection
    ''' <summary>
    ''' Created inline at declaration rather than in the constructor, as FrameCheckNodes is below.
    ''' </summary>
    Public AnalysisVertOpts As New AnalysisParameters
    Public AUStatics As AUStaticCollection
    Public AUDynamics As AUDynamicCollection
    ''' <summary>
    ''' The single modal analysis. It is created in the constructor and listed by
    ''' RecompileAnalysisCombo only once it is executed or incomplete.
    ''' </summary>
    Public AUModal As AUModal
    Public ElementGroups As ElementGroupCollection
    ''' <summary>
    ''' The Dummy... element fields are not assigned anywhere in this class.
    ''' </summary>
    Public DummyPanel As Panel
    Public DummyBody As Body
    Public DummyFrame As Frame
    Public DummyRestraint As Restraint
    Public DummyLoadElement As LoadElement
    ''' <summary>
    ''' UpdateControlPoints replaces this with a fresh empty collection rather than clearing it.
    ''' </summary>
    Public ControlPoints As NodeCollection
    Public PBRefPoints As TDBSnapPointCollection
    Public PBGuidelines As TDBGuideLineCollection
    Public WBRefPoints As TDBSnapPointCollection
    Public WBGuidelines As TDBGuideLineCollection
    Public FrameCheckNodes As New List(Of FrameCheckNodo)
    Public ReinforcementNodeTemplates As PastableFormatCollection

    ''' <summary>
    ''' Creates every collection field listed above except Telai. The area loads, LoadsVert, the
    ''' default templates and the dummy elements are also left Nothing, and the two
    ''' inline-initialized fields already exist.
    ''' </summary>
    Sub New(ByVal m As Model)
        ' Assigned before anything else so the AUModal built further down receives a model rather
        ' than Nothing.
        model = m
        Nodes = New NodeCollection()
        ComputationalNodes = New NodeCollection()
        Walls = New WallCollection()
        Vaults = New VaultCollection
        LoadCombos = New LoadComboCollection()
        TraceCaps = New TraceCapCollection()
        ThickFrames = New ThickFrameCollection()
        TFPolygons = New TFPolygonCollection
        CBAggregates = New CBAggregateCollection
        FloorLoadAreas = New FLAreaCollection
        LoadSpans = New LoadSpanCollection
        LoadPoints = New LoadPointCollection
        MasonryMaterials = New PastableFormatCollection
        HLEMaterials = New PastableFormatCollection
        SteelMaterials = New PastableFormatCollection
        ConcreteMaterials = New PastableFormatCollection
        FULinears = New PastableFormatCollection
        FUElastoPlastics = New PastableFormatCollection
        MRLinears = New PastableFormatCollection
        MRElastoPlastics = New PastableFormatCollection
        FrameSections = New PastableFormatCollection
        ReinforcementSchemes = New ReinforcementSchemeCollection
        FloorSections = New PastableFormatCollection
        SectionShapes = New SectionShapeCollection
        GroundMotions = New PastableFormatCollection
        AUStatics = New AUStaticCollection
        ' The modal analysis gets a localized name from the dictionary, the SLEQuasiPermanente
        ' combination type and Nothing as its last argument.
        AUModal = New AUModal(model, Language.GetFromDictionary("ModelElementManager", "ModelElementManager_Msg001"), LoadCombination.CombinationTypeEnum.SLEQuasiPermanente, Nothing)
        AUDynamics = New AUDynamicCollection
        Recorders = New RecorderCollection()
        Analyses = New AnalysisCollection()
        ElementGroups = New ElementGroupCollection()
        ControlPoints = New NodeCollection
        PanelTemplates = New PastableFormatCollection
        RCWallTemplates = New PastableFormatCollection
        FrameTemplates = New PastableFormatCollection
        FoundationTemplates = New PastableFormatCollection
        FloorTemplates = New PastableFormatCollection
        NLinkTemplates = New PastableFormatCollection
        PBRefPoints = New TDBSnapPointCollection()
        PBGuidelines = New TDBGuideLineCollection()
        WBRefPoints = New TDBSnapPointCollection()
        WBGuidelines = New TDBGuideLineCollection()
        LoadConditions = New LoadConditionCollection
        CornerStones = New CornerStoneCollection
        ComputationalCornerStones = New CornerStoneCollection
        CAMStripes = New PastableFormatCollection
        Fibers = New PastableFormatCollection
        Pilasters = New PilasterCollection
        PointFoundations = New PointFoundationCollection
        TerrainThrustTemplates = New PastableFormatCollection
        ReinforcementNodeTemplates = New PastableFormatCollection
    End Sub

    ''' <summary>
    ''' Refreshes the localized captions (Text1) or names of regulations, section formats,
    ''' templates, materials and load conditions from the language dictionary. Captions are picked
    ''' per item type, so an item whose type matches no Select Case branch keeps its previous text.
    ''' </summary>
    Public Sub UpdateDictionary()

        ' Regulations and the section objects refresh their own texts. The remaining collections
        ' get one fixed dictionary entry per collection, or per subtype where a Select Case
        ' follows.
        For Each reg As Regulation In model.Regulations
            reg.UpdateDictionary()
        Next
        model.SectionLibraryFormat.UpdateDictionary()
        Me.SectionShapes.UpdateDictionary()
        For Each s As Section In Me.FrameSections
            s.UpdateDictionary()
        Next
        ' Every panel template gets the same caption, and the same holds for RC wall, floor, CAM
        ' stripe, fiber and terrain-thrust templates with their own entries.
        For Each p As PastableFormat In Me.PanelTemplates
            p.Text1 = Language.GetFromDictionary("Model", "Model_Msg009")
        Next
        For Each p As PastableFormat In Me.RCWallTemplates
            p.Text1 = Language.GetFromDictionary("Model", "Model_Msg010")
        Next
        ' With MixedStructuresAddOn, frame templates are captioned by FrameType (Beam2D, Beam3D or
        ' Column). Without it, every frame template gets one common caption whatever its type.
        If Me.model.UserInfo.MixedStructuresAddOn Then
            For Each p As FrameTemplate In Me.FrameTemplates
                Select Case p.FrameType
                    Case FrameTemplate.FrameTypeEnum.Beam2D
                        p.Text1 = Language.GetFromDictionary("Model", "Model_Msg011")
                    Case FrameTemplate.FrameTypeEnum.Beam3D
                        p.Text1 = Language.GetFromDictionary("Model", "Model_Msg012")
                    Case FrameTemplate.FrameTypeEnum.Column
                        p.Text1 = Language.GetFromDictionary("Model", "Model_Msg013")
                End Select
            Next
        Else
            For Each p As PastableFormat In Me.FrameTemplates
                p.Text1 = Language.GetFromDictionary("Model", "Model_Msg014")
            Next
        End If
        ' Foundation templates are captioned by shape. Only Line and Point are handled, so any
        ' other shape keeps its old caption.
        For Each p As FoundationTemplate In Me.FoundationTemplates
            Select Case p.FoundationShape
                Case FoundationTemplate.FoundationShapeEnum.Line
                    p.Text1 = Language.GetFromDictionary("Model", "Model_Msg015")
                Case FoundationTemplate.FoundationShapeEnum.Point
                    p.Text1 = Language.GetFromDictionary("Model", "Model_Msg016")
            End Select
        Next
        For Each p As PastableFormat In Me.FloorTemplates
            p.Text1 = Language.GetFromDictionary("Model", "Model_Msg017")
        Next

        For Each p As PastableFormat In Me.CAMStripes
            p.Text1 = Language.GetFromDictionary("Model", "Model_Msg018")
        Next
        For Each p As PastableFormat In Me.Fibers
            p.Text1 = Language.GetFromDictionary("Model", "Model_Msg019")
        Next

        For Each p As PastableFormat In Me.TerrainThrustTemplates
            p.Text1 = Language.GetFromDictionary("Model", "Model_Msg023")
        Next
        ' Load condition Name, not just a caption, is overwritten for the seven listed types, so a
        ' user-typed name on one of these types is replaced. Conditions of other types keep their
        ' name.
        For Each cond As LoadCondition In Me.LoadConditions
            Select Case cond.ConditionType
                Case LoadCondition.TypeCodeEnum.StructuralPermanent
                    cond.Name = Language.GetFromDictionary("Model", "Model_Msg024")
                Case LoadCondition.TypeCodeEnum.NonStructuralPermanent
                    cond.Name = Language.GetFromDictionary("Model", "Model_Msg025")
                Case LoadCondition.TypeCodeEnum.NonStructuralPermanentDefined
                    cond.Name = Language.GetFromDictionary("Model", "Model_Msg026")
                Case LoadCondition.TypeCodeEnum.Variable
                    cond.Name = Language.GetFromDictionary("Model", "Model_Msg027")
                Case LoadCondition.TypeCodeEnum.Point
                    cond.Name = Language.GetFromDictionary("Model", "Model_Msg028")
                Case LoadCondition.TypeCodeEnum.WindPressure
                    cond.Name = Language.GetFromDictionary("Model", "Model_Msg029")
                Case LoadCondition.TypeCodeEnum.TerrainThrust
                    cond.Name = Language.GetFromDictionary("Model", "Model_Msg030")
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Creates a geometric node and adds it unless AddIfNotPresent rejects it as a duplicate within
    ''' Tol. On a rejection Nothing is returned, and the caller has to find the existing node
    ''' itself. ExcludeUnUsed is passed straight to AddIfNotPresent.
    ''' </summary>
    Public Function AddNode(ByVal id As Integer, ByVal x As Single, ByVal y As Single, ByVal z As Single, Optional ByVal Tol As Single = 0.0, Optional ByVal ExcludeUnUsed As Boolean = False) As Node
        ' A negative id means "generate": GenerateNextNodeId receives its positive value, so -5
        ' becomes GenerateNextNodeId(5). A zero or positive id is used as it is.
        If id < 0 Then id = model.Numberer.GenerateNextNodeId(-id)
        ' Loaded is set even when the node turns out to be a duplicate and is not added.
        model.Loaded = True
        Dim rv As Node
        ' Nodes.Count is the position the node takes if it is added, which keeps ModelIndex equal
        ' to its place in Nodes.
        Dim n As Node = New Node(model, id, Nodes.Count, x, y, z)
        If Me.Nodes.AddIfNotPresent(n, Tol, ExcludeUnUsed) Then
            rv = n
        Else
            rv = Nothing
        End If
        Return rv
    End Function


    ''' <summary>
    ''' Appends a node with id 0 at the origin and skips the duplicate check, so several such nodes
    ''' can sit at the same point.
    ''' </summary>
    Public Function AddNode() As Node
        model.Loaded = True
        Dim n As Node = New Node(model, 0, Nodes.Count, 0, 0, 0)
        Me.Nodes.Add(n)
        Return n
    End Function

    Public Function AddNode(ByVal id As Integer, ByVal x As Single, ByVal y As Single, ByVal z As Single, ByVal nx As Single, ByVal ny As Single, ByVal nz As Single, ByVal th As Single) As Node
    End Function

    ''' <summary>
    ''' Same pattern as AddNode for the computational mesh, but the default tolerance is 1 instead
    ''' of 0. Negative ids are resolved through GenerateNextComputationalNodeId.
    ''' </summary>
    Public Function AddComputationalNode(ByVal id As Integer, ByVal x As Single, ByVal y As Single, ByVal z As Single, Optional ByVal tol As Single = 1.0F) As Node
        If id < 0 Then id = model.Numberer.GenerateNextComputationalNodeId(-id)
        model.Loaded = True
        Dim rv As Node
        Dim n As Node = New Node(model, id, ComputationalNodes.Count, x, y, z)
        If Me.ComputationalNodes.AddIfNotPresent(n, tol) Then
            rv = n
        Else
            rv = Nothing
        End If
        Return rv
    End Function

    ''' <summary>
    ''' Unchecked append with id 0 at the origin, like the parameterless AddNode.
    ''' </summary>
    Public Function AddComputationalNode() As Node
        model.Loaded = True
        Dim n As Node = New Node(model, 0, ComputationalNodes.Count, 0, 0, 0)
        Me.ComputationalNodes.Add(n)
        Return n
    End Function

    Public Function QuadCatchNode(ByVal id As Integer, ByVal x As Single, ByVal y As Single, ByVal z As Single, ByVal nx As Single, ByVal ny As Single, ByVal nz As Single, Optional ByVal th As Single = 0, Optional ByVal TolType As ModelElementFinder.ToleranceType = ModelElementFinder.ToleranceType.Pick, Optional ByVal DontCheckCS As Boolean = False, Optional ByVal PrefereUsed As Boolean = False) As Node
        Dim n As Node = Nothing
        If Not DontCheckCS Then
            Dim pt As New TDBPoint(x, y)
            Dim cs As CornerStone

            For Each cs In model.Elements.CornerStones
            Next
        End If

        If n Is Nothing Then

            n = AddNode(model.Numberer.GenerateNextNodeId(id), x, y, z, nx, ny, nz, th)
            If n Is Nothing Then

            End If
        Else
            If n.Normal Is Nothing Then
                n.thickness = th
                n.Normal = New Vector3F(nx, ny, nz)
            Else
                n.Normal.x = 0.5 * (n.Normal.x + nx)
                n.Normal.y = 0.5 * (n.Normal.y + ny)
                n.Normal.z = 0.5 * (n.Normal.z + nz)
                n.Normal.Normalize()
                n.thickness = 0.5 * (n.thickness + th)
            End If

        End If
        Return n
    End Function

    ''' <summary>
    ''' Unpacks the vector into x, y and z and defers to the coordinate overload.
    ''' </summary>
    Public Function CatchNode(ByVal id As Integer, ByVal pt As Vector3F, Optional ByVal TolType As ModelElementFinder.ToleranceType = ModelElementFinder.ToleranceType.Pick) As Node
        Return CatchNode(id, pt.x, pt.y, pt.z, TolType)
    End Function


    ''' <summary>
    ''' The plan point supplies x and y, and level becomes z.
    ''' </summary>
    Public Function CatchNode(ByVal id As Integer, ByVal PlanPoint As TDBPoint, ByVal level As Single, Optional ByVal TolType As ModelElementFinder.ToleranceType = ModelElementFinder.ToleranceType.Pick) As Node
        Return CatchNode(id, PlanPoint.x, PlanPoint.y, level, TolType)
    End Function

    ''' <summary>
    ''' Find-or-create. It returns an existing node within the tolerance of TolType, or else adds a
    ''' new one. The same tolerance from Finder.GetTolerance goes to AddIfNotPresent, so both checks
    ''' use one distance, but AddNode can still return Nothing if it finds a duplicate the finder
    ''' did not report.
    ''' </summary>
    Public Function CatchNode(ByVal id As Integer, ByVal x As Single, ByVal y As Single, ByVal z As Single, Optional ByVal TolType As ModelElementFinder.ToleranceType = ModelElementFinder.ToleranceType.Pick, Optional ByVal PrefereUsed As Boolean = False)
        Dim n As Node = model.Finder.InspectNode(x, y, z, TolType, PrefereUsed)
        If n Is Nothing Then
            ' The id passes through GenerateNextNodeId here whatever its sign, and PrefereUsed
            ' becomes AddNode's ExcludeUnUsed flag.
            n = AddNode(model.Numberer.GenerateNextNodeId(id), x, y, z, model.Finder.GetTolerance(TolType), PrefereUsed)
        End If
        Return n
    End Function

    ''' <summary>
    ''' Vector overload that unpacks the point into x, y and z.
    ''' </summary>
    Public Function CatchComputationalNode(ByVal id As Integer, ByVal point As Vector3F, Optional ByVal TolType As ModelElementFinder.ToleranceType = ModelElementFinder.ToleranceType.Pick) As Node
        Return CatchComputationalNode(id, point.x, point.y, point.z, TolType)
    End Function

    ''' <summary>
    ''' Find-or-create for computational nodes. The finder and AddIfNotPresent get the same
    ''' tolerance, and ids come from GenerateNextComputationalNodeId.
    ''' </summary>
    Public Function CatchComputationalNode(ByVal id As Integer, ByVal x As Single, ByVal y As Single, ByVal z As Single, Optional ByVal TolType As ModelElementFinder.ToleranceType = ModelElementFinder.ToleranceType.Pick) As Node
        Dim n As Node = model.Finder.InspectComputationalNode(x, y, z, TolType)
        If n Is Nothing Then
            n = AddComputationalNode(model.Numberer.GenerateNextComputationalNodeId(id), x, y, z, model.Finder.GetTolerance(TolType))
        End If
        Return n
    End Function


    ''' <summary>
    ''' Creates a wall and its tree node. The id always goes through GenerateNextWallId. If the
    ''' result is 0, the wall hangs on the shared trOutOfPlane tree node instead of a new node under
    ''' Walls, and its tag and icons are left alone. Unless IsReading is set, such a wall also gets
    ''' one starting trace.
    ''' </summary>
    Public Function AddWall(ByVal id As Integer, Optional ByVal IsReading As Boolean = False) As Wall
        id = model.Numberer.GenerateNextWallId(id)
        model.Loaded = True
        Dim w As Wall
        ' mistake is simply id = 0 and decides the tree handling below.
        Dim mistake As Boolean
        If id = 0 Then
            mistake = True
        Else
            mistake = False
        End If
        Dim tn_w As System.Windows.Forms.TreeNode
        If mistake Then
            tn_w = model.Tree.trOutOfPlane
        Else

            ' The label is the localized prefix followed by the id, so id 7 ends in "7". The
            ' TreeNodeTag stores the dictionary keys and the id, and it wraps whatever Tag the new
            ' node held.
            tn_w = model.Tree.Walls.Nodes.Add(Language.GetFromDictionary("ModelElementManager", "ModelElementManager_Msg002") & Trim(Val(id)))
            tn_w.Tag = New TreeNodeTag("ModelElementManager", "ModelElementManager_Msg002", Trim(Val(id)), tn_w.Tag, "")
        End If
        ' mn is never assigned, so the Wall constructor receives Nothing for it.
        Dim mn As System.Windows.Forms.MenuItem
        ' Walls.Count before the Add is passed as the wall's position, in step with the
        ' renumbering in RemoveWall.
        w = New Wall(id, Me.model, Walls.Count, tn_w, mn)
        Walls.Add(w)
        If Not mistake Then
            ' The tag can point back to the wall only after the wall exists, which is why this
            ' comes after construction.
            CType(tn_w.Tag, TreeNodeTag).Tag = w
            tn_w.ImageIndex = model.InfoProvider.ElementTypeIconIndex(ElementType.Wall)
            tn_w.SelectedImageIndex = model.InfoProvider.ElementTypeIconIndex(ElementType.Wall)
        End If
        ' A new id-0 wall starts with one trace whose corner stones lie at plan points (0,0) and
        ' (1,0). AddCornerStone reuses stones already at those points. The trace index is read
        ' from GetLastIndex before AddTrace runs, so it is one above the highest index present
        ' beforehand.
        If id = 0 And Not IsReading Then
            Dim newindext As Integer = w.Traces.GetLastIndex + 1
            Dim tr As Trace = w.AddTrace(0, 1, 0, 1, Nothing, Nothing, False)
            tr.Index = newindext
            Dim cs1, cs2 As CornerStone
            cs1 = tr.model.Elements.AddCornerStone(New TDBPoint(0, 0))
            cs2 = tr.model.Elements.AddCornerStone(New TDBPoint(1, 0))
            tr.SetCornerStones(cs1, cs2, False)
            tr.wall = w
            tr.ModifiedState.SetModifiedGeometry()
        End If

        Return w
    End Function

    ''' <summary>
    ''' This and the similar Add methods below for foundations, panels, quads, vertexes, bodies,
    ''' frames, links and interfaces set Loaded and hand creation to the given Surface, which holds
    ''' those elements.
    ''' </summary>
    Public Function AddRestraint(ByVal w As Surface) As Restraint
        model.Loaded = True
        Return w.AddRestraint()
    End Function

    Public Function AddLineFoundation(ByVal w As Surface) As LineFoundation
        model.Loaded = True
        Return w.AddLineFoundation()
    End Function

    ''' <summary>
    ''' Builds a section with a generic shape from raw properties and registers it in FrameSections
    ''' and, by id, in StringListSections. RemoveFrameSection deletes from both lists at the
    ''' section's Index, so the two lists must stay in the same order.
    ''' </summary>
    Public Function AddFrameSection(ByVal id As String, ByVal Area As Single, ByVal I2 As Single, ByVal I3 As Single, ByVal FP2 As Single, ByVal FP3 As Single, ByVal Mass As Single, ByVal SW As Single) As Section
        model.Loaded = True
        Dim s As New Section(id, model, CStr(False))
        s.Shape = New SectionShapeGeneric
        ' FP2 and FP3 are each passed twice, filling two pairs of Sett's parameters with the same
        ' values.
        CType(s.Shape, SectionShapeGeneric).Sett(Area, I2, I3, FP2, FP3, FP2, FP3, Mass, SW)
        Me.FrameSections.Add(s)
        model.StringListSections.Add(id)
        Return s
    End Function

    ''' <summary>
    ''' Returns an existing stone whose point lies less than 0.0001 from p. Otherwise it adds a new
    ''' stone whose Index is its position. With stones at (0,0) and (1,0), a request for (1,
    ''' 0.00005) returns the second stone, and a request for (2,0) appends a third one with Index 2.
    ''' </summary>
    Public Function AddCornerStone(ByVal p As TDBPoint) As CornerStone
        Dim cs As CornerStone = (From x As CornerStone In CornerStones Where (x.Point.Subtracted(p).Abs < 0.0001)).FirstOrDefault
        If cs Is Nothing Then
            cs = New CornerStone(p)
            CornerStones.Add(cs)
            cs.Index = CornerStones.Count - 1
        End If

        Return cs
    End Function

    ''' <summary>
    ''' Appends without the proximity check and without setting Index.
    ''' </summary>
    Public Function AddCornerStone() As CornerStone
        Dim cs As CornerStone = New CornerStone()
        Me.CornerStones.Add(cs)
        Return cs
    End Function

    Public Function AddComputationalCornerStone() As CornerStone
        Dim cs As CornerStone = New CornerStone()
        Me.ComputationalCornerStones.Add(cs)
        Return cs
    End Function

    ''' <summary>
    ''' Creates a ground motion from its id, file, time step and scale and appends it. The tree is
    ''' not refreshed here; UpdateGroundMotionTree does that.
    ''' </summary>
    Public Sub AddGroundMotion(ByVal id As String, ByVal file As String, ByVal dt As Single, ByVal scale As Single)
        Dim gm As New GroundMotion(model, id, file, dt, scale)
        Me.GroundMotions.Add(gm)
    End Sub

    ''' <summary>
    ''' Rebuilds the ground-motion tree from scratch with one node per motion, labelled with its
    ''' Name and in collection order, all using image index 15 for both states.
    ''' </summary>
    Public Sub UpdateGroundMotionTree()
        model.Tree.GroundMotions.Nodes.Clear()
        For Each gm As GroundMotion In Me.GroundMotions
            Dim tn_gm As System.Windows.Forms.TreeNode = model.Tree.GroundMotions.Nodes.Add(gm.Name)
            tn_gm.ImageIndex = 15
            tn_gm.SelectedImageIndex = 15
        Next
    End Sub

    Public Function AddPanel(ByVal w As Surface) As Panel
        model.Loaded = True
        Return w.AddPanel()
    End Function

    Public Function AddQuad(ByVal w As Surface) As Quad
        model.Loaded = True
        Return w.AddQuad()
    End Function

    Public Function AddVertex(ByVal w As Surface) As Vertex
        model.Loaded = True
        Return w.AddVertex()
    End Function

    ''' <summary>
    ''' Resolves the three node ids through Finder.FindNode and forwards the nodes to the node
    ''' overload.
    ''' </summary>
    Public Function AddVertex(ByVal id As Integer, ByVal w As Surface, ByVal n1 As Integer, ByVal n2 As Integer, ByVal n3 As Integer, ByVal mass As Single, ByVal swmass As Single) As Vertex
        model.Loaded = True
        Dim n(3) As Node
        n(0) = model.Finder.FindNode(n1)
        n(1) = model.Finder.FindNode(n2)
        n(2) = model.Finder.FindNode(n3)
        Return AddVertex(id, w, n(0), n(1), n(2), mass, swmass)
    End Function

    ''' <summary>
    ''' Node overload. It forwards the id, the three nodes and both mass values to the Surface.
    ''' </summary>
    Public Function AddVertex(ByVal id As Integer, ByVal w As Surface, ByVal n1 As Node, ByVal n2 As Node, ByVal n3 As Node, ByVal mass As Single, ByVal swmass As Single) As Vertex
        model.Loaded = True
        Return w.AddVertex(id, n1, n2, n3, mass, swmass)
    End Function

    Public Function AddBody(ByVal w As Surface) As Body
        model.Loaded = True
        Return w.AddBody()
    End Function

    Public Function AddCompoundBody(ByVal w As Surface) As CompoundBody
        model.Loaded = True
        Return w.AddCompoundBody()
    End Function

    Public Function AddFrame(ByVal w As Surface) As Frame
        model.Loaded = True
        Return w.AddFrame()
    End Function

    ''' <summary>
    ''' Rejects degenerate beams. If the geometric ends or the computational ends coincide, Nothing
    ''' is returned before Loaded is set or a frame id is drawn from the Numberer.
    ''' </summary>
    Public Function AddFoundationBeam(ByVal w As Surface, ByVal n1 As Node, ByVal n2 As Node, ByVal cn1 As Node, ByVal cn2 As Node, ByVal format As FoundationTemplate, ByVal nDiv As Integer, ByVal DivideMax As Single, ByVal DivideEff As Single, ByVal TraceDirection As Trace, ByVal SectionOrientation As Frame.SectionOrientationEnum, ByVal SectionBias As Single, ByVal trace As Trace) As Frame
        If n1.Coincide(n2) OrElse cn1.Coincide(cn2) Then
            Return Nothing
        Else
            model.Loaded = True
            Dim id As Integer = model.Numberer.GenerateNextFrameId
            Return w.AddFoundationBeam(id, n1, n2, cn1, cn2, format, nDiv, DivideMax, DivideEff, TraceDirection, SectionOrientation, SectionBias, trace)
        End If
    End Function

    Public Function AddNLink(ByVal w As Surface) As NLink
        model.Loaded = True
        Return w.AddNLink()
    End Function

    Public Function AddInterface(ByVal w As Surface) As _Interface
        model.Loaded = True
        Return w.AddInterface()
    End Function

    ''' <summary>
    ''' The two node ids name computational nodes, looked up through FindComputationalNode. The
    ''' type, id and element triples for both sides are forwarded unchanged.
    ''' </summary>
    Public Function AddInterface(ByVal id As Integer, ByVal w As Surface, ByVal n1 As Integer, ByVal n2 As Integer, ByVal e1type As Integer, ByVal e1id As Integer, ByVal e1elem As Integer, ByVal e2type As Integer, ByVal e2id As Integer, ByVal e2elem As Integer) As _Interface
        model.Loaded = True
        Dim n(1) As Node
        n(0) = model.Finder.FindComputationalNode(n1)
        n(1) = model.Finder.FindComputationalNode(n2)
        Return w.AddInterface(id, n(0), n(1), e1type, e1id, e1elem, e2type, e2id, e2elem)
    End Function

    ''' <summary>
    ''' LoadCombos.Count before the Add is the combo's index, and the name is appended to
    ''' StringListLoadCombo so that list grows with the collection.
    ''' </summary>
    Public Function AddLoadCombo(ByVal Name As String, Optional ByVal Gravity As Boolean = False) As LoadCombo
        model.Loaded = True
        Dim lc As New LoadCombo(Name, LoadCombos.Count, Me.model, Gravity)
        Me.LoadCombos.Add(lc)
        model.StringListLoadCombo.Add(Name)
        Return lc
    End Function

    ''' <summary>
    ''' Rebuilds StringListLoadCombo as one localized leading entry followed by every combo name in
    ''' order. RemoveLoadCombo allows for that leading entry when it computes positions.
    ''' </summary>
    Public Function RecompileStringListLoads()
        model.StringListLoadCombo.Clear()
        model.StringListLoadCombo.Add(Language.GetFromDictionary("ModelElementManager", "ModelElementManager_Msg004"))
        Dim lc As LoadCombo
        For Each lc In LoadCombos
            model.StringListLoadCombo.Add(lc.Name)
        Next
    End Function

    ''' <summary>
    ''' The AddModesAn, AddStaticAn and AddDynamicAn overloads each append the analysis to Analyses
    ''' and queue an AddAnalysis UI order holding a prefixed label, the analysis and no icon. The
    ''' full overloads pass every setting at once, and the name-only ones build a bare analysis.
    ''' </summary>
    Public Function AddModesAn(ByVal Name As String, ByVal IC As String, ByVal AnStep As Integer, ByVal nModes As Integer, ByVal stato As Integer, ByVal rec As Recorder) As Modes
        model.Loaded = True
        Dim modesan As New Modes
        modesan.Sett(model, Name, IC, AnStep, nModes, stato, rec)
        Me.Analyses.Add(modesan)
        model.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.AddAnalysis, New Object() {Language.GetFromDictionary("ModelElementManager", "ModelElementManager_Msg005") & Name, modesan, Nothing})
        Return modesan
    End Function

    ''' <summary>
    ''' Only the model is set here; every other setting is left as a new Modes holds it, and Name is
    ''' used only for the UI label.
    ''' </summary>
    Public Function AddModesAn(ByVal Name As String) As Modes
        model.Loaded = True
        Dim modesan As New Modes
        modesan.model = model
        Analyses.Add(modesan)
        model.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.AddAnalysis, New Object() {Language.GetFromDictionary("ModelElementManager", "ModelElementManager_Msg006") & Name, modesan, Nothing})
        Return modesan
    End Function

    Public Function AddStaticAn(ByVal Name As String, ByVal IC As String, ByVal DT As Single, ByVal Loads() As StaticLoadData, ByVal Func() As LoadFunction, ByVal nStep As Integer, ByVal stato As Integer, ByVal MaxSteps As Integer, ByVal MaxIter As Integer, ByVal auto_save As Integer, ByVal save_step As Integer, ByVal tolerance As Single) As StaticAnalysis
        model.Loaded = True
        Dim statican As New StaticAnalysis(Name, IC, DT, Loads, Func, nStep, stato, MaxSteps, MaxIter, auto_save, save_step, tolerance, model)
        Me.Analyses.Add(statican)

        ' Unlike the other analysis overloads, the label prefix here is a fixed literal rather
        ' than a dictionary entry.
        model.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.AddAnalysis, New Object() {"Statica: " & Name, statican, Nothing})
        Return statican
    End Function

    Public Function AddStaticAn(ByVal Name As String) As StaticAnalysis
        model.Loaded = True
        Dim statican As New StaticAnalysis(Name, model)
        Me.Analyses.Add(statican)


        model.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.AddAnalysis, New Object() {Language.GetFromDictionary("ModelElementManager", "ModelElementManager_Msg007") & Name, statican, Nothing})
        Return statican
    End Function

    Public Function AddDynamicAn(ByVal Name As String, ByVal IC As String, ByVal NAcc As Integer, ByVal AccDT As Single, ByVal DTSub As Single, ByVal TimeStart As Single, ByVal TimeEnd As Single, ByVal nStep As Integer, ByVal stato As Integer, ByVal max_steps As Integer, ByVal max_iter As Integer, ByVal auto_save As Integer, ByVal save_step As Integer) As DynamicAnalysis
        model.Loaded = True
        Dim dynalysis As New DynamicAnalysis(Name, IC, NAcc, AccDT, DTSub, TimeStart, TimeEnd, nStep, stato, max_steps, max_iter, auto_save, save_step, model)
        Me.Analyses.Add(dynalysis)

        model.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.AddAnalysis, New Object() {Language.GetFromDictionary("ModelElementManager", "ModelElementManager_Msg008") & Name, dynalysis, Nothing})
        Return dynalysis
    End Function

    Public Function AddDynamicAn(ByVal Name As String) As DynamicAnalysis
        model.Loaded = True
        Dim dynalysis As New DynamicAnalysis(Name, model)
        Me.Analyses.Add(dynalysis)
        model.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.AddAnalysis, New Object() {Language.GetFromDictionary("ModelElementManager", "ModelElementManager_Msg009") & Name, dynalysis, Nothing})

        Return dynalysis
    End Function

    ''' <summary>
    ''' ElementGroups.Count before the Add is passed to the constructor, and AssignColor gets the
    ''' count after the Add minus one, which is the same number. The colour therefore follows the
    ''' group's position.
    ''' </summary>
    Public Function AddElementGroup(ByVal Name As String) As ElementGroup
        Dim eg As New ElementGroup(model, Name, ElementGroups.Count, model.Tree.Groups)
        Me.ElementGroups.Add(eg)
        eg.AssignColor(Me.ElementGroups.Count - 1)
        Return eg
    End Function

    ''' <summary>
    ''' Adds an existing group. Its colour follows its new position, but its ModelIndex is not
    ''' changed here.
    ''' </summary>
    Public Sub AddElementGroup(ByVal eg As ElementGroup)
        Me.ElementGroups.Add(eg)
        eg.AssignColor(Me.ElementGroups.Count - 1)
    End Sub

    ''' <summary>
    ''' idx is the group's position in ElementGroups.
    ''' </summary>
    Public Sub AddElementToGroup(ByVal idx As Integer, ByVal ei As Element)
        Dim eg As ElementGroup = Me.ElementGroups(idx)
        eg.Add(ei)
    End Sub

    Public Sub AddElementToGroup(ByVal group As ElementGroup, ByVal ei As Element)
        group.Add(ei)
    End Sub

    ''' <summary>
    ''' Adds every multiply-selected panel, body, frame, restraint, simple body and node to the
    ''' group, going through model.Elements rather than Me.
    ''' </summary>
    Public Sub AddElementSelectedToGroup(ByVal group As ElementGroup)
        For Each p As Panel In model.Selector.MultipleSelection.Panels
            model.Elements.AddElementToGroup(group, p)
        Next
        For Each b As Body In model.Selector.MultipleSelection.Bodies
            model.Elements.AddElementToGroup(group, b)
        Next
        For Each f As Frame In model.Selector.MultipleSelection.Frames
            model.Elements.AddElementToGroup(group, f)
        Next
        For Each vi As Restraint In model.Selector.MultipleSelection.Restraints
            model.Elements.AddElementToGroup(group, vi)
        Next
        For Each sb As SimpleBody In model.Selector.MultipleSelection.SimpleBodies
            model.Elements.AddElementToGroup(group, sb)
        Next
        For Each n As Node In model.Selector.MultipleSelection.Nodes
            model.Elements.AddElementToGroup(group, n)
        Next
    End Sub

    ''' <summary>
    ''' Marks the group's panels, bodies, frames, restraints and simple bodies as selected and can
    ''' also add them to the multiple selection. Nodes in the group are not visited by these loops.
    ''' </summary>
    Public Sub SelectElementInElementGroup(ByVal group As ElementGroup, Optional ByVal AddToMultiSelection As Boolean = False)
        For Each p As Panel In group.Panels
            p.Selected = True
            If AddToMultiSelection Then model.Selector.MultipleSelection.Add(p)
        Next
        For Each b As Body In group.Bodies
            b.Selected = True
            If AddToMultiSelection Then model.Selector.MultipleSelection.Add(b)
        Next
        For Each f As Frame In group.Frames
            f.Selected = True
            If AddToMultiSelection Then model.Selector.MultipleSelection.Add(f)
        Next
        For Each r As Restraint In group.Restraints
            r.Selected = True
            If AddToMultiSelection Then model.Selector.MultipleSelection.Add(r)
        Next
        For Each sb As SimpleBody In group.SimpleBodies
            sb.Selected = True
            If AddToMultiSelection Then model.Selector.MultipleSelection.Add(sb)
        Next
    End Sub

    Public Function AddTraceCap() As TraceCap
        Dim tc As New TraceCap(Me.model)
        Me.TraceCaps.Add(tc)
        Return tc
    End Function

    ''' <summary>
    ''' Recorders.Count before the Add is passed to the new recorder.
    ''' </summary>
    Public Function AddRecorder(ByVal name As String) As Recorder
        Dim rec As New Recorder(name, Me.Recorders.Count, model)
        Me.Recorders.Add(rec)
        Return rec
    End Function

    ''' <summary>
    ''' Returns False and changes nothing while InfoProvider reports the node as used. Otherwise it
    ''' keeps ModelIndex equal to position: later nodes are shifted down by one, and then the node's
    ''' own, unchanged, index is removed. With five nodes, removing index 2 renumbers 3 and 4 to 2
    ''' and 3 and then deletes position 2.
    ''' </summary>
    Public Function RemoveNode(ByVal n As Node, Optional ByVal RemoveUsedAsFloorMesh As Boolean = True) As Boolean
        If model.InfoProvider.IsNodeUsed(n) Then
            Return False
        Else
            Dim i As Integer
            For i = n.ModelIndex + 1 To Me.Nodes.Count - 1
                CType(Me.Nodes(i), Node).ModelIndex = i - 1
            Next
            Me.Nodes.Remove(n.ModelIndex)
            ' A floor node is also dropped from the mesh and user node lists of every simple body
            ' edge it belongs to. Scanning backward lets RemoveAt run without skipping an entry,
            ' and repeated entries are all removed.
            If n.EvoNodeFloorType = Node.EvoNodeFloorTypeEnum.Floor Then
                For Each sbe As SimpleBodyEdge In n.EvoNodeFloorsMesh
                    For i = (sbe.MeshNodes.Count - 1) To 0 Step -1
                        If sbe.MeshNodes(i) Is n Then sbe.MeshNodes.RemoveAt(i)
                    Next
                    For i = (sbe.UserNodes.Count - 1) To 0 Step -1
                        If sbe.UserNodes(i) Is n Then sbe.UserNodes.RemoveAt(i)
                    Next

                Next
            End If
            Return True
        End If
    End Function

    ''' <summary>
    ''' Same removal rules as RemoveNode, on the computational collections and the computational
    ''' lists of the edges.
    ''' </summary>
    Public Function RemoveComputationalNode(ByVal n As Node, Optional ByVal RemoveUsedAsFloorMesh As Boolean = False) As Boolean
        If model.InfoProvider.IsComputationalNodeUsed(n) Then
            Return False
        Else
            Dim i As Integer
            For i = n.ModelIndex + 1 To Me.ComputationalNodes.Count - 1
                CType(Me.ComputationalNodes(i), Node).ModelIndex = i - 1
            Next
            Me.ComputationalNodes.Remove(n.ModelIndex)
            If n.EvoNodeFloorType = Node.EvoNodeFloorTypeEnum.Floor Then
                For Each sbe As SimpleBodyEdge In n.EvoNodeFloorsMesh
                    For i = (sbe.ComputationalMeshNodes.Count - 1) To 0 Step -1
                        If sbe.ComputationalMeshNodes(i) Is n Then sbe.ComputationalMeshNodes.RemoveAt(i)
                    Next
                    For i = (sbe.ComputationalUserNodes.Count - 1) To 0 Step -1
                        If sbe.ComputationalUserNodes(i) Is n Then sbe.ComputationalUserNodes.RemoveAt(i)
                    Next

                Next
            End If
            ' Geometric nodes keep lists of their matching computational nodes. The removed node
            ' is taken out of every such list, so no geometric node keeps a reference to it.
            For Each uno As Node In model.Elements.Nodes
                If uno.CorrespondingComputationalNodes IsNot Nothing AndAlso uno.CorrespondingComputationalNodes.Contains(n) Then
                    uno.CorrespondingComputationalNodes.RemoveObj(n)
                End If
            Next
            Return True
        End If
    End Function

    ''' <summary>
    ''' Only an empty wall can be removed; otherwise the result is False and nothing changes. Its
    ''' tree node and group memberships go first, and then later walls are renumbered before the
    ''' removal at its index.
    ''' </summary>
    Public Function RemoveWall(ByVal w As Wall) As Boolean
        If Not w.IsEmpty Then
            Return False
        Else
            w.TreeNode.Remove()
            Me.model.Elements.RemoveFromAllGroups(w)
            Dim i As Integer
            For i = w.ModelIndex + 1 To Me.Walls.Count - 1
                Me.Walls(i).ModelIndex = i - 1
            Next
            Me.Walls.Remove(w.ModelIndex)
            Return True
        End If
    End Function

    ''' <summary>
    ''' Removal is handed to the wall that owns the element, with RemoveNodesToo passed on; the
    ''' body, compound body and restraint variants below work the same way.
    ''' </summary>
    Public Sub RemovePanel(ByVal p As Panel, ByVal RemoveNodesToo As Boolean)
        p.Wall.RemovePanel(p, RemoveNodesToo)
    End Sub

    Public Sub RemoveBody(ByVal p As Body, ByVal RemoveNodesToo As Boolean)
        p.Wall.RemoveBody(p, RemoveNodesToo)
    End Sub

    Public Sub RemoveCompoundBody(ByVal p As CompoundBody, ByVal RemoveNodesToo As Boolean)
        p.Wall.RemoveCompoundBody(p, RemoveNodesToo)
    End Sub

    Public Sub RemoveFrame(ByVal f As Frame, ByVal RemoveNodesToo As Boolean, Optional ByVal DoNotRemoveGFrame As Boolean = False)
        ' The third argument is fixed at False, and DoNotRemoveGFrame is passed on unchanged.
        f.Wall.RemoveFrame(f, RemoveNodesToo, False, DoNotRemoveGFrame)
    End Sub

    Public Sub RemoveRestraint(ByVal r As Restraint, ByVal RemoveNodesToo As Boolean)
        r.Wall.RemoveRestraint(r, RemoveNodesToo)
    End Sub

    ''' <summary>
    ''' Removes at most one point foundation: the first one that has any node with the same Id as n,
    ''' compared by id and not by reference. Leaving right after RemoveAt means the index loop never
    ''' continues over shifted positions.
    ''' </summary>
    Public Sub RemovePointFoundation(ByVal n As Node)
        For ipf As Integer = 0 To Me.model.Elements.PointFoundations.Count - 1
            Dim pf As PointFoundation = Me.model.Elements.PointFoundations(ipf)
            For i As Integer = pf.Node.Count - 1 To 0 Step -1
                If Not pf.Node(i) Is Nothing Then
                    If pf.Node(i).Id = n.Id Then
                        Me.model.Elements.PointFoundations.RemoveAt(ipf)
                        Exit Sub
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Takes the section out of the tree, out of StringListSections at its Index and out of
    ''' FrameSections at the same Index, renumbering later sections first. It relies on both lists
    ''' holding the sections in the same order.
    ''' </summary>
    Public Sub RemoveFrameSection(ByVal fs As Section)
        fs.TreeNode.Remove()
        Me.model.StringListSections.Remove(fs.Index)
        Dim i As Integer
        For i = fs.Index + 1 To Me.FrameSections.Count - 1
            Me.FrameSections(i).Index = i - 1
        Next
        Me.FrameSections.Remove(fs.Index)
    End Sub

    ''' <summary>
    ''' StringListLoadCombo may hold extra leading entries, such as the one added by
    ''' RecompileStringListLoads, so the position is shifted by the difference between the two
    ''' counts. With one leading entry and three combos, removing ModelIndex 1 removes string 1 + 4
    ''' - 3 = 2.
    ''' </summary>
    Public Sub RemoveLoadCombo(ByVal lc As LoadCombo)
        lc.TreeNode.Remove()
        Me.model.StringListLoadCombo.Remove(lc.ModelIndex + Me.model.StringListLoadCombo.Count - Me.LoadCombos.Count)
        Dim i As Integer
        For i = lc.ModelIndex + 1 To Me.LoadCombos.Count - 1
            Me.LoadCombos(i).ModelIndex = i - 1
        Next
        Me.LoadCombos.Remove(lc.ModelIndex)
    End Sub

    ''' <summary>
    ''' Undoes the results of an earlier generation in five passes, each finished for every wall
    ''' before the next starts: disconnect elements, remove interfaces, zero node offsets, clear the
    ''' main reference system of non-frames, and give non-frames an unlocked reference system.
    ''' Frames keep their reference systems through both of the last two passes.
    ''' </summary>
    Public Sub RemoveGeneratedElements()
        If Walls IsNot Nothing Then
            For Each w As Surface In Walls
                For Each en As WallElement In w.Elements.Elements
                    en.Disconnect()
                Next
            Next
        End If
        If Walls IsNot Nothing Then
            For Each w As Surface In Walls
                w.RemoveAllInterfaces()
            Next
        End If
        If Walls IsNot Nothing Then
            For Each w As Surface In Walls
                For Each en As WallElement In w.Elements.Elements
                    ' Elements without node offsets are skipped. Otherwise every offset vector is
                    ' reset to (0,0,0) in place.
                    If Not en.NodeOffset Is Nothing Then
                        Dim i As Integer
                        For i = 0 To en.NodeOffset.Length - 1
                            en.NodeOffset(i).Sett(0, 0, 0)
                        Next
                    End If
                Next
            Next
        End If
        If Walls IsNot Nothing Then
            For Each w As Surface In Walls
                For Each en As WallElement In w.Elements.Elements
                    If Not TypeOf (en) Is Frame Then en.MainReferenceSystem = Nothing
                Next
            Next
        End If
        If Walls IsNot Nothing Then
            For Each w As Surface In Walls
                For Each en As WallElement In w.Elements.Elements
                    If Not TypeOf (en) Is Frame Then en.SetUnlockedReferenceSystem()
                Next
            Next
        End If

    End Sub

    ''' <summary>
    ''' Removes foundation-beam frames and every restraint, generated or not, from each wall. Both
    ''' loops run backward so a removal cannot shift an entry that is still to be visited.
    ''' </summary>
    Public Sub RemoveAllGeneratedRestraints()
        If Walls IsNot Nothing Then
            For Each w As Surface In Walls
                Dim i As Integer
                For i = w.Elements.Frames.Count - 1 To 0 Step -1
                    If w.Elements.Frames(i).FoundationBeam Then
                        w.RemoveFrame(w.Elements.Frames(i), False, False, False)
                    End If
                Next
                For i = w.Elements.Restraints.Count - 1 To 0 Step -1
                    w.RemoveRestraint(w.Elements.Restraints(i), False)
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Removes the group's tree node when there is one, renumbers later groups, and then removes
    ''' the group at its index.
    ''' </summary>
    Public Sub RemoveElementGroup(ByVal gr As ElementGroup)
        Dim i As Integer
        If gr.MainTreeNodes IsNot Nothing AndAlso gr.MainTreeNodes.TreeNodeGroup IsNot Nothing Then gr.MainTreeNodes.TreeNodeGroup.Remove()
        For i = gr.ModelIndex + 1 To Me.ElementGroups.Count - 1
            Me.ElementGroups(i).ModelIndex = i - 1
        Next
        Me.ElementGroups.Remove(gr.ModelIndex)
    End Sub

    ''' <summary>
    ''' Clears the main collections. Walls first destroy their own elements, so no element outlives
    ''' the clear. Materials, templates, groups and the other collections not named here are kept.
    ''' </summary>
    Public Sub Destroy()
        If Not Nodes Is Nothing Then Nodes.Clear()
        If Not Walls Is Nothing Then
            For Each ei As Surface In Walls
                ei.DestroyElements()
            Next
            Walls.Clear()
        End If
        If Not Me.FrameSections Is Nothing Then FrameSections.Clear()
        If LoadCombos IsNot Nothing Then LoadCombos.Clear()
        If GroundMotions IsNot Nothing Then GroundMotions.Clear()
        If Analyses IsNot Nothing Then Analyses.Clear()
        If Recorders IsNot Nothing Then Recorders.Clear()
    End Sub

    ''' <summary>
    ''' Turns every geometric node about the x axis by mapping (y, z) to (-z, y), then regenerates
    ''' the whole model once all nodes have moved. For example y = 2, z = 5 becomes y = -5, z = 2.
    ''' </summary>
    Public Sub SwapYandZAxes()
        For Each n As Node In Nodes
            Dim b As Single = n.y
            n.y = -n.z
            n.z = b
        Next
        model.RigeneraTutto(False)
    End Sub

    ''' <summary>
    ''' Inverse of SwapYandZAxes: (y, z) goes to (z, -y), so y = -5, z = 2 returns to y = 2, z = 5.
    ''' </summary>
    Public Sub SwapZandYAxes()
        For Each n As Node In Nodes
            Dim b As Single = n.y
            n.y = n.z
            n.z = -b
        Next
        model.RigeneraTutto(False)
    End Sub

    ''' <summary>
    ''' Asks each group to drop the element. Groups that do not contain it are still visited.
    ''' </summary>
    Public Sub RemoveFromAllGroups(ByVal e As Element)
        Dim gr As ElementGroup
        For Each gr In ElementGroups
            gr.RemoveFromGroup(e)
        Next
    End Sub

    ''' <summary>
    ''' Generates springs for every frame, wall by wall. The progress maximum is the total frame
    ''' count, and i grows by each wall's frame count after that wall is done, so the bar reaches
    ''' the maximum after the last wall.
    ''' </summary>
    Public Sub GenerateFramesSprings(ByVal showFrmWait As Boolean)
        If showFrmWait Then FormWait.frmWait.SetString(Language.GetFromDictionary("ModelElementManager", "ModelElementManager_Msg010"), 0, msgmax:=Me.model.Elements.CountAllFrames)
        Dim i As Integer = 0
        For Each w As Surface In Walls
            If showFrmWait Then FormWait.frmWait.SetString(Language.GetFromDictionary("ModelElementManager", "ModelElementManager_Msg011") & Trim(Str(w.Id)), i)
            For Each tr As Frame In w.Elements.Frames
                tr.GenerateSprings()
            Next
            i += w.Elements.Frames.Count
            If showFrmWait Then FormWait.frmWait.SetString(Language.GetFromDictionary("ModelElementManager", "ModelElementManager_Msg012") & Trim(Str(w.Id)), i)
        Next
    End Sub

    ''' <summary>
    ''' Each wall replaces OldNode with NewNode in its own elements. The node collections themselves
    ''' are not changed.
    ''' </summary>
    Public Sub SubstituteNode(ByVal OldNode As Node, ByVal NewNode As Node)
        For Each w As Surface In Walls
            w.Elements.SubstituteNode(OldNode, NewNode)
        Next
    End Sub

    ''' <summary>
    ''' Discards all control points by putting a new, empty collection in place.
    ''' </summary>
    Public Sub UpdateControlPoints()
        Me.ControlPoints = New NodeCollection()
    End Sub

    ''' <summary>
    ''' Regenerates the derived material data. The first pass clears the Bending.Generated flag of
    ''' each material reached from panels, bodies and quads. The second pass generates only when
    ''' Bending is Nothing or not Generated, so it cannot skip a material because of a flag left
    ''' from an earlier run. A material shared by several elements is reached once per element.
    ''' </summary>
    Public Sub GenerateMaterials()

        'cancello i generati
        For Each w As Surface In Walls
            ' A panel prefers its own SpecificMaterialCC over the template material, and its
            ' anchor material, when present, is reset as well.
            For Each fe As Panel In w.Elements.Panels
                If fe.Format.FormatType = _3DMCore.formatType.MasonryPanel Then
                    Dim ma As MasonryMaterial = fe.SpecificMaterialCC
                    If ma Is Nothing Then ma = fe.GetMasonryMaterial()
                    If Not (ma Is Nothing) AndAlso Not ma.Bending Is Nothing Then ma.Bending.Generated = False
                    Dim ma_AS As MasonryMaterial = CType(fe, Panel).SpecificMaterialCC_Anchor
                    If Not (ma_AS Is Nothing) Then
                        If Not ma_AS.Bending Is Nothing Then
                            ma_AS.Bending.Generated = False
                        End If
                    End If
                ElseIf fe.Format.FormatType = _3DMCore.formatType.RCWall Then
                    Dim cm As ConcreteMaterial = fe.GetConcreteMaterial()
                    If Not cm.Bending Is Nothing Then cm.Bending.Generated = False
                End If
            Next
            For Each fe As Body In w.Elements.Bodies
                If fe.Format.FormatType = _3DMCore.formatType.MasonryPanel Then
                    Dim ma As MasonryMaterial = fe.GetMasonryMaterial()
                    If Not (ma Is Nothing) AndAlso Not ma.Bending Is Nothing Then ma.Bending.Generated = False
                ElseIf fe.Format.FormatType = _3DMCore.formatType.RCWall Then
                    Dim cm As ConcreteMaterial = fe.GetConcreteMaterial()
                    If Not cm.Bending Is Nothing Then cm.Bending.Generated = False
                End If
            Next
            For Each fe As Quad In w.Elements.Quads
                If fe.Format.FormatType = formatType.MasonryPanel Then
                    Dim ma As MasonryMaterial
                    ' Quads, like panels, take SpecificMaterialCC when set and fall back to the
                    ' template material.
                    If fe.SpecificMaterialCC Is Nothing Then ma = fe.GetMasonryMaterial() Else ma = fe.SpecificMaterialCC
                    If Not (ma Is Nothing) AndAlso Not ma.Bending Is Nothing Then ma.Bending.Generated = False
                ElseIf fe.Format.FormatType = _3DMCore.formatType.RCWall Then
                    Dim cm As ConcreteMaterial = fe.GetConcreteMaterial()
                    If Not cm.Bending Is Nothing Then cm.Bending.Generated = False
                End If
            Next
        Next
        ''crea
        For Each w As Surface In Walls

            For Each fe As Panel In w.Elements.Panels
                If fe.Format.FormatType = _3DMCore.formatType.MasonryPanel Then
                    ' If() picks SpecificMaterialCC when it is set, and the template material
                    ' otherwise. The anchor material is generated only together with its base,
                    ' when the base still needs generation.
                    Dim masonrybase As MasonryMaterial = If(fe.SpecificMaterialCC, fe.GetMasonryMaterial())
                    Dim masonrybase_ANCHOR As MasonryMaterial = CType(fe, Panel).SpecificMaterialCC_Anchor
                    If masonrybase.Bending Is Nothing OrElse Not masonrybase.Bending.Generated Then
                        masonrybase.GenerateMaterials()
                        If Not masonrybase_ANCHOR Is Nothing Then masonrybase_ANCHOR.GenerateMaterials()
                    End If
                ElseIf fe.Format.FormatType = _3DMCore.formatType.RCWall Then
                    Dim cm As ConcreteMaterial = fe.GetConcreteMaterial()
                    If cm.Bending Is Nothing OrElse Not cm.Bending.Generated Then cm.GenerateMaterials()
                End If
            Next
            For Each fe As Body In w.Elements.Bodies
                If fe.Format.FormatType = _3DMCore.formatType.MasonryPanel Then
                    Dim masonrybase As MasonryMaterial = fe.GetMasonryMaterial()
                    If masonrybase.Bending Is Nothing OrElse Not masonrybase.Bending.Generated Then masonrybase.GenerateMaterials()
                ElseIf fe.Format.FormatType = _3DMCore.formatType.RCWall Then
                    Dim cm As ConcreteMaterial = fe.GetConcreteMaterial()
                    If cm.Bending Is Nothing OrElse Not cm.Bending.Generated Then cm.GenerateMaterials()
                End If
            Next
            For Each fe As Quad In w.Elements.Quads
                If fe.Format.FormatType = _3DMCore.formatType.MasonryPanel Then
                    Dim masonrybase As MasonryMaterial
                    If fe.SpecificMaterialCC Is Nothing Then masonrybase = fe.GetMasonryMaterial() Else masonrybase = fe.SpecificMaterialCC
                    If masonrybase.Bending Is Nothing OrElse Not masonrybase.Bending.Generated Then masonrybase.GenerateMaterials()
                ElseIf fe.Format.FormatType = _3DMCore.formatType.RCWall Then
                    Dim cm As ConcreteMaterial = fe.GetConcreteMaterial()
                    If cm.Bending Is Nothing OrElse Not cm.Bending.Generated Then cm.GenerateMaterials()
                End If
            Next
        Next

        ' Custom corner masonry of thick frames is regenerated only when it already has Bending
        ' data that is not yet generated. A material with no Bending is left alone, unlike the
        ' element materials above.
        For Each tf As ThickFrame In model.Elements.ThickFrames
            If tf.CornerQuality.Ammors = TDBIntersectionInfo.AmmorsEnum.Custom Then
                Dim m As MasonryMaterial = tf.CornerQuality.MasonryMaterial
                If Not m Is Nothing Then
                    If Not m.Bending Is Nothing Then
                        If Not m.Bending.Generated Then m.GenerateMaterials()
                    End If
                End If
            End If
        Next
        ' HLE and FU materials are regenerated every time, without any flag check.
        For Each hle As HLEMaterial In HLEMaterials
            hle.GenerateMaterials()
        Next
        For Each ml As FULinear In FULinears
            ml.GenerateMaterials()
        Next
        For Each ml As FUElastoPlastic In FUElastoPlastics
            ml.GenerateMaterials()
        Next
        ' Panels are updated only after every element material above has been regenerated.
        For Each w As Surface In model.Elements.Walls
            For Each p As Panel In w.Elements.Panels
                p.UpdateElement()
            Next
        Next
        For Each fs As FloorSection In model.Elements.FloorSections
            fs.GenerateMaterials()
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds generated restraints. On wall 0 it removes restraints flagged Generated, clears the
    ''' restrained flags of frame ends and quad and vertex edges, and reinitializes line-foundation
    ''' segments. Every later wall then runs its own generator, point foundations are matched to
    ''' wall-0 frame ends, and GenerateRestraintsLoads runs last. Walls(0) must exist.
    ''' </summary>
    Public Sub GenerateRestraints()
        Dim i As Integer
        ' Runs backward so RemoveRestraint cannot shift entries still to be checked.
        For i = Walls(0).Elements.Restraints.Count - 1 To 0 Step -1
            Dim r As Restraint = Walls(0).Elements.Restraints(i)
            If r.Generated Then Walls(0).RemoveRestraint(r, False)
        Next
        ' Flags are cleared so that only the point-foundation matches found below mark frame ends
        ' as restrained.
        For Each fr As Frame In model.Elements.Walls(0).Elements.Frames
            For i = 0 To 1
                fr.NodeRestrained(i) = False
            Next
        Next
        For Each q As Quad In Walls(0).Elements.Quads
            For i = 0 To q.nNodes - 1
                q.EdgeRestrained(i) = False
            Next
        Next
        For Each vt As Vertex In Walls(0).Elements.Vertexes
            For i = 0 To vt.nNodes - 1
                vt.EdgeRestrained(i) = False
            Next
        Next
        For Each lf As LineFoundation In Walls(0).Elements.LineFoundations
            lf.InitSegments()
        Next
        ' Wall 0 is excluded by the ModelIndex > 0 test. Its restraints come from the
        ' point-foundation matching below.
        For Each w As Surface In Walls
            If w.ModelIndex > 0 Then w.Elements.GenerateRestraints()
        Next

        ' dsm is compared with SquaredDistanceBetween, so it is a squared distance: ends closer
        ' than 10 units count as matching. A foundation node at (0,0,0) and a frame end at (3,4,5)
        ' give 9 + 16 + 25 = 50, which matches.
        Dim dsm As Single = 100
        For Each pf As PointFoundation In PointFoundations
            If Not pf.Node(0) Is Nothing Then
                For Each fr As Frame In model.Elements.Walls(0).Elements.Frames
                    ' Only one end per frame is restrained. End 0 is tested first, and end 1 only
                    ' when end 0 does not match. A match is the same node object or closeness
                    ' within dsm.
                    If fr.Node(0) Is pf.Node(0) OrElse UtilBase.SquaredDistanceBetween(fr.Node(0).GetAsVector3F, pf.Node(0).GetAsVector3F) < dsm Then
                        fr.NodeRestrained(0) = True
                        Dim r As Restraint = Walls(0).AddRestraint(100, fr.ComputationalNode(0), Nothing, pf.Format, Nothing, Nothing)
                        ' The Generated flag lets the next run of this method remove the restraint
                        ' before regenerating.
                        r.Generated = True
                    ElseIf fr.Node(1) Is pf.Node(0) OrElse UtilBase.SquaredDistanceBetween(fr.Node(1).GetAsVector3F, pf.Node(0).GetAsVector3F) < dsm Then
                        fr.NodeRestrained(1) = True
                        Dim r As Restraint = Walls(0).AddRestraint(100, fr.ComputationalNode(1), Nothing, pf.Format, Nothing, Nothing)
                        r.Generated = True
                    End If
                Next
            End If
        Next
        GenerateRestraintsLoads()


    End Sub

    ''' <summary>
    ''' Turns the point loads stored on restraints into joint loads on the ForceLoad of each
    ''' displacement-type static analysis, one combination item at a time. A load is added only when
    ''' its condition is the item's condition object and the item coefficient is positive, and it is
    ''' scaled by that coefficient.
    ''' </summary>
    Public Sub GenerateRestraintsLoads()
        ' Dsp and lcond are declared outside the loops and overwritten by each point load read.
        ' When both ends carry loads, the values from PointLoad(1) win.
        Dim Dsp As Boolean
        Dim lcond As LoadCondition
        ' The loop variable is bracketed because Static is a Visual Basic keyword.
        For Each [Static] As AUStatic In model.Elements.AUStatics
            ' Only displacement-type analyses that have a ForceLoad are filled.
            If [Static].AUAnalysisType = Analysis.AUAnalysisTypeEnum.Displacement And Not [Static].ForceLoad Is Nothing Then
                ' This is Exit Sub, not a skip: once one such force analysis is executed or
                ' incomplete, the analyses after it get no loads either.
                If [Static].ForceAnalysis.CurrentState = Analysis.anExec Or [Static].ForceAnalysis.CurrentState = Analysis.anIncomplete Then Exit Sub
                For Each item As LoadCombinationItem In [Static].LoadCombination.Items
                    Dim ilc As Integer = model.Finder.FindLoadConditionIndex(item.Condition)
                    For Each w As Surface In model.Elements.Walls
                        For Each r As Restraint In w.Elements.Restraints
                            If r.RestraintType = Restraint.ResType.Line Then
                                ' Line restraints on a FoundationElement-type foundation get a
                                ' mean force plus a moment; other line restraints get one force
                                ' per loaded end.
                                If Not r.Foundation Is Nothing AndAlso r.Foundation.Format.FoundationType = FoundationTemplate.FoundationTypeEnum.FoundationElement Then
                                    ' At least one end must carry a point load. Or evaluates both
                                    ' sides, which is harmless here.
                                    If Not r.PointLoad(0) Is Nothing Or Not r.PointLoad(1) Is Nothing Then
                                        ' CARICHI IN Z  Qz,ass+-
                                        Dim Kqzass As Single = 0
                                        Dim Kmyass As Single = 0
                                        ' A missing end contributes 0, while a present end with
                                        ' zero Z value is raised to 0.00001. Two zero loads
                                        ' therefore still give a nonzero mean force, and the force
                                        ' entry is added.
                                        Dim qz1 As Single = 0
                                        Dim qz2 As Single = 0
                                        If Not r.PointLoad(0) Is Nothing Then
                                            qz1 = r.PointLoad(0).ZValue
                                            If qz1 = 0 Then qz1 = 0.00001
                                            Dsp = r.PointLoad(0).Displacement
                                            lcond = r.PointLoad(0).LoadCondition
                                        End If
                                        If Not r.PointLoad(1) Is Nothing Then
                                            qz2 = r.PointLoad(1).ZValue
                                            If qz2 = 0 Then qz2 = 0.00001
                                            Dsp = r.PointLoad(1).Displacement
                                            lcond = r.PointLoad(1).LoadCondition
                                        End If
                                        ' The pair becomes a mean and a gradient: Kqzass = (qz1 +
                                        ' qz2) / 2, and Kmyass = (qz2 - qz1) / L with L the
                                        ' restraint length. With qz1 = 5 and end 1 unloaded over L
                                        ' = 4, Kqzass = 2.5 and Kmyass = -1.25.
                                        Kqzass = (qz2 + qz1) / 2
                                        Kmyass = (qz2 - qz1) / UtilBase.DistanceBetween(r.Node(0).GetAsVector3F, r.Node(1).GetAsVector3F)
                                        Dim CosDir2 As Single
                                        Dim CosDir1 As Single
                                        ' CosDir2 = dy / L and CosDir1 = -dx / L form the plan
                                        ' unit vector perpendicular to the restraint line, giving
                                        ' the moment's x and y parts. A restraint from (0,0) to
                                        ' (4,0) gives CosDir2 = 0 and CosDir1 = -1, so the moment
                                        ' is (0, -Kmyass, 0) times the coefficient.
                                        CosDir2 = (r.Node(1).y - r.Node(0).y) / UtilModel.DistanceBetween(r.Node(0), r.Node(1))
                                        CosDir1 = -(r.Node(1).x - r.Node(0).x) / UtilModel.DistanceBetween(r.Node(0), r.Node(1))
                                        If Not Kqzass = 0 Then
                                            ' The mean force goes in as the z component of a joint
                                            ' load with no specific node.
                                            If lcond Is item.Condition AndAlso item.Coefficient > 0 AndAlso Not [Static].ForceLoad Is Nothing Then [Static].ForceLoad.Add(r, Model.LoadDistributionType.Joint, Nothing, Dsp, LoadElement.LoadTypeEnum.ForceOrDisplacement, 0, 0, Kqzass * item.Coefficient)
                                        End If
                                        ' The moment goes in with x and y components and a zero z
                                        ' component.
                                        If Not Kmyass = 0 Then
                                            If lcond Is item.Condition AndAlso item.Coefficient > 0 AndAlso Not [Static].ForceLoad Is Nothing Then [Static].ForceLoad.Add(r, Model.LoadDistributionType.Joint, Nothing, Dsp, LoadElement.LoadTypeEnum.MomentOrRotation, Kmyass * CosDir2 * item.Coefficient, Kmyass * CosDir1 * item.Coefficient, 0)
                                        End If
                                    End If
                                Else
                                    ' Each loaded end becomes its own force at that end's node,
                                    ' with a zero value again raised to 0.00001.
                                    For i As Integer = 0 To 1
                                        If Not r.PointLoad(i) Is Nothing Then
                                            'leggo
                                            lcond = r.PointLoad(i).LoadCondition
                                            Dsp = r.PointLoad(i).Displacement
                                            Dim val As Single = r.PointLoad(i).ZValue
                                            If val = 0 Then val = 0.00001
                                            'scrivo
                                            If lcond Is item.Condition AndAlso item.Coefficient > 0 AndAlso Not [Static].ForceLoad Is Nothing Then [Static].ForceLoad.Add(r, Model.LoadDistributionType.Joint, r.Node(i), Dsp, LoadElement.LoadTypeEnum.ForceOrDisplacement, 0, 0, val * item.Coefficient)
                                        End If
                                    Next
                                End If
                            Else
                                ' Non-line restraints need a foundation, and only PointLoad(0) is
                                ' read. A zero Z value is skipped here rather than raised.
                                If Not r.Foundation Is Nothing Then
                                    If Not r.PointLoad(0) Is Nothing Then
                                        If r.PointLoad(0).ZValue <> 0 Then
                                            lcond = r.PointLoad(0).LoadCondition
                                            Dsp = r.PointLoad(0).Displacement
                                            Dim val As Single = r.PointLoad(0).ZValue
                                            If lcond Is item.Condition AndAlso item.Coefficient > 0 AndAlso Not [Static].ForceLoad Is Nothing Then [Static].ForceLoad.Add(r, Model.LoadDistributionType.Joint, r.Node(0), Dsp, LoadElement.LoadTypeEnum.ForceOrDisplacement, 0, 0, val * item.Coefficient)
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    Next
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the per-element reinforced masonry materials. Every masonry material first gets its
    ''' computational values. Then each masonry-template panel or body loses its SpecificMaterialCC
    ''' and gets a new one only when its overriding fibers have one of three reinforce types. Other
    ''' types, and elements without overriding fibers, are left with Nothing, so GenerateMaterials
    ''' falls back to the template material for panels.
    ''' </summary>
    Public Sub GenerateReinforcesMaterials()
        For Each m As MasonryMaterial In model.Elements.MasonryMaterials
            m.SetComputationalValues()
        Next
        Dim w As Surface
        For Each w In model.Elements.Walls
            Dim p As Panel
            For Each p In w.Elements.Panels
                ' Only masonry-template panels are reset; other panels keep their
                ' SpecificMaterialCC.
                If TypeOf p.Format Is MasonryWallTemplate Then
                    p.SpecificMaterialCC = Nothing
                    Dim rt As FibersTemplate.ReinforceTypeEnum
                    If Not p.OverridingFeatures Is Nothing Then
                        If Not p.OverridingFeatures.Fibers Is Nothing Then
                            rt = p.OverridingFeatures.Fibers.ReinforceType
                            Select Case rt
                                Case FibersTemplate.ReinforceTypeEnum.DalterenIntonacoArmato
                                    ModelElementManager.generate_material_DalterenIntonacoArmato(p)
                                Case FibersTemplate.ReinforceTypeEnum.MuraturaArmata
                                    ModelElementManager.generate_material_MuraturaArmata(p)
                                Case FibersTemplate.ReinforceTypeEnum.Armox
                                    ' Armox panels get two materials: the main one and, with
                                    ' AnchorOn True, a second one stored as
                                    ' SpecificMaterialCC_Anchor. Bodies get only the main one.
                                    ModelElementManager.generate_material_Armox(p, False)
                                    ModelElementManager.generate_material_Armox(p, True)
                            End Select
                        End If
                    End If
                End If
            Next
            Dim b As Body
            For Each b In w.Elements.Bodies
                If TypeOf b.Format Is MasonryWallTemplate Then
                    b.SpecificMaterialCC = Nothing
                    Dim rt As FibersTemplate.ReinforceTypeEnum
                    If Not b.OverridingFeatures Is Nothing Then
                        If Not b.OverridingFeatures.Fibers Is Nothing Then
                            rt = b.OverridingFeatures.Fibers.ReinforceType
                            Select Case rt
                                Case FibersTemplate.ReinforceTypeEnum.DalterenIntonacoArmato
                                    ModelElementManager.generate_material_DalterenIntonacoArmato(b)
                                Case FibersTemplate.ReinforceTypeEnum.MuraturaArmata
                                    ModelElementManager.generate_material_MuraturaArmata(b)
                                Case FibersTemplate.ReinforceTypeEnum.Armox
                                    ModelElementManager.generate_material_Armox(b)
                            End Select
                        End If
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Builds the masonry material shown for a face element or for an explicit region, applying
    ''' reinforcement when fibers are overridden. delta1 and delta2 are set only for
    ''' DalterenIntonacoArmato and are 0 otherwise. RC templates yield Nothing.
    ''' </summary>
    Public Function preview_MasonryMaterial(ByVal fe As FaceElement, ByRef masonryBase As MasonryMaterial, ByRef delta1 As Single, ByRef delta2 As Single, Optional ByVal _r As TDBGeometryRegion = Nothing) As MasonryMaterial

        Dim p As Panel
        Dim b As Body
        Dim h, b1 As Single
        ' When no region is passed, the region and the h and b sizes come from the element: its
        ' mesh conditioner when it has one, otherwise its region. Only this path assigns p and b,
        ' so the per-panel and per-body override branches below can apply only when _r is Nothing.
        Dim r As TDBGeometryRegion = _r
        If r Is Nothing Then
            If fe.Type = ElementType.Body Then
                b = fe.GetAsBody
                If b.MeshConditioner IsNot Nothing Then
                    r = b.MeshConditioner
                    Dim min, max As Single
                    ' A body's height is the span of its Z interval rather than a region height.
                    b.ZInterval(min, max)
                    h = max - min
                    b1 = b.GetB
                Else
                    r = b.Region
                    h = r.GetH
                    b1 = r.GetB
                End If
            Else
                p = fe.GetAsPanel
                If p.MeshConditioner IsNot Nothing Then
                    r = p.MeshConditioner
                    h = p.GetH
                    b1 = p.GetB
                Else
                    r = p.Region
                    h = r.GetH
                    b1 = r.GetB
                End If
            End If
        Else
            h = r.GetH
            b1 = r.GetB
        End If
        ' bs stays 0 unless a masonry-template branch sets it from the overriding thickness or the
        ' template thickness.
        Dim bs As Single = 0
        delta1 = 0 ' cerchi
        delta2 = 0 'longitudini
        ' A mesh-conditioner region reads its overriding features directly, with no check on the
        ' current selection.
        If r.IsMeshConditioner Then
            If TypeOf r.Format Is MasonryWallTemplate Then
                Dim mwt As MasonryWallTemplate = CType(r.Format, MasonryWallTemplate)
                If r.OverridingFeatures.OverrideMaterial Then
                    masonryBase = r.OverridingFeatures.Material
                Else
                    masonryBase = mwt.MasonryMaterial
                End If
                ' Computational values are refreshed on the base before SetReinfProperty copies
                ' from it.
                masonryBase.SetComputationalValues()
                If r.OverridingFeatures.OverrideThickness Then
                    bs = r.OverridingFeatures.Thickness
                Else
                    bs = mwt.Thickness
                End If
                If r.OverridingFeatures.OverrideFibers Then
                    preview_MasonryMaterial = SetReinfProperty(masonryBase, r.OverridingFeatures.Fibers, delta1, delta2, bs, h, b1)
                Else
                    preview_MasonryMaterial = masonryBase
                End If
                Exit Function
            ElseIf TypeOf r.Format Is RCWallTemplate Then
                preview_MasonryMaterial = Nothing
                Exit Function
            End If
        ElseIf r.IsFillRegular Then
            If TypeOf r.Format Is MasonryWallTemplate Then
                Dim mwt As MasonryWallTemplate = CType(r.Format, MasonryWallTemplate)
                ' For a regular fill, overrides are looked up in order: region, then panel, then
                ' body. Each applies only when nothing is selected or the selection has the
                ' matching type (Wall for region and panel, Body for body). When none applies, the
                ' template material is used.
                If Not r.OverridingFeatures Is Nothing AndAlso (model.Selector.Selection Is Nothing OrElse model.Selector.Selection.Type = ElementType.Wall) Then
                    If r.OverridingFeatures.OverrideMaterial Then
                        masonryBase = r.OverridingFeatures.Material
                    Else
                        masonryBase = mwt.MasonryMaterial
                    End If
                    masonryBase.SetComputationalValues()
                    If r.OverridingFeatures.OverrideThickness Then
                        bs = r.OverridingFeatures.Thickness
                    Else
                        bs = mwt.Thickness
                    End If
                    If Not r.OverridingFeatures Is Nothing Then
                        If r.OverridingFeatures.OverrideFibers Then
                            preview_MasonryMaterial = SetReinfProperty(masonryBase, r.OverridingFeatures.Fibers, delta1, delta2, bs, h, b1)
                            Exit Function
                        End If
                    End If
                ElseIf Not (p Is Nothing) AndAlso Not p.OverridingFeatures Is Nothing AndAlso (model.Selector.Selection Is Nothing OrElse model.Selector.Selection.Type = ElementType.Wall) Then
                    If p.OverridingFeatures.OverrideMaterial Then
                        masonryBase = p.OverridingFeatures.Material
                    Else
                        masonryBase = mwt.MasonryMaterial
                    End If
                    masonryBase.SetComputationalValues()
                    If p.OverridingFeatures.OverrideThickness Then
                        bs = p.OverridingFeatures.Thickness
                    Else
                        bs = mwt.Thickness
                    End If
                    If Not p.OverridingFeatures Is Nothing Then
                        If p.OverridingFeatures.OverrideFibers Then
                            preview_MasonryMaterial = SetReinfProperty(masonryBase, p.OverridingFeatures.Fibers, delta1, delta2, bs, h, b1)
                            Exit Function
                        End If
                    End If
                ElseIf Not (b Is Nothing) AndAlso Not b.OverridingFeatures Is Nothing AndAlso (model.Selector.Selection Is Nothing OrElse model.Selector.Selection.Type = ElementType.Body) Then
                    If b.OverridingFeatures.OverrideMaterial Then
                        masonryBase = b.OverridingFeatures.Material
                    Else
                        masonryBase = mwt.MasonryMaterial
                    End If
                    masonryBase.SetComputationalValues()
                    If b.OverridingFeatures.OverrideThickness Then
                        bs = b.OverridingFeatures.Thickness
                    Else
                        bs = mwt.Thickness
                    End If
                    If Not b.OverridingFeatures Is Nothing Then
                        If b.OverridingFeatures.OverrideFibers Then
                            preview_MasonryMaterial = SetReinfProperty(masonryBase, b.OverridingFeatures.Fibers, delta1, delta2, bs, h, b1)
                            Exit Function
                        End If
                    End If
                Else
                    masonryBase = mwt.MasonryMaterial
                End If
                ' This is reached when no override branch returned. masonryBase holds the
                ' overriding material picked above, or the template material.
                masonryBase.SetComputationalValues()
                preview_MasonryMaterial = masonryBase


            ElseIf TypeOf r.Format Is RCWallTemplate Then
                preview_MasonryMaterial = Nothing
                Exit Function
            End If
        End If
        ' A region that is neither a mesh conditioner nor a regular fill, or whose format is
        ' neither template kind, returns whatever masonryBase held on entry, which may be Nothing.
        If masonryBase Is Nothing Then
            preview_MasonryMaterial = Nothing
        Else
            preview_MasonryMaterial = masonryBase
        End If

    End Function

    ''' <summary>
    ''' Returns a new material copied from masonryBase, so the base itself is not altered here. The
    ''' copy is named base name + " + " + fibers name, for example "M1 + F1", gets the reinforced
    ''' caption texts and is then adjusted for the reinforce type. delta1 and delta2 change only for
    ''' DalterenIntonacoArmato.
    ''' </summary>
    Private Function SetReinfProperty(ByVal masonryBase As MasonryMaterial, ByRef Fibers As FibersTemplate, ByRef delta1 As Single, ByRef delta2 As Single, ByVal thickness As Single, ByVal H As Single, ByVal B As Single) As MasonryMaterial
        Dim ms As New MasonryMaterial(masonryBase.Name, model)
        ms.CopyFrom(masonryBase)
        ms.Name = masonryBase.Name & " + " & Fibers.Name
        ms.Text1 = Language.GetFromDictionary("ModelElementManager", "ModelElementManager_Msg016")
        ms.Text2 = Language.GetFromDictionary("ModelElementManager", "ModelElementManager_Msg017")
        ms.ApplyCC()
        ms.SetComputationalValues()
        If Fibers.ReinforceType = FibersTemplate.ReinforceTypeEnum.DalterenIntonacoArmato Then ' intonaco armato
            ms.SetDalterenIntonacoArmatoProperties(Fibers, thickness)
            ' delta1 = 0.5 * fcint * tint / (1.5 * tau0 * t) and delta2 = 2 * Fr / (1.5 * tau0 * t
            ' * Pr), using the matching FBNET fields and the copy's tau0 after its setter ran.
            ' With fcint = 10, tint = 3, tau0 = 0.1 and t = 30, delta1 = 15 / 4.5 = 3.33; with Fr
            ' = 2 and Pr = 100, delta2 = 4 / 450 = 0.0089.
            delta1 = 0.5F * Fibers.FBNET_Malta_fcint * Fibers.FBNET_Malta_tint / (1.5 * ms.tau0 * thickness)
            delta2 = 2 * Fibers.FBNET_Maglia_Fr / (1.5 * ms.tau0 * thickness * Fibers.FBNET_Maglia_Pr)
        ElseIf Fibers.ReinforceType = FibersTemplate.ReinforceTypeEnum.MuraturaArmata Then ' fibre di vetro nella giunzione
            ms.SetMuraturaArmataProperties(Fibers, thickness)
        ElseIf Fibers.ReinforceType = FibersTemplate.ReinforceTypeEnum.Armox Then
            ms.SetArmoxProperties(Fibers, thickness, H, B, False)
        ElseIf Fibers.ReinforceType = FibersTemplate.ReinforceTypeEnum.Drape Or Fibers.ReinforceType = FibersTemplate.ReinforceTypeEnum.Strip Then
            ms.SetFRPProperties(Fibers, thickness)
        End If
        Return ms
    End Function

    Public Shared Sub generate_material_DalterenIntonacoArmato(ByVal p As FaceElement)
        Dim Name As String = "@" & p.GetMasonryMaterial.Name & "@" & Trim(Str(p.Id))
        Dim txt1 As String = Language.GetFromDictionary("ModelElementManager", "ModelElementManager_Msg016")
        Dim txt2 As String = Language.GetFromDictionary("ModelElementManager", "ModelElementManager_Msg017")
        Dim MB_REM As New MasonryMaterial(Name, p.model, True)
        MB_REM.CopyFrom(p.GetMasonryMaterial)
        MB_REM.Name = Name
        MB_REM.Text1 = txt1
        MB_REM.Text2 = txt2
        MB_REM.ApplyCC()
        MB_REM.SetDalterenIntonacoArmatoProperties(p.OverridingFeatures.Fibers, p.GetThickness)
        If TypeOf (p) Is Panel Then p.GetAsPanel.SpecificMaterialCC = MB_REM
        If TypeOf (p) Is Body Then p.GetAsBody.SpecificMaterialCC = MB_REM
    End Sub
    ''' <summary>
    ''' Same construction as the DalterenIntonacoArmato variant, using the MuraturaArmata setter.
    ''' </summary>
    Public Shared Sub generate_material_MuraturaArmata(ByVal p As FaceElement)
        Dim Name As String = "@" & p.GetMasonryMaterial.Name & "@" & Trim(Str(p.Id))
        Dim txt1 As String = Language.GetFromDictionary("ModelElementManager", "ModelElementManager_Msg016")
        Dim txt2 As String = Language.GetFromDictionary("ModelElementManager", "ModelElementManager_Msg017")
        Dim MB_REM As New MasonryMaterial(Name, p.model, True)
        MB_REM.CopyFrom(p.GetMasonryMaterial)
        MB_REM.Name = Name
        MB_REM.Text1 = txt1
        MB_REM.Text2 = txt2
        MB_REM.ApplyCC()
        MB_REM.SetMuraturaArmataProperties(p.OverridingFeatures.Fibers, p.GetThickness)
        If TypeOf (p) Is Panel Then p.GetAsPanel.SpecificMaterialCC = MB_REM
        If TypeOf (p) Is Body Then p.GetAsBody.SpecificMaterialCC = MB_REM

    End Sub

    Public Shared Sub generate_material_Armox(ByVal p As FaceElement, Optional ByVal AnchorOn As Boolean = False)
        Dim Name As String = "@" & p.GetMasonryMaterial.Name & "@" & Trim(Str(p.Id))
        Dim txt1 As String = Language.GetFromDictionary("ModelElementManager", "ModelElementManager_Msg016")
        Dim txt2 As String = Language.GetFromDictionary("ModelElementManager", "ModelElementManager_Msg017")
        Dim MB_REM As New MasonryMaterial(Name, p.model, True)
        MB_REM.CopyFrom(p.GetMasonryMaterial)
        MB_REM.Name = If(AnchorOn, Name & "_Anchor", Name)
        MB_REM.Text1 = txt1
        MB_REM.Text2 = txt2
        MB_REM.ApplyCC()
        Dim H, b As Single
        If TypeOf (p) Is Panel Then
            H = CType(p, Panel).GetH
            b = CType(p, Panel).GetB
        End If
        If TypeOf (p) Is Body Then
            Dim min, max As Single
            CType(p, Body).ZInterval(min, max)
            H = max - min
            b = CType(p, Body).GetB
        End If
        MB_REM.SetArmoxProperties(p.OverridingFeatures.Fibers, p.GetThickness, H, b, AnchorOn)
        If Not AnchorOn Then
            If TypeOf (p) Is Panel Then p.GetAsPanel.SpecificMaterialCC = MB_REM
            If TypeOf (p) Is Body Then p.GetAsBody.SpecificMaterialCC = MB_REM
        Else
            If TypeOf (p) Is Panel Then p.GetAsPanel.SpecificMaterialCC_Anchor = MB_REM
        End If
    End Sub

    ''' <summary>
    ''' This and the two methods below let each wall run its own attach search or automatic link
    ''' restraint over its elements.
    ''' </summary>
    Public Sub ProcessFramesSearchAttach()
        For Each w As Surface In Walls
            w.Elements.ProcessFramesSearchAttach()
        Next
    End Sub

    Public Sub ProcessNLinksSearchAttach()
        For Each w As Surface In Walls
            w.Elements.ProcessNLinksSearchAttach()
        Next
    End Sub

    Public Sub NLinksAutoRestraint()
        For Each w As Surface In Walls
            w.Elements.NLinksAutoRestraint()
        Next
    End Sub

    ''' <summary>
    ''' Reporting variant of ProcessSections. It uses the same section logic and sends progress
    ''' lines to frm when frm is not Nothing.
    ''' </summary>
    Public Sub ProcessSections_old(ByVal frm As _3DMCore.frmRun) 'Controllo solo sezioni telai
        If Not frm Is Nothing Then
            frm.SendToOutput(Language.GetFromDictionary("ModelElementManager", "ModelElementManager_Msg018"), 0)
        End If
        Dim counter As Integer = 0
        For Each sec As Section In FrameSections
            If sec.IsUsed Then
                If sec.NeedsNonLinear Then
                    If sec.IsUsedNonlinear(Section.SectionVersionEnum.PMMInteraction) Then
                        If Not frm Is Nothing Then frm.SendToOutput(Language.GetFromDictionary("ModelElementManager", "ModelElementManager_Msg019") & sec.Name & Language.GetFromDictionary("ModelElementManager", "ModelElementManager_Msg020"), 0)
                        sec.UpdateNMVProperties(FrameTemplate.NMInteractionType.PMM, Nothing, Nothing)
                    Else
                        If Not frm Is Nothing Then frm.SendToOutput(Language.GetFromDictionary("ModelElementManager", "ModelElementManager_Msg021") & sec.Name, 0)
                        sec.UpdateNMVProperties(FrameTemplate.NMInteractionType.None, Nothing, Nothing)
                    End If
                End If
                System.Windows.Forms.Application.DoEvents()
                counter += 1
            End If
            sec.NeedUpdate = False
        Next
        For Each sur As Surface In model.Elements.Walls
            For Each tr As Trace In sur.Traces
                For Each fr As TDBGeometryFrame In tr.GFrames
                    If Not fr.SegmentGeneratedSections Is Nothing AndAlso fr.SegmentGeneratedSections.Count > 0 Then
                        For Each sec As Section In fr.SegmentGeneratedSections
                            If sec.NeedsNonLinear Then
                                If sec.IsUsedNonlinear(Section.SectionVersionEnum.PMMInteraction) Then
                                    If Not frm Is Nothing Then frm.SendToOutput(Language.GetFromDictionary("ModelElementManager", "ModelElementManager_Msg022") & sec.Name & Language.GetFromDictionary("ModelElementManager", "ModelElementManager_Msg023"), 0)
                                    sec.UpdateNMVProperties(FrameTemplate.NMInteractionType.PMM, Nothing, Nothing)
                                Else
                                    If Not frm Is Nothing Then frm.SendToOutput(Language.GetFromDictionary("ModelElementManager", "ModelElementManager_Msg024") & sec.Name, 0)
                                    sec.UpdateNMVProperties(FrameTemplate.NMInteractionType.None, Nothing, Nothing)
                                End If
                            End If
                            System.Windows.Forms.Application.DoEvents()
                            counter += 1
                        Next
                    End If
                Next
            Next
        Next
        If Not frm Is Nothing Then frm.SendToOutput(Language.GetFromDictionary("ModelElementManager", "ModelElementManager_Msg025"), 0)
    End Sub

    ''' <summary>
    ''' Updates the NMV properties of sections that need nonlinear behaviour: PMM when the section
    ''' is used nonlinearly in the PMMInteraction version, and None otherwise. Library sections are
    ''' processed only when used, yet every one has NeedUpdate cleared. Segment-generated sections
    ''' are processed with no IsUsed check. DoEvents after each section keeps the window responsive.
    ''' </summary>
    Public Sub ProcessSections()
        For Each sec As Section In FrameSections
            If sec.IsUsed Then
                If sec.NeedsNonLinear Then
                    If sec.IsUsedNonlinear(Section.SectionVersionEnum.PMMInteraction) Then
                        sec.UpdateNMVProperties(FrameTemplate.NMInteractionType.PMM, Nothing, Nothing)
                    Else
                        sec.UpdateNMVProperties(FrameTemplate.NMInteractionType.None, Nothing, Nothing)
                    End If
                End If
                System.Windows.Forms.Application.DoEvents()
            End If
            sec.NeedUpdate = False
        Next
        For Each sur As Surface In model.Elements.Walls
            For Each tr As Trace In sur.Traces
                For Each fr As TDBGeometryFrame In tr.GFrames
                    If Not fr.SegmentGeneratedSections Is Nothing AndAlso fr.SegmentGeneratedSections.Count > 0 Then
                        For Each sec As Section In fr.SegmentGeneratedSections
                            If sec.NeedsNonLinear Then
                                If sec.IsUsedNonlinear(Section.SectionVersionEnum.PMMInteraction) Then
                                    sec.UpdateNMVProperties(FrameTemplate.NMInteractionType.PMM, Nothing, Nothing)
                                Else
                                    sec.UpdateNMVProperties(FrameTemplate.NMInteractionType.None, Nothing, Nothing)
                                End If
                            End If
                            System.Windows.Forms.Application.DoEvents()
                        Next
                    End If
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns the first FULinear, or else the first FUElastoPlastic. When there is neither, it
    ''' adds a default FULinear with a localized name and two empty strings, tells the user its name
    ''' and returns it, so a later call finds that law instead of creating another.
    ''' </summary>
    Public Function GetAnFULaw() As FULaw
        If Me.FULinears.Count > 0 Then
            Return CType(Me.FULinears(0), FULaw)
        ElseIf Me.FUElastoPlastics.Count > 0 Then
            Return CType(Me.FUElastoPlastics(0), FULaw)
        Else
            FULinears.Add(New FULinear(Language.GetFromDictionary("ModelElementManager", "ModelElementManager_Msg026"), model, False, "", ""))
            Dim mes As String = Language.GetFromDictionary("ModelElementManager", "ModelElementManager_Msg027") & FULinears(0).Name
            ThemeManagementUI.ShowMessage.ShowMsg(mes, MsgBoxStyle.Information, "3DMacro", False)
            Return CType(FULinears(0), FULaw)
        End If
    End Function

    ''' <summary>
    ''' Order matters here. Reinforced materials are built before GenerateMaterials, which reads
    ''' SpecificMaterialCC and SpecificMaterialCC_Anchor. Restraints and their loads come after the
    ''' materials, and segment sections are generated before ProcessSections walks them.
    ''' </summary>
    Public Sub PrepareModelForExecution(Optional ByVal frm As _3DMCore.frmRun = Nothing)
        Dim b As Boolean
        For Each m As CompoundBody In model.Elements.Walls(0).Elements.CBodies
            ' b is reset to False before each CompoundValues call.
            b = False
            m.CompoundValues(b)
        Next
        Me.GenerateReinforcesMaterials()
        Me.model.Elements.GenerateMaterials()
        Me.model.Elements.GenerateRestraints()
        For Each AUStatic As AUStatic In Me.model.Elements.AUStatics
            ' Default model points are set for every static analysis, the modal analysis and every
            ' dynamic analysis, with SetIfEnum.ToBeExecuted.
            AUStatic.SetDefaultModelPoints(Analysis.SetIfEnum.ToBeExecuted, True)
        Next
        Me.model.Elements.AUModal.SetDefaultModelPoints(Analysis.SetIfEnum.ToBeExecuted)
        For Each AUDynamic As AUDynamic In Me.model.Elements.AUDynamics
            AUDynamic.SetDefaultModelPoints(Analysis.SetIfEnum.ToBeExecuted)
        Next
        ' Attach searches, automatic link restraints, segment-section generation and frame
        ' division updates run only when BlockLevel is None.
        If model.BlockLevel = Model.BlockLevels.None Then Me.model.Elements.ProcessFramesSearchAttach()
        If model.BlockLevel = Model.BlockLevels.None Then Me.model.Elements.ProcessNLinksSearchAttach() : Me.model.Elements.NLinksAutoRestraint()
        If model.BlockLevel = Model.BlockLevels.None Then 'controllo e genero sezioni ancora non generate
            For Each sur As Surface In model.Elements.Walls
                For Each tr As Trace In sur.Traces
                    For Each fr As TDBGeometryFrame In tr.GFrames
                        fr.GenerateSegmentsSections()
                    Next
                Next
            Next
        End If
        ' Sections are also processed when MustProcessSections is set, whatever the block level,
        ' and the flag is cleared afterwards in either case.
        If model.BlockLevel = Model.BlockLevels.None Or model.MustProcessSections Then Me.model.Elements.ProcessSections()
        model.MustProcessSections = False
        ' eIndex is refreshed before execution, whatever the block level.
        Me.SetEIndexInSimpleBodies()
        If model.BlockLevel = Model.BlockLevels.None Then 'aggiorno le divisioni dei frames x weight
            For Each w As Surface In model.Elements.Walls
                For Each fr As Frame In w.Elements.Frames
                    fr.UpdateDivisions()
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Sets each simple body's eIndex to its position inside its compound body, for example 0, 1
    ''' and 2 for a compound body of three.
    ''' </summary>
    Public Sub SetEIndexInSimpleBodies()
        For Each w As Surface In model.Elements.Walls
            For Each cb As CompoundBody In w.Elements.CBodies
                For i As Integer = 0 To cb.Elements.Count - 1
                    cb.Elements(i).eIndex = i
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Counts AUStatics and general analyses whose state is anything other than not-executed, so
    ''' incomplete analyses count too.
    ''' </summary>
    Public Function CountExecAnalyses() As Integer
        Dim counter As Integer = 0
        For Each a As AUStatic In AUStatics
            If a.CurrentState <> Analysis.anNotExec Then counter += 1
        Next
        For Each a As Analysis In Analyses
            If a.CurrentState <> Analysis.anNotExec Then counter += 1
        Next
        Return counter
    End Function

    ''' <summary>
    ''' Sums the frame counts of all walls. GenerateFramesSprings uses it as the progress maximum.
    ''' </summary>
    Public Function CountAllFrames() As Integer
        Dim counter As Integer = 0
        For Each w As Surface In model.Elements.Walls
            counter += w.Elements.Frames.Count
        Next
        Return counter
    End Function


    ''' <summary>
    ''' Returns True as soon as any wall holds any restraint. The Generated flag is not consulted.
    ''' </summary>
    Public Function ExistsAGeneratedRestraint() As Boolean
        For Each w As Surface In Walls
            If w.Elements.Restraints.Count > 0 Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Only panels are refreshed. LW is passed to each panel unchanged and may be Nothing.
    ''' </summary>
    Public Sub UpdateOverridingFeaturesErrorStates(Optional ByVal LW As System.Windows.Forms.ListView = Nothing)
        For Each w As Surface In Walls
            For Each p As Panel In w.Elements.Panels
                p.UpdateOverridingFeaturesErrorStates(LW)
            Next

        Next
    End Sub

    Public Function AddFrameToPilaster(ByVal column As Frame) As Pilaster
        Dim pilaster As Pilaster = Nothing

        Return pilaster
    End Function
    ''' <summary>
    ''' Shows an information message before returning a new pilaster. The pilaster is not added to
    ''' Pilasters here.
    ''' </summary>
    Public Function AddPilaster() As Pilaster
        Dim mes As String = Language.GetFromDictionary("ModelElementManager", "ModelElementManager_Msg029")
        ThemeManagementUI.ShowMessage.ShowMsg(mes, MsgBoxStyle.Information, "3DMacro", False)
        Return New Pilaster(model)
    End Function

    ''' <summary>
    ''' Both overloads set Loaded and append the new foundation to PointFoundations, which
    ''' GenerateRestraints later matches against wall-0 frame ends.
    ''' </summary>
    Public Function AddPointFoundation() As PointFoundation
        model.Loaded = True
        Dim pf As New PointFoundation(model)
        Me.PointFoundations.Add(pf)
        Return pf
    End Function

    Public Function AddPointFoundation(ByVal id As Integer, ByVal node As Node, ByVal format As FoundationTemplate) As PointFoundation
        model.Loaded = True
        Dim pf As New PointFoundation(id, node, format, model)
        Me.PointFoundations.Add(pf)
        Return pf
    End Function

    ''' <summary>
    ''' Looks only at frames of wall 0, and frames without a format are skipped.
    ''' </summary>
    Public Function SomeColumns() As Boolean
        For Each f As Frame In Walls(0).Elements.Frames
            If Not f.Format Is Nothing Then
                If f.Format.FrameType = FrameTemplate.FrameTypeEnum.Column Then Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' True if any wall-0 frame has Modeler3D set.
    ''' </summary>
    Public Function SomeElemensFrom3D() As Boolean
        For Each f As Frame In Walls(0).Elements.Frames
            If f.Modeler3D Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' The slider is re-initialised first. Static analyses are listed only when a response
    ''' exists; dynamic and modal analyses only once executed or incomplete. The icon tells
    ''' displacement statics apart from the other kind.
    ''' </summary>
    Public Sub RecompileAnalysisCombo()
        model.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.InitSlider, New Object() {model})
        For Each AUStatic As AUStatic In model.Elements.AUStatics
            ' A static analysis is listed only when it has both a ForceAnalysis and an
            ' AnalysisResponse on it.
            If AUStatic.ForceAnalysis IsNot Nothing AndAlso AUStatic.ForceAnalysis.AnalysisResponse IsNot Nothing Then
                If AUStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.Displacement Then
                    model.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.AddAnalysis, New Object() {AUStatic.Name, AUStatic, My.Resources.an_static})
                Else
                    model.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.AddAnalysis, New Object() {AUStatic.Name, AUStatic, My.Resources.an_push})
                End If
            End If
        Next
        For Each AUDynamic As AUDynamic In model.Elements.AUDynamics
            ' Dynamic analyses are listed only when executed or incomplete, all with the same
            ' dynamic icon as the modal analysis below.
            If AUDynamic.CurrentState = Analysis.anExec Or AUDynamic.CurrentState = Analysis.anIncomplete Then
                model.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.AddAnalysis, New Object() {AUDynamic.Name, AUDynamic, My.Resources.an_dyn})
            End If
        Next
        Dim AUModal As AUModal = model.Elements.AUModal
        If Not AUModal Is Nothing Then
            If AUModal.CurrentState = Analysis.anExec Or AUModal.CurrentState = Analysis.anIncomplete Then
                model.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.AddAnalysis, New Object() {AUModal.Name, AUModal, My.Resources.an_dyn})
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes frames whose two end nodes are the same object, asking the user about each one
    ''' unless Silent is set; OrElse means no question is shown when Silent is True. The backward
    ''' loop keeps the remaining indices valid as frames are removed.
    ''' </summary>
    Public Sub RemoveNullFrames(Optional ByVal Silent As Boolean = False)
        For Each w As Surface In Walls
            For i As Integer = w.Elements.Frames.Count - 1 To 0 Step -1
                If w.Elements.Frames(i).Node(0) Is w.Elements.Frames(i).Node(1) Then
                    If Silent OrElse _
                  ThemeManagementUI.ShowMessage.CustomBoxMsgs("IT_MainForm_framenull", _
                        MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "3DMacro", _
                     w.Elements.Frames(i).Id) = MsgBoxResult.Yes Then
                        w.RemoveFrame(w.Elements.Frames(i), True, False)
                    End If
                End If
            Next i
        Next
    End Sub

    ''' <summary>
    ''' Removes every frame not contained in its trace, without asking, and then reports how many
    ''' were removed. The message is shown even when the count is 0.
    ''' </summary>
    Public Sub RemoveOutOfTraceFrames()
        Dim counter As Integer = 0
        For Each w As Surface In Walls
            For i As Integer = w.Elements.Frames.Count - 1 To 0 Step -1
                If Not w.Elements.Frames(i).IsContainedInTrace Then
                    w.RemoveFrame(w.Elements.Frames(i), True, False)
                    counter += 1
                End If
            Next
        Next
        ThemeManagementUI.ShowMessage.ShowMsg(Trim(Str(counter)) & Language.GetFromDictionary("ModelElementManager", "ModelElementManager_Msg030"), MsgBoxStyle.OkOnly, "3DMacro", False)
    End Sub

    ''' <summary>
    ''' The computational nodes are copied out before the polygon is removed and deleted only after
    ''' it is gone, so RemoveComputationalNode's usage check runs once the polygon no longer exists.
    ''' Nodes still used elsewhere are kept. With no nodes, the array is empty and both loops are
    ''' skipped.
    ''' </summary>
    Public Sub RemoveTFPolygons(ByVal tfp As TFPolygon, ByVal RemoveNodesToo As Boolean)
        Dim max As Integer = tfp.CNodes.Count
        Dim cn(max - 1) As Node
        Dim n As Node = tfp.Node
        If RemoveNodesToo Then
            For j As Integer = 0 To tfp.CNodes.Count - 1
                cn(j) = tfp.CNodes(j)
            Next
        End If
        model.Elements.TFPolygons.RemoveObj(tfp)
        If RemoveNodesToo Then
            For j As Integer = 0 To max - 1
                model.Elements.RemoveComputationalNode(cn(j), False)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Runs backward over the list, so each removal leaves the unvisited indices in place.
    ''' </summary>
    Public Sub RemoveAllTFPolygons(ByVal RemoveNodesToo As Boolean)
        For i As Integer = model.Elements.TFPolygons.Count - 1 To 0 Step -1
            RemoveTFPolygons(model.Elements.TFPolygons(i), RemoveNodesToo)
        Next
    End Sub


    ''' <summary>
    ''' The wall with Id 0 is ignored, so only ordinary walls with AutomaticGroups count.
    ''' </summary>
    Public Function SomeWallsHasAutoGroups() As Boolean
        For Each w As Wall In Me.Walls
            If Not w.Id = 0 AndAlso w.AutomaticGroups Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Sets the IsNodeToCheck flag of every computational node to the same value.
    ''' </summary>
    Public Sub SetAllComputationalNodeToCheck(ByVal check As Boolean)
        For Each cn As Node In Me.ComputationalNodes
            cn.IsNodeToCheck = check
        Next
    End Sub

    ''' <summary>
    ''' Walls and vaults form one index range, walls first. With 3 walls and 2 vaults, indices 0 to
    ''' 2 are walls, and 3 and 4 are Vaults(0) and Vaults(1).
    ''' </summary>
    Public Function AllSurfacesCount() As Integer
        Return Walls.Count + Vaults.Count
    End Function

    Public Function IsWallSurface(ByVal i As Integer) As Boolean
        If i < Walls.Count Then Return True Else Return False
    End Function

    ''' <summary>
    ''' Indices past the walls are shifted by Walls.Count, so i = 4 with 3 walls gives Vaults(1).
    ''' </summary>
    Public Function GetSurface(ByVal i As Integer) As Surface
        If i < Walls.Count Then
            Return Walls(i)
        Else
            Return Vaults(i - Walls.Count)
        End If
    End Function

End Class
