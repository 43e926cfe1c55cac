' Adds elements to a wall from two picked snap points: mesh link segments, mesh divider segments,
' point loads and masonry pier groups. The public Try functions read the shared _nodes list or a
' supplied node list and check the picked points against the wall's panels, bodies or traces. They
' then build the object, add it to the wall or model and set an update flag. New mesh links and
' divider lines are registered in UndoAndRedoOperations.UndoAddedObj unless the caller opts out.
' Several paths call ClearTempNodes so the picked points do not carry over, and both Try functions
' also leave their result in the shared ret field.
Imports BaseLyr
Imports System.Math
Partial Public Class ModelDesigner
#Region "Mesh Links"

    Public Shared Function TryAddMeshLink(model As _3DMCore.Model, wall As _3DMCore.Wall, Optional ExcludeUndo As Boolean = False) As Boolean
        ' Returns without clearing the temporary nodes, so a single picked point stays available
        ' for the next pick.
        If _nodes.Count < 2 Then
            Return False
        End If
        ret = False

        Dim _ptStart(1) As Vector3F
        If _nodes.Count = 2 Then
            _ptStart(0) = _nodes(0).Point.GetAsVector3F
            _ptStart(1) = _nodes(1).Point.GetAsVector3F
            Dim dliver As SnapPoint = _nodes(1)

        End If

        ' Only the first two nodes become the link segment, even if more points were picked.
        Dim points As New _3DMCore.TDBPointCollection
        points.Add(_nodes(0).Point)
        points.Add(_nodes(1).Point)

        Dim PanelGroupCandidate As New List(Of _3DMCore.Panel)
        Dim BodiesToMergeWithMeshLink As New List(Of _3DMCore.Body)

        ' The two checks fill the candidate lists. The rejection below runs only when both checks
        ' return False; if either returns True, the link is added directly.
        If MeshLinkLineOperations.CheckPanelToMerge(wall, points, PanelGroupCandidate) = False AndAlso MeshLinkLineOperations.CheckBodyToMerge(wall, points, BodiesToMergeWithMeshLink) = False Then
            ' If nothing on either side of the segment was found, there is nothing to link, so it
            ' quits without a message.
            If PanelGroupCandidate.Count = 0 And BodiesToMergeWithMeshLink.Count = 0 Then
                ClearTempNodes()
                Return False
            End If
            ' Exactly one candidate panel or body is treated as linking panels of different
            ' behaviour, so the user is warned and no link is created.
            If PanelGroupCandidate.Count = 1 OrElse BodiesToMergeWithMeshLink.Count = 1 Then
                ThemeManagementUI.ShowMessage.ShowMsg("Impossibile applicare un cerotto fra pannelli a comportamento differente. Il cerotto non sarà generato.", vbOKOnly, "3DMacro")
                ClearTempNodes()
                Return False
            End If
        End If

        ' ret is overwritten with the helper's result, and the nodes are cleared whether or not
        ' the link was added.
        ret = AddMeshLinkLine(points, wall, ExcludeUndo:=ExcludeUndo)
        ClearTempNodes()

        Return ret
    End Function

    'this function adds the meshdividerline to the model
    Private Shared Function AddMeshDividerLine(
                                        points As _3DMCore.TDBPointCollection,
                                        wall As _3DMCore.Wall,
                                        Optional ExcludeEdit As Boolean = False
                                        ) As Boolean
        'it creates a new object of the class meshdividerline 
        Dim tmp As _3DMCore.TDBMeshDividerLine
        'and takes the current points with their coordinates
        For i As Integer = 0 To points.Count - 2
            Dim ang As Single
            ang = _3DMCore.TDBUtil.Angle(points(i), points(i + 1))
            'it adds the meshdividerline to the collection
            If (Abs(points(i).x - points(i + 1).x) < 0.001 And Abs(points(i).y - points(i + 1).y) < 0.001) Then
                ThemeManagementUI.ShowMessage.CustomBoxMsgs("TDBWall_frameerr", vbInformation, "3DMacro")
            Else
                ' The line is built with no owner (Nothing) and then added to the wall's
                ' MeshDividerLines collection.
                tmp = New _3DMCore.TDBMeshDividerLine(Nothing, points(i).x, points(i).y, points(i + 1).x, points(i + 1).y)
                wall.MeshDividerLines.Add(tmp)
                If ExcludeEdit = False Then
                    UndoAndRedoOperations.UndoAddedObj.Add(tmp)
                End If
                wall.IsToUpdate = True
                ' Returns after the first non-degenerate segment, so at most one divider line is
                ' added per call. Coincident pairs before it only produce a message and the loop
                ' moves on.
                Return True
            End If
        Next
        Return False
    End Function
    Private Shared Function AddMeshLinkLine(
                        points As _3DMCore.TDBPointCollection,
                        wall As _3DMCore.Wall,
                        Optional FromPoint As Integer = 0,
                        Optional ExcludeUndo As Boolean = False
                        ) As Boolean

        'it creates a new object of the class MeshLink 
        Dim tmp As _3DMCore.TDBMeshLink
        'and takes the current points with their coordinates
        For i As Integer = FromPoint To points.Count - 2
            'it adds the meshlink to the collection
            If (Abs(points(i).x - points(i + 1).x) < 0.001 And Abs(points(i).y - points(i + 1).y) < 0.001) Then
                ThemeManagementUI.ShowMessage.CustomBoxMsgs("TDBWall_frameerr", vbInformation, "3DMacro")
            Else
                tmp = New _3DMCore.TDBMeshLink(Nothing, points(i).x, points(i).y, points(i + 1).x, points(i + 1).y)
                wall.MeshLinks.Add(tmp)
                If ExcludeUndo = False Then
                    UndoAndRedoOperations.UndoAddedObj.Add(tmp)
                End If
                wall.IsToUpdate = True
                Return True
            End If
        Next
        Return False
    End Function
