Imports BaseLyr
Imports BaseLyr.BaseMain
Imports _3DMCore

''' <summary>
''' The entry points the plan and wall builders call: the temporary nodes picked with the mouse
''' (TryAddNode, ClearTempNodes, RemoveLastTempNode), the add command that hands the picked nodes to
''' the Try method of the current mode of use (TryAddElement), the wall a plan line is drawn in
''' (GetWall) and the floor made from a polygon of nodes (TryAddCBodyAndSimpleBody).
''' </summary>
Partial Public Class ModelDesigner

    ''' <summary>
    ''' Drops every temporary node, so the next click starts a new element.
    ''' </summary>
    Public Shared Sub ClearTempNodes()
        _nodes.Clear()
    End Sub

    ''' <summary>
    ''' Drops the last temporary node, if any (the undo of the last click while drawing).
    ''' </summary>
    Public Shared Sub RemoveLastTempNode()
        If _nodes.Count > 0 Then _nodes.RemoveAt(_nodes.Count - 1)
    End Sub

    ''' <summary>
    ''' Adds a temporary node: with byCoordinate the given Point, otherwise the current snap
    ''' (SnapFounded). j and firstnode build the corners of a rectangle from its first corner, as
    ''' AddNodeInNodesRect describes; j = 0 with no firstnode adds the snap itself. A point that
    ''' coincides with one already picked is not added again. The result is True when a node was
    ''' added.
    ''' </summary>
    Public Shared Function TryAddNode(ByVal model As Model, ByVal level As TDBFloorLevel, ByVal ModeOfUse As ModeOfUseEnum,
                                      Optional ByVal byCoordinate As Boolean = False, Optional ByVal Point As TDBPoint = Nothing,
                                      Optional ByVal j As Integer = 0, Optional ByVal firstnode As TDBPoint = Nothing) As Boolean
        Dim n As Integer = _nodes.Count
        If byCoordinate Then
            If Point Is Nothing Then Return False
        ElseIf _snapFounded Is Nothing OrElse _snapFounded.Point Is Nothing Then
            Return False
        End If
        AddNodeInNodesRect(byCoordinate, Point, j, firstnode)
        Return _nodes.Count > n
    End Function

    ''' <summary>
    ''' Adds the element of the current mode of use from the temporary nodes; with byCoordinate the
    ''' given Point is added as a node first. p carries what the coordinate panel shows: p(0) the
    ''' format (wall, frame, foundation or floor template, the point load or the load condition),
    ''' p(1) the plumbing (or the floor texture type, or the imposed value). Plan contexts add plan
    ''' lines, columns and floors on level; the other contexts work on wall. Modes with no add
    ''' command return False.
    ''' </summary>
    Public Shared Function TryAddElement(ByVal model As Model, ByRef level As TDBFloorLevel, ByRef wall As Wall, ByVal ModeOfUse As ModeOfUseEnum,
                                         Optional ByVal byCoordinate As Boolean = False, Optional ByVal Point As TDBPoint = Nothing,
                                         Optional ByVal _PreFilterContext As PreFilterContextEnum = PreFilterContextEnum.PlanBuild,
                                         Optional ByVal p() As Object = Nothing) As Boolean
        If byCoordinate Then TryAddNode(model, level, ModeOfUse, True, Point)
        Dim format As Object = Nothing
        Dim second As Object = Nothing
        If p IsNot Nothing AndAlso p.Length > 0 Then format = p(0)
        If p IsNot Nothing AndAlso p.Length > 1 Then second = p(1)
        Dim plumbing As TDBDrawingTool.PlumbingType = TDBDrawingTool.PlumbingType.Middle
        If second IsNot Nothing AndAlso (TypeOf second Is TDBDrawingTool.PlumbingType OrElse TypeOf second Is Integer) Then plumbing = CType(second, TDBDrawingTool.PlumbingType)
        Dim plan As Boolean = IsPlanContext(_PreFilterContext)
        Dim done As Boolean = False

        Select Case ModeOfUse
            Case ModeOfUseEnum.DesignLineaDiPianta, ModeOfUseEnum.DesignRectangle
                If plan Then
                    done = TryAddLineaDiPianta(model, level, CType(format, PastableFormat), plumbing)
                Else
                    done = TryAddTraceWB(model, wall, CType(format, PastableFormat), plumbing)
                End If
            Case ModeOfUseEnum.DesignTraceWB
                done = TryAddTraceWB(model, wall, CType(format, PastableFormat), plumbing)
            Case ModeOfUseEnum.DesignTraceWB4Click
                done = TryAddTrace4ClickWB(model, wall, CType(format, PastableFormat), plumbing)
            Case ModeOfUseEnum.DesignLineFoundation
                done = TryAddLineFoundation(model, level, CType(format, PastableFormat), plumbing)
            Case ModeOfUseEnum.DesignColumn
                done = TryAddColumn(model, level, CType(format, FrameTemplate), plumbing, ModeOfUse, -1, If(plan, PreFilterContextEnum.PlanPreFilterContext, _PreFilterContext), wall)
            Case ModeOfUseEnum.DesignBeam, ModeOfUseEnum.DesignFrame
                done = TryAddBeam(model, level, wall, CType(format, FrameTemplate), plumbing, If(plan, PreFilterContextEnum.PlanPreFilterContext, _PreFilterContext))
            Case ModeOfUseEnum.DesignOpening
                done = TryAddOpening(model, level, wall, _PreFilterContext)
            Case ModeOfUseEnum.DesignReinforcementDamage
                done = TryAddReinforceDamage(model, level, wall, _PreFilterContext, CType(format, PanelOverridingFeatures))
            Case ModeOfUseEnum.DesignMeshLine
                done = TryAddMeshDivider(model, wall)
            Case ModeOfUseEnum.DesignMeshLink
                done = TryAddMeshLink(model, wall)
            Case ModeOfUseEnum.DesignPointLoad
                done = TryAddPointLoad(model, wall, CType(format, LoadPoint))
            Case ModeOfUseEnum.DesignPointDisp
                done = TryAddPointDisp(model, wall, CType(format, LoadCondition), If(second Is Nothing, 0.0F, CSng(second)))
            Case ModeOfUseEnum.DesignCorner
                done = TryAddCorner(model, _PreFilterContext)
            Case ModeOfUseEnum.DesignPiers
                done = TryAddPiers(model, level, wall, _PreFilterContext)
            Case ModeOfUseEnum.DesignSolaioPoligonale, ModeOfUseEnum.DesignSolaioRect
                If ModeOfUse = ModeOfUseEnum.DesignSolaioPoligonale Then
                    ' A polygon is made by the pick that closes it on its first corner, which is
                    ' not kept as a corner again.
                    Dim pick As TDBPoint = If(byCoordinate, Point, _snapFounded.Point)
                    If _nodes.Count > 3 AndAlso _nodes(_nodes.Count - 1).Point.IsCoincidentWith(_nodes(0).Point, ModelElementFinder.MinTolerance) Then _nodes.RemoveAt(_nodes.Count - 1)
                    If _nodes.Count < 3 OrElse pick Is Nothing OrElse Not pick.IsCoincidentWith(_nodes(0).Point, ModelElementFinder.MinTolerance) Then Exit Select
                End If
                Dim texture As FloorTexture.TextureTypes = FloorTexture.TextureTypes.Uniform02
                If second IsNot Nothing AndAlso (TypeOf second Is FloorTexture.TextureTypes OrElse TypeOf second Is Integer) Then texture = CType(second, FloorTexture.TextureTypes)
                Dim body As SimpleBody = Nothing
                done = TryAddCBodyAndSimpleBody(model, _nodes, level, CType(format, FloorTemplate), texture, body)
                If done Then ClearTempNodes()
        End Select
        ret = done
        Return done
    End Function

    ''' <summary>
    ''' The contexts of the plan builder, where nodes are plan coordinates.
    ''' </summary>
    Private Shared Function IsPlanContext(ByVal c As PreFilterContextEnum) As Boolean
        Select Case c
            Case PreFilterContextEnum.PlanBuild, PreFilterContextEnum.PlanPreFilterContext, PreFilterContextEnum.Floor,
                 PreFilterContextEnum.Plan, PreFilterContextEnum.planbuilder, PreFilterContextEnum.LineeDiPianta,
                 PreFilterContextEnum.MODEL, PreFilterContextEnum.planviewPrefilter, PreFilterContextEnum.LevelContext,
                 PreFilterContextEnum.Planbulder
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' The wall a plan line through the first two temporary nodes belongs to: the first wall (other
    ''' than the plan wall 0) whose plane holds both nodes within 1 cm, otherwise a new wall whose
    ''' reference system has its origin at node 0, X along node 0 → node 1 and Y vertical.
    ''' </summary>
    Private Shared Function GetWall(ByVal model As Model) As Wall
        Dim p0 As Vector3F = _nodes(0).Point.GetAsVector3F(0)
        Dim p1 As Vector3F = _nodes(1).Point.GetAsVector3F(0)
        For Each w As Wall In model.Elements.Walls
            If w.Id <> 0 AndAlso w.MainReferenceSystem IsNot Nothing Then
                If Math.Abs(w.MainReferenceSystem.ConvertFromGlobal(p0).z) < ModelElementFinder.MinTolerance AndAlso
                   Math.Abs(w.MainReferenceSystem.ConvertFromGlobal(p1).z) < ModelElementFinder.MinTolerance Then Return w
            End If
        Next
        Dim nw As Wall = model.Elements.AddWall(1, False)
        Dim l As Single = CSng(Math.Sqrt((p1.x - p0.x) ^ 2 + (p1.y - p0.y) ^ 2))
        nw.CreateReferenceSystem(p0.x, p0.y, 0, (p1.x - p0.x) / l, (p1.y - p0.y) / l, 0, 0, 0, 1)
        Return nw
    End Function

    ''' <summary>
    ''' Adds a floor with the picked points as corners at the height of level: a simple body with
    ''' format and a texture of type textureType, in a new compound body of the plan wall (wall 0).
    ''' A floor that overlaps another one on the level is removed again (with a message unless
    ''' silent) and False is returned. body is the new floor.
    ''' </summary>
    Public Shared Function TryAddCBodyAndSimpleBody(ByVal model As Model, ByVal pts As List(Of SnapPoint), ByVal level As TDBFloorLevel,
                                                    ByVal format As FloorTemplate, ByVal textureType As FloorTexture.TextureTypes,
                                                    ByRef body As SimpleBody, Optional ByVal ExcludeUndo As Boolean = False,
                                                    Optional ByVal silent As Boolean = False) As Boolean
        ret = False
        body = Nothing
        If pts Is Nothing OrElse pts.Count < 3 OrElse level Is Nothing Then Return False
        Dim points As New TDBPointCollection
        For Each sp As SnapPoint In pts
            points.Add(New TDBPoint(sp.Point.x, sp.Point.y, level.Level))
        Next
        Dim cb As CompoundBody = CType(model.Elements.Walls.WallCollection(0), Surface).AddCompoundBody(level.Level)
        Dim sb As New SimpleBody(model.Numberer.GenerateNextFaceElementId(), points, cb, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, model)
        sb.Format = format
        Dim text As New FloorTexture(sb)
        text.SetType(textureType)
        sb.Texture = text
        cb.Add(sb, False)
        ' Its plan outline (NodeA, NodeB), which the editor picks and draws it by, as the model's
        ' update sets it for every floor.
        sb.SetGeometricNodes(New Vector3F(0, 0, 1))

        Dim index As Integer = SimpleBodyOperations.IsFloorSuperposition(sb, level)
        If index <> -1 Then
            If Not silent Then ThemeManagementUI.ShowMessage.ShowMsg("Attenzione: il solaio non sarà inserito perché sovrapposto al solaio " & index.ToString & ".", MsgBoxStyle.Critical, "3DMacro", False, False, -1)
            SimpleBodyOperations.Delete(sb)
            Return False
        End If

        If Not ExcludeUndo Then UndoAddedObj.Add(sb)
        sb.IsToUpdate = True
        cb.IsToUpdate = True
        model.SomeToUpdate = True
        body = sb
        ret = True
        Return True
    End Function

End Class
