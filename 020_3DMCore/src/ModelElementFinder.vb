' Locates model elements for the rest of the program by numeric id, by case-insensitive name, by
' coordinates within a tolerance, or by an encoded identifier (a text UID or a UniversalBinaryID).
' Model-level lists such as nodes, thick frames, materials and analyses are scanned directly.
' Per-wall elements such as panels, bodies, frames, restraints, interfaces and links are found by
' asking each wall's own element store in turn and taking the first hit. Coordinate searches turn
' a ToleranceType into a distance through GetTolerance and compare squared distances against its
' square. Lookups return Nothing, or -1 for index searches, when nothing matches, so callers must
' test the result.
Imports lang3dm
Public Class ModelElementFinder
    Inherits ModelElementSpec
    Public Const PickTolerance As Single = 10
    Public Const DXFTolerance As Single = 0.1 'APPOGGIO PER IL TOLERANCE DXF FRAME
    Public Const MinTolerance As Single = 1
    Public Const ZeroTolerance As Single = 0.00001
    ''' <summary>
    ''' TDBTolerance and ToleranceCS are instance fields, unlike the other tolerances, which are
    ''' constants. They can therefore differ per finder, and GetTolerance returns their current
    ''' values.
    ''' </summary>
    Public TDBTolerance As Single = DXFTolerance
    Public ToleranceCS As Single = 4  'CornerStone Tolerance
    ''' <summary>
    ''' Callers of the Inspect methods pick a search radius with one of these members, and
    ''' GetTolerance maps each member to a value.
    ''' </summary>
    Enum ToleranceType
        Pick
        DXF
        Minimum
        Zero
        TDB
        CornerStone
        Floor
        frame
    End Enum
    Public Const ToleranceFloor As Single = 2
    Public Const frameNodeAllignTolerance As Single = 14 ' 14 cm: tolleranza in accordo a STRAUS7 technical manual pag 36
    Public Sub New(ByVal m As Model)
        MyBase.New(m)
    End Sub
    Public Sub New(ByVal elmgr As ModelElementManager)
        MyBase.New(elmgr)
    End Sub
    ''' <summary>
    ''' Dispatches on the model's element type code to the matching id search. A body id is searched
    ''' first among bodies and then, if none matches, among compound bodies, so a compound body
    ''' resolves under either code. An unknown code shows an error message box and returns Nothing.
    ''' </summary>
    Public Function FindElement(ByVal type As Integer, ByVal id As Integer) As Element
        Select Case type
            Case Model.elemNode
                Return FindNode(id)
            Case Model.elemWall
                Return FindWall(id)
            Case Model.elemPanel
                Return FindPanel(id)
            Case Model.elemQuad
                Return FindQuad(id)
            Case Model.elemVertex
                Return FindVertex(id)
            Case Model.elemBody
                Dim bo As Element = FindBody(id)
                If bo Is Nothing Then
                    Return FindCBody(id)
                Else
                    Return bo
                End If
            Case Model.elemCompoundBody
                Return FindCBody(id)
            Case Model.elemFrame
                Return FindFrame(id)
            Case Model.elemRestraint
                Return FindRestraint(id)
            Case Model.elemInterface
                Return FindInterface(id)
            Case Model.elemNLink
                Return FindNLink(id)
            Case Else
                Call ThemeManagementUI.ShowMessage.CustomBoxMsgs("ModelElementFinder_err", vbExclamation, "3DMacro")
                Return Nothing
        End Select
    End Function
    ''' <summary>
    ''' Both sides are trimmed and upper-cased before comparing, so " slab1" matches "SLAB1". If
    ''' names repeat, the first area in the list wins.
    ''' </summary>
    Public Function FindFloorLoadNamed(ByVal name As String) As FLArea
        name = Trim(UCase(name))
        For Each fl As FLArea In model.Elements.FloorLoadAreas
            If Trim(UCase(fl.Name)) = name Then Return fl
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Linear scan of the model nodes by Id. When ids repeat, the first node in list order is
    ''' returned.
    ''' </summary>
    Public Function FindNode(ByVal id As Integer) As Node
        'RESTITUISCE NULLA SE NON TROVA
        For Each n As Node In Elements.Nodes
            If n.Id = id Then Return n
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Maps a computational node back to the model node that owns it. It compares Ids with the
    ''' first entry and, when present, the second entry of each node's
    ''' CorrespondingComputationalNodes. Later entries are not checked, and nodes without that list
    ''' are skipped.
    ''' </summary>
    Public Function FindNode(nc As Node) As Node
        For Each n As Node In Elements.Nodes
            If Not n.CorrespondingComputationalNodes Is Nothing Then
                If n.CorrespondingComputationalNodes.Count > 0 Then
                    If n.CorrespondingComputationalNodes.NodeCollection(0).Id = nc.Id Then Return n
                End If
                If n.CorrespondingComputationalNodes.Count > 1 Then
                    If n.CorrespondingComputationalNodes.NodeCollection(1).Id = nc.Id Then Return n
                End If
            End If
        Next
        Return Nothing
    End Function
    Public Function FindComputationalNode(ByVal id As Integer) As Node
        'RESTITUISCE NULLA SE NON TROVA
        For Each n As Node In Elements.ComputationalNodes
            If n.Id = id Then Return n
        Next
        Return Nothing
    End Function
    Public Function FindWall(ByVal id As Integer) As Wall
        For Each w As Wall In Elements.Walls
            If w.Id = id Then Return w
        Next
        Return Nothing
    End Function
    Public Function FindVault(ByVal id As Integer) As Vault
        For Each w As Vault In Elements.Vaults
            If w.Id = id Then Return w
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Section names are matched trimmed and upper-cased, the same as the other name lookups that
    ''' trim.
    ''' </summary>
    Public Function FindFrameSection(ByVal id As String) As Section
        id = Trim(UCase(id))
        For Each fs As Section In Elements.FrameSections
            If Trim(UCase(fs.Name)) = id Then Return fs
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns the first template of Column type in list order. FindFrameTemplateNotColumn below
    ''' returns the first template of any other type.
    ''' </summary>
    Public Function FindFrameTemplateColumn() As FrameTemplate
        For Each ft As FrameTemplate In Elements.FrameTemplates
            If ft.FrameType = FrameTemplate.FrameTypeEnum.Column Then Return ft
        Next
        Return Nothing
    End Function
    Public Function FindFrameTemplateNotColumn() As FrameTemplate
        For Each ft As FrameTemplate In Elements.FrameTemplates
            If ft.FrameType <> FrameTemplate.FrameTypeEnum.Column Then Return ft
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Unlike most name lookups here, this comparison is exact and case-sensitive.
    ''' </summary>
    Public Function FindLoadCondition(ByVal id As String) As LoadCondition
        For Each lc As LoadCondition In Elements.LoadConditions
            If lc.Name = id Then Return lc
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Matches by upper-cased name, without trimming, and returns the list position. When no
    ''' condition matches, a warning naming the condition is shown before -1 is returned, so the
    ''' call has a visible side effect.
    ''' </summary>
    Public Function FindLoadConditionIndex(ByVal lc As LoadCondition) As Integer
        Dim idlc As String = UCase(lc.Name)
        Dim i As Integer
        For i = 0 To Elements.LoadConditions.Count - 1
            If idlc = UCase(Elements.LoadConditions(i).Name) Then
                Return i
            End If
        Next
        ThemeManagementUI.ShowMessage.ShowMsg((Language.GetFromDictionary("ModelElementFinder", "ModelElementFinder_Msg001") + lc.Name + "."), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
        Return -1
    End Function
    ''' <summary>
    ''' Each wall's element store is asked in list order, and the first wall that knows the id
    ''' supplies the result, so the cost grows with the number of walls. FindQuad, FindVertex,
    ''' FindBody, FindCBody, FindSimpleBody, FindFrame, FindLineFoundation, FindNLink, FindRestraint
    ''' and FindInterface follow the same pattern.
    ''' </summary>
    Public Function FindPanel(ByVal id As Integer) As Panel
        Dim p As Panel
        For Each w As Surface In Elements.Walls
            p = w.Elements.FindPanel(id)
            If Not p Is Nothing Then Return p
        Next
        Return Nothing
    End Function
    Public Function FindQuad(ByVal id As Integer) As Quad
        Dim quad As Quad
        For Each w As Surface In Elements.Walls
            quad = w.Elements.FindQuad(id)
            If Not quad Is Nothing Then Return quad
        Next
        Return Nothing
    End Function
    Public Function FindVertex(ByVal id As Integer) As Vertex
        Dim vx As Vertex
        For Each w As Surface In Elements.Walls
            vx = w.Elements.FindVertex(id)
            If Not vx Is Nothing Then Return vx
        Next
        Return Nothing
    End Function
    Public Function FindBody(ByVal id As Integer) As Body
        Dim bo As Body
        For Each w As Surface In Elements.Walls
            bo = w.Elements.FindBody(id)
            If Not bo Is Nothing Then Return bo
        Next
        Return Nothing
    End Function
    Public Function FindCBody(ByVal id As Integer) As CompoundBody
        Dim co As CompoundBody
        For Each w As Surface In Elements.Walls
            co = w.Elements.FindCBody(id)
            If Not co Is Nothing Then Return co
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Only panels and plain bodies are tried, panels first. Compound and simple bodies are not
    ''' tried, although ExistAnyFaceElement checks them.
    ''' </summary>
    Public Function FindFaceElement(ByVal id As Integer) As FaceElement
        Dim fe As FaceElement = FindPanel(id)
        If fe Is Nothing Then
            Dim bo As Body = FindBody(id)
            If bo Is Nothing Then
                Return Nothing
            Else
                Return bo
            End If
        Else
            Return fe
        End If
    End Function
    Public Function FindSimpleBody(ByVal id As Integer) As SimpleBody
        Dim co As SimpleBody
        For Each w As Surface In Elements.Walls
            co = w.Elements.FindSimpleBody(id)
            If Not co Is Nothing Then Return co
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' True when the id belongs to a panel, body, compound body or simple body in any wall. The
    ''' checks stop at the first hit.
    ''' </summary>
    Public Function ExistAnyFaceElement(ByVal id As Integer) As Boolean
        If Not FindPanel(id) Is Nothing Then Return True
        If Not FindBody(id) Is Nothing Then Return True
        If Not FindCBody(id) Is Nothing Then Return True
        If Not FindSimpleBody(id) Is Nothing Then Return True
        Return False
    End Function
    Public Function FindFrame(ByVal id As Integer) As Frame
        Dim fr As Frame
        For Each w As Surface In Elements.Walls
            fr = w.Elements.FindFrame(id)
            If Not fr Is Nothing Then Return fr
        Next
        Return Nothing
    End Function
    Public Function FindLineFoundation(ByVal id As Integer) As LineFoundation
        Dim lf As LineFoundation
        For Each w As Surface In Elements.Walls
            lf = w.Elements.FindLineFoundation(id)
            If Not lf Is Nothing Then Return lf
        Next
        Return Nothing
    End Function
    Public Function FindThickFrame(ByVal id As Integer) As ThickFrame
        For Each tf As ThickFrame In Elements.ThickFrames
            If tf.Id = id Then Return tf
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' NodeIndex reports which end matched: 0 for Node(0) and 1 for Node(1). The first thick frame
    ''' with either end matching is returned. When nothing matches, NodeIndex keeps the value the
    ''' caller passed in.
    ''' </summary>
    Public Function FindThickFrame(ByVal node As Node, ByRef NodeIndex As Integer) As ThickFrame
        For Each ft As ThickFrame In Elements.ThickFrames
            If ft.Node(0) Is node Then
                NodeIndex = 0
                Return ft
            End If
            If ft.Node(1) Is node Then
                NodeIndex = 1
                Return ft
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Nodes are compared by identity (Is), not by coordinates. A frame is added once for each
    ''' perimetral line end equal to cnode, so a node shared by two lines of the same frame puts
    ''' that frame in the result twice. No match gives an empty collection, not Nothing.
    ''' </summary>
    Public Function FindThickFrameByPerimetralNode(cnode As Node) As ThickFrameCollection
        Dim fff As New ThickFrameCollection
        For Each fr As ThickFrame In Elements.ThickFrames
            For Each ln As PerimetralLine In fr.PerimetralLines
                If ln.Node1 Is cnode Then fff.Add(fr)
                If ln.Node2 Is cnode Then fff.Add(fr)
            Next
        Next
        Return fff
    End Function
    ''' <summary>
    ''' ComputationalNode is passed unchanged to each wall's own frame search.
    ''' </summary>
    Public Function FindFrame(ByVal node As Node, Optional ByVal ComputationalNode As Boolean = False) As Frame
        Dim fr As Frame
        For Each w As Surface In Elements.Walls
            fr = w.Elements.FindFrame(node, ComputationalNode)
            If Not fr Is Nothing Then Return fr
        Next
        Return Nothing
    End Function
    Public Function FindFrame(ByVal n1 As Node, ByVal n2 As Node, Optional ByVal InteractingOnly As Boolean = False, Optional ByVal ComputationalNode As Boolean = False) As Frame
        Dim fr As Frame
        For Each w As Surface In Elements.Walls
            fr = w.Elements.FindFrame(n1, n2, InteractingOnly, ComputationalNode)
            If Not fr Is Nothing Then Return fr
        Next
        Return Nothing
    End Function
    Public Function FindNLink(ByVal id As Integer) As NLink
        Dim nl As NLink
        For Each w As Surface In Elements.Walls
            nl = w.Elements.FindNLink(id)
            If Not nl Is Nothing Then Return nl
        Next
        Return Nothing
    End Function
    Public Function FindRestraint(ByVal id As Integer) As Restraint
        Dim r As Restraint
        For Each w As Surface In Elements.Walls
            r = w.Elements.FindRestraint(id)
            If Not r Is Nothing Then Return r
        Next
        Return Nothing
    End Function
    Public Function FindInterface(ByVal id As Integer) As _Interface
        Dim nl As _Interface
        For Each w As Surface In Elements.Walls
            nl = w.Elements.FindInterface(id)
            If Not nl Is Nothing Then Return nl
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Linear scan by type tag with an exact comparison. The index reaching Count is the not-found
    ''' signal.
    ''' </summary>
    Public Function FindMaterialType(ByVal tag As String) As SimpleMaterialType
        'RESTITUISCE NOTHING IN CASO DI FALLIMENTO
        Dim i As Integer = 0
        While i < model.MaterialTypes.Count AndAlso model.MaterialTypes.MaterialTypeCollection(i).GetTypeTag <> tag
            i = i + 1
        End While
        If i >= model.MaterialTypes.Count Then
            Return Nothing
        Else
            Return model.MaterialTypes.MaterialTypeCollection(i)
        End If
    End Function
    ''' <summary>
    ''' HLE, steel and concrete materials are searched in that order, with trimmed upper-case names.
    ''' A name used in more than one list therefore resolves to the earliest list.
    ''' </summary>
    Public Function FindSectionMaterial(ByVal Name As String) As SectionMaterial
        Name = Trim(UCase(Name))
        For Each m As SectionMaterial In Elements.HLEMaterials
            If Trim(UCase(m.Name)) = Name Then Return m
        Next
        For Each m As SectionMaterial In Elements.SteelMaterials
            If Trim(UCase(m.Name)) = Name Then Return m
        Next
        For Each m As SectionMaterial In Elements.ConcreteMaterials
            If Trim(UCase(m.Name)) = Name Then Return m
        Next
        Return Nothing
    End Function
    Public Function FindMasonryMaterial(ByVal Name As String) As MasonryMaterial
        Name = Trim(UCase(Name))
        For Each m As MasonryMaterial In Elements.MasonryMaterials
            If Trim(UCase(m.Name)) = Name Then Return m
        Next
        Return Nothing
    End Function
    Public Function FindGroup(ByVal Name As String) As ElementGroup
        Name = Trim(UCase(Name))
        For Each m As ElementGroup In Elements.ElementGroups
            If Trim(UCase(m.Name)) = Name Then Return m
        Next
        Return Nothing
    End Function
    Public Function FindGroundMotion(ByVal Name As String) As GroundMotion
        Name = Trim(UCase(Name))
        For Each m As GroundMotion In Elements.GroundMotions
            If Trim(UCase(m.Name)) = Name Then Return m
        Next
        Return Nothing
    End Function
    Public Function PickElement(ByVal x As Single, ByVal y As Single, ByVal filter As ElementTypeFilter, Optional ByVal SelectedOnly As Boolean = False) As Element
        Return Nothing
    End Function
    Public Function PickWall(ByVal x As Single, ByVal y As Single, Optional ByVal SelectedOnly As Boolean = False) As Surface
        Return Nothing
    End Function
    Public Function PickFaceElement(ByVal x As Single, ByVal y As Single, Optional ByVal SelectedOnly As Boolean = False) As FaceElement
        Return Nothing
    End Function
    Public Function PickFrame(ByVal x As Single, ByVal y As Single, Optional ByVal SelectedOnly As Boolean = False) As Frame
        Return Nothing
    End Function
    Public Function PickRestraint(ByVal x As Single, ByVal y As Single, Optional ByVal SelectedOnly As Boolean = False) As Restraint
        Return Nothing
    End Function
    Public Function PickInterface(ByVal x As Single, ByVal y As Single, Optional ByVal SelectedOnly As Boolean = False) As _Interface
        Return Nothing
    End Function
    ''' <summary>
    ''' The name is upper-cased but not trimmed, so surrounding spaces still matter here.
    ''' </summary>
    Public Function FindLoadCombo(ByVal Name As String) As LoadCombo
        Dim c As String = UCase(Name)
        For Each lc As LoadCombo In Elements.LoadCombos
            If UCase(lc.Name) = c Then Return lc
        Next
        Return Nothing
    End Function
    Public Function FindStaticAnalysisUser(ByVal id As String) As AUStatic
        Dim c As String = UCase(id)
        For Each u As AUStatic In Elements.AUStatics
            If UCase(u.Name) = c Then Return u
        Next
        Return Nothing
    End Function
    Public Function FindDynamicAnalysisUser(ByVal id As String) As AUDynamic
        Dim c As String = UCase(id)
        For Each u As AUDynamic In Elements.AUDynamics
            If UCase(u.Name) = c Then Return u
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' The force and displacement analyses held by static user analyses are checked before the
    ''' general Analyses list. A name found there wins over an equal name in that list.
    ''' </summary>
    Public Function FindAnalysis(ByVal id As String) As Analysis
        Dim a As Analysis
        Dim c As String = UCase(id)
        For Each u As AUStatic In Elements.AUStatics
            If Not u.ForceAnalysis Is Nothing Then
                If UCase(u.ForceAnalysis.Name) = c Then Return u.ForceAnalysis
            End If
            If Not u.DisplacementAnalysis Is Nothing Then
                If UCase(u.DisplacementAnalysis.Name) = c Then Return u.DisplacementAnalysis
            End If
        Next
        For Each a In Elements.Analyses
            If UCase(a.Name) = c Then Return a
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Matches by reference identity, not by name. A Nothing argument, or an analysis not in the
    ''' list, gives -1.
    ''' </summary>
    Public Function FindAnalysisIndex(ByVal an As Analysis) As Integer
        If an Is Nothing Then Return -1
        Dim i As Integer
        For i = 0 To model.Elements.Analyses.Count - 1
            If Not model.Elements.Analyses.AnalysisCollection(i) Is an Then Continue For
            Return i
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Converts the tolerance type to a distance and delegates. With PrefereUsed True, nodes that
    ''' the InfoProvider reports as unused are skipped. The result is then Nothing when only unused
    ''' nodes lie within range.
    ''' </summary>
    Public Function InspectNode(ByVal x As Single, ByVal y As Single, ByVal z As Single, Optional ByVal Tolerance As ToleranceType = ToleranceType.Pick, Optional ByVal PrefereUsed As Boolean = False) As Node
        Dim tol As Single = GetTolerance(Tolerance)
        Return do_inspect_node(x, y, z, tol, PrefereUsed)
    End Function
    ''' <summary>
    ''' Builds a temporary node at (x, y, z) only so Node.Coincide can be used against each model
    ''' node. The first coincident node in list order is returned, not the nearest one.
    ''' </summary>
    Private Function do_inspect_node(ByVal x As Single, ByVal y As Single, ByVal z As Single, ByVal tol As Single, ByVal OnlyUsed As Boolean) As Node
        Dim nx As New Node(model, -1, Elements.Nodes.Count, x, y, z, Nothing)
        For Each n As Node In Elements.Nodes
            If n.Coincide(nx, tol) Then
                If OnlyUsed Then
                    If Not model.InfoProvider.IsNodeUsed(n, Nothing, True, 0, False) Then
                        Continue For
                    Else
                        Return n
                    End If
                Else
                    Return n
                End If
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' The per-axis checks reject distant points cheaply before the squared distance is computed,
    ''' and tol2 is expected to be tol squared. Example with tol 10 and tol2 100: offsets (8, 8, 0)
    ''' pass every axis check, but 64 + 64 = 128 is not below 100, so the result is False.
    ''' </summary>
    Public Function AreClose(ByVal x0 As Single, ByVal x1 As Single, ByVal y0 As Single, ByVal y1 As Single, ByVal z0 As Single, ByVal z1 As Single, ByVal tol As Single, ByVal tol2 As Single)
        If x0 - x1 > tol Then Return False
        If x1 - x0 > tol Then Return False
        If y0 - y1 > tol Then Return False
        If y1 - y0 > tol Then Return False
        If z0 - z1 > tol Then Return False
        If z1 - z0 > tol Then Return False
        If (x0 - x1) ^ 2 + (y0 - y1) ^ 2 + (z0 - z1) ^ 2 < tol2 Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Returns the first computational node inside the tolerance sphere, in list order.
    ''' </summary>
    Public Function InspectComputationalNode(ByVal x As Single, ByVal y As Single, ByVal z As Single, Optional ByVal Tolerance As ToleranceType = ToleranceType.Pick) As Node
        Dim tol As Single = GetTolerance(Tolerance)
        For Each n As Node In Elements.ComputationalNodes
            If AreClose(x, n.x, y, n.y, z, n.z, tol, tol ^ 2) Then Return n
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Chooses the nearest candidate node strictly inside the tolerance. When Wall is Nothing, the
    ''' candidates are cornerstone nodes. Otherwise they are wall nodes of that very wall plus floor
    ''' nodes. tol2 starts at tol squared and shrinks to each better squared distance. Example with
    ''' tol 10: nodes at squared distances 50 and then 20 leave tol2 = 20 and r on the second node.
    ''' </summary>
    Public Function InspectNode(ByVal x As Single, ByVal y As Single, ByVal z As Single, ByVal Wall As Surface, Optional ByVal Tolerance As ToleranceType = ToleranceType.Pick) As Node
        Dim tol As Single = GetTolerance(Tolerance)
        Dim tol2 As Single = tol ^ 2
        Dim n As Node
        Dim r As Node = Nothing
        Dim WN As Boolean
        For Each n In Elements.Nodes
            If Wall Is Nothing Then
                WN = n.EvoNodeWallType = Node.EvoNodeWallTypeEnum.CornerStone
            Else
                WN = (n.EvoNodeWallType = Node.EvoNodeWallTypeEnum.WallNode And n.EvoNodeWall Is Wall)
                ' Floor nodes are accepted whichever wall they belong to.
                WN = WN Or n.EvoNodeFloorType = Node.EvoNodeFloorTypeEnum.Floor
            End If
            If WN Then
                If (x - n.x) ^ 2 + (y - n.y) ^ 2 + (z - n.z) ^ 2 < tol ^ 2 Then
                    If (x - n.x) ^ 2 + (y - n.y) ^ 2 + (z - n.z) ^ 2 < tol2 Then
                        tol2 = (x - n.x) ^ 2 + (y - n.y) ^ 2 + (z - n.z) ^ 2
                        r = n
                    End If
                End If
            End If
        Next
        ' An unchanged tol2 means no candidate was accepted, so Nothing is returned.
        If tol2 <> tol ^ 2 Then Return r
        Return Nothing
    End Function
    ''' <summary>
    ''' Walks the nodes of the wall's panels, bodies, quads and frames in that order and returns the
    ''' first one within tolerance, not the nearest. Panels and quads are read as four nodes each
    ''' and frames as two, while bodies use nNodes. Wall must not be Nothing, because its Elements
    ''' are read directly.
    ''' </summary>
    Public Function InspectNodeInWall(ByVal x As Single, ByVal y As Single, ByVal z As Single, ByVal Wall As Surface, Optional ByVal Tolerance As ToleranceType = ToleranceType.Pick) As Node
        Dim tol2 As Single = GetTolerance(Tolerance) ^ 2
        Dim r As Node
        For Each p As Panel In Wall.Elements.Panels
            For i As Integer = 0 To 3
                r = p.Node(i)
                If (x - r.x) ^ 2 + (y - r.y) ^ 2 + (z - r.z) ^ 2 < tol2 Then Return r
            Next
        Next
        For Each bo As Body In Wall.Elements.Bodies
            For i As Integer = 0 To bo.nNodes - 1
                r = bo.Node(i)
                If (x - r.x) ^ 2 + (y - r.y) ^ 2 + (z - r.z) ^ 2 < tol2 Then Return r
            Next
        Next
        For Each q As Quad In Wall.Elements.Quads
            For i As Integer = 0 To 3
                r = q.Node(i)
                If (x - r.x) ^ 2 + (y - r.y) ^ 2 + (z - r.z) ^ 2 < tol2 Then Return r
            Next
        Next
        For Each fr As Frame In Wall.Elements.Frames
            For i As Integer = 0 To 1
                r = fr.Node(i)
                If (x - r.x) ^ 2 + (y - r.y) ^ 2 + (z - r.z) ^ 2 < tol2 Then Return r
            Next
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' The Global collection returns the model's global reference system. The Plane case raises
    ''' run-time error 200.
    ''' </summary>
    Public Function FindReferenceSystem(ByVal coll As Model.RSCollectionType, ByVal collspec As Integer, ByVal idx As Integer) As ReferenceSystem
        Select Case coll
            Case Model.RSCollectionType.Global
                Return model.GlobalReferenceSystem
            Case Model.RSCollectionType.Plane
                Error 200
        End Select
    End Function
    ''' <summary>
    ''' Maps each ToleranceType to its value: Pick 10, DXF 0.1, Minimum 1, Zero 0.00001, Floor 2 and
    ''' frame 14. TDB and CornerStone read the current instance fields, which start at 0.1 and 4.
    ''' </summary>
    Public Function GetTolerance(ByVal toltype As ToleranceType) As Single
        Select Case toltype
            Case ToleranceType.Pick
                Return PickTolerance
            Case ToleranceType.DXF
                Return DXFTolerance
            Case ToleranceType.Minimum
                Return MinTolerance
            Case ToleranceType.Zero
                Return ZeroTolerance
            Case ToleranceType.TDB
                Return TDBTolerance
            Case ToleranceType.CornerStone
                Return ToleranceCS
            Case ToleranceType.Floor
                Return ToleranceFloor
            Case ToleranceType.frame
                Return frameNodeAllignTolerance
        End Select
    End Function
    ''' <summary>
    ''' When ExcludeWall0 is True, walls whose ModelIndex is not above zero are skipped. Otherwise
    ''' every wall is asked, in list order.
    ''' </summary>
    Public Function FindFaceElement(ByVal n As Node, ByVal ExcludeWall0 As Boolean) As FaceElement
        Dim fe As FaceElement
        For Each w As Surface In model.Elements.Walls
            If ExcludeWall0 = False Or w.ModelIndex > 0 Then
                fe = w.Elements.FindFaceElement(n)
                If Not fe Is Nothing Then Return fe
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Resumable search. It starts just after b.CurrentElementary and stores each hit there, so
    ''' repeated calls with the same node walk through successive elementaries containing it.
    ''' Example: if elementaries 2 and 5 contain n and CurrentElementary starts at -1, the calls
    ''' return 2, then 5, then -1. Returning -1 also resets CurrentElementary, so the next call
    ''' starts again from 0.
    ''' </summary>
    Public Function FindBodyElementary(ByVal b As Body, ByVal n As Node) As Integer
        Dim be As BodyElementary
        Dim ib, inb As Integer
        Dim r As Boolean = False
        For ib = b.CurrentElementary + 1 To b.nElementary - 1
            be = b.Elementary(ib)
            For inb = 0 To be.nNodes - 1
                If be.Node(inb) Is n Then
                    b.CurrentElementary = ib
                    r = True
                    ' The GoTo leaves both loops at once while ib still holds the index of the
                    ' hit.
                    GoTo exit_for
                End If
            Next
        Next
exit_for:
        If Not r Then
            b.CurrentElementary = -1
            Return -1
        Else
            Return ib
        End If
    End Function
    ''' <summary>
    ''' Returns the first elementary in which at least three node slots hold n1, n2 or n3, compared
    ''' by identity. It does not read or change CurrentElementary.
    ''' </summary>
    Public Function FindBodyElementary(ByVal b As Body, ByVal n1 As Node, ByVal n2 As Node, ByVal n3 As Node) As Integer
        Dim be As BodyElementary
        Dim ib, inb, ncommon As Integer
        For ib = 0 To b.nElementary - 1
            ncommon = 0
            be = b.Elementary(ib)
            For inb = 0 To be.nNodes - 1
                If be.Node(inb) Is n1 Or be.Node(inb) Is n2 Or be.Node(inb) Is n3 Then ncommon = ncommon + 1
            Next
            If ncommon >= 3 Then Return ib
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Reads successive fields from UID through repeated StringExtract calls: a leading "UID" tag,
    ''' a kind letter, an element type code and an id. For "W" a wall index and a position follow.
    ''' With UseId True, the type code and id go to FindElement. Otherwise the element is taken by
    ''' position: "W" with code 6 reads FrameCollection(position) of the wall at the wall index, and
    ''' "M" with code 99 reads the model node list.
    ''' </summary>
    Public Function FindUID(ByVal UID As String, Optional ByVal UseId As Boolean = False) As Element
        ' Text not tagged "UID" is rejected before any further field is read.
        If UCase(BaseLyr.UtilBase.StringExtract(UID)) <> "UID" Then Return Nothing
        Dim Ztype As String = UCase(BaseLyr.UtilBase.StringExtract(UID))
        Dim Elementidx As Integer = CInt(Val(BaseLyr.UtilBase.StringExtract(UID)))
        Dim id As Integer = CInt(Val(BaseLyr.UtilBase.StringExtract(UID)))
        Select Case Ztype
            Case "W"
                ' The wall index and position are read even when UseId is True, so the field order
                ' stays the same in both modes.
                Dim ie As Integer = CInt(Val(BaseLyr.UtilBase.StringExtract(UID)))
                Dim JustId As Integer = CInt(Val(BaseLyr.UtilBase.StringExtract(UID)))
                If UseId Then
                    Return FindElement(Elementidx, id)
                Else
                    Dim w As Surface = model.Elements.Walls.WallCollection(ie)
                    Select Case Elementidx
                        Case 1
                            Return w.Elements.Panels.PanelCollection(JustId)
                        Case 7
                            Return w.Elements.Bodies.BodyCollection(JustId)
                        Case 6
                            Return w.Elements.Frames.FrameCollection(JustId)
                        Case 5
                            Return w.Elements.Interfaces.InterfaceCollection(JustId)
                        Case 4
                            Return w.Elements.Restraints.RestraintCollection(JustId)
                        Case Else
                            Return Nothing
                    End Select
                End If
            Case "M"
                ' For "M" the position field follows the id directly, with no wall index in
                ' between.
                Dim JustId As Integer = CInt(Val(BaseLyr.UtilBase.StringExtract(UID)))
                If UseId Then
                    Return FindElement(Elementidx, id)
                Else
                    If Elementidx = 99 Then
                        Return model.Elements.Nodes.NodeCollection(JustId)
                    Else
                        Return Nothing
                    End If
                End If
            Case Else
                Return Nothing
        End Select
    End Function
    ''' <summary>
    ''' Positional lookup. HasWall 1 means idx1 selects a wall and idx2 selects an element in that
    ''' wall's list for the given type. HasWall 0 supports only nodes, read from the model node list
    ''' at idx2. For wall lists, an idx2 past the end falls out of the Select, and the function
    ''' returns Nothing.
    ''' </summary>
    Public Function FindUBID(ByVal UBID As UniversalBinaryID) As Element
        Dim type As Integer = UBID.Type
        Dim idx1 As Integer = UBID.IndexOfWall
        Dim idx2 As Integer = UBID.IndexOfElement
        Select Case UBID.HasWall
            Case 1
                Dim w As Surface = model.Elements.Walls.WallCollection(idx1)
                If w Is Nothing Then Return Nothing
                Select Case type
                    Case Model.elemPanel
                        If w.Elements.Panels.Count > idx2 Then Return w.Elements.Panels.PanelCollection(idx2)
                    Case Model.elemBody
                        If idx2 < w.Elements.Bodies.Count Then Return w.Elements.Bodies.BodyCollection(idx2)
                    Case Model.elemFrame
                        If idx2 < w.Elements.Frames.Count Then Return w.Elements.Frames.FrameCollection(idx2)
                    Case Model.elemInterface
                        If w.Elements.Interfaces.Count > idx2 Then Return w.Elements.Interfaces.InterfaceCollection(idx2)
                    Case Model.elemRestraint
                        If w.Elements.Restraints.Count > idx2 Then Return w.Elements.Restraints.RestraintCollection(idx2)
                    Case Else
                        Return Nothing
                End Select
            Case 0
                If type = Model.elemNode Then
                    Return model.Elements.Nodes.NodeCollection(idx2)
                Else
                    Return Nothing
                End If
            Case Else
                Return Nothing
        End Select
    End Function
    ''' <summary>
    ''' Linear laws are searched before elasto-plastic ones, using upper-cased names. If neither
    ''' list matches, the function ends without a Return, which in VB yields Nothing.
    ''' </summary>
    Public Function FindFULaw(ByVal name As String) As FULaw
        name = UCase(name)
        For Each fu As FULinear In model.Elements.FULinears
            If UCase(fu.Name) = name Then Return fu
        Next
        For Each fu As FUElastoPlastic In model.Elements.FUElastoPlastics
            If UCase(fu.Name) = name Then Return fu
        Next
    End Function
    ''' <summary>
    ''' Zero is a valid id, and only negative ids mean that no value is set. Within each wall, trace
    ''' regions are searched first, then trace geometry frames, then mesh links. The first object
    ''' whose AssociatedObjectId equals id is returned.
    ''' </summary>
    Public Function FindAssociatedTDBObject(ByVal id As Integer) As TDBObject
        If id < 0 Then Return Nothing 'non metto =: l'id non ha valore
        For Each w As Wall In model.Elements.Walls
            For Each tr As Trace In w.Traces
                For Each ge As TDBGeometryRegion In tr.Regions
                    If ge.AssociatedObjectId = id Then
                        Return ge
                    End If
                Next
                For Each ge As TDBGeometryFrame In tr.GFrames
                    If ge.AssociatedObjectId = id Then
                        Return ge
                    End If
                Next
            Next
            For Each ml As TDBMeshLink In w.MeshLinks
                If ml.AssociatedObjectId = id Then
                    Return ml
                End If
            Next
        Next
        Return Nothing
    End Function
End Class
