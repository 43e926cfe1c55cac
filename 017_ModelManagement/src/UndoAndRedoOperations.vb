' Keeps one shared undo list, UndoAddedObj, that holds two kinds of entry: live model objects that
' were added (undone by deleting them) and Object arrays that record deleted objects (undone by
' rebuilding them). AddUndoForDelete builds those arrays from a live object, with slot 0 holding
' the object's type as a tag and slot 1 a description. DeleteFromUndoList walks the newest entries
' backwards and dispatches on each entry's runtime type. Arrays fall through to UndoDeleteObject,
' which reads the slots in the same layout AddUndoForDelete wrote them. The two methods must be
' changed together whenever a slot is added or moved.
Imports _3DMCore
Imports BaseLyr
Imports BelleLio
Imports System.Math
Imports lang3dm
Imports LicenseUti
Imports ThemeManagementUI
Public Class UndoAndRedoOperations
    ''' <summary>
    ''' Shared by every caller, so each undo step reads and shrinks the same list; the newest entry
    ''' is always last.
    ''' </summary>
    Public Shared UndoAddedObj As New List(Of Object)
    ''' <summary>
    ''' Undoes the last nElem entries, newest first; nElem must not exceed the list count.
    ''' currentwall is only read by the wall-level branches and by UndoDeleteObject.
    ''' </summary>
    Public Shared Sub DeleteFromUndoList(ByVal model As Model, ByVal nElem As Integer, ByVal prefilterContext As BaseMain.PreFilterContextEnum, Optional ByRef currentwall As Wall = Nothing, Optional ByVal IsLineFoundation As Boolean = False)
        If UndoAddedObj.Count <> 0 Then
            Dim lineFoundationTrovate As New List(Of LineFoundation)
            ' VB evaluates the bounds once, at the start of the loop. Removing the entry at i only
            ' shifts entries above i, and those have already been visited, so lower indices stay
            ' valid.
            For i = UndoAddedObj.Count - 1 To UndoAddedObj.Count - nElem Step -1
                ' Recorded arrays match none of the live types below, so they always reach the
                ' final Else branch.
                If TypeOf (UndoAddedObj(i)) Is Trace Then
                    Dim t1 As Trace = CType(UndoAddedObj(i), _3DMCore.Trace)
                    ' The wall is read before the trace is deleted, so it can still be checked
                    ' after the deletion.
                    Dim tw As Wall = t1.wall
                    TraceOperations.Delete(t1, False, True)
                    ' In this context a wall that is left with no traces is removed from the model
                    ' too, so no empty wall survives the undo.
                    If prefilterContext = BaseMain.PreFilterContextEnum.CanaliSuParete Then
                        If tw.Traces Is Nothing OrElse tw.Traces.Count = 0 Then
                            model.Elements.Walls.RemoveObj(tw)
                        End If
                    End If
                ElseIf TypeOf (UndoAddedObj(i)) Is SimpleBody Then
                    SimpleBodyOperations.Delete(CType(UndoAddedObj(i), SimpleBody))
                ElseIf TypeOf (UndoAddedObj(i)) Is TDBGeometryRegion Then
                    Dim t1 As Trace = CType(UndoAddedObj(i), TDBGeometryRegion).Trace
                    Dim r1 As TDBGeometryRegion = CType(UndoAddedObj(i), TDBGeometryRegion)
                    ' CASO DI INTRADOSSO DI UN VANO
                    If r1.Finishment IsNot Nothing AndAlso r1.Finishment.Finishment <> OpeningFinishment.FinishmentEnum.None AndAlso r1.Finishment.gframes IsNot Nothing Then
                        ' Walked from last to first, so the loop stays valid if each Delete
                        ' shrinks the gframes collection.
                        For l = r1.Finishment.gframes.Count - 1 To 0 Step -1
                            GFrameOperations.Delete(r1.Finishment.gframes(l), False, r1, Nothing, BaseMain.PreFilterContextEnum.Pareti)
                        Next
                    End If
                    ' Rimozione arco di finitura verticale
                    If r1.Finishment2 IsNot Nothing Then
                        ' The vertical finishing arch is a separate region on the same trace, so
                        ' it is removed explicitly before the region itself.
                        t1.Regions.RemoveObj(r1.Finishment2.Arch)
                    End If
                    ' The related opening keeps a reference to this finishing; clearing it keeps
                    ' the opening from pointing at a region that is about to be deleted.
                    Dim rtrovata As TDBGeometryRegion = RegionOperations.GetOpening(r1)
                    If rtrovata IsNot Nothing Then
                        If rtrovata.Finishment2 IsNot Nothing Then
                            rtrovata.Finishment2 = Nothing
                        End If
                    End If
                    RegionOperations.Delete(t1, r1)
                ElseIf TypeOf (UndoAddedObj(i)) Is TDBGeometryFrame Then
                    Dim gf As TDBGeometryFrame = CType(UndoAddedObj(i), TDBGeometryFrame)
                    ' The frame's own Column flag is passed through, so columns and beams are
                    ' deleted the same way they were created.
                    GFrameOperations.Delete(CType(UndoAddedObj(i), TDBGeometryFrame), gf.Column, Nothing, Nothing, BaseMain.PreFilterContextEnum.Pareti)
                ElseIf TypeOf (UndoAddedObj(i)) Is TDBGuideLine Then
                    GuideLineOperations.Delete(model, UndoAddedObj(i))
                    RemoveFromUndoList(UndoAddedObj(i))
                ElseIf TypeOf (UndoAddedObj(i)) Is TDBMeshDividerLine Then
                    MeshDividerLineOperations.Delete(currentwall, CType(UndoAddedObj(i), TDBMeshDividerLine))
                ElseIf TypeOf (UndoAddedObj(i)) Is TDBMeshLink Then
                    MeshLinkLineOperations.Delete(currentwall, CType(UndoAddedObj(i), TDBMeshLink))
                ElseIf TypeOf (UndoAddedObj(i)) Is Panel Then
                    PanelOperations.Delete(currentwall, UndoAddedObj(i))
                    RemoveFromUndoList(UndoAddedObj(i))
                ElseIf TypeOf (UndoAddedObj(i)) Is Body Then
                    BodyOperations.Delete(currentwall, UndoAddedObj(i))
                    RemoveFromUndoList(UndoAddedObj(i))
                ElseIf TypeOf (UndoAddedObj(i)) Is Frame Then
                    FrameOperations.Delete(currentwall, UndoAddedObj(i))
                    RemoveFromUndoList(UndoAddedObj(i))
                ElseIf TypeOf (UndoAddedObj(i)) Is TDBPointLoad Then
                    PointLoadOperations.Delete(currentwall, UndoAddedObj(i))
                    RemoveFromUndoList(UndoAddedObj(i))
                ElseIf TypeOf (UndoAddedObj(i)) Is TDBIntersectionInfo Then
                    CornerOperations.Delete(CType(UndoAddedObj(i), TDBIntersectionInfo))
                ElseIf TypeOf (UndoAddedObj(i)) Is LineFoundation Then
                    LineFoundationOperations.Delete(CType(UndoAddedObj(i), LineFoundation).Trace, lineFoundationTrovate)
                ElseIf TypeOf (UndoAddedObj(i)) Is TDBReferenceLine Then
                    ' While reference lines are locked, the entry is neither deleted nor removed,
                    ' so it stays in the undo list.
                    If Not model.LockRefLines Then
                        ReferenceLineOperations.Delete(model, currentwall, CType(UndoAddedObj(i), TDBReferenceLine), prefilterContext)
                        RemoveFromUndoList(UndoAddedObj(i))
                    End If
                Else
                    ' Entries that are not live objects are recorded deletions; they are rebuilt
                    ' and then dropped from the list.
                    UndoDeleteObject(model, UndoAddedObj(i), prefilterContext, currentwall)
                    RemoveFromUndoList(UndoAddedObj(i))
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Only removes an object that is actually present, so it can be called for objects that are
    ''' already gone.
    ''' </summary>
    Shared Sub RemoveFromUndoList(ByVal obj As Object)
        If UndoAddedObj.Contains(obj) Then
            UndoAddedObj.Remove(obj)
        End If
    End Sub

    ''' <summary>
    ''' Takes a snapshot of an object before it is deleted. Types not tested here add nothing to the
    ''' list, so their deletion cannot be undone.
    ''' </summary>
    Shared Sub AddUndoForDelete(ByVal obj As Object, ByVal prefilterContext As BaseMain.PreFilterContextEnum, Optional ByVal currentWall As Wall = Nothing)
        If TypeOf (obj) Is Trace Then
            Dim t As Trace = CType(obj, _3DMCore.Trace)
            ' Ten slots: type, description, both end points, level, format, plumbing, tympanum
            ' line, low start height and regions.
            Dim goatrace(9) As Object
            goatrace(0) = GetType(_3DMCore.Trace)
            goatrace(1) = "Eliminazione " & t.GetUndoInfo(prefilterContext)
            goatrace(2) = t.cs1.Point
            goatrace(3) = t.cs2.Point
            goatrace(4) = t.UpLevel
            goatrace(5) = t.Format
            goatrace(6) = t.Plumbing
            goatrace(7) = t.TympanumLine
            ' The start height is kept only when the trace starts below its level's lower bound;
            ' NaN marks the normal case, and it is passed as is when the trace is rebuilt.
            If t.pt1.y < t.UpLevel.GetLevelDown() Then
                goatrace(8) = t.pt1.y
            Else
                goatrace(8) = Single.NaN
            End If
            ' The regions are copied into a new collection, so the snapshot no longer depends on
            ' the trace that is about to be deleted.
            Dim regions As New TDBWallRegionCollection
            For Each reg As TDBWallRegion In t.Regions
                ' regioni senza finiture
                regions.Add(reg, False, False)
            Next
            goatrace(9) = regions
            UndoAddedObj.Add(goatrace)
            Exit Sub
        End If
        If TypeOf (obj) Is TDBGeometryRegion Then
            Dim r As TDBGeometryRegion = CType(obj, _3DMCore.TDBGeometryRegion)
            ' The meaning of slots 2, 5 and 6 depends on the kind of region, and UndoDeleteObject
            ' tells the kinds apart by slot 2: True for a regular fill, Nothing for an opening,
            ' otherwise the overriding features of a reinforcement.
            Dim goatrace(6) As Object
            goatrace(0) = GetType(_3DMCore.TDBGeometryRegion)
            goatrace(1) = "Eliminazione " & r.GetUndoInfo(prefilterContext)
            If r.FillRegular Then
                goatrace(2) = r.FillRegular
                goatrace(5) = r.Trace.Format
                goatrace(6) = r.Trace.Plumbing
            Else
                goatrace(2) = r.OverridingFeatures
                goatrace(5) = r.Trace.UpLevel
                goatrace(6) = r.Trace.wall
            End If
            ' Only this branch sets the data field on both points, and UndoDeleteObject reads that
            ' field as the opening's bottom and top heights.
            If prefilterContext = BaseMain.PreFilterContextEnum.CanaliSuParete Then
                goatrace(3) = New TDBPoint(r.GlobalPoints(0))
                goatrace(3).data = r.GlobalPoints(0).z
                goatrace(4) = New TDBPoint(r.GlobalPoints(2))
                goatrace(4).data = r.GlobalPoints(2).z
            ElseIf prefilterContext = BaseMain.PreFilterContextEnum.Pareti Then
               ' In the wall view the region is kept as the min-min and max-max corners of its
               ' local points.
               goatrace(3) = r.Points.GetMinMin()
               goatrace(4) = r.Points.GetMaxMax()
            End If
            UndoAddedObj.Add(goatrace)
            Exit Sub
        End If
        If TypeOf (obj) Is TDBGeometryFrame Then
            Dim f As TDBGeometryFrame = CType(obj, TDBGeometryFrame)
            ' Nine slots; slot 8 always holds the frame's floor level, so it is still there when
            ' slot 4 holds heights instead.
            Dim goatrace(8) As Object
            Dim modeUsed As ModeOfUseEnum = ModeOfUseEnum.DesignBeam
            ' Resolves the frame's level name to the floor level object through FindLevel.
            Dim f1 = f.model.Levels.TDBFloorLevelCollection(f.model.Levels.FindLevel(f.Level, False))
            If f.Column Then modeUsed = ModeOfUseEnum.DesignColumn
            goatrace(0) = GetType(_3DMCore.TDBGeometryFrame)
            goatrace(1) = "Eliminazione " & f.GetUndoInfo(prefilterContext)
            If prefilterContext = BaseMain.PreFilterContextEnum.CanaliSuParete Then
                goatrace(2) = New TDBPoint(f.V0)
                goatrace(3) = New TDBPoint(f.V1)
            ElseIf prefilterContext = BaseMain.PreFilterContextEnum.Pareti Then
                ' Needs a non-null currentWall, because the points are stored in that wall's own
                ' coordinates.
                goatrace(2) = currentWall.ConvertFromGlobalToWB(f.V0)
                goatrace(3) = currentWall.ConvertFromGlobalToWB(f.V1)
            End If
            If Not f.Column Then
                ' A beam with either end below the level keeps both end heights. For example, with
                ' level 3.0, V0.z 2.7 and V1.z 3.0, slot 4 becomes {2.7, 3.0}.
                If f.V0.z < f1.Level OrElse f.V1.z < f1.Level Then
                    Dim listVz(1) As Single
                    listVz(0) = f.V0.z
                    listVz(1) = f.V1.z
                    goatrace(4) = listVz
                Else
                    goatrace(4) = f1
                End If
            Else
                goatrace(4) = f1
            End If
            goatrace(5) = f.Format
            goatrace(6) = f.Plumbing
            goatrace(7) = modeUsed
            goatrace(8) = f1
            UndoAddedObj.Add(goatrace)
            Exit Sub
        End If
        If TypeOf (obj) Is SimpleBody Then
            Dim cb As SimpleBody = CType(obj, SimpleBody)
            ' Vertices, floor level, format, texture and load are enough to rebuild the body and
            ' restore its texture and load afterwards.
            Dim goatrace(6) As Object
            goatrace(0) = GetType(_3DMCore.SimpleBody)
            goatrace(1) = "Eliminazione " & cb.GetUndoInfo(prefilterContext)
            goatrace(2) = cb.UserVertices
            goatrace(3) = cb.CBody.FloorLevel
            goatrace(4) = cb.Format
            goatrace(5) = cb.Texture
            goatrace(6) = cb.Load
            UndoAddedObj.Add(goatrace)
            Exit Sub
        End If
        If TypeOf (obj) Is TDBMeshDividerLine Then
            Dim m As TDBMeshDividerLine = CType(obj, TDBMeshDividerLine)
            Dim goatrace(3) As Object
            goatrace(0) = GetType(_3DMCore.TDBMeshDividerLine)
            goatrace(1) = "Eliminazione " & m.GetUndoInfo(prefilterContext)
            goatrace(2) = m.p0
            goatrace(3) = m.p1
            UndoAddedObj.Add(goatrace)
            Exit Sub
        End If
        If TypeOf (obj) Is TDBMeshLink Then
            Dim m As TDBMeshLink = CType(obj, TDBMeshLink)
            Dim goatrace(3) As Object
            goatrace(0) = GetType(_3DMCore.TDBMeshLink)
            goatrace(1) = "Eliminazione " & m.GetUndoInfo(prefilterContext)
            goatrace(2) = m.p0
            goatrace(3) = m.p1
            UndoAddedObj.Add(goatrace)
            Exit Sub
        End If
        If TypeOf (obj) Is LineFoundation Then
            Dim fne As LineFoundation = CType(obj, LineFoundation)
            ' Slot 2 holds the trace object itself, not a copy of its points, because the rebuild
            ' selects that trace.
            Dim goatrace(4) As Object
            goatrace(0) = GetType(_3DMCore.LineFoundation)
            goatrace(1) = "Eliminazione " & fne.GetUndoInfo(prefilterContext)
            goatrace(2) = fne.Trace
            goatrace(3) = fne.Trace.UpLevel
            goatrace(4) = fne.Format
            UndoAddedObj.Add(goatrace)
            Exit Sub
        End If
        If TypeOf (obj) Is TDBIntersectionInfo Then
            Dim ci As TDBIntersectionInfo = CType(obj, TDBIntersectionInfo)
            ' Five slots are allocated, but only the type, the description and the corner point
            ' are filled.
            Dim goatrace(4) As Object
            goatrace(0) = GetType(_3DMCore.TDBIntersectionInfo)
            goatrace(1) = "Eliminazione " & ci.GetUndoInfo(prefilterContext)
            goatrace(2) = ci.Point
            UndoAddedObj.Add(goatrace)
            Exit Sub
        End If
    End Sub

    Shared Sub UndoDeleteObject(ByVal model As Model, ByVal obj As Object, ByVal prefilterContext As BaseMain.PreFilterContextEnum, ByRef currentWall As Wall)
        ' Every recorded entry is an Object array whose slot 0 holds the type used as the tag.
        Dim o As Array = DirectCast(obj, Array)
        Dim t1 As Trace
        If o(0) Is GetType(Trace) Then
            ' Each rebuild follows the same order: push temporary nodes, call the TryAdd routine
            ' that uses ModelDesigner.Nodes, then clear the nodes so the next rebuild starts
            ' empty.
            ModelDesigner.TryAddNode(Nothing, Nothing, ModeOfUseEnum.DesignLineaDiPianta, True, CType(o(2), TDBPoint), 0, Nothing)
            ModelDesigner.TryAddNode(Nothing, Nothing, ModeOfUseEnum.DesignLineaDiPianta, True, CType(o(3), TDBPoint), 0, Nothing)
            ' t1 is passed to the call and checked afterwards, so it holds the new trace only when
            ' the call sets it.
            ModelDesigner.TryAddLineaDiPianta(model, CType(o(4), TDBFloorLevel), CType(o(5), PastableFormat), CType(o(6), TDBDrawingTool.PlumbingType), t1, True, False, o(8), CType(o(9), TDBWallRegionCollection), False, False)
            If t1 IsNot Nothing Then
                t1.TympanumLine = CType(o(7), TDBTympanumLine)
                ' The tympanum line is restored after the trace exists, and its fill region is
                ' refreshed only when the trace is a tympanum.
                If t1.IsTympanum Then TraceOperations.UpdateTympanumRegion(t1.Regions.FindFillRegular)
            End If
            ModelDesigner.ClearTempNodes()
        ElseIf o(0) Is GetType(TDBGeometryRegion) Then
            ' An opening: slots 5 and 6 hold the level and wall, and the heights are read from the
            ' points' data fields.
            If o(2) Is Nothing Then
                ModelDesigner.TryAddNode(Nothing, Nothing, ModeOfUseEnum.DesignLineaDiPianta, True, CType(o(3), TDBPoint), 0, Nothing)
                ModelDesigner.TryAddNode(Nothing, Nothing, ModeOfUseEnum.DesignLineaDiPianta, True, CType(o(4), TDBPoint), 0, Nothing)

                ' The heights are ordered whatever corner they came from. For example, data values
                ' 3.0 and 0.5 give Hbot 0.5 and Htop 3.0.
                ModelDesigner.Hbot = Math.Min(o(3).data, o(4).data)
                ModelDesigner.Htop = Math.Max(o(3).data, o(4).data)

                ModelDesigner.TryAddOpening(model, o(5), o(6), prefilterContext, ModelDesigner.Nodes, True, Nothing, False, Nothing, Nothing, True)

            ElseIf TypeOf (o(2)) Is Boolean AndAlso CType(o(2), Boolean) Then
                ' A regular fill is rebuilt as a trace on the current wall, using the stored
                ' format and plumbing.
                ModelDesigner.TryAddNode(Nothing, Nothing, ModeOfUseEnum.DesignLineaDiPianta, True, CType(o(3), TDBPoint), 0, Nothing)
                ModelDesigner.TryAddNode(Nothing, Nothing, ModeOfUseEnum.DesignLineaDiPianta, True, CType(o(4), TDBPoint), 0, Nothing)
                ModelDesigner.TryAddTraceWB(model, currentWall, CType(o(5), PastableFormat), CType(o(6), TDBDrawingTool.PlumbingType), True)
            Else
                ModelDesigner.TryAddNode(Nothing, Nothing, ModeOfUseEnum.DesignLineaDiPianta, True, CType(o(3), TDBPoint), 0, Nothing)
                ModelDesigner.TryAddNode(Nothing, Nothing, ModeOfUseEnum.DesignLineaDiPianta, True, CType(o(4), TDBPoint), 0, Nothing)
                ' Otherwise slot 2 holds the panel overriding features, and the region is rebuilt
                ' as a reinforcement in the wall context.
                ModelDesigner.TryAddReinforceDamage(model, o(5), o(6), BaseMain.PreFilterContextEnum.Pareti, CType(o(2), PanelOverridingFeatures), ModelDesigner.Nodes, True, Nothing, False, False, ElementGroup.TypeGroupEnum.NotSpecified, False, Nothing, Nothing)
            End If

            ModelDesigner.ClearTempNodes()
        ElseIf o(0) Is GetType(TDBGeometryFrame) Then
            ModelDesigner.TryAddNode(Nothing, Nothing, ModeOfUseEnum.DesignLineaDiPianta, True, CType(o(2), TDBPoint), 0, Nothing)
            ModelDesigner.TryAddNode(Nothing, Nothing, ModeOfUseEnum.DesignLineaDiPianta, True, CType(o(3), TDBPoint), 0, Nothing)
            ' The context must match the one used when the entry was recorded, because the points
            ' in slots 2 and 3 are global in one context and wall-based in the other.
            If prefilterContext = BaseMain.PreFilterContextEnum.CanaliSuParete Then
                ' A floor level in slot 4 means a plain frame. Otherwise slot 4 holds the two end
                ' heights, and the level comes from slot 8.
                If TypeOf o(4) Is TDBFloorLevel Then
                    ModelDesigner.TryAddGFrame(model, CType(o(4), TDBFloorLevel), CType(o(5), PastableFormat), CType(o(6), TDBDrawingTool.PlumbingType), CType(o(7), ModeOfUseEnum), -1, True, Nothing)
                Else
                    ' The level is the one recorded with the beam, and both heights are
                    ' passed on so the beam keeps its lowered ends.
                    ModelDesigner.TryAddGFrame(model, CType(o(8), TDBFloorLevel), CType(o(5), PastableFormat), CType(o(6), TDBDrawingTool.PlumbingType), CType(o(7), ModeOfUseEnum), -1, True, CType(o(4), Single()))
                End If
            ElseIf prefilterContext = BaseMain.PreFilterContextEnum.Pareti Then
                ' The wall context ignores slots 4 and 8 and places the frame on currentWall.
                ModelDesigner.TryAddGFrameWB(model, currentWall, CType(o(5), PastableFormat), CType(o(6), TDBDrawingTool.PlumbingType), CType(o(7), ModeOfUseEnum), -1, True)
            End If
            ModelDesigner.ClearTempNodes()
        ElseIf o(0) Is GetType(SimpleBody) Then
            ' The loop adds one node for each stored vertex; an empty vertex list gives no nodes.
            Dim i As Integer = o(2).count - 1
            Dim s As SimpleBody
            For j As Integer = 0 To i Step 1
                ModelDesigner.TryAddNode(Nothing, Nothing, ModeOfUseEnum.DesignLineaDiPianta, True, CType(o(2)(j), TDBPoint), 0, Nothing)
            Next
            ' The texture type is taken from the stored texture, and s is filled by this call
            ' before its texture and load are set below.
            ModelDesigner.TryAddCBodyAndSimpleBody(model, ModelDesigner.Nodes, CType(o(3), TDBFloorLevel), CType(o(4), FloorTemplate), CType(o(5).type, FloorTexture.TextureTypes), s, True, False)
            s.Texture = CType(o(5), FloorTexture)
            s.Load = CType(o(6), FLArea)
            ModelDesigner.ClearTempNodes()
        ElseIf o(0) Is GetType(TDBMeshDividerLine) Then
            ' The mesh divider takes its two points directly, so no temporary nodes are pushed or
            ' cleared.
            ModelDesigner.TryAddMeshDivider(model, currentWall, CType(o(2), TDBPoint), CType(o(3), TDBPoint), True)
        ElseIf o(0) Is GetType(TDBMeshLink) Then
            ModelDesigner.TryAddNode(Nothing, Nothing, ModeOfUseEnum.DesignLineaDiPianta, True, CType(o(2), TDBPoint), 0, Nothing)
            ModelDesigner.TryAddNode(Nothing, Nothing, ModeOfUseEnum.DesignLineaDiPianta, True, CType(o(3), TDBPoint), 0, Nothing)
            ModelDesigner.TryAddMeshLink(model, currentWall, True)
            ModelDesigner.ClearTempNodes()
        ElseIf o(0) Is GetType(LineFoundation) Then
            ' AddOrModify is run with the stored trace as the only selected element, and the
            ' selection is cleared again afterwards.
            ModelSelector.Unselect()
            ModelSelector.ElementsSelected.Add(o(2))
            o(2).selected = True
            LineFoundationOperations.AddOrModify(model, CType(o(3), TDBFloorLevel), CType(o(4), FoundationTemplate), True)
            ModelSelector.Unselect()

        ElseIf o(0) Is GetType(TDBIntersectionInfo) Then
            ' One node at the stored point is enough to rebuild the corner.
            ModelDesigner.TryAddNode(Nothing, Nothing, ModeOfUseEnum.DesignLineaDiPianta, True, CType(o(2), TDBPoint), 0, Nothing)
            ModelDesigner.TryAddCorner(model, prefilterContext, True, True, True)
            ModelDesigner.ClearTempNodes()
        End If

    End Sub
End Class
