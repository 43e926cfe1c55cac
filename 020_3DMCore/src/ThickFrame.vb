' Models a thick frame element: a vertical prism whose plan outline comes from a node list and
' whose height runs between two levels, with a pair of model and computational nodes at a given
' central point. The constructor builds one perimetral line per outline point, each joining a
' lower and an upper computational node caught from the model, then prepares its drawings.
' InitPolygons picks a face layout from the line count, and UpdatePolygons fills exactly that
' layout. TestIfRequired probes walls through test_line_wall to decide whether the element acts as
' a corner, and SetInnerFrame makes an enclosed frame share this element's central computational
' nodes. ThickFrameCollection stores the elements and refreshes all their drawings.
Imports System.Drawing
Imports System.Windows.Forms
Imports BaseLyr
Imports dxi.DXiView
Imports lang3dm
Imports ThemeManagementUI

''' <summary>
''' Node holds the two central model nodes and ComputationalNode their computational counterparts;
''' the constructor sizes both arrays to two, and GetLevel reads Node.
''' </summary>
Public Class ThickFrame
    Inherits WallElement

    ''' <summary>
    ''' One line per outline point after CircularNodes; the list order sets the ring of side faces
    ''' in UpdatePolygons, and the count selects the drawing layout.
    ''' </summary>
    Public PerimetralLines As PerimetralLineCollection
    ''' <summary>
    ''' Nothing until SetInnerFrame is called; once set, TestIfRequired returns True at once and
    ''' UpdatePolygons switches to the slab material.
    ''' </summary>
    Public InnerFrame As Frame
    ''' <summary>
    ''' When Nothing, TestIfRequired probes every wall of the model instead.
    ''' </summary>
    Public ConnectedWalls As WallCollection
    Public CornerQuality As CornerQuality

    ''' <summary>
    ''' It is created in the holding that defines the polygons
    ''' </summary>
    Sub New(ByVal m As Model, _
            ByVal points As NodeCollection, _
            ByVal level_dn As Single, ByVal level_up As Single, _
            ByVal CentralNode As Vector2F, ByVal quality As CornerQuality)

        MyBase.New()
        ' model must be assigned before the node lookups below, since they all go through
        ' model.Elements.
        model = m
        ConnectedWalls = Nothing

        Me.CornerQuality = New CornerQuality(quality)

        Id = model.Numberer.GenerateNextThickFrameId(1)
        '
        ReDim Node(1)
        ' Both central nodes share the plan position of CentralNode and differ only in level:
        ' index 0 at level_dn, index 1 at level_up.
        Node(0) = model.Elements.CatchNode(100, CentralNode.x, CentralNode.y, level_dn, ModelElementFinder.ToleranceType.TDB, False)
        Node(1) = model.Elements.CatchNode(100, CentralNode.x, CentralNode.y, level_up, ModelElementFinder.ToleranceType.TDB, False)
        '
        ReDim Me.ComputationalNode(1)
        ' test_line_wall compares nodes by identity, so it finds shared connections only when
        ' these lookups hand back the same node objects that walls use.
        Me.ComputationalNode(0) = model.Elements.CatchComputationalNode(1, _
                                                                        CentralNode.x, CentralNode.y, _
                                                                        level_dn, _
                                                                        ModelElementFinder.ToleranceType.TDB)

        Me.ComputationalNode(1) = model.Elements.CatchComputationalNode(1, _
                                                                        CentralNode.x, CentralNode.y, _
                                                                        level_up, _
                                                                        ModelElementFinder.ToleranceType.TDB)

        ' nNodes must agree with the two-slot Node array.
        Me.nNodes = 2

        ' The outline is replaced by the result of UtilModel.CircularNodes, and the order it
        ' returns becomes the side-face order.
        points = UtilModel.CircularNodes(points)

        'Corner method can cope with geometrically impossible conditions

        'Control over dimensions of control cuboid not performed

        PerimetralLines = New PerimetralLineCollection()

        Dim N1, N2 As Node
        '
        For Each n As Node In points
            ' Each outline point yields a vertical edge: N1 at level_dn and N2 at level_up at the
            ' same plan position, so the prism sides are vertical.
            N1 = model.Elements.CatchComputationalNode(1, n.x, n.y, level_dn, ModelElementFinder.ToleranceType.TDB)
            N2 = model.Elements.CatchComputationalNode(1, n.x, n.y, level_up, ModelElementFinder.ToleranceType.TDB)

            add_perimetral_line(N1, N2)
        Next

        InnerFrame = Nothing

        ' AttachedDrawings must exist before InitPolygons, which creates its faces in it.
        AttachedDrawings = New ElementAttachedDrawings(model, Me)
        InitPolygons()
    End Sub

    ''' <summary>
    ''' Appends in call order, which the constructor keeps equal to the outline order.
    ''' </summary>
    Private Sub add_perimetral_line(ByVal n1 As Node, ByVal n2 As Node)
        Dim pl As New PerimetralLine(n1, n2)
        PerimetralLines.Add(pl)
    End Sub

    ''' <summary>
    ''' Attaches f as the enclosed frame and redirects its two computational nodes to this element's
    ''' central ones, keeping f's previous nodes in OldComputationalNode. f must already have at
    ''' least two computational nodes. A second call on the same frame would overwrite
    ''' OldComputationalNode with the shared nodes, so the first saved pair would be lost.
    ''' </summary>
    Public Sub SetInnerFrame(ByVal f As Frame)
        InnerFrame = f
        f.ThickFrame = Me

        ' Saved before reassignment; without this the frame's own nodes would no longer be
        ' reachable from it.
        ReDim f.OldComputationalNode(1)
        f.OldComputationalNode(0) = f.ComputationalNode(0)
        f.OldComputationalNode(1) = f.ComputationalNode(1)
        f.ComputationalNode(0) = Me.ComputationalNode(0)
        f.ComputationalNode(1) = Me.ComputationalNode(1)
    End Sub

    ''' <summary>
    ''' Decides the nature of the thick-thin intersection
    ''' </summary>
    ''' <returns>The nature of the thick-thin intersection: 
    ''' true if a corner, false if a T-fitting (for the moment)</returns>
    ''' <remarks>WARNING! At the moment T-fittings are considered normal corners</remarks>
    Function TestIfRequired() As Boolean

        'in these case it is already decided to be a corner instead of a T
        If Not InnerFrame Is Nothing Then Return True

        ' Wall source: the explicit ConnectedWalls list when present, otherwise every wall in the
        ' model.
        Dim wc As WallCollection
        If ConnectedWalls Is Nothing Then
            'Changed because this is called before the order surfaces for plotting
            wc = model.Elements.Walls
        Else
            wc = ConnectedWalls
        End If

        ' Codes 1 and 2 both add to nSlab and code 3 adds to nWall; only their sum decides the
        ' result.
        Dim nSlab As Integer = 0
        Dim nWall As Integer = 0
        Dim nResult, ntot As Integer

        ' Counts build up over every line-wall pair, so one wall hit by two lines counts twice.
        ' Example: line A against wall W1 gives 1 (nSlab = 1), line B against W1 gives 3 (nWall =
        ' 1); ntot reaches 2 and True is returned without testing the rest.
        For Each pl As PerimetralLine In PerimetralLines

            For Each w As Surface In wc
                ' Surfaces with ModelIndex 0 or less are skipped.
                If w.ModelIndex > 0 Then
                    nResult = test_line_wall(pl, w)
                    If nResult > 0 Then
                        If nResult = 3 Then
                            nWall += 1
                        Else
                            nSlab += 1
                        End If

                        ntot = nSlab + nWall
                        If ntot >= 2 Then Return True
                    End If
                End If
            Next
        Next

        ' Fewer than two hits in total, including when there are no lines or no walls, means no
        ' corner.
        Return False
    End Function

    ''' <summary>
    ''' Classifies how wall w touches line pl, trying the tests in a fixed order and returning the
    ''' first match, so a shared-node match (1) hides any transition match (2) or frame match (3).
    ''' Node matches use reference identity, while the transition tests compare plan coordinates
    ''' within a tolerance.
    ''' </summary>
    Private Function test_line_wall(ByVal pl As PerimetralLine, ByVal w As Surface) As Integer
        ' 0     line not interected by surface
        ' 1     line interested by any surface
        ' 2     line interested by non connected slab
        ' 3     line interested by connected wall


        Dim nod1 As Node = pl.Node1
        Dim nod2 As Node = pl.Node2
        Dim count_nodes As Integer

        'ONLY THE CORRECT CONNECTION IS EXAMINATED: CASE 1 AND 3
        '
        For Each p As Panel In w.Elements.Panels
            ' A panel returns 1 as soon as its computational nodes give two identity matches with
            ' the line's end nodes.
            count_nodes = 0
            For i As Integer = 0 To 3
                If p.ComputationalNode(i) Is nod1 Or p.ComputationalNode(i) Is nod2 Then
                    count_nodes += 1
                End If
                If count_nodes = 2 Then Return 1
            Next
        Next
        '
        count_nodes = 0
        ' Bodies are tested the same way over their nNodes nodes.
        For Each b As Body In w.Elements.Bodies
            count_nodes = 0
            For i As Integer = 0 To b.nNodes - 1
                If b.ComputationalNode(i) Is nod1 Or b.ComputationalNode(i) Is nod2 Then
                    count_nodes += 1
                End If
                If count_nodes = 2 Then Return 1
            Next
        Next

        ' Panels that connect normally other panels not finished or connected by mistake
        Dim z1 As Single = UtilBase.Min(nod1.z, nod2.z)
        Dim z2 As Single = UtilBase.Max(nod1.z, nod2.z)
        Dim thickness, nod_z1, nod_z2 As Single
        Dim nn As Integer

        'Transition panels
        thickness = 1

        ' Each panel edge is walked as (nn, i) with nn starting at 3, so the closing edge 3-0 is
        ' included. An edge qualifies when its ends coincide in plan within thickness (a vertical
        ' edge), lie at nod1's plan position within thickness, and its z range covers z1..z2.
        ' Example: a line from z 0 to 300 at (100, 50) matches an edge at (100.4, 50.2) spanning z
        ' 0 to 350, giving 2.
        For Each p As Panel In w.Elements.Panels
            count_nodes = 0
            nn = 3
            For i As Integer = 0 To 3
                If (Math.Abs(p.ComputationalNode(i).x - p.ComputationalNode(nn).x) < thickness And _
                    Math.Abs(p.ComputationalNode(i).y - p.ComputationalNode(nn).y) < thickness) Then

                    If (Math.Abs(p.ComputationalNode(i).x - nod1.x) < thickness And _
                        Math.Abs(p.ComputationalNode(i).y - nod1.y) < thickness) Then

                        nod_z1 = UtilBase.Min(p.ComputationalNode(i).z, p.ComputationalNode(nn).z)
                        nod_z2 = UtilBase.Max(p.ComputationalNode(i).z, p.ComputationalNode(nn).z)

                        If nod_z1 <= z1 And nod_z2 >= z2 Then
                            Return 2
                        End If
                    End If
                End If
                ' nn trails i so the next pass tests the following edge.
                nn = i
            Next
        Next
        '
        For Each b As Body In w.Elements.Bodies
            ' Same edge walk for bodies, starting from the last node so the closing edge is
            ' tested; edges with a missing node are skipped.
            nn = b.nNodes - 1
            count_nodes = 0
            For i As Integer = 0 To b.nNodes - 1
                If b.ComputationalNode(i) IsNot Nothing AndAlso b.ComputationalNode(nn) IsNot Nothing Then

                    If (Math.Abs(b.ComputationalNode(i).x - b.ComputationalNode(nn).x) < thickness And _
                        Math.Abs(b.ComputationalNode(i).y - b.ComputationalNode(nn).y) < thickness) Then

                        If (Math.Abs(b.ComputationalNode(i).x - nod1.x) < thickness And _
                            Math.Abs(b.ComputationalNode(i).y - nod1.y) < thickness) Then

                            nod_z1 = UtilBase.Min(b.ComputationalNode(i).z, b.ComputationalNode(nn).z)
                            nod_z2 = UtilBase.Max(b.ComputationalNode(i).z, b.ComputationalNode(nn).z)

                            If nod_z1 <= z1 And nod_z2 >= z2 Then
                                Return 2
                            End If
                        End If
                    End If
                End If
                nn = i
            Next
        Next

        ' Reached only when neither panels nor bodies matched: any frame of the wall sharing
        ' either end node by identity gives 3.
        For Each fr As Frame In w.Elements.Frames
            For i As Integer = 0 To 1
                If fr.ComputationalNode(i) Is nod1 Then Return 3
                If fr.ComputationalNode(i) Is nod2 Then Return 3
            Next
        Next

        Return 0
    End Function

    ''' <summary>
    '''This is a function for the case of one only perimetral line 
    ''' </summary>
    Private Function GetMaxDimension() As Single
        ' With fewer than two lines there is no pair to measure, so 0 is returned and the size
        ' warning in UpdatePolygons never fires.
        If Me.PerimetralLines.Count < 2 Then Return 0

        Dim dist As Single
        Dim distmax As Single = 0
        ' Compares the first nodes of every pair of lines in plan and keeps the largest distance,
        ' the outline's widest span. Example: a 300 by 400 rectangle gives its diagonal, 500,
        ' which is not above the warning threshold in UpdatePolygons.
        For i1 As Integer = 0 To PerimetralLines.Count - 1
            For i2 As Integer = i1 + 1 To PerimetralLines.Count - 1
                dist = UtilModel.DistanceBetween2D(PerimetralLines(i1).Node1, PerimetralLines(i2).Node1)

                If dist > distmax Then distmax = dist
            Next
        Next
        Return distmax
    End Function

