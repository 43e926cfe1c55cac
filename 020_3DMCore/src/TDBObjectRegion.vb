' Models a closed planar polygon: an ordered list of 2D vertices, the edges built from them and a
' centre point. It answers geometric questions about the polygon, such as containment, overlap and
' crossing with other regions, lines and guide lines, whether it is an axis-aligned rectangle, and
' where its corners, side midpoints and bounding box are. It also fills and outlines itself on a
' GDI+ Graphics, with brushes and pens chosen from the selection, highlight and error state.
' Methods that replace or trim the vertex list finish with UpdateAfterPoints, which clears the old
' edges' snap points from Parent, rebuilds Edges and recomputes GCentre. Offset, reflect and
' ConvertFromGlobal move the vertices in place without that call, so GCentre and Edges keep their
' earlier values until a caller refreshes them. Coordinates treat y as the vertical axis: "Up"
' means larger y, and level comparisons are made against y.
Imports BaseLyr

Public Class TDBObjectRegion
    Inherits TDBObject

    ''' <summary>
    ''' Ordered vertices. The closing side from the last vertex back to the first is implicit:
    ''' CreateEdges, IsOnBoundary, Intersection and the Intersects overloads all wrap around. Many
    ''' queries read Points(0) directly, so they need at least one vertex.
    ''' </summary>
    Public Points As TDBPointCollection
    ''' <summary>
    ''' Rebuilt from scratch by CreateEdges, with one edge per vertex, so Edges(i) runs from
    ''' Points(i) to the next vertex and the last edge closes the loop. It is only consistent with
    ''' Points after UpdateAfterPoints.
    ''' </summary>
    Public Edges As TDBEdgeCollection
    ''' <summary>
    ''' Set by UpdateGCentre to the midpoint of diagonal 0–2 for rectangles, and otherwise to
    ''' UtilBase.GCentre of the vertices once collinear ones are dropped. DistanceEdge and
    ''' IsIncludedIn(Trace) read it.
    ''' </summary>
    Public GCentre As TDBPoint

    ''' <summary>
    ''' When True, Draw replaces the fill brush chosen for the current state with ErrorBrush, or
    ''' with ErrorSelectedBrush when the region is selected. The pen is not changed.
    ''' </summary>
    Public ErrorState As Boolean

    Public mark As Integer ' serve solo a VerifyCloseRegion

    ''' <summary>
    ''' Draw picks one of these brushes according to Selected, Highlighted and ErrorState. Nothing
    ''' in this class assigns them.
    ''' </summary>
    Public SelectedBrush As Brush
    Public HighlightedBrush As Brush
    Public NormalBrush As Brush
    Public SelectedPen As Pen
    Public HighlightedPen As Pen
    Public NormalPen As Pen
    Public ErrorPen As Pen
    Public ErrorBrush As Brush
    Public ErrorSelectedBrush As Brush

    ''' <summary>
    ''' Each width is passed to Adopt together with its matching pen, along with Draw's
    ''' PenScaleFactor.
    ''' </summary>
    Public SelectedPenRW As Single
    Public HighlightedPenRW As Single
    Public NormalPenRW As Single
    Public ErrorPenRW As Single


    ''' <summary>
    ''' Output of HasEdgeAtLevel. Up or Down means every vertex checked lies on that side of the
    ''' level, Mixed means vertices lie on both sides, and Undefined means every vertex is within
    ''' tolerance of the level.
    ''' </summary>
    Enum PositionType As Integer
        Undefined
        Up
        Down
        Mixed
    End Enum

    ''' <summary>
    ''' Starts with no vertices and no edges, so a region is only usable for queries after points
    ''' are added.
    ''' </summary>
    Public Sub New(ByVal parent_ As TDB, ByVal n As String)
        MyBase.New(parent_)
        Name = n
        Points = New TDBPointCollection
        Edges = New TDBEdgeCollection
        ErrorState = False

        Selected = False
        Highlighted = False
        GCentre = New TDBPoint

    End Sub

    ''' <summary>
    ''' Same initial state as the other constructor, with an empty name, built from a Model.
    ''' </summary>
    Public Sub New(ByVal model_ As Model)
        MyBase.New(model_)
        Name = ""
        Points = New TDBPointCollection
        Edges = New TDBEdgeCollection
        ErrorState = False

        Selected = False
        Highlighted = False
        GCentre = New TDBPoint

        mark = 0
    End Sub

    Public Overrides Function IsRegion() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Appends a vertex at z = 0 and then rebuilds the edges and the centre. Each call does a full
    ''' rebuild, so adding n points one by one costs n rebuilds.
    ''' </summary>
    Public Sub AddPoint(ByVal x As Single, ByVal y As Single)
        Dim p As TDBPoint = New TDBPoint(x, y, 0, False)

        Points.Add(p)
        UpdateAfterPoints()

    End Sub

    ''' <summary>
    ''' Only the last vertex is compared, using Parent.CursorRadius as tolerance. With last vertex
    ''' (0,0) and radius 2, adding (1,1) is skipped. A point matching an earlier, non-last vertex is
    ''' still appended.
    ''' </summary>
    Public Sub AddPointIfNotPresent(ByVal x As Single, ByVal y As Single)
        Dim p As TDBPoint = New TDBPoint(x, y, 0, False)

        If Points.Count = 0 Then
            Points.Add(p)
            UpdateAfterPoints()
        Else
            If Not p.IsCoincidentWith(Points(Points.Count - 1), Parent.CursorRadius) Then
                Points.Add(p)
                UpdateAfterPoints()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other SetFrom overloads, this one appends to the existing vertices instead of
    ''' clearing them first. The elastic line is cleared only after the edges and centre have been
    ''' rebuilt.
    ''' </summary>
    Public Overloads Sub SetFrom(ByVal e As TDBElasticLine)

        For Each p As TDBPoint In e.Points
            Points.Add(p)
        Next

        UpdateAfterPoints()
        e.Clear()
    End Sub

    ''' <summary>
    ''' Replaces all vertices with new points built from the vectors.
    ''' </summary>
    Public Overrides Sub SetFrom(ByVal pc As Vector2FCollection)
        Points.Clear()
        For Each p As Vector2F In pc
            Points.Add(New TDBPoint(p))
        Next
        UpdateAfterPoints()
    End Sub

    ''' <summary>
    ''' Builds an axis-aligned rectangle from the opposite corners pt1 and pt2. For pt1 (0,0) and
    ''' pt2 (4,3) the order is (0,0), (4,0), (4,3), (0,3). That order puts opposite corners at
    ''' indices 0 and 2, which IsRectangle, UpdateGCentre and the speedy corner functions rely on.
    ''' </summary>
    Public Overloads Sub SetFrom(ByVal tr As Trace)
        Points.Clear()

        Points.Add(New TDBPoint(tr.pt1.x, tr.pt1.y, 0, False))
        Points.Add(New TDBPoint(tr.pt2.x, tr.pt1.y, 0, False))
        Points.Add(New TDBPoint(tr.pt2.x, tr.pt2.y, 0, False))
        Points.Add(New TDBPoint(tr.pt1.x, tr.pt2.y, 0, False))

        UpdateAfterPoints()
    End Sub

    ''' <summary>
    ''' Builds a rectangle whose horizontal extent comes from the plan line's two endpoints, each
    ''' converted to a position along the wall's axis. Vertically it spans from tr.pt1.y up to the
    ''' line's effective level. Vertices run p0 bottom, p1 bottom, p1 top, p0 top.
    ''' </summary>
    Public Overloads Sub SetFrom(ByVal tr As Trace, ByVal line As TDBPlanLine)
        Dim y As Single = tr.pt1.y
        Dim level As Single = line.EffectiveLevel

        Points.Clear()
        ' The wall's local X direction, flattened to z = 0. It is handed to FromPBToTrace for both
        ' endpoints so they are measured along the same axis.
        Dim refDir As New TDBPoint(tr.wall.GetReferenceSystem.DirX.x, tr.wall.GetReferenceSystem.DirX.y, 0, False)
        Points.Add(New TDBPoint(UtilModel.FromPBToTrace(line.p0, tr.wall, refDir), y, 0, False))
        Points.Add(New TDBPoint(UtilModel.FromPBToTrace(line.p1, tr.wall, refDir), y, 0, False))
        Points.Add(New TDBPoint(UtilModel.FromPBToTrace(line.p1, tr.wall, refDir), level, 0, False))
        Points.Add(New TDBPoint(UtilModel.FromPBToTrace(line.p0, tr.wall, refDir), level, 0, False))

        UpdateAfterPoints()
    End Sub

    ''' <summary>
    ''' Does nothing when Parent is Nothing, and then the Edges reference is left as it is. It needs
    ''' at least one vertex, because the closing edge reads Points(Count - 1). With one vertex, the
    ''' only edge runs from that point to itself. Four vertices give edges 0-1, 1-2, 2-3 and 3-0.
    ''' </summary>
    Public Sub CreateEdges()

        If Not Parent Is Nothing Then

            Edges = New TDBEdgeCollection
            Dim i As Integer
            Dim edge As TDBEdge
            For i = 0 To Points.Count - 2
                edge = New TDBEdge(Parent, Points(i), Points(i + 1))
                Edges.Add(edge)
            Next
            edge = New TDBEdge(Parent, Points(Points.Count - 1), Points(0))
            Edges.Add(edge)
        End If
    End Sub

    ''' <summary>
    ''' Draws the region's own vertices by forwarding to the overload that takes a point collection.
    ''' </summary>
    Public Overridable Overloads Sub Draw(ByVal gr As Graphics, ByVal Shadow As Boolean, ByVal ShadowBrush As Brush, Optional ByVal BrushIfNotRectangular As Brush = Nothing, Optional ByVal CutBorders As Single = -1, Optional ByVal PenScaleFactor As Single = -1, Optional ByVal Inactive As Boolean = False, Optional ByVal Kinematics As Boolean = False)
        Draw(gr, Points, Shadow, ShadowBrush, BrushIfNotRectangular, CutBorders, PenScaleFactor, Inactive, Kinematics)
    End Sub

    ''' <summary>
    ''' Drawing runs in a fixed order: optional inset of the outline, choice of brush and pen, error
    ''' override, fill, optional shadow, then outline. Nothing is drawn when Visible is False.
    ''' </summary>
    Public Overridable Overloads Sub Draw(ByVal gr As Graphics, ByVal pc0 As TDBPointCollection, ByVal Shadow As Boolean, ByVal ShadowBrush As Brush, Optional ByVal BrushIfNotRectangular As Brush = Nothing, Optional ByVal CutBorders As Single = -1, Optional ByVal PenScaleFactor As Single = -1, Optional ByVal Inactive As Boolean = False, Optional ByVal Kinematics As Boolean = False)
        If Visible Then
            Dim pc As TDBPointCollection = pc0
            Dim i As Integer
            ' Sized from pc0. The inset branch below also produces four points, so the array still
            ' matches pc.
            Dim p(pc.Count - 1) As PointF
            Dim cx As Single
            Dim cy As Single
            Dim x As Single
            Dim y As Single


            ' The inset only applies to exactly four vertices. Each vertex moves CutBorders toward
            ' the centre (the midpoint of vertices 0 and 2) in both x and y. A square
            ' (0,0)-(10,10) with CutBorders 1 becomes (1,1), (9,1), (9,9), (1,9). A vertex lying
            ' exactly on the centre coordinate takes the subtracting branch.
            If CutBorders > 0 AndAlso pc.Count = 4 Then
                pc = New TDBPointCollection
                cx = (pc0(0).x + pc0(2).x) / 2
                cy = (pc0(0).y + pc0(2).y) / 2

                For Each p1 As TDBPoint In pc0
                    If p1.x < cx Then
                        x = p1.x + CutBorders
                    Else
                        x = p1.x - CutBorders
                    End If
                    If p1.y < cy Then
                        y = p1.y + CutBorders
                    Else
                        y = p1.y - CutBorders
                    End If
                    pc.Add(New TDBPoint(x, y, 0, False))
                Next
            End If


            ' Brush priority is Selected, then Highlighted (format colour if required, else
            ' HighlightedBrush), then format, load and reinforcement colours, and finally
            ' NormalBrush. For non-rectangles, BrushIfNotRectangular replaces NormalBrush when one
            ' is supplied. The pen is SelectedPen, HighlightedPen or NormalPen.
            If Selected Then
                Adopt(SelectedBrush)
                Adopt(SelectedPen, SelectedPenRW, False, PenScaleFactor)
            ElseIf Highlighted Then

                If Not MustApplyFormatColor() Then
                    Adopt(HighlightedBrush)
                Else
                    AdoptFormatBrush()
                End If

                Adopt(HighlightedPen, HighlightedPenRW, False, PenScaleFactor)
            Else
                If MustApplyFormatColor() Then
                    AdoptFormatBrush()
                    Adopt(NormalPen, NormalPenRW, False, PenScaleFactor)
                ElseIf MustApplyLoadColor() Then
                    AdoptLoadBrush()
                    Adopt(NormalPen, NormalPenRW, False, PenScaleFactor)
                ElseIf MustApplyReinforcementsColor() Then
                    AdoptReinforcementBrush()
                    Adopt(NormalPen, NormalPenRW, False, PenScaleFactor)
                Else
                    If BrushIfNotRectangular Is Nothing Then
                        Adopt(NormalBrush)
                        Adopt(NormalPen, NormalPenRW, False, PenScaleFactor)
                    Else
                        If IsRectangle Then
                            Adopt(NormalBrush)
                            Adopt(NormalPen, NormalPenRW, False, PenScaleFactor)
                        Else
                            Adopt(BrushIfNotRectangular)
                            Adopt(NormalPen, NormalPenRW, False, PenScaleFactor)
                        End If
                    End If
                End If
            End If

            ' Applied after the state brush so it always wins over it, including over the
            ' selection brush.
            If ErrorState Then
                If Selected Then
                    Adopt(ErrorSelectedBrush)
                Else
                    Adopt(ErrorBrush)
                End If
            End If

            For i = 0 To pc.Count - 1
                p(i).X = pc(i).x
                p(i).Y = pc(i).y
            Next

            ' Highlighted regions are only outlined, leaving whatever was drawn beneath visible.
            If Not Highlighted Then
                gr.FillPolygon(Brush, p)
            End If


            ' The shadow uses the region's own corners, not the inset points. It fills two thin
            ' triangles from UpLeft: one reaching down to DownLeft through a point on the top
            ' side, the other reaching across to UpRight through a point on the left side. Both
            ' points are taken at factor 0.2 by AssignToMidPoint.
            If Shadow AndAlso IsRectangle() Then
                Adopt(ShadowBrush)

                Dim UpLeft As TDBPoint = Me.UpLeft
                Dim DownLeft As TDBPoint = Me.DownLeft
                Dim UpRight As TDBPoint = Me.UpRight


                Dim midpUpRight As New TDBPoint
                midpUpRight.AssignToMidPoint(UpLeft, UpRight, 0.2)

                Dim midpDownLeft As New TDBPoint
                midpDownLeft.AssignToMidPoint(UpLeft, DownLeft, 0.2)
                Dim pts(2) As PointF
                pts(0) = New PointF(UpLeft.x, UpLeft.y)
                pts(1) = New PointF(midpUpRight.x, midpUpRight.y)
                pts(2) = New PointF(DownLeft.x, DownLeft.y)
                gr.FillPolygon(Brush, pts)
                pts(0) = New PointF(UpLeft.x, UpLeft.y)
                pts(1) = New PointF(UpRight.x, UpRight.y)
                pts(2) = New PointF(midpDownLeft.x, midpDownLeft.y)
                gr.FillPolygon(Brush, pts)

            End If


            ' A single-vertex region has no outline to draw. Instead it gets a 100 by 100 square
            ' with both diagonals, anchored at that point.
            If Points.Count = 1 Then
                gr.DrawRectangle(Pen, pc(0).x, pc(0).y, 100, 100)
                gr.DrawLine(Pen, pc(0).x, pc(0).y, pc(0).x + 100, pc(0).y + 100)
                gr.DrawLine(Pen, pc(0).x + 100, pc(0).y, pc(0).x, pc(0).y + 100)
            Else
                gr.DrawPolygon(Pen, p)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Delegates to UtilBase.IsInterior on a vector copy of the vertices. How points exactly on the
    ''' boundary are treated is decided there.
    ''' </summary>
    Public Function IsInterior(ByVal p As TDBPoint) As Boolean
        Return UtilBase.IsInterior(Points.GetVector2FCollection, p.Point)
    End Function

    ''' <summary>
    ''' With a positive tol, eight probe points are tested: four offset along the axes and four on
    ''' the diagonals, all at distance tol. The point itself is not tested. The region therefore
    ''' behaves as if grown by tol. For a square spanning x 0..10, a point at x = -0.3 with tol 0.5
    ''' counts because its probe at x = 0.2 is inside.
    ''' </summary>
    Public Function IsInterior(ByVal p As TDBPoint, ByVal tol As Single)
        If tol <= 0 Then
            Return IsInterior(p)
        Else
            If IsInterior(New TDBPoint(p.x + tol, p.y, 0, False)) Then
                Return True
            ElseIf IsInterior(New TDBPoint(p.x - tol, p.y, 0, False)) Then
                Return True
            ElseIf IsInterior(New TDBPoint(p.x, p.y + tol, 0, False)) Then
                Return True
            ElseIf IsInterior(New TDBPoint(p.x, p.y - tol, 0, False)) Then
                Return True
            ElseIf IsInterior(New TDBPoint(p.x + tol, p.y - tol, 0, False)) Then
                Return True
            ElseIf IsInterior(New TDBPoint(p.x - tol, p.y - tol, 0, False)) Then
                Return True
            ElseIf IsInterior(New TDBPoint(p.x + tol, p.y + tol, 0, False)) Then
                Return True
            ElseIf IsInterior(New TDBPoint(p.x - tol, p.y + tol, 0, False)) Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Walks the sides as pairs (j, i), starting with the closing side from the last vertex to
    ''' vertex 0. It reports True as soon as UtilBase.IsAlignedWith returns 1 for any side.
    ''' </summary>
    Public Function IsOnBoundary(ByVal p As TDBPoint, Optional ByVal tol As Single = 0) As Boolean
        Dim j As Integer = Points.Count - 1
        For i = 0 To Points.Count - 1
            If UtilBase.IsAlignedWith(p.Point, Points(i).Point, Points(j).Point, tol) = 1 Then
                Return True

            End If
            j = i
        Next
        Return False
    End Function

    ''' <summary>
    ''' The tolerant interior test runs first, and the boundary test only runs when that fails.
    ''' </summary>
    Public Function IsOnRegion(ByVal p As TDBPoint, Optional ByVal tol As Single = 0) As Boolean
        If IsInterior(p, tol) Then
            Return True
        ElseIf IsOnBoundary(p, tol) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Pads the vertex bounding box by a fixed 1 on every side. For a box spanning x 0..10, x =
    ''' -0.9 passes and x = -1.1 fails.
    ''' </summary>
    Public Function IsOnMyBoundingRectangle(ByVal p As TDBPoint) As Boolean
        Dim xmin As Single = Points.GetXMin
        Dim xmax As Single = Points.GetXMax
        Dim ymin As Single = Points.GetYMin
        Dim ymax As Single = Points.GetYMax
        Dim tol As Single = 1

        If p.x + tol >= xmin And p.x - tol <= xmax And p.y + tol >= ymin And p.y - tol <= ymax Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Only the vertices of this region are tested against r, each as interior or on the boundary
    ''' within tol. A region with no vertices returns True.
    ''' </summary>
    Public Function IsIncludedIn(ByVal r As TDBObjectRegion, Optional ByVal tol As Single = 0) As Boolean
        For Each p As TDBPoint In Points
            If Not r.IsOnRegion(p, tol) Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Clears the caller's list and fills it with the indices of this region's vertices that r's
    ''' tolerant IsInterior accepts. The result is True when at least one index was added.
    ''' </summary>
    Public Function AreTherePointsInternal(ByVal r As TDBObjectRegion, ByRef KeyNodiInterni As List(Of Integer), Optional ByVal tol As Single = 0) As Boolean
        Dim ct As Integer
        ct = 0
        KeyNodiInterni.Clear()
        For i = 0 To Points.Count - 1
            If r.IsInterior(Points(i), tol) Then
                ct += 1
                KeyNodiInterni.Add(i)
            End If
        Next
        If ct > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Each vertex is checked against r's bounding box padded by 1. An empty region returns True.
    ''' </summary>
    Public Function IsIncludedInBoundingRectangleOf(ByVal r As TDBObjectRegion) As Boolean
        For Each p As TDBPoint In Points
            If Not r.IsOnMyBoundingRectangle(p) Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Counts the vertices and the freshly recomputed centre that the trace contains, with
    ''' tolerance 0.1. It succeeds only when all Count + 1 are inside. ct is ByRef and is not reset
    ''' here: four vertices plus the centre give 5 when ct starts at 0, but 6 (and False) when the
    ''' caller passes 1. Calling this also updates GCentre.
    ''' </summary>
    Public Function IsIncludedIn(ByVal tr As Trace, Optional ByRef ct As Integer = 0) As Boolean
        For Each p As TDBPoint In Points
            If tr.Contains(p.Point, 0.1) Then ct += 1
        Next

        UpdateGCentre()
        If tr.Contains(GCentre.GetAsVector2F, 0.1) Then ct += 1

        Return ct = Points.Count + 1
    End Function

    ''' <summary>
    ''' First checks containment either way, which tests vertices only. It then compares every edge
    ''' of this region with every edge of r, so both Edges collections must be current. Crossings
    ''' count only away from vertices, and collinear overlap counts only as described below.
    ''' </summary>
    Public Function Intersects(ByVal r As TDBObjectRegion) As Boolean
        'controllo a forza bruta

        If IsIncludedIn(r) Then Return True
        If r.IsIncludedIn(Me) Then Return True

        Dim e As TDBEdge
        Dim f As TDBEdge
        Dim SnapPoint As TDBSnapPoint
        Dim flagOverlap As Integer = 0
        Dim pA As TDBPoint
        Dim pB As TDBPoint

        Dim tolparal As Single = 0.01

        For i = 0 To Edges.Count - 1
            e = Edges(i)
            For j = 0 To r.Edges.Count - 1
                f = r.Edges(j)
                ' Two edges count as non-parallel when the Math.Atan values of their m fields
                ' differ by more than 0.01 radians.
                If Math.Abs(Math.Atan(e.m) - Math.Atan(f.m)) > tolparal Then 'non sono paralleli
                    SnapPoint = e.CheckIntersection(f)
                    ' When CheckIntersection finds no point, the pair may still share a collinear
                    ' stretch, so the overlap test runs in this branch as well.
                    If Not SnapPoint Is Nothing Then
                        'serve per eliminare gli intersection point fantasma (situazione in cui due edges
                        'che formano un vertice appoggiano l'uno sull'altro

                        If DistanceBetween(SnapPoint.x, SnapPoint.y, 0, e.p0.x, e.p0.y, 0) > Parent.CursorRadius And _
                            DistanceBetween(SnapPoint.x, SnapPoint.y, 0, e.p1.x, e.p1.y, 0) > Parent.CursorRadius And _
                            DistanceBetween(SnapPoint.x, SnapPoint.y, 0, f.p0.x, f.p0.y, 0) > Parent.CursorRadius And _
                            DistanceBetween(SnapPoint.x, SnapPoint.y, 0, f.p1.x, f.p1.y, 0) > Parent.CursorRadius Then
                            Return True
                        End If
                    Else
                        'può succedere che due segmenti paralleli abbiamo un certo tratto in comune
                        If ParallelEdgesOverlapping(e, f) Then
                            ' The first overlapping pair only records the endpoints of e. A later
                            ' overlapping pair reports an intersection only if its e touches
                            ' neither recorded endpoint and is not collinear with the recorded
                            ' edge. One shared side between neighbouring regions is therefore not
                            ' an intersection.
                            If flagOverlap = 0 Then
                                flagOverlap = 1
                                pA = New TDBPoint(e.p0)
                                pB = New TDBPoint(e.p1)

                            Else 'già almeno una volta l'overlapping era visibile
                                'controllo che i punti non siano coincidenti o allineati agli estremi precedenti

                                If (Not (pA.IsCoincidentWith(e.p0, Parent.CursorRadius) Or _
                                        pA.IsCoincidentWith(e.p1, Parent.CursorRadius) Or _
                                        pB.IsCoincidentWith(e.p0, Parent.CursorRadius) Or _
                                        pB.IsCoincidentWith(e.p1, Parent.CursorRadius))) _
                                        And (Not (UtilBase.AreAligned(pA.Point, pB.Point, e.p0.Point, e.p1.Point))) Then
                                    Return True
                                End If
                            End If
                        End If
                    End If
                Else
                    'sono paralleli, non c'è intersezione
                    'può succedere che due segmenti paralleli abbiamo un certo tratto in comune
                    If ParallelEdgesOverlapping(e, f) Then
                        ' Same recording rule as in the non-parallel branch, for edges whose
                        ' angles agree within the tolerance.
                        If flagOverlap = 0 Then
                            flagOverlap = 1
                            pA = New TDBPoint(e.p0)
                            pB = New TDBPoint(e.p1)
                        Else 'già almeno una volta l'overlapping era visibile
                            'controllo che i punti non siano coincidenti o allineati agli estremi precedenti
                            If (Not (pA.IsCoincidentWith(e.p0, Parent.CursorRadius) Or _
                                pA.IsCoincidentWith(e.p1, Parent.CursorRadius) Or _
                                pB.IsCoincidentWith(e.p0, Parent.CursorRadius) Or _
                                pB.IsCoincidentWith(e.p1, Parent.CursorRadius))) _
                                        And (Not (UtilBase.AreAligned(pA.Point, pB.Point, e.p0.Point, e.p1.Point))) Then
                                Return True
                            End If
                        End If
                    End If
                End If
            Next
        Next


        Return False
    End Function

    ''' <summary>
    ''' Flags which endpoints of each edge lie on the other edge, with tolerance 1e-5. If either
    ''' edge lies wholly on the other, they overlap. If one endpoint of each lies on the other, they
    ''' overlap unless those two points are within 0.01, which means they only meet at a vertex. For
    ''' e (0,0)-(10,0): f (10,0)-(20,0) gives distance 0 and False, while f (5,0)-(15,0) gives
    ''' distance 5 and True.
    ''' </summary>
    Private Function ParallelEdgesOverlapping(ByVal e As TDBEdge, ByVal f As TDBEdge) As Boolean
        Dim IncludeE1 As Boolean
        Dim IncludeE2 As Boolean
        Dim IncludeF1 As Boolean
        Dim IncludeF2 As Boolean

        Dim CoincidentF As TDBPoint = Nothing
        Dim CoincidentE As TDBPoint = Nothing

        If f.p0.IsOn(e, 0.00001) Then
            IncludeF1 = True
            CoincidentF = f.p0
        End If
        If f.p1.IsOn(e, 0.00001) Then
            IncludeF2 = True
            CoincidentF = f.p1
        End If

        If e.p0.IsOn(f, 0.00001) Then
            IncludeE1 = True
            CoincidentE = e.p0
        End If
        If e.p1.IsOn(f, 0.00001) Then
            IncludeE2 = True
            CoincidentE = e.p1
        End If


        If (IncludeF1 And IncludeF2) Then
            Return True
        ElseIf (IncludeE1 And IncludeE2) Then
            Return True
        ElseIf (IncludeF1 Or IncludeF2) And (IncludeE1 Or IncludeE2) Then
            If DistanceBetween(CoincidentF.Point, CoincidentE.Point) < 0.01 Then
                Return False
            Else
                Return True
            End If
        Else
            Return False
        End If


    End Function


    ''' <summary>
    ''' Crosses the segment p0-p1 with each side i→j, wrapping at the end. Hits that
    ''' UtilBase.Intersection flags through onvert are skipped. The first accepted hit goes into
    ''' Int1. The first later hit farther than 1.5 × tol from Int1 goes into Int2, and the scan then
    ''' stops. With tol 0.01, hits within 0.015 of Int1 count as the same point.
    ''' </summary>
    Public Function Intersection(ByVal p0 As TDBPoint, ByVal p1 As TDBPoint, ByRef Int1 As TDBPoint, ByRef Int2 As TDBPoint, Optional ByVal tol As Single = 0.01) As Integer
        Int1 = Nothing
        Int2 = Nothing
        Dim pint As TDBPoint
        Dim onvert As Boolean
        Dim i As Integer
        Dim j As Integer
        For i = 0 To Points.Count - 1
            If i = Points.Count - 1 Then
                j = 0
            Else
                j = i + 1
            End If

            pint = UtilModel.SafeTDBPoint(UtilBase.Intersection(p0.Point, p1.Point,
                                        Points(i).Point, Points(j).Point, onvert, tol))
            If (Not pint Is Nothing) And Not onvert Then
                If Int1 Is Nothing Then
                    Int1 = pint
                Else
                    If Not Int1.IsCoincidentWith(pint, 1.5 * tol) Then
                        Int2 = pint
                        Exit For
                    End If
                End If
            End If
        Next

        ' The return value is the number of outputs that were set: 0, 1 or 2.
        If Int1 Is Nothing Then : Return 0
        ElseIf Int2 Is Nothing Then : Return 1
        Else : Return 2
        End If

    End Function


    ''' <summary>
    ''' Requires exactly four vertices, pairwise more than 0.01 apart. The sides, taken in vertex
    ''' order, must alternate between horizontal and vertical, so only axis-aligned rectangles
    ''' listed around their perimeter qualify. A rotated rectangle or a crossed vertex order returns
    ''' False.
    ''' </summary>
    Public Function IsRectangle(Optional ByVal tol As Single = -1) As Boolean
        If Points.Count <> 4 Then
            Return False
        Else
            Dim tol1 As Single = 0.01

            For Each P1 As TDBPoint In Points

                For Each P2 As TDBPoint In Points
                    If Not (P2 Is P1) Then
                        If P1.IsCoincidentWith(P2, tol1) Then
                            Return False
                        End If
                    End If
                Next
            Next


            ' A negative tol, including the default, means 0.01. Exactly 0 selects the
            ' exact-equality test.
            If tol < 0 Then
                tol = 0.01
            End If

            ' Exact test: side 0-1 must be exactly horizontal or exactly vertical. Side 2-3 must
            ' match it, and sides 1-2 and 0-3 must run the other way, with coordinates compared by
            ' equality.
            If tol = 0 Then
                If Points(0).y = Points(1).y Then
                    If Points(2).y <> Points(3).y Then
                        Return False
                    End If
                    If Points(1).x <> Points(2).x Then
                        Return False
                    End If
                    If Not Points(0).x = Points(3).x Then
                        Return False
                    End If

                ElseIf Points(0).x = Points(1).x Then
                    If Points(2).x <> Points(3).x Then
                        Return False
                    End If
                    If Points(1).y <> Points(2).y Then
                        Return False
                    End If
                    If Not Points(0).y = Points(3).y Then
                        Return False
                    End If
                Else
                    Return False
                End If
                Return True
            Else
                ' Whichever of dy or dx is smaller on side 0-1 decides the orientation. Each
                ' side's off-axis ratio must then be at most tol. With tol 0.01, a side from (0,0)
                ' to (100,0.5) has ratio 0.005 and passes, while (100,2) has 0.02 and fails. A
                ' side that is exactly the wrong way gives a Single division by zero, which yields
                ' Infinity and fails the test.
                If Math.Abs(Points(0).y - Points(1).y) <= Math.Abs(Points(0).x - Points(1).x) Then
                    'lati orizzontali
                    If Math.Abs((Points(0).y - Points(1).y) / (Points(0).x - Points(1).x)) > tol Then
                        Return False
                    End If
                    If Math.Abs((Points(2).y - Points(3).y) / (Points(2).x - Points(3).x)) > tol Then
                        Return False
                    End If
                    If Math.Abs((Points(1).x - Points(2).x) / (Points(1).y - Points(2).y)) > tol Then
                        Return False
                    End If
                    If Not Math.Abs((Points(0).x - Points(3).x) / (Points(0).y - Points(3).y)) <= tol Then
                        Return False
                    End If


                Else
                    'lati verticali
                    If Math.Abs((Points(0).x - Points(1).x) / (Points(0).y - Points(1).y)) > tol Then
                        Return False
                    End If
                    If Math.Abs((Points(2).x - Points(3).x) / (Points(2).y - Points(3).y)) > tol Then
                        Return False
                    End If
                    If Math.Abs((Points(1).y - Points(2).y) / (Points(1).x - Points(2).x)) > tol Then
                        Return False
                    End If
                    If Math.Abs((Points(0).y - Points(3).y) / (Points(0).x - Points(3).x)) > tol Then
                        Return False
                    End If
                End If

            End If
            Return True

        End If
    End Function

    ''' <summary>
    ''' The Error statement raises VB run-time error 200 unless there are four vertices. If
    ''' GetMaxMax finds nothing, the corner is taken from pt2 of the Trace, through DirectCast to
    ''' TDBGeometryRegion, which throws InvalidCastException for any other type.
    ''' </summary>
    Public Function UpRight() As TDBPoint
        If Points.Count <> 4 Then
            Error 200
        End If

        UpRight = Points.GetMaxMax
        If UpRight Is Nothing Then
            UpRight = DirectCast(Me, TDBGeometryRegion).Trace.pt2
        End If
    End Function
    ''' <summary>
    ''' Same guard as UpRight. The fallback builds (pt1.x, pt2.y) from the Trace of a
    ''' TDBGeometryRegion.
    ''' </summary>
    Public Function UpLeft() As TDBPoint
        If Points.Count <> 4 Then
            Error 200
        End If

        UpLeft = Points.GetMinMax
        If UpLeft Is Nothing Then
            With DirectCast(Me, TDBGeometryRegion).Trace
                UpLeft = New TDBPoint(.pt1.x, .pt2.y, 0, False)
            End With
        End If
    End Function

    ''' <summary>
    ''' Same four-vertex guard as UpRight, but there is no fallback when GetMaxMin finds nothing.
    ''' </summary>
    Public Function DownRight() As TDBPoint
        If Points.Count <> 4 Then
            Error 200
        End If
        DownRight = Points.GetMaxMin

    End Function
    ''' <summary>
    ''' No vertex-count guard. The result comes straight from GetMinMin.
    ''' </summary>
    Public Function DownLeft() As TDBPoint
        DownLeft = Points.GetMinMin


    End Function

    ''' <summary>
    ''' Works on a clone so that removals leave Points intact. The order is down-left (GetMinMin),
    ''' down-right (GetMaxMin), then whichever remaining point has the larger x as up-right, and the
    ''' last as up-left. Only a four-vertex region yields four points. For three or more than four
    ''' the result has three entries, so Nothing is returned.
    ''' </summary>
    Public Function SortPointsRegion() As TDBPointCollection
        Dim PtDL As TDBPoint
        Dim PtDR As TDBPoint
        Dim PtUR As TDBPoint
        Dim PtUL As TDBPoint

        Dim ptmp As New TDBPointCollection
        Dim ptCollSc As New TDBPointCollection

        ptmp = Points.Clone

        PtDL = ptmp.GetMinMin
        ptCollSc.Add(PtDL)
        ptmp.RemoveObj(PtDL)

        PtDR = ptmp.GetMaxMin
        ptCollSc.Add(PtDR)
        ptmp.RemoveObj(PtDR)

        If ptmp.Count = 2 Then
            If ptmp(0).x > ptmp(1).x Then
                PtUR = ptmp(0)
                ptCollSc.Add(PtUR)
                ptmp.RemoveObj(PtUR)
            Else
                PtUR = ptmp(1)
                ptCollSc.Add(PtUR)
                ptmp.RemoveObj(PtUR)
            End If
        End If

        PtUL = ptmp(0)
        ptCollSc.Add(PtUL)
        ptmp.RemoveObj(PtUL)

        If ptCollSc.Count = 4 Then
            Return ptCollSc
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' These four functions assume Points(0) and Points(2) are opposite corners of an axis-aligned
    ''' rectangle, as SetFrom(Trace) produces, and do no count check. For (0,0), (4,0), (4,3), (0,3)
    ''' this gives UpRight (4,3) and DownLeft (0,0).
    ''' </summary>
    Public Function speedyUpRight() As TDBPoint
        speedyUpRight = New TDBPoint(Max(Points(0).x, Points(2).x),
                            Max(Points(0).y, Points(2).y), 0, False)
    End Function
    Public Function speedyUpLeft() As TDBPoint
        speedyUpLeft = New TDBPoint(Min(Points(0).x, Points(2).x),
                            Max(Points(0).y, Points(2).y), 0, False)
    End Function

    Public Function speedyDownRight() As TDBPoint
        speedyDownRight = New TDBPoint(Max(Points(0).x, Points(2).x),
                            Min(Points(0).y, Points(2).y), 0, False)
    End Function
    Public Function speedyDownLeft() As TDBPoint
        speedyDownLeft = New TDBPoint(Min(Points(0).x, Points(2).x),
                            Min(Points(0).y, Points(2).y), 0, False)
    End Function

    ''' <summary>
    ''' Midpoint between the up and down corners on the right side, with the same four-vertex guard.
    ''' </summary>
    Public Function MidRight() As TDBPoint
        If Points.Count <> 4 Then
            Error 200
        End If
        Dim ur As TDBPoint = UpRight()
        Dim dr As TDBPoint = DownRight()
        Return New TDBPoint(0.5 * (ur.x + dr.x), 0.5 * (ur.y + dr.y), 0, False)
    End Function
    ''' <summary>
    ''' Midpoint between the up and down corners on the left side. UpLeft supplies the guard and
    ''' DownLeft has none.
    ''' </summary>
    Public Function MidLeft() As TDBPoint
        If Points.Count <> 4 Then
            Error 200
        End If
        Dim ul As TDBPoint = UpLeft()
        Dim dl As TDBPoint = DownLeft()
        Return New TDBPoint(0.5 * (ul.x + dl.x), 0.5 * (ul.y + dl.y), 0, False)
    End Function

    ''' <summary>
    ''' Midpoint of the top side, between UpLeft and UpRight.
    ''' </summary>
    Public Function MidUp() As TDBPoint
        If Points.Count <> 4 Then
            Error 200
        End If
        Dim ul As TDBPoint = UpLeft()
        Dim ur As TDBPoint = UpRight()
        Return New TDBPoint(0.5 * (ul.x + ur.x), 0.5 * (ul.y + ur.y), 0, False)
    End Function

    ''' <summary>
    ''' No count guard here. DownRight still raises error 200 when there are not four vertices.
    ''' </summary>
    Public Function MidDown() As TDBPoint
        Dim dl As TDBPoint = DownLeft()
        Dim dr As TDBPoint = DownRight()
        Return New TDBPoint(0.5 * (dl.x + dr.x), 0.5 * (dl.y + dr.y), 0, False)
    End Function

    ''' <summary>
    ''' Bounding-box corners taken from the collection extremes. They work for any vertex count and
    ''' are new points, not vertices.
    ''' </summary>
    Public Function BoundingRectangle_UpLeft() As TDBPoint
        Return New TDBPoint(Points.GetXMin, Points.GetYMax, 0, False)
    End Function
    Public Function BoundingRectangle_UpRight() As TDBPoint
        Return New TDBPoint(Points.GetXMax, Points.GetYMax, 0, False)
    End Function
    Public Function BoundingRectangle_DownLeft() As TDBPoint
        Return New TDBPoint(Points.GetXMin, Points.GetYMin, 0, False)
    End Function
    Public Function BoundingRectangle_DownRight() As TDBPoint
        Return New TDBPoint(Points.GetXMax, Points.GetYMin, 0, False)
    End Function


    ' superficie larga
    Public Function Width() As Single
        ' For a rectangle this is the x distance between the lower corners. Otherwise, and for any
        ' count other than four, it is the bounding-box width. For an axis-aligned rectangle both
        ' give the same value.
        If Points.Count <> 4 Then
            Return Points.GetXMax - Points.GetXMin
        End If
        If IsRectangle() Then
            Return DownRight.x - DownLeft.x
        Else
            Return Points.GetXMax - Points.GetXMin
        End If
    End Function
    ' superficie alta
    Public Function Height() As Single
        ' Rectangle height comes from the right-hand corners. Otherwise it is the bounding-box
        ' height.
        If Points.Count <> 4 Then
            Return Points.GetYMax - Points.GetYMin
        End If
        If IsRectangle() Then
            Return UpRight.y - DownRight.y
        Else
            Return Points.GetYMax - Points.GetYMin
        End If
    End Function


    ' di quanto e' sollevata la piastra dal piano inferiore
    Public Function Elevation() As Single
        ' Levels are treated as ascending: the last is taken as the top, and the loop stops at the
        ' first level above ymin. With BaseLevel 0, levels 300 and 600, and ymin 350, the result
        ' is 350 - 300 = 50. A ymin of exactly 300 also finds 600 and gives 0. The result is 0
        ' when ymin is more than 0.001 below BaseLevel or above the top level. When ymin equals
        ' the top level no level is above it, so the default 0 is returned.
        Dim i As Integer
        Dim ymin As Single = MinY()
        If model.BaseLevel - ymin > 0.001 Then
            Elevation = 0
        ElseIf ymin > model.Levels(model.Levels.Count - 1).Level Then
            Elevation = 0
        Else
            For i = 0 To model.Levels.Count - 1
                If model.Levels(i).Level > ymin Then
                    If i = 0 Then
                        Elevation = ymin - model.BaseLevel
                    Else
                        Elevation = ymin - model.Levels(i - 1).Level
                    End If
                    Exit For
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Snaps every vertex whose x is within 1e-5 of x0 onto x1, editing the point objects in place,
    ''' then rebuilds edges and centre.
    ''' </summary>
    Public Sub TrimX(ByVal x0 As Single, ByVal x1 As Single)
        For Each P As TDBPoint In Points
            If Math.Abs(P.x - x0) < 0.00001 Then
                P.x = x1
            End If

        Next
        UpdateAfterPoints()
    End Sub
    ''' <summary>
    ''' Same snapping as TrimX, applied to y.
    ''' </summary>
    Public Sub TrimY(ByVal y0 As Single, ByVal y1 As Single)
        For Each p As TDBPoint In Points
            If Math.Abs(p.y - y0) < 0.00001 Then
                p.y = y1
            End If

        Next
        UpdateAfterPoints()
    End Sub

    ''' <summary>
    ''' Delegates to UtilBase on a vector copy of the vertices.
    ''' </summary>
    Public Function IsConvex() As Boolean
        Return UtilBase.IsConvex(Points.GetVector2FCollection)
    End Function

    ''' <summary>
    ''' Needs at least three vertices with no pair closer than 0.5. (0,0) and (0.3,0.3) are about
    ''' 0.42 apart, so they fail. Crossing sides are not checked here; IsInterlaced covers that
    ''' separately.
    ''' </summary>
    Public Function IsValid() As Boolean
        If Points.Count < 3 Then
            Return False
        Else
            Dim tol As Single = 0.5

            For i As Integer = 0 To Points.Count - 1

                For j = i + 1 To Points.Count - 1
                    If Points.TDBPointCollection(i).IsCoincidentWith(Points.TDBPointCollection(j), tol) Then
                        Return False
                    End If
                Next

            Next

            Return True
        End If
    End Function

    ''' <summary>
    ''' Delegates to UtilBase on a vector copy of the vertices.
    ''' </summary>
    Public Function IsInterlaced() As Boolean
        Return UtilBase.IsInterlaced(Points.GetVector2FCollection)
    End Function


    ''' <summary>
    ''' MinX, MinY, MaxX and MaxY are all seeded from Points(0), so they need at least one vertex.
    ''' </summary>
    Public Function MinX() As Single
        MinX = Points(0).x
        For Each p As TDBPoint In Points
            If p.x < MinX Then MinX = p.x
        Next
    End Function

    Public Function MinY() As Single
        MinY = Points(0).y
        For Each p As TDBPoint In Points
            If p.y < MinY Then MinY = p.y
        Next
    End Function

    Public Function MaxX() As Single
        MaxX = Points(0).x
        For Each p As TDBPoint In Points
            If p.x > MaxX Then MaxX = p.x
        Next
    End Function

    Public Function MaxY() As Single
        MaxY = Points(0).y
        For Each p As TDBPoint In Points
            If p.y > MaxY Then MaxY = p.y
        Next
    End Function

    ''' <summary>
    ''' The edge vector for index i, computed by UtilBase from a vector copy of the vertices.
    ''' </summary>
    Public Function Vector(ByVal i As Integer) As TDBPoint
        Vector = New TDBPoint(UtilBase.PolygonEdgeVector(Points.GetVector2FCollection(), i))
    End Function

    ' serve in bordo libero
    Public Function RectangleB() As Single
        ' Bounding-box width and height. Unlike Width and Height, these never look at corner
        ' points.
        Return MaxX() - MinX()
    End Function
    Public Function RectangleH() As Single
        Return MaxY() - MinY()
    End Function
    ''' <summary>
    ''' These four return the midpoints of the bounding-box sides, which need not lie on the
    ''' polygon.
    ''' </summary>
    Public Function MidLowerBase() As TDBPoint
        Return New TDBPoint(0.5 * (MinX() + MaxX()), MinY(), 0, False)
    End Function
    Public Function MidUpperBase() As TDBPoint
        Return New TDBPoint(0.5 * (MinX() + MaxX()), MaxY, 0, False)
    End Function
    Public Function MidLeftHeight() As TDBPoint
        Return New TDBPoint(MinX, 0.5 * (MinY() + MaxY()), 0, False)
    End Function
    Public Function MidRightHeight() As TDBPoint
        Return New TDBPoint(MaxX, 0.5 * (MinY() + MaxY()), 0, False)
    End Function

    ''' <summary>
    ''' The point at fraction n/m along a bounding-box side. VB's / operator divides in floating
    ''' point even for Integers, so 1/3 gives about 0.333, not 0. With MinX 0 and MaxX 90, n = 1 and
    ''' m = 3 gives x = 30. m must be nonzero.
    ''' </summary>
    Public Function NMthLowerBase(ByVal n As Integer, ByVal m As Integer) As TDBPoint
        Dim f As Single = n / m
        Return New TDBPoint((1 - f) * MinX() + f * MaxX(), MinY(), 0, False)
    End Function
    Public Function NMthUpperBase(ByVal n As Integer, ByVal m As Integer) As TDBPoint
        Dim f As Single = n / m
        Return New TDBPoint((1 - f) * MinX() + f * MaxX(), MaxY, 0, False)
    End Function
    Public Function NMthLeftHeight(ByVal n As Integer, ByVal m As Integer) As TDBPoint
        Dim f As Single = n / m
        Return New TDBPoint(MinX(), (1 - f) * MinY() + f * MaxY, 0, False)
    End Function
    Public Function NMthRightHeight(ByVal n As Integer, ByVal m As Integer) As TDBPoint
        Dim f As Single = n / m
        Return New TDBPoint(MaxX, (1 - f) * MinY() + f * MaxY, 0, False)
    End Function

    ''' <summary>
    ''' Crosses the line with each side j→i, starting with the closing side. Hits flagged through
    ''' incanto are skipped. pc collects every hit, while i1 and i2 receive the start indices j of
    ''' the first two sides hit. For a square crossed on its sides 3→0 and 1→2, i1 = 3 and i2 = 1.
    ''' </summary>
    Public Function IntersectsGeneral(ByVal line As TDBObjectLine, ByRef i1 As Integer, ByRef i2 As Integer) As TDBPointCollection
        Dim j As Integer
        Dim incanto As Boolean
        j = Points.Count - 1
        i1 = -1 : i2 = -1
        Dim pint As TDBPoint
        Dim pc As New TDBPointCollection
        For i = 0 To Points.Count - 1
            pint = UtilModel.SafeTDBPoint(UtilBase.Intersection(line.p0.Point, line.p1.Point,
                                        Points(i).Point, Points(j).Point, incanto, 0.001))
            If (Not pint Is Nothing) AndAlso Not incanto Then
                pc.Add(pint)
                If i1 < 0 Then
                    i1 = j
                Else
                    If i2 < 0 Then i2 = j
                End If
            End If
            j = i
        Next

        Return pc
    End Function

    ''' <summary>
    ''' Same scan as IntersectsGeneral, but the guide line computes each crossing and there is no
    ''' flag to skip. i1 and i2 are side start indices.
    ''' </summary>
    Public Function Intersects(ByVal gl As TDBGuideLine, ByRef i1 As Integer, ByRef i2 As Integer) As TDBPointCollection
        Dim j As Integer
        j = Points.Count - 1
        i1 = -1 : i2 = -1
        Dim pint As TDBPoint
        Dim pc As New TDBPointCollection
        For i = 0 To Points.Count - 1
            pint = gl.Intersection(Points(i), Points(j))
            If Not pint Is Nothing Then
                pc.Add(pint)
                If i1 < 0 Then
                    i1 = j
                Else
                    If i2 < 0 Then i2 = j
                End If
            End If
            j = i
        Next

        Return pc
    End Function

    ''' <summary>
    ''' Same scan against an axis-parallel line at pos: horizontal when the flag is set, vertical
    ''' otherwise.
    ''' </summary>
    Public Function Intersects(ByVal pos As Single, ByVal horizontal As Boolean, ByRef i1 As Integer, ByRef i2 As Integer) As TDBPointCollection
        Dim j As Integer
        j = Points.Count - 1
        i1 = -1 : i2 = -1
        Dim pint As TDBPoint
        Dim pc As New TDBPointCollection
        For i = 0 To Points.Count - 1
            pint = UtilModel.SafeTDBPoint(UtilBase.Intersection(pos, horizontal, Points(i).Point, Points(j).Point))
            If Not pint Is Nothing Then
                pc.Add(pint)
                If i1 < 0 Then
                    i1 = j
                Else
                    If i2 < 0 Then i2 = j
                End If
            End If
            j = i
        Next

        Return pc
    End Function

    ''' <summary>
    ''' Collects the vertices that the line contains with tolerance 1. Here i1 and i2 are vertex
    ''' indices, not side indices.
    ''' </summary>
    Public Function VertexIntersectsGeneral(ByVal line As TDBObjectLine, ByRef i1 As Integer, ByRef i2 As Integer) As TDBPointCollection
        i1 = -1 : i2 = -1
        Dim pc As New TDBPointCollection
        For i = 0 To Points.Count - 1
            If line.Contains(Points(i).Point, 1) Then
                If i1 < 0 Then
                    i1 = i
                Else
                    If i2 < 0 Then i2 = i
                End If
                pc.Add(Points(i))
            End If
        Next
        Return pc
    End Function


    ''' <summary>
    ''' Coordinates are compared by exact equality with the guide line's Position, y for horizontal
    ''' and x for vertical. A vertex off by any amount is not reported.
    ''' </summary>
    Public Function VertexIntersects(ByVal gl As TDBGuideLine, ByRef i1 As Integer, ByRef i2 As Integer) As TDBPointCollection
        i1 = -1 : i2 = -1
        Dim pc As New TDBPointCollection
        For i = 0 To Points.Count - 1
            If gl.Horizontal Then
                If gl.Position = Points(i).y Then
                    pc.Add(Points(i))
                    If i1 < 0 Then
                        i1 = i
                    Else
                        If i2 < 0 Then i2 = i
                    End If
                End If
            Else
                If gl.Position = Points(i).x Then
                    pc.Add(Points(i))
                    If i1 < 0 Then
                        i1 = i
                    Else
                        If i2 < 0 Then i2 = i
                    End If
                End If
            End If
        Next
        Return pc
    End Function

    ''' <summary>
    ''' Same exact-equality vertex scan as the guide line overload, with the position and
    ''' orientation passed directly.
    ''' </summary>
    Public Function VertexIntersects(ByVal Position As Single, ByVal horizontal As Boolean, ByRef i1 As Integer, ByRef i2 As Integer) As TDBPointCollection
        i1 = -1 : i2 = -1
        Dim pc As New TDBPointCollection
        For i = 0 To Points.Count - 1
            If horizontal Then
                If Position = Points(i).y Then
                    pc.Add(Points(i))
                    If i1 < 0 Then
                        i1 = i
                    Else
                        If i2 < 0 Then i2 = i
                    End If
                End If
            Else
                If Position = Points(i).x Then
                    pc.Add(Points(i))
                    If i1 < 0 Then
                        i1 = i
                    Else
                        If i2 < 0 Then i2 = i
                    End If
                End If
            End If
        Next
        Return pc
    End Function


    ''' <summary>
    ''' Crosses side i (Points(i) to the next vertex, wrapping) with s1-s2. It returns Nothing when
    ''' the incanto flag is set.
    ''' </summary>
    Public Function Intersects(ByVal i As Integer, ByVal s1 As TDBPoint, ByVal s2 As TDBPoint) As TDBPoint
        Dim j As Integer = i + 1
        If j = Points.Count Then j = 0
        Dim incanto As Boolean
        Dim p0 As TDBPoint = Points(i)
        Dim p1 As TDBPoint = Points(j)
        Dim pint As TDBPoint = UtilModel.SafeTDBPoint(UtilBase.Intersection(p0.Point, p1.Point, s1.Point, s2.Point, incanto, 0.001))
        If incanto Then Return Nothing
        Return pint
    End Function


    ''' <summary>
    ''' Removing an item shifts the indices, so after each removal the collinearity scan restarts
    ''' from label 1. That continues until no vertex is aligned with its previous (j) and next (i)
    ''' neighbours within 0.1. A square with an extra vertex in the middle of one side loses that
    ''' vertex, and the centre is then computed from the four corners.
    ''' </summary>
    Public Sub UpdateGCentre()
        Dim ptmp As Vector2FCollection

        If IsRectangle() Then
            GCentre.Assign((Points(0).x + Points(2).x) * 0.5,
                          (Points(0).y + Points(2).y) * 0.5)
        Else
            ptmp = Points.GetVector2FCollection()

1:
            Dim i As Integer
            Dim j As Integer
            Dim k As Integer

            j = ptmp.Count - 1

            For k = 0 To ptmp.Count - 1

                If k < ptmp.Count - 1 Then
                    i = k + 1 : Else : i = 0
                End If

                If UtilBase.IsAlignedWith(ptmp(k), ptmp(i), ptmp(j), 0.1) Then
                    ptmp.RemoveAt(k)
                    GoTo 1
                End If

                j = k
            Next

            GCentre.Assign(UtilBase.GCentre(ptmp))
        End If
    End Sub
    ''' <summary>
    ''' The order matters. Snap points are removed from Parent while the old edges still hold them;
    ''' clearing Edges first would lose those references. Then the edges are rebuilt and the centre
    ''' is recomputed. Subclasses can override this to add their own refresh.
    ''' </summary>
    Public Overridable Sub UpdateAfterPoints()
        For Each e As TDBEdge In Edges
            For Each sp As TDBSnapPoint In e.SnapPoints
                Parent.RemoveSnapPoint(sp)
            Next
        Next
        Edges.Clear()
        CreateEdges()
        UpdateGCentre()
    End Sub

    ''' <summary>
    ''' Matches by object identity. A different TDBPoint with the same coordinates gives -1.
    ''' </summary>
    Public Function VertexIndex(ByVal p As TDBPoint) As Integer
        For i As Integer = 0 To Points.Count - 1
            If Points(i) Is p Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' AdoptFormatBrush uses this to choose between the alternate and the ordinary format brush.
    ''' </summary>
    Public Overridable Function IsManaged() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' nxt and prv give the cyclic neighbour index. With four vertices, nxt(3) = 0 and prv(0) = 3.
    ''' </summary>
    Public Function nxt(ByVal i As Integer) As Integer
        If i < Points.Count - 1 Then
            Return i + 1
        Else
            Return 0
        End If
    End Function
    Public Function prv(ByVal i As Integer) As Integer
        If i > 0 Then
            Return i - 1
        Else
            Return Points.Count - 1
        End If
    End Function

    ''' <summary>
    ''' Acts only when typ1 and typ2 coincide within 0.1. It then returns the first edge, in Edges
    ''' order, whose two endpoints pass IsAlignedWith (tolerance 1) against the reference segment
    ''' that applies to the case. Otherwise it returns Nothing.
    ''' </summary>
    Public Function HasEdgeAtTympanum(ByVal typ0 As TDBPoint, ByVal typ1 As TDBPoint, ByVal typ2 As TDBPoint, ByVal typ3 As TDBPoint) As TDBEdge
        'serve in tympanums e copre solo i casi 
        '   - pensile
        '   - pensile con modifiche
        '   - spallino
        '   - spallino con modifiche
        'cerca un edge che sta all'interno dei quadrati
        '    0-1-2-3  o
        '    0-1    2-3

        'SOLO SE si tratta di una pensile con modifiche all'intradosso
        If typ1.IsCoincidentWith(typ2, 0.1) Then
            'I due punti mediani sono coincidenti. Se e' un triangolare uno tra il 1 e il 2 si avvicina
            'al punto minore
            If BaseLyr.UtilBase.IsAlignedWith(typ1.Point, typ0.Point, typ3.Point, 1) = 1 Then
                'e' un triangolare a 3-5
                For Each edge As TDBEdge In Edges
                    ' Both endpoints must be aligned with the typ0–typ3 line, so an edge touching
                    ' it at only one end does not match.
                    If (BaseLyr.UtilBase.IsAlignedWith(edge.p0.Point, typ0.Point, typ3.Point, 1) = 1) And
                        (BaseLyr.UtilBase.IsAlignedWith(edge.p1.Point, typ0.Point, typ3.Point, 1) = 1) Then
                        Return edge
                    End If
                Next
            Else
                'Il triangolare e' a 6-7
                For Each edge As TDBEdge In Edges
                    ' Edges along typ0–typ1 are checked before edges along typ1–typ3 for each edge
                    ' in turn.
                    If (BaseLyr.UtilBase.IsAlignedWith(edge.p0.Point, typ0.Point, typ1.Point, 1) = 1) And
                        (BaseLyr.UtilBase.IsAlignedWith(edge.p1.Point, typ0.Point, typ1.Point, 1) = 1) Then
                        Return edge
                    ElseIf (BaseLyr.UtilBase.IsAlignedWith(edge.p0.Point, typ1.Point, typ3.Point, 1) = 1) And
                        (BaseLyr.UtilBase.IsAlignedWith(edge.p1.Point, typ1.Point, typ3.Point, 1) = 1) Then
                        Return edge
                    End If
                Next
            End If
        End If

        Return Nothing

    End Function


    Public Function HasEdgeAtLevel(ByVal level As Single, ByRef Position As PositionType) As TDBEdge
        Dim edgeOnLevel As Boolean
        Dim tol As Single = 0.01
        Dim ee As TDBEdge = Nothing


        Position = PositionType.Undefined 'riusato anche per comunicare se la piastra è tutta sopra,
        'tutta sotto oppure a cavallo
        For Each e As TDBEdge In Edges

            ' An edge lies on the level when both endpoints are within 0.01 of it in y. If several
            ' do, the last one scanned is kept.
            edgeOnLevel = Math.Abs(e.p0.y - level) < tol And Math.Abs(e.p1.y - level) < tol

            If edgeOnLevel Then
                ee = e
                If Position = PositionType.Mixed Then
                    Return ee
                End If
            End If

            ' Only the start vertex of each edge is classified. Every vertex starts exactly one
            ' edge, so all vertices are still covered. Once an on-level edge is known and vertices
            ' appear on both sides, the scan stops early.
            If e.p0.y < level - tol Then
                If Position <> PositionType.Down Then
                    If Position = PositionType.Undefined Then 'prima volta
                        Position = PositionType.Down
                    Else 'volta successiva, c'è un punto nell'altro semipiano
                        Position = PositionType.Mixed
                        If Not ee Is Nothing Then Return ee
                    End If
                Else 'già trovato punto sotto
                End If
            End If


            If e.p0.y > level + tol Then
                If Position <> PositionType.Up Then
                    If Position = PositionType.Undefined Then 'prima volta
                        Position = PositionType.Up
                    Else
                        Position = PositionType.Mixed
                        If Not ee Is Nothing Then Return ee
                    End If
                Else
                End If
            End If
        Next
        Return ee

    End Function

    ''' <summary>
    ''' Distance from the midpoint of side i to GCentre, so it is only right after GCentre is
    ''' current. For the square 0..10 with centre (5,5), side 0's midpoint is (5,0) and the distance
    ''' is 5.
    ''' </summary>
    Public Function DistanceEdge(ByVal i As Integer) As Single
        Dim j As Integer = i + 1
        If j > Points.Count - 1 Then
            j = 0
        End If
        Dim p As New TDBPoint
        p.AssignToMidPoint(Points(i), Points(j), 0.5)
        Return DistanceBetween(p.Point, GCentre.Point)
    End Function

    ''' <summary>
    ''' The smallest DistanceEdge over all sides, starting from side 0. It needs at least one
    ''' vertex.
    ''' </summary>
    Public Function DistanceEdgeMin() As Single
        DistanceEdgeMin = DistanceEdge(0)
        For i = 1 To Points.Count - 1
            If DistanceEdge(i) < DistanceEdgeMin Then
                DistanceEdgeMin = DistanceEdge(i)
            End If
        Next
    End Function
    ''' <summary>
    ''' Appends copies built with the TDBPoint copy constructor. pc is not cleared first.
    ''' </summary>
    Public Overrides Sub CopyPointsTo(ByVal pc As TDBPointCollection)
        For Each p As TDBPoint In Points
            pc.Add(New TDBPoint(p))
        Next

    End Sub

    ''' <summary>
    ''' Moves the vertices in place. No rebuild follows, so GCentre keeps its old position until
    ''' UpdateAfterPoints or UpdateGCentre runs.
    ''' </summary>
    Public Overridable Sub Offset(ByVal dx As Single, ByVal dy As Single)
        For Each p As TDBPoint In Points
            p.x += dx
            p.y += dy
        Next

    End Sub

    Public V As Vector3FCollection
    Public OffsetPts As TDBPointCollection

    ''' <summary>
    ''' Fills V with one global point per vertex, in vertex order, by placing each vertex at z = 0
    ''' in the wall's local system. ConvertFromGlobal later reads V back by the same index.
    ''' </summary>
    Public Sub ConvertToGlobal(ByVal Wall As Surface)
        Dim p As Vector3F
        V = New Vector3FCollection
        For Each p0 As TDBPoint In Points
            p = Wall.GetReferenceSystem.ConvertToGlobal(New Vector3F(p0.x, p0.y, 0))
            V.Add(p)
        Next


    End Sub
    ''' <summary>
    ''' Writes local x and y back into the existing vertex objects and drops the local z. V must
    ''' hold at least Points.Count entries, normally from an earlier ConvertToGlobal. Using a
    ''' different wall re-expresses the points in that wall's plane. Edges and centre are not
    ''' rebuilt.
    ''' </summary>
    Public Sub ConvertFromGlobal(ByVal wall As Surface)
        Dim tdbp As BaseLyr.Vector3F
        For i As Integer = 0 To Points.Count - 1

            tdbp = wall.GetReferenceSystem.ConvertFromGlobal(V(i))
            Points(i).x = tdbp.x
            Points(i).y = tdbp.y
        Next
    End Sub

    ''' <summary>
    ''' Mirrors the vertices across y = 0 in place, which also reverses the polygon's winding. Edges
    ''' and centre are not rebuilt.
    ''' </summary>
    Public Sub reflect()
        For Each p As TDBPoint In Points
            p.y = -p.y
        Next
    End Sub
    ''' <summary>
    ''' True when the regions touch. That happens when a vertex of this region is within 0.01 of one
    ''' of r's vertices or lies on one of r's sides, or when a vertex of r lies on one of this
    ''' region's sides. Inner sides use tolerance 1e-5 and the closing side uses 0.01. Two squares
    ''' sharing a side return True.
    ''' </summary>
    Public Function CanBeGroupedWith(ByVal r As TDBObjectRegion) As Boolean
        Dim Tol As Single = 0.01

        For Each p0 As TDBPoint In Points

            For i As Integer = 0 To r.Points.Count - 2
                If DistanceBetween(p0.Point, r.Points.GetVector2FCollection(i)) <= Tol Then Return True
                If p0.Point.IsOn(r.Points.GetVector2FCollection(i), r.Points.GetVector2FCollection(i + 1), 0.00001) Then Return True
            Next
            If p0.Point.IsOn(r.Points.GetVector2FCollection(0), r.Points.GetVector2FCollection(r.Points.Count - 1), Tol) Then Return True

        Next

        For Each p0 As TDBPoint In r.Points
            For i As Integer = 0 To Points.Count - 2
                If p0.Point.IsOn(Points.GetVector2FCollection(i), Points.GetVector2FCollection(i + 1), 0.00001) Then Return True
            Next

            If p0.Point.IsOn(Points.GetVector2FCollection(0), Points.GetVector2FCollection(Points.Count - 1), Tol) Then Return True

        Next

        Return False
    End Function

    ''' <summary>
    ''' Clears the bold flag on every edge.
    ''' </summary>
    Public Sub UnBoldEdges()
        For Each e As TDBEdge In Edges
            e.Bold = False
        Next
    End Sub
    ''' <summary>
    ''' Bold is exclusive: all edges are cleared, then only edge i is set. i must be a valid index
    ''' into Edges.
    ''' </summary>
    Public Sub BoldEdge(ByVal i As Integer)
        For Each e As TDBEdge In Edges
            e.Bold = False
        Next
        Edges(i).Bold = True
    End Sub

    ''' <summary>
    ''' Clears the highlight flag on every edge.
    ''' </summary>
    Public Sub UnHighlightEdges()
        For Each e As TDBEdge In Edges
            e.Highlighted = False
        Next
    End Sub
    ''' <summary>
    ''' Highlight is exclusive in the same way as BoldEdge, and i must be a valid edge index.
    ''' </summary>
    Public Sub HighlightEdge(ByVal i As Integer)
        For Each e As TDBEdge In Edges
            e.Highlighted = False
        Next
        Edges(i).Highlighted = True

    End Sub

    ''' <summary>
    ''' Adds two guide lines through every vertex, one with the first Boolean argument True and one
    ''' with it False. Their labels come from the language dictionary.
    ''' </summary>
    Public Overrides Sub AddTempGuidelines()
        For Each p As TDBPoint In Points
            Parent.GuideLines.Add(New TDBGuideLine(Parent, True, p, lang3dm.Language.GetFromDictionary("TDBObjectRegion", "TDBObjectRegion_Msg003"), True, False), False)
            Parent.GuideLines.Add(New TDBGuideLine(Parent, False, p, lang3dm.Language.GetFromDictionary("TDBObjectRegion", "TDBObjectRegion_Msg004"), True, False), False)
        Next
    End Sub


    ''' <summary>
    ''' The base class allows non-rectangular shapes. Subclasses can override this.
    ''' </summary>
    Public Overridable Function AllowNonRectangular() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Empty in the base class. When the load colour applies, Draw keeps whatever brush was adopted
    ''' before, unless a subclass overrides this.
    ''' </summary>
    Public Overridable Sub AdoptLoadBrush()

    End Sub

    ''' <summary>
    ''' Managed regions use the format's alternate object brush.
    ''' </summary>
    Public Overridable Sub AdoptFormatBrush()
        If IsManaged() Then
            Adopt(Format.ObjectBrushAlt)
        Else
            Adopt(Format.ObjectBrush)
        End If
    End Sub

    ''' <summary>
    ''' The base class fills reinforcement views with plain gray.
    ''' </summary>
    Public Overridable Sub AdoptReinforcementBrush()
        Adopt(Brushes.Gray)
    End Sub

    ''' <summary>
    ''' Finds the first pair of sides (i→i+1 here, j→j+1 in other) whose ends coincide within 0.1,
    ''' in the same or opposite direction. It returns i and sets otherindex to j. For A
    ''' (0,0),(10,0),(10,10),(0,10) and B (10,0),(20,0),(20,10),(10,10), A's side 1 matches B's side
    ''' 3 reversed, giving 1 with otherindex 3. Without a match both results are -1.
    ''' </summary>
    Public Function FindCommonEdgeWith(ByVal other As TDBObjectRegion, ByRef otherindex As Integer) As Integer
        Dim i1 As Integer
        Dim i2 As Integer
        Dim j1 As Integer
        Dim j2 As Integer
        Dim tol As Single = 0.1

        For i = 0 To Points.Count - 1
            i1 = i + 1
            If i1 > Points.Count - 1 Then i1 = 0
            For j = 0 To other.Points.Count - 1
                j1 = j + 1
                If j1 > other.Points.Count - 1 Then j1 = 0
                If Points(i).IsCoincidentWith(other.Points(j), tol) Then
                    If Points(i1).IsCoincidentWith(other.Points(j1), tol) Then
                        otherindex = j
                        Return i
                    End If
                ElseIf Points(i).IsCoincidentWith(other.Points(j1), tol) AndAlso
                    Points(i1).IsCoincidentWith(other.Points(j), tol) Then
                    otherindex = j
                    Return i
                End If
            Next
        Next

        otherindex = -1
        Return -1
    End Function

    Public Sub Union(ByVal r As TDBObjectRegion, ByVal i As Integer, ByVal j As Integer)
        Dim Points As New TDBPointCollection 'NON PUO E' IL SOLITO MEMBRO !

        For k As Integer = 0 To i - 1
        Next

    End Sub

    ' determina se un punto e' alla quota z entro tol
    Public Function HasAPointAtLevel(ByVal z As Single, ByVal tol As Single) As Boolean
        ' The test is inclusive at tol: with z 100 and tol 0.5, a vertex at y 100.5 counts.
        For Each p As TDBPoint In Points
            If Math.Abs(p.y - z) <= tol Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Strictly below z - tol: with z 100 and tol 0.5, y 99.4 counts but y 99.5 does not.
    ''' </summary>
    Public Function HasAPointBelowLevel(ByVal z As Single, ByVal tol As Single) As Boolean
        For Each p As TDBPoint In Points
            If p.y < z - tol Then
                Return True
            End If
        Next
        Return False
    End Function

    End Class
