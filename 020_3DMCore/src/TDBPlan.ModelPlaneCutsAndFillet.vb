' Recomputes where plan lines meeting at a node end in the model plane, and copies each new end
' point to every level through set_modelpoint_at_all_levels. ClassifyIntersection finds the lines
' (Lines plus GhostLines) with an end at a point, pairs those that share a PBWall into couples,
' and names the node type from the counts. The cut routines then move each line's ModelPlanePoint0
' or ModelPlanePoint1, whichever sits at the node, to an intersection built from the lines'
' model-plane points or their offset faces. do_fillet and do_fillet_modelplane move one end of a
' chosen offset face of each of two lines onto the faces' crossing. intersection_for_fillet
' supplies that crossing and rejects crossings that lie far from both faces. The only shared state
' is DebugPoint, which is read, and DebugPoints, which is filled when a node lies near DebugPoint.
Imports BaseLyr
Imports System.Collections.Generic
Imports ThemeManagementUI
Imports _3DMCore.UtilDocumentClass
Imports _3DMCore.TDBPoint
Imports _3DMCore.TDBObjectLine
Imports _3DMCore.UtilDGN

Partial Public Class TDBPlan
    Inherits _3DMCore.TDB
#Region "node offset"
#Region "cut_model_plane_1_nodeoffset"
    ''' <summary>
    ''' Moves the node-side model-plane end of every line in lc to a point derived from all the
    ''' lines' offset faces. The node side of a line is ModelPlanePoint0 when p0 lies within tol of
    ''' p, and ModelPlanePoint1 otherwise. With a single line no pair exists, so the candidate list
    ''' stays empty and no end moves.
    ''' </summary>
    Private Sub cut_model_plane_1_nodeoffset(ByVal lc As TDBPlanLineCollection, ByVal p As TDBPoint, ByVal tol As Single)
        ' When the node lies within 100 of DebugPoint, DebugPoints is replaced and filled with the
        ' accepted candidates; otherwise it keeps its earlier content.
        Dim dbp As Boolean = False
        If (Not DebugPoint Is Nothing) Then
            If (p.IsCoincidentWith(DebugPoint, 100.0!)) Then
                dbp = True
            End If
        End If
        ' Each line adds both of its offset segments, so the conditions that Satisfy checks below
        ' cover every line at the node.
        Dim l As New LinearConditionCollection
        Dim l1 As TDBPlanLine
        Dim l2 As TDBPlanLine
        Dim v1 As Vector2F
        For Each l1 In lc
            l.AddParallels(l1.ModelPlaneOffset0a, l1.ModelPlaneOffset1a, l1.ModelPlaneOffset0b, l1.ModelPlaneOffset1b)
        Next
        Dim maxdistance As Single = 0.1!
        Dim list As New Vector2FCollection
        ' Both loops run over the same collection, so every unordered pair is visited twice, each
        ' time with the a-a, a-b, b-a and b-b offset crossings; AddIfNotPresent with maxdistance
        ' 0.1 is relied on so that the same point is not listed twice.
        For Each l1 In lc
            For Each l2 In lc
                If (Not l2 Is l1) Then
                    v1 = UtilBase.IntersectionEx(l1.ModelPlaneOffset0a, l1.ModelPlaneOffset1a, l2.ModelPlaneOffset0a, l2.ModelPlaneOffset1a)
                    If (Not v1 Is Nothing) Then list.AddIfNotPresent(v1, maxdistance)
                    v1 = UtilBase.IntersectionEx(l1.ModelPlaneOffset0a, l1.ModelPlaneOffset1a, l2.ModelPlaneOffset0b, l2.ModelPlaneOffset1b)
                    If (Not v1 Is Nothing) Then list.AddIfNotPresent(v1, maxdistance)
                    v1 = UtilBase.IntersectionEx(l1.ModelPlaneOffset0b, l1.ModelPlaneOffset1b, l2.ModelPlaneOffset0a, l2.ModelPlaneOffset1a)
                    If (Not v1 Is Nothing) Then list.AddIfNotPresent(v1, maxdistance)
                    v1 = UtilBase.IntersectionEx(l1.ModelPlaneOffset0b, l1.ModelPlaneOffset1b, l2.ModelPlaneOffset0b, l2.ModelPlaneOffset1b)
                    If (Not v1 Is Nothing) Then list.AddIfNotPresent(v1, maxdistance)
                End If
            Next
        Next
        Dim tolerance As Single = 0.1!
        Dim listOk As New Vector2FCollection
        If (dbp) Then
            Me.DebugPoints = New Vector2FCollection
        End If
        ' Only candidates that pass Satisfy at tolerance 0.1 go into listOk; the others are
        ' dropped for the rest of the method.
        For Each v1 In list
            If (l.Satisfy(v1, tolerance)) Then
                listOk.Add(v1)
                If dbp Then
                    Me.DebugPoints.Add(v1)
                End If
            End If
        Next
        Dim q As Vector2F
        Dim v2 As Vector2F
        Dim fb As Boolean
        Dim fd, d As Single
        Dim cs As UtilBase.IntersectionCaseEnum
        Dim mp As Boolean
        Dim vi As Vector2F
        ' For each line, every ordered pair of distinct accepted points forms a segment, and the
        ' line's model-plane segment is crossed with it. A crossing counts only for the
        ' GoodAndParallelCoincident or ParallelNotCoincident cases with a non-null point. q keeps
        ' the counted crossing nearest the line's far model-plane point, and fb stays True until
        ' one is found.
        For Each l1 In lc
            fb = True
            For Each v1 In listOk
                For Each v2 In listOk
                    If (Not v1 Is v2) Then

                        vi = UtilBase.IntersectionCase(l1.ModelPlanePoint0.Point, l1.ModelPlanePoint1.Point, v1, v2, cs)
                        If ((cs = UtilBase.IntersectionCaseEnum.GoodAndParallelCoincident Or cs = UtilBase.IntersectionCaseEnum.ParallelNotCoincident) AndAlso vi IsNot Nothing) Then
                            ' When p0 is at the node the distance is measured to ModelPlanePoint1;
                            ' otherwise it is measured to ModelPlanePoint0.
                            If (l1.p0.IsCoincidentWith(p, tol)) Then
                                d = UtilBase.DistanceBetween(vi, l1.ModelPlanePoint1.Point)
                                If (fb Or d < fd) Then
                                    q = New Vector2F(vi)
                                    fd = d
                                    fb = False
                                End If
                            Else
                                d = UtilBase.DistanceBetween(vi, l1.ModelPlanePoint0.Point)
                                If (fb Or d < fd) Then
                                    q = New Vector2F(vi)
                                    fd = d
                                    fb = False
                                End If
                            End If
                        End If
                    End If
                Next
            Next
            ' A line with no counted crossing keeps its end unchanged.
            If (Not fb) Then
                If l1.p0.IsCoincidentWith(p, tol) Then
                    l1.ModelPlanePoint0.Assign(q)
                    set_modelpoint_at_all_levels(l1, l1.p0, New TDBPoint(q), tol)
                Else
                    l1.ModelPlanePoint1.Assign(q)
                    set_modelpoint_at_all_levels(l1, l1.p1, New TDBPoint(q), tol)
                End If
            End If
        Next
        ' Second pass: for every ordered pair of distinct lines whose model-plane segments give a
        ' point with mp False (tolerance 0.001), both node-side ends move to that point. Later
        ' pairs read the ends that earlier pairs already moved, so a line meeting several others
        ' ends at the point from the last pair that produced one.
        For Each l1 In lc
            For Each l2 In lc
                If (Not l2 Is l1) Then
                    q = UtilBase.Intersection(l1.ModelPlanePoint0.Point, l1.ModelPlanePoint1.Point, l2.ModelPlanePoint0.Point, l2.ModelPlanePoint1.Point, mp, 0.001!)
                    If (Not q Is Nothing And mp = False) Then
                        If (l1.p0.IsCoincidentWith(p, tol)) Then
                            l1.ModelPlanePoint0.Assign(q)
                            set_modelpoint_at_all_levels(l1, l1.p0, New TDBPoint(q), tol)
                        Else
                            l1.ModelPlanePoint1.Assign(q)
                            set_modelpoint_at_all_levels(l1, l1.p1, New TDBPoint(q), tol)
                        End If
                        If (l2.p0.IsCoincidentWith(p, tol)) Then
                            l2.ModelPlanePoint0.Assign(q)
                            set_modelpoint_at_all_levels(l2, l2.p0, New TDBPoint(q), tol)
                        Else
                            l2.ModelPlanePoint1.Assign(q)
                            set_modelpoint_at_all_levels(l2, l2.p1, New TDBPoint(q), tol)
                        End If
                    End If
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Walks the lines around node p in ascending order of direction angle and fillets each line
    ''' with the next one on an offset face. Each fillet point becomes arPoint0 of the current line
    ''' and arPoint1 of the next one. Each node end is then placed on the segment between its two
    ''' fillet points.
    ''' </summary>
    Private Sub cut_model_plane_1_nodeoffset_old(ByVal lc As TDBPlanLineCollection, ByVal p As TDBPoint, ByVal tol As Single)
        Dim pointsc As New Vector2FCollection
        Dim arPoint0(lc.Count - 1) As Vector2F
        Dim arPoint1(lc.Count - 1) As Vector2F
        Dim alphaorg1, alphadst1, betaorg1, betadst1 As Single
        Dim fb1, fb2, fb3 As Boolean
        Dim indice1 As Integer
        Dim cont As Integer
        Dim p10 As Vector2F
        Dim id1, id2 As Integer
        Dim fb22 As Boolean
        Dim alpha, beta, angolo As Single
        Dim angoli(lc.Count - 1) As Single
        Dim conta As Integer = 0
        ' The angle is taken from the model-plane point at the node toward the far one, so the
        ' order runs around p whichever way each line is stored.
        For Each tsl As TDBPlanLine In lc
            If (tsl.p0.IsCoincidentWith(p, tol)) Then
                angoli(conta) = TDBUtil.Angle(tsl.ModelPlanePoint0, tsl.ModelPlanePoint1)
            Else
                angoli(conta) = TDBUtil.Angle(tsl.ModelPlanePoint1, tsl.ModelPlanePoint0)
            End If
            conta = conta + 1
        Next
        ' get_angle_min overwrites the entry it returns, so later calls in the loop yield the
        ' remaining lines in ascending angle order.
        indice1 = get_angle_min(angoli, lc.Count)
        fb1 = lc.TDBPlanLineCollection(indice1).p0.IsCoincidentWith(p, tol)
        If (fb1) Then
            id1 = 0
        Else
            id1 = 1
        End If
        ' The offset angles are measured from p to the offset end away from the node; fb2 then
        ' picks face a (True) or face b for the first line.
        If (fb1) Then
            alphaorg1 = TDBUtil.Angle(p.Point, lc.TDBPlanLineCollection(indice1).ModelPlaneOffset1a)
            betaorg1 = TDBUtil.Angle(p.Point, lc.TDBPlanLineCollection(indice1).ModelPlaneOffset1b)
        Else
            alphaorg1 = TDBUtil.Angle(p.Point, lc.TDBPlanLineCollection(indice1).ModelPlaneOffset0a)
            betaorg1 = TDBUtil.Angle(p.Point, lc.TDBPlanLineCollection(indice1).ModelPlaneOffset0b)
        End If
        If (TDBUtil.BetaIsGreaterThanAlpha(alphaorg1, betaorg1)) Then
            fb2 = True
        Else
            fb2 = False
        End If
        Dim fb21 As Boolean = fb2
        Dim indice1o As Integer = indice1
        Dim limite As Integer = lc.Count
        Dim cont0 As Integer = 1
        Dim indice1p As Integer
        ' The loop runs lc.Count times. The first Count-1 steps pair the current line with the
        ' next one by angle. The last step closes the ring back to the first line (indice1o), on
        ' the face opposite to the one it started with.
        For cont0 = 1 To limite
            If (cont0 < lc.Count) Then
                indice1p = get_angle_min(angoli, lc.Count)
                fb3 = lc.TDBPlanLineCollection(indice1p).p0.IsCoincidentWith(p, tol)
                If (fb3) Then
                    id2 = 0
                Else
                    id2 = 1
                End If
                If (fb3) Then
                    alphadst1 = TDBUtil.Angle(p.Point, lc.TDBPlanLineCollection(indice1p).ModelPlaneOffset1a)
                    betadst1 = TDBUtil.Angle(p.Point, lc.TDBPlanLineCollection(indice1p).ModelPlaneOffset1b)
                Else
                    alphadst1 = TDBUtil.Angle(p.Point, lc.TDBPlanLineCollection(indice1p).ModelPlaneOffset0a)
                    betadst1 = TDBUtil.Angle(p.Point, lc.TDBPlanLineCollection(indice1p).ModelPlaneOffset0b)
                End If
                ' Here the arguments are swapped compared with the first line's test, so fb22 is
                ' True when the a-offset angle exceeds the b-offset angle.
                If (TDBUtil.BetaIsGreaterThanAlpha(betadst1, alphadst1)) Then
                    fb22 = True
                Else
                    fb22 = False
                End If
            Else
                indice1p = indice1o
                fb3 = lc.TDBPlanLineCollection(indice1p).p0.IsCoincidentWith(p, tol)
                If (fb3) Then
                    id2 = 0
                Else
                    id2 = 1
                End If
                fb22 = Not (fb21)
            End If
            If (fb1 <> fb3) Then
                alpha = TDBUtil.Angle(lc.TDBPlanLineCollection(indice1).ModelPlanePoint0, lc.TDBPlanLineCollection(indice1).ModelPlanePoint1)
                beta = TDBUtil.Angle(lc.TDBPlanLineCollection(indice1p).ModelPlanePoint1, lc.TDBPlanLineCollection(indice1p).ModelPlanePoint0)

            Else
                alpha = TDBUtil.Angle(lc.TDBPlanLineCollection(indice1).ModelPlanePoint0, lc.TDBPlanLineCollection(indice1).ModelPlanePoint1)
                beta = TDBUtil.Angle(lc.TDBPlanLineCollection(indice1p).ModelPlanePoint1, lc.TDBPlanLineCollection(indice1p).ModelPlanePoint0)

            End If
            angolo = Math.Abs(alpha - beta)
            If (angolo > Math.PI) Then
                angolo = Math.PI - angolo
            End If
            If Not DebugPoint Is Nothing Then
                If p.IsCoincidentWith(DebugPoint, 100.0!) Then
                End If
            End If
            ' Face1 follows fb2 and Face2 follows fb22. A null fillet leaves that line pair's
            ' slots empty, which later keeps those lines from moving.
            If (fb2) Then
                If (fb22) Then
                    p10 = do_fillet_modelplane(lc.TDBPlanLineCollection(indice1), lc.TDBPlanLineCollection(indice1p), id1, id2, True, True)
                    If (Not p10 Is Nothing) Then
                        pointsc.Add(p10)
                        arPoint0(indice1) = p10
                        arPoint1(indice1p) = p10
                    End If
                Else
                    p10 = do_fillet_modelplane(lc.TDBPlanLineCollection(indice1), lc.TDBPlanLineCollection(indice1p), id1, id2, True, False)
                    If (Not p10 Is Nothing) Then
                        pointsc.Add(p10)
                        arPoint0(indice1) = p10
                        arPoint1(indice1p) = p10
                    End If
                End If
            Else
                If (fb22) Then
                    p10 = do_fillet_modelplane(lc.TDBPlanLineCollection(indice1), lc.TDBPlanLineCollection(indice1p), id1, id2, False, True)
                    If (Not p10 Is Nothing) Then
                        pointsc.Add(p10)
                        arPoint0(indice1) = p10
                        arPoint1(indice1p) = p10
                    End If
                Else
                    p10 = do_fillet_modelplane(lc.TDBPlanLineCollection(indice1), lc.TDBPlanLineCollection(indice1p), id1, id2, False, False)
                    If (Not p10 Is Nothing) Then
                        pointsc.Add(p10)
                        arPoint0(indice1) = p10
                        arPoint1(indice1p) = p10
                    End If
                End If
            End If

            ' The next line becomes current, and its face is flipped relative to the one it was
            ' just filleted on.
            indice1 = indice1p
            fb2 = Not (fb22)
            fb1 = fb3
            id1 = id2
        Next
        ' Each pass places the node ends again. c starts at 0 and grows by 1 per pass.
        Dim c As Single = 0.0!
        Do
            Dim plist As New Vector2FCollection
            For cont = 0 To lc.Count - 1
                ' Only lines that received fillet points from both neighbours are moved.
                If Not (arPoint0(cont) Is Nothing Or arPoint1(cont) Is Nothing) Then
                    p10 = UtilBase.IntersectionEx(lc.TDBPlanLineCollection(cont).ModelPlanePoint0.Point, lc.TDBPlanLineCollection(cont).ModelPlanePoint1.Point, arPoint0(cont), arPoint1(cont))
                    ' The node end is set to p10, the crossing of the line with the segment
                    ' between its fillet points, plus v, a vector built from the line's two
                    ' model-plane points and sized with ScaleTo(c).
                    If (lc.TDBPlanLineCollection(cont).p0.IsCoincidentWith(p, tol)) Then
                        Dim v As New Vector2F(lc.TDBPlanLineCollection(cont).ModelPlanePoint1.Point, lc.TDBPlanLineCollection(cont).ModelPlanePoint0.Point)
                        v.ScaleTo(c)
                        lc.TDBPlanLineCollection(cont).ModelPlanePoint0.Assign(p10.Summed(v))
                        set_modelpoint_at_all_levels(lc.TDBPlanLineCollection(cont), lc.TDBPlanLineCollection(cont).p0, New TDBPoint(p10.Summed(v)), tol)
                        plist.Add(p10.Summed(v))
                    Else
                        Dim v As New Vector2F(lc.TDBPlanLineCollection(cont).ModelPlanePoint0.Point, lc.TDBPlanLineCollection(cont).ModelPlanePoint1.Point)
                        v.ScaleTo(c)
                        lc.TDBPlanLineCollection(cont).ModelPlanePoint1.Assign(p10.Summed(v))
                        set_modelpoint_at_all_levels(lc.TDBPlanLineCollection(cont), lc.TDBPlanLineCollection(cont).p1, New TDBPoint(p10.Summed(v)), tol)
                        plist.Add(p10.Summed(v))
                    End If

                End If
            Next
            ' Stops when at most two ends moved, or when the polygon through the moved ends has an
            ' area of at least 100 by UtilBase.Area. For example, an area of 40 at c = 0 leads to
            ' another pass with c = 1.
            If (plist.Count <= 2) Then
                Exit Do
            Else
                Dim a As Single = UtilBase.Area(plist, 1)
                If a >= 100.0 Then Exit Do
                c = c + 1
            End If
        Loop
    End Sub

