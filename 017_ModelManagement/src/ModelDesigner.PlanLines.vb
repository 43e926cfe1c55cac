' Creates plan-line traces on a wall between two plan points, each spanning from a lower height up
' to a floor level. Each trace gets a format, plumbing side, corner stones and an arrow, plus
' either a new four-corner region or regions taken over from a source trace. The second
' TryAddLineaDiPianta overload loads two points into the shared _nodes list and then calls the
' first overload or TryAddLineFoundation. AddTraces sets up traces the caller has already built;
' it uses PreserveExistObject, PreserveFillRegion and PreserveTympanum to carry over the source
' trace's foundation, regions and tympanum heights. The mark flag on source regions is cleared
' first and set on each region moved, so one region goes to at most one new trace.
Imports _3DMCore
Imports _3DMCore.Interfaces
Imports ModelManagement.ModelCreation.UndoAndRedoOperations
Imports ModelManagement.UtilityManagement

Imports System.Math
Imports BaseLyr

Partial Public Class ModelDesigner

#Region "Template Designer Functions"

#Region "Line of Floor"

    ''' <summary>
    ''' Builds a trace from the two pending points in _nodes, unless it would overlap an existing
    ''' one. Success appends it to AddedTrs and, unless ExcludeUndo is set, to UndoAddedObj. Either
    ''' way _nodes is left holding only the second point.
    ''' </summary>
    Public Shared Function TryAddLineaDiPianta(model As Model, uplev As TDBFloorLevel,
                                               format As PastableFormat,
                                               plumbing As TDBDrawingTool.PlumbingType,
                                               Optional ByRef addedTrace As Trace = Nothing,
                                               Optional ExcludeUndo As Boolean = False,
                                               Optional FromEditing As Boolean = False,
                                               Optional _lowQ As Single = Single.NaN,
                                               Optional _regions As TDBWallRegionCollection = Nothing,
                                               Optional copying As Boolean = False,
                                               Optional silent As Boolean = False) As Boolean
        ' The result stays False unless the trace is actually added.
        ret = False

        ' Precondition: exactly two pending points. Any other count returns False and leaves
        ' _nodes untouched.
        If _nodes.Count <> 2 Then
            Exit Function
        End If

        ' Kept because ClearTempNodes empties the list; it is re-added on both the overlap and
        ' success paths.
        Dim appoSnapPoint As SnapPoint = _nodes(1)

        ' The bottom height comes first from _lowQ when it is not NaN, then from the level below
        ' uplev, then from model.BaseLevel. For example, with uplev at 3.0, a level below at 0.0
        ' and no _lowQ, lowQ is 0.0.
        Dim lev As TDBFloorLevel = uplev.LevelDown
        Dim lowQ As Single
        If Not Single.IsNaN(_lowQ) Then
            lowQ = _lowQ
        Else
            If lev Is Nothing Then
                lowQ = model.BaseLevel
            Else
                lowQ = lev.Level
            End If
        End If

        Dim segm As New TDBPoint(_nodes(1).Point)
        segm.Subtr(_nodes(0).Point)
        segm.Normalize()

        Dim w As Wall = GetWall(model)

        ' Each end is dropped to lowQ and converted into the wall's local system; only the local x
        ' values are passed to AddTrace as positions along the wall.
        Dim punti(1) As Vector3F
        For i = 0 To 1
            punti(i) = _nodes(i).Point.GetAsVector3F
            punti(i).z = lowQ
            punti(i) = w.MainReferenceSystem.ConvertFromGlobal(punti(i))
        Next
        Dim swap As Boolean = False
        ' Read before AddTrace so the new trace can be numbered lastIndex + 1.
        Dim lastIndex As Integer = w.Traces.GetLastIndex

        ' A swap means the points run toward decreasing global x. It is passed to AddTrace and
        ' SetCornerStones and also flips the plumbing side below.
        If (_nodes(0).Point.x > _nodes(1).Point.x) Then
            swap = True
        End If

        Dim found As Boolean = False

        ' An overlap returns False without creating anything. The message is shown only when found
        ' stays False and silent is off.
        If TraceOperations.CheckTraceSuperposition(model, _nodes(0).Point, _nodes(1).Point, uplev.Level, FromEditing, found, addedTrace) Then
            If found = False Then
                If silent = False Then
                    ThemeManagementUI.ShowMessage.ShowMsg($"Impossibile creare la linea di pianta nella parete {w.Id.ToString}, perchè si sovrapporebbe ad una già esistente.", MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
                End If
            End If
            ClearTempNodes()
            _nodes.Add(appoSnapPoint)
            Return False
        Else
            ' The trace spans the two local x positions, from lowQ at the bottom to uplev.Level at
            ' the top.
            Dim tr As Trace = w.AddTrace(punti(0).x, punti(1).x, lowQ, uplev.Level, lev, uplev, swap)
            addedTrace = tr
            AddedTrs.Add(tr)

            tr.Index = lastIndex + 1

            ' Corner stones sit at the original global plan points, not at the lowered local
            ' copies.
            Dim cs1 As CornerStone = tr.model.Elements.AddCornerStone(_nodes(0).Point)
            Dim cs2 As CornerStone = tr.model.Elements.AddCornerStone(_nodes(1).Point)
            tr.SetCornerStones(cs1, cs2, swap)
            tr.wall = w

            tr.ModifiedState.SetModifiedGeometry()

            tr.Format = format

            ' Reversing the direction exchanges left and right, so only those two plumbing values
            ' are swapped; any other value passes through unchanged.
            If swap Then
                Select Case plumbing
                    Case TDBDrawingTool.PlumbingType.RightOrExternal
                        plumbing = TDBDrawingTool.PlumbingType.LeftOrInternal
                    Case TDBDrawingTool.PlumbingType.LeftOrInternal
                        plumbing = TDBDrawingTool.PlumbingType.RightOrExternal
                End Select
            End If
            tr.Plumbing = plumbing


            ' The normal is taken only after the corner stones and swap have been applied.
            tr.Disax = 0
            tr.Normal = tr.GetNormal()
            tr.OutOfPlaneRestraint = True

            tr.NewArrow(tr.cs1.Point, tr.cs2.Point)

            ' When copying, no region, edit carry-over or guide line is added here.
            If copying = False Then

                Dim reg As TDBGeometryRegion = Nothing
                ' The new region is a quad whose corners 0 and 1 form the bottom edge at lowQ and
                ' whose corners 2 and 3 form the top edge at the upper level, running back. For
                ' points (0,0) and (4,0), lowQ 0 and level 3, the corners are (0,0,0), (4,0,0),
                ' (4,0,3) and (0,0,3).
                If _regions Is Nothing Then
                    reg = New TDBGeometryRegion(model, tr, w.ElementName(False), Nothing, True, False)
                    reg.SetFrom(tr)

                    reg.GlobalPoints(0) = _nodes(0).Point.GetAsVector3F
                    reg.GlobalPoints(1) = _nodes(1).Point.GetAsVector3F
                    reg.GlobalPoints(2) = _nodes(1).Point.GetAsVector3F
                    reg.GlobalPoints(3) = _nodes(0).Point.GetAsVector3F

                    reg.GlobalPoints(0).z = lowQ
                    reg.GlobalPoints(1).z = lowQ
                    reg.GlobalPoints(2).z = uplev.Level
                    reg.GlobalPoints(3).z = uplev.Level

                    reg.Trace = tr
                    reg.Format = tr.Format
                    tr.Regions.Add(reg)
                    reg.DoMeshOne()
                Else
                    ' Supplied regions are moved onto the new trace and meshed again.
                    For Each regi As TDBGeometryRegion In _regions
                        regi.Trace = tr
                        tr.Regions.Add(regi)
                        regi.DoMeshOne()
                    Next
                End If

                ' When editing with exactly one trace selected, only its foundation is carried
                ' over; alsoRegions is False, so its regions stay where they are.
                If FromEditing Then
                    If ModelSelector.GetSelectedTraces.Count = 1 Then
                        PreserveExistObject(model, ModelSelector.GetSelectedTraces.TraceCollection(0), tr, uplev, False)
                    End If
                End If

                '--------------------------------AUTO GUIDE LINE-----------------------
                If model.AutoGuideLines Then
                    ' Wall guide lines are added only for a region built here; with supplied
                    ' regions, reg stays Nothing. They are horizontal lines at the bottom and top
                    ' heights and vertical lines at the region's first two local x values.
                    If reg IsNot Nothing Then
                        Call GuideLineOperations.TryAddWallGuideLineX(model, reg.Trace.wall, lowQ)
                        Call GuideLineOperations.TryAddWallGuideLineX(model, reg.Trace.wall, uplev.Level)
                        Call GuideLineOperations.TryAddWallGuideLineY(model, reg.Trace.wall, reg.Points(0).x, False)
                        Call GuideLineOperations.TryAddWallGuideLineY(model, reg.Trace.wall, reg.Points(1).x, False)
                    End If

                    ' Plan guide lines pass through both endpoints on the upper level.
                    Call GuideLineOperations.TryAddPlanGuideLineX(model, _nodes(0).Point.y, uplev)
                    Call GuideLineOperations.TryAddPlanGuideLineY(model, _nodes(0).Point.x, uplev)
                    Call GuideLineOperations.TryAddPlanGuideLineX(model, _nodes(1).Point.y, uplev)
                    Call GuideLineOperations.TryAddPlanGuideLineY(model, _nodes(1).Point.x, uplev)

                End If
                '----------------------------------------------------------------------
            End If

            ClearTempNodes()

            _nodes.Add(appoSnapPoint)

            ' AddedTrs always receives the trace; the undo list receives it only when ExcludeUndo
            ' is off.
            If ExcludeUndo = False Then
                UndoAddedObj.Add(tr)
            End If

            w.IsToUpdate = True

            ret = True

        End If

        Return ret

    End Function

    ''' <summary>
    ''' Sets up each trace in the list the same way as a newly drawn line, and every one gets Index
    ''' = index + 1. When SourceTrace is given, its foundation and regions are shared out among the
    ''' traces; otherwise a fresh region is built when a format exists.
    ''' </summary>
    Public Shared Sub AddTraces(model As Model, traces As List(Of Trace),
                                w As Wall, uplev As TDBFloorLevel, format As PastableFormat,
                                plumbing As TDBDrawingTool.PlumbingType,
                                index As Integer,
                                _swapped As Boolean, lowq As Single,
                                Optional SourceTrace As Trace = Nothing,
                                Optional ByRef addedTrace As Trace = Nothing,
                                Optional FoundationFormat As PastableFormat = Nothing)

        ' Clearing mark on every source region lets PreserveExistObject hand each region to the
        ' first trace that claims it. Later traces in the loop then skip it.
        If SourceTrace Is Nothing = False Then
            If SourceTrace.Regions.Count > 0 Then
                For Each region As TDBGeometryRegion In SourceTrace.Regions
                    region.mark = False
                Next

            End If
        End If

        For Each tr In traces

            ' After the loop, addedTrace refers to the last trace; an empty list leaves it
            ' unchanged.
            addedTrace = tr
            tr.Index = index + 1

            tr.ModifiedState.SetModifiedGeometry()

            tr.Format = format

            ' The side is set as given, then exchanged between left and right when _swapped.
            tr.Plumbing = plumbing
            If _swapped Then
                Select Case plumbing
                    Case TDBDrawingTool.PlumbingType.RightOrExternal
                        tr.Plumbing = TDBDrawingTool.PlumbingType.LeftOrInternal
                    Case TDBDrawingTool.PlumbingType.LeftOrInternal
                        tr.Plumbing = TDBDrawingTool.PlumbingType.RightOrExternal
                End Select
            End If

            tr.Disax = 0
            tr.Normal = tr.GetNormal()

            tr.OutOfPlaneRestraint = True

            tr.NewArrow(tr.cs1.Point, tr.cs2.Point)

            ' Moves the foundation and non-fill regions from SourceTrace; with no source it does
            ' nothing.
            PreserveExistObject(model, SourceTrace, tr, uplev)

            ' With a source, its regular-fill regions are clipped to this trace. Without one, a
            ' quad is built from the corner stones, between lowq and the upper level, and only
            ' when a format is set.
            If SourceTrace IsNot Nothing Then
                PreserveFillRegion(tr, SourceTrace)
            Else
                If tr.Format IsNot Nothing Then
                    Dim reg As TDBGeometryRegion = Nothing
                    reg = New TDBGeometryRegion(model, tr, w.ElementName(False), Nothing, True, False)
                    reg.SetFrom(tr)
                    reg.GlobalPoints(0) = tr.cs1.Point.GetAsVector3F
                    reg.GlobalPoints(1) = tr.cs2.Point.GetAsVector3F
                    reg.GlobalPoints(2) = tr.cs2.Point.GetAsVector3F
                    reg.GlobalPoints(3) = tr.cs1.Point.GetAsVector3F

                    reg.GlobalPoints(0).z = lowq
                    reg.GlobalPoints(1).z = lowq
                    reg.GlobalPoints(2).z = uplev.Level
                    reg.GlobalPoints(3).z = uplev.Level

                    PreserveTympanum(SourceTrace, reg)

                    reg.Trace = tr
                    reg.Format = tr.Format
                    tr.Regions.Add(reg)
                    reg.DoMeshOne()
                End If

            End If

            ' LineFoundationOperations acts on the current selection, so the selection is narrowed
            ' to this trace alone and then cleared.
            If FoundationFormat IsNot Nothing Then
                ModelSelector.Unselect()
                ModelSelector.ElementsSelected.Add(tr)
                tr.Selected = True

                LineFoundationOperations.AddOrModify(model, tr.UpLevel, FoundationFormat)
                ModelSelector.Unselect()

            End If

            tr.wall.IsToUpdate = True

            If model.AutoGuideLines Then
                Call GuideLineOperations.TryAddPlanGuideLineX(model, tr.cs1.Point.y, uplev)
                Call GuideLineOperations.TryAddPlanGuideLineY(model, tr.cs1.Point.x, uplev)
                Call GuideLineOperations.TryAddPlanGuideLineX(model, tr.cs2.Point.y, uplev)
                Call GuideLineOperations.TryAddPlanGuideLineY(model, tr.cs2.Point.x, uplev)
            End If

            TraceOperations.UpdateTympanumLine(tr, tol:=0.1)

        Next

    End Sub

    ''' <summary>
    ''' Copies each regular-fill region of SourceTrace onto tr, clipped to the rectangle spanned by
    ''' tr.pt1 and tr.pt2. Each corner inside that rectangle, border included, is kept. A pair of
    ''' corners outside on one side is pulled to that end of the trace. A region is added only if
    ''' all four corners end up valid.
    ''' </summary>
    Private Shared Sub PreserveFillRegion(ByRef tr As Trace, SourceTrace As Trace)
        Dim plpoints As New List(Of Vector2F)
        plpoints.Add(tr.pt1.GetAsVector2F)
        plpoints.Add(New Vector2F(tr.pt2.x, tr.pt1.y))
        plpoints.Add(tr.pt2.GetAsVector2F)
        plpoints.Add(New Vector2F(tr.pt1.x, tr.pt2.y))

        If SourceTrace IsNot Nothing Then
            For Each reg As TDBGeometryRegion In SourceTrace.Regions
                If reg.FillRegular Then
                    ' The copy keeps the source region's format and overriding features.
                    Dim newreg As New TDBGeometryRegion(tr.model, tr, tr.wall.ElementName(False), reg.Format, True, False)
                    newreg.OverridingFeatures = reg.OverridingFeatures
                    Dim valie(3) As Boolean
                    For i = 0 To 3
                        If UtilBase.IsInteriorIncludeBorder(plpoints.ToArray, 4, reg.Points.TDBPointCollection(i).GetAsVector2F) Then
                            newreg.Points.Add(reg.Points.TDBPointCollection(i))
                            valie(i) = True
                        Else
                            ' A (0,0) corner keeps the four-slot order; it counts only if the edge
                            ' snap below replaces it.
                            newreg.Points.Add(0, 0)
                            valie(i) = False
                        End If
                    Next
                    ' For example, if the trace runs from x 2 to 6 and the source region from x 0
                    ' to 4, corners 0 and 3 fall outside. They are moved to x 2 at their partner
                    ' corners' heights, giving a region from 2 to 4.
                    If valie(0) = False AndAlso valie(3) = False AndAlso valie(1) = True AndAlso valie(2) = True Then
                        newreg.Points.TDBPointCollection(0) = New TDBPoint(tr.pt1.x, newreg.Points.TDBPointCollection(1).y)
                        newreg.Points.TDBPointCollection(3) = New TDBPoint(tr.pt1.x, newreg.Points.TDBPointCollection(2).y)
                        valie(0) = True
                        valie(3) = True
                    ElseIf valie(1) = False AndAlso valie(2) = False AndAlso valie(0) = True AndAlso valie(3) = True Then
                        newreg.Points.TDBPointCollection(1) = New TDBPoint(tr.pt2.x, newreg.Points.TDBPointCollection(0).y)
                        newreg.Points.TDBPointCollection(2) = New TDBPoint(tr.pt2.x, newreg.Points.TDBPointCollection(3).y)
                        valie(1) = True
                        valie(2) = True
                    End If
                    ' Any other pattern, such as one corner inside or a region wider than the
                    ' trace at both ends, is dropped.
                    If valie(0) = True AndAlso valie(1) = True AndAlso valie(2) = True AndAlso valie(3) = True Then
                        ' Global points are rebuilt first, because PreserveTympanum reads
                        ' GlobalPoints.
                        Call RegionOperations.UpdateGlobalPoint(newreg)
                        Call PreserveTympanum(SourceTrace, newreg)
                        tr.Regions.Add(newreg)
                        newreg.DoMeshOne()
                    End If
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Gives tr the source trace's foundation format and, when alsoRegions is set, takes over
    ''' unmarked source regions that belong to tr.
    ''' </summary>
    Private Shared Sub PreserveExistObject(model As Model, SourceTrace As Trace, tr As Trace, uplev As TDBFloorLevel, Optional alsoRegions As Boolean = True)

        If SourceTrace IsNot Nothing Then
            ' The foundation is built by making tr the only selected element, running AddOrModify,
            ' and then clearing the selection again.
            If SourceTrace.Foundation IsNot Nothing Then
                ModelSelector.Unselect()
                ModelSelector.ElementsSelected.Clear()
                ModelSelector.ElementsSelected.Add(tr)
                tr.Selected = True

                LineFoundationOperations.AddOrModify(model, uplev, SourceTrace.Foundation.Format, True)
                tr.Selected = False
                ModelSelector.ElementsSelected.Clear()

            End If
        End If

        ' An unmarked region is taken when it is not regular fill and IsIncludedIn succeeds, when
        ' inclusion exceeds 2, or when inclusion is 1 and its centre is within 0.1 of tr. For a
        ' regular-fill region, AndAlso skips IsIncludedIn and inclusion stays 0, so such regions
        ' are never taken here.
        If alsoRegions Then
            Dim inclusion As Integer = 0
            If SourceTrace IsNot Nothing Then
                For Each region As TDBGeometryRegion In SourceTrace.Regions
                    If region.mark = False Then
                        ' Reset for each region so every test starts from zero.
                        inclusion = 0
                        If region.IsFillRegular = False AndAlso region.IsIncludedIn(tr, inclusion) Then
                            tr.Regions.Add(region)
                            region.Trace = tr
                            region.mark = True
                        ElseIf inclusion > 2 Then
                            tr.Regions.Add(region)
                            region.Trace = tr
                            region.mark = True
                        ElseIf inclusion = 1 AndAlso tr.Contains(region.GCentre.GetAsVector2F, 0.1) Then
                            tr.Regions.Add(region)
                            region.Trace = tr
                            region.mark = True
                        End If
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies tympanum heights onto region's top corners (2 and 3) by interpolating linearly along
    ''' a tympanum region of SourceTrace. A corner that coincides in plan within 0.01 with a source
    ''' top corner takes that corner's height. The other corner is scaled by its plan distance from
    ''' the source's corner 2. Nothing changes without a source or when it has no regions.
    ''' </summary>
    Public Shared Sub PreserveTympanum(SourceTrace As Trace, ByRef region As TDBGeometryRegion)
        Dim rc As IEnumerable(Of TDBGeometryRegion)
        If SourceTrace IsNot Nothing Then
            If SourceTrace.Regions.Count > 0 Then
                rc = From reg As TDBGeometryRegion In SourceTrace.Regions Where reg.IsFillRegular Select reg
                ' With exactly one regular-fill region, d1 is the source trace length. For pp1.z =
                ' 3, pp2.z = 5 and d1 = 10, a corner 4 from pp1 gets 3 + 4 / 10 * 2 = 3.8.
                If rc.Count = 1 Then
                    If rc(0).IsTympanum Then
                        region.IsTympanum = True
                        Dim pp1, pp2, pI, pF As Vector3F
                        pp1 = rc(0).GlobalPoints(2)
                        pp2 = rc(0).GlobalPoints(3)
                        pI = region.GlobalPoints(2)
                        pF = region.GlobalPoints(3)
                        Dim d1, d2 As Single
                        d1 = SourceTrace.Len
                        If pI.GetAsVector2F.IsCoincidentWith(pp1.GetAsVector2F, 0.01) Then
                            pI.z = pp1.z
                            d2 = UtilBase.DistanceBetween2D(pF, pp1)
                            pF.z = pp1.z + d2 / d1 * (pp2.z - pp1.z)
                        ElseIf pI.GetAsVector2F.IsCoincidentWith(pp2.GetAsVector2F, 0.01) Then
                            pI.z = pp2.z
                            d2 = UtilBase.DistanceBetween2D(pF, pp1)
                            pF.z = pp1.z + d2 / d1 * (pp2.z - pp1.z)
                        End If
                        If pF.GetAsVector2F.IsCoincidentWith(pp1.GetAsVector2F, 0.01) Then
                            pF.z = pp1.z
                            d2 = UtilBase.DistanceBetween2D(pI, pp1)
                            pI.z = pp1.z + d2 / d1 * (pp2.z - pp1.z)
                        ElseIf pF.GetAsVector2F.IsCoincidentWith(pp2.GetAsVector2F, 0.01) Then
                            pF.z = pp2.z
                            d2 = UtilBase.DistanceBetween2D(pI, pp1)
                            pI.z = pp1.z + d2 / d1 * (pp2.z - pp1.z)
                        End If
                        ' Heights go into the local y of corners 2 and 3, which is how the
                        ' region's points store elevation.
                        region.Points.TDBPointCollection(2).y = pI.z
                        region.Points.TDBPointCollection(3).y = pF.z
                        Call TraceOperations.UpdateTympanumLine(region.Trace, tol:=0.1)

                    End If

                Else
                    'PROS-101
                    For Each rg As TDBGeometryRegion In rc
                        ' With several regular-fill regions, only those overlapping region are
                        ' used. Here d1 is the plan length of that region's top edge, and a later
                        ' match overwrites an earlier one's heights.
                        If RegionOperations.IsRegionSuperposition(rg, region) Then
                            If rg.IsTympanum Then
                                region.IsTympanum = True
                                Dim pp1, pp2, pI, pF As Vector3F
                                Dim d1, d2 As Single
                                pp1 = rg.GlobalPoints(2)
                                pp2 = rg.GlobalPoints(3)
                                pI = region.GlobalPoints(2)
                                pF = region.GlobalPoints(3)
                                d1 = UtilBase.DistanceBetween2D(rg.GlobalPoints(3), rg.GlobalPoints(2))
                                If pI.GetAsVector2F.IsCoincidentWith(pp1.GetAsVector2F, 0.01) Then
                                    pI.z = pp1.z
                                    d2 = UtilBase.DistanceBetween2D(pF, pp1)
                                    pF.z = pp1.z + d2 / d1 * (pp2.z - pp1.z)
                                ElseIf pI.GetAsVector2F.IsCoincidentWith(pp2.GetAsVector2F, 0.01) Then
                                    pI.z = pp2.z
                                    d2 = UtilBase.DistanceBetween2D(pF, pp1)
                                    pF.z = pp1.z + d2 / d1 * (pp2.z - pp1.z)
                                End If
                                If pF.GetAsVector2F.IsCoincidentWith(pp1.GetAsVector2F, 0.01) Then
                                    pF.z = pp1.z
                                    d2 = UtilBase.DistanceBetween2D(pI, pp1)
                                    pI.z = pp1.z + d2 / d1 * (pp2.z - pp1.z)
                                ElseIf pF.GetAsVector2F.IsCoincidentWith(pp2.GetAsVector2F, 0.01) Then
                                    pF.z = pp2.z
                                    d2 = UtilBase.DistanceBetween2D(pI, pp1)
                                    pI.z = pp1.z + d2 / d1 * (pp2.z - pp1.z)
                                End If
                                region.Points.TDBPointCollection(2).y = pI.z
                                region.Points.TDBPointCollection(3).y = pF.z

                                If region.IsTympanum Then
                                    Call TraceOperations.UpdateTympanumLine(region.Trace, tol:=0.1)
                                End If

                            End If
                        End If
                    Next rg
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads point1 and point2 into _nodes as end-point snaps and delegates. A foundation-only line
    ''' is made when format is Nothing but FoundationFormat is set; otherwise the plan-line overload
    ''' runs. Both calls pass ExcludeUndo as True. With neither format set, it returns False and
    ''' adds nothing.
    ''' </summary>
    Public Shared Function TryAddLineaDiPianta(model As Model, uplev As TDBFloorLevel, format As PastableFormat,
                                               plumbing As TDBDrawingTool.PlumbingType, point1 As TDBPoint,
                                               point2 As TDBPoint, Optional ByRef addedTrace As Trace = Nothing,
                                               Optional FromEditing As Boolean = True,
                                               Optional FoundationFormat As PastableFormat = Nothing,
                                               Optional copying As Boolean = False,
                                               Optional silent As Boolean = False) As Boolean
        ' Earlier pending points are discarded so the delegate sees exactly these two.
        _nodes.Clear()

        Dim re As Boolean
        Dim p1 As SnapPoint = New SnapPoint
        p1.Point = point1
        p1.SnapType = BaseLyr.SnapTypeEnum.EndPoint
        Dim p2 As SnapPoint = New SnapPoint
        p2.Point = point2
        p2.SnapType = BaseLyr.SnapTypeEnum.EndPoint
        _nodes.Add(p1)
        _nodes.Add(p2)

        If format Is Nothing AndAlso FoundationFormat IsNot Nothing Then
            re = TryAddLineFoundation(model, uplev, FoundationFormat, plumbing, addedTrace, True, FromEditing)
        ElseIf format IsNot Nothing Then
            re = TryAddLineaDiPianta(model, uplev, format, plumbing, addedTrace, True, FromEditing, copying:=copying, silent:=silent)
        End If

        Return re

    End Function

#End Region

#End Region

End Class
