' Copies structural content from one floor level of a model to another, remapping every height so
' the source storey's span maps onto the target storey's span. CopiaDaPianoXaY computes the scale
' factor and drives the work, either over the current selection or over everything on the source
' level; the up and down wrappers only pick the target level. Per-element routines rebuild traces
' with their regions, openings, beams, columns and simple bodies through ModelDesigner's TryAdd
' methods, then carry chosen properties onto the new objects. Heights map as newLevelDown + (z -
' currentLevelDown) * scale, where each levelDown is the level below, or model.BaseLevel for the
' lowest level. The shared _silent flag and ModelDesigner.Hbot, Htop and AddedGFs are state these
' routines read or write across calls.
Imports _3DMCore
Imports BaseLyr
Imports ThemeManagementUI

Public Class ModelCopy

#Region "COPY"
    ''' <summary>
    ''' Shared across all calls: it is passed as the last argument to TryAddGFrame,
    ''' TryAddCBodyAndSimpleBody and TryAddLineaDiPianta, so setting it once affects every routine
    ''' here that uses those calls. The beam warning in CopyBeamTo is shown whatever its value.
    ''' </summary>
    Public Shared _silent As Boolean = False

    ''' <summary>
    ''' Whole-level frame copy: scans every frame of every trace of every wall and copies those on
    ''' currentLevel. Columns need copyColumns and a Standard frame function; non-columns need
    ''' copyBeams and Standard. Frames with any other function are never copied. addbeams goes on to
    ''' CopyBeamTo, which adds nothing when it is False.
    ''' </summary>
    Public Shared Sub CopyGFramesTo(ByRef model As Model, ByRef currentLevel As TDBFloorLevel, ByRef newLevel As TDBFloorLevel, ByVal copyColumns As Boolean, ByVal copyBeams As Boolean, ByVal addbeams As Boolean, ByVal scale As Single)
        Dim gfnew As TDBGeometryFrame = Nothing
        Dim i As Integer
        For i = 0 To model.Elements.Walls.Count - 1
            Dim wall As Wall = model.Elements.Walls(i)
            'tutte le tracce del muro
            For Each tr As Trace In wall.Traces

                For k As Integer = 0 To tr.GFrames.Count() - 1
                    Dim gframe As TDBGeometryFrame = tr.GFrames(k)
                    ' gframe.Level is resolved to an index in model.Levels, and a result of -1
                    ' skips the frame, which also keeps the second lookup from indexing with -1.
                    ' The match to currentLevel is by object reference, not by elevation.
                    If (model.Levels.findLevel(gframe.Level, False) <> -1) AndAlso model.Levels(model.Levels.findLevel(gframe.Level, False)) Is currentLevel Then
                        If gframe.Column AndAlso copyColumns = True Then

                            If gframe.FrameFunction = Frame.FrameFunctionEnum.Standard Then

                                CopyColumnTo(model, gframe, currentLevel, newLevel, scale)

                            End If

                        ElseIf Not gframe.Column Then

                            If copyBeams AndAlso gframe.FrameFunction = Frame.FrameFunctionEnum.Standard Then

                                CopyBeamTo(model, gframe, currentLevel, newLevel, addbeams, scale)

                            End If

                        End If
                    End If
                Next
            Next
        Next i
    End Sub
    ''' <summary>
    ''' Copies every simple body whose container body lies on currentLevel. Container bodies are
    ''' read only from the first wall in model.Elements.Walls, so that wall must exist; with an
    ''' empty Walls list, indexing at 0 throws.
    ''' </summary>
    Public Shared Sub CopySimpleBodiesTo(ByRef model As Model, ByRef currentLevel As TDBFloorLevel, ByRef newLevel As TDBFloorLevel, ByVal scale As Single)
        Dim wall As Wall = model.Elements.Walls(0)
        'Corpi semplici
        For k As Integer = 0 To wall.Elements.CBodies.Count() - 1
            Dim cb = wall.Elements.CBodies(k)
            ' Reference comparison: a body on a different level object with the same elevation is
            ' not copied.
            If cb.FloorLevel Is currentLevel Then
                For j As Integer = 0 To cb.Elements.Count - 1
                    Dim SB As SimpleBody = cb.Elements(j)
                    CopySimpleBodyTo(model, SB, currentLevel, newLevel, scale)
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Copies each trace whose UpLevel is currentLevel. The loop starts at index 1 and also skips
    ''' walls whose Id is 0, so the first wall's traces are never copied by this routine.
    ''' </summary>
    Public Shared Sub CopyTracesTo(ByRef model As Model, ByRef currentLevel As TDBFloorLevel, ByRef newLevel As TDBFloorLevel, ByVal copyOpenings As Boolean, ByVal copyMeshConditionar As Boolean, ByVal addOpeningAndMeshDivider As Boolean, ByVal scale As Single)
        For i As Integer = 1 To model.Elements.Walls.Count - 1 ' 1 -> cordolature sempre uguali
            Dim wall As Wall = model.Elements.Walls(i)
            If wall.Id <> 0 Then
                For k As Integer = 0 To wall.Traces.Count - 1
                    Dim tr As Trace = wall.Traces(k)
                    If tr.UpLevel Is currentLevel Then
                        CopyTraceTo(model, tr, currentLevel, newLevel, copyOpenings, copyMeshConditionar, addOpeningAndMeshDivider, scale)
                    End If
                Next

            End If
        Next i
    End Sub
    ''' <summary>
    ''' Copies a column by remapping the z of both endpoints into the new storey. The first endpoint
    ''' is capped at newLevel.Level and the second is floored at newLevel.GetLevelDown. Example:
    ''' source storey 0 to 3 (levelDown 0) and target storey 3 to 6.6 (levelDown 3) give scale 1.2;
    ''' V0.z 0 becomes 3 + 0 * 1.2 = 3, and V1.z 3 becomes 3 + 3 * 1.2 = 6.6.
    ''' </summary>
    Public Shared Sub CopyColumnTo(ByRef model As Model, ByRef col As TDBGeometryFrame, ByRef currentLevel As TDBFloorLevel, ByRef newLevel As TDBFloorLevel, ByVal scale As Single)
        Dim pts(1) As Vector3F
        pts(0) = New Vector3F(col.V0)
        pts(1) = New Vector3F(col.V1)
        ' The lowest level has no LevelDown, so model.BaseLevel serves as its bottom; every
        ' routine here uses the same fallback.
        Dim currentLevelDown As Single = model.BaseLevel
        Dim newLevelDown As Single = model.BaseLevel
        If currentLevel.LevelDown() IsNot Nothing Then currentLevelDown = currentLevel.LevelDown().Level
        If newLevel.LevelDown() IsNot Nothing Then newLevelDown = newLevel.LevelDown().Level
        pts(0).z = Math.Min(newLevel.Level, newLevelDown + (col.V0.z - currentLevelDown) * scale)
        pts(1).z = Math.Max(newLevel.GetLevelDown, newLevelDown + (col.V1.z - currentLevelDown) * scale)
        ' When TryAddGFrame returns Nothing, no properties are set and nothing is recorded.
        Dim newGframe As TDBGeometryFrame = ModelDesigner.TryAddGFrame(model, pts, col.Format, col.Plumbing, col.Column, Nothing, -1, False, _silent)
        If newGframe IsNot Nothing Then
            ' The frame is stamped with the target elevation, receives the source's load,
            ' attachments, orientation, bias and end releases, and is then recorded in
            ' ModelDesigner.AddedGFs.
            newGframe.Level = newLevel.Level
            newGframe.Load = col.Load
            newGframe.AttachTypeNode0 = col.AttachTypeNode0
            newGframe.AttachTypeNode1 = col.AttachTypeNode1
            newGframe.Orientation = col.Orientation
            newGframe.Bias = col.Bias
            newGframe.ReleaseNode0 = col.ReleaseNode0
            newGframe.ReleaseNode1 = col.ReleaseNode1
            ModelDesigner.AddedGFs.Add(newGframe)
        End If
    End Sub

    ''' <summary>
    ''' Copies a beam only when addbeams is True; otherwise neither branch runs and newGframe stays
    ''' Nothing. Beams that GFrameOperations.isCordolo reports for currentLevel.Level are laid flat
    ''' at newLevel.Level; all others are remapped and clamped.
    ''' </summary>
    Public Shared Sub CopyBeamTo(ByRef model As Model, ByRef gframe As TDBGeometryFrame, ByRef currentLevel As TDBFloorLevel, ByRef newLevel As TDBFloorLevel, ByVal addbeams As Boolean, ByVal scale As Single)
        Dim currentLevelDown As Single
        If currentLevel.LevelDown() IsNot Nothing Then
            currentLevelDown = currentLevel.LevelDown().Level
        Else
            currentLevelDown = model.BaseLevel
        End If
        Dim newLevelDown As Single
        If newLevel.LevelDown() IsNot Nothing Then
            newLevelDown = newLevel.LevelDown().Level
        Else
            newLevelDown = model.BaseLevel
        End If
        Dim newGframe As TDBGeometryFrame = Nothing
        Dim pts(1) As Vector3F
        pts(0) = New Vector3F(gframe.V0)
        pts(1) = New Vector3F(gframe.V1)
        If addbeams AndAlso (Not GFrameOperations.isCordolo(gframe, currentLevel.Level)) Then
            ' Remap, then clamp into [newLevel.GetLevelDown, newLevel.Level]: Max raises anything
            ' below the bottom and Min lowers anything above the top. Example with scale 1.2,
            ' currentLevelDown 0, newLevelDown 3 and newLevel.Level 6.6: z 3 maps to 6.6 and
            ' stays, while z 4 would map to 7.8 and be cut to 6.6.
            pts(0).z = Math.Min(newLevel.Level, Math.Max(newLevel.GetLevelDown, (pts(0).z - currentLevelDown) * scale + newLevelDown))
            pts(1).z = Math.Min(newLevel.Level, Math.Max(newLevel.GetLevelDown, (pts(1).z - currentLevelDown) * scale + newLevelDown))
            If pts(0).z <= newLevel.Level AndAlso pts(1).z <= newLevel.Level Then
                newGframe = ModelDesigner.TryAddGFrame(model, pts, gframe.Format, gframe.Plumbing, gframe.Column, Nothing, -1, False, _silent)
            Else
                ShowMessage.ShowMsg("Una trave non verrà copiata perchè eccede il livello di piano al quale si vorrebbe copiare.", MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            End If
        ElseIf (addbeams AndAlso GFrameOperations.isCordolo(gframe, currentLevel.Level)) Then
            ' isCordolo beams ignore their source height and sit at the target level's elevation
            ' at both ends.
            pts(0).z = newLevel.Level
            pts(1).z = newLevel.Level
            newGframe = ModelDesigner.TryAddGFrame(model, pts, gframe.Format, gframe.Plumbing, gframe.Column, Nothing, -1, False, _silent)
        End If
        ' Unlike CopyColumnTo, Orientation and Bias are not copied for beams.
        If newGframe IsNot Nothing Then
            newGframe.Level = newLevel.Level
            newGframe.Load = gframe.Load
            newGframe.AttachTypeNode0 = gframe.AttachTypeNode0
            newGframe.AttachTypeNode1 = gframe.AttachTypeNode1

            newGframe.ReleaseNode0 = gframe.ReleaseNode0
            newGframe.ReleaseNode1 = gframe.ReleaseNode1
            ModelDesigner.AddedGFs.Add(newGframe)
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds a simple body on newLevel from the source body's nodes, each wrapped as a NearPoint
    ''' snap. Node coordinates are passed on unchanged, with no height remapping in this routine.
    ''' Area load and texture are copied onto newCorpo2 only when the add reports success.
    ''' </summary>
    Public Shared Sub CopySimpleBodyTo(ByRef model As Model, ByRef oldSolaio As SimpleBody, ByRef currentLevel As TDBFloorLevel, ByRef newLevel As TDBFloorLevel, ByVal scale As Single)
        'estraggo i nodi
        Dim pts As New List(Of SnapPoint)
        For j As Integer = 0 To oldSolaio.Node.Count() - 1
            Dim sp As New SnapPoint
            sp.SetSnap(SnapTypeEnum.NearPoint, oldSolaio.Node(j).GetAsTDBPoint)
            pts.Add(sp)
        Next
        Dim newCorpo2 As SimpleBody = Nothing
        Dim retVal = ModelDesigner.TryAddCBodyAndSimpleBody(model, pts, newLevel, oldSolaio.Format, oldSolaio.Texture.Type, newCorpo2, True, _silent)
        If retVal Then
            SimpleBodyOperations.CopyAreaLoad(oldSolaio, newCorpo2)
            SimpleBodyOperations.CopyTexture(oldSolaio, newCorpo2)
        End If

    End Sub
    ''' <summary>
    ''' Recreates a trace on newLevel, then its regions. Traces with no regions are skipped
    ''' entirely. The new trace is drawn in plan only: both endpoints are converted from the trace's
    ''' local system to global and passed with z = 0, and newLevel supplies the height.
    ''' </summary>
    Public Shared Sub CopyTraceTo(ByRef model As Model, ByRef tr As Trace, ByRef currentLevel As TDBFloorLevel, ByRef newLevel As TDBFloorLevel, ByVal copyOpenings As Boolean, ByVal copyMeshConditionar As Boolean, ByVal addOpeningAndMeshDivider As Boolean, ByVal scale As Single)
        If tr.Regions.Count = 0 Then Return

        Dim currentLevelDown As Single
        If currentLevel.LevelDown Is Nothing Then
            currentLevelDown = model.BaseLevel
        Else
            currentLevelDown = currentLevel.LevelDown.Level
        End If
        Dim newLevelDown As Single
        If newLevel.LevelDown Is Nothing Then
            newLevelDown = model.BaseLevel
        Else
            newLevelDown = newLevel.LevelDown.Level
        End If

        Dim newTraccia As Trace = Nothing
        Dim pt1 As Vector3F = tr.ConvertToGlobal(New TDBPoint(tr.pt1.x, tr.pt1.y, 0, False))
        Dim pt2 As Vector3F = tr.ConvertToGlobal(New TDBPoint(tr.pt2.x, tr.pt2.y, 0, False))

        ModelDesigner.TryAddLineaDiPianta(model, newLevel, tr.Format, tr.Plumbing, New TDBPoint(pt1.x, pt1.y, 0, False), New TDBPoint(pt2.x, pt2.y, 0, False), newTraccia, False, Nothing, True, _silent)

        ' Regions are copied only if the trace was created and still has no regions, so nothing is
        ' added twice to a trace that already carries regions.
        If newTraccia IsNot Nothing AndAlso newTraccia.Regions.Count <= 0 Then
            For j = 0 To tr.Regions.count - 1
                Dim r As TDBGeometryRegion = tr.Regions.WBRegionCollection(j)
                'AGGIUNGO le aperture e l' R.C.
                If copyOpenings AndAlso r.IsOpening AndAlso newTraccia IsNot Nothing AndAlso addOpeningAndMeshDivider Then 'devo distinguere tra varie fasi, RS /CR, RC e Aperture
                    ' Openings are rebuilt through CopyOpeningTo via TryAddOpening; their geometry
                    ' is not copied directly.
                    CopyOpeningTo(model, r, newTraccia.wall, currentLevel, newLevel, scale, newTraccia)
                End If

                ' Mesh-conditioner regions are copied by geometry: the corners come from the
                ' source region's global points, their heights are remapped, and the local Points
                ' are rebuilt from them.
                If copyMeshConditionar AndAlso r.MeshConditioner AndAlso newTraccia IsNot Nothing AndAlso addOpeningAndMeshDivider Then

                    Dim newOp As New TDBGeometryRegion(model, newTraccia, newTraccia.wall.ElementName(False), Nothing, False, True)
                    newOp.SetFrom(newTraccia)
                    newOp.GlobalPoints(0) = New Vector3F(r.GlobalPoints(0))
                    newOp.GlobalPoints(1) = New Vector3F(r.GlobalPoints(1))
                    newOp.GlobalPoints(2) = New Vector3F(r.GlobalPoints(2))
                    newOp.GlobalPoints(3) = New Vector3F(r.GlobalPoints(3))

                    'z
                    newOp.GlobalPoints(0).z = newLevelDown + (newOp.GlobalPoints(0).z - currentLevelDown) * scale
                    ' Same remap as for corner 0. Example: with currentLevelDown 0, newLevelDown 3
                    ' and scale 1.2, a corner at z 2 goes to 3 + 2 * 1.2 = 5.4.
                    newOp.GlobalPoints(1).z = newLevelDown + (newOp.GlobalPoints(1).z - currentLevelDown) * scale
                    newOp.GlobalPoints(2).z = newLevelDown + (newOp.GlobalPoints(2).z - currentLevelDown) * scale
                    newOp.GlobalPoints(3).z = newLevelDown + (newOp.GlobalPoints(3).z - currentLevelDown) * scale
                    ' The local points must be rebuilt after the z changes so they match the
                    ' remapped global corners in the new wall's MainReferenceSystem; clearing
                    ' first keeps the list at the four corners.
                    newOp.Points.Clear()
                    newOp.Points.Add(New TDBPoint(newTraccia.wall.MainReferenceSystem.ConvertFromGlobal(newOp.GlobalPoints(0))))
                    newOp.Points.Add(New TDBPoint(newTraccia.wall.MainReferenceSystem.ConvertFromGlobal(newOp.GlobalPoints(1))))
                    newOp.Points.Add(New TDBPoint(newTraccia.wall.MainReferenceSystem.ConvertFromGlobal(newOp.GlobalPoints(2))))
                    newOp.Points.Add(New TDBPoint(newTraccia.wall.MainReferenceSystem.ConvertFromGlobal(newOp.GlobalPoints(3))))


                    ' The guide line and the copied overriding features are added only for mesh
                    ' conditioners; the FillRegular branch below does neither.
                    ModelDesigner.AddGuideLineFromRegion(model, newOp)
                    newOp.OverridingFeatures = New PanelOverridingFeatures(r.OverridingFeatures)

                    ' UpdateAfterPoints runs once Points are final; Trace and Format are then
                    ' bound to the new trace before the region is added and meshed.
                    newOp.UpdateAfterPoints()
                    newOp.Trace = newTraccia
                    newOp.Format = newTraccia.Format
                    newTraccia.Regions.Add(newOp, False, False)
                    newOp.DoMeshOne() 'mi serve per trovare gli exdos
                End If

                'copio un r.c
                If r.FillRegular Then
                    'INCASTRO z = gribase + (nuovaquotabase - vecchiaquotabase) * scale

                    Dim op As New TDBGeometryRegion(model, newTraccia, newTraccia.wall.ElementName(False), Nothing, True, False)
                    ' Regular fill regions are copied whenever FillRegular is set, without
                    ' checking copyOpenings, copyMeshConditionar or addOpeningAndMeshDivider.
                    ' Their geometry is handled as in the mesh-conditioner branch, but Trace and
                    ' Format are set before Points are rebuilt, and UpdateAfterPoints is not
                    ' called.
                    op.SetFrom(newTraccia)

                    op.GlobalPoints(0) = New Vector3F(r.GlobalPoints(0))
                    op.GlobalPoints(1) = New Vector3F(r.GlobalPoints(1))
                    op.GlobalPoints(2) = New Vector3F(r.GlobalPoints(2))
                    op.GlobalPoints(3) = New Vector3F(r.GlobalPoints(3))
                    'z
                    op.GlobalPoints(0).z = newLevelDown + (op.GlobalPoints(0).z - currentLevelDown) * scale
                    op.GlobalPoints(1).z = newLevelDown + (op.GlobalPoints(1).z - currentLevelDown) * scale
                    op.GlobalPoints(2).z = newLevelDown + (op.GlobalPoints(2).z - currentLevelDown) * scale
                    op.GlobalPoints(3).z = newLevelDown + (op.GlobalPoints(3).z - currentLevelDown) * scale
                    op.Trace = newTraccia
                    op.Format = newTraccia.Format

                    op.Points.Clear()
                    op.Points.Add(New TDBPoint(newTraccia.wall.MainReferenceSystem.ConvertFromGlobal(op.GlobalPoints(0))))
                    op.Points.Add(New TDBPoint(newTraccia.wall.MainReferenceSystem.ConvertFromGlobal(op.GlobalPoints(1))))
                    op.Points.Add(New TDBPoint(newTraccia.wall.MainReferenceSystem.ConvertFromGlobal(op.GlobalPoints(2))))
                    op.Points.Add(New TDBPoint(newTraccia.wall.MainReferenceSystem.ConvertFromGlobal(op.GlobalPoints(3))))
                    ' The region is added to the new trace and meshed in the same order as the
                    ' mesh-conditioner region.
                    newTraccia.Regions.Add(op, False, False)
                    op.DoMeshOne()
                End If

            Next

        End If
    End Sub

    ''' <summary>
    ''' Copies an opening by recreating it through ModelDesigner.TryAddOpening; its geometry is not
    ''' copied directly. Regions that are not openings are ignored. The plan extent comes from
    ''' corners 0 and 2 projected to z = 0. The heights are handed over through the shared
    ''' ModelDesigner.Hbot and Htop fields, which are set before TryAddOpening is called.
    ''' </summary>
    Public Shared Sub CopyOpeningTo(ByRef model As Model, ByRef op As TDBGeometryRegion, ByRef wall As Wall, ByRef currentLevel As TDBFloorLevel, ByRef newLevel As TDBFloorLevel, ByVal scale As Single, Optional ByVal trace As Trace = Nothing)
        If op.IsOpening Then
            Dim pts As New List(Of SnapPoint)
            Dim sp1 As New SnapPoint
            Dim sp2 As New SnapPoint
            Dim p1 As New TDBPoint(op.GlobalPoints(0).x, op.GlobalPoints(0).y, 0, False)
            Dim p2 As New TDBPoint(op.GlobalPoints(2).x, op.GlobalPoints(2).y, 0, False)
            sp1.SetSnap(BaseLyr.SnapTypeEnum.NearPoint, p1)
            pts.Add(sp1)
            sp2.SetSnap(BaseLyr.SnapTypeEnum.NearPoint, p2)
            pts.Add(sp2)
            'rimango all'interno del livello di piano
            Dim currentLevelDown As Single
            If currentLevel.LevelDown() Is Nothing Then
                currentLevelDown = model.BaseLevel
            Else
                currentLevelDown = currentLevel.LevelDown().Level
            End If
            Dim newLevelDown As Single
            If newLevel.LevelDown() Is Nothing Then
                newLevelDown = model.BaseLevel
            Else
                newLevelDown = newLevel.LevelDown().Level
            End If
            ' Hbot and Htop are heights above the storey bottom, scaled but not offset by
            ' newLevelDown. Example: corners at z 1 and 2.2, currentLevelDown 0 and scale 1.2 give
            ' Hbot 1.2 and Htop 2.64.
            ModelDesigner.Hbot = (op.GlobalPoints(0).z - currentLevelDown) * scale
            ModelDesigner.Htop = (op.GlobalPoints(2).z - currentLevelDown) * scale

            ' With an arch on top, the opening-plus-arch span is scaled but the arch keeps its own
            ' height dimz, so the opening top takes the remainder. Continuing the example with
            ' dimz 0.3: height = (2.2 - 1 + 0.3) * 1.2 = 1.8, and Htop = 1.2 + 1.8 - 0.3 = 2.7
            ' instead of 2.64.
            If op.Finishment2 IsNot Nothing AndAlso op.Finishment2.Arch IsNot Nothing Then
                Dim dimz As Single = op.Finishment2.Arch.Height()
                Dim height As Single = (op.GlobalPoints(2).z - op.GlobalPoints(0).z + dimz) * scale
                ModelDesigner.Htop = ModelDesigner.Hbot + height - dimz
            End If
            ' The finishings below are applied to newOp after TryAddOpening has worked on it.
            Dim newOp As TDBGeometryRegion = New TDBGeometryRegion(model)
            ModelDesigner.TryAddOpening(model, newLevel, wall, BaseMain.PreFilterContextEnum.WallContext, pts, True, newOp, False, trace, Nothing, True)
            If op.Finishment IsNot Nothing Then
                ' Only Architrave and Surrounding finishings are rebuilt, both with the source's
                ' frame format; any other value adds nothing.
                Select Case op.Finishment.Finishment
                    Case OpeningFinishment.FinishmentEnum.Architrave
                        OpeningOperations.CreateArchitraveOnOpening(newOp, op.Finishment.ArchitraveAmmorsLeft, op.Finishment.ArchitraveAmmorsRight, op.Finishment.FrameFormat, False)
                    Case OpeningFinishment.FinishmentEnum.Surrounding
                        OpeningOperations.CreateFrameSurroundingOpening(newOp, op.Finishment.FrameFormat, op.Finishment.SurroundingDoor, False, False)
                End Select
            End If

            ' Only ArchThickness is carried over. The new arch always gets the default nine
            ' voussoirs, whatever the source arch had.
            If op.Finishment2 IsNot Nothing Then
                Dim procArch As New ArchData
                procArch.Thickness = op.Finishment2.ArchThickness
                procArch.ForceOnRegionTop = False
                OpeningOperations.CreateArchOnTop(newOp, procArch, 9, Nothing)

            End If
        End If
    End Sub
    ''' <summary>
    ''' Recreates a mesh-conditioner region on newtr's wall through
    ''' ModelDesigner.TryAddReinforceDamage. Regions that are not mesh conditioners, or that are
    ''' arches, are skipped. Each snap point uses corner 0 or 2: the corner's global x becomes the
    ''' first coordinate and its remapped height the second. The overriding features are passed as a
    ''' new PanelOverridingFeatures built from the source's.
    ''' </summary>
    Public Shared Sub CopyMeshConditionarTo(ByRef model As Model, ByRef r As TDBGeometryRegion, ByRef newtr As Trace, ByRef currentLevel As TDBFloorLevel, ByRef newLevel As TDBFloorLevel, ByVal scale As Single, Optional ByVal trace As Trace = Nothing)
        If (Not r.IsMeshConditioner) OrElse r.IsArch Then Exit Sub
        Dim pts As New List(Of SnapPoint)
        Dim sp1 As New SnapPoint
        Dim sp2 As New SnapPoint

        Dim currentLevelDown As Single
        If currentLevel.LevelDown Is Nothing Then
            currentLevelDown = model.BaseLevel
        Else
            currentLevelDown = currentLevel.LevelDown.Level
        End If
        Dim newLevelDown As Single
        If newLevel.LevelDown Is Nothing Then
            newLevelDown = model.BaseLevel
        Else
            newLevelDown = newLevel.LevelDown.Level
        End If
        Dim p1 As New TDBPoint(r.GlobalPoints(0).x, newLevelDown + (r.GlobalPoints(0).z - currentLevelDown) * scale, 0, False)
        Dim p2 As New TDBPoint(r.GlobalPoints(2).x, newLevelDown + (r.GlobalPoints(2).z - currentLevelDown) * scale, 0, False)
        sp1.SetSnap(BaseLyr.SnapTypeEnum.NearPoint, p1)
        pts.Add(sp1)
        sp2.SetSnap(BaseLyr.SnapTypeEnum.NearPoint, p2)
        pts.Add(sp2)


        ModelDesigner.TryAddReinforceDamage(model, newLevel, newtr.wall, BaseMain.PreFilterContextEnum.WallContext, New PanelOverridingFeatures(r.OverridingFeatures), pts, True, trace, False, False, , False, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Copies into the level directly below; does nothing on the lowest level, whose LevelDown is
    ''' Nothing.
    ''' </summary>
    Public Shared Sub CopiaAllaQuotaInferiore(ByRef model As Model, ByRef currentLevel As TDBFloorLevel, ByVal SelectionOnly As Boolean, ByVal CopyOpenings As Boolean, ByVal CopyMeshModifier As Boolean, ByVal CopyTraces As Boolean, ByVal CopySimpleBody As Boolean, ByVal CopyBeams As Boolean, ByVal CopyColumns As Boolean)
        Dim newLevel As TDBFloorLevel = currentLevel.LevelDown()
        If newLevel IsNot Nothing Then
            CopiaDaPianoXaY(model, currentLevel, newLevel, SelectionOnly, CopyOpenings, CopyMeshModifier, CopyTraces, CopySimpleBody, CopyBeams, CopyColumns)

        End If
    End Sub
    ''' <summary>
    ''' Copies into the level directly above; does nothing on the top level.
    ''' </summary>
    Public Shared Sub CopiaAllaQuotaSuperiore(ByRef model As Model, ByRef currentLevel As TDBFloorLevel, ByVal SelectionOnly As Boolean, ByVal CopyOpenings As Boolean, ByVal CopyMeshModifier As Boolean, ByVal CopyTraces As Boolean, ByVal CopySimpleBody As Boolean, ByVal CopyBeams As Boolean, ByVal CopyColumns As Boolean)
        Dim newLevel As TDBFloorLevel = currentLevel.LevelUp()
        If newLevel IsNot Nothing Then
            CopiaDaPianoXaY(model, currentLevel, newLevel, SelectionOnly, CopyOpenings, CopyMeshModifier, CopyTraces, CopySimpleBody, CopyBeams, CopyColumns)

        End If
    End Sub
    ''' <summary>
    ''' Copies currentLevel into every level above it in turn, following LevelUp until it returns
    ''' Nothing. Each target gets its own scale, computed inside CopiaDaPianoXaY from that target's
    ''' storey height.
    ''' </summary>
    Public Shared Sub CopiaAllaTutteLeQuoteSuperiori(ByRef model As Model, ByRef currentLevel As TDBFloorLevel, ByVal SelectionOnly As Boolean, ByVal CopyOpenings As Boolean, ByVal CopyMeshModifier As Boolean, ByVal CopyTraces As Boolean, ByVal CopySimpleBody As Boolean, ByVal CopyBeams As Boolean, ByVal CopyColumns As Boolean)
        Dim newLevel As TDBFloorLevel = currentLevel.LevelUp()
        While newLevel IsNot Nothing
            If Not (currentLevel Is newLevel) Then
                CopiaDaPianoXaY(model, currentLevel, newLevel, SelectionOnly, CopyOpenings, CopyMeshModifier, CopyTraces, CopySimpleBody, CopyBeams, CopyColumns)
                newLevel = newLevel.LevelUp
            End If

        End While
    End Sub
    ''' <summary>
    ''' Entry point for a level-to-level copy. It derives one scale from the two storey heights,
    ''' then either copies the current selection (SelectionOnly) or walks the whole model for items
    ''' on currentLevel. The Copy flags choose which kinds of item are copied.
    ''' </summary>
    Public Shared Sub CopiaDaPianoXaY(ByRef model As Model, ByRef currentLevel As TDBFloorLevel, ByRef newLevel As TDBFloorLevel, ByVal SelectionOnly As Boolean, ByVal CopyOpenings As Boolean, ByVal CopyMeshModifier As Boolean, ByVal CopyTraces As Boolean, ByVal CopySimpleBody As Boolean, ByVal CopyBeams As Boolean, ByVal CopyColumns As Boolean)
        Dim currentLevelDown As Single
        If currentLevel.LevelDown Is Nothing Then
            currentLevelDown = model.BaseLevel
        Else
            currentLevelDown = currentLevel.LevelDown.Level
        End If
        Dim newLevelDown As Single
        If newLevel.LevelDown Is Nothing Then
            newLevelDown = model.BaseLevel
        Else
            newLevelDown = newLevel.LevelDown.Level
        End If
        ' Example: currentLevel 3 over levelDown 0 and newLevel 6.6 over levelDown 3 give
        ' deltaLevel 3 and scale 3.6 / 3 = 1.2. deltaLevel must be non-zero for a finite scale,
        ' since Single division by zero yields an infinite or NaN value rather than an exception.
        Dim deltaLevel As Single = currentLevel.Level - currentLevelDown
        Dim scale As Single = (newLevel.Level - newLevelDown) / deltaLevel

        Dim addOpeningAndMeshDivider As Boolean = False 'se copio da 1 muro a un altro si fa come per le cordolature
        ' Always True from here on, so openings and mesh conditioners travel with their traces
        ' whenever their own flags allow.
        addOpeningAndMeshDivider = True
        If SelectionOnly Then


            If CopyTraces Then
                Dim trs As TraceCollection = ModelSelector.GetSelectedTraces
                For Each tr As Trace In trs
                    CopyTraceTo(model, tr, currentLevel, newLevel, CopyOpenings, CopyMeshModifier, addOpeningAndMeshDivider, scale)
                Next
                ' Openings whose trace is among the selected traces were already recreated by
                ' CopyTraceTo, so only the others are copied here. If trs is Nothing, none are
                ' copied in this branch.
                If CopyOpenings Then
                    Dim oprs As TDBWallRegionCollection = ModelSelector.GetSelectedOpenings(False)
                    For Each r As TDBGeometryRegion In oprs
                        If Not trs Is Nothing AndAlso Not trs.Contains(r.Trace) Then CopyOpeningTo(model, r, r.Trace.wall, currentLevel, newLevel, scale, Nothing)
                    Next
                End If
            Else
                ' Without trace copying, every selected opening is recreated with its source
                ' trace's wall passed as the host.
                If CopyOpenings Then
                    Dim oprs As TDBWallRegionCollection = ModelSelector.GetSelectedOpenings(False)
                    For Each r As TDBGeometryRegion In oprs
                        CopyOpeningTo(model, r, r.Trace.wall, currentLevel, newLevel, scale, Nothing)
                    Next
                End If
            End If

            ' Selected beams and columns are copied only when their frame function is Standard,
            ' and beams always get addbeams True.
            If CopyBeams Then
                Dim oldList As List(Of TDBGeometryFrame) = Nothing
                Dim gfrs As TDBGeometryFrameCollection = ModelSelector.GetSelectedBeams(oldList)
                For Each gframe As TDBGeometryFrame In gfrs
                    If gframe.FrameFunction = Frame.FrameFunctionEnum.Standard Then
                        CopyBeamTo(model, gframe, currentLevel, newLevel, True, scale)
                    End If

                Next
            End If
            If CopyColumns Then
                Dim oldList As List(Of TDBGeometryFrame) = Nothing
                Dim gfrs As TDBGeometryFrameCollection = ModelSelector.GetSelectedColumns(oldList)
                For Each gframe As TDBGeometryFrame In gfrs
                    If gframe.FrameFunction = Frame.FrameFunctionEnum.Standard Then
                        CopyColumnTo(model, gframe, currentLevel, newLevel, scale)
                    End If
                Next
            End If
            If CopySimpleBody Then
                Dim SBs As SimpleBodyCollection = ModelSelector.GetSelectedSimpleBody()
                For Each sb As SimpleBody In SBs
                    CopySimpleBodyTo(model, sb, currentLevel, newLevel, scale)
                Next
            End If
            ' Selected reference lines are copied only after the user confirms in a Yes/No box
            ' that states how many are selected. Each copy keeps only the plan coordinates of p0
            ' and p1 and is added to newLevel.ReferenceLines, with no scaling.
            Dim listaDeiel As List(Of Object) = ModelSelector.GetListOfElementsSelected(GetType(TDBReferenceLine), False, False)

            If listaDeiel IsNot Nothing AndAlso listaDeiel.Count > 0 AndAlso _
                            ShowMessage.ShowMsg("Sono state selezionate " & listaDeiel.Count.ToString & " linee di riferimento. Vuoi copiare anche le linee di riferimento?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "3DMacro", False, False, -1) = MsgBoxResult.Yes Then
                For Each elem As TDBReferenceLine In listaDeiel
                    Dim newRef As TDBReferenceLine = New TDBReferenceLine(Nothing, elem.p0.x, elem.p0.y, elem.p1.x, elem.p1.y)
                    newLevel.ReferenceLines.Add(newRef)
                Next
            End If
        Else
            ' Whole-level copy: the same flags apply, but items are found by level membership
            ' instead of selection, and frames always use addbeams True.
            If CopyTraces Then
                CopyTracesTo(model, currentLevel, newLevel, CopyOpenings, CopyMeshModifier, addOpeningAndMeshDivider, scale)
            End If
            If CopyBeams OrElse CopyColumns Then

                CopyGFramesTo(model, currentLevel, newLevel, CopyColumns, CopyBeams, True, scale)
            End If
            If CopySimpleBody Then
                CopySimpleBodiesTo(model, currentLevel, newLevel, scale)
            End If

        End If
    End Sub


#End Region
End Class
