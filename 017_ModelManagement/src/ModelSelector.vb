' Tracks which model elements are selected and which one is being edited, and turns a click point
' or a dragged rectangle into hit elements by asking per-kind Operations helpers in a fixed order.
' FindElementsSelectable and SelectByRect only collect hits into a list the caller passes in.
' SelectByClick toggles each hit's Selected flag and mirrors the outcome in the shared
' ElementsSelected list. SetElementInEdit, Delete, the count and list getters and Unselect all
' read that list. ElementInEdit is derived from ElementsSelected by a type priority, so
' SetElementInEdit must run after the selection changes for it to match. All state is Shared, so
' every caller works on one common selection.
Imports ThemeManagementUI
Imports BaseLyr.BaseMain
Imports _3DMCore

Public Class ModelSelector

    ''' <summary>
    ''' Chosen by SetElementInEdit from ElementsSelected. Unselect clears its edge highlight but
    ''' leaves the reference in place.
    ''' </summary>
    Public Shared ElementInEdit As Object                   'sempre singolo
    ''' <summary>
    ''' Elements whose Selected flag was set through this class. SelectByClick adds or removes each
    ''' hit, Delete removes what it deletes, and Unselect empties it. Every getter below reads it.
    ''' </summary>
    Public Shared ElementsSelected As New List(Of Object)
    ''' <summary>
    ''' Read by UnHighlighted and GetTypeDescription. The hit-test methods fill the list the caller
    ''' passes, not this one.
    ''' </summary>
    Public Shared ElementsSelectable As New List(Of Object)

    ''' <summary>
    ''' Hit-tests point p and appends every hit to _elementsSelectable. The list is not cleared
    ''' first, so the result is True whenever the list ends non-empty, including entries it held
    ''' before the call. Each helper reports a hit by returning True and hands the hit object back
    ''' through the shared element variable. That variable is added right after each successful
    ''' call, before the next helper can overwrite it. ViewingX/Y bounds and ScaleFactor are passed
    ''' only to the guide-line and reference-line helpers.
    ''' </summary>
    Public Shared Function FindElementsSelectable(ByRef model As _3DMCore.Model, ByRef p As _3DMCore.TDBPoint, ByRef WallSelected As _3DMCore.Wall, ByRef level As _3DMCore.TDBFloorLevel, ByRef _elementsSelectable As List(Of Object), ViewingXMin As Single, ViewingXMax As Single, ViewingYMin As Single, ViewingYMax As Single, ScaleFactor As Single, Optional _PreFilterContext As BaseLyr.BaseMain.PreFilterContextEnum = 1, Optional _modeOfUseCurrent As BaseLyr.ModeOfUseEnum = BaseLyr.ModeOfUseEnum.SelectByClick) As Boolean

        Dim element As Object = Nothing
        ' The branch for context 1 scans every wall at the given level. The other branch, marked
        ' Edit, works on the wall at index 0 and on WallSelected, and most of its hits return at
        ' once whatever the mode.
        If _PreFilterContext = 1 Then

            ' Corners are tested first and never end the search, even in EditObject mode.
            If CornerOperations.FindElementsSelectable(model, p, element, _PreFilterContext) Then
                _elementsSelectable.Add(element)
            End If

            ' Within each trace the order is foundation, columns, beams, openings, damage, then
            ' the trace itself. In EditObject mode an earlier kind therefore shadows a later one.
            ' Example: a point on both a beam and an opening of the same trace returns with the
            ' beam, plus any corner or foundation already added, and never reaches the opening.
            For Each wall As Wall In model.Elements.Walls

                For Each trc As _3DMCore.Trace In wall.Traces

                    ' A foundation is tested only when the trace has one and the trace contains
                    ' the level's value.
                    If trc.Foundation IsNot Nothing Then

                        If trc.ContainsLevel(level.Level) Then

                            ' A foundation hit also never ends the search, so with EditObject it can
                            ' sit in the list beside the one returning hit.
                            If LineFoundationOperations.FindElementsSelectable(model, trc.Foundation, p, element, _PreFilterContext) Then
                                _elementsSelectable.Add(element)
                            End If
                        End If
                    End If

                    ' Columns are scanned before beams, so in EditObject mode a column on a trace wins over
                    ' a beam at the same point.
                    For Each gframe As TDBGeometryFrame In trc.GFrames


                        ' Levels are compared by the index FindLevel returns, so two level values
                        ' that resolve to the same level match.
                        If gframe.Column AndAlso model.Levels.FindLevel(gframe.Level) = model.Levels.FindLevel(level.Level) Then

                            ' Frames receive the level and WallSelected besides the point. In
                            ' context 1, SelectByClick passes Nothing for WallSelected.
                            If GFrameOperations.FindElementsSelectable(model, gframe, p, element, _PreFilterContext, level, WallSelected) Then
                                _elementsSelectable.Add(element)
                                ' EditObject stops at the first frame, opening, damage, trace or body
                                ' hit.
                                If _modeOfUseCurrent = BaseLyr.ModeOfUseEnum.EditObject Then
                                    Return True
                                End If

                            End If
                        End If

                    Next

                    For Each gframe As TDBGeometryFrame In trc.GFrames

                        ' Beams use the same FindLevel comparison as columns and are reached only
                        ' when no column on this trace ended the search.
                        If Not gframe.Column AndAlso model.Levels.FindLevel(gframe.Level) = model.Levels.FindLevel(level.Level) Then

                            If GFrameOperations.FindElementsSelectable(model, gframe, p, element, _PreFilterContext, level, WallSelected) Then
                                _elementsSelectable.Add(element)
                                If _modeOfUseCurrent = BaseLyr.ModeOfUseEnum.EditObject Then
                                    Return True
                                End If
                            End If
                        End If

                    Next


                    ' Openings, damage and the trace itself are skipped for the wall whose ID is
                    ' 0, and for traces that do not contain the level. The frames above were still
                    ' tested through their own FindLevel match.
                    If wall.ID <> 0 Then
                        If trc.ContainsLevel(level.Level) Then
                            If OpeningOperations.FindElementsSelectable(model, trc, p, element, _PreFilterContext) Then
                                _elementsSelectable.Add(element)
                                If _modeOfUseCurrent = BaseLyr.ModeOfUseEnum.EditObject Then
                                    Return True
                                End If
                            End If

                            If ReinforceDamageOperations.FindElementsSelectable(model, trc, p, element, _PreFilterContext) Then
                                _elementsSelectable.Add(element)
                                If _modeOfUseCurrent = BaseLyr.ModeOfUseEnum.EditObject Then
                                    Return True
                                End If
                            End If

                            If TraceOperations.FindElementsSelectable(model, trc, p, element, _PreFilterContext) Then
                                _elementsSelectable.Add(element)
                                If _modeOfUseCurrent = BaseLyr.ModeOfUseEnum.EditObject Then
                                    Return True
                                End If
                            End If

                        End If
                    End If

                Next

            Next

            ' Compound bodies are read only from the wall at index 0 of the collection. A body is
            ' eligible when its floor level resolves to the same FindLevel index as the given
            ' level, and each of its simple bodies is then tested in turn.
            For Each el As _3DMCore.CompoundBody In model.Elements.Walls.WallCollection(0).Elements.CBodies

                If model.Levels.FindLevel(el.FloorLevel.Level) = model.Levels.FindLevel(level.Level) Then
                    For Each c As _3DMCore.SimpleBody In el.Elements

                        If SimpleBodyOperations.FindElementsSelectable(model, c, p, element, _PreFilterContext) Then
                            _elementsSelectable.Add(element)
                            If _modeOfUseCurrent = BaseLyr.ModeOfUseEnum.EditObject Then
                                Return True
                            End If
                        End If
                    Next
                End If
            Next

            ' Guide and reference lines are tested only when the viewing window has width. A
            ' caller passing equal ViewingXMin and ViewingXMax, such as 0 and 0, switches these
            ' tests off.
            If ViewingXMin <> ViewingXMax Then

                For Each gLine As TDBGuideLine In model.Elements.PBGuidelines
                    ' A guide line qualifies when it is global or belongs to this very level
                    ' object. Is compares references, not level values. Or evaluates both sides,
                    ' which is harmless here.
                    If gLine.GlobalLine Or gLine.Level Is level Then
                        If GuideLineOperations.FindElementsSelectable(model, gLine, p, element, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax, ScaleFactor, _PreFilterContext, _modeOfUseCurrent) Then
                            _elementsSelectable.Add(element)
                        End If
                    End If
                Next
                ' Reference lines come from the level's own collection, get only ScaleFactor, and
                ' are added in every mode without ending the search.
                For Each rLine As TDBReferenceLine In level.ReferenceLines
                    If ReferenceLineOperations.FindElementsSelectable(model, rLine, p, element, ScaleFactor) Then
                        _elementsSelectable.Add(element)
                    End If
                Next
            End If


        Else
            'PreFilterContextEnum.Edit
            If Not model.ShowComputationalModel Then  'NON MOSTRO LA MESH COMPUTAZIONALE
                'Plan edit
                For Each GFrames As TDBGeometryFrame In model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0).GFrames
                    ' Only frames on the first trace of the wall at index 0 are tested, only those
                    ' flagged IsToDraw, and the first hit returns whatever the mode.
                    If GFrames.IsToDraw Then
                        If GFrameOperations.FindElementsSelectable(model, GFrames, p, element, _PreFilterContext, level, WallSelected) Then
                            _elementsSelectable.Add(element)
                            Return True
                        End If
                    End If
                Next

                ' Point loads are gathered from every wall, not only from the selected one, and
                ' the first hit returns.
                For Each wall As Wall In model.Elements.Walls
                    For Each plo As TDBPointLoad In wall.PointLoads
                        ' A load is hittable only when a wall is selected and Contains its
                        ' GlobalPoint.
                        If WallSelected IsNot Nothing AndAlso WallSelected.Contains(plo.GlobalPoint) AndAlso PointLoadOperations.FindElementsSelectable(plo, p, element, ScaleFactor) Then
                            _elementsSelectable.Add(element)
                            Return True
                        End If
                    Next
                Next
            End If

            ' From here on, with no selected wall, only guide lines flagged global can still be
            ' hit.
            Dim wl = WallSelected

            If wl IsNot Nothing Then
                ' With the computational model shown, only the selected wall's mesh links are
                ' tested. Otherwise divider lines come first, then mesh links, then per-trace
                ' items, and each kind returns on its first hit.
                If model.ShowComputationalModel Then
                    For Each MeshLinkLine As TDBMeshLink In wl.MeshLinks
                        If MeshLinkLineOperations.FindElementsSelectable(MeshLinkLine, p, element, ScaleFactor) Then
                            _elementsSelectable.Add(element)
                            Return True
                        End If
                    Next
                Else 'Wall edit
                    For Each MeshDividerLine As TDBMeshDividerLine In wl.MeshDividerLines
                        If MeshDividerLineOperations.FindElementsSelectable(MeshDividerLine, p, element, ScaleFactor) Then
                            _elementsSelectable.Add(element)
                            Return True
                        End If
                    Next
                    For Each MeshLinkLine As TDBMeshLink In wl.MeshLinks
                        If MeshLinkLineOperations.FindElementsSelectable(MeshLinkLine, p, element, ScaleFactor) Then
                            _elementsSelectable.Add(element)
                            Return True
                        End If
                    Next
                    For Each trc As _3DMCore.Trace In wl.Traces
                        ' Per-trace tests need a positive wall ID. A selected wall with ID 0 or
                        ' below contributes only divider lines, mesh links, guide lines and
                        ' reference lines.
                        If wl.ID > 0 Then
                            If OpeningOperations.FindElementsSelectable(model, trc, p, element, _PreFilterContext) Then
                                _elementsSelectable.Add(element)
                                Return True
                            End If
                            If ReinforceDamageOperations.FindElementsSelectable(model, trc, p, element, _PreFilterContext) Then
                                _elementsSelectable.Add(element)
                                Return True
                            End If

                            ' A region hit is recorded without returning, so the same click can go
                            ' on to add this trace or its foundation, or items of later traces.
                            If RegionOperations.FindElementsSelectable(model, trc, p, element, _PreFilterContext) Then
                                _elementsSelectable.Add(element)
                            End If

                            ' The trace is tested only in the listed design modes. What gets added
                            ' is trc itself rather than the object handed back in element.
                            If (_modeOfUseCurrent = BaseLyr.ModeOfUseEnum.DesignOpening Or _modeOfUseCurrent = BaseLyr.ModeOfUseEnum.DesignLineLoad Or _modeOfUseCurrent = BaseLyr.ModeOfUseEnum.DesignLineLoad) AndAlso TraceOperations.FindElementsSelectable(model, trc, p, element, _PreFilterContext) Then
                                _elementsSelectable.Add(trc)
                                Return True
                            End If

                            ' The foundation is tested last for each trace, and a hit returns at
                            ' once.
                            If trc.Foundation IsNot Nothing AndAlso LineFoundationOperations.FindElementsSelectable(model, trc.Foundation, p, element, _PreFilterContext) Then
                                _elementsSelectable.Add(element)
                                Return True
                            End If
                        End If
                    Next
                End If
            End If


            ' Uses the same viewing-window gate as the plan branch, but reads WBGuidelines instead
            ' of PBGuidelines.
            If ViewingXMin <> ViewingXMax Then
                For Each GLine As TDBGuideLine In model.Elements.WBGuidelines
                    ' VB binds And tighter than Or, so this reads as "belongs to the selected wall
                    ' and a wall is selected, or is global". Both operands of And and Or are
                    ' always evaluated, which is harmless because Is accepts Nothing.
                    If GLine.Wall Is WallSelected And WallSelected IsNot Nothing Or GLine.GlobalLine Then
                        If GuideLineOperations.FindElementsSelectable(model, GLine, p, element, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax, ScaleFactor, _PreFilterContext, _modeOfUseCurrent) Then
                            _elementsSelectable.Add(element)
                        End If
                    End If
                Next
            End If

            ' This loop needs wl, so it is skipped when no wall is selected.
            If wl IsNot Nothing Then
                For Each rLine As TDBReferenceLine In wl.ReferenceLines
                    If ReferenceLineOperations.FindElementsSelectable(model, rLine, p, element, ScaleFactor) Then
                        _elementsSelectable.Add(element)
                    End If
                Next
            End If
        End If
        ' Counts entries the caller's list already held, as well as new hits.
        Return _elementsSelectable.Count > 0
    End Function
    ''' <summary>
    ''' Resets the edge highlight of the element in edit to -1. Only SimpleBody carries
    ''' EdgeHighlighted, so other kinds are left untouched.
    ''' </summary>
    Public Shared Sub UnHighlightedElementInEdit()
        If ElementInEdit IsNot Nothing AndAlso TypeOf ElementInEdit Is _3DMCore.SimpleBody Then
            CType(ElementInEdit, _3DMCore.SimpleBody).EdgeHighlighted = -1
        End If
    End Sub

    ''' <summary>
    ''' Picks ElementInEdit from ElementsSelected by a fixed priority: geometry frame, opening
    ''' region, mesh-conditioner region, fill-regular region, trace, simple body, point load. The
    ''' old edge highlight is cleared and ElementInEdit set to Nothing first, so a selection holding
    ''' none of these kinds leaves it Nothing. Within one kind the loop never exits early, so the
    ''' last match wins. Example: [trace T, frame A, opening R, frame B] gives frame B. The result
    ''' is always True.
    ''' </summary>
    Public Shared Function SetElementInEdit() As Boolean

        UnHighlightedElementInEdit()
        ElementInEdit = Nothing
        For Each el In ElementsSelected
            If TypeOf el Is _3DMCore.TDBGeometryFrame Then
                ElementInEdit = CType(el, _3DMCore.TDBGeometryFrame)
            End If
        Next

        ' Each later tier runs only while ElementInEdit is still Nothing. Regions are therefore
        ' considered only when no frame is selected, and traces only when no qualifying region is
        ' selected.
        If ElementInEdit Is Nothing Then
            For Each el In ElementsSelected
                If TypeOf el Is _3DMCore.TDBGeometryRegion Then
                    Dim reg As _3DMCore.TDBGeometryRegion =
                        CType(el, _3DMCore.TDBGeometryRegion)

                    If reg.IsOpening() Then
                        ElementInEdit = reg
                    End If

                End If
            Next
        End If

        If ElementInEdit Is Nothing Then
            For Each el In ElementsSelected
                If TypeOf el Is _3DMCore.TDBGeometryRegion Then
                    Dim reg As _3DMCore.TDBGeometryRegion =
                        CType(el, _3DMCore.TDBGeometryRegion)

                    ' This tier tests the MeshConditioner property, while Delete and
                    ' GetNumOfElements test IsMeshConditioner.
                    If reg.MeshConditioner Then
                        ElementInEdit = reg
                    End If

                End If
            Next
        End If

        If ElementInEdit Is Nothing Then
            For Each el In ElementsSelected
                If TypeOf el Is _3DMCore.TDBGeometryRegion Then
                    Dim reg As _3DMCore.TDBGeometryRegion =
                        CType(el, _3DMCore.TDBGeometryRegion)

                    If reg.IsFillRegular Then
                        ElementInEdit = reg
                    End If

                End If
            Next
        End If

        If ElementInEdit Is Nothing Then
            For Each el In ElementsSelected
                If TypeOf el Is _3DMCore.Trace Then
                    ElementInEdit = CType(el, _3DMCore.Trace)
                End If
            Next
        End If

        If ElementInEdit Is Nothing Then
            For Each el In ElementsSelected
                If TypeOf el Is _3DMCore.SimpleBody Then
                    ElementInEdit = CType(el, _3DMCore.SimpleBody)
                End If
            Next
        End If

        If ElementInEdit Is Nothing Then
            For Each el In ElementsSelected
                If TypeOf el Is _3DMCore.TDBPointLoad Then
                    ElementInEdit = CType(el, _3DMCore.TDBPointLoad)
                End If
            Next
        End If

        Return True

    End Function
    ''' <summary>
    ''' Collects into _elementsSelectable every element the dragged rectangle from p1 to p2 picks,
    ''' without changing any Selected flag. Each helper receives the corners and the negative flag
    ''' and decides containment itself. The current selection is cleared first unless AddInSelection
    ''' is set. The Setup context scans all walls at the given level; any other context scans the
    ''' wall at index 0 and WallSelected. Returns True when the list ends non-empty, including
    ''' entries it already held.
    ''' </summary>
    Public Shared Function SelectByRect(model As _3DMCore.Model, p1 As _3DMCore.TDBPoint, p2 As _3DMCore.TDBPoint, level As _3DMCore.TDBFloorLevel, ByRef _elementsSelectable As List(Of Object), AddInSelection As Boolean, _PreFilterContext As BaseLyr.BaseMain.PreFilterContextEnum, WallSelected As _3DMCore.Wall) As Boolean

        If Not AddInSelection Then
            Unselect()
        End If
        Dim selectbyRectIsNegative As Boolean
        ' The drag counts as negative when p1 lies to the right of p2, that is, when it was made
        ' right to left. Only x decides: a drag from (0, 5) to (10, 0) is still positive.
        selectbyRectIsNegative = p1.x > p2.x
        ' The corners go round the rectangle as p1, (p2.x, p1.y), p2, (p1.x, p2.y). Example: p1 =
        ' (0, 0) and p2 = (10, 5) give (0, 0), (10, 0), (10, 5), (0, 5). Copying the x values into
        ' corners 1 and 3 turns the two input points into the other two vertices.
        Dim corners(3) As PointF
        corners(0) = p1.GetAsPointF
        corners(1) = p1.GetAsPointF
        corners(2) = p2.GetAsPointF
        corners(3) = p2.GetAsPointF
        corners(1).X = corners(2).X
        corners(3).X = corners(0).X

        Dim _elementlist As New List(Of Object)
        If _PreFilterContext = BaseLyr.BaseMain.PreFilterContextEnum.Setup Then
            CornerOperations.FindElementsSelectableInRectSelectionInPB(model, corners, selectbyRectIsNegative, _elementsSelectable, level)

            For Each wall As Wall In model.Elements.Walls
                ' Simple bodies are collected once per wall with the level passed in, before that
                ' wall's traces.
                SimpleBodyOperations.FindElementsSelectableInRectSelection(model, _elementsSelectable, wall, level, corners, selectbyRectIsNegative)

                For Each trc As _3DMCore.Trace In wall.Traces
                    ' Openings, traces and foundations need the trace to contain the level's
                    ' value. The frames below are tested for every trace, with the level handed to
                    ' the helper instead.
                    If trc.ContainsLevel(level.Level) Then
                        OpeningOperations.FindElementsSelectableInRectSelection(model, trc, corners, selectbyRectIsNegative, _elementsSelectable, _PreFilterContext)
                        TraceOperations.FindElementsSelectableInRectSelection(model, trc, corners, selectbyRectIsNegative, _elementsSelectable, _PreFilterContext)

                        If trc.Foundation IsNot Nothing Then
                            LineFoundationOperations.FindElementsSelectableInRectSelection(model, trc, corners, selectbyRectIsNegative, _elementsSelectable, _PreFilterContext)
                        End If
                    End If
                    GFrameOperations.FindElementsSelectableInRectSelectionInPB(model, trc, corners, selectbyRectIsNegative, _elementsSelectable, level)
                Next
            Next

            For Each gLine As TDBGuideLine In model.Elements.PBGuidelines
                GuideLineOperations.FindElementsSelectableInRectSelection(model, gLine, corners, selectbyRectIsNegative, _elementsSelectable, _PreFilterContext)
            Next

            ' X and Y guide lines of the model are collected alongside the plan guide lines, with
            ' no level check in this method.
            For Each xgLine As TDBGuideLine In model.XGuideLines
                GuideLineOperations.FindElementsSelectableInRectSelection(model, xgLine, corners, selectbyRectIsNegative, _elementsSelectable, _PreFilterContext)
            Next

            For Each ygLine As TDBGuideLine In model.YGuideLines
                GuideLineOperations.FindElementsSelectableInRectSelection(model, ygLine, corners, selectbyRectIsNegative, _elementsSelectable, _PreFilterContext)
            Next

            ' Reference lines can be rectangle-picked only while LockRefLines is False.
            If model.LockRefLines = False Then
                For Each rLine As TDBReferenceLine In level.ReferenceLines
                    ReferenceLineOperations.FindElementsSelectableInRectSelection(model, rLine, corners, selectbyRectIsNegative, _elementsSelectable, _PreFilterContext)
                Next
            End If
        Else

            ' Two passes: the first uses the wall at index 0, the second uses WallSelected. A pass
            ' whose wall is Nothing is skipped.
            For je = 0 To 1
                Dim wall As _3DMCore.Wall
                If je = 0 Then
                    wall = model.Elements.Walls.WallCollection(0)
                Else
                    wall = WallSelected
                End If
                If wall IsNot Nothing Then
                    ' With the computational model shown, a pass collects only panels, bodies and,
                    ' below, mesh links.
                    If model.ShowComputationalModel Then
                        For Each Panel As _3DMCore.Panel In wall.Elements.Panels
                            PanelOperations.FindElementsSelectableInRectSelection(Panel, model, corners, selectbyRectIsNegative, _elementsSelectable, _PreFilterContext)
                        Next
                        For Each Body As _3DMCore.Body In wall.Elements.Bodies
                            BodyOperations.FindElementsSelectableInRectSelection(Body, model, corners, selectbyRectIsNegative, _elementsSelectable, _PreFilterContext)
                        Next
                    Else
                        For Each trc As _3DMCore.Trace In wall.Traces
                            ' Per-trace regions, openings, damage and foundations need a positive
                            ' wall ID. Frames are collected for every trace of any wall, with
                            ' WallSelected passed along.
                            If wall.ID > 0 Then
                                OpeningOperations.FindElementsSelectableInRectSelection(model, trc, corners, selectbyRectIsNegative, _elementsSelectable, _PreFilterContext)
                                RegionOperations.FindElementsSelectableInRectSelection(model, trc, corners, selectbyRectIsNegative, _elementsSelectable, _PreFilterContext)
                                ReinforceDamageOperations.FindElementsSelectableInRectSelection(model, trc, corners, selectbyRectIsNegative, _elementsSelectable, _PreFilterContext)
                                If trc.Foundation IsNot Nothing Then
                                    LineFoundationOperations.FindElementsSelectableInRectSelection(model, trc, corners, selectbyRectIsNegative, _elementsSelectable, _PreFilterContext)
                                End If
                            End If
                            GFrameOperations.FindElementsSelectableInRectSelectionInWB(model, trc, corners, selectbyRectIsNegative, _elementsSelectable, WallSelected)

                        Next
                        For Each MeshDividerLine As TDBMeshDividerLine In wall.MeshDividerLines
                            MeshDividerLineOperations.FindElementsSelectableInRectSelection(MeshDividerLine, corners, selectbyRectIsNegative, _elementsSelectable, _PreFilterContext)
                        Next
                        For Each pl As TDBPointLoad In wall.PointLoads
                            ' Reads WallSelected directly, so WallSelected must be set whenever a
                            ' scanned wall has point loads. A load is kept only if WallSelected
                            ' contains its GlobalPoint.
                            If WallSelected.Contains(pl.GlobalPoint) Then
                                PointLoadOperations.FindElementsSelectableInRectSelection(pl, corners, selectbyRectIsNegative, _elementsSelectable)
                            End If
                        Next
                        ' A wall with ID 0 contributes no guide lines. Global guide lines pass the
                        ' test in each pass that reaches this point.
                        If wall.ID <> 0 Then
                            For Each GLine As TDBGuideLine In model.Elements.WBGuidelines
                                If GLine.Wall Is wall And wall IsNot Nothing Or GLine.GlobalLine Then
                                    GuideLineOperations.FindElementsSelectableInRectSelection(model, GLine, corners, selectbyRectIsNegative, _elementsSelectable, _PreFilterContext)
                                End If
                            Next
                        End If
                    End If

                    ' Mesh links are collected in both display modes.
                    For Each MeshLinkLine As TDBMeshLink In wall.MeshLinks
                        MeshLinkLineOperations.FindElementsSelectableInRectSelection(MeshLinkLine, corners, selectbyRectIsNegative, _elementsSelectable, _PreFilterContext)
                    Next
                End If
            Next

            ' Reads WallSelected.ReferenceLines directly, so in this context WallSelected must be
            ' set unless reference lines are locked.
            If model.LockRefLines = False Then
                For Each rLine As TDBReferenceLine In WallSelected.ReferenceLines
                    ReferenceLineOperations.FindElementsSelectableInRectSelection(model, rLine, corners, selectbyRectIsNegative, _elementsSelectable, _PreFilterContext)
                Next
            End If
        End If

        _elementlist.Clear()
        _elementlist = Nothing

        Return _elementsSelectable.Count > 0
    End Function
    ''' <summary>
    ''' Returns the wall of the first selected trace whose wall yields a non-Nothing GetAsWall.
    ''' Returns Nothing when no selected trace qualifies.
    ''' </summary>
    Public Shared Function GetFirstWall() As Object
        For Each el In ElementsSelected
            If TypeOf el Is _3DMCore.Trace Then
                ' el is Object, so wall is resolved late-bound at run time.
                Dim wl As _3DMCore.Wall = el.wall.GetAsWall
                If wl IsNot Nothing Then
                    Return wl
                End If
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Handles a click: clears the selection unless AddInSelection is set, hit-tests through
    ''' FindElementsSelectable, then toggles each hit and keeps ElementsSelected in step. With
    ''' AddInSelection, a hit that is already selected is deselected and any other hit is selected.
    ''' Without it, Unselect has already cleared the flags, so every hit becomes selected.
    ''' WallSelected is ByRef and may be replaced by the wall of a selected trace, frame or
    ''' foundation. ModelOperations.GetWallSelected gets the final value even when nothing was hit.
    ''' </summary>
    Public Shared Sub SelectByClick(ByRef model As _3DMCore.Model, ByRef p As _3DMCore.TDBPoint, ByRef level As _3DMCore.TDBFloorLevel, ViewingXMin As Single, ViewingXMax As Single, ViewingYMin As Single, ViewingYMax As Single, ScaleFactor As Single, AddInSelection As Boolean, _PreFilterContext As BaseLyr.BaseMain.PreFilterContextEnum, ByRef WallSelected As _3DMCore.Wall, Optional _modeOfUseCurrent As BaseLyr.ModeOfUseEnum = BaseLyr.ModeOfUseEnum.SelectByClick)
        ' In context 1 the selected wall is dropped before the hit test, so the wall is chosen
        ' afresh from what the click selects.
        If _PreFilterContext = 1 Then WallSelected = Nothing

        If Not AddInSelection Then
            Unselect()
        End If
        Dim _elementsSelectable As New List(Of Object)

        If FindElementsSelectable(model, p, WallSelected, level, _elementsSelectable, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax, ScaleFactor, _PreFilterContext, _modeOfUseCurrent) Then
            For i As Integer = 0 To _elementsSelectable.Count - 1
                ' Example with AddInSelection: a click that hits an already selected trace and an
                ' unselected region turns the trace off and the region on. The sync below then
                ' removes the trace from ElementsSelected and adds the region.
                If TypeOf _elementsSelectable(i) Is _3DMCore.Trace Then
                    Dim trc As _3DMCore.Trace = CType(_elementsSelectable(i), _3DMCore.Trace)
                    If AddInSelection AndAlso trc.Selected Then
                        trc.Selected = False
                    Else
                        trc.Selected = True
                        ' Only in context 1 does selecting a trace make its wall the selected
                        ' wall. Later hits in the same list overwrite it, so the last trace or
                        ' frame selected decides.
                        If _PreFilterContext = 1 Then
                            WallSelected = trc.wall
                        End If
                    End If
                ElseIf TypeOf _elementsSelectable(i) Is _3DMCore.TDBGeometryRegion Then
                    Dim reg As _3DMCore.TDBGeometryRegion = CType(_elementsSelectable(i), _3DMCore.TDBGeometryRegion)
                    If AddInSelection AndAlso reg.Selected Then
                        reg.Selected = False
                    Else
                        reg.Selected = True
                    End If
                ElseIf TypeOf _elementsSelectable(i) Is _3DMCore.SimpleBody Then
                    Dim Sp As _3DMCore.SimpleBody = CType(_elementsSelectable(i), _3DMCore.SimpleBody)
                    If AddInSelection AndAlso Sp.Selected Then
                        Sp.Selected = False
                    Else
                        Sp.Selected = True
                    End If
                ElseIf TypeOf _elementsSelectable(i) Is _3DMCore.TDBGuideLine Then
                    If AddInSelection AndAlso CType(_elementsSelectable(i), _3DMCore.TDBGuideLine).Selected Then
                        CType(_elementsSelectable(i), _3DMCore.TDBGuideLine).Selected = False
                    Else
                        CType(_elementsSelectable(i), _3DMCore.TDBGuideLine).Selected = True
                    End If
                ElseIf TypeOf _elementsSelectable(i) Is _3DMCore.TDBGeometryFrame Then
                    Dim fr As _3DMCore.TDBGeometryFrame = CType(_elementsSelectable(i), _3DMCore.TDBGeometryFrame)
                    If AddInSelection AndAlso CType(_elementsSelectable(i), _3DMCore.TDBGeometryFrame).Selected Then
                        fr.Selected = False
                    Else
                        fr.Selected = True
                        ' Frames follow the same context-1 rule as traces for updating
                        ' WallSelected.
                        If _PreFilterContext = 1 Then
                            WallSelected = CType(fr.Wall, _3DMCore.Wall)
                        End If
                    End If
                ElseIf TypeOf _elementsSelectable(i) Is _3DMCore.TDBMeshDividerLine Then
                    If AddInSelection AndAlso CType(_elementsSelectable(i), _3DMCore.TDBMeshDividerLine).Selected Then
                        CType(_elementsSelectable(i), _3DMCore.TDBMeshDividerLine).Selected = False
                    Else
                        CType(_elementsSelectable(i), _3DMCore.TDBMeshDividerLine).Selected = True
                    End If
                ElseIf TypeOf _elementsSelectable(i) Is _3DMCore.TDBMeshLink Then
                    If AddInSelection AndAlso CType(_elementsSelectable(i), _3DMCore.TDBMeshLink).Selected Then
                        CType(_elementsSelectable(i), _3DMCore.TDBMeshLink).Selected = False
                    Else
                        CType(_elementsSelectable(i), _3DMCore.TDBMeshLink).Selected = True
                    End If
                ElseIf TypeOf _elementsSelectable(i) Is _3DMCore.Panel Then
                    If AddInSelection AndAlso CType(_elementsSelectable(i), _3DMCore.Panel).Selected Then
                        CType(_elementsSelectable(i), _3DMCore.Panel).Selected = False
                    Else
                        CType(_elementsSelectable(i), _3DMCore.Panel).Selected = True
                    End If
                ElseIf TypeOf _elementsSelectable(i) Is _3DMCore.Body Then
                    If AddInSelection AndAlso CType(_elementsSelectable(i), _3DMCore.Body).Selected Then
                        CType(_elementsSelectable(i), _3DMCore.Body).Selected = False
                    Else
                        CType(_elementsSelectable(i), _3DMCore.Body).Selected = True
                    End If
                ElseIf TypeOf _elementsSelectable(i) Is _3DMCore.Frame Then
                    If AddInSelection AndAlso CType(_elementsSelectable(i), _3DMCore.Frame).Selected Then
                        CType(_elementsSelectable(i), _3DMCore.Frame).Selected = False
                    Else
                        CType(_elementsSelectable(i), _3DMCore.Frame).Selected = True
                    End If
                ElseIf TypeOf _elementsSelectable(i) Is _3DMCore.LineFoundation Then
                    If AddInSelection AndAlso CType(_elementsSelectable(i), _3DMCore.LineFoundation).Selected Then
                        CType(_elementsSelectable(i), _3DMCore.LineFoundation).Selected = False
                    Else
                        CType(_elementsSelectable(i), _3DMCore.LineFoundation).Selected = True
                        ' Selecting a foundation sets WallSelected in every context, unlike traces
                        ' and frames.
                        WallSelected = CType(CType(_elementsSelectable(i), _3DMCore.LineFoundation).Wall, _3DMCore.Wall)
                    End If
                ElseIf TypeOf _elementsSelectable(i) Is _3DMCore.TDBPointLoad Then
                    If AddInSelection AndAlso CType(_elementsSelectable(i), _3DMCore.TDBPointLoad).Selected Then
                        CType(_elementsSelectable(i), _3DMCore.TDBPointLoad).Selected = False
                    Else
                        CType(_elementsSelectable(i), _3DMCore.TDBPointLoad).Selected = True
                    End If
                ElseIf TypeOf _elementsSelectable(i) Is _3DMCore.TDBIntersectionInfo Then
                    If AddInSelection AndAlso CType(_elementsSelectable(i), _3DMCore.TDBIntersectionInfo).Selected Then
                        CType(_elementsSelectable(i), _3DMCore.TDBIntersectionInfo).Selected = False
                    Else
                        CType(_elementsSelectable(i), _3DMCore.TDBIntersectionInfo).Selected = True
                    End If
                ElseIf TypeOf (_elementsSelectable(i)) Is _3DMCore.TDBReferenceLine Then
                    ' With reference lines locked the flag is left as it was, and the sync below
                    ' still adds or removes the line according to that flag.
                    If Not model.LockRefLines Then
                        If AddInSelection AndAlso CType(_elementsSelectable(i), _3DMCore.TDBReferenceLine).Selected Then
                            CType(_elementsSelectable(i), _3DMCore.TDBReferenceLine).Selected = False
                        Else
                            CType(_elementsSelectable(i), _3DMCore.TDBReferenceLine).Selected = True
                        End If
                    End If

                End If

                ' selected is read late-bound on Object, so every hit kind must expose it. Kinds
                ' not toggled above are added or removed by the flag they already carry. Removing
                ' an item that is not in the list does nothing.
                If CBool(_elementsSelectable(i).selected) Then
                    ElementsSelected.Add(_elementsSelectable(i))
                Else
                    ElementsSelected.Remove(_elementsSelectable(i))

                End If
            Next

        End If
        ModelOperations.GetWallSelected(model, WallSelected)
    End Sub
    ''' <summary>
    ''' Deletes selected elements, filtered by type; a type of Nothing deletes every kind. Most
    ''' branches record an undo entry after the delete call and drop the element from the selection.
    ''' Some branches leave it selected, such as frame-by-trace, foundation-by-trace and locked
    ''' reference lines. Panels, bodies, frames, point loads, guide lines and reference lines get no
    ''' undo entry here. Traces left with no fill-regular regions are gathered and removed in one
    ''' call at the end.
    ''' </summary>
    Public Shared Sub Delete(model As _3DMCore.Model, type As Type, prefilterContext As BaseLyr.BaseMain.PreFilterContextEnum, Optional currentwall As _3DMCore.Wall = Nothing, Optional IsColumn As Boolean = False, Optional WhatRegionIs As Integer = 0, Optional IsLineFoundation As Boolean = False)
        Dim _lineFoundations As New List(Of LineFoundation)
        Dim EmptyTraces As New List(Of _3DMCore.Trace)
        ' Walks from the end because branches remove the current item. Going backwards keeps the
        ' indices still to visit unchanged.
        For i As Integer = ElementsSelected.Count - 1 To 0 Step -1
            If TypeOf ElementsSelected(i) Is _3DMCore.Trace Then
                Dim trc As _3DMCore.Trace = CType(ElementsSelected(i), _3DMCore.Trace)
                Dim wall As _3DMCore.Wall = CType(trc.wall, _3DMCore.Wall)
                ' With no filter or with the Trace filter, the trace is deleted and recorded for
                ' undo, and then its regions are deleted, highest index first.
                If type Is Nothing Then

                    TraceOperations.Delete(trc)
                    UndoAndRedoOperations.AddUndoForDelete(trc, prefilterContext)

                    For j As Integer = trc.Regions.Count - 1 To 0 Step -1
                        RegionOperations.Delete(trc, trc.Regions.WBRegionCollection(j))
                    Next

                    ElementsSelected.Remove(trc)
                ElseIf type.Equals(GetType(_3DMCore.Trace)) Then

                    TraceOperations.Delete(trc)

                    UndoAndRedoOperations.AddUndoForDelete(trc, prefilterContext)

                    For j As Integer = trc.Regions.Count - 1 To 0 Step -1
                        RegionOperations.Delete(trc, trc.Regions.WBRegionCollection(j))
                    Next

                    ElementsSelected.Remove(trc)
                ElseIf type.Equals(GetType(_3DMCore.LineFoundation)) Then
                    ' Foundations are deleted through a selected trace only when IsLineFoundation
                    ' is False. When it is True they are deleted through selected LineFoundation
                    ' elements further down, so one call never takes both paths. The undo entry
                    ' reads trc.Foundation after the delete. The trace stays selected.
                    If Not IsLineFoundation Then
                        LineFoundationOperations.Delete(trc, _lineFoundations)
                        UndoAndRedoOperations.AddUndoForDelete(trc.Foundation, prefilterContext)
                    End If
                ElseIf type.Equals(GetType(_3DMCore.Frame)) Then                                        'faccio in modo che se vado a selezionare la trace della frame, cioe il muro, me la cancella
                    ' With the Frame filter, a selected trace deletes the geometry frame found on
                    ' it, if any, in Edit context. The trace itself stays selected.
                    Dim GFrame As _3DMCore.TDBGeometryFrame = GFrameOperations.findGFrameOnHeadTrace(model, trc)
                    If GFrame IsNot Nothing Then
                        GFrameOperations.Delete(GFrame, False, , , BaseLyr.BaseMain.PreFilterContextEnum.Edit)
                    End If
                End If

            ElseIf TypeOf ElementsSelected(i) Is _3DMCore.SimpleBody Then
                If type Is Nothing Then

                    SimpleBodyOperations.Delete(ElementsSelected(i))
                    UndoAndRedoOperations.AddUndoForDelete(ElementsSelected(i), prefilterContext)
                    ElementsSelected.Remove(ElementsSelected(i))
                ElseIf type.Equals(GetType(_3DMCore.SimpleBody)) Then
                    SimpleBodyOperations.Delete(ElementsSelected(i))  'il vettore degli elementi selezionati, è costituito da elementi che derivano dalle classi del modello
                    UndoAndRedoOperations.AddUndoForDelete(ElementsSelected(i), prefilterContext)
                    ElementsSelected.Remove(ElementsSelected(i))
                End If
            ElseIf TypeOf ElementsSelected(i) Is _3DMCore.TDBGeometryRegion Then
                If ElementsSelected(i) IsNot Nothing Then
                    Dim currenttrace As _3DMCore.Trace = CType(ElementsSelected(i), _3DMCore.TDBGeometryRegion).Trace
                    Dim currentregion As _3DMCore.TDBGeometryRegion = CType(ElementsSelected(i), _3DMCore.TDBGeometryRegion)
                    ' The region's opening is looked up before the region is deleted. When one
                    ' exists, no undo entry is recorded for a mesh-conditioner region or for a
                    ' region deleted without a filter.
                    Dim opening As _3DMCore.TDBGeometryRegion = RegionOperations.GetOpening(currentregion)

                    ' WhatRegionIs picks the kind: 1 fill regular, 2 mesh conditioner, 3 opening.
                    ' These three cases ignore type. With type Nothing and no kind match, the
                    ' region is deleted only while its trace still holds it, but it always leaves
                    ' the selection.
                    If currentregion.IsFillRegular And WhatRegionIs = 1 Then
                        RegionOperations.Delete(currenttrace, currentregion)
                        UndoAndRedoOperations.AddUndoForDelete(currentregion, prefilterContext)
                        ElementsSelected.Remove(ElementsSelected(i))
                    ElseIf currentregion.IsMeshConditioner And WhatRegionIs = 2 Then
                        RegionOperations.Delete(currenttrace, currentregion)
                        If opening Is Nothing Then
                            UndoAndRedoOperations.AddUndoForDelete(currentregion, prefilterContext)
                        End If
                        ElementsSelected.Remove(ElementsSelected(i))
                    ElseIf currentregion.IsOpening And WhatRegionIs = 3 Then
                        RegionOperations.Delete(currenttrace, currentregion)
                        UndoAndRedoOperations.AddUndoForDelete(currentregion, prefilterContext)
                        ElementsSelected.Remove(ElementsSelected(i))             'devo togliere l'elemento selezionato dal vettore
                    ElseIf type Is Nothing Then
                        If currenttrace.Regions.Contains(currentregion) Then
                            RegionOperations.Delete(currenttrace, currentregion)
                            If opening Is Nothing Then
                                UndoAndRedoOperations.AddUndoForDelete(currentregion, prefilterContext)
                            End If
                        End If
                        ElementsSelected.Remove(ElementsSelected(i))
                    End If
                    ' Runs after every region branch, even one that deleted nothing. The trace is
                    ' queued once if no fill-regular region is left on it.
                    If currenttrace.Regions.CountFillRegulars = 0 Then
                        If Not EmptyTraces.Contains(currenttrace) Then
                            EmptyTraces.Add(currenttrace)
                        End If
                    End If
                End If

            ElseIf TypeOf ElementsSelected(i) Is _3DMCore.TDBGeometryFrame Then
                ' The opening is read before the frame is deleted. A frame that has one gets no
                ' undo entry.
                Dim opening As _3DMCore.TDBGeometryRegion = GFrameOperations.GetOpening(CType(ElementsSelected(i), _3DMCore.TDBGeometryFrame))
                ' With no filter, the frame's own Column flag and currentwall go to Delete. With
                ' the TDBGeometryFrame filter, IsColumn is passed instead, without the wall and in
                ' Edit context. The frame then leaves the selection only when its Column equals
                ' IsColumn.
                If type Is Nothing Then
                    GFrameOperations.Delete(CType(ElementsSelected(i), _3DMCore.TDBGeometryFrame), CType(ElementsSelected(i), _3DMCore.TDBGeometryFrame).Column, , currentwall, prefilterContext)
                    If opening Is Nothing Then
                        UndoAndRedoOperations.AddUndoForDelete(ElementsSelected(i), prefilterContext, currentwall)
                    End If
                    ElementsSelected.Remove(ElementsSelected(i))
                ElseIf type.Equals(GetType(_3DMCore.TDBGeometryFrame)) Then
                    GFrameOperations.Delete(CType(ElementsSelected(i), _3DMCore.TDBGeometryFrame), IsColumn, , , BaseLyr.BaseMain.PreFilterContextEnum.Edit)
                    If opening Is Nothing Then
                        UndoAndRedoOperations.AddUndoForDelete(ElementsSelected(i), prefilterContext, currentwall)
                    End If
                    If CType(ElementsSelected(i), _3DMCore.TDBGeometryFrame).Column = IsColumn Then
                        ElementsSelected.Remove(ElementsSelected(i))
                    End If

                End If
            ElseIf TypeOf ElementsSelected(i) Is _3DMCore.TDBGuideLine Then
                If type Is Nothing OrElse type.Equals(GetType(_3DMCore.TDBGuideLine)) Then
                    GuideLineOperations.Delete(model, ElementsSelected(i))
                    ElementsSelected.Remove(ElementsSelected(i))
                End If
            ElseIf TypeOf ElementsSelected(i) Is _3DMCore.TDBMeshDividerLine Then
                If type Is Nothing OrElse type.Equals(GetType(_3DMCore.TDBMeshDividerLine)) Then
                    MeshDividerLineOperations.Delete(currentwall, ElementsSelected(i))
                    UndoAndRedoOperations.AddUndoForDelete(ElementsSelected(i), prefilterContext, currentwall)
                    ElementsSelected.Remove(ElementsSelected(i))
                End If
            ElseIf TypeOf ElementsSelected(i) Is _3DMCore.TDBMeshLink Then
                If type Is Nothing OrElse type.Equals(GetType(_3DMCore.TDBMeshLink)) Then
                    MeshLinkLineOperations.Delete(currentwall, ElementsSelected(i))
                    UndoAndRedoOperations.AddUndoForDelete(ElementsSelected(i), prefilterContext, currentwall)
                    ElementsSelected.Remove(ElementsSelected(i))
                End If
            ElseIf TypeOf ElementsSelected(i) Is _3DMCore.Panel Then
                If type Is Nothing OrElse type.Equals(GetType(_3DMCore.Panel)) Then
                    PanelOperations.Delete(currentwall, ElementsSelected(i))
                    ElementsSelected.Remove(ElementsSelected(i))
                End If
            ElseIf TypeOf ElementsSelected(i) Is _3DMCore.Body Then
                If type Is Nothing OrElse type.Equals(GetType(_3DMCore.Body)) Then
                    BodyOperations.Delete(currentwall, ElementsSelected(i))
                    ElementsSelected.Remove(ElementsSelected(i))
                End If
            ElseIf TypeOf ElementsSelected(i) Is _3DMCore.Frame Then
                If type Is Nothing OrElse type.Equals(GetType(_3DMCore.Frame)) Then
                    FrameOperations.Delete(currentwall, ElementsSelected(i))
                    ElementsSelected.Remove(ElementsSelected(i))
                End If
            ElseIf TypeOf ElementsSelected(i) Is _3DMCore.TDBPointLoad Then
                If type Is Nothing OrElse type.Equals(GetType(_3DMCore.TDBPointLoad)) Then
                    PointLoadOperations.Delete(currentwall, ElementsSelected(i))
                    ElementsSelected.Remove(ElementsSelected(i))
                End If

            ElseIf TypeOf ElementsSelected(i) Is _3DMCore.TDBIntersectionInfo Then
                If type Is Nothing OrElse type.Equals(GetType(_3DMCore.TDBIntersectionInfo)) Then
                    ' Corners flagged AutoCorner are not deleted: a message is shown and their
                    ' flag is cleared. Both kinds then leave the selection. AutoCorner and
                    ' Selected are late-bound.
                    If ElementsSelected(i).AutoCorner Then
                        ShowMessage.ShowMsg("Impossibile cancellare un ammorsamento d'angolo automatico.", MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                        ElementsSelected(i).Selected = False
                    Else
                        CornerOperations.Delete(ElementsSelected(i))
                        UndoAndRedoOperations.AddUndoForDelete(ElementsSelected(i), prefilterContext)
                    End If
                    ElementsSelected.Remove(ElementsSelected(i))


                End If
            ElseIf TypeOf ElementsSelected(i) Is _3DMCore.LineFoundation Then
                ' AndAlso binds tighter than OrElse, and Not applies to the whole comparison. This
                ' reads as type Nothing, or the LineFoundation filter with IsLineFoundation True.
                If type Is Nothing OrElse type.Equals(GetType(_3DMCore.LineFoundation)) AndAlso Not IsLineFoundation = False Then
                    LineFoundationOperations.Delete(CType(ElementsSelected(i), _3DMCore.WallElement).Trace, _lineFoundations)
                    UndoAndRedoOperations.AddUndoForDelete(ElementsSelected(i), prefilterContext)
                    ElementsSelected.Remove(ElementsSelected(i))
                End If

            ElseIf TypeOf (ElementsSelected(i)) Is _3DMCore.TDBReferenceLine Then
                If type Is Nothing OrElse type.Equals(GetType(_3DMCore.TDBReferenceLine)) Then
                    ' Locked reference lines are neither deleted nor removed from the selection.
                    If Not model.LockRefLines Then
                        ReferenceLineOperations.Delete(model, currentwall, ElementsSelected(i), prefilterContext)
                        ElementsSelected.Remove(ElementsSelected(i))
                    End If
                End If
            End If
        Next
        ' A single queued trace goes to RemoveEmptyTrace and several go to RemoveEmptyTraces. With
        ' none queued, neither is called.
        If EmptyTraces.Count = 1 Then
            TraceOperations.RemoveEmptyTrace(EmptyTraces(0), prefilterContext)

        End If
        If EmptyTraces.Count > 1 Then
            TraceOperations.RemoveEmptyTraces(EmptyTraces, prefilterContext)
        End If

        EmptyTraces.Clear()
    End Sub

    ''' <summary>
    ''' Clears Highlighted and Selected late-bound on every selected element and resets simple-body
    ''' edge highlights. It then empties ElementsSelected and clears the edge highlight of
    ''' ElementInEdit, while keeping ElementInEdit itself.
    ''' </summary>
    Public Shared Sub Unselect()
        For Each c In ElementsSelected
            c.Highlighted = False
            c.Selected = False
            If TypeOf c Is _3DMCore.SimpleBody Then
                CType(c, _3DMCore.SimpleBody).EdgeHighlighted = -1
            End If
        Next
        ElementsSelected.Clear()
        UnHighlightedElementInEdit()
    End Sub


    ''' <summary>
    ''' Clears Selected on every plan and wall guide line directly. ElementsSelected is not touched,
    ''' so lines listed there stay listed.
    ''' </summary>
    Public Shared Sub UnselectElementsAllGuideLine(ByRef model As _3DMCore.Model)
        For Each gLine As TDBGuideLine In model.Elements.PBGuidelines
            gLine.Selected = False
        Next
        For Each gLine As TDBGuideLine In model.Elements.WBGuidelines
            gLine.Selected = False
        Next
    End Sub

    Private Shared Sub UnselectElements(coll As _3DMCore.ElementCollectionBase)
        For Each o As _3DMCore.Element In coll
            o.Selected = False
        Next
    End Sub

    Private Shared Sub UnselectElements(coll As System.Collections.CollectionBase)
        For Each o As _3DMCore.TDBObject In coll
            o.Selected = False
        Next
    End Sub

    ''' <summary>
    ''' Counts selected elements whose runtime type is exactly type; subclasses do not match.
    ''' Regions count only for the kind WhatRegionIs names (1 fill regular, 2 mesh conditioner, 3
    ''' opening), and the default 0 counts none. Frames count as beams for isColumn 0 and as columns
    ''' for 1, and the default -1 counts none. Every other exact match counts once. Example: two
    ''' columns and a beam, with TDBGeometryFrame and isColumn 1, give 2.
    ''' </summary>
    Public Shared Function GetNumOfElements(type As Type, Optional WhatRegionIs As Integer = 0, Optional isColumn As Integer = -1) As Integer  'e mi faccio ritornare il numero di elementi selezionati
        Dim count As Integer = 0
        For i As Integer = 0 To ElementsSelected.Count - 1
            If ElementsSelected(i).GetType Is type Then
                If TypeOf ElementsSelected(i) Is _3DMCore.TDBGeometryRegion Then
                    If WhatRegionIs = 3 Then
                        If CType(ElementsSelected(i), _3DMCore.TDBGeometryRegion).IsOpening Then
                            count += 1
                        End If
                    ElseIf WhatRegionIs = 2 Then
                        If CType(ElementsSelected(i), _3DMCore.TDBGeometryRegion).IsMeshConditioner Then
                            count += 1
                        End If
                    ElseIf WhatRegionIs = 1 Then
                        If CType(ElementsSelected(i), _3DMCore.TDBGeometryRegion).IsFillRegular Then
                            count += 1
                        End If
                    End If
                ElseIf TypeOf ElementsSelected(i) Is _3DMCore.TDBGeometryFrame Then
                    If isColumn = 0 Then
                        If Not CType(ElementsSelected(i), _3DMCore.TDBGeometryFrame).Column Then count += 1
                    ElseIf isColumn = 1 Then
                        If CType(ElementsSelected(i), _3DMCore.TDBGeometryFrame).Column Then count += 1
                    End If
                Else
                    count += 1    'DEVO RITORNARE I NON APERTURE
                End If
            End If
        Next
        Return count
    End Function
    ''' <summary>
    ''' Applies GetListOfElements to the shared selection.
    ''' </summary>
    Public Shared Function GetListOfElementsSelected(type As Type, Optional isOpening As Boolean = False, Optional isFillregular As Boolean = False) As List(Of Object)
        Return GetListOfElements(ElementsSelected, type, isOpening, isFillregular)
    End Function
    ''' <summary>
    ''' Returns the elements whose runtime type is exactly type. Regions are filtered by kind: fill
    ''' regular when isFillregular is set, else opening when isOpening is set, else mesh
    ''' conditioner. Leaving both flags False therefore yields mesh conditioners, not all regions.
    ''' Both flags True returns an empty list at once. Other kinds pass unfiltered.
    ''' </summary>
    Public Shared Function GetListOfElements(Elements As List(Of Object), type As Type, Optional isOpening As Boolean = False, Optional isFillregular As Boolean = False) As List(Of Object)
        Dim TDBr As New List(Of Object)
        If isOpening = True And isFillregular = True Then
            Return TDBr
        End If
        For i As Integer = 0 To Elements.Count - 1
            If Elements(i).GetType Is type Then
                If TypeOf Elements(i) Is _3DMCore.TDBGeometryRegion Then
                    Dim reg As _3DMCore.TDBGeometryRegion = CType(Elements(i), _3DMCore.TDBGeometryRegion)
                    If isFillregular Then
                        If reg.FillRegular Then TDBr.Add(reg)
                    Else
                        If isOpening Then
                            If reg.IsOpening Then TDBr.Add(reg)
                        Else
                            If reg.IsMeshConditioner Then TDBr.Add(reg)
                        End If
                    End If
                Else
                    TDBr.Add(Elements(i))  'ritorno elementi che non sono del tipo opening
                End If
            End If
        Next
        Return TDBr
    End Function

    ''' <summary>
    ''' Generic form: matches the exact runtime type of t with no region-kind or column filter, and
    ''' converts each Object item to t on Add.
    ''' </summary>
    Public Shared Function GetListOfElementsSelected(Of t)() As List(Of t)
        Return GetListOfElements(Of t)(ElementsSelected)
    End Function

    Public Shared Function GetListOfElements(Of t)(Elements As List(Of Object)) As List(Of t)
        Dim type As Type = GetType(t)
        Dim TDBr As New List(Of t)
        For i As Integer = 0 To Elements.Count - 1
            If Elements(i).GetType Is type Then
                TDBr.Add(Elements(i))
            End If
        Next
        Return TDBr
    End Function
    ''' <summary>
    ''' Clears Highlighted on the shared ElementsSelectable list, not on ElementsSelected. Simple
    ''' bodies are skipped, and kinds outside this chain keep their flag.
    ''' </summary>
    Public Shared Sub UnHighlighted()
        For i As Integer = 0 To ElementsSelectable.Count - 1
            If TypeOf ElementsSelectable(i) Is _3DMCore.Trace Then
                CType(ElementsSelectable(i), _3DMCore.Trace).Highlighted = False
            ElseIf TypeOf ElementsSelectable(i) Is _3DMCore.TDBGeometryRegion Then
                CType(ElementsSelectable(i), _3DMCore.TDBGeometryRegion).Highlighted = False
            ElseIf TypeOf ElementsSelectable(i) Is _3DMCore.SimpleBody Then
                Continue For
            ElseIf TypeOf ElementsSelectable(i) Is _3DMCore.TDBGuideLine Then
                CType(ElementsSelectable(i), _3DMCore.TDBGuideLine).Highlighted = False
            ElseIf TypeOf ElementsSelectable(i) Is _3DMCore.TDBGeometryFrame Then
                CType(ElementsSelectable(i), _3DMCore.TDBGeometryFrame).Highlighted = False
            ElseIf TypeOf ElementsSelectable(i) Is _3DMCore.TDBMeshDividerLine Then
                CType(ElementsSelectable(i), _3DMCore.TDBMeshDividerLine).Highlighted = False
            ElseIf TypeOf ElementsSelectable(i) Is _3DMCore.TDBMeshLink Then
                CType(ElementsSelectable(i), _3DMCore.TDBMeshLink).Highlighted = False
            ElseIf TypeOf ElementsSelectable(i) Is _3DMCore.Panel Then
                CType(ElementsSelectable(i), _3DMCore.Panel).Highlighted = False
            ElseIf TypeOf ElementsSelectable(i) Is _3DMCore.Body Then
                CType(ElementsSelectable(i), _3DMCore.Body).Highlighted = False
            ElseIf TypeOf ElementsSelectable(i) Is _3DMCore.Frame Then
                CType(ElementsSelectable(i), _3DMCore.Frame).Highlighted = False
            ElseIf TypeOf ElementsSelectable(i) Is _3DMCore.TDBPointLoad Then
                CType(ElementsSelectable(i), _3DMCore.TDBPointLoad).Highlighted = False
            ElseIf TypeOf ElementsSelectable(i) Is _3DMCore.LineFoundation Then
                CType(ElementsSelectable(i), _3DMCore.LineFoundation).Highlighted = False
            ElseIf TypeOf ElementsSelectable(i) Is _3DMCore.TDBReferenceLine Then
                CType(ElementsSelectable(i), _3DMCore.TDBReferenceLine).Highlighted = False
            ElseIf TypeOf ElementsSelectable(i) Is _3DMCore.TDBIntersectionInfo Then
                CType(ElementsSelectable(i), _3DMCore.TDBIntersectionInfo).Highlighted = False
            End If
        Next
    End Sub
    ''' <summary>
    ''' Clears Highlighted on every plan and wall guide line, whatever is in either shared list.
    ''' </summary>
    Public Shared Sub UnHighlightedAllGuideLine(ByRef model As _3DMCore.Model)
        For Each gLine As TDBGuideLine In model.Elements.PBGuidelines
            gLine.Highlighted = False
        Next
        For Each gLine As TDBGuideLine In model.Elements.WBGuidelines
            gLine.Highlighted = False
        Next
    End Sub

    ''' <summary>
    ''' Returns the selected opening regions in a new collection; the list is already opening-only,
    ''' and the IsOpening test filters it again. When none is selected and mbox is True, a localized
    ''' warning is shown, and the empty collection is still returned.
    ''' </summary>
    Public Shared Function GetSelectedOpenings(Optional mbox As Boolean = True) As _3DMCore.TDBWallRegionCollection
        Dim trcol As New _3DMCore.TDBWallRegionCollection
        Dim TDBr As New List(Of Object)
        TDBr = GetListOfElementsSelected(GetType(_3DMCore.TDBGeometryRegion), True)
        If TDBr.Count < 1 Then
            If mbox Then ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmPlanBuilder", "frmPlanBuilder_Msg178"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
        End If
        For Each reg As _3DMCore.TDBGeometryRegion In TDBr
            If reg.IsOpening Then
                trcol.Add(reg)
            End If
        Next
        Return trcol
    End Function

    ''' <summary>
    ''' Both flags False make GetListOfElements return mesh conditioners, which MeshConditioner then
    ''' filters again. The localized warning follows the same mbox rule as for openings.
    ''' </summary>
    Public Shared Function GetSelectedMeshConditioner(Optional mbox As Boolean = True) As _3DMCore.TDBWallRegionCollection
        Dim trcol As New _3DMCore.TDBWallRegionCollection
        Dim TDBr As New List(Of Object)
        TDBr = GetListOfElementsSelected(GetType(_3DMCore.TDBGeometryRegion), False, False)
        If TDBr.Count < 1 Then
            If mbox Then ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmPlanBuilder", "frmPlanBuilder_Msg192"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
        End If
        For Each reg As _3DMCore.TDBGeometryRegion In TDBr
            If reg.MeshConditioner Then
                trcol.Add(reg)
            End If
        Next
        Return trcol
    End Function
    ''' <summary>
    ''' Same pattern for fill-regular regions, but no warning is shown when none is selected.
    ''' </summary>
    Public Shared Function GetSelectedFillRegion(Optional mbox As Boolean = True) As _3DMCore.TDBWallRegionCollection
        Dim trcol As New _3DMCore.TDBWallRegionCollection
        Dim TDBr As New List(Of Object)
        TDBr = GetListOfElementsSelected(GetType(_3DMCore.TDBGeometryRegion), False, True)
        If TDBr.Count < 1 Then
        End If
        For Each reg As _3DMCore.TDBGeometryRegion In TDBr
            If reg.FillRegular Then
                trcol.Add(reg)
            End If
        Next
        Return trcol
    End Function

    ''' <summary>
    ''' Builds one list from the fill-regular, opening and mesh-conditioner selections, in that
    ''' order, and returns it through TDBr, replacing whatever the caller passed. The returned
    ''' collection holds the same regions. A region matching more than one kind is listed once per
    ''' kind.
    ''' </summary>
    Public Shared Function GetSelectedAllRegions(ByRef TDBr As List(Of Object)) As _3DMCore.TDBWallRegionCollection
        Dim trcol As New _3DMCore.TDBWallRegionCollection
        TDBr = GetListOfElementsSelected(GetType(_3DMCore.TDBGeometryRegion), False, True)
        TDBr.AddRange(GetListOfElementsSelected(GetType(_3DMCore.TDBGeometryRegion), True))
        TDBr.AddRange(GetListOfElementsSelected(GetType(_3DMCore.TDBGeometryRegion)))

        For Each reg As _3DMCore.TDBGeometryRegion In TDBr
            trcol.Add(CType(reg, _3DMCore.TDBWallRegion), False)
        Next
        Return trcol
    End Function
    ''' <summary>
    ''' Returns the selected geometry frames flagged Column. When ListOfColumn is supplied, the same
    ''' frames are appended to it and its earlier contents are kept.
    ''' </summary>
    Public Shared Function GetSelectedColumns(Optional ByRef ListOfColumn As List(Of _3DMCore.TDBGeometryFrame) = Nothing) As _3DMCore.TDBGeometryFrameCollection
        Dim colcol As New _3DMCore.TDBGeometryFrameCollection
        Dim TDBr As New List(Of Object)
        TDBr = GetListOfElementsSelected(GetType(_3DMCore.TDBGeometryFrame), False, False)
        For Each fr In TDBr
            If CType(fr, _3DMCore.TDBGeometryFrame).Column Then
                colcol.Add(fr)
                If ListOfColumn IsNot Nothing Then
                    ListOfColumn.Add(CType(fr, _3DMCore.TDBGeometryFrame))
                End If
            End If
        Next
        Return colcol
    End Function
    ''' <summary>
    ''' Mirror of GetSelectedColumns for frames with Column False, optionally appending them to
    ''' ListOfBeam.
    ''' </summary>
    Public Shared Function GetSelectedBeams(Optional ByRef ListOfBeam As List(Of _3DMCore.TDBGeometryFrame) = Nothing) As _3DMCore.TDBGeometryFrameCollection
        Dim colcol As New _3DMCore.TDBGeometryFrameCollection
        Dim TDBr As New List(Of Object)
        TDBr = GetListOfElementsSelected(GetType(_3DMCore.TDBGeometryFrame), False, False)
        For Each fr In TDBr
            Dim tgfr As _3DMCore.TDBGeometryFrame = CType(fr, _3DMCore.TDBGeometryFrame)
            If Not tgfr.Column Then
                colcol.Add(fr)
                If ListOfBeam IsNot Nothing Then
                    ListOfBeam.Add(tgfr)
                End If
            End If
        Next
        Return colcol
    End Function

    ''' <summary>
    ''' Copies the selected guide lines, matched on exact runtime type, into a new guide-line
    ''' collection.
    ''' </summary>
    Public Shared Function GetSelectedLines() As _3DMCore.TDBGuideLineCollection
        Dim LineFound As New _3DMCore.TDBGuideLineCollection
        Dim LineFoundS As New List(Of Object)
        LineFoundS = GetListOfElementsSelected(GetType(_3DMCore.TDBGuideLine), False, False)
        For Each gurdLine In LineFoundS
            LineFound.Add(CType(gurdLine, _3DMCore.TDBGuideLine))
        Next
        Return LineFound
    End Function

    ''' <summary>
    ''' Copies the selected simple bodies, matched on exact runtime type, into a new collection.
    ''' </summary>
    Public Shared Function GetSelectedSimpleBody() As _3DMCore.SimpleBodyCollection
        Dim bodies As New _3DMCore.SimpleBodyCollection
        Dim bodyList As New List(Of Object)
        bodyList = GetListOfElementsSelected(GetType(_3DMCore.SimpleBody), False, False)
        For Each body In bodyList
            bodies.Add(CType(body, _3DMCore.SimpleBody))
        Next
        Return bodies
    End Function

    ''' <summary>
    ''' Copies the selected traces, matched on exact runtime type, into a new trace collection.
    ''' </summary>
    Public Shared Function GetSelectedTraces() As _3DMCore.TraceCollection
        Dim traceCollection As New _3DMCore.TraceCollection
        Dim traceList As New List(Of Object)
        traceList = GetListOfElementsSelected(GetType(_3DMCore.Trace), False, False)
        For Each o In traceList
            traceCollection.Add(CType(o, _3DMCore.Trace))
        Next
        Return traceCollection
    End Function

    ''' <summary>
    ''' Works only for a selected trace: it marks all the trace's regions Selected and returns them,
    ''' and an unselected trace gives Nothing. ElementsSelected is not updated, so the regions carry
    ''' the flag without being listed there.
    ''' </summary>
    Public Shared Function SelectRegionsByTrace(tr As _3DMCore.Trace) As _3DMCore.TDBWallRegionCollection
        If Not tr.Selected Then Return Nothing
        Dim wcol2 As _3DMCore.TDBWallRegionCollection = New _3DMCore.TDBWallRegionCollection
        For Each reg As _3DMCore.TDBGeometryRegion In tr.Regions
            reg.Selected = True
            wcol2.Add(CType(reg, _3DMCore.TDBWallRegion), False)
        Next
        Return wcol2
    End Function

    ''' <summary>
    ''' Returns a label for item i of ElementsSelectable, not of ElementsSelected, so i must be in
    ''' that list's range. Traces, simple bodies, frames, guide lines, regions, mesh links and
    ''' foundations use localized dictionary entries, and the other listed kinds return fixed
    ''' literals. A region of none of the three kinds, a corner, a reference line or any unlisted
    ''' kind returns an empty string.
    ''' </summary>
    Public Shared Function GetTypeDescription(i As Integer) As String
        If TypeOf ElementsSelectable(i) Is _3DMCore.Trace Then               'traces of plan builder
            Return lang3dm.Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg039") 'traces

        ElseIf TypeOf ElementsSelectable(i) Is _3DMCore.SimpleBody Then
            Return lang3dm.Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg042")

        ElseIf TypeOf ElementsSelectable(i) Is _3DMCore.TDBGeometryFrame Then          'frame of wall builder
            Return lang3dm.Language.GetFromDictionary("TDBWall", "TDBWall_Msg131") 'frame
        ElseIf TypeOf ElementsSelectable(i) Is _3DMCore.TDBGuideLine Then             'guidelines
            Return lang3dm.Language.GetFromDictionary("TDBWall", "TDBWall_Msg134") 'guidelines

        ElseIf TypeOf ElementsSelectable(i) Is _3DMCore.TDBGeometryRegion Then
            ' Fill regular is tested before opening and mesh conditioner, so a region of several
            ' kinds is labelled by the first that matches.
            If CType(ElementsSelectable(i), _3DMCore.TDBGeometryRegion).IsFillRegular Then
                Return lang3dm.Language.GetFromDictionary("TDBWall", "TDBWall_Msg135") 'FillRegular
            ElseIf CType(ElementsSelectable(i), _3DMCore.TDBGeometryRegion).IsOpening Then
                Return lang3dm.Language.GetFromDictionary("TDBWall", "TDBWall_Msg136") 'Opening
            ElseIf CType(ElementsSelectable(i), _3DMCore.TDBGeometryRegion).IsMeshConditioner Then
                Return lang3dm.Language.GetFromDictionary("TDBWall", "TDBWall_Msg137") 'Mesh
            End If

        ElseIf TypeOf ElementsSelectable(i) Is _3DMCore.TDBMeshLink Then               'link
            Return lang3dm.Language.GetFromDictionary("TDBWall", "TDBWall_Msg138")

        ElseIf TypeOf ElementsSelectable(i) Is _3DMCore.LineFoundation Then          'foundation
            Return lang3dm.Language.GetFromDictionary("TDBWall", "TDBWall_Msg222") 'foundation

        ElseIf TypeOf ElementsSelectable(i) Is _3DMCore.TDBMeshDividerLine Then
            Return "Linea di divisione mesh"

        ElseIf TypeOf ElementsSelectable(i) Is _3DMCore.Panel Then
            Return "Pannello deformabile"

        ElseIf TypeOf ElementsSelectable(i) Is _3DMCore.Body Then
            Return "Pannello rigido"

        ElseIf TypeOf ElementsSelectable(i) Is _3DMCore.Frame Then
            Return "Asta"

        ElseIf TypeOf ElementsSelectable(i) Is _3DMCore.TDBPointLoad Then
            Return "Carico di punto"


        End If
        Return ""
    End Function


End Class
