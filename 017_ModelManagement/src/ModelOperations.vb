' Shared geometry and model-editing helpers for a structural model made of walls, traces, regions,
' geometry frames, floor bodies and foundations. Low-level tests come first: point near a segment,
' collinearity classification, ray–plane and line–line intersection. The snap search uses them,
' walking the elements visible in plan or wall view and passing each candidate through CheckSnap,
' which either fixes it at once or queues it for near or intersection resolution in the shared
' ModelDesigner.SnapFounded. Level-height edits shift coordinates by a delta, with
' ModifyHeightOfTrace as the common first step. Migration and consistency routines rebuild
' geometry frames from frame data, remove degenerate or superimposed elements and report them
' through message boxes.
Imports System.Drawing
Imports _3DMCore
Imports BaseLyr

Public Class ModelOperations

    ''' <summary>
    ''' Shared across the class and replaced by a new instance on every CheckVersion call; Friend,
    ''' so other types in the assembly can read it after that call.
    ''' </summary>
    Friend Shared UserInfo As UserInfo


    Public Shared Sub CheckVersion()
        ' A fresh instance is created on every call, so nothing kept by an earlier UserInfo
        ' survives into the new check.
        UserInfo = New UserInfo
        UserInfo.CheckVersion()
    End Sub

    'ritorna vero se il punto P è vicino (a toll cm) al segmento P1>P2
    Friend Shared Function IsNear(p1 As Vector3F, p2 As Vector3F, p As Vector3F, ByRef near As Vector3F, Optional toll As Single = 0.5) As Boolean
        ' The result is False unless p's projection lies on the segment and its perpendicular
        ' distance is below toll. Example: p1=(0,0,0), p2=(10,0,0), p=(4,0.3,0); the projection
        ' along the segment is 4, inside [0,10], the distance is 0.3 < 0.5, so it returns True
        ' with near=(4,0,0).
        Dim res As Boolean = False
        ' dir_seg and lunghezza_seg start as the same p1→p2 vector; only dir_seg is normalized, so
        ' lunghezza_seg keeps the segment length needed for the range test below.
        Dim dir_seg As New Vector3F(p2)
        dir_seg.Subtr(p1)
        Dim lunghezza_seg As New Vector3F(p2)
        lunghezza_seg.Subtr(p1)
        dir_seg.Normalize()
        ' When the normalized direction has zero length (p1 and p2 coincide) the function leaves
        ' with its default False and near unchanged.
        If dir_seg.Abs = 0 Then Exit Function
        Dim dist_p As New Vector3F(p)
        dist_p.Subtr(p1)
        ' The scalar product with the unit direction is the distance of p's projection from p1,
        ' measured along the segment.
        Dim PP_dist_p As Single = dist_p.ScalarProduct(dir_seg)
        ' Projections before p1 or past p2 are rejected, so only the finite segment counts, ends
        ' included, not the infinite line.
        If PP_dist_p < 0 OrElse PP_dist_p > lunghezza_seg.Abs Then Exit Function
        ' With a unit direction, the cross product's magnitude equals the perpendicular distance
        ' of p from the line.
        Dim dist_p_cross As Vector3F = dir_seg.CrossProduct(dist_p)
        Dim abs_dist As Single = dist_p_cross.Abs
        If abs_dist < toll Then
            'found
            res = True
            ' dir × (dir × d) equals the component of d perpendicular to the segment, pointing
            ' from p toward the line. In the example, d=(4,0.3,0) gives cross (0,0,0.3) and then
            ' (0,-0.3,0); scaled to 0.3 and added to p, it lands on (4,0,0), the foot of the
            ' perpendicular.
            Dim dist_res As Vector3F = dir_seg.CrossProduct(dist_p_cross)
            dist_res.ScaleTo(abs_dist)
            ' near is written only on success; on any False path the caller's value is left as it
            ' was.
            near = p.SummedWith(dist_res)

        End If
        Return res

    End Function

    ''' <summary>
    ''' 2D overload with the same algorithm and thresholds. Points are lifted to z=0 so the 3D cross
    ''' product can be used, and the foot point is turned back into 2D before being returned in
    ''' near.
    ''' </summary>
    Friend Shared Function IsNear(p1 As Vector2F, p2 As Vector2F, p As Vector2F, ByRef near As Vector2F, Optional toll As Single = 0.5) As Boolean
        Dim res As Boolean = False
        ' The z component stays 0 throughout, so the cross products below have only a z part and
        ' its magnitude is the in-plane distance.
        Dim dir_seg As New Vector3F(p2, 0)
        dir_seg.Subtr(New Vector3F(p1, 0))
        Dim lunghezza_seg As New Vector3F(p2, 0)
        lunghezza_seg.Subtr(New Vector3F(p1, 0))
        ' Normalizing after taking the copy keeps lunghezza_seg at the true segment length for the
        ' range test.
        dir_seg.Normalize()
        If dir_seg.Abs = 0 Then Exit Function
        Dim dist_p As New Vector3F(p, 0)
        dist_p.Subtr(New Vector3F(p1, 0))
        Dim PP_dist_p As Single = dist_p.ScalarProduct(dir_seg)
        If PP_dist_p < 0 OrElse PP_dist_p > lunghezza_seg.Abs Then Exit Function
        ' For 2D inputs this cross product points along z, and its length is the distance of p
        ' from the line p1→p2.
        Dim dist_p_cross As Vector3F = dir_seg.CrossProduct(dist_p)
        Dim abs_dist As Single = dist_p_cross.Abs
        If abs_dist < toll Then
            'found
            res = True
            ' The double cross product lies back in the z=0 plane, so dropping z with
            ' GetAsVector2F loses nothing.
            Dim dist_res As Vector3F = dir_seg.CrossProduct(dist_p_cross)
            dist_res.ScaleTo(abs_dist)
            ' Only the x and y of the 3D correction are added to p to get the foot point.
            near = p.Summed(dist_res.GetAsVector2F)

        End If
        Return res

    End Function


    ''' <summary>
    ''' Finds where line R1R2 meets line P1P2. It builds the normal N of the plane holding both
    ''' lines, then a plane that contains P1P2 and N, and intersects the line through R1 and R2 with
    ''' it. The flags then optionally require the point to lie inside each segment, with or without
    ''' its endpoints. toll is passed to every AlignNodes test.
    ''' </summary>
    Public Shared Function FindIntersectionTwoLines(P1 As Vector3F, P2 As Vector3F, _
                                                               R1 As Vector3F, R2 As Vector3F, _
                                                               ByRef PointOut As Vector3F, _
                                                               Optional PointOutIsInternalSegmentsP1P2 As Boolean = True, _
                                                               Optional PointOutIsInternalSegmentsR1R2 As Boolean = True, _
                                                                Optional PointOutCouldBeCoincidentWithP1P2 As Boolean = False, _
                                                               Optional PointOutCouldBeCoincidentWithR1R2 As Boolean = False, _
                                                               Optional toll As Single = 1.0F) As Boolean


        ' Res stays False unless a normal is found, the ray meets the plane and the optional
        ' containment tests pass.
        Dim Res As Boolean = False
        ' Leaving here returns False and does not touch PointOut.
        If P1 Is Nothing OrElse P2 Is Nothing OrElse R1 Is Nothing OrElse R2 Is Nothing Then Exit Function

        ' PointOut is replaced before any test, so a later failure hands back this new vector
        ' instead of the caller's old one.
        PointOut = New Vector3F()


        ' trova un versore perpendicolare ai due impalcati
        Dim Normals As Boolean = False
        ' N receives the cross product below; Normals records whether one of the two attempts
        ' succeeded.
        Dim N As New Vector3F()
        ' R1 is used only when P1, P2 and R1 are pairwise distinct and AlignNodes returns 0 (R1 is
        ' farther than toll from line P1P2). Otherwise R2 is tried under the same rule. When both
        ' R1 and R2 lie on line P1P2, no normal is built.
        If (P1.Subtracted(P2).Abs > 0 AndAlso P2.Subtracted(R1).Abs > 0 AndAlso P1.Subtracted(R1).Abs > 0) AndAlso AlignNodes(P1, P2, R1, toll) = 0 Then
            N.CrossProduct(P2.Subtracted(P1), R1.Subtracted(P1))
            Normals = True
        ElseIf (P1.Subtracted(P2).Abs > 0 AndAlso P2.Subtracted(R2).Abs > 0 AndAlso P1.Subtracted(R2).Abs > 0) AndAlso AlignNodes(P1, P2, R2, toll) = 0 Then
            N.CrossProduct(P2.Subtracted(P1), R2.Subtracted(P1))
            Normals = True
        End If

        ' Without a normal (for example both R points collinear with P1P2), the lines count as not
        ' intersecting and the result is False.
        If Not Normals Then Exit Function

        'Costruisce un piano Ortogonale al primo vettore e intercetta l'altra retta
        Dim plan As Vector4F = GetPlane(P1, P2, N.SummedWith(P1))
        ' The ray starts at R1 with direction R2−R1. FindIntersectionRayAndPlane solves for the
        ' whole line, so points before R1 or beyond R2 can be returned and are filtered only by
        ' the checks below.
        Dim rayLine As New Ray(R1, R2.Subtracted(R1))
        ' On success PointOut holds the crossing point, and Res is first set True before the
        ' containment checks may clear it.
        If FindIntersectionRayAndPlane(plan, rayLine, PointOut) Then
            Res = True
            'VERIFICA SE INTERNAL
            If PointOutIsInternalSegmentsP1P2 Then
                ' With coincidence allowed, AlignNodes codes 1, 2 and 3 (between, at P1, at P2)
                ' pass, and only -1 (outside the segment) and 0 (off the line) fail. Otherwise
                ' only code 1, a point strictly between the ends and farther than toll from both,
                ' passes.
                If PointOutCouldBeCoincidentWithP1P2 Then
                    Dim test As Integer = AlignNodes(PointOut, P1, P2, toll)
                    If test <= 0 Then Res = False
                Else
                    If AlignNodes(PointOut, P1, P2, toll) <> 1 Then Res = False
                End If
            End If
            'VERIFICA SE INTERNAL
            If PointOutIsInternalSegmentsR1R2 Then
                ' Same rule applied to segment R1R2 with its own coincidence flag.
                If PointOutCouldBeCoincidentWithR1R2 Then
                    Dim test As Integer = AlignNodes(PointOut, R1, R2, toll)
                    If test <= 0 Then Res = False
                Else
                    If AlignNodes(PointOut, R1, R2, toll) <> 1 Then Res = False
                End If
            End If

        End If
        ' PointOut keeps the computed point even when a containment check has turned Res to False.
        Return Res


    End Function
    ''' <summary>
    ''' Classifies n against the line through n1 and n2 within Toll. np receives the matching end or
    ''' the foot of the perpendicular.
    ''' </summary>
    Public Shared Function AlignNodes(ByVal n As Vector3F, n1 As Vector3F, n2 As Vector3F, Optional Toll As Single = 1, Optional ByRef np As Vector3F = Nothing) As Integer
        'AlignNodes = 1 se n è interposto tra n1 e n2
        'AlignNodes = 3 se n coincide con n2 (a meno di Toll)
        'AlignNodes = 2 se n coincide con n1 (a meno di Toll)
        'AlignNodes = -1 se n è esterno alla retta n1<< n2
        'AlignNodes = 0 se n non è allineato (a meno di  Toll) alla retta n1<< n2

        Dim x As Single = n.x
        ' Only the coordinates of n are copied; n1 and n2 are read directly below.
        Dim y As Single = n.y
        Dim z As Single = n.z

        ' np is reset first, so it stays Nothing for results -1 and 0. The end tests come before
        ' any line test: within Toll of n1 gives 2 (n1 wins if both ends are that close), and
        ' within Toll of n2 gives 3, with np set to that end object.
        np = Nothing
        'Verifica se il nodo è coincidente ad n1
        If n.Subtracted(n1).Abs < Toll Then
            np = n1
            Return 2
        End If
        'Verifica se il nodo è coincidente ad n2
        If n.Subtracted(n2).Abs < Toll Then
            np = n2
            Return 3
        End If

        ' Direction n1→n2 and offset n1→n are taken in Double to limit rounding in the angle
        ' computation.
        Dim dx0 As Double = n2.x - n1.x
        Dim dy0 As Double = n2.y - n1.y
        Dim dz0 As Double = n2.z - n1.z

        Dim dx As Double = x - n1.x
        Dim dy As Double = y - n1.y
        Dim dz As Double = z - n1.z

        ' m0 is the segment length, m the distance of n from n1, and d0d their dot product. Here m
        ' is at least Toll, because nearer points already returned 2.
        Dim m0 As Double = Math.Sqrt(dx0 * dx0 + dy0 * dy0 + dz0 * dz0)
        Dim m As Double = Math.Sqrt(dx * dx + dy * dy + dz * dz)
        Dim d0d As Double = dx0 * dx + dy0 * dy + dz0 * dz

        ' cos θ between n1→n2 and n1→n is clamped to [-1,1], because rounding can push it just
        ' outside and make the square root below NaN. If n1 and n2 coincide, m0 and d0d are 0 and
        ' the ratio is NaN; no comparison below holds, so the result is 0.
        Dim coseno_di_teta As Double = d0d / (m0 * m)
        If coseno_di_teta > 1 Then coseno_di_teta = 1
        If coseno_di_teta < -1 Then coseno_di_teta = -1

        ' d = m·sin θ is the perpendicular distance from n to the line. Example: n1=(0,0,0),
        ' n2=(10,0,0), n=(4,0.5,0): m≈4.031, cos≈0.9923, d≈0.5.
        Dim d As Double = (Math.Sqrt(1.0 - coseno_di_teta * coseno_di_teta)) * m

        ' Within Toll of the line; the sign of cos θ and the distance from n1 then decide between
        ' inside and outside.
        If d < Toll AndAlso d > -Toll Then
            ' cos θ > 0 puts n on n2's side of n1, and m ≤ m0 keeps it no farther than n2. With
            ' Toll 1 the example gives 1; n=(12,0.2,0) gives m > m0 and falls to -1.
            If coseno_di_teta > 0 AndAlso m <= m0 Then
                ' m·cos θ is the projected length along the line; divided by m0 it is the fraction
                ' of n1→n2. In the example it is about 0.4, so np=(4,0,0).
                np = n1.SummedWith(n2.Subtracted(n1).Multiply(m * coseno_di_teta / m0))
                Return 1
            End If
            ' On the line but before n1 or past n2.
            Return -1
        End If

        ' Farther than Toll from the line.
        Return 0

    End Function
    ''' <summary>
    ''' 2D overload for TDBPoint using x and y only. The end tests use a fixed 0.1 rather than Toll,
    ''' while the line-distance test still uses Toll, so for a Toll above 0.1 a point 0.5 from n1
    ''' and on the line gets 1 instead of 2.
    ''' </summary>
    Public Shared Function AlignNodes(ByVal n As TDBPoint, n1 As TDBPoint, n2 As TDBPoint, Optional Toll As Single = 1, Optional ByRef np As TDBPoint = Nothing) As Integer
        'AlignNodes = 1 se n è interposto tra n1 e n2
        'AlignNodes = 3 se n coincide con n2 (a meno di Toll)
        'AlignNodes = 2 se n coincide con n1 (a meno di Toll)
        'AlignNodes = -1 se n è esterno alla retta n1<< n2
        'AlignNodes = 0 se n non è allineato (a meno di  Toll) alla retta n1<< n2

        Dim x As Single = n.x
        Dim y As Single = n.y


        ' np stays Nothing for results -1 and 0, as in the 3D version.
        np = Nothing
        'Verifica se il nodo è coincidente ad n1
        If n.Subtracted(n1).Abs < 0.1 Then
            np = n1
            Return 2
        End If
        'Verifica se il nodo è coincidente ad n2
        If n.Subtracted(n2).Abs < 0.1 Then
            np = n2
            Return 3
        End If


        ' The same cosine and sine computation as the 3D version, restricted to the plane.
        Dim dx0 As Double = n2.x - n1.x
        Dim dy0 As Double = n2.y - n1.y


        Dim dx As Double = x - n1.x
        Dim dy As Double = y - n1.y


        ' m is at least 0.1 here, because nearer points already returned 2.
        Dim m0 As Double = Math.Sqrt(dx0 * dx0 + dy0 * dy0)
        Dim m As Double = Math.Sqrt(dx * dx + dy * dy)
        Dim d0d As Double = dx0 * dx + dy0 * dy

        ' Coincident n1 and n2 give 0/0 = NaN here, which makes every later comparison false and
        ' the result 0.
        Dim coseno_di_teta As Double = d0d / (m0 * m)
        If coseno_di_teta > 1 Then coseno_di_teta = 1
        If coseno_di_teta < -1 Then coseno_di_teta = -1

        Dim d As Double = (Math.Sqrt(1.0 - coseno_di_teta * coseno_di_teta)) * m

        ' Within Toll of the line; the cosine sign and m ≤ m0 decide between 1 and -1 as in the 3D
        ' version.
        If d < Toll AndAlso d > -Toll Then
            If coseno_di_teta > 0 AndAlso m <= m0 Then
                np = n1.Summed(n2.Subtracted(n1).MultiplyBy(m * coseno_di_teta / m0))
                Return 1
            End If
            Return -1
        End If

        Return 0

    End Function
    ''' <summary>
    ''' Delegates to UtilBase. FindIntersectionRayAndPlane reads the returned X, Y, Z, W as the
    ''' plane X·x + Y·y + Z·z + W = 0.
    ''' </summary>
    Public Shared Function GetPlane(Point1 As Vector3F, Point2 As Vector3F, Point3 As Vector3F) As Vector4F

        Return UtilBase.GetPlane(Point1, Point2, Point3)

    End Function

    ''' <summary>
    ''' Thin wrapper over UtilBase with a default tolerance of 2.
    ''' </summary>
    Public Shared Function IsPointInPlane(plan As Vector4F, p As Vector3F, Optional ByVal tol As Single = 2) As Boolean

        Return UtilBase.IsPointInPlane(plan, p, tol)
    End Function

    ''' <summary>
    ''' Intersects the whole line through Ray.Position along Ray.Direction with the plane
    ''' X·x+Y·y+Z·z+W=0, so points behind the ray start are returned too. The first direction
    ''' component above 0.01, tried in z, y, x order, becomes the parameter. The other two
    ''' coordinates are written in terms of it, substituted into the plane equation and solved. It
    ''' returns False when every component is at most 0.01 or when the line is parallel to the plane
    ''' within the denominator tolerance.
    ''' </summary>
    Public Shared Function FindIntersectionRayAndPlane(ByVal Phi As Vector4F, ByVal Ray As Ray, ByRef Point As Vector3F) As Boolean
        Dim res As Boolean = False
        ' Point is replaced even when the result is False, so callers get a new vector rather than
        ' their old one.
        Point = New Vector3F()
        Dim Ni As Single = Ray.Direction.x
        Dim Nj As Single = Ray.Direction.y
        Dim Nk As Single = Ray.Direction.z

        Dim p As Vector3F = Ray.Position

        ' Tollerance (0.01) chooses the parameter axis; TolleranceDen (0.00001) is the
        ' parallel-line threshold on pdN.
        Dim Tollerance As Single = 0.01F
        Dim TolleranceDen As Single = Tollerance / 1000


        ' pdN is the plane normal dotted with the direction, divided by Nk. Example: start
        ' (0,0,10), direction (0,0,-1), plane z=0 (X=0,Y=0,Z=1,W=0): pdN=1, Point.z=0, Point.x=0,
        ' Point.y=0.
        If Math.Abs(Nk) > Tollerance Then
            'CERCA L'INTERSEZIONE DELLA DIREZIONE NEL PIANO 
            ' CALCOLA LA PROIEZIONE DELLA NORMALE SULLA DIREZIONE DELLA LINEA 
            Dim pdN As Single = Phi.X * Ni / Nk + Phi.Y * Nj / Nk + Phi.Z

            ' A near-zero pdN means the direction is almost parallel to the plane, so no point is
            ' produced and res stays False.
            If Math.Abs(pdN) > TolleranceDen Then
                ' Substituting x=p.x+(Ni/Nk)(z−p.z) and y=p.y+(Nj/Nk)(z−p.z) into the plane
                ' equation and solving for z gives this expression.
                Point.z = (Phi.X * Ni / Nk * p.z + Phi.Y * Nj / Nk * p.z - Phi.X * p.x - Phi.Y * p.y - Phi.W) / pdN
                ' x and y then follow from the line's slopes relative to z.
                Point.x = p.x + Ni / Nk * (Point.z - p.z)
                Point.y = p.y + Nj / Nk * (Point.z - p.z)
                res = True
            End If
        ElseIf Math.Abs(Nj) > Tollerance Then
            ' Used only when |Nk| ≤ 0.01. The same substitution is done with y as the parameter,
            ' so pdN is the normal·direction divided by Nj.
            Dim pdN As Single = Phi.X * Ni / Nj + Phi.Y + Phi.Z * Nk / Nj

            ' Parallel test as in the z branch.
            If Math.Abs(pdN) > TolleranceDen Then
                ' Plane equation solved for y after writing x and z in terms of it.
                Point.y = (Phi.X * Ni / Nj * p.y + Phi.Z * Nk / Nj * p.y - Phi.X * p.x - Phi.Z * p.z - Phi.W) / pdN
                Point.x = p.x + Ni / Nj * (Point.y - p.y)
                Point.z = p.z + Nk / Nj * (Point.y - p.y)
                res = True
            End If
        ElseIf Math.Abs(Ni) > Tollerance Then
            ' Last resort with x as the parameter; reached only when both Nk and Nj are at most
            ' 0.01 in magnitude.
            Dim pdN As Single = Phi.X + Phi.Y * Nj / Ni + Phi.Z * Nk / Ni
            'CERCA L'INTERSEZIONE DELLA DIREZIONE LUNGO QUota
            ' CALCOLA LA PROIEZIONE DELLA NORMALE SULLA DIREZIONE DELLA LINEA
            If Math.Abs(pdN) > TolleranceDen Then
                ' Plane equation solved for x; y and z follow from the slopes relative to x.
                Point.x = (Phi.Y * Nj / Ni * p.x + Phi.Z * Nk / Ni * p.x - Phi.Y * p.y - Phi.Z * p.z - Phi.W) / pdN
                Point.y = p.y + Nj / Ni * (Point.x - p.x)
                Point.z = p.z + Nk / Ni * (Point.x - p.x)
                res = True
            End If
        End If
        ' False also when no direction component exceeds 0.01.
        Return res
    End Function


    ''' <summary>
    ''' Searches the elements visible in the given context for a snap point within toll of p,
    ''' possibly moving p and always updating the shared ModelDesigner.SnapFounded. Each
    ''' element-specific FindSnap fills np, and CheckSnap either accepts it at once (enabled
    ''' endpoint or midpoint, returning True) or queues it in _nearest. After the search, queued
    ''' candidates are resolved as an intersection or a near snap. Then the ortho lock to the last
    ''' auxiliary node and the edit-mode hot points are applied. The result is True only when a snap
    ''' is fixed.
    ''' </summary>
    Public Shared Function FindSnap(ByVal model As Model, ByRef p As TDBPoint, level As TDBFloorLevel, wallSelected As Wall, ByRef SnappedX As Boolean, ByRef SnappedY As Boolean, Optional ByVal toll As Single = 1, _
                                    Optional ByVal _PreFilterContext As BaseMain.PreFilterContextEnum = BaseMain.PreFilterContextEnum.FilterInPB) As Boolean
        'Even if Snapped is true only for Node snapped, we set SnappedX and SnappedY separately.
        'The behaviour is the same, but this is key for keeping coherent values (ex. during drag, when y snap, X value back) 

        Dim _nearest As New List(Of SnapPoint)
        ' np is passed ByRef to every element FindSnap and handed to CheckSnap after each hit.
        Dim np As New SnapPoint
        ' The found snap is reset to None at the input position first, so a call that finds
        ' nothing leaves a None snap at p.
        ModelDesigner.SnapFounded.SetSnap(SnapTypeEnum.None, p)
        ' Plan view: every wall is scanned, followed by the level's reference lines and the plan
        ' guidelines.
        If _PreFilterContext = BaseMain.PreFilterContextEnum.FilterInPB Then


            ' The order of the checks below sets the priority: the first candidate CheckSnap
            ' accepts ends the whole search.
            For Each w As Wall In model.Elements.Walls
                ' Floor bodies are checked only when floors are shown, and only compound bodies
                ' whose level value equals the given level's.
                If model.ShowSolai Then
                    'CORPO SEMPLICE
                    For Each c As CompoundBody In w.Elements.CBodies
                        ' Level values are compared with exact equality.
                        If c.FloorLevel.Level = level.Level Then

                            For Each sbody As SimpleBody In c.Elements
                                ' Every simple body of a matching compound body is tried in turn.
                                If SimpleBodyOperations.FindSnap(sbody, p, toll, np) Then
                                    If CheckSnap(_nearest, np, SnappedX, SnappedY) Then Return True
                                End If
                            Next
                        End If

                    Next
                End If
                ' Traces, regions, damage areas, openings and plan lines are snapped only when
                ' plan lines are shown.
                If model.ShowLineeDiPianta Then
                    'REGIONI ED APERTURE
                    For Each q As Trace In w.Traces
                        ' A trace qualifies when it spans the current level or the one below; Or
                        ' evaluates both calls.
                        If q.ContainsLevel(level.Level) Or q.ContainsLevel(level.GetLevelDown) Then

                            ' Regions are tried before reinforcement and damage areas, openings
                            ' and the trace line itself, which sets the priority among their
                            ' candidates.
                            If RegionOperations.FindSnap(q, p, toll, np, _PreFilterContext) Then
                                If CheckSnap(_nearest, np, SnappedX, SnappedY) Then Return True
                            End If
                            If ReinforceDamageOperations.FindSnap(q, p, toll, np, _PreFilterContext) Then
                                If CheckSnap(_nearest, np, SnappedX, SnappedY) Then Return True
                            End If
                            If model.ShowOpening Then
                                If OpeningOperations.FindSnap(q, p, toll, np, _PreFilterContext) Then
                                    If CheckSnap(_nearest, np, SnappedX, SnappedY) Then Return True
                                End If
                            End If
                            'lINEE DI PIANTA
                            If TraceOperations.FindSnap(q, p, toll, np, _PreFilterContext) Then
                                If CheckSnap(_nearest, np, SnappedX, SnappedY) Then Return True
                            End If
                        End If
                    Next
                End If
                'TRAVI
                For Each f As Frame In w.Elements.Frames
                    ' Columns need ShowPilastri and beams need ShowTravi.
                    If (f.Column AndAlso model.ShowPilastri) OrElse (Not f.Column AndAlso model.ShowTravi) Then
                        ' A frame is snapped only when the level found for its MaxZ is the one
                        ' found for the model's drawing level.
                        If model.Levels.FindLevel(f.MaxZ, False) = model.Levels.FindLevel(model.DrawLevel, False) Then
                            ' The global BaseMain.PreFilteringContext is passed here, not the
                            ' _PreFilterContext parameter.
                            If FrameOperations.FindSnap(f, wallSelected, p, toll, np, BaseMain.PreFilteringContext) Then
                                If CheckSnap(_nearest, np, SnappedX, SnappedY) Then Return True
                            End If
                        End If
                    End If
                Next


                'VETTORI
                If w.Id = 0 Then
                    ' For the wall with Id 0, the geometry frames held in its first trace are
                    ' checked.
                    For Each c As TDBGeometryFrame In (w.Traces.TraceCollection(0).GFrames)
                        ' The same column and beam visibility rule as for frames above.
                        If (c.Column AndAlso model.ShowPilastri) OrElse (Not c.Column AndAlso model.ShowTravi) Then
                            ' A geometry frame qualifies on the drawing level or on the level
                            ' below the given one.
                            If (model.Levels.FindLevel(c.Level, False) = model.Levels.FindLevel(model.DrawLevel, False)) Or (model.Levels.FindLevel(c.Level, False) = model.Levels.FindLevel(level.GetLevelDown, False)) Then
                                ' BaseMain.PreFilteringContext is passed, as for frames.
                                If GFrameOperations.FindSnap(c, wallSelected, p, toll, np, BaseMain.PreFilteringContext) Then
                                    If CheckSnap(_nearest, np, SnappedX, SnappedY) Then Return True
                                End If
                            End If
                        End If
                    Next
                End If

            Next

            ' Reference lines come from the given level, not from the walls.
            If model.ShowRefLines Then
                'LINEE ORIZZONTALI
                For Each p_r_l As TDBReferenceLine In level.ReferenceLines
                    If ReferenceLineOperations.FindSnap(p_r_l, p, toll, np) Then
                        If CheckSnap(_nearest, np, SnappedX, SnappedY) Then Return True
                    End If
                Next
            End If
            ' Guideline candidates are tried last in plan view.
            If model.ShowGuideLines Then
                ' Plan guidelines live in model.Elements.PBGuidelines.
                For Each gl As TDBGuideLine In model.Elements.PBGuidelines
                    ' Global guidelines always qualify; others only when their Level is this very
                    ' object (reference comparison).
                    If (gl.GlobalLine) Or (gl.Level Is level) Then
                        ' SnappedX and SnappedY are also passed here, so a guideline can set a
                        ' single-axis snap before CheckSnap sees it.
                        If GuideLineOperations.FindSnap(gl, p, toll, SnappedX, SnappedY, np) Then
                            If CheckSnap(_nearest, np, SnappedX, SnappedY) Then Return True
                        End If
                    End If

                Next
            End If
        ElseIf _PreFilterContext = BaseMain.PreFilterContextEnum.FilterInWB Then
            ' Wall view: two passes, first over the wall at index 0 and then over the selected
            ' wall.
            For i As Integer = 0 To 1
                ' w is reassigned on each pass.
                Dim w As Wall
                ' When wallSelected is Nothing the second pass is skipped by the check below.
                If i = 0 Then w = model.Elements.Walls.WallCollection(0) Else w = wallSelected
                ' Skipping Nothing avoids dereferencing an absent selected wall.
                If w Is Nothing Then Continue For
                ' Traces are scanned only when plan lines are shown.
                If model.ShowLineeDiPianta Then
                    'REGIONI ED APERTURE
                    For Each q As Trace In w.Traces
                        ' Trace-based snaps are taken only for walls with a positive Id.
                        If w.Id > 0 Then

                            If model.ShowOpening Then
                                If OpeningOperations.FindSnap(q, p, toll, np, _PreFilterContext) Then
                                    If CheckSnap(_nearest, np, SnappedX, SnappedY) Then Return True
                                End If
                            End If
                            If ReinforceDamageOperations.FindSnap(q, p, toll, np, _PreFilterContext) Then
                                If CheckSnap(_nearest, np, SnappedX, SnappedY) Then Return True
                            End If
                            If RegionOperations.FindSnap(q, p, toll, np, _PreFilterContext) Then
                                If CheckSnap(_nearest, np, SnappedX, SnappedY) Then Return True
                            End If
                            'lINEE DI PIANTA
                            If TraceOperations.FindSnap(q, p, toll, np, _PreFilterContext) Then
                                If CheckSnap(_nearest, np, SnappedX, SnappedY) Then Return True
                            End If
                            ' Stored intersection points with other walls are offered as endpoint
                            ' candidates.
                            If w.IntersectingWallsSnaps IsNot Nothing AndAlso w.IntersectingWallsSnaps.Count > 0 Then
                                For Each sp_intersect As TDBPoint In w.IntersectingWallsSnaps
                                    ' A quick coincidence test within toll comes first; the exact
                                    ' distance is checked below.
                                    If p.IsCoincidentSpeedy(sp_intersect, toll) Then
                                        Dim nearCP As New Vector3F
                                        nearCP = sp_intersect.GetAsVector3F
                                        ' This candidate is taken only when endpoint snapping is
                                        ' enabled and the point is strictly within toll.
                                        If ModelDesigner.SnapSetting.EndPoint AndAlso (nearCP.Subtracted(p.GetAsVector3F)).Abs < toll Then
                                            ' p is moved onto the intersection point (x and y
                                            ' only) before the snap is recorded.
                                            p.Assign(nearCP.x, nearCP.y)
                                            ' Marked as EndPoint, so CheckSnap accepts it at once
                                            ' and the search ends.
                                            np.SetSnap(SnapTypeEnum.EndPoint, p)
                                            If CheckSnap(_nearest, np, SnappedX, SnappedY) Then Return True
                                        End If
                                    End If
                                Next
                            End If

                        End If
                    Next
                End If
                'Travi
                For Each f As Frame In w.Elements.Frames
                    If (f.Column AndAlso model.ShowPilastri) OrElse (Not f.Column AndAlso model.ShowTravi) Then
                        ' Frames without a drawable geometry frame are skipped.
                        If f.GeometryFrame IsNot Nothing AndAlso f.GeometryFrame.IsToDraw Then
                            If FrameOperations.FindSnap(f, wallSelected, p, toll, np, _PreFilterContext) Then
                                If CheckSnap(_nearest, np, SnappedX, SnappedY) Then Return True
                            End If
                        End If
                    End If
                Next
                ' Reference lines are taken from the wall in this pass.
                If model.ShowRefLines Then
                    For Each p_r_l As TDBReferenceLine In w.ReferenceLines
                        If ReferenceLineOperations.FindSnap(p_r_l, p, toll, np) Then
                            If CheckSnap(_nearest, np, SnappedX, SnappedY) Then Return True
                        End If
                    Next
                End If
            Next
            ' Wall-view guidelines are checked once, after both wall passes.
            If model.ShowGuideLines Then
                'LINEE ORIZZONTALI
                For Each gl As TDBGuideLine In model.Elements.WBGuidelines
                    ' A guideline qualifies when it belongs to the selected wall or is global; And
                    ' and Or evaluate all operands.
                    If (gl.Wall Is wallSelected And wallSelected IsNot Nothing) Or (gl.GlobalLine) Then
                        If GuideLineOperations.FindSnap(gl, p, toll, SnappedX, SnappedY, np) Then
                            If CheckSnap(_nearest, np, SnappedX, SnappedY) Then Return True
                        End If
                    End If
                Next
            End If
        End If

        ' Reached only when no endpoint or midpoint snap was accepted. _nearest holds the queued
        ' candidates in discovery order.
        If _nearest.Count > 0 Then

            ' The first queued candidate is the reference for both the intersection test and the
            ' near snap.
            Dim nearest As SnapPoint = _nearest.First

            ' Only the first candidate is tested against each later one, not every pair. The first
            ' success flags both axes and stores an IntersectionPoint snap at p.
            If ModelDesigner.SnapSetting.IntersectionPoint AndAlso _nearest.Count > 1 Then
                For i As Integer = 1 To _nearest.Count - 1
                    Dim cand As SnapPoint = _nearest(i)
                    ' SnapPoint.Intersection receives p and toll and decides whether the two
                    ' candidates meet there.
                    If nearest.Intersection(cand, p, toll) Then
                        SnappedX = True
                        SnappedY = True
                        ModelDesigner.SnapFounded.SetSnap(SnapTypeEnum.IntersectionPoint, p)
                        Return True
                    End If
                Next
            End If
            ' Near snap: the first candidate becomes the found snap and p moves onto its point.
            If ModelDesigner.SnapSetting.NearPoint Then
                ModelDesigner.SnapFounded = nearest
                p = ModelDesigner.SnapFounded.Point
                ' In ortho mode the snap type is cleared to None at the new p and the ortho step
                ' below still runs. Otherwise the near snap is final.
                If model.DirectionLinesOrtho Then
                    ModelDesigner.SnapFounded.SetSnap(SnapTypeEnum.None, p)
                Else
                    Return True
                End If

            End If
        End If
        'NODI AUSILIARI
        If model.DirectionLinesOrtho AndAlso ModelDesigner.Nodes.Count > 0 Then
            ' Ortho lock: p is aligned with the last auxiliary node along the axis of smaller
            ' difference. Example: last=(0,0), p=(2,10): |dx|=2 < |dy|=10, so p.x becomes 0,
            ' giving a vertical segment.
            Dim last As SnapPoint = ModelDesigner.Nodes(ModelDesigner.Nodes.Count - 1)
            ' The strict < sends ties to the else branch, which copies y.
            If Math.Abs(last.Point.x - p.x) < Math.Abs(last.Point.y - p.y) Then
                p.x = last.Point.x
            Else
                p.y = last.Point.y
            End If
        End If
        'EDIT MODE
        If ModelSelector.ElementInEdit IsNot Nothing Then
            ' Edit mode: hot points of the element being edited, taken for the current context.
            Dim editHotPoints As List(Of PointF) = GetEditHotPoint(ModelSelector.ElementInEdit, wallSelected, _PreFilterContext)

            If editHotPoints IsNot Nothing Then
                For Each hpoint As PointF In editHotPoints
                    Dim hp_to_check As New Vector3F(hpoint.X, hpoint.Y, 0)
                    Dim np_to_check As New Vector3F(p.x, p.y, 0)
                    ' Only x and y matter; both sides are lifted to z=0 before taking the
                    ' distance.
                    If hp_to_check.Subtracted(np_to_check).Abs < toll Then
                        ' p is not moved; only the found snap becomes an EndPoint at the hot
                        ' point. If several hot points are within toll, the last one wins.
                        ModelDesigner.SnapFounded.SetSnap(SnapTypeEnum.EndPoint, New TDBPoint(hp_to_check.x, hp_to_check.y))
                    End If
                Next
            End If


        End If

        ' False is returned even when the ortho or edit-mode steps changed p or SnapFounded.
        Return False
    End Function

    ''' <summary>
    ''' For every wall with a positive Id, moves trace edges lying at quoteIniz to quotefinal and
    ''' shifts their contents by delta. Regions, mesh links and divider lines are clamped so they do
    ''' not cross the trace's other edge. The top-edge branch runs only when oldLevel is given; the
    ''' bottom-edge branch always runs. Every trace's tympanum line is recomputed at the end.
    ''' </summary>
    Public Shared Sub ModifyHeightOfTrace(ByRef model As Model, _
                                           ByRef oldLevel As TDBFloorLevel, _
                                           ByVal quoteIniz As Single, quotefinal As Single, delta As Single)

        ' Walls with Id 0 or less are left untouched.
        For Each w As Wall In model.Elements.Walls
            ' Only positive-Id walls have their traces moved.
            If w.Id > 0 Then
                ' Find the change level
                For Each t As Trace In w.Traces
                    ' With oldLevel Nothing (the base-level case) trace tops are never moved.
                    If oldLevel IsNot Nothing Then
                        ' The old top is found by exact equality with quoteIniz.
                        If t.GetMaximumLevel = quoteIniz Then
                            t.SetMaximumLevel(quotefinal)
                            t.UpLevel = oldLevel
                            ' The bottom is read after the top has moved and is the lower clamp
                            ' for everything shifted below.
                            Dim minLevel = t.GetMinimumLevel


                            For Each r As TDBGeometryRegion In t.Regions
                                ' The region's highest y, taken before any point moves, identifies
                                ' its top points.
                                Dim y0rel = r.MaxY
                                For Each p As TDBPoint In r.Points
                                    ' Regular-fill regions: points at the old top move exactly to
                                    ' quotefinal, and points at tympanum heights 1 or 3 shift by
                                    ' delta. Other regions shift every point by delta, clamped at
                                    ' the bottom. Example: bottom 0, quoteIniz 300, quotefinal
                                    ' 280, delta −20: a top point 300 goes to 280, a point at 150
                                    ' to 130, a point at 10 would reach −10 and is clamped to 0.
                                    If r.IsFillRegular Then
                                        If p.y = quoteIniz Then
                                            p.y = quotefinal
                                        ElseIf p.y = r.TympanumGeometry.Heigth1 OrElse p.y = r.TympanumGeometry.Heigth3 Then
                                            p.y += delta
                                        End If
                                    ElseIf p.y = y0rel Then
                                        ' A top point that would fall below the bottom is set to
                                        ' quotefinal, not to minLevel.
                                        p.y = If(p.y + delta < minLevel, quotefinal, p.y + delta)
                                    Else
                                        ' Other points are clamped at minLevel.
                                        p.y = If(p.y + delta < minLevel, minLevel, p.y + delta)
                                    End If
                                Next

                                ' A non-empty local mesh is rebuilt from the reshaped region with
                                ' the same n value.
                                If r.LocalMesh IsNot Nothing AndAlso r.LocalMesh.Elements.Count > 0 Then
                                    ' The new LocalMesh keeps the old subdivision value n.
                                    r.LocalMesh = New LocalMesh(r, r.LocalMesh.n)
                                    ' The arch is regenerated from the finishing thickness and the
                                    ' region height after the points moved.
                                    r.LocalMesh.GenerateArch2(r.Finishment2.ArchThickness, r.GetH)
                                    ' The regenerated relative points are offset by the region's
                                    ' first point in x and y.
                                    For Each meshElement As LocalMeshElement In r.LocalMesh.Elements
                                        For i = 0 To meshElement.RelativePoints.Count - 1
                                            meshElement.RelativePoints.Vector2FCollection(i).x += r.Points.TDBPointCollection(0).x
                                            meshElement.RelativePoints.Vector2FCollection(i).y += r.Points.TDBPointCollection(0).y
                                        Next
                                    Next
                                End If

                            Next

                            ' A mesh link is shifted when its p0 lies on this trace, and both ends
                            ' are clamped at the trace bottom.
                            For Each mesh As TDBMeshLink In w.MeshLinks
                                ' The wall-view context is used for the point-on-trace test.
                                If TraceOperations.isTraceAtPoint(t, mesh.p0, BaseMain.PreFilterContextEnum.FilterInWB, False) Then
                                    mesh.p0.Point.y = UtilBase.Max(mesh.p0.Point.y + delta, minLevel)
                                    mesh.p1.Point.y = UtilBase.Max(mesh.p1.Point.y + delta, minLevel)
                                End If
                            Next
                            ' Divider lines are matched through their midpoint, then both ends
                            ' shift with the same clamp.
                            For Each dleader As TDBMeshDividerLine In w.MeshDividerLines
                                ' A TDBPoint is built from the midpoint because the trace test
                                ' takes one.
                                Dim medp As TDBPoint = New TDBPoint(dleader.MidPoint.x, dleader.MidPoint.y)
                                If TraceOperations.isTraceAtPoint(t, medp, BaseMain.PreFilterContextEnum.FilterInWB, False) Then
                                    dleader.p0.Point.y = UtilBase.Max(dleader.p0.Point.y + delta, minLevel)
                                    dleader.p1.Point.y = UtilBase.Max(dleader.p1.Point.y + delta, minLevel)
                                End If
                            Next

                        End If
                    End If
                    ' Runs independently of the top branch and always, since it does not depend on
                    ' oldLevel.
                    If t.GetMinimumLevel = quoteIniz Then
                        t.SetMinimumLevel(quotefinal)
                        If oldLevel IsNot Nothing Then
                            t.DownLevel = oldLevel
                        End If

                        ' The top, possibly just changed above, is the upper clamp for everything
                        ' shifted here.
                        Dim maxLevel = t.GetMaximumLevel
                        For Each r As TDBGeometryRegion In t.Regions
                            ' The region's lowest y, taken before the points move, identifies its
                            ' bottom points.
                            Dim y0rel = r.MinY

                            For Each p As TDBPoint In r.Points
                                ' Regular-fill regions only move points lying exactly at the old
                                ' bottom; tympanum heights are not touched here.
                                If r.IsFillRegular Then
                                    If p.y = quoteIniz Then
                                        p.y = quotefinal
                                    End If
                                ElseIf p.y = y0rel Then
                                    ' Example: top 300, quoteIniz 0, quotefinal 20, delta 20: a
                                    ' bottom point 0 becomes 20, and a point at 290 would reach
                                    ' 310 and is clamped to 300.
                                    p.y = If(p.y + delta > maxLevel, quotefinal, p.y + delta)
                                Else
                                    ' Other points are clamped at maxLevel.
                                    p.y = If(p.y + delta > maxLevel, maxLevel, p.y + delta)
                                End If
                            Next

                            ' Same mesh rebuild and offset as in the top branch.
                            If r.LocalMesh IsNot Nothing AndAlso r.LocalMesh.Elements.Count > 0 Then
                                r.LocalMesh = New LocalMesh(r, r.LocalMesh.n)
                                r.LocalMesh.GenerateArch2(r.Finishment2.ArchThickness, r.GetH)
                                For Each meshElement As LocalMeshElement In r.LocalMesh.Elements
                                    For i = 0 To meshElement.RelativePoints.Count - 1
                                        meshElement.RelativePoints.Vector2FCollection(i).x += r.Points.TDBPointCollection(0).x
                                        meshElement.RelativePoints.Vector2FCollection(i).y += r.Points.TDBPointCollection(0).y
                                    Next
                                Next
                            End If


                        Next
                        ' Mesh links on this trace shift by delta, clamped above at the trace top.
                        For Each mesh As TDBMeshLink In w.MeshLinks
                            If TraceOperations.isTraceAtPoint(t, mesh.p0, BaseMain.PreFilterContextEnum.FilterInWB, False) Then
                                mesh.p0.Point.y = UtilBase.Min(mesh.p0.Point.y + delta, maxLevel)
                                mesh.p1.Point.y = UtilBase.Min(mesh.p1.Point.y + delta, maxLevel)
                            End If
                        Next

                        ' Divider lines on this trace, tested by midpoint, shift with the same
                        ' upper clamp.
                        For Each dleader As TDBMeshDividerLine In w.MeshDividerLines
                            Dim medp As TDBPoint = New TDBPoint(dleader.MidPoint.x, dleader.MidPoint.y)
                            If TraceOperations.isTraceAtPoint(t, medp, BaseMain.PreFilterContextEnum.FilterInWB, False) Then
                                dleader.p0.Point.y = UtilBase.Min(dleader.p0.Point.y + delta, maxLevel)
                                dleader.p1.Point.y = UtilBase.Min(dleader.p1.Point.y + delta, maxLevel)
                            End If
                        Next

                    End If
                    ' Called for every trace of a positive-Id wall, changed or not.
                    TraceOperations.UpdateTympanumLine(t, 0.1F, -1.0F)
                Next
            End If
        Next

    End Sub


    ''' <summary>
    ''' Moves a floor level to newLevel's height. It copies newLevel's values into the existing
    ''' oldLevel object, so references to it stay valid, then shifts traces, floor-body nodes,
    ''' geometry frames and foundations that sit at the old height by delta. Always returns True.
    ''' </summary>
    Public Shared Function ModifyHeightOfLevel(ByRef model As Model,
                                           ByRef oldLevel As TDBFloorLevel, _
                                           ByRef newLevel As TDBFloorLevel) As Boolean

        ' The old height must be read before oldLevel.Level is overwritten below; otherwise delta
        ' would be 0.
        Dim oldHeight As Single = oldLevel.Level
        Dim newHeight As Single = newLevel.Level

        ' Example: old 300, new 320 gives delta 20, added to every coordinate found at 300.
        Dim delta As Single = newHeight - oldHeight
        ' Comment, seismic flag and mesh division are copied along with the height.
        oldLevel.Level = newLevel.Level
        oldLevel.Comment = newLevel.Comment
        oldLevel.Seismic = newLevel.Seismic
        oldLevel.meshDivide = newLevel.meshDivide

        ' oldLevel already holds the new values, so the traces it touches get UpLevel or DownLevel
        ' set to this updated object.
        ModifyHeightOfTrace(model, oldLevel, oldHeight, newHeight, delta)

        ' Reset for each geometry frame below.
        Dim gFrameChanged As Boolean = False
        ' Floor bodies of every wall are scanned by index.
        For k As Integer = 0 To model.Elements.Walls.Count - 1
            For z = 0 To model.Elements.Walls.WallCollection(k).Elements.CBodies.Count - 1
                For Each s As SimpleBody In model.Elements.Walls.WallCollection(k).Elements.CBodies.CompoundBodyCollection(z).Elements
                    For Each c As Node In s.Node
                        ' Floor-body nodes match by exact equality; the frames and foundations
                        ' below use ModelMesher.Tollerance.
                        If c.z = oldHeight Then
                            c.z += delta
                        End If
                    Next

                Next
            Next
        Next k


        ' Geometry frames of every trace of every wall are checked.
        Dim gf As TDBGeometryFrame = Nothing
        For Each w As Wall In model.Elements.Walls
            For Each t As Trace In w.Traces
                For j = 0 To t.GFrames.Count - 1
                    gf = t.GFrames.TDBGeometryFrameCollection(j)
                    gFrameChanged = False
                    ' Each end is tested separately, so a frame with one end on the level gets
                    ' only that end moved.
                    If Math.Abs(gf.V0.z - oldHeight) < ModelMesher.Tollerance Then
                        gf.V0.z += delta
                        gFrameChanged = True
                    End If


                    ' The second end is tested on its own.
                    If Math.Abs(gf.V1.z - oldHeight) < ModelMesher.Tollerance Then
                        gf.V1.z += delta
                        gFrameChanged = True
                    End If
                    ' SetGlobalPoint runs once per frame, and only if at least one end moved.
                    If gFrameChanged Then
                        gf.SetGlobalPoint(gf.V0, gf.V1)
                    End If
                Next
            Next
        Next
        ' Line foundations in every wall.
        For Each w As Wall In model.Elements.Walls
            For Each LF As LineFoundation In w.Elements.LineFoundations
                ' A line foundation moves only when both nodes lie at the old height; And
                ' evaluates both sides. SetWBPoint then refreshes its wall-view points.
                If Math.Abs(LF.Node(0).z - oldHeight) < ModelMesher.Tollerance And Math.Abs(LF.Node(1).z - oldHeight) < ModelMesher.Tollerance Then
                    LF.Node(0).z += delta
                    LF.Node(1).z += delta
                    LF.SetWBPoint()
                End If
            Next
        Next

        ' Point foundations are checked on their single node.
        For Each pf As PointFoundation In model.Elements.PointFoundations
            If Math.Abs(pf.Node(0).z - oldHeight) < ModelMesher.Tollerance Then
                pf.Node(0).z += delta
            End If
        Next


        ' No path returns False.
        Return True
    End Function


    ''' <summary>
    ''' Moves everything at the old base height to model.BaseLevel, which must already hold the new
    ''' value. Passing Nothing to ModifyHeightOfTrace moves only trace bottoms. Only the geometry
    ''' frames in the first trace of wall 0 are checked here, and floor-body nodes are not touched.
    ''' </summary>
    Public Shared Function ModifyHeightOfBaseLevel(ByRef model As Model, _
                                           oldLevel As Single) As Boolean
        ' Example: old 0, BaseLevel −50 gives delta −50.
        Dim oldHeight As Single = oldLevel
        Dim newHeight As Single = model.BaseLevel
        Dim delta As Single = newHeight - oldHeight
        ' With oldLevel Nothing, no trace gets a new DownLevel and no trace top moves.
        ModifyHeightOfTrace(model, Nothing, oldHeight, newHeight, delta)

        Dim gFrameChanged As Boolean = False
        ' Each end is shifted separately, as in ModifyHeightOfLevel.
        For Each gf As TDBGeometryFrame In model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0).GFrames
            gFrameChanged = False
            If Math.Abs(gf.V0.z - oldHeight) < ModelMesher.Tollerance Then
                gf.V0.z += delta
                gFrameChanged = True
            End If

            If Math.Abs(gf.V1.z - oldHeight) < ModelMesher.Tollerance Then
                gf.V1.z += delta
                gFrameChanged = True
            End If
            If gFrameChanged Then
                gf.SetGlobalPoint(gf.V0, gf.V1)
            End If
        Next

        ' Same both-nodes rule as in ModifyHeightOfLevel.
        For Each w As Wall In model.Elements.Walls
            For Each LF As LineFoundation In w.Elements.LineFoundations
                If Math.Abs(LF.Node(0).z - oldHeight) < ModelMesher.Tollerance And Math.Abs(LF.Node(1).z - oldHeight) < ModelMesher.Tollerance Then
                    LF.Node(0).z += delta
                    LF.Node(1).z += delta
                    LF.SetWBPoint()
                End If
            Next
        Next

        ' Point foundations at the old base height follow the new base.
        For Each pf As PointFoundation In model.Elements.PointFoundations
            If Math.Abs(pf.Node(0).z - oldHeight) < ModelMesher.Tollerance Then
                pf.Node(0).z += delta
            End If
        Next

        ' No path returns False.
        Return True
    End Function


    ''' <summary>
    ''' Decides what happens to one candidate. An enabled endpoint or midpoint snap is final: both
    ''' axes are flagged, it becomes the found snap and True ends the caller's search. Any other
    ''' candidate is queued only when near or intersection snapping is on.
    ''' </summary>
    Private Shared Function CheckSnap(ByRef _nearest As List(Of SnapPoint), ByVal snap As SnapPoint, ByRef SnappedX As Boolean, ByRef SnappedY As Boolean) As Boolean
        ' Endpoint is checked before midpoint, though a candidate carries one type only.
        If ModelDesigner.SnapSetting.EndPoint AndAlso snap.SnapType = SnapTypeEnum.EndPoint Then
            SnappedX = True : SnappedY = True
            ModelDesigner.SnapFounded = snap
            ' _nearest is ByRef, so the caller's list variable becomes Nothing; callers return at
            ' once after True, so the list is not used again.
            _nearest = Nothing
            Return True
        ElseIf ModelDesigner.SnapSetting.MidlePoint AndAlso snap.SnapType = SnapTypeEnum.MidlePoint Then
            SnappedX = True : SnappedY = True
            ModelDesigner.SnapFounded = snap
            _nearest = Nothing
            Return True
        End If
        ' With near and intersection snapping off, non-final candidates are dropped.
        If ModelDesigner.SnapSetting.NearOrIntersect() Then
            _nearest.Add(snap)
        End If
        Return False
    End Function


    ''' <summary>
    ''' True only when the wall contains both nodes.
    ''' </summary>
    Public Shared Function AreBelongToWall(ByVal n1 As Node, ByVal n2 As Node, ByVal w As Wall) As Boolean
        If w.Contains(n1) AndAlso w.Contains(n2) Then

            Return True
        End If

        Return False

    End Function


    ''' <summary>
    ''' Returns the points that can be grabbed while editing obj in the given context, or Nothing
    ''' for an unknown type, a Nothing object or any context other than wall or plan view.
    ''' </summary>
    Public Shared Function GetEditHotPoint(ByRef obj As Object, _
                                            ByRef wall As Wall, ByVal prefiltereContext As BaseMain.PreFilterContextEnum) As List(Of PointF)

        ' Nothing in leads straight to Nothing out.
        If obj Is Nothing Then Return Nothing

        Dim editHotPoints As List(Of PointF) = Nothing
        ' Wall view handles regions, geometry frames and point loads, each with its own point
        ' builder.
        If prefiltereContext = BaseMain.PreFilterContextEnum.FilterInWB Then
            If TypeOf obj Is TDBGeometryRegion Then
                Dim reg As TDBGeometryRegion = obj
                editHotPoints = RegionOperations.GetPointsAsListInWB(reg)


            ElseIf TypeOf obj Is TDBGeometryFrame Then
                Dim gframe As TDBGeometryFrame = obj
                editHotPoints = GFrameOperations.GetPointsAsListInWB(gframe, wall)

            ElseIf TypeOf obj Is TDBPointLoad Then
                Dim ptLoad As TDBPointLoad = obj
                editHotPoints = PointLoadOperations.GetPointsAsListInWB(ptLoad, wall)

            End If

        ElseIf prefiltereContext = BaseMain.PreFilterContextEnum.FilterInPB Then
            ' In plan view, regions give points only when they are openings.
            If TypeOf obj Is TDBGeometryRegion Then
                Dim reg As TDBGeometryRegion = obj
                ' Other regions leave the result Nothing.
                If reg.IsOpening Then
                    editHotPoints = OpeningOperations.GetPointsAsListInPB(reg)

                End If
            End If

            ' These are separate If blocks, not ElseIf; each assigns only when obj is of that
            ' type.
            If TypeOf obj Is TDBGeometryFrame Then
                Dim gframe As TDBGeometryFrame = obj
                editHotPoints = GFrameOperations.GetPointsAsListInPB(gframe)

            End If

            ' Traces give their plan-view points.
            If TypeOf obj Is Trace Then
                Dim tr As Trace = obj
                editHotPoints = TraceOperations.GetPointsAsListInPB(tr)
            End If

            If TypeOf obj Is SimpleBody Then
                Dim sbody As SimpleBody = obj
                editHotPoints = SimpleBodyOperations.GetPointsAsListInPB(sbody)

            End If



        End If

        ' Nothing whenever no branch matched.
        Return editHotPoints
    End Function


    ''' <summary>
    ''' Resolves the working wall in place. It defaults to index 0, then tries to switch to the wall
    ''' whose plane holds the selected frame or geometry frame. If a geometry frame lies in no wall,
    ''' it builds a temporary wall with Id −1 from the frame's reference system. If the result still
    ''' has Id 0, it falls back to index 1 or Nothing.
    ''' </summary>
    Public Shared Sub GetWallSelected(ByRef model As Model, ByRef wallSelected As Wall)
        ' Without a current choice, the wall at index 0 is the starting point.
        If wallSelected Is Nothing Then
            wallSelected = model.Elements.Walls.WallCollection(0)
        End If


        'select a gframe and a plane frame to select the corresponding wall only if is another wall select

        If wallSelected.Id = 0 AndAlso model.Selector.Selection IsNot Nothing AndAlso TypeOf model.Selector.Selection Is Frame Then
            ' A selected Frame is used only while the working wall has Id 0.
            Dim f0 As Frame = model.Selector.Selection
            ' The loop does not stop at a match, so the last wall whose plane contains the frame
            ' wins.
            For Each w As Wall In model.Elements.Walls
                If FrameOperations.FrameIsInPlane(model, f0, w) Then
                    wallSelected = w

                End If


            Next
        End If


        'select a gframe (wbframe) and a plane frame to select the corresponding wall only if is another wall select
        If wallSelected.Id = 0 Then

            ' The first selected geometry frame is used; failing that, the geometry frame of the
            ' first selected Frame.
            Dim gf As TDBGeometryFrame = ModelSelector.ElementsSelected.Find(AddressOf FindGFrame)
            If gf Is Nothing Then
                ' Fallback when no geometry frame is in the selection.
                Dim f As Frame = ModelSelector.ElementsSelected.Find(AddressOf FindFrame)
                If f IsNot Nothing Then
                    ' May be Nothing, which leaves gf unset.
                    gf = f.GeometryFrame
                    If gf IsNot Nothing Then
                        ' Side effect: the geometry frame is marked selected and added to the
                        ' shared selection list.
                        gf.Selected = True
                        ModelSelector.ElementsSelected.Add(gf)
                    End If

                End If
            End If

            ' Without any geometry frame the fallback below decides.
            If gf IsNot Nothing Then

                ' As above, the last wall whose plane contains the geometry frame wins.
                For Each w As Wall In model.Elements.Walls
                    If GFrameOperations.GFrameIsInPlane(model, gf, w) Then
                        wallSelected = w

                    End If


                Next
                ' Still Id 0 means no wall plane holds the frame.
                If wallSelected.Id = 0 Then
                    ' The wall built here is only assigned to wallSelected; its Id of −1 keeps it
                    ' clear of the fallback below.
                    wallSelected = New Wall(-1, model, -1, Nothing, Nothing)
                    wallSelected.MainReferenceSystem = gf.GetReferenceSystemInWb(Nothing, False)
                End If
            End If
        End If

        ' Last fallback: the wall at index 1, or Nothing when the model has a single wall.
        If wallSelected.Id = 0 Then
            If model.Elements.Walls.Count > 1 Then
                wallSelected = model.Elements.Walls.WallCollection(1)
            Else
                wallSelected = Nothing
            End If

        End If
    End Sub

    ''' <summary>
    ''' Predicate for List.Find: True only for TDBGeometryFrame instances.
    ''' </summary>
    Private Shared Function FindGFrame(ByVal obj As Object) As Boolean
        If TypeOf obj Is TDBGeometryFrame Then

            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Predicate for List.Find: True only for Frame instances.
    ''' </summary>
    Private Shared Function FindFrame(ByVal obj As Object) As Boolean
        If TypeOf obj Is Frame Then

            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Reports whether newTrace overlaps an existing trace in a wall with positive Id. A trace is
    ''' compared only when both ends of newTrace, converted to global coordinates, lie in that
    ''' trace's wall. Then their wall-view outlines are tested: an end of either trace strictly
    ''' inside the other's outline, both ends coinciding within 0.1, or colliding rectangles. The
    ''' first hit returns True.
    ''' </summary>
    Public Shared Function TracesAreCoincident(ByRef model As Model, ByVal newTrace As Trace) As Boolean
        ' Every trace of every positive-Id wall is compared.
        For Each w As Wall In model.Elements.Walls
            ' Walls with Id 0 or less are skipped.
            If w.Id > 0 Then
                For Each tr As Trace In w.Traces
                    ' The end points are converted through newTrace's own wall reference system at
                    ' z=0; they are the same on every iteration.
                    Dim tpoint1 As Vector3F = newTrace.wall.GetReferenceSystem.ConvertToGlobal(New Vector3F(newTrace.pt1.x, newTrace.pt1.y, 0))
                    Dim tpoint2 As Vector3F = newTrace.wall.GetReferenceSystem.ConvertToGlobal(New Vector3F(newTrace.pt2.x, newTrace.pt2.y, 0))
                    ' Traces whose wall does not contain both ends are skipped.
                    If tr.wall.Contains(tpoint1) AndAlso tr.wall.Contains(tpoint2) Then
                        ' Four-point outlines (indices 0 to 3) filled by GetPointsInWB.
                        Dim tracePointInWB(3) As PointF
                        Dim newTraceInWB(3) As PointF
                        ' startP and endP are passed to GetPointsInWB with each trace's own end
                        ' points.
                        Dim startP As Vector3F = tr.pt1.GetAsVector3F
                        Dim endP As Vector3F = tr.pt2.GetAsVector3F
                        ' Outline of the existing trace.
                        TraceOperations.GetPointsInWB(tr, tracePointInWB, startP, endP)
                        startP = newTrace.pt1.GetAsVector3F
                        endP = newTrace.pt2.GetAsVector3F
                        TraceOperations.GetPointsInWB(newTrace, newTraceInWB, startP, endP)
                        ' Each end is tested against the other trace's outline with its border
                        ' excluded, so traces that only touch at a border do not match here.
                        If UtilBase.IsInteriorExcludeBorder(newTraceInWB, tr.pt1.GetAsPointF) Or UtilBase.IsInteriorExcludeBorder(newTraceInWB, tr.pt2.GetAsPointF) Or UtilBase.IsInteriorExcludeBorder(tracePointInWB, newTrace.pt1.GetAsPointF) Or UtilBase.IsInteriorExcludeBorder(tracePointInWB, newTrace.pt2.GetAsPointF) Then
                            Return True
                        ElseIf tr.pt1.IsCoincidentWith(newTrace.pt1, 0.1) AndAlso tr.pt2.IsCoincidentWith(newTrace.pt2, 0.1) Then
                            ' This test pairs pt1 with pt1 and pt2 with pt2 only; reversed ends
                            ' must be caught by the rectangle test.
                            Return True
                        Else
                            ' Last test: the two outlines as rectangles.
                            If UtilBase.RectangleCollision(tracePointInWB, newTraceInWB) Then
                                Return True
                            End If
                        End If

                    End If
                Next
            End If
        Next
        Return False

    End Function

    ''' <summary>
    ''' Acts only when the current selection is a frame. In every other case the ByRef outputs are
    ''' left exactly as the caller passed them, not reset.
    ''' </summary>
    Public Shared Sub EnvelopeFrameSelectedForces(model As Model,
                                ByRef F0 As Vector3F,
                                ByRef F1 As Vector3F,
                                ByRef M0 As Vector3F,
                                ByRef M1 As Vector3F,
                                Optional limitState As String = "SLV")

        ' With nothing selected the outputs are left untouched.
        If model.Selector.Selection Is Nothing Then Exit Sub
        ' Only ElementType.Frame is handled.
        Select Case model.Selector.Selection.Type
            Case _3DMCore.ElementType.Frame
                Dim f As Frame = model.Selector.Selection.GetAsFrame
                EnvelopeFrameForces(model, f, F0, F1, M0, M1, limitState)
        End Select
    End Sub
    ''' <summary>
    ''' Computes, for the two ends of frame f, the largest absolute axial and shear forces and y/z
    ''' bending moments over every analysis step whose limit state has the given name. For each
    ''' matching step, the frame envelopes of all walls are refreshed and f's end values are then
    ''' read. Moments are multiplied by 0.01 at the end; forces are not.
    ''' </summary>
    Public Shared Sub EnvelopeFrameForces(model As Model,
                                ByVal f As Frame,
                                ByRef F0 As Vector3F,
                                ByRef F1 As Vector3F,
                                ByRef M0 As Vector3F,
                                ByRef M1 As Vector3F,
                                Optional limitState As String = "SLV")

        ' The outputs start as new vectors, and the running maximum starts from them.
        F0 = New Vector3F
        F1 = New Vector3F
        M0 = New Vector3F
        M1 = New Vector3F

        ' Each static analysis is scanned by index.
        For ix = 0 To model.Elements.AUStatics.Count - 1
            Dim aus As AUStatic = model.Elements.AUStatics.AUStaticCollection(ix)
            ' Analyses without limit states are skipped.
            If aus.LimitStates Is Nothing Then Continue For
            For Each lstep As AnalysisLimitStateStep In aus.LimitStates
                ' Limit states are matched by exact name, default "SLV".
                If lstep.LimitState.LSD.Name = limitState AndAlso lstep IsNot Nothing Then
                    Dim nstep As Integer
                    If lstep IsNot Nothing Then
                        ' A negative demand step means the capacity step index is used instead.
                        If lstep.nStepDemand < 0 Then
                            nstep = lstep.nStepCapacity
                        Else
                            nstep = lstep.nStepDemand
                        End If
                    End If
                    For Each w As Wall In model.Elements.Walls
                        ' The envelope is recomputed for every wall at this step; the values read
                        ' below come from f.FrameResponse after these calls.
                        _3DOutFile.GetFramesForcesEnvelope(aus, w, nstep)
                    Next
                    ' Running maximum of absolute values: if two matching steps give axial −12 and
                    ' 8 at end 0, F0.x ends at 12. Index 0 of ExternalForces is end 0 and index 1
                    ' is end 1, each read at Data(0). M0.x and M1.x are never set.
                    F0.x = UtilBase.Max(F0.x, Math.Abs(f.FrameResponse.ExternalForces(0).xAxial.Data(0)))
                    F0.y = UtilBase.Max(F0.y, Math.Abs(f.FrameResponse.ExternalForces(0).yShearing.Data(0)))
                    F0.z = UtilBase.Max(F0.z, Math.Abs(f.FrameResponse.ExternalForces(0).zShearing.Data(0)))
                    M0.y = UtilBase.Max(M0.y, Math.Abs(f.FrameResponse.ExternalForces(0).yBending.Data(0)))
                    M0.z = UtilBase.Max(M0.z, Math.Abs(f.FrameResponse.ExternalForces(0).zBending.Data(0)))
                    F1.x = UtilBase.Max(F1.x, Math.Abs(f.FrameResponse.ExternalForces(1).xAxial.Data(0)))
                    F1.y = UtilBase.Max(F1.y, Math.Abs(f.FrameResponse.ExternalForces(1).yShearing.Data(0)))
                    F1.z = UtilBase.Max(F1.z, Math.Abs(f.FrameResponse.ExternalForces(1).zShearing.Data(0)))
                    M1.y = UtilBase.Max(M1.y, Math.Abs(f.FrameResponse.ExternalForces(1).yBending.Data(0)))
                    M1.z = UtilBase.Max(M1.z, Math.Abs(f.FrameResponse.ExternalForces(1).zBending.Data(0)))
                End If
            Next
        Next
        ' Only the moment vectors are multiplied by 0.01.
        M0.Multiply(0.01)
        M1.Multiply(0.01)
    End Sub

    ''' <summary>
    ''' Converts a model to the current layout. It ensures wall 0 has a trace, rebuilds the geometry
    ''' frames of other walls as geometry frames in wall 0's first trace while copying their
    ''' properties, and converts plain frames of wall 0 that lack one. It drops empty or format-less
    ''' traces and trace-less walls, turns arches into arch-on-top openings and re-links
    ''' line-foundation traces. It then clears plan points, edge-to-trace links and orphan
    ''' guidelines, and realigns floor-body textures.
    ''' </summary>
    Public Shared Sub TranslateModelFromOldRelease(model As Model)

        ' Wall 0 gets one trace and two corner stones when it has none, so later code can index
        ' Traces.TraceCollection(0).
        If model.Elements.Walls.WallCollection(0).Traces.Count = 0 Then
            Dim w As Wall = model.Elements.Walls.WallCollection(0)
            Dim dref, htref, bref, dx As Single
            dref = 0 : htref = 1 : bref = 0 : dx = 1
            Dim modify As Boolean = False
            ' The new trace is given index 0 explicitly.
            Dim t As Trace = w.AddTrace(dref, htref, bref, dx, Nothing, Nothing, modify)
            t.Index = 0

            ' The two corner stones at (0,0) and (1,0) are created through the model and then
            ' attached to the trace.
            Dim c0 = t.model.Elements.AddCornerStone(New TDBPoint(0, 0))
            Dim c1 = t.model.Elements.AddCornerStone(New TDBPoint(1, 0))

            ' The corner stones become the trace's ends.
            t.SetCornerStones(c0, c1, False)

        End If

        ' Ids of walls whose frames could not be rebuilt, each listed once, for a single warning
        ' at the end.
        Dim gFrameRemoved As New List(Of String)
        ' Walls, traces and frames are all walked backwards, so removals inside the loops do not
        ' shift entries not yet visited.
        For k As Integer = model.Elements.Walls.Count - 1 To 0 Step -1
            Dim w As Wall = model.Elements.Walls.WallCollection(k)

            ' Walls above index 0 have their geometry frames moved into wall 0; wall 0 is handled
            ' in the Else branch.
            If k > 0 Then
                ' Traces are walked backwards because Remove(j) may drop them below.
                For j As Integer = w.Traces.Count - 1 To 0 Step -1
                    Dim tr As Trace = w.Traces.TraceCollection(j)

                    ' Backwards, because each geometry frame is deleted at the end of its
                    ' iteration.
                    For i As Integer = tr.GFrames.Count - 1 To 0 Step -1
                        Dim gf As TDBGeometryFrame = tr.GFrames.TDBGeometryFrameCollection(i)
                        Dim pType As TDBDrawingTool.PlumbingType
                        ' Columns take their plumbing from the first mesh frame; other frames
                        ' derive it from the trace.
                        If gf.Column Then
                            pType = gf.Mesh.TDBMeshFrameCollection(0).Frame.Plumbing
                        Else
                            pType = GFrameOperations.SetPlumbingFromTrace(gf, tr)
                        End If
                        'Find all added object for this frame
                        Dim newObject As New List(Of TDBGeometryFrame)
                        ' The count of wall 0's first-trace frames before rebuilding; anything
                        ' past this index was created for the current frame.
                        Dim idx0 = model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0).GFrames.Count
                        ' tosplit is set only for surround frames; it then blocks copying attach
                        ' types and releases and recording the wall in the warning.
                        Dim tosplit = False

                        ' The rebuild depends on the frame's function.
                        Select Case gf.FrameFunction
                            Case Frame.FrameFunctionEnum.Standard
                                Dim v(1) As Vector3F
                                v(0) = gf.V0
                                v(1) = gf.V1

                                ' Standard frames are rebuilt from their two end points; a Nothing
                                ' result adds nothing.
                                Dim g As TDBGeometryFrame = ModelDesigner.TryAddGFrame(model, v, gf.Format, pType, gf.Column)
                                If g IsNot Nothing Then newObject.Add(g)

                            Case Frame.FrameFunctionEnum.architrave

                                ' Architraves are found through the opening regions that list this
                                ' frame among their associated objects.
                                For Each reg As TDBGeometryRegion In tr.Regions
                                    If reg.IsOpening Then
                                        If reg.AssociatedObjects IsNot Nothing Then

                                            ' Associated objects are walked backwards because each
                                            ' one is removed below.
                                            For ireg As Integer = reg.AssociatedObjects.Count - 1 To 0 Step -1
                                                Dim associatedObj As TDBObject = reg.AssociatedObjects.TDBObjectCollection(ireg)
                                                If TypeOf associatedObj Is TDBGeometryFrame AndAlso gf Is associatedObj Then
                                                    ' l1 and l2 are x differences between the frame's
                                                    ' ends and the opening's extreme points, passed to
                                                    ' CreateArchitraveOnOpening with the frame's format.
                                                    Dim l1 = reg.Points.GetMinMax.x - gf.p0.x
                                                    Dim l2 = gf.p1.x - reg.Points.GetMaxMax.x
                                                    OpeningOperations.CreateArchitraveOnOpening(reg, l1, l2, gf.Format)
                                                    ' Only the last frame in wall 0's first trace is
                                                    ' collected, and only when the count grew past idx0.
                                                    If (model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0).GFrames.Count > idx0) Then newObject.Add(model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0).GFrames.TDBGeometryFrameCollection(model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0).GFrames.GetLastIndex))
                                                End If
                                                ' Every associated object of every opening in this
                                                ' trace is removed, whether it matched the frame or
                                                ' not.
                                                reg.AssociatedObjects.Remove(ireg)
                                            Next


                                        End If
                                    End If
                                Next
                            ' Surround frames are rebuilt around the opening that lists them.
                            Case Frame.FrameFunctionEnum.SurroundSide, _
                            Frame.FrameFunctionEnum.SurroundSide, _
                            Frame.FrameFunctionEnum.SurroundSide

                                For Each reg As TDBGeometryRegion In tr.Regions
                                    If reg.IsOpening Then
                                        If reg.AssociatedObjects IsNot Nothing Then

                                            For ireg As Integer = reg.AssociatedObjects.Count - 1 To 0 Step -1
                                                Dim associatedObj As TDBObject = reg.AssociatedObjects.TDBObjectCollection(ireg)
                                                If TypeOf associatedObj Is TDBGeometryFrame AndAlso gf Is associatedObj Then

                                                    ' The opening's surrounding-door finishing is passed
                                                    ' to the creation call.
                                                    OpeningOperations.CreateFrameSurroundingOpening(reg, gf.Format, reg.Finishment.SurroundingDoor, True)

                                                    ' All frames added since idx0 are collected, since
                                                    ' one call can create several.
                                                    If (model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0).GFrames.Count > idx0) Then
                                                        For idx = idx0 To model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0).GFrames.Count - 1
                                                            newObject.Add(model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0).GFrames.TDBGeometryFrameCollection(idx))
                                                        Next
                                                    End If
                                                End If
                                                ' As for architraves, all associations of each
                                                ' opening are cleared.
                                                reg.AssociatedObjects.Remove(ireg)
                                            Next
                                        End If
                                    End If

                                Next

                                ' Set even when no opening matched.
                                tosplit = True

                        End Select

                        ' Copies section orientation, bias (only when Biased) and, for columns,
                        ' the point-foundation format; beams get the load instead.
                        If newObject.Count > 0 Then
                            For Each ngf In newObject
                                ngf.Orientation = gf.Orientation
                                If ngf.Orientation = Frame.SectionOrientationEnum.Biased Then
                                    ngf.Bias = gf.Bias
                                End If
                                ' A column takes the format of any point foundation within 0.1 of
                                ' an end of any of its mesh frames; a later match overwrites an
                                ' earlier one.
                                If gf.Column Then
                                    For Each pf As PointFoundation In model.Elements.PointFoundations
                                        For Each mesh As TDBMeshFrame In gf.Mesh
                                            ' Coincide is tested against both end nodes of each
                                            ' mesh frame.
                                            If pf.Node(0).Coincide(mesh.Frame.Node(0), 0.1) OrElse pf.Node(0).Coincide(mesh.Frame.Node(1), 0.1) Then
                                                ngf.PointFoundation = pf.Format
                                            End If
                                        Next
                                    Next

                                Else
                                    ' Beams carry the load over instead of a foundation.
                                    ngf.Load = gf.Load

                                End If
                                ' Attach types and releases are copied only for frames that were
                                ' not split into surround pieces.
                                If tosplit = False Then

                                    ngf.AttachTypeNode0 = gf.AttachTypeNode0
                                    ngf.AttachTypeNode1 = gf.AttachTypeNode1
                                    ngf.ReleaseNode0 = gf.ReleaseNode0
                                    ngf.ReleaseNode1 = gf.ReleaseNode1
                                End If
                            Next


                        Else
                            ' When nothing was created for a non-surround frame, its wall's Id is
                            ' recorded once for the warning.
                            If tosplit = False Then
                                If Not gFrameRemoved.Contains(w.Id.ToString) Then
                                    gFrameRemoved.Add(w.Id.ToString)
                                End If
                            End If
                        End If
                        ' The original geometry frame is deleted in every case, rebuilt or not.
                        GFrameOperations.Delete(gf, gf.Column, Nothing, Nothing)
                    Next

                    ' A trace with no frames, no regions and no foundation is removed silently;
                    ' And evaluates all three.
                    If tr.GFrames.Count = 0 And tr.Regions.Count = 0 And tr.Foundation Is Nothing Then
                        w.Traces.Remove(j)
                    ElseIf tr.Format Is Nothing And tr.Foundation Is Nothing Then
                        ' A trace with contents but neither format nor foundation is removed after
                        ' a critical message.
                        Dim m As String = "Attenzione: rilevata traccia priva di formato contenente oggetti. La traccia verrà rimossa e i suoi oggetti eliminati."
                        Dim style As MsgBoxStyle = MsgBoxStyle.Critical
                        Dim title As String = "3DMacro"
                        Dim modeless As Boolean = False
                        ThemeManagementUI.ShowMessage.ShowMsg(m, style, title, modeless)
                        w.Traces.Remove(j)

                    End If

                Next

                ' A wall left without traces is removed; otherwise its plain frames are cleared,
                ' because their geometry frames now live in wall 0.
                If w.Traces Is Nothing OrElse w.Traces.Count = 0 Then
                    model.Elements.Walls.RemoveObj(w)
                Else
                    ' The wall itself stays, keeping its traces.
                    w.Elements.Frames.Clear()
                End If


            Else
                ' Wall 0: frames without a geometry frame are converted, backwards because
                ' converted ones are removed.
                For j As Integer = w.Elements.Frames.Count - 1 To 0 Step -1
                    Dim fr As Frame = w.Elements.Frames.FrameCollection(j)
                    ' Frames that already have a geometry frame are left as they are.
                    If fr.GeometryFrame Is Nothing Then

                        ' The column flag is set from the frame format before the geometry frame
                        ' is built.
                        If fr.Format.FrameType = FrameTemplate.FrameTypeEnum.Column Then
                            fr.Column = True
                        End If

                        Dim v(1) As Vector3F
                        v(0) = fr.Node(0).GetAsVector3F
                        v(1) = fr.Node(1).GetAsVector3F
                        ' Built from the frame's node positions, format, plumbing and column flag.
                        Dim g As TDBGeometryFrame = ModelDesigner.TryAddGFrame(model, v, fr.Format, fr.Plumbing, fr.Column)
                        If g IsNot Nothing Then
                            g.Orientation = fr.SectionOrientation
                            If g.Orientation = Frame.SectionOrientationEnum.Biased Then
                                g.Bias = fr.SectionBiasAngle
                            End If
                            ' Here a point foundation must share the frame's node object (Is),
                            ' unlike the 0.1 distance test used above.
                            If fr.Column Then
                                For Each pf As PointFoundation In model.Elements.PointFoundations
                                    ' A later match overwrites an earlier one.
                                    If pf.Node(0) Is fr.Node(0) OrElse pf.Node(0) Is fr.Node(1) Then
                                        g.PointFoundation = pf.Format
                                    End If
                                Next
                            Else
                                g.Load = fr.Load

                            End If

                            ' Attach types are looked up per end; releases are copied by index.
                            g.AttachTypeNode0 = fr.SearchAttachType(0)
                            g.AttachTypeNode1 = fr.SearchAttachType(1)
                            g.ReleaseNode0 = fr.Releases(0)
                            g.ReleaseNode1 = fr.Releases(1)
                            ' The frame is removed only after a successful conversion.
                            w.Elements.Frames.RemoveObj(fr)
                        Else
                            ' On failure the frame is kept and a critical message is shown for
                            ' each one.
                            Dim message As String = "Attenzione: non è stato possibile importare un'asta."
                            Dim style As MsgBoxStyle = MsgBoxStyle.Critical
                            Dim title As String = "3DMacro"
                            Dim modeless As Boolean = False
                            ThemeManagementUI.ShowMessage.ShowMsg(message, style, title, modeless)
                        End If
                    End If
                Next
            End If

        Next

        ' Builds "id1, id2, " and then strips the last two characters. Example: walls 3 and 7 give
        ' "3, 7." followed by a line break.
        If gFrameRemoved.Count > 0 Then
            Dim framesWallsRemoved As String = String.Empty
            For Each s As String In gFrameRemoved
                framesWallsRemoved = framesWallsRemoved + s + ", "
            Next
            ' Safe here because the list is non-empty, so the text ends with ", ".
            framesWallsRemoved = framesWallsRemoved.Remove(framesWallsRemoved.Count - 2, 2)
            framesWallsRemoved = framesWallsRemoved & "." & vbCrLf
            Dim message As String = "Attenzione: non è stato possibile importare alcune aste appartenti alle pareti: " + framesWallsRemoved + "Si consiglia di verificare le suddette pareti."
            Dim style As MsgBoxStyle = MsgBoxStyle.Critical
            Dim title As String = "3DMacro"
            Dim modeless As Boolean = False
            ThemeManagementUI.ShowMessage.ShowMsg(message, style, title, modeless)
        End If

        ' Second pass over walls above index 0 to turn region-based arches into arch-on-top
        ' openings.
        For k As Integer = model.Elements.Walls.Count - 1 To 0 Step -1
            Dim w As Wall = model.Elements.Walls.WallCollection(k)

            If k > 0 Then
                ' Traces are walked backwards.
                For j As Integer = w.Traces.Count - 1 To 0 Step -1
                    Dim tr As Trace = w.Traces.TraceCollection(j)
                    'cancella eventuali archi in riferimento di pianta nelle regioni di spalla e ne registra la presenza
                    Dim regtotodivide As New List(Of TDBGeometryRegion)
                    ' Opening regions with an associated region and an arch-on-top finishing are
                    ' queued; all their associations are cleared. An opening is queued once per
                    ' matching associated region.
                    For i As Integer = tr.Regions.Count - 1 To 0 Step -1
                        Dim reg As TDBGeometryRegion = tr.Regions.WBRegionCollection(i)
                        ' riconverte archi in architravi
                        If reg.IsOpening Then
                            If reg.AssociatedObjects IsNot Nothing Then
                                For ia As Integer = reg.AssociatedObjects.Count - 1 To 0 Step -1
                                    ' Both conditions are required to queue the opening.
                                    If (reg.AssociatedObjects.TDBObjectCollection(ia).IsRegion AndAlso reg.Finishment.IsArchOnTop) Then
                                        regtotodivide.Add(reg)
                                    End If
                                    ' Every association is removed, queued or not.
                                    reg.AssociatedObjects.Remove(ia)
                                Next
                            End If

                        End If

                    Next
                    'cancella eventuali archi in regione (in riferimento concio)
                    For i As Integer = tr.Regions.Count - 1 To 0 Step -1
                        ' Arch regions are removed, backwards, together with the mesh links listed
                        ' among their associated objects.
                        Dim reg As TDBGeometryRegion = tr.Regions.WBRegionCollection(i)
                        ' Arch regions are removed whether or not they have associations.
                        If reg.IsArch() Then
                            If reg.AssociatedObjects IsNot Nothing Then
                                For ia As Integer = reg.AssociatedObjects.Count - 1 To 0 Step -1
                                    ' Each associated object is removed from the wall's mesh links
                                    ' before the association is dropped.
                                    w.MeshLinks.RemoveObject(reg.AssociatedObjects.TDBObjectCollection(ia))
                                    reg.AssociatedObjects.Remove(ia)
                                Next


                                ' Both branches remove the arch region.
                                tr.Regions.Remove(i)
                            Else
                                tr.Regions.Remove(i)
                            End If

                        End If
                    Next

                    ' riconverte archi sopra apertura in architravi 
                    For Each r As TDBGeometryRegion In regtotodivide
                        ' The thickness must be read before Finishment is cleared on the next
                        ' lines.
                        Dim reginfo As New ArchData
                        reginfo.Thickness = r.Finishment.ArchThickness
                        reginfo.ForceOnRegionTop = False
                        ' The old finishing is dropped before CreateArchOnTop rebuilds the arch,
                        ' with 5 as its last argument.
                        r.Finishment = Nothing
                        ' ForceOnRegionTop is False for every rebuilt arch.
                        OpeningOperations.CreateArchOnTop(r, reginfo, 5)

                    Next

                Next

            End If
        Next
        ' Final touches on walls with a positive Id.
        For Each wl As Wall In model.Elements.Walls
            If wl.Id > 0 Then
                For Each tr As Trace In wl.Traces
                    ' The tympanum region of every trace is refreshed.
                    tr.UpdateTympanumRegion()

                Next

                ' A line foundation whose trace is missing from its wall's traces gets that trace
                ' added back.
                For j As Integer = wl.Elements.LineFoundations.Count - 1 To 0 Step -1
                    If wl.Traces.Contains(wl.Elements.LineFoundations.LineFoundationCollection(j).Trace) = False Then
                        wl.Traces.Add(wl.Elements.LineFoundations.LineFoundationCollection(j).Trace)

                    End If
                Next
            End If
        Next

        ' Plan points are cleared when present.
        If model.PlanPoints IsNot Nothing Then model.PlanPoints.Clear()
        ' Floor bodies of wall 0.
        For Each cb As CompoundBody In model.Elements.Walls.WallCollection(0).Elements.CBodies
            For Each sb As SimpleBody In cb.Elements
                For j As Integer = 0 To sb.nNodes - 1
                    ' Floor-body edges linked to a trace are detached: the reference is cleared
                    ' and the index set to −1.
                    If sb.Edge(j).IsOnTraceIndex >= 0 Then
                        If sb.Edge(j).IsOnTrace IsNot Nothing Then
                            sb.Edge(j).IsOnTrace = Nothing
                        End If
                        sb.Edge(j).IsOnTraceIndex = -1
                    End If

                Next
            Next
        Next


        ' Wall-view guidelines whose wall is no longer in the model are removed, backwards.
        For j As Integer = model.Elements.WBGuidelines.Count - 1 To 0 Step -1
            If model.Elements.Walls.Contains(model.Elements.WBGuidelines.WBGuideLineCollection(j).Wall) = False Then
                model.Elements.WBGuidelines.Remove(j)
            End If
        Next


        ' Floor-body textures are realigned for every simple body of wall 0.
        For Each cb As CompoundBody In model.Elements.Walls.WallCollection(0).Elements.CBodies
            For Each sb As SimpleBody In cb.Elements
                If sb.Texture IsNot Nothing Then
                    ' The direction code decides how single-direction texture types are remapped.
                    Dim ortho = sb.Texture.IsOrizzontalDirection(0.0001F)
                    ' When the direction code is 1, Custom first becomes Single02, and then
                    ' Single02 and Single13 swap. So Custom ends as Single13, Single02 as Single13
                    ' and Single13 as Single02.
                    If ortho = 1 Then
                        ' This assignment runs before the swap below, so a Custom texture goes
                        ' through both steps.
                        If sb.Texture.Type = FloorTexture.TextureTypes.Custom Then sb.Texture.Type = FloorTexture.TextureTypes.Single02
                        If sb.Texture.Type = FloorTexture.TextureTypes.Single02 Then
                            sb.Texture.Type = FloorTexture.TextureTypes.Single13
                        ElseIf sb.Texture.Type = FloorTexture.TextureTypes.Single13 Then
                            sb.Texture.Type = FloorTexture.TextureTypes.Single02

                        End If
                    ElseIf ortho = 0 Then
                        ' When the code is 0, Single02 becomes Custom.
                        If sb.Texture.Type = FloorTexture.TextureTypes.Single02 Then sb.Texture.Type = FloorTexture.TextureTypes.Custom

                    End If

                    ' For non-Direction textures whose edge 0 tests as 0, edges, nodes and custom
                    ' edge quotas are rotated one place, old index 1 becoming 0. Four edges, four
                    ' nodes and at least four quotas are required.
                    If sb.Texture.Type <> FloorTexture.TextureTypes.Direction AndAlso sb.Edge(0).IsOrizzontal(0.0001F) = 0 Then
                        ' Each rotation is built in a new array and then assigned back.
                        Dim edge(3) As SimpleBodyEdge
                        edge(0) = sb.Edge(1)
                        edge(1) = sb.Edge(2)
                        edge(2) = sb.Edge(3)
                        edge(3) = sb.Edge(0)
                        sb.Edge = New SimpleBodyEdge(3) {}
                        sb.Edge = edge
                        Dim nodes(3) As Node
                        nodes(0) = sb.Node(1)
                        nodes(1) = sb.Node(2)
                        nodes(2) = sb.Node(3)
                        nodes(3) = sb.Node(0)
                        sb.Node = New Node(3) {}
                        sb.Node = nodes
                        ' The new array keeps the quota array's length, with the first four
                        ' entries rotated.
                        Dim customEdgeQuota(sb.Texture.CustomEdgeQuota.Count - 1) As Single
                        customEdgeQuota(0) = sb.Texture.CustomEdgeQuota(1)
                        customEdgeQuota(1) = sb.Texture.CustomEdgeQuota(2)
                        customEdgeQuota(2) = sb.Texture.CustomEdgeQuota(3)
                        customEdgeQuota(3) = sb.Texture.CustomEdgeQuota(0)
                        sb.Texture.CustomEdgeQuota = New Single(sb.Texture.CustomEdgeQuota.Count - 1) {}
                        sb.Texture.CustomEdgeQuota = customEdgeQuota
                    End If

                End If
                ' Input points are refreshed for every body, textured or not.
                SimpleBodyOperations.UpdateInputPoints(sb)

            Next

        Next
    End Sub
    ''' <summary>
    ''' Consistency check with two modes, skipped entirely when skipcheck is True. After wall
    ''' meshing, it removes orphan point foundations, degenerate mesh frames, zero-length traces and
    ''' orphan line foundations, and refreshes tympanum lines. Otherwise, it repairs trace formats,
    ''' removes superimposed fill regions, openings and reinforcement areas, and reports floor
    ''' bodies with repeated nodes. Both modes then delete superimposed geometry frames in wall 0.
    ''' Any exception is logged as a warning and ends the remaining steps.
    ''' </summary>
    Public Shared Sub ChechElementOfModel(model As Model, afterMeshWall As Boolean, skipcheck As Boolean)
        'Rimuove i framesections dove startnode=endnode 
        If skipcheck Then Exit Sub
        ' Everything below runs inside one Try, so a failure stops at that point.
        Try
            ' Post-mesh mode cleans computational data.
            If afterMeshWall Then

                ' Backwards, because RemoveAt shifts later entries.
                For ix = model.Elements.PointFoundations.Count - 1 To 0 Step -1
                    Dim pf As PointFoundation = model.Elements.PointFoundations.PointFoundationCollection(ix)
                    ' Looks up the geometry frame restrained at the foundation's node.
                    Dim f As TDBGeometryFrame = PointFoundationOperations.FindRestrainedGframe(pf.model, pf.Node(0))
                    ' The foundation is removed when no geometry frame is restrained at its node
                    ' or that frame has no point-foundation format.
                    If f Is Nothing OrElse f.PointFoundation Is Nothing Then
                        Logger.Log("Rilevata presenza di PointFoundation privo di TDBGeometryFrame.", DebugLevel.Warning)
                        pf.model.Elements.PointFoundations.RemoveAt(ix)
                    End If
                Next
                ' The list starts with a single space so the " id," search below also matches the
                ' first entry; " " afterwards means no wall was listed.
                Dim errorInFrames As String = " "
                Dim cont As Integer = 0
                ' Geometry frames of wall 0's first trace, walked backwards because some are
                ' deleted.
                For z As Integer = model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0).GFrames.Count - 1 To 0 Step -1
                    Dim g As TDBGeometryFrame = model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0).GFrames.TDBGeometryFrameCollection(z)
                    For ix As Integer = g.Mesh.Count - 1 To 0 Step -1
                        Dim ff As Frame = g.Mesh.TDBMeshFrameCollection(ix).Frame
                        ' A mesh frame with a NaN computational node, or the same node object at
                        ' both ends, is removed from wall 0 and from the geometry frame's mesh.
                        If FrameOperations.SomeComputationalNodeIsNaN(ff) OrElse ff.ComputationalNode(0) Is ff.ComputationalNode(1) Then
                            model.Elements.Walls.WallCollection(0).RemoveFrame(ff, True)
                            g.Mesh.Remove(ix)
                            ' A geometry frame left with no mesh is deleted; otherwise the removal
                            ' is counted and its walls listed.
                            If g.Mesh.Count = 0 Then
                                GFrameOperations.Delete(g, False)
                            Else
                                ' cont counts only removals that left mesh frames behind.
                                cont += 1
                                If g.AfferenceWalls.Count > 0 Then
                                    For Each afferenceWall As Wall In g.AfferenceWalls
                                        Dim vStr As String = String.Empty
                                        vStr = ", "
                                        ' Each wall Id is added once, followed by ", ".
                                        If Not errorInFrames.Contains(" " + afferenceWall.Id.ToString + ",") Then errorInFrames += afferenceWall.Id.ToString + vStr
                                    Next

                                End If
                            End If
                        End If

                    Next
                    'cancella frame senza mesh
                    If g.Mesh.Count = 0 Then
                        ' A geometry frame with an empty mesh is deleted again here with its
                        ' column flag.
                        GFrameOperations.Delete(g, g.Column)
                    ElseIf g.FrameFunction = Frame.FrameFunctionEnum.SurroundSide AndAlso g.Plumbing > TDBDrawingTool.PlumbingType.RightOrExternal Then
                        ' Surround frames with a plumbing value above RightOrExternal get their
                        ' plumbing reset from their opening.
                        OpeningOperations.SetPlumbingForSurroundSide(GFrameOperations.GetOpening(g), g)
                    End If

                Next
                ' Left with length −2 drops the trailing ", ". Example: " 3, 7, " becomes " 3, 7."
                ' in the message.
                If errorInFrames <> " " Then
                    ' Only the final ", " is removed.
                    errorInFrames = Left(errorInFrames, Len(errorInFrames) - 2)

                    errorInFrames = errorInFrames & "."

                    Dim message As String = "Attenzione: individuati e rimossi " + cont.ToString + " elementi asta aventi nodi d'estremità coincidenti. Si consiglia di verificare la mesh delle pareti:" + errorInFrames
                    Dim style As MsgBoxStyle = MsgBoxStyle.DefaultButton1 + MsgBoxStyle.OkOnly
                    Dim title As String = "3DMacro"
                    Dim modeless As Boolean = False
                    ThemeManagementUI.ShowMessage.ShowMsg(message, style, title, modeless)

                ElseIf cont > 0 Then
                    ' Same warning without wall ids, used when removals occurred but no walls were
                    ' listed.
                    Dim message As String = "Attenzione: individuati e rimossi " + cont.ToString + " elementi asta aventi nodi d'estremità coincidenti. Si consiglia di verificare la mesh delle pareti."
                    Dim style As MsgBoxStyle = MsgBoxStyle.DefaultButton1 + MsgBoxStyle.OkOnly
                    Dim title As String = "3DMacro"
                    Dim modeless As Boolean = False
                    ThemeManagementUI.ShowMessage.ShowMsg(message, style, title, modeless)

                End If

                ' Guards the message for zero-length traces.
                Dim trDataError As Boolean = False
                'questo succedeva quando si disegnava un trave per errore e si inseriva il primo e il secondo nodo nella stessa posizione
                For k = model.Elements.Walls.Count - 1 To 0 Step -1
                    ' Walls are walked backwards.
                    Dim w As Wall = model.Elements.Walls.WallCollection(k)
                    ' Trace checks apply only to positive-Id walls; the line-foundation check
                    ' below applies to every wall.
                    If w.Id > 0 Then

                        For j As Integer = w.Traces.Count - 1 To 0 Step -1
                            Dim tr As Trace = w.Traces.TraceCollection(j)
                            ' A trace whose corner stones are closer than 0.1 is reported and
                            ' deleted.
                            If Math.Abs(UtilBase.DistanceBetween(tr.cs1.Point.GetAsVector2F, tr.cs2.Point.GetAsVector2F)) < 0.1 Then
                                If Not trDataError Then
                                    ThemeManagementUI.ShowMessage.ShowMsg("Attenzione: individuata e rimossa una linea di pianta avente nodi d'estremità coincidenti nella parete " + tr.wall.Id.ToString + ", a quota " + tr.UpLevel.Level.ToString + " cm, nel punto di coordinate " + tr.cs1.Point.ToString + ".", MsgBoxStyle.OkOnly, "3DMacro", trDataError, True)
                                End If
                                ' The trace is deleted without further checks.
                                TraceOperations.Delete(tr, False)

                            End If
                            ' Tympanum traces are checked for rectangular regions that rise above
                            ' the tympanum line.
                            If tr.IsTympanum Then

                                For Each reg As TDBGeometryRegion In tr.Regions
                                    ' One refresh is enough: the first rectangular region rising
                                    ' above the lower of tympanum points p0 and p2 triggers
                                    ' UpdateTympanumLine and stops the scan.
                                    If reg.IsRectangle AndAlso reg.MaxY > UtilBase.Min(tr.TympanumLine.p0.y, tr.TympanumLine.p2.y) Then
                                        TraceOperations.UpdateTympanumLine(tr)
                                        Exit For
                                    End If
                                Next

                            End If
                        Next

                    End If

                    ' Backwards, because removal shifts later entries.
                    For z As Integer = w.Elements.LineFoundations.Count - 1 To 0 Step -1
                        Dim LF As LineFoundation = w.Elements.LineFoundations.LineFoundationCollection(z)
                        ' A line foundation is removed when its trace is missing, has no
                        ' foundation, points to a different foundation, or is not among the wall's
                        ' traces.
                        If LF.Trace Is Nothing OrElse LF.Trace.Foundation Is Nothing OrElse LF.Trace.Foundation IsNot LF OrElse w.Traces.Contains(LF.Trace) = False Then
                            w.RemoveLineFoundation(LF, True)
                            Logger.Log("Eliminata una fondazione appartenente ad una traccia priva di fondazione nella parete " + w.Id.ToString + ".", DebugLevel.Warning)
                        End If
                    Next
                Next

            Else

                ' Pre-mesh mode: the lists are reused per wall and cleared at its start.
                Dim coincidentRegionBetweenTrace As New List(Of TDBGeometryRegion)
                Dim regionsSuperimposed As New List(Of TDBGeometryRegion)
                Dim apertureSuperimposed As New List(Of TDBGeometryRegion)
                Dim openingsSuperimposed As New List(Of TDBGeometryRegion)
                Dim rfSuperimposed As New List(Of TDBGeometryRegion)
                Dim reguiSuperimposed As New List(Of TDBGeometryRegion)


                ' Every wall with a non-zero Id is checked.
                For Each w As Wall In model.Elements.Walls
                    ' The wall with Id 0 is skipped.
                    If w.Id <> 0 Then
                        coincidentRegionBetweenTrace.Clear()
                        regionsSuperimposed.Clear()
                        apertureSuperimposed.Clear()
                        openingsSuperimposed.Clear()
                        rfSuperimposed.Clear()
                        reguiSuperimposed.Clear()
                        ' For each trace: raise its start to the base level, collect candidate
                        ' regions and check its format.
                        For Each tr As Trace In w.Traces
                            Dim founded = False

                            ' The base-level fix sits inside the region loop, so only traces with
                            ' at least one region are adjusted.
                            For Each r As TDBGeometryRegion In tr.Regions
                                ' pt1.y below model.BaseLevel is raised to it.
                                If tr.pt1.y < model.BaseLevel Then
                                    tr.pt1.y = model.BaseLevel
                                End If
                                ' Regular fills, openings and mesh conditioners are collected in
                                ' separate lists, each region once.
                                If r.FillRegular AndAlso Not coincidentRegionBetweenTrace.Contains(r) Then coincidentRegionBetweenTrace.Add(r)
                                If r.IsOpening AndAlso Not apertureSuperimposed.Contains(r) Then apertureSuperimposed.Add(r)
                                If r.IsMeshConditioner AndAlso Not rfSuperimposed.Contains(r) Then rfSuperimposed.Add(r)
                                ' The trace format counts as found when a regular fill shares it
                                ' (reference comparison).
                                If r.FillRegular AndAlso r.Format Is tr.Format Then founded = True

                            Next
                            ' Otherwise the format is taken from the first regular fill found, or
                            ' set to Nothing.
                            If Not founded Then
                                ' The trace's own region collection supplies the replacement
                                ' format.
                                Dim newRegFiller As TDBGeometryRegion = tr.Regions.FindFillRegular
                                If newRegFiller IsNot Nothing Then
                                    tr.Format = newRegFiller.Format
                                Else
                                    tr.Format = Nothing
                                End If

                            End If

                        Next
                        'cerca regioni coincidenti
                        For Each t As TDBGeometryRegion In coincidentRegionBetweenTrace
                            ' Every ordered pair is tested. t1 is marked only while neither t nor
                            ' t1 is marked yet, so a region already marked does not cause its
                            ' partner to be marked too.
                            For Each t1 As TDBGeometryRegion In coincidentRegionBetweenTrace
                                ' And (not AndAlso) evaluates both Contains calls.
                                If RegionOperations.IsRegionSuperposition(t, t1) AndAlso Not regionsSuperimposed.Contains(t) And Not regionsSuperimposed.Contains(t1) Then
                                    regionsSuperimposed.Add(t1)
                                End If
                            Next
                        Next
                        ' The same pairing rule applied to openings.
                        For Each t As TDBGeometryRegion In apertureSuperimposed
                            For Each t1 As TDBGeometryRegion In apertureSuperimposed
                                If RegionOperations.IsRegionSuperposition(t, t1) AndAlso Not openingsSuperimposed.Contains(t) And Not openingsSuperimposed.Contains(t1) Then
                                    openingsSuperimposed.Add(t1)
                                End If
                            Next
                        Next
                        ' The same rule for reinforcement and damage areas.
                        For Each t As TDBGeometryRegion In rfSuperimposed
                            For Each t1 As TDBGeometryRegion In rfSuperimposed
                                If RegionOperations.IsRegionSuperposition(t, t1) AndAlso Not reguiSuperimposed.Contains(t) And Not reguiSuperimposed.Contains(t1) Then
                                    reguiSuperimposed.Add(t1)
                                End If
                            Next
                        Next

                        ' Marked regions are deleted from their own traces, then their count is
                        ' reported for this wall.
                        For Each t As TDBGeometryRegion In regionsSuperimposed
                            RegionOperations.Delete(t.Trace, t)
                        Next
                        ' One information message per wall and category, only when something was
                        ' removed.
                        If regionsSuperimposed.Count > 0 Then
                            ThemeManagementUI.ShowMessage.ShowMsg("Individuate e rimosse " & regionsSuperimposed.Count.ToString & " regioni sovrapposte nella parete " + w.Id.ToString + ".", MsgBoxStyle.Information, "3DMacro")

                        End If
                        For Each t As TDBGeometryRegion In openingsSuperimposed
                            RegionOperations.Delete(t.Trace, t)
                        Next
                        If openingsSuperimposed.Count > 0 Then
                            ThemeManagementUI.ShowMessage.ShowMsg("Individuate e rimosse " & openingsSuperimposed.Count.ToString & " aperture sovrapposte nella parete " + w.Id.ToString + ".", MsgBoxStyle.Information, "3DMacro")

                        End If
                        For Each t As TDBGeometryRegion In reguiSuperimposed
                            RegionOperations.Delete(t.Trace, t)
                        Next
                        If reguiSuperimposed.Count > 0 Then
                            ThemeManagementUI.ShowMessage.ShowMsg("Individuate e rimosse " & reguiSuperimposed.Count.ToString & " aree di rinforzo/ammaloramento sovrapposte nella parete " + w.Id.ToString + ".", MsgBoxStyle.Information, "3DMacro")

                        End If

                    End If
                Next

                ' Ids of floor bodies in wall 0 whose node array holds the same node object more
                ' than once.
                Dim errornode As String = String.Empty
                For Each cb As CompoundBody In model.Elements.Walls.WallCollection(0).Elements.CBodies
                    For Each sb As SimpleBody In cb.Elements
                        For Each n As Node In sb.Node
                            ' Matching is by reference (Is), so distinct nodes at the same
                            ' position are not caught. Each body is listed at most once thanks to
                            ' Exit For.
                            If (From x In sb.Node Where x Is n).ToList.Count > 1 Then
                                errornode += sb.Id.ToString + ", "
                                Exit For
                            End If
                        Next
                    Next
                Next

                ' The list keeps its trailing ", " in the message.
                If errornode <> String.Empty Then

                    ' The comma count picks singular or plural: one body gives exactly one comma.
                    Select Case (From c As Char In errornode Where c = ",").Count
                        Case 1
                            Dim m As String = "Attenzione: il solaio " & errornode & " presenta nodi coincidenti. Si consiglia di ridefinire il solaio prima di continuare."
                            Dim style As MsgBoxStyle = MsgBoxStyle.Critical
                            Dim title As String = "3DMacro"
                            Dim modeless As Boolean = False
                            ThemeManagementUI.ShowMessage.ShowMsg(m, style, title, modeless)

                        Case Else
                            Dim m As String = "Attenzione: i solai " & errornode & " presentano nodi coincidenti. Si consiglia di ridefinire i solai prima di continuare."
                            Dim style As MsgBoxStyle = MsgBoxStyle.Critical
                            Dim title As String = "3DMacro"
                            Dim modeless As Boolean = False
                            ThemeManagementUI.ShowMessage.ShowMsg(m, style, title, modeless)


                    End Select
                End If


            End If

            ' In both modes, geometry frames of wall 0's first trace that overlap another in the
            ' ActivePlan context are deleted, backwards.
            For z = model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0).GFrames.Count - 1 To 0 Step -1
                Dim g As TDBGeometryFrame = model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0).GFrames.TDBGeometryFrameCollection(z)
                ' The check is made against the same first trace.
                If GFrameOperations.CheckGFrameSuperposition(g, model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0), BaseMain.PreFilterContextEnum.ActivePlan) Then
                    GFrameOperations.Delete(g, False)
                End If

            Next
        Catch ex As Exception
            ' Exceptions are only logged as warnings; the caller gets no signal.
            Logger.Log(ex.ToString, DebugLevel.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every frame that is not a foundation beam from walls with a non-zero Id, backwards.
    ''' If anything was deleted, it shows a critical message whose wording depends on whether the
    ''' model is blocked.
    ''' </summary>
    Public Shared Sub FramesWallsRemove(model As Model)
        Dim changes As Boolean = False
        ' The wall with Id 0 is left untouched.
        For Each w As Wall In model.Elements.Walls
            If w.Id <> 0 Then
                ' Backwards, because deleting shifts later frames.
                For j As Integer = w.Elements.Frames.Count - 1 To 0 Step -1
                    Dim f As Frame = w.Elements.Frames.FrameCollection(j)
                    ' Foundation beams are kept.
                    If Not f.FoundationBeam Then
                        FrameOperations.Delete(w, f)
                        changes = True
                    End If
                Next
            End If
        Next
        ' The message appears only when at least one frame was deleted.
        If changes Then
            ' With no block level, the message asks to rebuild the model; otherwise it asks to
            ' unblock it first.
            If model.BlockLevel = Model.BlockLevels.None Then
                Dim m As String = "Attenzione è stato riscontrato un errore in fase di salvataggio del modello. Si consiglia di aggiornare il modello prima di proseguire (menu Modello->Aggiorna modello computazionale). Se si prosegue senza procedere con l'aggiornamento il modello potrebbe corrompersi."
                Dim style As MsgBoxStyle = MsgBoxStyle.Critical
                Dim title As String = "3DMacro"
                Dim modeless As Boolean = False
                ThemeManagementUI.ShowMessage.ShowMsg(m, style, title, modeless)

            Else
                Dim m As String = "Attenzione è stato riscontrato un errore in fase di salvataggio del modello. Si consiglia di sbloccare il modello e aggiornarlo prima di proseguire (menu Modello->Aggiorna modello computazionale). Se si prosegue senza procedere con l'aggiornamento il modello potrebbe corrompersi."
                Dim style As MsgBoxStyle = MsgBoxStyle.Critical
                Dim title As String = "3DMacro"
                Dim modeless As Boolean = False
                ThemeManagementUI.ShowMessage.ShowMsg(m, style, title, modeless)

            End If

        End If
    End Sub

End Class