#End Region

    ''' <summary>
    ''' Cuts a node where one wall couple meets single lines. Each single is intersected with
    ''' couple.l1 by UtilModel.IntersectionEx, and the single's end nearer the node moves to that
    ''' point. The abscissas of the intersections along couple.l1 keep the extreme ones in pfrom
    ''' (smallest) and ptoward (largest). The two couple lines are then cut at those outermost
    ''' points.
    ''' </summary>
    Private Sub cut_model_plane_12(ByVal node As TDBPoint, ByVal couple As TDBWallCouple, ByVal singles As TDBPlanLineCollection)
        Dim fa As Boolean = True
        Dim llx As TDBPlanLine = couple.l1
        Dim intp As TDBPoint
        Dim als As Single
        Dim afrom As Single
        Dim atoward As Single
        Dim pfrom As TDBPoint = Nothing
        Dim ptoward As TDBPoint = Nothing
        For Each lsable As TDBPlanLine In singles
            intp = UtilModel.IntersectionEx(llx, lsable, True)
            ' Error 200 raises a run-time error when a single gives no intersection. Singles
            ' handled before it have already been moved.
            If (intp Is Nothing) Then Error 200
            als = UtilModel.Abscissa(llx, intp)
            ' fa marks the first single, which starts both extremes.
            If fa Then
                afrom = als
                pfrom = intp
                atoward = als
                ptoward = intp
                fa = False
            Else
                If als < afrom Then
                    afrom = als
                    pfrom = intp
                End If
                If als > atoward Then
                    atoward = als
                    ptoward = intp
                End If
            End If
            ' ModelPlanePoint0 moves when p0 is strictly closer to the node than p1; on a tie
            ' ModelPlanePoint1 moves.
            If UtilBase.DistanceBetween(node.Point, lsable.p0.Point) < UtilBase.DistanceBetween(node.Point, lsable.p1.Point) Then
                lsable.ModelPlanePoint0.Assign(intp)
                If Math.Abs(lsable.ModelPlanePoint0.x) > 10000.0 Then
                End If
            Else
                lsable.ModelPlanePoint1.Assign(intp)
            End If
        Next
        Dim a1 As Single
        Dim ITM1 As Integer
        ' ITM1 picks which model-plane point of couple.l1 moves: 0 when p0 is closer to the node.
        ' a1 is the abscissa of the opposite point. couple.l2 gets the same treatment below.
        If (UtilBase.DistanceBetween(node.Point, couple.l1.p0.Point) < UtilBase.DistanceBetween(node.Point, couple.l1.p1.Point)) Then
            a1 = UtilModel.Abscissa(llx, couple.l1.p1)
            ITM1 = 0
        Else
            a1 = UtilModel.Abscissa(llx, couple.l1.p0)
            ITM1 = 1
        End If
        Dim a2 As Single
        Dim ITM2 As Integer
        If (UtilBase.DistanceBetween(node.Point, couple.l2.p0.Point) < UtilBase.DistanceBetween(node.Point, couple.l2.p1.Point)) Then
            a2 = UtilModel.Abscissa(llx, couple.l2.p1)
            ITM2 = 0
        Else
            a2 = UtilModel.Abscissa(llx, couple.l2.p0)
            ITM2 = 1
        End If
        Dim p1, p2 As TDBPoint
        ' For example, with a1 = 0 and a2 = 500, couple.l1 is cut at the smallest-abscissa
        ' intersection and couple.l2 at the largest. Equal abscissas take the Else branch.
        If a1 < a2 Then
            p1 = pfrom
            p2 = ptoward
        Else
            p1 = ptoward
            p2 = pfrom
        End If
        If ITM1 = 0 Then
            couple.l1.ModelPlanePoint0.Assign(p1)
        Else
            couple.l1.ModelPlanePoint1.Assign(p1)
        End If
        If ITM2 = 0 Then
            couple.l2.ModelPlanePoint0.Assign(p2)
        Else
            couple.l2.ModelPlanePoint1.Assign(p2)
        End If
        If (Math.Abs(p1.x) > 10000.0 Or Math.Abs(p2.x) > 10000.0) Then
        End If


    End Sub
#End Region

#Region "private function"
#Region "set_model_plane"
    ''' <summary>
    ''' Collapses every line in p.singles onto p itself. ModelPlanePoint0 moves when p0 is within a
    ''' fixed 1.0 of p, otherwise ModelPlanePoint1 moves; tol is only passed on to
    ''' set_modelpoint_at_all_levels.
    ''' </summary>
    Private Sub set_model_plane(ByVal lc As TDBPlanLineCollection, ByVal p As TDBPoint, ByVal tol As Single)
        For Each lbable As TDBPlanLine In p.singles
            If lbable.p0.IsCoincidentWith(p, 1.0!) Then
                lbable.ModelPlanePoint0.Assign(p)
                set_modelpoint_at_all_levels(lbable, lbable.p0, p, tol)
            Else
                lbable.ModelPlanePoint1.Assign(p)
                set_modelpoint_at_all_levels(lbable, lbable.p1, p, tol)
            End If
        Next
    End Sub