#End Region

#Region "Pier"
    Private Shared Function AddPointLoad(
                        points As _3DMCore.TDBPointCollection,
                        wall As _3DMCore.Wall,
                        format As _3DMCore.LoadPoint,
                        Optional LCond As _3DMCore.LoadCondition = Nothing,
                        Optional value As Single = 1
                        ) As Boolean
        Dim _wl As _3DMCore.Wall = wall 'modello
        ' A wall with a negative Id is not used as the target; the load goes into the model's
        ' first wall instead. The load object itself is still constructed with the passed wall.
        If wall.Id < 0 Then _wl = wall.model.Elements.Walls(0)
        'it creates a new point load in a specific point of the wall
        'checks that the two points are not the same (This would cause the 0.00000 error in 3dm)
        If (Abs(points(0).x - points(1).x) < 0.001 And Abs(points(0).y - points(1).y) < 0.001) Then
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("TDBWall_frameerr", vbInformation, "3DMacro")
        Else
            ' A load format takes precedence over a load condition. With neither one, nothing is
            ' added and False is returned.
            If format IsNot Nothing Then
                Dim tmp As New _3DMCore.TDBPointLoad(wall, points(0).x, points(0).y, points(1).x, points(1).y, format)
                ' UpdateGlobal is called before the load joins the collection.
                tmp.UpdateGlobal()
                _wl.PointLoads.Add(tmp)
            ElseIf LCond IsNot Nothing Then
                Dim tmp As New _3DMCore.TDBPointLoad(wall, points(0).x, points(0).y, points(1).x, points(1).y, LCond, value)
                tmp.UpdateGlobal()
                _wl.PointLoads.Add(tmp)
            Else
                Return False
            End If
            ' A target wall with Id 0 flags the whole model for update instead of the single wall.
            If _wl.Id = 0 Then
                wall.model.SomeToUpdate = True
            Else
                _wl.IsToUpdate = True
            End If
            Return True
        End If
        Return False

    End Function
    Private Shared Function TryAddPiers(ByRef model As _3DMCore.Model, uplev As _3DMCore.TDBFloorLevel,
                                     wall As _3DMCore.Wall, _PreFilterContext As BaseMain.PreFilterContextEnum) As Boolean
        ' Forwards the shared _nodes list as the picked points.
        Return TryAddPiers(model, uplev, wall, _PreFilterContext, _nodes)
    End Function
    Public Shared Function TryAddPiers(ByRef model As _3DMCore.Model, ByRef uplev As _3DMCore.TDBFloorLevel,
                                      ByRef wall As _3DMCore.Wall, _PreFilterContext As BaseMain.PreFilterContextEnum, nodes As List(Of SnapPoint), Optional ExcludeUndo As Boolean = False) As Boolean
        ret = False
        ' Piers are only created when tracing from a point, and this early exit leaves the
        ' temporary nodes in place.
        If _PreFilterContext <> BaseMain.PreFilterContextEnum.TraceFromPoint Then

            Return False
        End If
        ' Any node count other than two returns False without clearing the nodes.
        If nodes.Count = 2 Then
            Dim trstart As _3DMCore.Trace = Nothing
            Dim trstop As _3DMCore.Trace = Nothing
            Dim tr1 As List(Of _3DMCore.Trace) = TraceOperations.FindTraceAtPoint(model, nodes(0).Point, uplev, _PreFilterContext, ModeOfUseEnum.DesignLineaDiPianta, False, False, wall)
            Dim tr2 As List(Of _3DMCore.Trace) = TraceOperations.FindTraceAtPoint(model, nodes(1).Point, uplev, _PreFilterContext, ModeOfUseEnum.DesignLineaDiPianta, False, False, wall)
            ' These are the traces found at both picked points.
            Dim trCommon = From t In tr1 Where tr2.Contains(t) Select t

            ' A single shared trace wins. Otherwise the first trace at the first point is used,
            ' then the first trace at the second point. trstart is only used to detect that no
            ' trace was found at all.
            If trCommon.Count = 1 Then
                trstart = trCommon.First
            ElseIf tr1.Count > 0 Then
                trstart = tr1.First
            ElseIf tr2.Count > 0 Then
                trstart = tr2.First
            End If
            If trstart Is Nothing Then
                ClearTempNodes()
                Return ret
            End If

            ' Several of these messages can appear together. If both points hit traces that are
            ' not contiguous, only the last message is shown.
            If TraceOperations.AreContiguos(tr1, tr2) = False Then

                If tr1.Count = 0 Then
                    ThemeManagementUI.ShowMessage.ShowMsg("Impossibile realizzare il maschio perché il primo punto non individua una traccia valida.", vbExclamation + vbOKOnly, "3DMacro")
                End If
                If tr2.Count = 0 Then
                    ThemeManagementUI.ShowMessage.ShowMsg("Impossibile realizzare il maschio perché il secondo punto non individua una traccia valida.", vbExclamation + vbOKOnly, "3DMacro")
                End If
                If tr1.Count * tr2.Count > 0 Then
                    ThemeManagementUI.ShowMessage.ShowMsg("Impossibile realizzare maschi a cavallo di più di 2 linee di pianta.", vbExclamation + vbOKOnly, "3DMacro")
                End If
                ClearTempNodes()
                Return False

            End If

            Dim ptstart As Vector3F = nodes(0).Point.GetAsVector3F
            Dim ptOpp As Vector3F = nodes(1).Point.GetAsVector3F

            ' The number suffix is 1 for the first group, otherwise the existing group count plus
            ' one. With 3 groups the new name ends in "Maschio 4".
            Dim ck As String = "1"
            If wall.model.Elements.ElementGroups.Count > 0 Then
                ck = (wall.model.Elements.ElementGroups.Count + 1).ToString
            End If
            Dim eg As _3DMCore.ElementGroup = wall.model.Elements.AddElementGroup(wall.ToString & " - " & uplev.ToString & " - Maschio " & ck)
            eg.TypeGroup = _3DMCore.ElementGroup.TypeGroupEnum.MaschioMurario
            ' These four corners form an axis-aligned rectangle at z = 0: (x0,y0), (x1,y0),
            ' (x1,y1), (x0,y1). For picks (2,1) and (5,4) the corners are (2,1), (5,1), (5,4),
            ' (2,4).
            eg.Points.Add(New _3DMCore.TDBPoint(nodes(0).Point.x, nodes(0).Point.y, 0))
            eg.Points.Add(New _3DMCore.TDBPoint(nodes(1).Point.x, nodes(0).Point.y, 0))
            eg.Points.Add(New _3DMCore.TDBPoint(nodes(1).Point.x, nodes(1).Point.y, 0))
            eg.Points.Add(New _3DMCore.TDBPoint(nodes(0).Point.x, nodes(1).Point.y, 0))
            eg.Add(wall)
            ' Custom and IsToUpdate mark the group for rebuilding, and the wall is flagged as
            ' well.
            eg.Custom = True
            eg.IsToUpdate = True
            ClearTempNodes()
            wall.IsToUpdate = True
            ret = True
        End If
        Return ret
    End Function
#End Region
End Class