#Region "Graphics"
    ''' <summary>
    ''' master initializer
    ''' </summary>
    Public Overrides Sub InitPolygons()
        ' Without the computational model view no faces are created, and UpdatePolygons then skips
        ' every face update through its nFaces checks.
        If Not model.ShowComputationalModel Then Exit Sub
        If PerimetralLines.Count = 0 Then Exit Sub

        ' The layout chosen here must match the face indices UpdatePolygons writes: one line uses
        ' a three-sided prism (sides 0 to 2, caps 3 and 4), two lines a single face, and n lines
        ' an n-sided prism with sides 0 to n-1 and caps n and n+1.
        If PerimetralLines.Count = 1 Then
            Me.AttachedDrawings.InitPrism(3,
                                          Polygon.WhatsInSourceElementType.ElementDrawing,
                                          4,
                                          Color.White, Color.Black, False)
        ElseIf PerimetralLines.Count = 2 Then
            Me.AttachedDrawings.InitFaces(1,
                                          Polygon.WhatsInSourceElementType.ElementDrawing,
                                          4,
                                          Color.White, Color.Black, False)
        Else
            Me.AttachedDrawings.InitPrism(PerimetralLines.Count,
                                          Polygon.WhatsInSourceElementType.ElementDrawing,
                                          4,
                                          Color.White, Color.Black, False)
        End If
    End Sub

    ''' <summary>
    ''' master updater
    ''' </summary>
    Public Overrides Sub UpdatePolygons(Optional ByVal Undeformed As Boolean = False)
        Dim nPLs As Integer = PerimetralLines.Count
        Dim Xarray(3) As Single
        Dim Yarray(3) As Single
        Dim Zarray(3) As Single

        ' Every face gets the same fixed normal, with back faces culled and opacity 75.
        Dim Normal As Vector3F = New Vector3F(1.0F, 0.0F, 0.0F)
        Dim BackFaceCulling As Boolean = True
        Dim Opacity As Integer = 75
        Dim MaterialMode As MaterialEnum
        ' The material shows whether the element has an inner frame.
        If InnerFrame Is Nothing Then
            MaterialMode = dxi.DXiView.MaterialEnum.bump_map_wallsurface
        Else
            MaterialMode = dxi.DXiView.MaterialEnum.bump_map_slabsurface
        End If

        ' Outlines wider than 500 model length units add a warning naming the central node and its
        ' plan position; drawing still goes on.
        Dim d As Single = GetMaxDimension()
        If d > 500 Then
            model.AddWarning(Language.GetFromDictionary("ThickFrame", "ThickFrame_Msg001") & _
                             UtilBase.FormatUnits(d, DimensionalFiguresLibrary.dfLen, model.CurrentUnits) & _
                             Language.GetFromDictionary("ThickFrame", "ThickFrame_Msg002") & _
                             Node(0).ToString & _
                             " " & Node(0).GetAsVector3F.GetString2D & _
                             ".")
        End If

        'Required when a panel is defined through coordinates externally and not introduced graphically
        If Me.AttachedDrawings.nFaces = 0 Then Me.InitPolygons()

        ' No lines means no faces to update; GetMaxDimension has already returned 0, so no warning
        ' was added.
        If PerimetralLines.Count = 0 Then Return

        If PerimetralLines.Count = 1 Then

            ' A single line has no outline, so an equilateral triangle is drawn around it. With sz
            ' = 20, dx_60 ≈ 17.32 and dy_60 = 10, giving vertices at (+17.32, +10), (-17.32, +10)
            ' and (0, -20) from the node: each 20 from the centre and 34.64 from each other.
            Dim sz As Single = 20
            Dim dx_60 As Single = Math.Sqrt(3.0F) / 2 * sz
            Dim dy_60 As Single = 0.5F * sz
            Dim dis As Single = 1.0F * sz

            ' Arrays 1 hold the triangle at the line's first node, arrays 2 the same triangle at
            ' its second node.
            Dim xarray1(2), yarray1(2), zarray1(2) As Single
            Dim xarray2(2), yarray2(2), zarray2(2) As Single

            xarray1(0) = PerimetralLines(0).Node1.x + dx_60 'first point
            yarray1(0) = PerimetralLines(0).Node1.y + dy_60
            zarray1(0) = PerimetralLines(0).Node1.z

            xarray1(1) = PerimetralLines(0).Node1.x - dx_60 'South East intermediate
            yarray1(1) = PerimetralLines(0).Node1.y + dy_60
            zarray1(1) = PerimetralLines(0).Node1.z

            xarray1(2) = PerimetralLines(0).Node1.x 'South intermediate
            yarray1(2) = PerimetralLines(0).Node1.y - dis
            zarray1(2) = PerimetralLines(0).Node1.z

            xarray2(0) = PerimetralLines(0).Node2.x + dx_60 'first point
            yarray2(0) = PerimetralLines(0).Node2.y + dy_60
            zarray2(0) = PerimetralLines(0).Node2.z

            xarray2(1) = PerimetralLines(0).Node2.x - dx_60 'South East intermediate
            yarray2(1) = PerimetralLines(0).Node2.y + dy_60
            zarray2(1) = PerimetralLines(0).Node2.z

            xarray2(2) = PerimetralLines(0).Node2.x 'South intermediate
            yarray2(2) = PerimetralLines(0).Node2.y - dis
            zarray2(2) = PerimetralLines(0).Node2.z

            ' Side face 0 joins triangle vertices 0 and 1; each quad runs first level, first
            ' level, second level, second level, so its outline does not cross itself.
            Xarray(0) = xarray1(0)
            Xarray(1) = xarray1(1)
            Xarray(2) = xarray2(1)
            Xarray(3) = xarray2(0)

            Yarray(0) = yarray1(0)
            Yarray(1) = yarray1(1)
            Yarray(2) = yarray2(1)
            Yarray(3) = yarray2(0)

            Zarray(0) = zarray1(0)
            Zarray(1) = zarray1(1)
            Zarray(2) = zarray2(1)
            Zarray(3) = zarray2(0)

            If Me.AttachedDrawings.nFaces > 0 Then
                Me.AttachedDrawings.Polygon(0).Update(Xarray, Yarray, Zarray, _
                                            1, 1, Normal, Nothing, MaterialMode, _
                                            Nothing, False, False, Nothing, BackFaceCulling, Opacity, True, True)
            End If


            ' Side face 1 joins vertices 1 and 2.
            Xarray(0) = xarray1(1)
            Xarray(1) = xarray1(2)
            Xarray(2) = xarray2(2)
            Xarray(3) = xarray2(1)

            Yarray(0) = yarray1(1)
            Yarray(1) = yarray1(2)
            Yarray(2) = yarray2(2)
            Yarray(3) = yarray2(1)

            Zarray(0) = zarray1(1)
            Zarray(1) = zarray1(2)
            Zarray(2) = zarray2(2)
            Zarray(3) = zarray2(1)

            If Me.AttachedDrawings.nFaces > 0 Then
                Me.AttachedDrawings.Polygon(1).Update(Xarray, Yarray, Zarray, _
                    1, 1, Normal, Nothing, MaterialMode, _
                    Nothing, False, False, Nothing, BackFaceCulling, Opacity, True, True)
            End If

            ' Side face 2 closes the ring with vertices 2 and 0.
            Xarray(0) = xarray1(2)
            Xarray(1) = xarray1(0)
            Xarray(2) = xarray2(0)
            Xarray(3) = xarray2(2)

            Yarray(0) = yarray1(2)
            Yarray(1) = yarray1(0)
            Yarray(2) = yarray2(0)
            Yarray(3) = yarray2(2)

            Zarray(0) = zarray1(2)
            Zarray(1) = zarray1(0)
            Zarray(2) = zarray2(0)
            Zarray(3) = zarray2(2)

            If Me.AttachedDrawings.nFaces > 0 Then
                Me.AttachedDrawings.Polygon(2).Update(Xarray, Yarray, Zarray, _
                    1, 1, Normal, Nothing, MaterialMode, _
                    Nothing, False, False, Nothing, BackFaceCulling, Opacity, True, True)
            End If

            ' Faces 3 and 4 are the triangular caps, passed the three-element arrays directly.
            If Me.AttachedDrawings.nFaces > 0 Then
                Me.AttachedDrawings.Polygon(3).Update(xarray1, yarray1, zarray1, _
                    1, 1, Normal, Nothing, MaterialMode, _
                    Nothing, False, False, Nothing, BackFaceCulling, Opacity, True, True)
            End If

            If Me.AttachedDrawings.nFaces > 0 Then
                Me.AttachedDrawings.Polygon(4).Update(xarray2, yarray2, zarray2, _
                    1, 1, Normal, Nothing, MaterialMode, _
                    Nothing, False, False, Nothing, BackFaceCulling, Opacity, True, True)
            End If

        ElseIf PerimetralLines.Count = 2 Then

            Xarray(0) = PerimetralLines(0).Node1.x
            Yarray(0) = PerimetralLines(0).Node1.y
            Zarray(0) = PerimetralLines(0).Node1.z

            Xarray(1) = PerimetralLines(0).Node2.x
            Yarray(1) = PerimetralLines(0).Node2.y
            Zarray(1) = PerimetralLines(0).Node2.z

            Xarray(2) = PerimetralLines(1).Node2.x
            Yarray(2) = PerimetralLines(1).Node2.y
            Zarray(2) = PerimetralLines(1).Node2.z

            Xarray(3) = PerimetralLines(1).Node1.x
            Yarray(3) = PerimetralLines(1).Node1.y
            Zarray(3) = PerimetralLines(1).Node1.z

            If Me.AttachedDrawings.nFaces > 0 Then
                Me.AttachedDrawings.Polygon(0).Update(Xarray, Yarray, Zarray, _
                    1, 1, Normal, Nothing, MaterialMode, _
                    Nothing, False, False, Nothing, BackFaceCulling, Opacity, True, True)
            End If

        Else

            ' iPrev starts at the last line, so face 0 joins the last and first lines and the ring
            ' closes; each later face i joins line i with line i-1.
            Dim iPrev As Integer = nPLs - 1
            For i As Integer = 0 To nPLs - 1

                Xarray(0) = PerimetralLines(i).Node1.x
                Yarray(0) = PerimetralLines(i).Node1.y
                Zarray(0) = PerimetralLines(i).Node1.z

                Xarray(1) = PerimetralLines(i).Node2.x
                Yarray(1) = PerimetralLines(i).Node2.y
                Zarray(1) = PerimetralLines(i).Node2.z

                Xarray(2) = PerimetralLines(iPrev).Node2.x
                Yarray(2) = PerimetralLines(iPrev).Node2.y
                Zarray(2) = PerimetralLines(iPrev).Node2.z

                Xarray(3) = PerimetralLines(iPrev).Node1.x
                Yarray(3) = PerimetralLines(iPrev).Node1.y
                Zarray(3) = PerimetralLines(iPrev).Node1.z

                If Me.AttachedDrawings.nFaces > 0 Then
                    Me.AttachedDrawings.Polygon(i).Update(Xarray, Yarray, Zarray, _
                        1, 1, Normal, Nothing, MaterialMode, _
                        Nothing, False, False, Nothing, BackFaceCulling, Opacity, True, True)
                End If

                iPrev = i
            Next

            ' Cap arrays have one vertex per line.
            Dim x(nPLs - 1) As Single
            Dim y(nPLs - 1) As Single
            Dim z(nPLs - 1) As Single

            For i As Integer = 0 To nPLs - 1
                x(i) = PerimetralLines(i).Node1.x
                y(i) = PerimetralLines(i).Node1.y
                z(i) = PerimetralLines(i).Node1.z
            Next

            ' The cap at index nPLs comes from the lines' first nodes; the one at nPLs + 1 from
            ' their second nodes.
            If Me.AttachedDrawings.nFaces > 0 Then
                Me.AttachedDrawings.Polygon(nPLs).Update(x, y, z, _
                    1, 1, Normal, Nothing, MaterialMode, _
                    Nothing, False, False, Nothing, BackFaceCulling, Opacity, True, True)
            End If

            For i As Integer = 0 To nPLs - 1
                x(i) = PerimetralLines(i).Node2.x
                y(i) = PerimetralLines(i).Node2.y
                z(i) = PerimetralLines(i).Node2.z
            Next

            If Me.AttachedDrawings.nFaces > 0 Then
                Me.AttachedDrawings.Polygon(Me.PerimetralLines.Count + 1).Update(x, y, z, _
                    1, 1, Normal, Nothing, MaterialMode, _
                    Nothing, False, False, Nothing, BackFaceCulling, Opacity, True, True)
            End If

        End If
    End Sub

