' Shared helpers for the rectangular geometry regions attached to a wall trace: they test whether
' a quad is rectangular, rewrite a region's corners, draw it, hit-test it for click and window
' selection, snap to it, stretch it, and move or copy it. Each region keeps four wall-local
' corners in Points and four global corners in GlobalPoints, linked by the wall's
' MainReferenceSystem. GetGlobalPoints falls back to converting a local corner whenever its global
' one is missing. The PreFilterContext picks the view: InWallBase works on the local x,y directly,
' while PianoBase projects the global base edge to plan and widens it by the trace offsets along
' the wall normal.
Imports _3DMCore
Imports BaseLyr
Public Class ReinforceDamageOperations

    ''' <summary>
    ''' Checks that four nodes form a rectangle aligned with the wall plane. On an X wall it
    ''' compares x and z, and on a Y wall it compares y and z. Either winding is accepted: edges 0-1
    ''' and 2-3 level with 0-3 and 1-2 upright, or the transposed pairing. Coordinates are compared
    ''' for exact equality. A wall that is neither X nor Y gives False. Example on an X wall:
    ''' (0,_,0),(5,_,0),(5,_,3),(0,_,3) gives node0.x=node3.x=0, node1.x=node2.x=5,
    ''' node0.z=node1.z=0 and node2.z=node3.z=3, so the result is True.
    ''' </summary>
    Public Shared Function IsRectangol(region As TDBGeometryRegion, node As Node()) As Boolean
        ' The count guard runs before any node(i) is read, so a shorter array cannot index out of
        ' range.
        If node.Count <> 4 Then Return False
        If region.Trace.wall.IsXWall(0.0001F) Then
            If node(0).x = node(3).x AndAlso node(1).x = node(2).x AndAlso node(0).z = node(1).z AndAlso node(2).z = node(3).z Then
                Return True
            ElseIf node(0).z = node(3).z AndAlso node(1).z = node(2).z AndAlso node(0).x = node(1).x AndAlso node(2).x = node(3).x Then
                Return True
            End If
        ElseIf region.Trace.wall.IsYWall(0.0001F) Then
            If node(0).y = node(3).y AndAlso node(1).y = node(2).y AndAlso node(0).z = node(1).z AndAlso node(2).z = node(3).z Then
                Return True
            ElseIf node(0).z = node(3).z AndAlso node(1).z = node(2).z AndAlso node(0).y = node(1).y AndAlso node(2).y = node(3).y Then
                Return True
            End If
        End If

        Return False
    End Function
    ''' <summary>
    ''' Acts only on openings and leaves other regions untouched. It rebuilds the four local corners
    ''' as a rectangle that starts Dist along x from the trace's pt1, is B wide, and runs from Hbot
    ''' to Htop above pt1.y. Only x and y are written. Example: pt1=(2,1), Dist=1, B=0.8, Hbot=0.5,
    ''' Htop=2.2 gives x from 3 to 3.8 and y from 1.5 to 3.2. The corners become 0=(3,1.5),
    ''' 1=(3.8,1.5), 2=(3.8,3.2), 3=(3,3.2), the same 0-1-2-3 order that StrechRectangular expects.
    ''' </summary>
    Public Shared Sub ModifyRegionGeometry(r As TDBGeometryRegion, Hbot As Single, Htop As Single, Dist As Single, B As Single)
        If r.IsOpening Then
            'riferimento trave
            Dim newHLS, newHRS As New TDBPoint(r.Trace.pt1)
            newHLS.x += Dist
            newHRS.x = newHLS.x + B

            '4-----2
            '| \   |   coordinate locali
            '3-----1
            'punto di inserimento 1 traccia   
            newHLS.y = Hbot + r.Trace.pt1.y
            ' newHLS now holds the left and bottom values and newHRS the right and top values; the
            ' corner assignments below mix them to build the four corners.
            newHRS.y = Htop + r.Trace.pt1.y

            r.Points(0).x = newHLS.x
            r.Points(0).y = newHLS.y
            r.Points(1).x = newHRS.x
            r.Points(1).y = newHLS.y
            r.Points(2).x = newHRS.x
            r.Points(2).y = newHRS.y
            r.Points(3).x = newHLS.x
            r.Points(3).y = newHRS.y

            ' The global corners are recomputed from the new local ones so that plan-view drawing
            ' and snapping, which read GlobalPoints through GetGlobalPoints, see the same
            ' rectangle.
            r.GlobalPoints(0) = New Vector3F(r.Trace.wall.MainReferenceSystem.ConvertToGlobal(r.Points(0).GetAsVector3F))
            r.GlobalPoints(1) = New Vector3F(r.Trace.wall.MainReferenceSystem.ConvertToGlobal(r.Points(1).GetAsVector3F))
            r.GlobalPoints(2) = New Vector3F(r.Trace.wall.MainReferenceSystem.ConvertToGlobal(r.Points(2).GetAsVector3F))
            r.GlobalPoints(3) = New Vector3F(r.Trace.wall.MainReferenceSystem.ConvertToGlobal(r.Points(3).GetAsVector3F))
        End If

    End Sub
    ''' <summary>
    ''' Dispatches drawing by view context. In InWallBase every geometry region of the trace goes to
    ''' DrawWB, which itself skips regions that are not mesh conditioners. No other context reaches
    ''' a drawing call.
    ''' </summary>
    Friend Shared Sub Draw(ByVal gr As Graphics, ByRef model As Model, ByRef trace As Trace, ScaleFactor As Single, PreFilterContext As BaseMain.PreFilterContextEnum)

        Select Case PreFilterContext
            Case BaseMain.PreFilterContextEnum.PianoBase
                For Each r As TDBWallRegion In trace.Regions
                    If TypeOf (r) Is TDBGeometryRegion Then
                        Dim cond As TDBGeometryRegion = CType(r, TDBGeometryRegion)
                    End If
                Next
            Case BaseMain.PreFilterContextEnum.InWallBase
                For Each r As TDBWallRegion In trace.Regions
                    If TypeOf (r) Is TDBGeometryRegion Then
                        Dim s As TDBGeometryRegion = CType(r, TDBGeometryRegion)
                        DrawWB(gr, model, s, ScaleFactor)
                    End If
                Next
        End Select

    End Sub

    ''' <summary>
    ''' Builds the plan footprint from global corners 0 and 1, which form the base edge, and drops
    ''' z. The result is pts0 and pts1 shifted along the wall's DirZ by the trace offset for False,
    ''' and pts2 and pts3 shifted by the offset for True, so 0-1-2-3 walks a closed loop. Example:
    ''' if pg1=(0,0), pg2=(4,0), normal=(0,1) and the offsets were -0.15 and 0.15, the quad is
    ''' (0,-0.15),(4,-0.15),(4,0.15),(0,0.15). The caller must pass a four-slot array and receives
    ''' the normal back.
    ''' </summary>
    Private Shared Sub GetPointsInPB(rg As TDBGeometryRegion, ByRef pts As PointF(), ByRef normal As Vector3F)
        Dim pg1, pg2 As Vector3F
        pg1 = GetGlobalPoints(rg)(0)
        pg2 = GetGlobalPoints(rg)(1)

        normal = rg.Trace.wall.GetReferenceSystem.DirZ
        Dim dirX As Vector3F = rg.Trace.wall.GetReferenceSystem.DirX

        pts(0) = New PointF(pg1.x, pg1.y)
        pts(0).X += normal.x * TraceOperations.GetOffset(rg.Trace, False)
        pts(0).Y += normal.y * TraceOperations.GetOffset(rg.Trace, False)
        pts(1) = New PointF(pg2.x, pg2.y)
        pts(1).X += normal.x * TraceOperations.GetOffset(rg.Trace, False)
        pts(1).Y += normal.y * TraceOperations.GetOffset(rg.Trace, False)
        pts(2) = New PointF(pg2.x, pg2.y)
        pts(2).X += normal.x * TraceOperations.GetOffset(rg.Trace, True)
        pts(2).Y += normal.y * TraceOperations.GetOffset(rg.Trace, True)

        pts(3) = New PointF(pg1.x, pg1.y)
        pts(3).X += normal.x * TraceOperations.GetOffset(rg.Trace, True)
        pts(3).Y += normal.y * TraceOperations.GetOffset(rg.Trace, True)
    End Sub


    ''' <summary>
    ''' In-wall outline: the four local corners are copied as x,y in stored order and z is dropped.
    ''' The caller must supply a four-slot array, and the returned normal is the wall's DirZ, as in
    ''' the plan version.
    ''' </summary>
    Private Shared Sub GetPointsInWB(rg As TDBGeometryRegion, ByRef pts As PointF(), ByRef normal As Vector3F)
        Dim pg1, pg2, pg3, pg4 As Vector3F
        pg1 = rg.Points(0).GetAsVector3F
        pg2 = rg.Points(1).GetAsVector3F
        pg3 = rg.Points(2).GetAsVector3F
        pg4 = rg.Points(3).GetAsVector3F

        normal = rg.Trace.wall.GetReferenceSystem.DirZ

        pts(0) = New PointF(pg1.x, pg1.y)
        pts(1) = New PointF(pg2.x, pg2.y)
        pts(2) = New PointF(pg3.x, pg3.y)
        pts(3) = New PointF(pg4.x, pg4.y)
    End Sub
    ''' <summary>
    ''' Draws a mesh-conditioner region in plan. It fills the footprint, strokes its two ends across
    ''' the wall thickness, then draws a pair of lines on either side of the centre line. Pen widths
    ''' are divided by ScaleFactor in the same way as every other pen in this class.
    ''' </summary>
    Friend Shared Sub DrawPB(ByVal gr As Graphics, ByVal model As Model, ByVal rg As TDBGeometryRegion, ByVal ScaleFactor As Single)
        If rg.IsMeshConditioner Then
            'coordinate in PB
            Dim pts(3) As PointF
            Dim normDirY As Vector3F = Nothing
            GetPointsInPB(rg, pts, normDirY)
            Dim blackPenContour8 As Pen = New Pen(Brushes.Black, 4.0F / ScaleFactor)
            Dim pen2 As Pen = New Pen(Brushes.Black, 1.5 / ScaleFactor)
            Dim pen3 As Pen = New Pen(Brushes.Yellow, 3.0F / ScaleFactor)
            Dim b As Brush

            ' Selected or highlighted regions are filled yellow, and any other region is filled
            ' azure.
            If (rg.Selected Or rg.Highlighted) Then
                b = Brushes.Yellow
            Else
                b = New SolidBrush(Color.Azure)
            End If


            gr.FillPolygon(b, pts)
            ' pts1-pts2 and pts0-pts3 are the short edges at the two ends of the base edge; the
            ' long sides are not stroked.
            gr.DrawLine(pen2, pts(1), pts(2))
            gr.DrawLine(pen2, pts(0), pts(3))

            ' The half gap between the two inner lines is 5% of the trace thickness. For example,
            ' a thickness of 30 gives w=1.5.
            Dim w As Single = 0.05 * rg.Trace.Format.Thickness

            ' pts0 and pts1 are moved to the midpoints of the two end edges, which lie on the
            ' centre line, and then pushed +w along the normal for the first line.
            pts(0) = New PointF((pts(0).X + pts(3).X) * 0.5, (pts(0).Y + pts(3).Y) * 0.5)
            pts(0).X += normDirY.x * (w)
            pts(0).Y += normDirY.y * (w)
            pts(1) = New PointF((pts(1).X + pts(2).X) * 0.5, (pts(1).Y + pts(2).Y) * 0.5)
            pts(1).X += normDirY.x * w
            pts(1).Y += normDirY.y * w
            gr.DrawLine(pen2, pts(0), pts(1))
            ' w is doubled so that the second line, taken back from the first, lands at -w from
            ' the centre. With w=1.5 the lines sit at +1.5 and -1.5.
            w *= 2

            pts(2) = pts(0)
            pts(2).X -= normDirY.x * w
            pts(2).Y -= normDirY.y * w
            pts(3) = pts(1)
            pts(3).X -= normDirY.x * w
            pts(3).Y -= normDirY.y * w
            gr.DrawLine(pen2, pts(2), pts(3))
            pts = Nothing

        End If
    End Sub


    ''' <summary>
    ''' Draws a mesh-conditioner region in the wall's own plane. The fill is a diagonal-cross hatch
    ''' over light yellow, or over light coral when the region is in error. The hatch and outline
    ''' use goldenrod and yellow when the region is selected or highlighted, and gray and black
    ''' otherwise. A General-purpose local mesh replaces the hatch with a solid fill and is drawn on
    ''' top. Markers for overridden features follow when MeshConditioner is set.
    ''' </summary>
    Friend Shared Sub DrawWB(ByVal gr As Graphics, ByVal model As Model, ByVal rg As TDBGeometryRegion, ByVal ScaleFactor As Single)
        If rg.IsMeshConditioner Then
            'coordinate in WB
            Dim pts(3) As PointF
            Dim normDirY As Vector3F = Nothing
            GetPointsInWB(rg, pts, normDirY)
            Dim blackPenContour8 As Pen = New Pen(Brushes.Black, 4.0F / ScaleFactor)
            Dim pen2 As Pen = New Pen(Brushes.Black, 2.0F / ScaleFactor)
            Dim pen3 As Pen = New Pen(Brushes.Yellow, 3.0F / ScaleFactor)
            Dim b As Brush

            Dim col As Color = Color.LightYellow
            If rg.ErrorState Then col = Color.LightCoral
            If (rg.Selected Or rg.Highlighted) Then
                pen2 = New Pen(Brushes.Yellow, 2.0F / ScaleFactor)
                b = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DiagonalCross, Color.DarkGoldenrod, col)
            Else
                pen2 = New Pen(Brushes.Black, 2.0F / ScaleFactor)
                b = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DiagonalCross, Color.Gray, col)
            End If

            Dim wlev As Single = rg.Trace.Len() / 10

            Dim minX As Single = rg.Points.GetXMin
            Dim maxX As Single = rg.Points.GetXMax
            Dim minY As Single = rg.Points.GetYMin
            Dim maxY As Single = rg.Points.GetYMax

            If Not rg Is Nothing AndAlso Not rg.LocalMesh Is Nothing Then
                ' With a General-purpose mesh the fill becomes solid: yellow when selected, light
                ' coral on error, white otherwise. This keeps the mesh lines drawn later readable.
                If (rg.LocalMesh.Purpose = LocalMesh.PurposeEnum.General) Then
                    If (rg.Selected Or rg.Highlighted) Then
                        b = Brushes.Yellow
                    ElseIf rg.ErrorState Then
                        b = Brushes.LightCoral
                    Else
                        b = Brushes.White
                    End If
                End If
            End If

            ' The fill is painted before the four edges so that the outline stays visible over it.
            gr.FillPolygon(b, pts)
            gr.DrawLine(pen2, pts(0), pts(1))
            gr.DrawLine(pen2, pts(1), pts(2))
            gr.DrawLine(pen2, pts(2), pts(3))
            gr.DrawLine(pen2, pts(3), pts(0))

            ' The feature markers are stacked from the region's upper-left corner by
            ' DrawOverridingFtsMarker.
            If rg.MeshConditioner Then
                DrawOverridingFtsMarker(gr, model, rg, ScaleFactor)
            End If
            pts = Nothing
            'disegna grigliato DI STATO
            If Not rg Is Nothing AndAlso Not rg.LocalMesh Is Nothing Then
                If (rg.LocalMesh.Purpose = LocalMesh.PurposeEnum.General) Then
                    ' The mesh is drawn last so that it lies over both the fill and the outline.
                    rg.LocalMesh.Draw(gr)

                End If
            End If
        End If



    End Sub
    ''' <summary>
    ''' Click hit-test. It runs only when the model both shows and selects LineeDiPianta. It returns
    ''' True for the first mesh-conditioner region whose in-wall outline contains p, marks that
    ''' region Highlighted, and hands it back through elementSelectable. In PianoBase it returns
    ''' False as soon as it meets the first such region.
    ''' </summary>
    Friend Shared Function FindElementsSelectable(ByRef model As Model, t As Trace, p As TDBPoint, ByRef elementSelectable As Object, _PreFilterContext As BaseMain.PreFilterContextEnum) As Boolean
        ' The output is cleared up front so that every False return leaves it at Nothing.
        elementSelectable = Nothing

        If model.ShowLineeDiPianta AndAlso model.SelectLineeDiPianta Then
            For Each r As TDBWallRegion In t.Regions
                If TypeOf (r) Is TDBGeometryRegion Then
                    Dim rg = CType(r, TDBGeometryRegion)
                    'in base alla traccia selezionata deve se è possibile selezionare qualla riferita allo spesso del muro o reinforceDamage
                    If rg.MeshConditioner Then
                        'coordinate in PB                   
                        Dim pts(3) As PointF
                        Dim normDirY As Vector3F = Nothing
                        Select Case _PreFilterContext
                            Case BaseMain.PreFilterContextEnum.PianoBase
                                Return False
                            Case BaseMain.PreFilterContextEnum.InWallBase
                                GetPointsInWB(rg, pts, normDirY)
                        End Select

                        ' In any context other than the two cases, pts stays at four (0,0) points.
                        ' Only the first containing region is reported; later regions are not
                        ' examined.
                        If UtilBase.IsInterior(pts, p.GetAsPointF) Then
                            r.Highlighted = True
                            elementSelectable = r

                            Return True
                        End If

                    End If
                End If
            Next

        End If
        Return False
    End Function

    ''' <summary>
    ''' Window-selection entry point, gated by the same two model flags as the click test. Matches
    ''' are gathered into a fresh local list, each is marked Selected, and each is appended to the
    ''' caller's list. That list is never cleared here, so results accumulate across calls for
    ''' several traces.
    ''' </summary>
    Friend Shared Sub FindElementsSelectableInRectSelection(ByRef model As Model, t As Trace, ptsWin() As PointF, intersectMode As Boolean, ByRef _elementsSelectable As List(Of Object), _PreFilterContext As BaseMain.PreFilterContextEnum)
        Dim elementsSelectable As New List(Of Object)

        If model.ShowLineeDiPianta AndAlso model.SelectLineeDiPianta Then
            If Not FindElementSelectableInRectSelection(t, ptsWin, intersectMode, elementsSelectable, _PreFilterContext) Then Exit Sub

            ' The cast to TDBGeometryRegion holds because the private search only adds
            ' TDBGeometryRegion instances.
            For Each r As TDBGeometryRegion In elementsSelectable
                r.Selected = True
                _elementsSelectable.Add(r)
            Next

        End If
    End Sub

    ''' <summary>
    ''' ricerca la LS selezionabile dalla selezione rettangolare in base al valore del clicco selezionato
    ''' </summary>
    ''' <param name="t">elemento in cui si cercano LS</param>
    ''' <param name="ptsWin">rettangolo che circoscrive la selezione </param>
    ''' <param name="intersectMode">true se è attiva la modalità INTERSECT del click desto, false altrimenti tiene conto solo degli elementi contenuti nel rettangolo di selezione</param>
    ''' <param name="elementsSelectable"></param>
    ''' <returns>true se trovati elementi, false altrimenti</returns>
    Private Shared Function FindElementSelectableInRectSelection(t As Trace,
                                                                 ptsWin As PointF(),
                                                                 intersectMode As Boolean,
                                                                 ByRef elementsSelectable As List(Of Object),
                                                                 _PreFilterContext As BaseMain.PreFilterContextEnum) As Boolean
        ' found is recomputed per region and only decides whether that region is added; the return
        ' value comes from the list count.
        Dim found As Boolean = False
        ' The list is emptied first so that the result reflects only this trace.
        elementsSelectable.Clear()

        For Each r As TDBWallRegion In t.Regions
            If TypeOf r Is TDBGeometryRegion Then
                Dim rg = CType(r, TDBGeometryRegion)
                'in base alla traccia selezionata deve se è possibile selezionare qualla riferita allo spesso del muro o reinforceDamage
                If rg.IsMeshConditioner Then
                    'coordinate in PB                   
                    Dim pts(3) As PointF
                    Dim normDirY As Vector3F = Nothing
                    Select Case _PreFilterContext
                        Case BaseMain.PreFilterContextEnum.PianoBase
                            GetPointsInPB(rg, pts, normDirY)
                        Case BaseMain.PreFilterContextEnum.InWallBase
                            GetPointsInWB(rg, pts, normDirY)
                    End Select

                    ' In intersect mode a region matches when any edge crosses or lies in the
                    ' window, or any corner is inside it. Otherwise every corner must be inside.
                    If intersectMode Then
                        ' The reset keeps a hit on the previous region from carrying over to this
                        ' one.
                        found = False
                        ' Edges 0-1, 1-2 and 2-3 use the next point; the last index closes the
                        ' loop with edge 3-0.
                        For i = 0 To pts.Count - 1
                            If i < pts.Count - 1 Then
                                found = found OrElse UtilBase.InsideLineRectangle(ptsWin, New Vector2F(pts(i)), New Vector2F(pts(i + 1)))
                            Else
                                found = found OrElse UtilBase.InsideLineRectangle(ptsWin, New Vector2F(pts(i)), New Vector2F(pts(0)))
                            End If
                        Next
                        For Each p As PointF In pts
                            found = found OrElse UtilBase.IsInterior(ptsWin, p)
                        Next
                    Else
                        ' Starting from True makes the AndAlso chain require all four corners to
                        ' be inside.
                        found = True
                        For Each p As PointF In pts
                            found = found AndAlso UtilBase.IsInterior(ptsWin, p)
                        Next
                    End If
                    If found Then
                        elementsSelectable.Add(r)
                    End If
                End If
            End If
        Next
        Return elementsSelectable.Count > 0
    End Function
    ''' <summary>
    ''' Converts two opposite local corners to global and writes them back through the ByRef
    ''' parameters. It then builds the four global corners with corner 1 and corner 3 taking the x,y
    ''' of one point and the z of the other. Example: global pt1=(0,0,1) and pt2=(4,0,3) give
    ''' (0,0,1),(4,0,1),(4,0,3),(0,0,3).
    ''' </summary>
    Public Shared Sub SetGlobalPoint(ByRef r As TDBGeometryRegion, ByRef pt1 As Vector3F, ByRef pt2 As Vector3F)
        pt1 = r.Trace.wall.MainReferenceSystem.ConvertToGlobal(pt1)
        pt2 = r.Trace.wall.MainReferenceSystem.ConvertToGlobal(pt2)

        r.GlobalPoints(0) = New Vector3F(pt1.x, pt1.y, pt1.z)
        r.GlobalPoints(1) = New Vector3F(pt2.x, pt2.y, pt1.z)
        r.GlobalPoints(2) = New Vector3F(pt2.x, pt2.y, pt2.z)
        r.GlobalPoints(3) = New Vector3F(pt1.x, pt1.y, pt2.z)
    End Sub


    ''' <summary>
    ''' Returns a new four-element array. Each corner comes from GlobalPoints when present;
    ''' otherwise it is converted from the matching local corner, corner by corner. A partly filled
    ''' GlobalPoints therefore still yields four global corners.
    ''' </summary>
    Private Shared Function GetGlobalPoints(rg As TDBGeometryRegion) As Vector3F()
        Dim pts(3) As Vector3F

        For i As Integer = 0 To 3
            pts(i) = rg.GlobalPoints(i)
            If pts(i) Is Nothing Then
                pts(i) = rg.Points(i).GetAsVector3F
                pts(i) = rg.Trace.wall.MainReferenceSystem.ConvertToGlobal(pts(i))
            End If
        Next
        Return pts
    End Function
    ''' <summary>
    ''' Exposes the in-wall outline as a list of the four local corners in stored order.
    ''' </summary>
    Public Shared Function GetPointsAsListInWB(ByRef rg As TDBGeometryRegion) As List(Of PointF)
        Dim pts As New List(Of PointF)
        Dim pp(3) As PointF
        Dim normal As Vector3F = Nothing
        GetPointsInWB(rg, pp, normal)
        For i As Integer = 0 To pp.Count - 1
            pts.Add(pp(i))
        Next
        Return pts

    End Function


    ''' <summary>
    ''' Snaps p to the first matching feature of any mesh-conditioner region. Corners are tried
    ''' first, then midpoints, then the nearest point on an edge. Corner and midpoint hits overwrite
    ''' p's x,y and fill snap. A near-edge hit replaces snap with a new SnapPoint carrying the edge
    ''' ends and leaves p unmoved. Each test also depends on its SnapSetting switch.
    ''' </summary>
    Public Shared Function FindSnap(t As Trace, ByRef p As TDBPoint, toll As Single, ByRef snap As SnapPoint, _PreFilteringContext As BaseMain.PreFilterContextEnum) As Boolean
        If _PreFilteringContext = BaseMain.PreFilterContextEnum.PianoBase Then
            Dim baseLev As Single

            ' A trace without a DownLevel falls back to the model's BaseLevel for the height of
            ' the test point.
            If (t.DownLevel Is Nothing) Then
                baseLev = t.model.BaseLevel
            Else
                baseLev = t.DownLevel.Level
            End If
            ' Plan snapping compares against global corners, so the cursor is lifted to the base
            ' level as its z.
            Dim pWorld As New Vector3F(p.x, p.y, baseLev)

            For Each r As TDBWallRegion In t.Regions
                If TypeOf (r) Is TDBGeometryRegion Then
                    Dim rg = CType(r, TDBGeometryRegion)
                    If rg.IsMeshConditioner Then
                        Dim p1 As Vector3F = GetGlobalPoints(rg)(0)
                        If ModelDesigner.SnapSetting.EndPoint AndAlso p1.Subtracted(pWorld).Abs < toll Then
                            p.Assign(p1.x, p1.y)
                            snap.SetSnap(SnapTypeEnum.EndPoint, p)
                            Return True
                        End If
                        Dim p2 As Vector3F = GetGlobalPoints(rg)(1)
                        If ModelDesigner.SnapSetting.EndPoint AndAlso p2.Subtracted(pWorld).Abs < toll Then
                            p.Assign(p2.x, p2.y)
                            snap.SetSnap(SnapTypeEnum.EndPoint, p)
                            Return True
                        End If
                        ' The midpoint of the base edge, for example (0,0) and (4,0) giving (2,0).
                        Dim pmiddle As Vector3F = p1.SummedWith(p2).MultipliedBy(0.5)
                        If ModelDesigner.SnapSetting.MidlePoint AndAlso pmiddle.Subtracted(pWorld).Abs < toll Then
                            p.Assign(pmiddle.x, pmiddle.y)
                            snap.SetSnap(SnapTypeEnum.MidlePoint, p)
                            Return True
                        End If

                        Dim ptNear As New Vector3F()

                        ' In plan only the base edge 0-1 is tested for a near point.
                        If ModelDesigner.SnapSetting.NearOrIntersect() AndAlso ModelOperations.IsNear(p1, p2, pWorld, ptNear, toll) Then
                            snap = New SnapPoint
                            snap.SetSnap(SnapTypeEnum.IntersectionPoint, New TDBPoint(ptNear), New TDBPoint(p1), New TDBPoint(p2))
                            Return True
                        End If

                    End If
                End If
            Next
        ElseIf _PreFilteringContext = BaseMain.PreFilterContextEnum.InWallBase Then
            ' In the wall view the local corners are compared with z=0.
            Dim pWorld As New Vector3F(p.x, p.y, 0)

            For Each r As TDBWallRegion In t.Regions
                If TypeOf (r) Is TDBGeometryRegion Then
                    Dim rg = CType(r, TDBGeometryRegion)
                    If rg.IsMeshConditioner Then
                        Dim p1 As Vector3F = rg.Points(0).GetAsVector3F
                        If ModelDesigner.SnapSetting.EndPoint AndAlso p1.Subtracted(pWorld).Abs < toll Then
                            p.Assign(p1.x, p1.y)
                            snap.SetSnap(SnapTypeEnum.EndPoint, p)
                            Return True
                        End If
                        Dim p2 As Vector3F = rg.Points(1).GetAsVector3F
                        If ModelDesigner.SnapSetting.EndPoint AndAlso p2.Subtracted(pWorld).Abs < toll Then
                            p.Assign(p2.x, p2.y)
                            snap.SetSnap(SnapTypeEnum.EndPoint, p)
                            Return True
                        End If
                        Dim p3 As Vector3F = rg.Points(2).GetAsVector3F
                        If ModelDesigner.SnapSetting.EndPoint AndAlso p3.Subtracted(pWorld).Abs < toll Then
                            p.Assign(p3.x, p3.y)
                            snap.SetSnap(SnapTypeEnum.EndPoint, p)
                            Return True
                        End If
                        Dim p4 As Vector3F = rg.Points(3).GetAsVector3F
                        If ModelDesigner.SnapSetting.EndPoint AndAlso p4.Subtracted(pWorld).Abs < toll Then
                            p.Assign(p4.x, p4.y)
                            snap.SetSnap(SnapTypeEnum.EndPoint, p)
                            Return True
                        End If


                        ' After the four corners, the mesh element vertices are tried as
                        ' endpoints. These are already shifted onto corner 0 by UpdateLocalMesh.
                        If Not rg.LocalMesh Is Nothing Then
                            For Each lme As LocalMeshElement In rg.LocalMesh.Elements
                                For i As Integer = 0 To lme.RelativePoints.Count - 1
                                    If ModelDesigner.SnapSetting.EndPoint AndAlso lme.RelativePoints(i).GetAsVector3F().Subtracted(pWorld).Abs < toll Then
                                        p.Assign(lme.RelativePoints(i).x, lme.RelativePoints(i).y)
                                        snap.SetSnap(SnapTypeEnum.EndPoint, p)
                                        Return True
                                    End If
                                Next
                            Next


                        End If


                        ' Edge midpoints are tried only after every corner and mesh vertex has
                        ' failed, in the order 0-1, 1-2, 2-3, 3-0.
                        Dim pmiddleP1P2 As Vector3F = p1.SummedWith(p2).MultipliedBy(0.5)
                        If ModelDesigner.SnapSetting.MidlePoint AndAlso pmiddleP1P2.Subtracted(pWorld).Abs < toll Then
                            p.Assign(pmiddleP1P2.x, pmiddleP1P2.y)
                            snap.SetSnap(SnapTypeEnum.MidlePoint, p)
                            Return True
                        End If

                        Dim pmiddleP2P3 As Vector3F = p2.SummedWith(p3).MultipliedBy(0.5)
                        If ModelDesigner.SnapSetting.MidlePoint AndAlso pmiddleP2P3.Subtracted(pWorld).Abs < toll Then
                            p.Assign(pmiddleP2P3.x, pmiddleP2P3.y)
                            snap.SetSnap(SnapTypeEnum.MidlePoint, p)
                            Return True
                        End If

                        Dim pmiddleP3P4 As Vector3F = p3.SummedWith(p4).MultipliedBy(0.5)
                        If ModelDesigner.SnapSetting.MidlePoint AndAlso pmiddleP3P4.Subtracted(pWorld).Abs < toll Then
                            p.Assign(pmiddleP3P4.x, pmiddleP3P4.y)
                            snap.SetSnap(SnapTypeEnum.MidlePoint, p)
                            Return True
                        End If

                        Dim pmiddleP4P1 As Vector3F = p4.SummedWith(p1).MultipliedBy(0.5)
                        If ModelDesigner.SnapSetting.MidlePoint AndAlso pmiddleP4P1.Subtracted(pWorld).Abs < toll Then
                            p.Assign(pmiddleP4P1.x, pmiddleP4P1.y)
                            snap.SetSnap(SnapTypeEnum.MidlePoint, p)
                            Return True
                        End If


                        ' ptNear receives the projected point from IsNear. It is reused for each
                        ' edge because each call either returns or leaves the loop continuing.
                        Dim ptNear As New Vector3F()

                        If ModelDesigner.SnapSetting.NearOrIntersect() AndAlso ModelOperations.IsNear(p1, p2, pWorld, ptNear, toll) Then
                            snap = New SnapPoint
                            snap.SetSnap(SnapTypeEnum.IntersectionPoint, New TDBPoint(ptNear), New TDBPoint(p1), New TDBPoint(p2))
                            Return True
                        End If

                        If ModelDesigner.SnapSetting.NearOrIntersect() AndAlso ModelOperations.IsNear(p2, p3, pWorld, ptNear, toll) Then
                            snap = New SnapPoint
                            snap.SetSnap(SnapTypeEnum.IntersectionPoint, New TDBPoint(ptNear), New TDBPoint(p2), New TDBPoint(p3))
                            Return True
                        End If

                        If ModelDesigner.SnapSetting.NearOrIntersect() AndAlso ModelOperations.IsNear(p3, p4, pWorld, ptNear, toll) Then
                            snap = New SnapPoint
                            snap.SetSnap(SnapTypeEnum.IntersectionPoint, New TDBPoint(ptNear), New TDBPoint(p3), New TDBPoint(p4))
                            Return True
                        End If

                        If ModelDesigner.SnapSetting.NearOrIntersect() AndAlso ModelOperations.IsNear(p4, p1, pWorld, ptNear, toll) Then
                            snap = New SnapPoint
                            snap.SetSnap(SnapTypeEnum.IntersectionPoint, New TDBPoint(ptNear), New TDBPoint(p4), New TDBPoint(p1))
                            Return True
                        End If
                    End If
                End If
            Next
        End If

        Return False
    End Function

    ''' <summary>
    ''' Free corner drag, in the wall view only. It builds the trace's in-wall outline from pt1 and
    ''' pt2 and requires the target point to lie inside it, border included. It then replaces the
    ''' first corner within 0.1 of the start point with the end point. No other corner is adjusted
    ''' and no update follows, unlike in StrechRectangular.
    ''' </summary>
    Shared Function Strech(ByRef r As TDBGeometryRegion, piniz As SnapPoint, pfin As SnapPoint, prefilterContext As BaseMain.PreFilterContextEnum) As Boolean

        If prefilterContext = BaseMain.PreFilterContextEnum.InWallBase Then
            Dim pPointF(3) As PointF
            TraceOperations.GetPointsInWB(r.Trace, pPointF, r.Trace.pt1.GetAsVector3F, r.Trace.pt2.GetAsVector3F)
            Dim p As New PointF(pfin.Point.x, pfin.Point.y)
            If UtilBase.IsInteriorIncludeBorder(pPointF, p, 1) Then
                For i As Integer = 0 To 3
                    If r.Points(i).IsCoincidentWith(piniz.Point, 0.1F) Then
                        r.Points(i) = pfin.Point
                        Return True
                    End If
                Next


            End If
        End If
        Return False

    End Function


    ''' <summary>
    ''' Corner drag that keeps the rectangle. Corners follow the 0=(left,bottom), 1=(right,bottom),
    ''' 2=(right,top), 3=(left,top) layout, so each corner shares x with one neighbour and y with
    ''' the other, and both neighbours follow it. Example: 0=(0,0), 1=(4,0), 2=(4,3), 3=(0,3);
    ''' dragging corner 2 to (5,2) gives 1=(5,0), 3=(0,2), 2=(5,2).
    ''' </summary>
    Shared Function StrechRectangular(ByRef r As TDBGeometryRegion, piniz As SnapPoint, pfin As SnapPoint, prefilterContext As BaseMain.PreFilterContextEnum) As Boolean

        If prefilterContext = BaseMain.PreFilterContextEnum.InWallBase Then
            For i As Integer = 0 To 3
                If r.Points(i).IsCoincidentWith(piniz.Point, 0.1F) Then
                    If i = 0 Then
                        r.Points(3).x = pfin.Point.x
                        r.Points(1).y = pfin.Point.y
                    ElseIf i = 1 Then
                        r.Points(2).x = pfin.Point.x
                        r.Points(0).y = pfin.Point.y
                    ElseIf i = 2 Then
                        r.Points(1).x = pfin.Point.x
                        r.Points(3).y = pfin.Point.y
                    ElseIf i = 3 Then
                        r.Points(0).x = pfin.Point.x
                        r.Points(2).y = pfin.Point.y
                    End If

                    ' The dragged corner is set last, after its neighbours have taken its new x
                    ' and y.
                    r.Points(i) = pfin.Point
                    ' The region's derived state and the model guide lines are refreshed only
                    ' after all four corners are final.
                    r.UpdateAfterPoints()

                    'aggiorna linee guida
                    ModelDesigner.AddGuideLineFromRegion(r.model, r)
                    Return True
                End If
            Next

        End If
        Return False

    End Function


    ''' <summary>
    ''' Rebuilds the local mesh from scratch. The first GenerateArch2 call uses the region width and
    ''' returns alfa, which the second call then takes. Every element vertex is finally shifted by
    ''' corner 0's x,y, moving the mesh from the origin onto the region. Because the mesh is
    ''' recreated on each call, the shift never accumulates. Corner 0 must already be final when
    ''' this runs.
    ''' </summary>
    Public Shared Sub UpdateLocalMesh(mc As TDBGeometryRegion)

        mc.LocalMesh = New LocalMesh(mc, 9)
        Dim alfa As Single = mc.LocalMesh.GenerateArch2(mc.Finishment2.ArchThickness, 0, True, mc.Width)
        mc.LocalMesh.GenerateArch2(mc.Finishment2.ArchThickness, alfa, False, 0)
        'traslo i punti di mesh della posizione del primo punto

        For Each lme As LocalMeshElement In mc.LocalMesh.Elements
            For i As Integer = 0 To lme.RelativePoints.Count - 1
                lme.RelativePoints(i).x += mc.Points(0).x
                lme.RelativePoints(i).y += mc.Points(0).y
            Next
        Next

    End Sub

    ''' <summary>
    ''' Stacks a labelled icon row below the region's upper-left corner for each overridden feature:
    ''' material, thickness, CAM and fibers. Each row is 23/ScaleFactor high and moves down by its
    ''' height plus a gap of 4. position returns the y just below the last row. Example: ScaleFactor
    ''' 2 and UpLeft.y=100 give a height of 11.5, a first row at 84.5 and the next at 69.
    ''' </summary>
    Public Shared Sub DrawOverridingFtsMarker(gr As Graphics, model As Model, rg As TDBGeometryRegion, ScaleFactor As Single, Optional ByRef position As Single = 0)
        Dim depth As Boolean = False
        Dim PENCONTOUR As Pen = New Pen(Color.Black, 1.0F / ScaleFactor)
        ' depth is False, so the test reduces to IsMeshConditioner or IsFillRegular.
        If (rg.IsMeshConditioner And Not depth) Or rg.IsFillRegular Then
            Dim fontDescription2 As Font = New Font("Segoe UI", 10)
            Dim textBrush As SolidBrush = New SolidBrush(Color.Black)
            Dim b1 As SolidBrush = New SolidBrush(Color.White)
            Dim scale As Single = 1.0F
            Dim height As Single = fontDescription2.Height / ScaleFactor
            Dim height2 As Single = height
            height = 23 / ScaleFactor
            height2 = 23 / ScaleFactor
            Dim intersp As Single = 4
            position = rg.UpLeft().y - intersp - height
            Dim sf As StringFormat = BaseMain.sfLeftCenter
            ' The current transform is saved so that it can be restored after each text row.
            Dim transf As System.Drawing.Drawing2D.Matrix = gr.Transform
            If rg.OverridingFeatures IsNot Nothing Then
                If rg.OverridingFeatures.OverrideMaterial Then
                    ' Prepending a scale of 1/ScaleFactor with a negative y turns text upright at
                    ' a fixed size. The text coordinates are therefore multiplied by ScaleFactor
                    ' and y is negated to land on the same world spot, and the saved transform is
                    ' restored before the rectangle and icon are drawn.
                    gr.ScaleTransform(scale * 1 / ScaleFactor, -1.0F / ScaleFactor, Drawing2D.MatrixOrder.Prepend)
                    gr.DrawString(rg.OverridingFeatures.Material.Name, fontDescription2, textBrush, scale * ScaleFactor * (rg.UpLeft.x + intersp + height2), -ScaleFactor * (position + height / 2), sf)
                    gr.Transform = transf
                    gr.DrawRectangle(PENCONTOUR, rg.UpLeft().x + intersp, position, height2, height)
                    gr.DrawImage(My.Resources.Resources.sm_material1, rg.UpLeft().x + intersp, position, height2, height)
                    position = position - (height + intersp)

                End If
                If rg.OverridingFeatures.OverrideThickness Then
                    gr.ScaleTransform(scale * 1 / ScaleFactor, -1.0F / ScaleFactor, Drawing2D.MatrixOrder.Prepend)
                    gr.DrawString(UtilBase.FormatStd(rg.OverridingFeatures.Thickness) & " cm", fontDescription2, textBrush, scale * ScaleFactor * (rg.UpLeft.x + intersp + height2), -ScaleFactor * (position + height / 2), sf)
                    gr.Transform = transf
                    gr.DrawRectangle(PENCONTOUR, rg.UpLeft().x + intersp, position, height2, height)
                    gr.DrawImage(My.Resources.Resources.sm_thickness1, rg.UpLeft().x + intersp, position, height2, height)
                    position = position - (height + intersp)

                End If
                If rg.OverridingFeatures.OverrideCAM Then
                    gr.ScaleTransform(scale * 1 / ScaleFactor, -1.0F / ScaleFactor, Drawing2D.MatrixOrder.Prepend)
                    gr.DrawString(rg.OverridingFeatures.CAM.Name, fontDescription2, textBrush, scale * ScaleFactor * (rg.UpLeft.x + intersp + height2), -ScaleFactor * (position + height / 2), sf)
                    gr.Transform = transf
                    gr.DrawRectangle(PENCONTOUR, rg.UpLeft().x + intersp, position, height2, height)
                    gr.DrawImage(My.Resources.Resources.sm_cam1, rg.UpLeft().x + intersp, position, height2, height)
                    position = position - (height + intersp)

                End If
                If rg.OverridingFeatures.OverrideFibers Then
                    gr.ScaleTransform(scale * 1 / ScaleFactor, -1.0F / ScaleFactor, Drawing2D.MatrixOrder.Prepend)
                    gr.DrawString(rg.OverridingFeatures.Fibers.Name, fontDescription2, textBrush, scale * ScaleFactor * (rg.UpLeft.x + intersp + height2), -ScaleFactor * (position + height / 2), sf)
                    gr.Transform = transf
                    gr.DrawRectangle(PENCONTOUR, rg.UpLeft().x + intersp, position, height2, height)
                    ' The fibers icon depends on ReinforceType, and any type not listed gets the
                    ' generic fibers icon.
                    Select Case rg.OverridingFeatures.Fibers.ReinforceType
                        Case FibersTemplate.ReinforceTypeEnum.DalterenIntonacoArmato
                            gr.DrawImage(My.Resources.Resources.sm_dalteren, rg.UpLeft().x + intersp, position, height2, height)
                        Case FibersTemplate.ReinforceTypeEnum.MuraturaArmata
                            gr.DrawImage(My.Resources.Resources.sm_muratura_armata, rg.UpLeft().x + intersp, position, height2, height)
                        Case FibersTemplate.ReinforceTypeEnum.ArmoX
                            gr.DrawImage(My.Resources.Resources.sm_armox, rg.UpLeft().x + intersp, position, height2, height)
                        Case Else
                            gr.DrawImage(My.Resources.Resources.sm_fibers1, rg.UpLeft().x + intersp, position, height2, height)
                    End Select
                    position = position - (height + intersp)
                End If

            End If

        End If

    End Sub


    ''' <summary>
    ''' A move is a copy whose original is deleted once the new region has been added.
    ''' </summary>
    Shared Function Move(ByRef op As TDBGeometryRegion, piniz As SnapPoint, pfin As SnapPoint, prefilterContext As BaseMain.PreFilterContextEnum) As Boolean
        Return Copy(op, piniz, pfin, prefilterContext, True)

    End Function

    ''' <summary>
    ''' Works only on mesh conditioners in the wall view. It shifts opposite corners 0 and 2 by the
    ''' drag vector and asks TryAddReinforceDamage to create the new region, which comes back in
    ''' ris. Example: a drag from (1,1) to (3,2) gives dx=2 and dy=1, so corner 0 (0,0) goes to
    ''' (2,1) and corner 2 (4,3) goes to (6,4).
    ''' </summary>
    Shared Function Copy(ByRef r As TDBGeometryRegion, piniz As SnapPoint, pfin As SnapPoint, prefilterContext As BaseMain.PreFilterContextEnum, Optional DeleteOrigin As Boolean = False) As Boolean
        Dim res As Boolean = False
        If Not r.IsMeshConditioner Then Return False
        Dim ris As TDBGeometryRegion = Nothing

        If prefilterContext = BaseMain.PreFilterContextEnum.InWallBase Then


            Dim origPts As New TDBPointCollection
            Dim dx As Single = pfin.Point.x - piniz.Point.x
            Dim dy As Single = pfin.Point.y - piniz.Point.y

            Dim p As New List(Of SnapPoint)
            Dim pProv1 As New SnapPoint
            Dim pProv2 As New SnapPoint

            pProv1.SetSnap(SnapTypeEnum.None, New TDBPoint(r.Points(0).x + dx, r.Points(0).y + dy))
            pProv2.SetSnap(SnapTypeEnum.None, New TDBPoint(r.Points(2).x + dx, r.Points(2).y + dy))
            p.Add(pProv1)
            p.Add(pProv2)

            res = ModelDesigner.TryAddReinforceDamage(r.model, r.Trace.UpLevel, r.Trace.wall, BaseMain.PreFilterContextEnum.InWallBase, r.OverridingFeatures, p, False, Nothing, True, False, Nothing, False, ris, r)

        End If
        ' The original is deleted only after a successful add, so a failed add leaves it in place.
        ' The new region is made the edited element before the original is deleted.
        If res AndAlso DeleteOrigin Then
            ModelSelector.ElementInEdit = ris
            RegionOperations.Delete(r.Trace, r)

        End If

        Return res
    End Function

End Class
