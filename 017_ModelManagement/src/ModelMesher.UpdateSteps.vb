' Holds the update steps that `ModelMesher` runs to bring a model back in line with its geometry
' after edits. `UpdateWalls` picks each flagged wall and hands it to `UpdateMeshWall`. That method
' throws away the wall's panels and bodies, sorts the trace regions, builds vertical and
' horizontal divider lines for each regular region from several sources, and passes everything to
' `MeshRegion`. `UpdateCorners` prunes plan intersections and rebuilds every corner polygon from
' scratch. `FinalizeUpdateModel` drops empty walls and resets the update flags.
' `IdentifyMaschiFasce` and `IdentifyFasceFull` rebuild automatic element groups from wall
' openings and then fill each group with the panels lying inside its bounding box.
#Region " Imports "

Imports System.Math
Imports BaseLyr.BaseMain
Imports _3DMCore
Imports _3DMCore.TDB
Imports Microsoft.VisualBasic.CompilerServices
Imports _3DMCore.TDBSVRecord

#End Region 'Imports

Imports ThemeManagementUI.ThemeManagement
Imports System.IO.Compression
Imports BelleLio.PathBuilder
Imports BaseLyr
Imports lang3dm

Partial Public Class ModelMesher


#Region " Private Shared Methods "
    ''' <summary>
    ''' Removes plan intersections that no longer matter: automatic corners always go, and any other
    ''' entry goes unless a node used by the model is found at its point.
    ''' </summary>
    Private Shared Sub UpdatePlanIntersection(ByVal model As Model)

        Dim TDBIntersectionInfo As TDBIntersectionInfo
        Dim node As Node

        ' Runs backwards because `Remove` takes an index; removing an entry then shifts only
        ' entries that have already been visited.
        For comPlanInt = model.PlanIntersections.Count - 1 To 0 Step -1

            TDBIntersectionInfo = model.PlanIntersections.TDBIntersectionInfoCollection(comPlanInt)

            ' Automatic-corner entries are dropped before any node lookup is done.
            If TDBIntersectionInfo.AutoCorner = True Then
                model.PlanIntersections.Remove(comPlanInt)
                Continue For
            End If

            'verifico se ci sono nodi usati
            node = model.Finder.InspectNode(TDBIntersectionInfo.point.x, TDBIntersectionInfo.point.y, model.BaseLevel, ModelElementFinder.ToleranceType.Minimum)
            ' The other levels are searched only when the base level has no node at the point, and
            ' the search stops at the first used node. If the base level has a node that is
            ' unused, no other level is tried.
            If node Is Nothing Then
                For Each pi As TDBFloorLevel In model.Levels
                    node = model.Finder.InspectNode(TDBIntersectionInfo.point.x, TDBIntersectionInfo.point.y, pi.Level, ModelElementFinder.ToleranceType.Minimum)
                    If Not node Is Nothing Then
                        If model.InfoProvider.IsNodeUsed(node, Nothing, True, 0) Then Exit For
                    End If
                Next
            End If


            ' After the level loop, `node` holds whatever the last inspected level returned. For
            ' example, level A has an unused node and level B has none, so `node` ends as Nothing
            ' and the entry is removed.
            If node Is Nothing OrElse Not model.InfoProvider.IsNodeUsed(node, Nothing, True, 0) Then
                model.PlanIntersections.Remove(comPlanInt)
            End If

        Next
    End Sub
    ''' <summary>
    ''' Recomputes geometric nodes for flagged walls. It accepts any nonzero Id, negative ones
    ''' included, unlike `UpdateWalls`, which needs Id &gt; 0.
    ''' </summary>
    Private Shared Sub Update20(ByVal model As Model)

        For Each wall As Wall In model.Elements.Walls
            If wall.Id <> 0 AndAlso wall.IsToUpdate = True Then
                TraceOperations.SetGeometricNodes(wall)
            End If
        Next

    End Sub
    ''' <summary>
    ''' With `suspend` set, no wall is remeshed. Otherwise every flagged wall with a positive Id is
    ''' rebuilt by `UpdateMeshWall` with the same frame nodes and wall ids.
    ''' </summary>
    Private Shared Sub UpdateWalls(ByRef model As Model, ByVal suspend As Boolean, ByVal GframesNodes As List(Of Node), ByVal ShowFrmWait As Boolean, ByVal _frmWait As frmWait, ByVal wallsId As List(Of Integer))
        Dim i As Integer
        i = 0

        For Each wall As Wall In model.Elements.Walls

            If Not suspend AndAlso wall.Id > 0 AndAlso wall.IsToUpdate Then
                i += 1
                If ShowFrmWait = True Then
                    ' The counter counts only the walls actually updated, while the total passed
                    ' is the count of all walls.
                    _frmWait.SetString(Language.GetFromDictionary("frmWait", "Aggiornamentoparete") & wall.Id.ToString & "...", i, model.Elements.Walls.Count)
                End If

                UpdateMeshWall(model, wall, GframesNodes, wallsId)

            End If

        Next


    End Sub
    ''' <summary>
    ''' Rebuilds one wall's mesh. It removes the current panels and bodies, keeping their user
    ''' control nodes, and sorts the trace regions into regular, opening and conditioner lists. For
    ''' each regular region it builds divider lines and calls `MeshRegion`. Afterwards it adds
    ''' local-mesh bodies for conditioner regions.
    ''' </summary>
    Private Shared Sub UpdateMeshWall(ByRef model As Model, ByRef Wall As Wall, ByVal GframesNodes As List(Of Node), ByVal wallsId As List(Of Integer))

        Dim EvenRegions As New List(Of TDBGeometryRegion)
        Dim OpeninRegions As New List(Of TDBGeometryRegion)
        Dim ConditionerRegions As New List(Of TDBGeometryRegion)
        Dim FreeRegions As New List(Of TDBGeometryRegion)
        Dim unit_mesh As New List(Of TDBGeometryRegion)
        Dim ProLinesH As New List(Of TDBMeshDividerLine)
        Dim ProLinesV As New List(Of TDBMeshDividerLine)
        Dim exit0 As Boolean

        ' This shared list is reset for each wall, so control nodes saved from the previous wall's
        ' panels and bodies do not carry over.
        UserControlNodeTemp = New List(Of Node)

        ' Walks backwards because `RemovePanel` shrinks the same collection that is being indexed.
        ' The user control node is saved before removal, while the panel still holds it.
        For u = (Wall.Elements.Panels.Count - 1) To 0 Step -1
            Dim panel As Panel
            panel = Wall.Elements.Panels.PanelCollection(u)

            If Not panel.UserControlNode Is Nothing Then
                SaveUserControlNode(panel)
            End If

            Wall.RemovePanel(panel, True)
        Next

        For u = (Wall.Elements.Bodies.Count - 1) To 0 Step -1
            Dim body As Body
            body = Wall.Elements.Bodies.BodyCollection(u)

            If Not body.UserControlNode Is Nothing Then
                SaveUserControlNode(body)
            End If

            Wall.RemoveBody(body, True)
        Next

        ' The checks are ordered, so a region flagged both `FillRegular` and `IsOpening` is
        ' treated only as regular. Regions with none of the three flags are ignored for meshing.
        For Each Trace As Trace In Wall.Traces
            For u = 0 To Trace.Regions.Count - 1
                Dim Region As TDBGeometryRegion = CType(Trace.Regions.WBRegionCollection(u), TDBGeometryRegion)
                RegionOperations.UpdateGlobalPoint(Region)
                If Region.FillRegular Then
                    EvenRegions.Add(Region)
                ElseIf Region.IsOpening Then
                    RegionOperations.SetOffsetPoints(Region)
                    OpeninRegions.Add(Region)
                ElseIf Region.MeshConditioner Then
                    RegionOperations.SetOffsetPoints(Region)
                    ConditionerRegions.Add(Region)
                End If
            Next
        Next

        Dim Cmaxx As Single = Wall.GetMaxX + 10 ' aggiunto per evitare mesh sul filo dell'estremità della parete
        Dim Cminx As Single = Wall.GetMinX - 10
        Dim Cmaxy As Single = Wall.GetMaxY + 10
        Dim Cminy As Single = Wall.GetMinY - 10

        ' This list is not cleared between regular regions, so whatever `AddAndCheckStateRegion`
        ' stores in it builds up over the whole loop.
        Dim ListIndexContains As New List(Of Integer)

        ' These upper bounds are -1 when a list is empty, which makes the loops that use them run
        ' zero times.
        Dim ncycleout As Integer = EvenRegions.Count - 1
        Dim nunit_open As Integer = OpeninRegions.Count - 1
        Dim nunitr As Integer = ConditionerRegions.Count - 1

        ' Each regular region is meshed on its own. Its opening and conditioner sublists and both
        ' divider-line lists are rebuilt from empty on every pass.
        For aa = 0 To ncycleout

            Dim EvenReg As TDBGeometryRegion = EvenRegions.Item(aa)

            SetNodiTemp(EvenReg, True)

            FreeRegions.Clear()
            Call AddAndCheckStateRegion(EvenReg, FreeRegions, nunit_open, OpeninRegions, ListIndexContains)

            unit_mesh.Clear()
            Call AddAndCheckStateRegion(EvenReg, unit_mesh, nunitr, ConditionerRegions, ListIndexContains)

            ProLinesV.Clear()
            ProLinesH.Clear()
            ' The wall's own divider lines are re-read for every regular region. A line that is
            ' neither vertical (within 0.01) nor horizontal gets `ErrorState` set and is left out
            ' of the mesh.
            For nlines = 0 To Wall.MeshDividerLines.Count - 1
                Dim meshline As TDBMeshDividerLine = Wall.MeshDividerLines(nlines)
                SetNodiTemp(meshline)
                If meshline.IsVertical(0.01F) Then
                    ProLinesV.Add(meshline)
                    meshline.ErrorState = False
                ElseIf meshline.IsHorizontal Then
                    ProLinesH.Add(meshline)
                    meshline.ErrorState = False
                Else
                    meshline.ErrorState = True
                End If
            Next

            ' Each point load on a trace foundation adds a vertical divider spanning the padded
            ' wall height. Worked example: a relative foundation with p0.x=100, p1.x=500, length
            ' 400 and a load at 0.25 gives 0.25*400=100, then +100, so the line sits at x=200.
            For Each Trace As Trace In Wall.Traces
                If Not Trace.Foundation Is Nothing Then
                    Dim LunghFond As Single = Trace.Foundation.GetTotalLength
                    If Not Trace.Foundation.PointLoad Is Nothing Then
                        For Each fixing In Trace.Foundation.PointLoad
                            If fixing Is Nothing Then Continue For
                            Dim pos As Single
                            If Trace.Foundation.LineFondationMaster Is Nothing Then
                                If Trace.Foundation.IsRelative Then
                                    pos = fixing.Position * LunghFond
                                Else
                                    pos = fixing.Position
                                End If
                            Else
                                pos = fixing.Position + Trace.Foundation.p0.x
                            End If

                            'correzione per fondazione spezzata 
                            If Trace.Foundation.LineFondationMaster Is Nothing Then
                                If Trace.Foundation.p1.x - Trace.Foundation.p0.x > 0 Then
                                    pos += Trace.Foundation.p0.x
                                Else
                                    pos -= Trace.Foundation.p0.x
                                End If
                            End If

                            'verifico se posso inserire la linea di suddivisione
                            If pos - Trace.Foundation.p0.x <= 0.0001 OrElse Trace.Foundation.p1.x - pos <= 0.0001 Then Continue For

                            Dim newmeshline As New TDBMeshDividerLine(Nothing, pos, Cminy, pos, Cmaxy)
                            SetNodiTemp(newmeshline)
                            ProLinesV.Add(newmeshline)
                        Next
                    End If 'Not Trace.Foundation.PointLoad Is Nothing Then
                End If
            Next 'For Each Trace As Trace In Wall.Traces

            ' A wall point load inside the region adds a vertical line at its x unless one of the
            ' four sorted region corners already has exactly that x. A horizontal line is added
            ' the same way for y. The comparison is exact equality with no tolerance.
            For Each pointload As TDBPointLoad In Wall.PointLoads
                If EvenReg.IsOnRegion(pointload.p0) Then
                    exit0 = True
                    For vert0 = 0 To 3
                        If EvenReg.NodiSorted(vert0).x = pointload.p0.x Then
                            exit0 = False
                        End If
                    Next
                    If exit0 Then
                        'verifico se posso inserire la linea di suddivisione
                        Dim newmeshline As New TDBMeshDividerLine(Nothing, pointload.p0.x, Cminy, pointload.p0.x, Cmaxy)
                        SetNodiTemp(newmeshline)
                        ProLinesV.Add(newmeshline)
                    End If

                    exit0 = True
                    For orizz0 = 0 To 3
                        If EvenReg.NodiSorted(orizz0).y = pointload.p0.y Then
                            exit0 = False
                        End If
                    Next
                    If exit0 Then
                        'verifico se posso inserire la linea di suddivisione
                        Dim newmeshline As New TDBMeshDividerLine(Nothing, Cminx, pointload.p0.y, Cmaxx, pointload.p0.y)
                        SetNodiTemp(newmeshline)
                        ProLinesH.Add(newmeshline)
                    End If
                End If
            Next 'For Each pointload As TDBPointLoad In Wall.PointLoads

            Dim idwall As Integer = Wall.Id
            ' Frame nodes that lie in this wall are turned into wall-local points. The lines they
            ' produce span only the region's trace between pt1 and pt2, not the padded box.
            ' `wallsId` is read with `j` in step with `GframesNodes`, and `j` advances for every
            ' node, so both lists must be the same length and in the same order.
            If Not GframesNodes Is Nothing Then
                Dim nodofix As TDBPoint

                Dim j As Integer = 0
                For Each nodoFread As Node In GframesNodes
                    nodofix = Nothing
                    If Wall.Contains(nodoFread) Then
                        nodofix = New TDBPoint(Wall.ConvertFromGlobalToWB(nodoFread.GetAsVector3F))

                        exit0 = True
                        For vert0 = 0 To 3
                            If EvenReg.NodiSorted(vert0).x = nodofix.x Then
                                exit0 = False
                                'verifico se posso inserire la linea di suddivisione
                                Exit For
                            End If
                        Next
                        If exit0 Then
                            If TraceOperations.isTraceAtPoint(EvenReg.Trace, nodofix, PreFilterContextEnum.MapIsDrawnOnSnapModel1) Then
                                Dim newmeshline As New TDBMeshDividerLine(Nothing, nodofix.x, EvenReg.Trace.pt1.y, nodofix.x, EvenReg.Trace.pt2.y)
                                SetNodiTemp(newmeshline)
                                ' The vertical line is dropped when the id paired with this node
                                ' equals the current wall's id. The horizontal line below has no
                                ' such check.
                                If Not idwall = wallsId(j) Then ProLinesV.Add(newmeshline)
                            End If
                        End If
                        exit0 = True
                        For orizz0 = 0 To 3
                            If EvenReg.NodiSorted(orizz0).y = nodofix.y Then
                                exit0 = False
                                Exit For
                            End If
                        Next

                        If exit0 Then

                            If TraceOperations.isTraceAtPoint(EvenReg.Trace, nodofix, PreFilterContextEnum.MapIsDrawnOnSnapModel1) Then
                                'verifico se posso inserire la linea di suddivisione
                                Dim newmeshline As New TDBMeshDividerLine(Nothing, EvenReg.Trace.pt1.x, nodofix.y, EvenReg.Trace.pt2.x, nodofix.y)
                                SetNodiTemp(newmeshline)
                                ProLinesH.Add(newmeshline)
                            End If
                        End If
                    End If
                    j += 1
                Next

            End If

            ' All lines collected for this region, including ones that fall outside it, are passed
            ' together. `MeshRegion` receives `EvenReg` both as the region to mesh and as its
            ' final argument.
            MeshRegion(model, EvenReg, FreeRegions, unit_mesh, ProLinesH, ProLinesV, True, EvenReg)

        Next

        ' After all regular regions are meshed, each conditioner region whose local mesh has the
        ' General purpose gets one body per local-mesh element, placed through the wall's main
        ' reference system. Entries with no local mesh are skipped.
        For Each FreeReg As TDBGeometryRegion In ConditionerRegions

            If FreeReg Is Nothing OrElse FreeReg.LocalMesh Is Nothing Then
                Continue For
            End If
            If FreeReg.LocalMesh.Purpose = LocalMesh.PurposeEnum.General Then
                For Each el As LocalMeshElement In FreeReg.LocalMesh.Elements
                    AddBody(FreeReg.Trace.wall, el.RelativePoints, Wall.MainReferenceSystem, FreeReg)
                Next
            End If


        Next

        ' Runs once per wall, after all of its panels and bodies have been created.
        ApplicaCerotto(Wall)

    End Sub
    ''' <summary>
    ''' Does work only when `UpdateAll` or `FromClosing` is set; `firstPass` is True just above and
    ''' never changes. `ncurr` is passed ByRef and advances by one, so the caller's progress step
    ''' moves on. The body flags are reset only when `suspend` is off.
    ''' </summary>
    Public Shared Sub UpdateFloors(ByRef model As Model, ByVal suspend As Boolean, ByVal UpdateAll As Boolean, ByVal FromClosing As Boolean, ByVal ShowFrmWait As Boolean, ByVal _frmWait As frmWait, ByRef ncurr As Integer)

        Dim firstPass As Boolean = True

        If UpdateAll Or FromClosing Then
            If firstPass Then
                CompoundBodyOperations.IsToUpdate(model, UpdateAll)
                CompoundBodyOperations.TryToUpdateCBodies(model)
                SimpleBodyOperations.UpdateFloorAmmorsAndCNodes(model, UpdateAll, False, _frmWait, ShowFrmWait)
                ncurr += 1
                TraceOperations.UpdateTraceFloorAmmors(model, UpdateAll)

                If Not suspend Then
                    CompoundBodyOperations.SetAllCbodiesIsToUpdate(model)
                    SimpleBodyOperations.SetAllSBodiesIsToUpdate(model)
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' The polygon collection is emptied first, so user-defined and automatic corner polygons are
    ''' both regenerated on every call. Thick frames are then generated from the fresh set.
    ''' Intersections are pruned before the polygons are built.
    ''' </summary>
    Private Shared Sub UpdateCorners(ByRef model As Model)
        model.Elements.TFPolygons.Clear()

        UpdatePlanIntersection(model)

        'aggiornamento angoli automatici e definiti dall'utente
        UpdateUserTFPolygons(model)

        UpdateAutoTFPolygons(model)

        model.Elements.TFPolygons.GenerateThickFrames(model)

    End Sub
    ''' <summary>
    ''' Does nothing while `suspend` is set. Otherwise it removes walls with a positive Id that have
    ''' no traces or are empty, logs each removal, resets the wall and frame update flags, and
    ''' clears `SomeToUpdate`.
    ''' </summary>
    Private Shared Sub FinalizeUpdateModel(ByRef model As Model, ByVal suspend As Boolean)

        If Not suspend Then

            ' Loops backwards because `RemoveWall` shrinks the collection being indexed. Walls
            ' with Id ≤ 0 are never removed here.
            For w = model.Elements.Walls.Count - 1 To 0 Step -1
                Dim wall As Wall = model.Elements.Walls.WallCollection(w)
                If Not wall.Id > 0 Then
                    Continue For
                End If
                If wall.Traces.Count = 0 OrElse wall.IsEmpty Then
                    model.Elements.RemoveWall(wall)
                    Logger.Log("Rimossa parete " & wall.Id.ToString & ".")
                End If
            Next
            WallOperations.SetAllWallIsToUpdate(model)
            GFrameOperations.SetAllGFrameIsToUpdate(model)
            model.SomeToUpdate = False
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Creates the shared wait form only on first use. It is shown over `_frm` when that is set,
    ''' otherwise over the form's own parent. If neither exists the form is not shown, but its text
    ''' and progress (`ncurr` of `nlog`, default 1 of 1) are still set.
    ''' </summary>
    Public Shared Sub InitFrmWait(ByVal ShowFrmWait As Boolean, ByVal maintext As String, ByVal subtext As String, _
                                  Optional nlog As Integer = 1, Optional ncurr As Integer = 1)

        If ShowFrmWait Then
            If FormWait.frmWait Is Nothing Then
                FormWait.frmWait = New frmWait
            End If
            If _frm IsNot Nothing Then
                FormWait.ShowFrmWait(_frm, True, maintext, 100)
            ElseIf FormWait.frmWait.MyParentForm IsNot Nothing Then
                FormWait.ShowFrmWait(FormWait.frmWait.MyParentForm, True, maintext, 100)
            End If

            FormWait.frmWait.SetString(subtext, ncurr, nlog)
            ncurr += 1
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds automatic groups for every wall with a positive Id, or only for `singleWall` when
    ''' it is given, matched by reference. `OnlyPiers` selects the work: -1 runs both additions, 0
    ''' only `AddMaschiToWall`, 1 only `AddFasceToWall`. Any other value adds nothing, but the panel
    ''' pass below still runs.
    ''' </summary>
    Public Shared Sub IdentifyMaschiFasce(ByVal model As Model, Optional ByVal ShowFrmWait As Boolean = False,
                                   Optional ByVal singleWall As Wall = Nothing,
                                   Optional ByVal OnlyPiers As Integer = -1, Optional deleteExist As Boolean = True)
        Dim i As Integer

        i = 0
        For Each wall As Wall In model.Elements.Walls
            If Not (singleWall Is Nothing OrElse wall Is singleWall) Then Continue For
            If wall.Id <= 0 Then Continue For
            If ShowFrmWait = True Then
                Dim _frmwait As frmWait = FormWait.frmWait
                _frmwait.SetString("Individuazione dei maschi e delle fasce: wall " & wall.Id.ToString, i, model.Elements.Walls.Count)
            End If
            i += 1
            ' With `deleteExist` False, existing groups are kept and new ones are added alongside
            ' them. Custom groups are never deleted, and only walls with `AutomaticGroups` lose
            ' their groups.
            If deleteExist Then
                ' Runs backwards so that `RemoveAt(j)` does not skip the group that follows.
                For j = model.Elements.ElementGroups.Count - 1 To 0 Step -1
                    Dim EG As ElementGroup
                    EG = model.Elements.ElementGroups.ElementGroupCollection(j)
                    If EG.Custom Then
                        Continue For
                    End If

                    If wall.AutomaticGroups AndAlso EG.BelongsToWall(wall) Then
                        model.Elements.ElementGroups.RemoveAt(j)
                    End If
                Next
            End If

            ' Openings are gathered from every trace of the wall. Their global and offset points
            ' are refreshed first, so the group builders work with current geometry.
            Dim UnitOpenings As New List(Of TDBGeometryRegion)
            For Each Trace As Trace In wall.Traces
                For cy = 0 To Trace.Regions.Count - 1
                    Dim Region As TDBGeometryRegion = CType(Trace.Regions.WBRegionCollection(cy), TDBGeometryRegion)
                    RegionOperations.UpdateGlobalPoint(Region)
                    If Region.IsOpening Then
                        RegionOperations.SetOffsetPoints(Region)
                        UnitOpenings.Add(Region)
                    End If
                Next
            Next

            Dim numFascia As Integer = 0
            Dim numMaschio As Integer = 0

            If OnlyPiers = -1 Or OnlyPiers = 0 Then
                'determinazione dei maschi
                AddMaschiToWall(wall, UnitOpenings, numMaschio)
            End If

            ' The second addition also requires `model.GetOneOfUs()` to return True, whatever
            ' `OnlyPiers` says.
            If (OnlyPiers = -1 Or OnlyPiers = 1) AndAlso model.GetOneOfUs() Then
                'determinazione delle fasce
                AddFasceToWall(wall, UnitOpenings, numFascia)
            End If

        Next

        'selezione di tutti i pannelli degli elementGroups
        Dim minx0 As Single, maxx0 As Single, miny0 As Single, maxy0 As Single
        Dim minx1 As Single, maxx1 As Single, miny1 As Single, maxy1 As Single

        ' This pass covers every group in the model, not only those of `singleWall`. A group
        ' flagged `IsToUpdate` takes each panel of its parent wall whose extent fits inside the
        ' group's extent widened by `TDBTolerance` on every side.
        For j = model.Elements.ElementGroups.Count - 1 To 0 Step -1
            Dim EG As ElementGroup
            EG = model.Elements.ElementGroups.ElementGroupCollection(j)

            If EG.IsToUpdate Then
                EG.GetExtremeAbscissa(minx0, maxx0, miny0, maxy0)

                'seleziono tutti i panels che cadono nella zona
                Dim wall As Wall
                wall = EG.GetWallParent

                If Not wall Is Nothing Then
                    For Each pn As Panel In wall.Elements.Panels
                        Call PanelOperations.GetExtremeAbscissa(pn, minx1, maxx1, miny1, maxy1)

                        ' Example: with a group spanning x 0..100 and a tolerance of 0.5, a panel
                        ' spanning -0.3..100.4 is added, but one spanning 99..101 is not, because
                        ' 101 > 100.5. The y range must pass too.
                        If minx0 - model.Finder.TDBTolerance <= minx1 AndAlso maxx1 <= maxx0 + model.Finder.TDBTolerance AndAlso _
                            miny0 - model.Finder.TDBTolerance <= miny1 AndAlso maxy1 <= maxy0 + model.Finder.TDBTolerance Then
                            EG.Add(pn)

                        End If
                    Next
                End If
            End If

            ' A non-custom group still empty after the panel pass is removed, including groups
            ' that were not flagged for update. Custom groups stay even when empty.
            If Not EG.Custom AndAlso EG.GroupIsEmpty Then
                model.Elements.ElementGroups.RemoveAt(j)
            End If

            i += 1
        Next

    End Sub

    ''' <summary>
    ''' Works like `IdentifyMaschiFasce` but always deletes the existing automatic groups of each
    ''' chosen wall. It adds only through `AddFasceFullToWall`, and only when `model.GetOneOfUs()`
    ''' returns True.
    ''' </summary>
    Public Shared Sub IdentifyFasceFull(ByVal model As Model, Optional ByVal ShowFrmWait As Boolean = False, Optional ByVal singleWall As Wall = Nothing)
        Dim i As Integer

        i = 0
        For Each wall As Wall In model.Elements.Walls
            If Not (singleWall Is Nothing OrElse wall Is singleWall) Then Continue For
            If wall.Id <= 0 Then Continue For
            If ShowFrmWait = True Then
                Dim _frmwait As frmWait = FormWait.frmWait
                _frmwait.SetString("Individuazione delle fasce: wall " & wall.Id.ToString, i, model.Elements.Walls.Count)
            End If
            i += 1
            For j = model.Elements.ElementGroups.Count - 1 To 0 Step -1
                Dim EG As ElementGroup
                EG = model.Elements.ElementGroups.ElementGroupCollection(j)
                If EG.Custom Then
                    Continue For
                End If

                ' A group is removed only when the wall uses automatic groups and the group
                ' belongs to it. Custom groups are skipped before this test.
                If wall.AutomaticGroups AndAlso EG.BelongsToWall(wall) Then
                    model.Elements.ElementGroups.RemoveAt(j)
                End If
            Next

            ' Uses the same opening collection as `IdentifyMaschiFasce`, refreshing global and
            ' offset points before the regions are listed.
            Dim UnitOpenings As New List(Of TDBGeometryRegion)
            For Each Trace As Trace In wall.Traces
                For cy = 0 To Trace.Regions.Count - 1
                    Dim Region As TDBGeometryRegion = CType(Trace.Regions.WBRegionCollection(cy), TDBGeometryRegion)
                    RegionOperations.UpdateGlobalPoint(Region)
                    If Region.IsOpening Then
                        RegionOperations.SetOffsetPoints(Region)
                        UnitOpenings.Add(Region)
                    End If
                Next
            Next

            Dim numFascia As Integer = 0

            If model.GetOneOfUs() Then
                'determinazione delle fasce
                AddFasceFullToWall(wall, UnitOpenings, numFascia)
            End If

        Next

        'selezione di tutti i pannelli degli elementGroups
        Dim minx0 As Single, maxx0 As Single, miny0 As Single, maxy0 As Single
        Dim minx1 As Single, maxx1 As Single, miny1 As Single, maxy1 As Single

        ' Uses the same panel assignment and empty-group cleanup as `IdentifyMaschiFasce`, over
        ' all groups in the model.
        For j = model.Elements.ElementGroups.Count - 1 To 0 Step -1
            Dim EG As ElementGroup
            EG = model.Elements.ElementGroups.ElementGroupCollection(j)

            If EG.IsToUpdate Then
                EG.GetExtremeAbscissa(minx0, maxx0, miny0, maxy0)

                'seleziono tutti i panels che cadono nella zona
                Dim wall As Wall
                wall = EG.GetWallParent

                If Not wall Is Nothing Then
                    For Each pn As Panel In wall.Elements.Panels
                        Call PanelOperations.GetExtremeAbscissa(pn, minx1, maxx1, miny1, maxy1)

                        ' A panel is added only when its extent lies within the group's extent
                        ' widened by `TDBTolerance` on every side.
                        If minx0 - model.Finder.TDBTolerance <= minx1 AndAlso maxx1 <= maxx0 + model.Finder.TDBTolerance AndAlso _
                            miny0 - model.Finder.TDBTolerance <= miny1 AndAlso maxy1 <= maxy0 + model.Finder.TDBTolerance Then
                            EG.Add(pn)

                        End If
                    Next
                End If
            End If

            ' Empty non-custom groups are removed, so a group that matched no panel does not
            ' survive the rebuild.
            If Not EG.Custom AndAlso EG.GroupIsEmpty Then
                model.Elements.ElementGroups.RemoveAt(j)
            End If

            i += 1
        Next

    End Sub

End Class