#End Region

#Region "cut_on_wall"
    ''' <summary>
    ''' Cuts l where its model-plane line meets wallline's. The point becomes l's ModelPlanePoint0
    ''' (PointIs0) or ModelPlanePoint1 and is copied to all levels, while wallline is not moved. If
    ''' any of the four model-plane points is Nothing, a localized message is shown and Nothing is
    ''' returned. Nothing is also returned, with no change, when SafeTDBPoint yields Nothing.
    ''' </summary>
    Private Function cut_on_wall(ByVal l As TDBPlanLine, ByVal PointIs0 As Boolean, ByVal wallline As TDBPlanLine, ByVal tol As Single) As TDBPoint

        Dim ip As TDBPoint
        If (l.ModelPlanePoint0 Is Nothing Or l.ModelPlanePoint1 Is Nothing Or wallline.ModelPlanePoint0 Is Nothing Or wallline.ModelPlanePoint1 Is Nothing) Then
            ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg100"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            Return Nothing
        End If
        ip = UtilModel.SafeTDBPoint(UtilBase.IntersectionEx(l.ModelPlanePoint0.Point, l.ModelPlanePoint1.Point, wallline.ModelPlanePoint0.Point, wallline.ModelPlanePoint1.Point))
        If (Not ip Is Nothing) Then
            If (PointIs0) Then
                l.ModelPlanePoint0.Assign(ip)
                set_modelpoint_at_all_levels(l, l.p0, ip, tol)
            Else
                l.ModelPlanePoint1.Assign(ip)
                set_modelpoint_at_all_levels(l, l.p1, ip, tol)
            End If
        End If
        Return ip
    End Function
    ''' <summary>
    ''' Like cut_on_wall, but both lines move to the common point, each at the end chosen by its own
    ''' flag. Exit Function on missing points returns Nothing, the default for the TDBPoint result.
    ''' </summary>
    Private Function cut_on_walls(ByVal walllineA As TDBPlanLine, ByVal PointIs0inA As Boolean, ByVal walllineB As TDBPlanLine, ByVal PointIs0inB As Boolean, ByVal tol As Single) As TDBPoint
        Dim ip As TDBPoint
        If (walllineA.ModelPlanePoint0 Is Nothing Or walllineA.ModelPlanePoint1 Is Nothing Or walllineB.ModelPlanePoint0 Is Nothing Or walllineB.ModelPlanePoint1 Is Nothing) Then
            ShowMessage.CustomBoxMsgs("TDBPlan_croswallerr", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Function
        End If
        ip = UtilModel.SafeTDBPoint(UtilBase.IntersectionEx(walllineA.ModelPlanePoint0.Point, walllineA.ModelPlanePoint1.Point, walllineB.ModelPlanePoint0.Point, walllineB.ModelPlanePoint1.Point))
        If (Not ip Is Nothing) Then
            If (PointIs0inA) Then
                walllineA.ModelPlanePoint0.Assign(ip)
                set_modelpoint_at_all_levels(walllineA, walllineA.p0, ip, tol)
            Else
                walllineA.ModelPlanePoint1.Assign(ip)
                set_modelpoint_at_all_levels(walllineA, walllineA.p1, ip, tol)
            End If
            If (PointIs0inB) Then
                walllineB.ModelPlanePoint0.Assign(ip)
                set_modelpoint_at_all_levels(walllineB, walllineB.p0, ip, tol)
            Else
                walllineB.ModelPlanePoint1.Assign(ip)
                set_modelpoint_at_all_levels(walllineB, walllineB.p1, ip, tol)
            End If
        End If
        Return ip
    End Function
#End Region
#Region "get_angle_min"
    ''' <summary>
    ''' Returns the index of the smallest of the first n entries and sets that entry to 1000000,
    ''' which ByRef makes visible to the caller. Only a strictly smaller value replaces the minimum,
    ''' so ties keep the lower index. For example, {0.5, 2.0, 0.1} returns 2 and leaves {0.5, 2.0,
    ''' 1000000}, so the next call returns 0.
    ''' </summary>
    Private Function get_angle_min(ByRef angle() As Single, ByVal n As Integer) As Integer
        Dim amx As Single
        Dim index As Integer
        Dim cont As Integer
        amx = angle(0)
        index = 0
        For cont = 1 To n - 1
            If angle(cont) < amx Then
                amx = angle(cont)
                index = cont
            End If
        Next
        angle(index) = 1000000
        Return index
    End Function
#End Region
#Region "do_fillet"
    ''' <summary>
    ''' Moves one end of a chosen offset of l1 and one of l2 onto their crossing. Face1 and Face2
    ''' pick the a or b offsets, and moving_index1/2 pick end 0 or 1 of each. Returns True only when
    ''' the crossing is written or a same-wall case is skipped.
    ''' </summary>
    Private Function do_fillet(ByVal l1 As TDBPlanLine, ByVal l2 As TDBPlanLine, ByVal moving_index1 As Integer, ByVal moving_index2 As Integer, ByVal Face1 As Boolean, ByVal Face2 As Boolean) As Boolean
        Dim xc, yc As Single
        Dim p1, p2 As TDBPoint
        If (Face1) Then
            p1 = l1.OffsetPoint0a
            p2 = l1.OffsetPoint1a
        Else
            p1 = l1.OffsetPoint0b
            p2 = l1.OffsetPoint1b
        End If
        Dim p3, p4 As TDBPoint
        If (Face2) Then
            p3 = l2.OffsetPoint0a
            p4 = l2.OffsetPoint1a
        Else
            p3 = l2.OffsetPoint0b
            p4 = l2.OffsetPoint1b
        End If
        Dim tol As Single = 1.0!
        ' Same-wall test: both PBWall values are set and are the same object, or both Trace.wall
        ' values are set and are the same object.
        If (l1.PBWall Is Nothing = False AndAlso l2.PBWall Is Nothing = False AndAlso l1.PBWall Is l2.PBWall) Or (l1.Trace Is Nothing = False AndAlso l2.Trace Is Nothing = False AndAlso l1.Trace.wall Is Nothing = False AndAlso l2.Trace.wall Is Nothing = False AndAlso l1.Trace.wall Is l2.Trace.wall) Then
            ' Index pairs 0/0 and 0/1 with coinciding ends (within 1.0) return True untouched.
            ' Pairs 1/0 and 1/1 leave through Exit Function, which returns the Boolean default
            ' False.
            If (moving_index1 = 0 And moving_index2 = 0 And l1.p0.IsCoincidentWith(l2.p0, tol)) Then
                Return True
            End If
            If (moving_index1 = 0 And moving_index2 = 1 And l1.p0.IsCoincidentWith(l2.p1, tol)) Then
                Return True
            End If
            If (moving_index1 = 1 And moving_index2 = 0 And l1.p1.IsCoincidentWith(l2.p0, tol)) Or (moving_index1 = 1 And moving_index2 = 1 And l1.p1.IsCoincidentWith(l2.p1, tol)) Then

                Exit Function
            End If
        End If
        If (intersection_for_fillet(p1.Point, p2.Point, p3.Point, p4.Point, xc, yc)) Then
            Dim ip As New TDBPoint(xc, yc, 0.0!, False)
            Dim d1 As Single = UtilBase.DistanceBetween(p1.Point, ip.Point)
            Dim d2 As Single = UtilBase.DistanceBetween(p2.Point, ip.Point)
            Dim d3 As Single = UtilBase.DistanceBetween(p3.Point, ip.Point)
            Dim d4 As Single = UtilBase.DistanceBetween(p4.Point, ip.Point)
            ' d is the larger of each face's nearest-end distance to the crossing. For example,
            ' min(50, 300) = 50 and min(450, 20) = 20 give d = 50, which is accepted. Any d above
            ' 400 returns False with nothing moved.
            Dim d As Single = UtilBase.Max(UtilBase.Min(d1, d2), UtilBase.Min(d3, d4))
            If (d > 400.0!) Then
                Return False
            Else
                If moving_index1 = 0 Then
                    p1.x = xc
                    p1.y = yc
                Else
                    p2.x = xc
                    p2.y = yc
                End If
                If moving_index2 = 0 Then
                    p3.x = xc
                    p3.y = yc
                Else
                    p4.x = xc
                    p4.y = yc
                End If
                Return True
            End If
        End If
        Return False
    End Function
#End Region
#Region "do_fillet_modelplane"
    ''' <summary>
    ''' Same crossing logic as do_fillet, but on the ModelPlaneOffset vectors and without the
    ''' same-wall or 400 distance checks. Returns the crossing as a new Vector2F, or Nothing when
    ''' intersection_for_fillet fails.
    ''' </summary>
    Private Function do_fillet_modelplane(ByVal l1 As TDBPlanLine, ByVal l2 As TDBPlanLine, ByVal moving_index1 As Integer, ByVal moving_index2 As Integer, ByVal Face1 As Boolean, ByVal Face2 As Boolean) As Vector2F

        Dim p12, p13 As Vector2F
        If (Face1) Then
            p12 = l1.ModelPlaneOffset0a
            p13 = l1.ModelPlaneOffset1a
        Else
            p12 = l1.ModelPlaneOffset0b
            p13 = l1.ModelPlaneOffset1b
        End If
        Dim p22, p23 As Vector2F
        If (Face2) Then
            p22 = l2.ModelPlaneOffset0a
            p23 = l2.ModelPlaneOffset1a
        Else
            p22 = l2.ModelPlaneOffset0b
            p23 = l2.ModelPlaneOffset1b
        End If
        Dim xc As Single
        Dim yc As Single
        If (intersection_for_fillet(p12, p13, p22, p23, xc, yc)) Then
            If moving_index1 = 0 Then
                p12.x = xc
                p12.y = yc
            Else
                p13.x = xc
                p13.y = yc
            End If
            If moving_index2 = 0 Then
                p22.x = xc
                p22.y = yc
            Else
                p23.x = xc
                p23.y = yc
            End If

            Return New Vector2F(xc, yc, 0.0!, False)
        End If
        Return Nothing
    End Function
#End Region
#Region "intersection_for_fillet"
    ''' <summary>
    ''' Gets the intersection from UtilBase.IntersectionEx and writes it to xc and yc whenever one
    ''' exists, even if False is then returned. When IsAlignedWith gives 2 for both segments, the
    ''' crossing is rejected if its distance to the nearest of the four ends exceeds twice the
    ''' smallest distance between an end of one segment and an end of the other. For example, m = 10
    ''' with the nearest end at 25 gives False.
    ''' </summary>
    Private Function intersection_for_fillet(ByVal p1 As Vector2F, ByVal p2 As Vector2F, ByVal q1 As Vector2F, ByVal q2 As Vector2F, ByRef xc As Single, ByRef yc As Single) As Boolean
        Dim p As Vector2F = UtilBase.IntersectionEx(p1, p2, q1, q2)
        Dim ip As TDBPoint = Nothing
        If Not (p Is Nothing) Then
            ip = New TDBPoint(p)
        End If
        If (Not ip Is Nothing) Then
            xc = ip.x
            yc = ip.y
            If (UtilBase.IsAlignedWith(ip.Point, p1, p2, 1.0F) = 2 And UtilBase.IsAlignedWith(ip.Point, q1, q2, 1.0F) = 2) Then
                Dim l As Single
                l = UtilBase.DistanceBetween(p1, q1)
                Dim b1, b2, b3 As Single
                b1 = UtilBase.DistanceBetween(p1, q2)
                b2 = UtilBase.DistanceBetween(p2, q1)
                b3 = UtilBase.DistanceBetween(p2, q2)
                Dim m As Single = UtilBase.Min(l, b1, b2, b3)
                Dim a1, a2, a3, a4 As Single
                a1 = UtilBase.DistanceBetween(ip.Point, p1)
                a2 = UtilBase.DistanceBetween(ip.Point, p2)
                a3 = UtilBase.DistanceBetween(ip.Point, q1)
                a4 = UtilBase.DistanceBetween(ip.Point, q2)
                Dim M1 As Single = UtilBase.Min(a1, a2, a3, a4)
                If (M1 > 2 * m) Then
                    Return False
                End If
            End If
            Return True
        End If
        Return False
    End Function
#End Region
#End Region

    ''' <summary>
    ''' Replaces couples and singles with new collections, so whatever the caller passed in is
    ''' discarded. It then fills them from Lines, plus GhostLines when present, keeping only lines
    ''' whose p0 or p1 lies within tol of p.
    ''' </summary>
    Public Function ClassifyIntersection(ByVal p As TDBPoint, ByRef singles As TDBPlanLineCollection, ByRef couples As TDBWallCoupleCollection, ByVal tol As Single) As TDBPlan.IntersectionTypeEnum
        couples = New TDBWallCoupleCollection
        singles = New TDBPlanLineCollection
        Dim lc0 As New TDBPlanLineCollection
        Dim plx0 As TDBPlanLine
        For Each plx0 In Lines
            lc0.Add(plx0)
        Next
        If (Not GhostLines Is Nothing) Then
            For Each plx0 In GhostLines
                lc0.Add(plx0)
            Next
        End If
        ' Each line with an end at p is a single, until a line of the same wall ends there too:
        ' the two then make a couple.
        For Each plx0 In lc0
            If plx0.p0.IsCoincidentWith(p, tol) Or plx0.p1.IsCoincidentWith(p, tol) Then
                Dim k As Integer = singles.Count - 1
                ' Searches singles from the back for a line with the same non-null PBWall. Lines
                ' without PBWall never pair, and a third line of one wall becomes a single again,
                ' ready to pair with a fourth.
                While k >= 0 AndAlso Not (plx0.PBWall IsNot Nothing AndAlso singles(k).PBWall Is plx0.PBWall)
                    k -= 1
                End While
                If k < 0 Then
                    singles.Add(plx0)
                Else
                    couples.Add(New TDBWallCouple(singles(k), plx0))
                    singles.Remove(k)
                End If
            End If
        Next
        ' One couple with 0, 1, or 2 or more singles gives OneWall, OneWallPlus1 or OneWallPlus2.
        ' Two couples give TwoWalls or TwoWallsPlus, and three or more couples fall through to
        ' Other.
        If couples.Count = 0 And singles.Count <= 1 Then

            Return TDBPlan.IntersectionTypeEnum.NoIntersection
        ElseIf (couples.Count = 0) Then
            If (singles.Count = 2) Then
                Return TDBPlan.IntersectionTypeEnum.Simple
            Else
                Return TDBPlan.IntersectionTypeEnum.Multiple
            End If
        ElseIf (couples.Count = 1) Then
            If (singles.Count = 0) Then
                Return TDBPlan.IntersectionTypeEnum.OneWall
            End If
            If (singles.Count = 1) Then
                Return TDBPlan.IntersectionTypeEnum.OneWallPlus1
            End If
            Return TDBPlan.IntersectionTypeEnum.OneWallPlus2
        ElseIf (couples.Count = 2) Then
            If (singles.Count = 0) Then
                Return TDBPlan.IntersectionTypeEnum.TwoWalls
            End If
            Return TDBPlan.IntersectionTypeEnum.TwoWallsPlus
        End If
        Return TDBPlan.IntersectionTypeEnum.Other
    End Function
End Class