#End Region

    Public Overrides Function GetLevel() As System.Single
        ' Mid-height of the two central nodes, whichever of them is higher.
        Return 0.5 * (Node(0).z + Node(1).z)
    End Function

    ''' <summary>
    ''' Compute the barycentre of cm vertices
    ''' </summary>
    Public Function ComputeG() As Vector2F
        ' UtilBase.GCentre is applied to the plan positions of each line's first node.
        Dim v As New Vector2FCollection

        For Each pl As PerimetralLine In PerimetralLines
            v.Add(New Vector2F(pl.Node1.x, pl.Node1.y, 0, False))
        Next

        Return UtilBase.GCentre(v)
    End Function

    Public Function SetComputationalCentralNodes(ByVal CentralNode As Vector2F)

        Dim z1, z2 As Single

        ' Levels are sorted so index 0 always gets the lower node, whatever order Node holds them
        ' in.
        z1 = UtilBase.Min(Node(0).z, Node(1).z)
        z2 = UtilBase.Max(Node(0).z, Node(1).z)
        '
        ReDim ComputationalNode(1)
        ' Uses Minimum tolerance, unlike the TDB tolerance in the constructor. An inner frame
        ' attached earlier keeps the node objects SetInnerFrame gave it, since only this element's
        ' array is replaced.
        Me.ComputationalNode(0) = model.Elements.CatchComputationalNode(1, CentralNode.x, CentralNode.y, z1, ModelElementFinder.ToleranceType.Minimum)
        Me.ComputationalNode(1) = model.Elements.CatchComputationalNode(1, CentralNode.x, CentralNode.y, z2, ModelElementFinder.ToleranceType.Minimum)

    End Function

    Public Overrides ReadOnly Property Type As Integer
        Get
            Return ElementType.ThickFrame
        End Get
    End Property

End Class
''' <summary>
''' Collection of thick frame HandlerFrames
''' </summary>
Public Class ThickFrameCollection
    Inherits ElementCollectionBase

