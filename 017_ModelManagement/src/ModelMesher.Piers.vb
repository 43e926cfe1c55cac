' Splits each wall that has AutomaticGroups set into rectangular "Maschio" element groups for each
' floor level, measured in the wall's own X–Y plane. AddMaschiToWall merges the wall's
' IsFillRegular trace regions under each level into contiguous rectangles and passes each one to
' AddMaschiToThisWall. That method keeps the openings relevant to the rectangle and dispatches on
' MetodoMaschi to one of three builders. Every builder sweeps sorted edge lists, with True for an
' opening start and False for an end, to find the solid strips between openings, and emits one
' four-point group per strip. The ByRef indMaschio counter is threaded through every call so each
' new group name takes the next number.
Imports _3DMCore
Imports BaseLyr.UtilBase

Partial Public Class ModelMesher

    '----------------------------------------------------------------------------------------------------------------------
    Private Shared Sub AddMaschiToWall(ByVal wall As _3DMCore.Wall, ByVal AllOpenings As List(Of _3DMCore.TDBGeometryRegion), ByRef indMaschio As Integer)

        ' Nothing is generated unless the wall has AutomaticGroups set, and the counter is then
        ' left unchanged.
        If wall.AutomaticGroups Then
            For Each Level As _3DMCore.TDBFloorLevel In wall.model.Levels
                ' The three lists share one key, a region's MinX, and hold the widest MaxX, the
                ' highest MaxY and the lowest MinY among regions starting at that X. SortedList
                ' keeps keys ascending, so the merge loop below sees the rectangles from left to
                ' right.
                Dim TracesAllMinX As New SortedList(Of Single, Single)
                Dim TracesAllMaxY As New SortedList(Of Single, Single)
                Dim TracesAllMinY As New SortedList(Of Single, Single)
                '---------------------------------------------------------
                Dim LevelUp As Single = Level.Level
                Dim LevelDown As Single = Level.GetLevelDown
                ' Set once any qualifying region exists for this level; without one the merge loop
                ' would have no rectangle to seed, so nothing is passed on.
                Dim OpeningsOK As Boolean = False
                For Each t As _3DMCore.Trace In wall.Traces
                    ' Only traces whose upper level is the current level contribute, so every
                    ' rectangle belongs to a single level.
                    If t.UpLevel Is Level Then
                        For Each r As _3DMCore.TDBGeometryRegion In t.Regions
                            If r.IsFillRegular Then
                                OpeningsOK = True
                                Dim trMinX As Single = r.MinX
                                Dim trMaxX As Single = r.MaxX
                                Dim trMinY As Single = r.MinY
                                Dim trMaxY As Single = r.MaxY
                                ' Regions that share a MinX are folded into one bounding entry,
                                ' which also keeps Add from failing on a duplicate key.
                                If TracesAllMinX.ContainsKey(trMinX) Then
                                    TracesAllMinX(trMinX) = Max(trMaxX, TracesAllMinX(trMinX))
                                    TracesAllMaxY(trMinX) = Max(trMaxY, TracesAllMaxY(trMinX))
                                    TracesAllMinY(trMinX) = Min(trMinY, TracesAllMinY(trMinX))
                                Else
                                    TracesAllMinX.Add(trMinX, trMaxX)
                                    TracesAllMaxY.Add(trMinX, trMaxY)
                                    TracesAllMinY.Add(trMinX, trMinY)
                                End If
                            End If
                        Next
                    End If
                Next
                '--------------------------------------------------
                If OpeningsOK Then
                    Dim Xmin As Single
                    Dim Xmax As Single
                    Dim Ymin As Single
                    Dim Ymax As Single
                    ' Neighbouring entries merge only when the next one starts exactly where the
                    ' current one ends and has exactly the same Y range (exact Single equality).
                    ' Example: [0,2]x[0,3], [2,5]x[0,3] and [6,8]x[0,3] give keys 0, 2 and 6. Key
                    ' 2 extends Xmax to 5. Key 6 does not touch, so [0,5]x[0,3] is flushed and
                    ' [6,8]x[0,3] is flushed after the loop.
                    For w As Integer = 0 To TracesAllMinX.Count - 1
                        Dim nextMinX As Single = TracesAllMinX.Keys(w)
                        Dim nextMaxX As Single = TracesAllMinX(nextMinX)
                        Dim nextMaxY As Single = TracesAllMaxY(nextMinX)
                        Dim nextMinY As Single = TracesAllMinY(nextMinX)
                        ' The first entry only seeds the current rectangle, because Xmin..Ymax
                        ' hold no meaningful value before it.
                        If w > 0 Then
                            If nextMinX = Xmax AndAlso Ymin = nextMinY AndAlso Ymax = nextMaxY Then
                                Xmax = nextMaxX
                            Else
                                '----------------------------
                                AddMaschiToThisWall(wall, AllOpenings, Xmin, Xmax, Ymin, Ymax, Level, indMaschio)
                                Xmin = nextMinX
                                Xmax = nextMaxX
                                Ymin = nextMinY
                                Ymax = nextMaxY
                            End If
                        Else
                            Xmin = nextMinX
                            Xmax = nextMaxX
                            Ymin = nextMinY
                            Ymax = nextMaxY
                        End If
                    Next
                    ' Flush the last open rectangle, which the loop itself never passes on.
                    AddMaschiToThisWall(wall, AllOpenings, Xmin, Xmax, Ymin, Ymax, Level, indMaschio)
                End If
            Next

        End If

    End Sub

    '----------------------------------------------------------------------------------------------------------------------
    Private Shared Sub AddMaschiToThisWall(ByVal wall As _3DMCore.Wall, ByVal AllOpenings As List(Of _3DMCore.TDBGeometryRegion), ByVal Xmin As Single, ByVal Xmax As Single, ByVal Ymin As Single, ByVal Ymax As Single, ByVal UpLevel As _3DMCore.TDBFloorLevel, ByRef indMaschio As Integer)

        '----------plan for optiones!!
        Dim Openings As New List(Of _3DMCore.TDBGeometryRegion)

        ' An opening is kept when its X extent lies inside [Xmin, Xmax] and, with Y values rounded
        ' to two decimals, it lies inside the rectangle, has its bottom strictly inside, has its
        ' top strictly inside, or spans past both ends. The rounding lets values that differ only
        ' by tiny Single noise compare equal.
        For Each r In AllOpenings

            Dim RegMinX As Single = r.MinX
            Dim RegMaxX As Single = r.MaxX
            Dim RegMinY As Single = r.MinY
            Dim RegMaxY As Single = r.MaxY

            If Xmin <= RegMinX AndAlso RegMaxX <= Xmax AndAlso Math.Round(Ymin, 2) <= Math.Round(RegMinY, 2) AndAlso Math.Round(RegMaxY, 2) <= Math.Round(Ymax, 2) Then
                Openings.Add(r)
            ElseIf Xmin <= RegMinX AndAlso RegMaxX <= Xmax AndAlso Math.Round(Ymin, 2) < Math.Round(RegMinY, 2) AndAlso Math.Round(RegMinY, 2) < Math.Round(Ymax, 2) Then
                Openings.Add(r)
            ElseIf Xmin <= RegMinX AndAlso RegMaxX <= Xmax AndAlso Math.Round(Ymin, 2) < Math.Round(RegMaxY, 2) AndAlso Math.Round(RegMaxY, 2) < Math.Round(Ymax, 2) Then
                Openings.Add(r)
            ElseIf Xmin <= RegMinX AndAlso RegMaxX <= Xmax AndAlso Math.Round(Ymin, 2) > Math.Round(RegMinY, 2) AndAlso Math.Round(RegMaxY, 2) > Math.Round(Ymax, 2) Then
                Openings.Add(r)
            ElseIf Xmin <= RegMinX AndAlso RegMaxX <= Xmax AndAlso RegMaxY <= Ymin AndAlso UpLevel.GetLevelDown < Ymin Then
                ' This rule is reached only when none of the earlier rules matched. It applies to
                ' an opening inside the X range that lies wholly at or below Ymin, while the
                ' level's lower bound is below Ymin. Such an opening ends the call, and no pier is
                ' made for this rectangle even if other openings were already collected. Example:
                ' Ymin 3, Ymax 6, level down 0 and an opening [1,2]x[0,2.5] return here.
                Return
            End If

        Next

        '--------------Scelta metodo----------------
        Select Case MetodoMaschi
            ' MetodoA and MetodoB share one builder, which switches on MetodoMaschi again to
            ' choose how the pier heights are shaped.
            Case MetodoMaschiEnum.MetodoA, MetodoMaschiEnum.MetodoB
                AddMaschiToThisWall_MetodoAandB(wall, Openings, Xmin, Xmax, Ymin, Ymax, UpLevel, indMaschio)
            Case MetodoMaschiEnum.MetodoC
                AddMaschiToThisWall_MetodoC(wall, Openings, Xmin, Xmax, Ymin, Ymax, UpLevel, indMaschio)
            Case MetodoMaschiEnum.MetodoD
                AddMaschiToThisWall_MetodoD(wall, Openings, Xmin, Xmax, Ymin, Ymax, UpLevel, indMaschio)
            ' Any other MetodoMaschi value leaves the rectangle without piers.
            Case Else
        End Select

    End Sub

    ''' <summary>
    ''' Builds full-height piers: each pier spans Ymin..Ymax and fills one X gap left by the union
    ''' of the openings' X spans, ignoring the openings' heights.
    ''' </summary>
    Private Shared Sub AddMaschiToThisWall_MetodoD(ByVal wall As _3DMCore.Wall, ByVal Openings As List(Of _3DMCore.TDBGeometryRegion), ByVal Xmin As Single, ByVal Xmax As Single, ByVal Ymin As Single, ByVal Ymax As Single, ByVal UpLevel As _3DMCore.TDBFloorLevel, ByRef indMaschio As Integer)
        ' With no openings the whole rectangle becomes a single pier; the same shortcut opens the
        ' A/B and C builders.
        If Openings.Count = 0 Then
            indMaschio = indMaschio + 1
            ' The name joins the wall, the level and the incremented counter, so numbering
            ' continues across walls and levels for as long as callers pass the same variable.
            Dim els As _3DMCore.ElementGroup = wall.model.Elements.AddElementGroup(wall.ToString & " - " & UpLevel.ToString & " - Maschio " & indMaschio.ToString)
            els.TypeGroup = _3DMCore.ElementGroup.TypeGroupEnum.NotSpecified
            '-----------------------------------
            els.Points.Add(New _3DMCore.TDBPoint(Xmin, Ymin, 0, False))
            els.Points.Add(New _3DMCore.TDBPoint(Xmax, Ymin, 0, False))
            els.Points.Add(New _3DMCore.TDBPoint(Xmax, Ymax, 0, False))
            els.Points.Add(New _3DMCore.TDBPoint(Xmin, Ymax, 0, False))
            '--------------------------------------

            els.Add(wall)
            els.IsToUpdate = True
            Return
        End If


        Dim NextRegionOK As Integer = -1
        ' Edge list keyed by X, with True at an opening's MinX and False at its MaxX. Keys must be
        ' unique, so a colliding edge is shifted by Tollerance away from the existing one, up if
        ' that key is a start and down if it is an end, until a free key is found. This makes
        ' touching openings overlap: [2,4] then [4,6] gives 2T, 4-tT, 4F, 6F, which the sweep
        ' reads as one span [2,6].
        Dim trColX As New SortedList(Of Single, Boolean)
        Dim tollRound As Single = Tollerance
        '--------------Otherwise-----------------
        For Each r In Openings
            Dim RegMinX As Single = r.MinX
            Dim RegMaxX As Single = r.MaxX
            Dim localState As Boolean

            '------------------------------
            If trColX.ContainsKey(RegMinX) Then
                localState = trColX(RegMinX)
            End If
            Do While trColX.ContainsKey(RegMinX)
                If localState Then
                    RegMinX = RegMinX + tollRound
                Else
                    RegMinX = RegMinX - tollRound
                End If
            Loop
            trColX.Add(RegMinX, True)
            If trColX.ContainsKey(RegMaxX) Then
                localState = trColX(RegMaxX)
            End If
            Do While trColX.ContainsKey(RegMaxX)
                If localState Then
                    RegMaxX = RegMaxX + tollRound
                Else
                    RegMaxX = RegMaxX - tollRound
                End If
            Loop
            trColX.Add(RegMaxX, False)
        Next


        ' NextRegionOK counts the openings currently open. A start is copied when the count is 0,
        ' where solid wall ends, and an end is copied when the count is 1, where the last
        ' overlapping opening closes. Xmin is seeded as an end so the first gap starts at the
        ' rectangle's left edge. Example: Xmin 0 with openings [2,4], [3,6] and [7,8] gives 0F,
        ' 2T, 6F, 7T, 8F.
        Dim trColX1 As New SortedList(Of Single, Boolean)

        NextRegionOK = 0
        trColX1.Add(Xmin, False)
        ' Ends as the largest key in trColX, the rightmost opening edge, and decides below whether
        ' Xmax must be appended.
        Dim last_RegMaxX3 As Single
        For Each s In trColX.Keys
            Dim state As Boolean = trColX(s)
            last_RegMaxX3 = s
            If (NextRegionOK = 0 AndAlso state = True) OrElse (NextRegionOK = 1 AndAlso state = False) Then
                ' When an edge falls exactly on Xmin, the seed takes that edge's state instead of
                ' a duplicate key being added.
                If trColX1.ContainsKey(s) Then
                    trColX1(s) = state
                Else
                    trColX1.Add(s, state)
                End If
            End If
            If state = True Then
                NextRegionOK += 1
            Else
                NextRegionOK -= 1
            End If
        Next

        If NextRegionOK = 1 AndAlso trColX.ContainsKey(last_RegMaxX3) = False Then
            trColX1.Add(last_RegMaxX3, trColX(last_RegMaxX3))
        End If

        ' Close the last gap at Xmax, marked True like a start; in the example above, Xmax 10
        ' appends 10T.
        If last_RegMaxX3 < Xmax AndAlso trColX1.ContainsKey(Xmax) = False Then
            trColX1.Add(Xmax, True)
        End If

        ' The list needs more than the seed alone to hold any gap.
        Dim xbool As Boolean = trColX1.Count > 1
        If xbool Then
            '-------------------in the end---------------------
            If trColX1.Values(0) = True Then trColX1.RemoveAt(0)

            If trColX1.Values(trColX1.Count - 1) = False Then
                trColX1.RemoveAt(trColX1.Count - 1)
            End If
            xbool = (trColX1.Count Mod 2 = 0)
        End If

        If xbool Then
            ' Keys are read in pairs (0,1), (2,3), and so on. With 0, 2, 6, 7, 8, 10 this yields
            ' piers [0,2], [6,7] and [8,10]. A pair whose width is zero or negative, for example
            ' from nudged edges, makes no pier.
            Dim N = trColX1.Count
            Dim w1 As Integer = 0
            Do While w1 < N
                If w1 < N Then
                    Dim RegMinXf As Single = trColX1.Keys(w1)
                    w1 += 1
                    Dim RegMaxXf As Single = trColX1.Keys(w1)
                    w1 += 1
                    '-----------------crea ela come regione!!!!!!----------------------
                    If RegMinXf < RegMaxXf Then
                        indMaschio = indMaschio + 1
                        Dim els As _3DMCore.ElementGroup = wall.model.Elements.AddElementGroup(wall.ToString & " - " & UpLevel.ToString & " - Maschio " & indMaschio.ToString)
                        els.TypeGroup = _3DMCore.ElementGroup.TypeGroupEnum.NotSpecified

                        els.Points.Add(New _3DMCore.TDBPoint(RegMinXf, Ymin, 0, False))
                        els.Points.Add(New _3DMCore.TDBPoint(RegMaxXf, Ymin, 0, False))
                        els.Points.Add(New _3DMCore.TDBPoint(RegMaxXf, Ymax, 0, False))
                        els.Points.Add(New _3DMCore.TDBPoint(RegMinXf, Ymax, 0, False))
                        '--------------------------------------

                        els.Add(wall)
                        els.IsToUpdate = True
                        '----------------------------------------------------------------
                    End If
                Else
                End If
            Loop
        End If


    End Sub

    ''' <summary>
    ''' Builds one pier column for each X gap between openings. Its height comes from the openings
    ''' on either side of the gap instead of the full rectangle: MetodoA makes one pier per merged
    ''' band of those heights, and MetodoB makes one pier from the lowest bottom to the highest top.
    ''' </summary>
    Private Shared Sub AddMaschiToThisWall_MetodoAandB(ByVal wall As _3DMCore.Wall, ByVal Openings As List(Of _3DMCore.TDBGeometryRegion), ByVal Xmin As Single, ByVal Xmax As Single, ByVal Ymin As Single, ByVal Ymax As Single, ByVal UpLevel As _3DMCore.TDBFloorLevel, ByRef indMaschio As Integer)

        If Openings.Count = 0 Then
            indMaschio = indMaschio + 1
            Dim els As _3DMCore.ElementGroup = wall.model.Elements.AddElementGroup(wall.ToString & " - " & UpLevel.ToString & " - Maschio " & indMaschio.ToString)
            els.TypeGroup = _3DMCore.ElementGroup.TypeGroupEnum.NotSpecified
            '-----------------------------------
            els.Points.Add(New _3DMCore.TDBPoint(Xmin, Ymin, 0, False))
            els.Points.Add(New _3DMCore.TDBPoint(Xmax, Ymin, 0, False))
            els.Points.Add(New _3DMCore.TDBPoint(Xmax, Ymax, 0, False))
            els.Points.Add(New _3DMCore.TDBPoint(Xmin, Ymax, 0, False))
            '--------------------------------------

            els.Add(wall)
            els.IsToUpdate = True
            Return
        End If


        Dim NextRegionOK As Integer = -1

        ' Only openings wholly inside Ymin..Ymax (unrounded) define the gaps. Their X extent is
        ' read from the region's point list rather than MinX/MaxX, and colliding edges are nudged
        ' as in MetodoD.
        Dim trColX As New SortedList(Of Single, Boolean)


        Dim tollRound As Single = Tollerance
        '--------------first round: trColMax-----------------
        For Each r In Openings
            If Ymin <= r.MinY AndAlso r.MaxY <= Ymax Then
                Dim RegMinX As Single = r.Points.GetXMin
                Dim RegMaxX As Single = r.Points.GetXMax

                '------------------------------
                Dim localState As Boolean
                If trColX.ContainsKey(RegMinX) Then
                    localState = trColX(RegMinX)
                End If
                Do While trColX.ContainsKey(RegMinX)
                    If localState Then
                        RegMinX = RegMinX + tollRound
                    Else
                        RegMinX = RegMinX - tollRound
                    End If
                Loop
                trColX.Add(RegMinX, True)
                If trColX.ContainsKey(RegMaxX) Then
                    localState = trColX(RegMaxX)
                End If
                Do While trColX.ContainsKey(RegMaxX)
                    If localState Then
                        RegMaxX = RegMaxX + tollRound
                    Else
                        RegMaxX = RegMaxX - tollRound
                    End If
                Loop
                trColX.Add(RegMaxX, False)
            End If
        Next

        ' Same counting sweep as in MetodoD, seeded with Xmin as an end, which leaves the merged
        ' opening spans as start/end pairs after the seed.
        Dim trColX1 As New SortedList(Of Single, Boolean)

        NextRegionOK = 0
        trColX1.Add(Xmin, False)
        ' Ends as the rightmost opening edge and is reused later as scratch by the Y sweep.
        Dim lastKey As Single
        For Each s In trColX.Keys
            Dim state As Boolean = trColX(s)
            lastKey = s
            If (NextRegionOK = 0 AndAlso state = True) OrElse (NextRegionOK = 1 AndAlso state = False) Then
                If trColX1.ContainsKey(s) Then
                    trColX1(s) = state
                Else
                    trColX1.Add(s, state)
                End If
            End If
            If state = True Then
                NextRegionOK += 1
            Else
                NextRegionOK -= 1
            End If
        Next

        If NextRegionOK = 1 AndAlso trColX.ContainsKey(lastKey) = False Then
            trColX1.Add(lastKey, trColX(lastKey))
        End If
        ' Unlike MetodoD, Xmax is appended as an end, so the list reads Xmin, s1, e1, ..., ek,
        ' Xmax and pairs directly as (Xmin,s1), (e1,s2), ..., (ek,Xmax) without trimming. If Xmax
        ' is not appended, the count is odd and no piers are made.
        Dim XmaxCOL As Single = Xmax
        If lastKey < XmaxCOL AndAlso trColX1.ContainsKey(XmaxCOL) = False Then
            trColX1.Add(XmaxCOL, False)
        End If

        ' '--------------groups-----------------
        If trColX1.Count > 0 AndAlso trColX1.Count Mod 2 = 0 Then
            ' Keys are walked two at a time. mXmin..mXmax is the gap, and RegMinXf..RegMaxXf widen
            ' it by one key on each side so it reaches the far edge of each neighbouring opening
            ' span, or the rectangle edge at the ends. With keys 0, 2, 4, 6, 8, 10: j=0 gives gap
            ' [0,2] within [0,4], j=2 gives [4,6] within [2,8], and j=4 gives [8,10] within
            ' [6,10].
            Dim N As Integer = trColX1.Count
            Dim j As Integer = 0
            Do While j < N
                Dim RegMinXf As Single
                If j = 0 Then
                    RegMinXf = trColX1.Keys(j)
                Else
                    RegMinXf = trColX1.Keys(j - 1)
                End If

                '----
                Dim mXmin As Single = trColX1.Keys(j)
                j += 1
                Dim mXmax As Single = trColX1.Keys(j)
                j += 1
                Dim RegMaxXf As Single
                If j < N Then
                    RegMaxXf = trColX1.Keys(j)
                Else
                    RegMaxXf = trColX1.Keys(j - 1)
                End If
                '---------------------------------------------------------


                '--------------groups-----------------
                Dim trColY As New SortedList(Of Single, Boolean)


                '--------------first round: trColMax-----------------
                For Each r In Openings
                    Dim RegMinX As Single = r.MinX
                    Dim RegMaxX As Single = r.MaxX
                    Dim RegMinY As Single = r.MinY
                    Dim RegMaxY As Single = r.MaxY
                    ' An opening counts as a neighbour when it lies between the left bound and the
                    ' gap start, or between the gap end and the right bound, using MinX/MaxX.
                    ' Every kept opening is checked, not only those that defined the gaps.
                    If (RegMinXf <= RegMinX AndAlso RegMaxX <= mXmin) OrElse (mXmax <= RegMinX AndAlso RegMaxX <= RegMaxXf) Then
                        '------------------------------
                        If trColY.ContainsKey(RegMinY) Then
                            Dim state As Boolean = trColY(RegMinY)
                            Do While trColY.ContainsKey(RegMinY)
                                If state Then
                                    RegMinY = RegMinY + tollRound
                                Else
                                    RegMinY = RegMinY - tollRound
                                End If
                            Loop
                        End If
                        trColY.Add(RegMinY, True)
                        If trColY.ContainsKey(RegMaxY) Then
                            Dim state As Boolean = trColY(RegMaxY)
                            Do While trColY.ContainsKey(RegMaxY)
                                If state Then
                                    RegMaxY = RegMaxY + tollRound
                                Else
                                    RegMaxY = RegMaxY - tollRound
                                End If
                            Loop
                        End If
                        trColY.Add(RegMaxY, False)
                    End If
                Next

                ' This sweep keeps an edge when the count is 0 before it, where a band starts, and
                ' again when the count returns to 0 after it, where a band ends. trColY1 therefore
                ' alternates the start and end of each merged Y band. Example: neighbours at Y
                ' [1,2.5] and [3,3.5] give 1, 2.5, 3, 3.5.
                Dim trColY1 As New SortedList(Of Single, Boolean)

                NextRegionOK = 0

                For Each s In trColY.Keys
                    Dim state As Boolean = trColY(s)
                    lastKey = s
                    If NextRegionOK = 0 Then
                        trColY1.Add(s, state)
                    End If
                    If state = True Then
                        NextRegionOK += 1
                    Else
                        NextRegionOK -= 1
                    End If
                    If NextRegionOK = 0 Then
                        trColY1.Add(s, state)
                    End If
                Next

                ' A gap with no neighbouring openings leaves the list empty, so no pier is made
                ' for it.
                If trColY1.Count > 0 AndAlso trColY1.Count Mod 2 = 0 Then
                    Select Case MetodoMaschi
                        '-------------massize------------
                        Case MetodoMaschiEnum.MetodoA
                            ' MetodoA makes one pier per band across the gap's width, so bands
                            ' [1,2.5] and [3,3.5] give two piers. Count/2 - 1 is the last pair
                            ' index; 4 keys give pairs 0 and 1.
                            Dim NN = CInt(trColY1.Count / 2 - 1)
                            Dim nn1 As Integer = 0
                            For jj As Integer = 0 To NN
                                Dim RegMinYf As Single = trColY1.Keys(nn1)
                                nn1 += 1
                                Dim RegMaxYf As Single = trColY1.Keys(nn1)
                                nn1 += 1
                                '-----------------create ela as region------------------------
                                indMaschio = indMaschio + 1
                                Dim els As _3DMCore.ElementGroup = wall.model.Elements.AddElementGroup(wall.ToString & " - " & UpLevel.ToString & " - Maschio " & indMaschio.ToString)
                                els.TypeGroup = _3DMCore.ElementGroup.TypeGroupEnum.NotSpecified
                                '-----------------------------------
                                els.Points.Add(New _3DMCore.TDBPoint(mXmin, RegMinYf, 0, False))
                                els.Points.Add(New _3DMCore.TDBPoint(mXmax, RegMinYf, 0, False))
                                els.Points.Add(New _3DMCore.TDBPoint(mXmax, RegMaxYf, 0, False))
                                els.Points.Add(New _3DMCore.TDBPoint(mXmin, RegMaxYf, 0, False))
                                '--------------------------------------


                                els.Add(wall)
                                els.IsToUpdate = True
                                '----------------------------------------------------------------
                            Next
                            '-------------masize------------
                        Case MetodoMaschiEnum.MetodoB

                            ' MetodoB makes a single pier from the first key to the last, [1,3.5]
                            ' in the same example, which also covers the space between bands.
                            Dim RegMinYf As Single = Enumerable.First(Of Single)(trColY1.Keys)
                            Dim RegMaxYf As Single = Enumerable.Last(Of Single)(trColY1.Keys)
                            '-----------------create ela as region------------------------
                            indMaschio = indMaschio + 1
                            Dim els As _3DMCore.ElementGroup = wall.model.Elements.AddElementGroup(wall.ToString & " - " & UpLevel.ToString & " - Maschio " & indMaschio.ToString)
                            els.TypeGroup = _3DMCore.ElementGroup.TypeGroupEnum.NotSpecified
                            '-----------------------------------
                            els.Points.Add(New _3DMCore.TDBPoint(mXmin, RegMinYf, 0, False))
                            els.Points.Add(New _3DMCore.TDBPoint(mXmax, RegMinYf, 0, False))
                            els.Points.Add(New _3DMCore.TDBPoint(mXmax, RegMaxYf, 0, False))
                            els.Points.Add(New _3DMCore.TDBPoint(mXmin, RegMaxYf, 0, False))
                            '--------------------------------------


                            els.Add(wall)
                            els.IsToUpdate = True
                            '----------------------------------------------------------------

                    End Select
                Else
                End If

            Loop
        End If

    End Sub

    '----------------------------------------------------------------------------------------------------------------------
    Private Shared Sub AddMaschiToThisWall_MetodoC(ByVal wall As _3DMCore.Wall, ByVal Openings As List(Of _3DMCore.TDBGeometryRegion), ByVal Xmin As Single, ByVal Xmax As Single, ByVal Ymin As Single, ByVal Ymax As Single, ByVal UpLevel As _3DMCore.TDBFloorLevel, ByRef indMaschio As Integer)


        ' Works band by band. Openings are first merged into horizontal Y bands, then within each
        ' band the X gaps between its openings become columns. Each column's piers take the Y
        ' extent of the openings that border it exactly. With no openings the whole rectangle is
        ' one pier.
        If Openings.Count = 0 Then
            indMaschio = indMaschio + 1
            Dim els As _3DMCore.ElementGroup = wall.model.Elements.AddElementGroup(wall.ToString & " - " & UpLevel.ToString & " - Maschio " & indMaschio.ToString)
            els.TypeGroup = _3DMCore.ElementGroup.TypeGroupEnum.NotSpecified
            '-----------------------------------
            els.Points.Add(New _3DMCore.TDBPoint(Xmin, Ymin, 0, False))
            els.Points.Add(New _3DMCore.TDBPoint(Xmax, Ymin, 0, False))
            els.Points.Add(New _3DMCore.TDBPoint(Xmax, Ymax, 0, False))
            els.Points.Add(New _3DMCore.TDBPoint(Xmin, Ymax, 0, False))
            '--------------------------------------

            els.Add(wall)
            els.IsToUpdate = True
            Return
        End If

        Dim NextRegionOK As Integer = -1


        ' Y edge list of every kept opening, True at MinY and False at MaxY, with collisions
        ' nudged by Tollerance as in the X lists.
        Dim trColMax As New SortedList(Of Single, Boolean)
        Dim tollRound As Single = Tollerance
        '--------------first round: trColMax-----------------
        For Each r In Openings
            Dim RegMinY As Single = r.MinY
            Dim RegMaxY As Single = r.MaxY
            '------------------------------
            If trColMax.ContainsKey(RegMinY) Then
                Dim state As Boolean = trColMax(RegMinY)
                Do While trColMax.ContainsKey(RegMinY)
                    If state Then
                        RegMinY = RegMinY + tollRound
                    Else
                        RegMinY = RegMinY - tollRound
                    End If
                Loop
            End If
            trColMax.Add(RegMinY, True)
            If trColMax.ContainsKey(RegMaxY) Then
                Dim state As Boolean = trColMax(RegMaxY)
                Do While trColMax.ContainsKey(RegMaxY)
                    If state Then
                        RegMaxY = RegMaxY + tollRound
                    Else
                        RegMaxY = RegMaxY - tollRound
                    End If
                Loop
            End If
            trColMax.Add(RegMaxY, False)
        Next

        ' Same counting sweep without a seed, leaving start/end pairs of merged Y bands. Example:
        ' openings at Y [1,2.5], [2,3] and [4,5] give bands [1,3] and [4,5].
        Dim trColMax1 As New SortedList(Of Single, Boolean)
        NextRegionOK = 0
        Dim lastKey As Single
        For Each s In trColMax.Keys
            Dim state As Boolean = trColMax(s)
            lastKey = s
            If (NextRegionOK = 0 AndAlso state = True) OrElse (NextRegionOK = 1 AndAlso state = False) Then
                trColMax1.Add(s, state)
            End If
            If state = True Then
                NextRegionOK += 1
            Else
                NextRegionOK -= 1
            End If
        Next

        If NextRegionOK = 1 AndAlso trColMax.ContainsKey(lastKey) = False Then
            trColMax1.Add(lastKey, trColMax(lastKey))
        End If
        If trColMax1.Count > 0 AndAlso trColMax1.Count Mod 2 = 0 Then

            Dim N As Integer = trColMax1.Count
            Dim j As Integer = 0
            Do While j < N
                ' RegMinYf..RegMaxYf is the current band; every later step works inside it.
                Dim RegMinYf As Single = trColMax1.Keys(j)
                j += 1
                Dim RegMaxYf As Single = trColMax1.Keys(j)
                j += 1
                '--------------groups-----------------
                Dim trColX As New SortedList(Of Single, Boolean)

                '--------------first round: trColMax-----------------
                For Each r In Openings
                    Dim RegMinY As Single = r.MinY
                    Dim RegMaxY As Single = r.MaxY
                    ' Only openings wholly inside the band set its X gaps, and their X extent is
                    ' read from the point list.
                    If RegMinYf <= RegMinY AndAlso RegMaxY <= RegMaxYf Then
                        Dim RegMinX As Single = r.Points.GetXMin
                        Dim RegMaxX As Single = r.Points.GetXMax

                        '------------------------------
                        If trColX.ContainsKey(RegMinX) Then
                            Dim state As Boolean = trColX(RegMinX)
                            Do While trColX.ContainsKey(RegMinX)
                                If state Then
                                    RegMinX = RegMinX + tollRound
                                Else
                                    RegMinX = RegMinX - tollRound
                                End If
                            Loop
                        End If
                        trColX.Add(RegMinX, True)

                        If trColX.ContainsKey(RegMaxX) Then
                            Dim state As Boolean = trColX(RegMaxX)
                            Do While trColX.ContainsKey(RegMaxX)
                                If state Then
                                    RegMaxX = RegMaxX + tollRound
                                Else
                                    RegMaxX = RegMaxX - tollRound
                                End If
                            Loop
                        End If
                        trColX.Add(RegMaxX, False)

                    End If
                Next


                ' Gap sweep as in the A/B builder: seeded with Xmin, closed with Xmax when needed,
                ' and paired (end, start) into columns [RegMinXf, RegMaxXf].
                Dim trColX1 As New SortedList(Of Single, Boolean)
                NextRegionOK = 0
                trColX1.Add(Xmin, False)
                For Each s In trColX.Keys
                    Dim state As Boolean = trColX(s)
                    lastKey = s
                    If (NextRegionOK = 0 AndAlso state = True) OrElse (NextRegionOK = 1 AndAlso state = False) Then
                        If trColX1.ContainsKey(s) Then
                            trColX1(s) = state
                        Else
                            trColX1.Add(s, state)
                        End If
                    End If
                    If state = True Then
                        NextRegionOK += 1
                    Else
                        NextRegionOK -= 1
                    End If
                Next

                If NextRegionOK = 1 AndAlso trColX.ContainsKey(lastKey) = False Then
                    trColX1.Add(lastKey, trColX(lastKey))
                End If
                Dim XmaxCOL As Single = Xmax
                If lastKey < XmaxCOL AndAlso trColX1.ContainsKey(XmaxCOL) = False Then
                    trColX1.Add(XmaxCOL, False)
                End If

                If trColX1.Count > 0 AndAlso trColX1.Count Mod 2 = 0 Then
                    Dim N2 As Integer = trColX1.Count
                    Dim j2 As Integer = 0
                    Do While j2 < N2
                        Dim RegMinXf As Single = trColX1.Keys(j2)
                        j2 += 1
                        Dim RegMaxXf As Single = trColX1.Keys(j2)
                        j2 += 1

                        Dim trColY As New SortedList(Of Single, Boolean)

                        '--------------first round: trColMax-----------------
                        For Each r In Openings
                            Dim RegMinY As Single = r.MinY
                            Dim RegMaxY As Single = r.MaxY

                            If RegMinYf <= RegMinY AndAlso RegMaxY <= RegMaxYf Then
                                Dim RegMinX As Single = r.Points.GetXMin
                                Dim RegMaxX As Single = r.Points.GetXMax

                                ' Exact Single equality selects the band's openings that border
                                ' this column: an opening on the right begins at RegMaxXf, and one
                                ' on the left ends at RegMinXf.
                                If RegMaxXf = RegMinX OrElse RegMinXf = RegMaxX Then
                                    ' The pier height comes from the point list's Y extent, while
                                    ' the band test above uses MinY/MaxY.
                                    Dim RegMinY1 As Single = r.Points.GetYMin
                                    Dim RegMaxY1 As Single = r.Points.GetYMax
                                    '------------------------------
                                    If trColY.ContainsKey(RegMinY1) Then
                                        Dim state As Boolean = trColY(RegMinY1)
                                        Do While trColY.ContainsKey(RegMinY1)
                                            If state Then
                                                RegMinY1 = RegMinY1 + tollRound
                                            Else
                                                RegMinY1 = RegMinY1 - tollRound
                                            End If
                                        Loop
                                    End If
                                    trColY.Add(RegMinY1, True)
                                    If trColY.ContainsKey(RegMaxY1) Then
                                        Dim state As Boolean = trColY(RegMaxY1)
                                        Do While trColY.ContainsKey(RegMaxY1)
                                            If state Then
                                                RegMaxY1 = RegMaxY1 + tollRound
                                            Else
                                                RegMaxY1 = RegMaxY1 - tollRound
                                            End If
                                        Loop
                                    End If
                                    trColY.Add(RegMaxY1, False)

                                End If
                            End If
                        Next

                        ' A key is kept when the count is 0 before it, then the last key is
                        ' appended once the count ends at 0. One neighbour at [1,2.5] gives 1,
                        ' 2.5. Overlapping neighbours at [1,2.5] and [2,3] give 1, 3. Each
                        ' resulting pair becomes a pier spanning the whole column width.
                        Dim trColY1 As New SortedList(Of Single, Boolean)
                        NextRegionOK = 0
                        For Each s In trColY.Keys
                            Dim state As Boolean = trColY(s)
                            lastKey = s
                            If NextRegionOK = 0 Then
                                trColY1.Add(s, state)
                            End If
                            If state = True Then
                                NextRegionOK += 1
                            Else
                                NextRegionOK -= 1
                            End If
                        Next

                        If NextRegionOK = 0 AndAlso trColY.ContainsKey(lastKey) = True Then
                            trColY1.Add(lastKey, trColY(lastKey))
                        End If

                        If trColY1.Count > 0 AndAlso trColY1.Count Mod 2 = 0 Then

                            ' N3 is the last pair index, so each (start, end) pair of trColY1
                            ' yields one pier of [RegMinXf, RegMaxXf] by that Y range.
                            Dim N3 As Integer = CInt(trColY1.Count / 2 - 1)
                            Dim j1 As Integer = 0
                            For jj As Integer = 0 To N3
                                Dim RegMinYf1 As Single = trColY1.Keys(j1)
                                j1 += 1
                                Dim RegMaxYf1 As Single = trColY1.Keys(j1)
                                j1 += 1
                                '-----------------create ela as region------------------------
                                indMaschio = indMaschio + 1
                                Dim els As _3DMCore.ElementGroup = wall.model.Elements.AddElementGroup(wall.ToString & " - " & UpLevel.ToString & " - Maschio " & indMaschio.ToString)
                                els.TypeGroup = _3DMCore.ElementGroup.TypeGroupEnum.NotSpecified
                                '-----------------------------------
                                els.Points.Add(New _3DMCore.TDBPoint(RegMinXf, RegMinYf1, 0, False))
                                els.Points.Add(New _3DMCore.TDBPoint(RegMaxXf, RegMinYf1, 0, False))
                                els.Points.Add(New _3DMCore.TDBPoint(RegMaxXf, RegMaxYf1, 0, False))
                                els.Points.Add(New _3DMCore.TDBPoint(RegMinXf, RegMaxYf1, 0, False))
                                '--------------------------------------

                                els.Add(wall)
                                els.IsToUpdate = True
                                '----------------------------------------------------------------
                            Next
                        End If
                    Loop
                End If
            Loop
        End If

    End Sub


End Class
