' Turns the picked points held in the shared _nodes list into model objects: plan corners, column
' and beam frames, mesh dividers, and point loads or displacements on a wall. Callers fill _nodes,
' for example through AddNodeInNodesRect for rectangle vertices, and then call a TryAdd method
' chosen by the prefilter context. The plan path builds frames from global points, while the
' wall-base path first converts wall-local points to global ones. Corner and frame insertions
' register the new object for undo unless ExcludeUndo is set, flag the affected walls for
' rebuilding and, when the model asks for it, add guide lines. Afterwards the temporary nodes are
' cleared, and some paths put back the last snap so drawing can continue from it.
Imports BaseLyr
Imports _3DMCore
Imports System.Windows.Forms
Imports lang3dm
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Linq
Imports ThemeManagementUI


Partial Public Class ModelDesigner


#Region "Properties"

#End Region

    ''' <summary>
    ''' aggiunge il punto relativo allo snap nella collezione _nodes in coordinate 3dm
    ''' </summary>
    ''' <param name="byCoordinate">aggiunge il punto cliccato</param>
    ''' <param name="Point">aggiunge il punto cliccato</param>
    ''' <remarks></remarks>
    Private Shared Sub AddNodeInNodesRect(ByVal byCoordinate As Boolean, ByVal Point As TDBPoint, ByVal j As Integer, ByVal firstnode As TDBPoint)
        ' Stays True unless an equal point is found, so a duplicate is skipped silently rather
        ' than reported.
        Dim nonPresente As Boolean = True
        If byCoordinate Then
            Dim i As Integer
            ' Compares against every stored node, with no early exit; any match within
            ' MinTolerance marks the point as present.
            For i = 0 To _nodes.Count - 1
                If _nodes(i).Point.IsCoincidentWith(Point, ModelElementFinder.MinTolerance) Then
                    nonPresente = False
                End If
            Next
        Else
            ' In snap mode only the first rectangle node is compared, so a snap that lands back on
            ' the starting corner is not added twice.
            If firstnode IsNot Nothing Then
                If firstnode.IsCoincidentWith(_snapFounded.Point, ModelElementFinder.MinTolerance) Then
                    nonPresente = False
                End If
            End If
        End If


        If nonPresente Then
            If byCoordinate Then
                Dim snap As New SnapPoint()
                snap.SetSnap(SnapTypeEnum.None, Point)
                _nodes.Add(snap)
            Else
                Dim snp1 As New SnapPoint()
                ' j selects the rectangle vertex being built. With firstnode (0,0) and snap (4,3):
                ' j=1 gives (4,0,0), j=3 gives (0,3,0), j=0 and j=2 take the snapped point, and
                ' j=4 returns to firstnode. z is forced to 0 for j=1 and j=3, these two need
                ' firstnode set, and any other j adds nothing.
                If j = 0 Then
                    snp1.SetSnap(_snapFounded.SnapType, _snapFounded.Point.Clone())
                    _nodes.Add(snp1)

                ElseIf j = 1 Then
                    snp1.SetSnap(_snapFounded.SnapType, New TDBPoint(_snapFounded.Point.x, firstnode.y, 0))
                    _nodes.Add(snp1)

                ElseIf j = 2 Then
                    snp1.SetSnap(_snapFounded.SnapType, _snapFounded.Point.Clone())
                    _nodes.Add(snp1)

                ElseIf j = 3 Then
                    snp1.SetSnap(_snapFounded.SnapType, New TDBPoint(firstnode.x, _snapFounded.Point.y, 0))
                    _nodes.Add(snp1)

                ElseIf j = 4 Then
                    snp1.SetSnap(_snapFounded.SnapType, firstnode.Clone())
                    _nodes.Add(snp1)

                End If

            End If

        End If


    End Sub

    ''' <summary>
    ''' Returns the unit direction from the first stored node to the current snap, or Nothing when
    ''' either is missing.
    ''' </summary>
    Public Shared Function GetDirInputLine() As TDBPoint

        If Nodes(0) Is Nothing Then
            Return Nothing
        ElseIf SnapFounded Is Nothing Then
            Return Nothing

        Else
            ' Subtracting the first node and normalizing gives the direction, e.g. node (0,0,0)
            ' and snap (3,4,0) give (0.6,0.8,0).
            Dim p1 As New TDBPoint(SnapFounded.Point)
            p1.Subtr(Nodes(0).Point)
            p1.Normalize()
            Return p1

        End If

    End Function

    ''' <summary>
    ''' Inserisce nel modello un corner
    ''' </summary>
    ''' <param name="model">modello di 3d macro</param>
    ''' <param name="_PreFilterContext">buffer di funzione</param>
    ''' <param name="verbose">avvisa in caso di punto già esistente</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function TryAddCorner(ByVal model As Model, _PreFilterContext As BaseMain.PreFilterContextEnum, Optional verbose As Boolean = True, Optional Auto As Boolean = False, Optional ExcludeUndo As Boolean = False) As Boolean
        ' Only assigned when Auto is False, which is why the Auto branch below flags the model
        ' with SomeToUpdate instead of walking the found traces.
        Dim found_elems As List(Of Trace)

        ' Only the first picked node is used. It returns True only when a corner has been
        ' added.
        If _PreFilterContext = BaseMain.PreFilterContextEnum.PlanPreFilterContext AndAlso _nodes.Count > 0 Then
            If Not Auto Then
                found_elems = CornerOperations.find_trace_intersection(_nodes(0).Point, model)
                ' Fewer than two plan traces through the point means it is not a real
                ' intersection; answering No clears the nodes and aborts, Yes carries on.
                If found_elems.Count < 2 Then
                    If ShowMessage.ShowMsg("Attenzione: il corner andrebbe inserito esclusivamente nel punto di intersezione tra due o più linee di pianta. Vuoi inserirlo comunque?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "3DMacro") = MsgBoxResult.No Then
                        _nodes.Clear()
                        Return False
                    End If
                End If
            End If

            ' The intersection object is built and its points refreshed before the duplicate
            ' check, but it is added to the model only if that check passes.
            Dim o As New TDBIntersectionInfo(model)
            o.Point = New TDBPoint(_nodes(0).Point)

            o.UpdatePoints()

            'check of coincidence with columns
            If model.PlanIntersections.FindPoint(_nodes(0).Point, 10) Is Nothing Then
                ' For in-plane models, a corner is refused when it coincides within 0.01 with the
                ' V0 end of any column frame on the first trace of the first wall.
                If model.Behaviour = Model.BehaviourType.InPlane Then
                    For Each gfr As TDBGeometryFrame In CType(model.Elements.Walls.WallCollection(0), Surface).Traces.TraceCollection(0).GFrames
                        If gfr.Column Then
                            If New TDBPoint(CType(gfr, TDBObjectLine).V0).IsCoincidentWith(_nodes(0).Point, 0.01) Then
                                ShowMessage.ShowMsg(Language.GetFromDictionary("Messages", "SuperpositionCornerColumn1"), MsgBoxStyle.Information, "3DMacro")
                                ClearTempNodes()
                                Return False
                            End If
                        End If

                    Next

                End If

                ' On success the corner is added, registered for undo unless excluded, its walls
                ' are flagged for update, and the nodes are cleared before returning True.
                model.PlanIntersections.Add(o)
                If Not ExcludeUndo Then UndoAndRedoOperations.UndoAddedObj.Add(o)
                If Auto Then
                    model.SomeToUpdate = True
                Else
                    For Each trc As Trace In found_elems
                        trc.wall.IsToUpdate = True
                    Next
                End If
                _nodes.Clear()
                Return True
            Else
                ' The duplicate case only logs when verbose; the nodes are still cleared and False
                ' is returned.
                If verbose Then Logger.Log("Impossibile aggiungere il corner nel punto selezionato perchè già esistente.", DebugLevel.Warning)
            End If

            _nodes.Clear()
            Return False

        End If

        ' Reached for any other context or an empty node list; _nodes is left untouched.
        Return False

    End Function

    ''' <summary>
    ''' Aggiunge una colonna nel modello
    ''' </summary>
    ''' <param name="model">modello</param>
    ''' <param name="uplev">piano di inserimento (puntatore a zlevels.tdbfloorlevelcollection)</param>
    ''' <param name="format">formato telaio</param>
    ''' <param name="plumbing">sviluppo verticale del telaio (nuovo, continuo, rimanenza)</param>
    ''' <param name="modeofuse">modo d'uso della colonna (il programma cerca di inferirlo)</param>
    ''' <param name="firstColumn">Informazione su se la colonna è la prima di una pianta creata senza muri</param>
    ''' <param name="_PreFilterContext">BaseBmain.PreFilterContext</param>
    ''' <returns>False se nessuna colonna è stata inserita nel modello</returns>
    Private Shared Function TryAddColumn(ByVal model As Model,
                                                        ByVal uplev As TDBFloorLevel,
                                                        ByVal format As FrameTemplate,
                                                        ByVal plumbing As TDBDrawingTool.PlumbingType,
                                                        Optional ByVal modeofuse As ModeOfUseEnum = ModeOfUseEnum.DesignColumn,
                                                        Optional ByVal firstColumn As Integer = -1,
                                                        Optional ByVal _PreFilterContext As BaseMain.PreFilterContextEnum = BaseMain.PreFilterContextEnum.PlanPreFilterContext,
                                                        Optional ByRef Wall As Wall = Nothing) As Boolean


        ' In plan, one node is enough because TryAddGFrame builds a vertical column from it; in
        ' the other contexts two wall-local nodes are needed for TryAddGFrameWB.
        If _PreFilterContext = BaseMain.PreFilterContextEnum.PlanPreFilterContext AndAlso _nodes.Count > 0 Then

            Return TryAddGFrame(model, uplev, format, plumbing, modeofuse, firstColumn)

        ElseIf _nodes.Count < 2 Then
            'non dovrebbe accadere mai
            Return False
        Else

            Return TryAddGFrameWB(model, Wall, format, plumbing, modeofuse, firstColumn)

        End If


    End Function

    Private Shared Function TryAddBeam(ByVal model As Model,
                                      ByVal uplev As TDBFloorLevel,
                                      ByRef wall As Wall,
                                      ByVal format As FrameTemplate,
                                      ByVal plumbing As TDBDrawingTool.PlumbingType,
                                      ByVal _PreFilterContext As BaseMain.PreFilterContextEnum,
                                      Optional ByVal firstColumn As Integer = -1,
                                      Optional ByVal modeofuse As ModeOfUseEnum = ModeOfUseEnum.DesignBeam) As Boolean

        ' A beam needs two ends in both contexts, so fewer than two nodes returns False before any
        ' dispatch.
        If _nodes.Count < 2 Then Return False

        If _PreFilterContext = BaseMain.PreFilterContextEnum.PlanPreFilterContext Then

            Return TryAddGFrame(model, uplev, format, plumbing, modeofuse, firstColumn)

        Else

            Return TryAddGFrameWB(model, wall, format, plumbing, modeofuse, firstColumn)

        End If
    End Function


    ''' <summary>
    '''  modalità di applicazione: Colonna, Fine parete o Parete con più piani 
    ''' </summary>
    ''' <param name="model">modello</param>
    ''' <param name="uplev">piano di inserimento (in colonna o con più piani)</param>
    ''' <param name="format">formato telaio</param>
    ''' <param name="plumbing">sviluppo verticale del telaio (nuovo, continuo, rimanenza)</param>
    ''' <param name="modeofuse">modo d'uso della colonna (il programma cerca di inferirlo)</param>
    ''' <param name="firstColumn">Informazione su se la colonna è la prima di una pianta creata senza muri</param>
    ''' <param name="zeta">z assunte dal telaio</param>
    ''' <returns></returns>
    Public Shared Function TryAddGFrame(ByVal model As Model, ByVal uplev As TDBFloorLevel, ByVal format As FrameTemplate, ByVal plumbing As TDBDrawingTool.PlumbingType,
   Optional ByVal modeofuse As ModeOfUseEnum = ModeOfUseEnum.DesignColumn, Optional firstColumn As Integer = -1, Optional ExcludeUndo As Boolean = False, Optional zeta() As Single = Nothing) As Boolean
        ' ret is not declared here; it is a class-level field that several methods in this class
        ' reuse as their result.
        ret = False
        Dim col As Boolean
        Dim pts(1) As Vector3F

        Dim snap As SnapPoint
        Dim level As Single
        Dim gfr As TDBGeometryFrame

        ' One node gives a vertical column from the level below (or BaseLevel when there is none)
        ' up to uplev. For example, node (2,5), a lower level at 0 and uplev at 3 give ends
        ' (2,5,0) and (2,5,3).
        If _nodes.Count = 1 Then
            Dim levDown As TDBFloorLevel = uplev.LevelDown
            If levDown Is Nothing Then
                level = model.BaseLevel
            Else
                level = levDown.Level
            End If
            Dim j As Integer
            For j = 0 To 1
                pts(j) = _nodes(0).Point.GetAsVector3F
            Next
            pts(0).z = level
            pts(1).z = uplev.Level
            col = True
            ' The node is kept only for DesignColumn, so it is put back into _nodes after
            ' insertion.
            If modeofuse = ModeOfUseEnum.DesignColumn Then snap = _nodes(0)

        ElseIf _nodes.Count = 2 Then
            pts(0) = _nodes(0).Point.GetAsVector3F
            pts(1) = _nodes(1).Point.GetAsVector3F
            If zeta Is Nothing Then
                pts(0).z = uplev.Level
                pts(1).z = uplev.Level
            Else
                pts(0).z = zeta(0)
                pts(1).z = zeta(1)
            End If

            col = False
            ' The second node is kept and put back at the end, so the next segment can start where
            ' this one ended.
            snap = _nodes(1)

        End If

        ' The array overload returns Nothing when it rejects the frame (NaN coordinates, a
        ' corner/column clash or an overlap), and in that case the nodes are cleared.
        gfr = TryAddGFrame(model, pts, format, plumbing, col, snap, firstColumn)

        If gfr Is Nothing Then
            ClearTempNodes()
            Return False
        End If

        ' The level is overwritten with uplev.Level, and the frame is tied to the first wall of
        ' the model.
        CType(gfr, TDBObjectLine).Level = uplev.Level
        gfr.Wall = model.Elements.Walls.WallCollection(0)

        AddedGFs.Add(gfr)

        ret = gfr IsNot Nothing
        SetAfferenceWallToUpdate(gfr, model)

        ' Plan guide lines use the node x/y, while wall guide lines use the frame ends expressed
        ' in the wall's reference system.
        If model.AutoGuideLines Then
            Dim refSys As ReferenceSystem = gfr.GetReferenceSystemInWb(gfr.Wall, False)
            Dim rif As Vector3F = refSys.ConvertFromGlobal(CType(gfr, TDBObjectLine).V0)
            Dim rif1 As Vector3F = refSys.ConvertFromGlobal(CType(gfr, TDBObjectLine).V1)
            If _nodes.Count > 0 Then
                TryAddPlanGuideLineX(model, _nodes(0).Point.y, uplev)
                TryAddPlanGuideLineY(model, _nodes(0).Point.x, uplev)
                TryAddWallGuideLineX(model, gfr.Wall, rif.y)
                TryAddWallGuideLineY(model, gfr.Wall, rif.x)
            End If
            If _nodes.Count > 1 Then
                TryAddPlanGuideLineX(model, _nodes(1).Point.y, uplev)
                TryAddPlanGuideLineY(model, _nodes(1).Point.x, uplev)
                TryAddWallGuideLineX(model, gfr.Wall, rif1.y)
                TryAddWallGuideLineY(model, gfr.Wall, rif1.x)
            End If
        End If

        If Not ExcludeUndo Then UndoAndRedoOperations.UndoAddedObj.Add(gfr)

        If ret Then UpdateMeshGframe(gfr)

        ' The temporary nodes are cleared and then the kept snap, if any, is re-added as the start
        ' of the next input.
        ClearTempNodes()

        Dim li As SnapPoint = snap
        If li IsNot Nothing Then _nodes.Add(snap)

        Return ret
    End Function

    Public Shared Function TryAddGFrame(ByVal model As Model,
                                        ByVal pts() As Vector3F,
                                        format As FrameTemplate,
                                        plumbing As TDBDrawingTool.PlumbingType,
                                        column As Boolean,
                                        Optional last As SnapPoint = Nothing,
                                        Optional firstColumn As Integer = -1,
                                        Optional FromTranslate As Boolean = False,
                                        Optional silent As Boolean = False) As TDBGeometryFrame
        ' A NaN in any coordinate of either end rejects the frame at once.
        If Single.IsNaN(pts(0).x) Or Single.IsNaN(pts(0).y) Or Single.IsNaN(pts(0).z) Or Single.IsNaN(pts(1).x) Or Single.IsNaN(pts(1).y) Or Single.IsNaN(pts(1).z) Then Return Nothing

        ' The corner/column check is made only at the first end, pts(0).
        If Not CheckSuperpositionCornerColumn(model, column, pts(0)) Then
            Return Nothing
        End If

        model.Keeper.ClearNodes(False, False)
        ' Both ends are caught as model nodes, and the frame below is built from the positions of
        ' n and n1 rather than from pts directly.
        Dim n As Node = model.Elements.CatchNode(100, pts(0).x, pts(0).y, pts(0).z, ModelElementFinder.ToleranceType.Pick, True)
        Dim n1 As Node = model.Elements.CatchNode(100, pts(1).x, pts(1).y, pts(1).z, ModelElementFinder.ToleranceType.Pick, True)

        ' Frames created here always go on the first trace of the first wall.
        Dim t As Trace = CType(model.Elements.Walls.WallCollection(0), Surface).Traces.TraceCollection(0)

        Dim params As New Vector3F
        Dim dist As Single = UtilBase.DistanceBetween(n.GetAsVector3F, n1.GetAsVector3F)

        ' params is a zero vector, so only the length dist carries real data into the constructor
        ' before the global end points are set.
        Dim gfr As New TDBGeometryFrame(Nothing, params.x, params.y, params.z, dist, False)
        CType(gfr, TDBObjectLine).SetGlobalPoint(n.GetAsVector3F, n1.GetAsVector3F)
        gfr.Column = column
        gfr.model = model
        gfr.Wall = model.Elements.Walls.WallCollection(0)
        ' The level is looked up by the higher end's z; when none is found, a new level at that
        ' height is created and added, e.g. ends at z 0 and 3.5 with no 3.5 level add one at 3.5.
        Dim upLev As TDBFloorLevel = model.Levels.TDBFloorLevelCollection(model.Levels.FindLevel(Math.Max(pts(0).z, pts(1).z)))

        If upLev Is Nothing Then
            upLev = New TDBFloorLevel(model, Math.Max(pts(0).z, pts(1).z), "", True)
            model.Levels.Add(upLev)
        End If

        CType(gfr, TDBObjectLine).Level = upLev.Level

        ' A True result means an overlap was found. With FromTranslate the frame is rejected only
        ' if it also overlaps in the wall-base context; otherwise it goes ahead.
        If CheckGFrameSuperposition(gfr, t, BaseMain.PreFilteringContext, silent) Then
            If FromTranslate AndAlso CheckGFrameSuperposition(gfr, t, BaseMain.PreFilterContextEnum.WallBasePrefilterContext, silent) Then
                ' For firstColumn 0 or 1, the temporary nodes are cleared and last is restored;
                ' any other value leaves _nodes as it was.
                If firstColumn = 0 Then
                    ClearTempNodes()
                    If last IsNot Nothing Then _nodes.Add(last)
                ElseIf firstColumn = 1 Then
                    ClearTempNodes()
                    If last IsNot Nothing Then _nodes.Add(last)
                End If
                Return Nothing
            ElseIf Not FromTranslate Then
                If firstColumn = 0 Then
                    ClearTempNodes()
                    If last IsNot Nothing Then _nodes.Add(last)
                ElseIf firstColumn = 1 Then
                    ClearTempNodes()
                    If last IsNot Nothing Then _nodes.Add(last)
                End If
                Return Nothing

            End If
        End If

        gfr.Format = format
        gfr.Plumbing = plumbing
        gfr.Trace = t

        t.GFrames.Add(gfr)
        gfr.AutoPositioning = True
        ' Beams get Axis2 orientation and columns Axis3.
        gfr.Orientation = Frame.SectionOrientationEnum.Axis2
        If gfr.Column Then gfr.Orientation = Frame.SectionOrientationEnum.Axis3

        Dim p As New TDBPoint(CType(gfr, TDBObjectLine).v0)
        Dim p1 As New TDBPoint(CType(gfr, TDBObjectLine).v1)
        ' For a column, y is replaced with the end height, so the arrow is laid out with height on
        ' its y axis.
        If gfr.Column = True Then
            p.y = CType(gfr, TDBObjectLine).v0.z
            p1.y = CType(gfr, TDBObjectLine).v1.z
        End If
        gfr.NewArrow(p, p1)
        ' Both ends are set to auto-attach, and the walls this frame bears on are flagged for
        ' update.
        GFrameOperations.SetAutoAttach(gfr, True, Frame.AttachType.Both)
        SetAfferenceWallToUpdate(gfr, model)

        If model.AutoGuideLines Then

            Dim refSys As ReferenceSystem = gfr.GetReferenceSystemInWb(gfr.Wall, False)
            Dim rif As Vector3F = refSys.ConvertFromGlobal(CType(gfr, TDBObjectLine).V0)
            Dim rif1 As Vector3F = refSys.ConvertFromGlobal(CType(gfr, TDBObjectLine).V1)
            TryAddWallGuideLineX(model, gfr.Wall, rif.y)
            TryAddWallGuideLineX(model, gfr.Wall, rif1.y)
            TryAddWallGuideLineY(model, gfr.Wall, rif.x)
            TryAddWallGuideLineY(model, gfr.Wall, rif1.x)
            TryAddPlanGuideLineX(model, CType(gfr, TDBObjectLine).V0.y, upLev)
            TryAddPlanGuideLineY(model, CType(gfr, TDBObjectLine).V0.x, upLev)
            TryAddPlanGuideLineX(model, CType(gfr, TDBObjectLine).V1.y, upLev)
            TryAddPlanGuideLineY(model, CType(gfr, TDBObjectLine).V1.x, upLev)

        End If

        ' When FromTranslate is set, the mesh is not refreshed here.
        If Not FromTranslate Then UpdateMeshGframe(gfr)

        Return (gfr)


    End Function

    ''' <summary>
    ''' aggiunge in pianta un frame
    ''' </summary>
    ''' <param name="model">modello</param>
    ''' <param name="wall">muro</param>
    ''' <param name="format">formato telaio</param>
    ''' <param name="plumbing">sviluppo verticale del frame</param>
    ''' <returns></returns>
    Public Shared Function TryAddGFrameWB(ByVal model As Model, ByRef wall As Wall, ByVal format As FrameTemplate, ByVal plumbing As TDBDrawingTool.PlumbingType, Optional modeofuse As ModeOfUseEnum = ModeOfUseEnum.DesignColumn, Optional firstColumn As Integer = -1, Optional ExcludeUndo As Boolean = False) As Boolean
        ret = False
        ' Exactly two nodes are required, given in the wall's local system where y is the height.
        If _nodes.Count <> 2 Then Return ret
        Dim col As Boolean
        Dim snap As SnapPoint

        ' An end below BaseLevel is refused, and so is one more than 0.001 above the top level.
        ' With base 0 and top 6: y -0.2 fails, y 6.0005 passes and y 6.002 fails.
        If _nodes(0).Point.y < model.BaseLevel Or _nodes(1).Point.y < model.BaseLevel Then
            ShowMessage.ShowMsg("Attenzione: Elemento non creato perchè posizionato ad una quota inferiore al Base Level", MsgBoxStyle.Information, "3DMacro")
            ClearTempNodes()
            Return False
        End If
        If _nodes(0).Point.y - model.Levels.GetMaxLevel(model.BaseLevel) > 0.001 Or _nodes(1).Point.y - model.Levels.GetMaxLevel(model.BaseLevel) > 0.001 Then
            ShowMessage.ShowMsg("Attenzione: Elemento non creato a perchè posizionato a una quota superiore al Top Level", MsgBoxStyle.Information, "3DMacro")
            ClearTempNodes()
            Return False
        End If


        Dim prov As Vector3F = _nodes(0).Point.GetAsVector3F
        Dim prov1 As Vector3F = _nodes(1).Point.GetAsVector3F
        Dim pointglob(1) As Vector3F

        ' Both ends are converted from the wall's reference system into global coordinates before
        ' any model lookup.
        pointglob(0) = wall.GetReferenceSystem.ConvertToGlobal(prov)
        pointglob(1) = wall.GetReferenceSystem.ConvertToGlobal(prov1)

        ' Any mode of use other than these two leaves col False, so the frame is treated as a
        ' beam.
        Select Case modeofuse
            Case ModeOfUseEnum.DesignColumn
                col = True
            Case ModeOfUseEnum.DesignBeam
                col = False
        End Select

        ' The corner/column check runs on the first global end only, and a failure clears the
        ' nodes.
        If Not CheckSuperpositionCornerColumn(model, col, pointglob(0)) Then
            ClearTempNodes()
            Return False
        End If

        ' A computational node is caught first and then looked up in the finder; if that lookup
        ' fails, CatchNode supplies the end instead.
        Dim n As Node = model.Elements.CatchComputationalNode(1, pointglob(0).x, pointglob(0).y, pointglob(0).z, ModelElementFinder.ToleranceType.Pick)
        Dim n1 As Node = model.Elements.CatchComputationalNode(1, pointglob(1).x, pointglob(1).y, pointglob(1).z, ModelElementFinder.ToleranceType.Pick)

        Dim f As Node = model.Finder.FindNode(n)
        Dim f1 As Node = model.Finder.FindNode(n1)

        If f Is Nothing Then f = model.Elements.CatchNode(1, pointglob(0).x, pointglob(0).y, pointglob(0).z, ModelElementFinder.ToleranceType.Pick, False)
        If f1 Is Nothing Then f1 = model.Elements.CatchNode(1, pointglob(1).x, pointglob(1).y, pointglob(1).z, ModelElementFinder.ToleranceType.Pick, False)

        Dim params As New Vector3F
        Dim dist As Single = UtilBase.DistanceBetween(f.GetAsVector3F, f1.GetAsVector3F)
        Dim gfr As New TDBGeometryFrame(Nothing, params.x, params.y, params.z, dist, False)
        CType(gfr, TDBObjectLine).SetGlobalPoint(f.GetAsVector3F, f1.GetAsVector3F)
        gfr.Column = col
        gfr.model = model
        gfr.Wall = model.Elements.Walls.WallCollection(0)

        Dim t As Trace = CType(model.Elements.Walls.WallCollection(0), Surface).Traces.TraceCollection(0)

        ' Overlap is checked in the wall-base context; on overlap the method returns False with
        ' ret still unset.
        If CheckGFrameSuperposition(gfr, t, BaseMain.PreFilterContextEnum.WallBasePrefilterContext, False) Then
            If firstColumn = 0 Then
                ClearTempNodes()
                If snap IsNot Nothing Then _nodes.Add(snap)
            ElseIf firstColumn = 1 Then
                ClearTempNodes()
                If snap IsNot Nothing Then _nodes.Add(snap)
            End If
            Return ret

        End If

        ' Ties are never auto-attached; other frame types follow the model's DSA_autoattach
        ' setting.
        If format.FrameType <> FrameTemplate.FrameTypeEnum.Tie Then
            GFrameOperations.SetAutoAttach(gfr, model.DSA_autoattach, Frame.AttachType.Both)

        End If

        AddedGFs.Add(gfr)


        Dim prova As TDBObject
        prova = gfr
        prova.Format = format

        gfr.Plumbing = plumbing
        gfr.Trace = t
        t.GFrames.Add(gfr)
        gfr.AutoPositioning = True
        gfr.Orientation = Frame.SectionOrientationEnum.Axis2
        If gfr.Column Then gfr.Orientation = Frame.SectionOrientationEnum.Axis3


        ' The level is found by the higher z, and the stored Level is the lower of that z and the
        ' found level. For example, z 3.2 with a found level 3.0 gives 3.0, while a found level
        ' 4.0 gives 3.2.
        Dim lev As TDBFloorLevel = model.Levels.TDBFloorLevelCollection(model.Levels.FindLevel(Math.Max(pointglob(0).z, pointglob(1).z)))
        CType(gfr, TDBObjectLine).Level = Math.Min(Math.Max(pointglob(0).z, pointglob(1).z), lev.Level)
        ' Unlike the plan overload, the arrow is drawn straight from the wall-local node points.
        gfr.NewArrow(_nodes(0).Point, _nodes(1).Point)

        ret = True
        SetAfferenceWallToUpdate(gfr, model)

        ' Wall guide lines use the local node coordinates, while plan guide lines use the frame's
        ' global ends on the found level.
        If model.AutoGuideLines Then
            TryAddWallGuideLineX(model, wall, _nodes(0).Point.y)
            TryAddWallGuideLineY(model, wall, _nodes(0).Point.x)
            TryAddWallGuideLineX(model, wall, _nodes(1).Point.y)
            TryAddWallGuideLineY(model, wall, _nodes(1).Point.x)
            TryAddPlanGuideLineX(model, CType(gfr, TDBObjectLine).V0.y, lev)
            TryAddPlanGuideLineY(model, CType(gfr, TDBObjectLine).V0.x, lev)
            TryAddPlanGuideLineX(model, CType(gfr, TDBObjectLine).V1.y, lev)
            TryAddPlanGuideLineY(model, CType(gfr, TDBObjectLine).V1.x, lev)

        End If

        If Not ExcludeUndo Then UndoAndRedoOperations.UndoAddedObj.Add(gfr)

        If ret Then UpdateMeshGframe(gfr)

        ' After a successful insertion the temporary nodes are cleared.
        ClearTempNodes()
        If snap IsNot Nothing Then _nodes.Add(snap)
        Return ret

    End Function

    ''' <summary>
    ''' Inserisce un meshdivider nel modello
    ''' </summary>
    ''' <param name="wall">muro</param>
    ''' <param name="model">modello</param>
    ''' <returns></returns>
    Private Shared Function TryAddMeshDivider(ByVal model As Model, ByVal wall As Wall) As Boolean
        ret = False

        ' Only the first two nodes are used; the wall is flagged for rebuild only on success, and
        ' the nodes are cleared either way.
        If _nodes.Count < 2 Then Return False

        Dim firstnode As TDBPoint
        Dim secondnode As TDBPoint = _nodes(1).Point
        firstnode = _nodes(0).Point

        If TryAddMeshDivider(model, wall, firstnode, secondnode) Then
            ret = True
            wall.IsToUpdate = True
        End If
        ClearTempNodes()

        Return ret


    End Function

    ''' <summary>
    ''' Wraps the two points into a collection for AddMeshDividerLine and passes ExcludeUndo through
    ''' to it.
    ''' </summary>
    Public Shared Function TryAddMeshDivider(ByVal model As Model, ByVal wall As Wall, ByVal point1 As TDBPoint, ByVal point2 As TDBPoint, Optional ExcludeUndo As Boolean = False) As Boolean
        ret = False
        Dim points As New TDBPointCollection
        points.Add(point1)
        points.Add(point2)

        ret = AddMeshDividerLine(points, wall, ExcludeUndo)

        Return ret

    End Function


    ''' <summary>
    ''' aggiunge un carico a punto alla parete
    ''' </summary>
    ''' <param name="wall">muro</param>
    ''' <param name="format">formato carico puntuale da applicare</param>
    ''' <param name="model">modello</param>
    ''' <returns>True se applicazione andata a buon fine</returns>
    Private Shared Function TryAddPointLoad(ByVal model As Model, ByVal wall As Wall, ByVal format As LoadPoint) As Boolean

        ' At least two nodes are needed; the load is placed from the first two with the given
        ' format and a value of 1.
        If _nodes.Count < 2 Then Return False

        ret = False
        Dim pts(1) As Vector3F

        If _nodes.Count = 2 Then
            pts(0) = _nodes(0).Point.GetAsVector3F
            pts(1) = _nodes(1).Point.GetAsVector3F

            Dim snap As SnapPoint = _nodes(1)
        End If

        ret = AddPointLoad(New TDBPointCollection From {_nodes(0).Point, _nodes(1).Point}, wall, format, Nothing, 1)

        ' Guide lines are added only through the first node, in wall coordinates.
        If model.AutoGuideLines Then
            TryAddWallGuideLineX(model, wall, _nodes(0).Point.y)
            TryAddWallGuideLineY(model, wall, _nodes(0).Point.x)
        End If

        ' The nodes are cleared whatever AddPointLoad returned.
        ClearTempNodes()
        Return ret

    End Function


    ''' <summary>
    ''' Uses the same route as TryAddPointLoad, but passes no format and sends the load condition
    ''' and the given value instead.
    ''' </summary>
    Private Shared Function TryAddPointDisp(ByVal model As Model, ByVal wall As Wall, ByVal LCond As LoadCondition, ByVal value As Single) As Boolean

        If _nodes.Count < 2 Then Return False

        ret = False
        Dim pts(1) As Vector3F

        If _nodes.Count = 2 Then
            pts(0) = _nodes(0).Point.GetAsVector3F
            pts(1) = _nodes(1).Point.GetAsVector3F

            Dim snap As SnapPoint = _nodes(1)
        End If

        ret = AddPointLoad(New TDBPointCollection From {_nodes(0).Point, _nodes(1).Point}, wall, Nothing, LCond, value)

        ' As for point loads, guide lines go only through the first node, and the nodes are
        ' cleared after the call.
        If model.AutoGuideLines Then
            TryAddWallGuideLineX(model, wall, _nodes(0).Point.y)
            TryAddWallGuideLineY(model, wall, _nodes(0).Point.x)
        End If

        ClearTempNodes()
        Return ret

    End Function


End Class