#Region "Constructors & Destructors"
    Public Sub New()
        MyBase.New()
    End Sub
#End Region

#Region "Methods"
    'To add objects in the collection
    Public Sub Add(ByVal ThickFrame As ThickFrame)
        ' No duplicate or Nothing check is made on the added element.
        MyBase.List.Add(ThickFrame)
    End Sub

    ''' <summary>
    ''' An out-of-range index shows a localized message box instead of throwing, and nothing is
    ''' removed.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        'Check to see if there is an item at the supplide index
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("ThickFrameCollection", "ThickFrameCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            MyBase.List.RemoveAt(index)
        End If
    End Sub
#End Region

#Region "Properties"
    'To return the HandlerFrame at the suplyed index
    Public Default Property ThickFrameCollection(ByVal index As Integer) As ThickFrame
        Get
            ' The cast throws if the base list holds an item that is not a ThickFrame.
            Return CType(MyBase.List.Item(index), ThickFrame)
        End Get
        Set(ByVal value As ThickFrame)
            MyBase.List.Item(index) = value
        End Set
    End Property
#End Region

#Region "Graphics"
    ''' <summary>
    ''' Refreshes every element's drawings in list order, each with Undeformed left False.
    ''' </summary>
    Public Sub UpdatePolygons()
        For Each iThickFrame As ThickFrame In List
            iThickFrame.UpdatePolygons()
        Next
    End Sub
#End Region
End Class
