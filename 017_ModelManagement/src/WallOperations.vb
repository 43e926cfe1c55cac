' Draws wall identifier markers onto a GDI+ Graphics and answers geometric questions about the
' walls of a model. Draw and DrawWallIds each place a red arrow ending near a wall, together with
' its id text. DrawWallIds works inside a temporarily rescaled, y-flipped transform that it
' restores before returning. FindConcurrentWalls feeds SetToUpdateConcurrentWalls, which, like
' SetAllWallIsToUpdate, only sets IsToUpdate flags. find_trace_intersection supplies the crossing
' point that DrawIntersectingWalls uses to overlay another wall's traces in one wall's local
' frame, and the remaining functions test node-plane membership, collect the walls reached from a
' node and classify a wall from its traces.
Imports _3DMCore
Imports BaseLyr

Public Class WallOperations
    ''' <summary>
    ''' Does nothing for a Nothing wall. The arrow is placed using the wall's own reference system
    ''' rather than the PB origin and direction used by DrawWallIds.
    ''' </summary>
    Public Shared Sub Draw(gr As Drawing.Graphics, wall As Wall, ScaleFactor As Single)
        If wall Is Nothing Then Exit Sub
        Dim dPt As New TDBPoint

        Dim st As String
        st = Trim(Str(wall.Id))
        Dim nCh As Integer = st.Count
        Dim BorderLen As Single = IDFontS.Height()
        Dim dimX As Single = 8 * nCh
        Dim d As Single = 30

        Dim ref As ReferenceSystem = wall.GetReferenceSystem
        Dim Origin As Vector3F = wall.ConvertToGlobal(wall.GetMinX(), wall.GetMinY(), 0)
        ' Origin starts at the global image of the local (min X, min Y) corner and is moved back
        ' 30 units along DirX. pt adds those 30 units again, so the arrow spans the 30 units
        ' ending exactly at that corner.
        Origin.x = Origin.x - ref.DirX.x * d
        Origin.y = Origin.y - ref.DirX.y * d
        Dim pt As New Vector3F(Origin.x + ref.DirX.x * d, Origin.y + ref.DirX.y * d, 0)

        Dim P0 As _3DMCore.TDBPoint
        Dim P1 As _3DMCore.TDBPoint

        P0 = New TDBPoint(Origin.x, Origin.y, 0, False)
        P1 = New TDBPoint(pt.x, pt.y, 0, False)

        Dim Tang As Single = 0.3
        Dim L As Single = 12
        Dim lsp As Single = 4
        Dim pn As New Pen(System.Drawing.Color.FromArgb(100, Drawing.Color.Gray), 1)
        Dim ff As Single = 1
        UtilDrawing.DrawArrow(gr, P0.Point, P1.Point, Tang, L, lsp, Drawing.Brushes.Red, Nothing)

        'Draw Id
        Dim profilesize As Drawing.Size
        profilesize = UtilDrawing.MesureFonts(st, IDFontS)

        ' The text is offset by half its size times (1 + DirX component). For DirX (1,0), x shifts
        ' left by the full width so the text ends at the arrow tail, while for DirX (-1,0) it
        ' starts at P0.x. For DirX (0,1), x shifts by half the width and y by the full height.
        Dim x As Single = CSng(P0.x - (profilesize.Width / 2 * (1 + ref.DirX.x)))
        Dim y As Single = CSng(P0.y - (profilesize.Height / 2 * (1 + ref.DirX.y)))
        ModelDrawer.DrawFlippedText(gr, IDFontS, Drawing.Brushes.Red, x, y, st, False, True, ScaleFactor)
        pn.Dispose()

    End Sub
    ''' <summary>
    ''' The label is the id for positive ids and "T" followed by the negated id otherwise, so id -7
    ''' gives "T7" and id 0 gives "T0".
    ''' </summary>
    Public Shared Sub DrawWallIds(gr As Drawing.Graphics, wall As Wall, ScaleFactor As Single)
        Dim pt1 As TDBPoint = wall.PBOrigin
        Dim pt2 As TDBPoint = wall.PBOrigin.Summed(wall.PBDir.MultipliedBy(wall.WBLen))
        Dim st As String
        If wall.Id > 0 Then
            st = Trim(Str(wall.Id))
        Else
            st = "T" & Trim(Str(-wall.Id))
        End If

        ' The transform is cloned here and reassigned at the end, so the caller's Graphics state
        ' is unchanged afterwards. Because the (1/ScaleFactor, -1/ScaleFactor) scale is prepended,
        ' every point below is built as ScaleFactor times model x and minus ScaleFactor times
        ' model y, which maps back onto model coordinates.
        Dim Mat As Drawing.Drawing2D.Matrix = gr.Transform.Clone()
        gr.ScaleTransform(1 / ScaleFactor, -1 / ScaleFactor, Drawing.Drawing2D.MatrixOrder.Prepend)

        Dim nCh As Integer = st.Count

        ' The background box is sized from the character count, 10 units per character wide and 15
        ' high, so "T12" gives a 30 by 15 box centred on p0.
        Dim dimX As Single = 10 * nCh
        Dim dimy As Single = 15
        Dim p0, p1, ps0, ps1 As TDBPoint
        Dim Tang As Single = 0.3
        ' The arrow head sizes are multiplied by ScaleFactor so that, after the prepended
        ' 1/ScaleFactor scale, they keep the same drawn size at any zoom.
        Dim L As Single = ScaleFactor * 12
        Dim lsp As Single = ScaleFactor * 4
        ' d and d1 are model distances before the wall's start, so the red arrow runs from 150 to
        ' 60 units back. p0 and p1 extend that span by 1 at the tail and 2.5 at the head for the
        ' larger white arrow drawn first underneath it.
        Dim d As Single = 150
        Dim d1 As Single = 60
        Dim pn As New Pen(System.Drawing.Color.FromArgb(100, Drawing.Color.Gray), 1)
        Dim fnt As New Font("Segoe UI", 14, FontStyle.Bold, GraphicsUnit.Pixel, 0)
        ' Only the exact directions (1,0) and (0,1) take the axis-aligned branches, and (-1,0),
        ' (0,-1) and every other direction fall to the angled branch. Example: origin (200,50),
        ' direction (1,0) and ScaleFactor 2 give ps0 = (100,-100), which the prepended scale maps
        ' back to model (50,50), 150 units before the wall.
        If wall.PBDir.x = 1 AndAlso wall.PBDir.y = 0 Then
            ps0 = New TDBPoint(ScaleFactor * (Math.Min(pt1.x, pt2.x) - d), -ScaleFactor * pt1.y, 0, False)
            ps1 = New TDBPoint(ScaleFactor * (Math.Min(pt1.x, pt2.x) - d1), -ScaleFactor * pt1.y, 0, False)
            p0 = New TDBPoint(ScaleFactor * (Math.Min(pt1.x, pt2.x) - d - 1), -ScaleFactor * pt1.y, 0, False)
            p1 = New TDBPoint(ScaleFactor * (Math.Min(pt1.x, pt2.x) - d1 + 2.5), -ScaleFactor * pt1.y, 0, False)
            UtilDrawing.DrawArrow(gr, p0.Point, p1.Point, Tang * 1.1, L * 1.2, lsp * 1.2, Drawing.Brushes.White, Nothing)
            UtilDrawing.DrawArrow(gr, ps0.Point, ps1.Point, Tang, L, lsp, Drawing.Brushes.Red, Nothing)
            gr.FillRectangle(Drawing.Brushes.White, p0.x - dimX / 2, p0.y - dimy / 2, dimX, dimy)
            ' The id is drawn at p0, the tail of both arrows, on top of the white box.
            gr.DrawString(st, fnt, Drawing.Brushes.Red, p0.x, p0.y, sfCenter)
        ElseIf wall.PBDir.x = 0 AndAlso wall.PBDir.y = 1 Then
            ps0 = New TDBPoint(ScaleFactor * pt1.x, -ScaleFactor * (Math.Min(pt1.y, pt2.y) - d), 0, False)
            ps1 = New TDBPoint(ScaleFactor * pt1.x, -ScaleFactor * (Math.Min(pt1.y, pt2.y) - d1), 0, False)
            p0 = New TDBPoint(ScaleFactor * pt1.x, -ScaleFactor * (Math.Min(pt1.y, pt2.y) - d - 1), 0, False)
            p1 = New TDBPoint(ScaleFactor * pt1.x, -ScaleFactor * (Math.Min(pt1.y, pt2.y) - d1 + 2.5), 0, False)
            UtilDrawing.DrawArrow(gr, p0.Point, p1.Point, Tang * 1.1, L * 1.2, lsp * 1.2, Drawing.Brushes.White, Nothing)
            UtilDrawing.DrawArrow(gr, ps0.Point, ps1.Point, Tang, L, lsp, Drawing.Brushes.Red, Nothing)
            gr.FillRectangle(Drawing.Brushes.White, p0.x - dimX / 2, p0.y - dimy / 2, dimX, dimy)
            gr.DrawString(st, fnt, Drawing.Brushes.Red, p0.x, p0.y, sfCenter)
        Else
            ' The anchor is the end with the smaller x: pt1 when pt1.x < pt2.x, otherwise pt2,
            ' which includes vertical walls with equal x. theta comes from absolute differences,
            ' so it lies between 0 and pi/2. The sign applied to sint (added when the wall
            ' descends away from the anchor, subtracted when it rises) points the offsets back
            ' away from the wall.
            Dim theta, cost, sint As Single
            If pt1.x < pt2.x Then
                If pt1.y > pt2.y Then
                    theta = Math.Atan2(pt1.y - pt2.y, pt2.x - pt1.x)
                    ' OffsetPoint is called again before each point because cost and sint are
                    ' overwritten for every distance passed in.
                    OffsetPoint(d, theta, cost, sint)
                    ps0 = New TDBPoint(ScaleFactor * (pt1.x - cost), -ScaleFactor * (pt1.y + sint), 0, False)
                    OffsetPoint(d1, theta, cost, sint)
                    ps1 = New TDBPoint(ScaleFactor * (pt1.x - cost), -ScaleFactor * (pt1.y + sint), 0, False)
                    OffsetPoint(d + 1, theta, cost, sint)
                    p0 = New TDBPoint(ScaleFactor * (pt1.x - cost), -ScaleFactor * (pt1.y + sint), 0, False)
                    OffsetPoint(d1 - 2.5, theta, cost, sint)
                    p1 = New TDBPoint(ScaleFactor * (pt1.x - cost), -ScaleFactor * (pt1.y + sint), 0, False)
                Else
                    theta = Math.Atan2(pt2.y - pt1.y, pt2.x - pt1.x)
                    OffsetPoint(d, theta, cost, sint)
                    ps0 = New TDBPoint(ScaleFactor * (pt1.x - cost), -ScaleFactor * (pt1.y - sint), 0, False)
                    OffsetPoint(d1, theta, cost, sint)
                    ps1 = New TDBPoint(ScaleFactor * (pt1.x - cost), -ScaleFactor * (pt1.y - sint), 0, False)
                    OffsetPoint(d + 1, theta, cost, sint)
                    p0 = New TDBPoint(ScaleFactor * (pt1.x - cost), -ScaleFactor * (pt1.y - sint), 0, False)
                    OffsetPoint(d1 - 2.5, theta, cost, sint)
                    p1 = New TDBPoint(ScaleFactor * (pt1.x - cost), -ScaleFactor * (pt1.y - sint), 0, False)
                End If
            Else
                If pt1.y > pt2.y Then
                    theta = Math.Atan2(pt1.y - pt2.y, pt1.x - pt2.x)
                    OffsetPoint(d, theta, cost, sint)
                    ps0 = New TDBPoint(ScaleFactor * (pt2.x - cost), -ScaleFactor * (pt2.y - sint), 0, False)
                    OffsetPoint(d1, theta, cost, sint)
                    ps1 = New TDBPoint(ScaleFactor * (pt2.x - cost), -ScaleFactor * (pt2.y - sint), 0, False)
                    OffsetPoint(d + 1, theta, cost, sint)
                    p0 = New TDBPoint(ScaleFactor * (pt2.x - cost), -ScaleFactor * (pt2.y - sint), 0, False)
                    OffsetPoint(d1 - 2.5, theta, cost, sint)
                    p1 = New TDBPoint(ScaleFactor * (pt2.x - cost), -ScaleFactor * (pt2.y - sint), 0, False)
                Else
                    theta = Math.Atan2(pt2.y - pt1.y, pt1.x - pt2.x)
                    OffsetPoint(d, theta, cost, sint)
                    ps0 = New TDBPoint(ScaleFactor * (pt2.x - cost), -ScaleFactor * (pt2.y + sint), 0, False)
                    OffsetPoint(d1, theta, cost, sint)
                    ps1 = New TDBPoint(ScaleFactor * (pt2.x - cost), -ScaleFactor * (pt2.y + sint), 0, False)
                    OffsetPoint(d + 1, theta, cost, sint)
                    p0 = New TDBPoint(ScaleFactor * (pt2.x - cost), -ScaleFactor * (pt2.y + sint), 0, False)
                    OffsetPoint(d1 - 2.5, theta, cost, sint)
                    p1 = New TDBPoint(ScaleFactor * (pt2.x - cost), -ScaleFactor * (pt2.y + sint), 0, False)
                End If
            End If
            UtilDrawing.DrawArrow(gr, p0.Point, p1.Point, Tang * 1.1, L * 1.2, lsp * 1.2, Drawing.Brushes.White, Nothing)
            UtilDrawing.DrawArrow(gr, ps0.Point, ps1.Point, Tang, L, lsp, Drawing.Brushes.Red, Nothing)
            gr.FillRectangle(Drawing.Brushes.White, p0.x - dimX / 2, p0.y - dimy / 2, dimX, dimy)
            gr.DrawString(st, fnt, Drawing.Brushes.Red, p0.x, p0.y, sfCenter)

        End If
        ' Restores the transform cloned at the start, undoing the prepended scale.
        gr.Transform = Mat
        fnt.Dispose()
        pn.Dispose()
    End Sub
    ''' <summary>
    ''' Only walls with a positive Id are touched, and passing update as False clears their flag
    ''' instead of setting it.
    ''' </summary>
    Public Shared Sub SetAllWallIsToUpdate(model As Model, Optional update As Boolean = True)
        For Each w As Wall In model.Elements.Walls
            If w.Id > 0 Then
                w.IsToUpdate = update
            End If

        Next
    End Sub
    ''' <summary>
    ''' Each wall's far end is PBOrigin plus WBLen along PBDir. Only Id 0 walls and w itself are
    ''' skipped, so negative-id walls can be returned, unlike the Id &gt; 0 filters elsewhere here.
    ''' A wall is added whenever Intersection returns a point at tolerance 0.001, and intOnSegment
    ''' is not consulted.
    ''' </summary>
    Public Shared Function FindConcurrentWalls(w As Wall) As List(Of Wall)
        Dim out As New List(Of Wall)
        Dim pt1w1 As TDBPoint = w.PBOrigin
        Dim pt2w1 As TDBPoint = New TDBPoint(w.PBOrigin.x + w.WBLen * w.PBDir.x, w.PBOrigin.y + w.WBLen * w.PBDir.y, 0, False)
        Dim pt1w2, pt2w2 As TDBPoint
        Dim intOnSegment As Boolean
        For Each wall As Wall In w.model.Elements.Walls
            If wall.Id = 0 OrElse wall Is w Then Continue For
            pt1w2 = wall.PBOrigin
            pt2w2 = New TDBPoint(wall.PBOrigin.x + wall.WBLen * wall.PBDir.x, wall.PBOrigin.y + wall.WBLen * wall.PBDir.y, 0, False)
            Dim pt As Vector2F = UtilBase.Intersection(pt1w1.GetAsVector2F(), pt2w1.GetAsVector2F(), pt1w2.GetAsVector2F(), pt2w2.GetAsVector2F(), intOnSegment, 0.001F)
            If pt IsNot Nothing Then out.Add(wall)
        Next
        Return out
    End Function
    ''' <summary>
    ''' Flags every wall returned by FindConcurrentWalls and leaves w's own flag unchanged.
    ''' </summary>
    Public Shared Sub SetToUpdateConcurrentWalls(w As Wall)
        Dim cWalls = FindConcurrentWalls(w)
        If cWalls.Count > 0 Then
            For Each cWall In cWalls
                cWall.IsToUpdate = True

            Next
        End If
    End Sub

    ''' <summary>
    ''' For every other positive-id wall whose traces cross this wall's traces, each of its traces
    ''' is drawn as a translucent dark-gray band in this wall's local frame. The two brushes are
    ''' created once and disposed after the loop.
    ''' </summary>
    Public Shared Sub DrawIntersectingWalls(gr As Drawing.Graphics, Wall As Wall)
        Dim model1 As Model = Wall.model
        Dim cB As New SolidBrush(Drawing.Color.FromArgb(75, Drawing.Color.DarkGray.R, Drawing.Color.DarkGray.G, Drawing.Color.DarkGray.B))
        Dim cP As New SolidBrush(Drawing.Color.DarkBlue)
        Dim points(3) As Drawing.PointF
        For Each w As Wall In model1.Elements.Walls
            If w.Id > 0 AndAlso w IsNot Wall Then
                Dim pt As TDBPoint = find_trace_intersection(Wall.Traces, w)
                If pt IsNot Nothing Then

                    ' The crossing point is converted into both frames. v1.x is the position along
                    ' this wall where the bands are centred, and v2.x is the position along the
                    ' other wall where each trace's maximum level is read.
                    Dim v1 = Wall.GetReferenceSystem.ConvertFromGlobal(New Vector3F(pt.x, pt.y, 0))
                    Dim v2 = w.GetReferenceSystem.ConvertFromGlobal(New Vector3F(pt.x, pt.y, 0))

                    Dim x0 As Single = v1.x
                    Dim s As Integer
                    ' s mirrors DeltaA and DeltaB when the other wall's DirX points along this
                    ' wall's DirZ. Example: x0 = 400, DeltaA = -10 and DeltaB = 10 with s = -1
                    ' give l1 = 410 and l2 = 390.
                    If w.GetReferenceSystem.DirX.ScalarProduct(Wall.GetReferenceSystem.DirZ) > 0 Then
                        s = -1
                    Else
                        s = 1
                    End If
                    For Each t As Trace In w.Traces
                        Dim lz As Single = t.GetMaximumLevel(v2.x)
                        Dim l1 As Single = x0 + t.DeltaA * s
                        Dim l2 As Single = x0 + t.DeltaB * s
                        ' Each band spans l1 to l2 horizontally and t.pt1.y up to lz vertically.
                        ' The four-element points array is reused for every polygon.
                        points(0) = New Drawing.PointF(l1, t.pt1.y)
                        points(1) = New Drawing.PointF(l1, lz)
                        points(2) = New Drawing.PointF(l2, lz)
                        points(3) = New Drawing.PointF(l2, t.pt1.y)

                        gr.FillPolygon(cB, points)
                    Next
                    ' Dark blue 10 by 10 squares are centred on each snap point. This block sits
                    ' inside the wall loop, so the markers are drawn again for every intersecting
                    ' wall found and not at all when none is found.
                    If Wall.IntersectingWallsSnaps IsNot Nothing AndAlso Wall.IntersectingWallsSnaps.Count > 0 Then
                        For Each pt1 As TDBPoint In Wall.IntersectingWallsSnaps
                            Const sz As Single = 5
                            points(0) = New Drawing.PointF(pt1.x - sz, pt1.y + sz)
                            points(1) = New Drawing.PointF(pt1.x + sz, pt1.y + sz)
                            points(2) = New Drawing.PointF(pt1.x + sz, pt1.y - sz)
                            points(3) = New Drawing.PointF(pt1.x - sz, pt1.y - sz)

                            gr.FillPolygon(cP, points)
                        Next
                    End If
                End If
            End If
        Next
        cB.Dispose()
        cP.Dispose()
    End Sub
    ''' <summary>
    ''' Compares every trace of Traces against every trace of w, each taken as the segment from cs1
    ''' to cs2. Returns the first point for which Intersection reports a result with IntOnsegment
    ''' False, or Nothing when no pair qualifies.
    ''' </summary>
    Public Shared Function find_trace_intersection(Traces As TraceCollection, w As Wall) As TDBPoint
        For Each t1 As Trace In Traces
            Dim pt As TDBPoint
            Dim ptA1 As TDBPoint = t1.cs1.Point
            Dim ptA2 As TDBPoint = t1.cs2.Point
            For Each t2 As Trace In w.Traces
                Dim ptB1 As TDBPoint = t2.cs1.Point
                Dim ptB2 As TDBPoint = t2.cs2.Point
                Dim IntOnsegment As Boolean
                Dim pti As Vector2F = UtilBase.Intersection(ptA1.Point, ptA2.Point, ptB1.Point, ptB2.Point, IntOnsegment, 0.001F)
                If pti Is Nothing Then
                    pt = Nothing
                Else
                    pt = New TDBPoint(pti)
                End If
                If pt IsNot Nothing And Not IntOnsegment Then
                    Return pt
                End If
            Next
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Builds the plane from the wall's reference-system origin and its Normal, then tests the
    ''' node's position against it with tol.
    ''' </summary>
    Public Shared Function IsNodeInWallPlane(w As Wall, n As Node, Optional tol As Single = 0.01) As Boolean
        Dim N0 As Vector3F = w.Normal
        Dim Pl As Vector4F = Vector4F.GetPlane(w.GetReferenceSystem.Origin, N0)
        Return Vector4F.IsInPlane(Pl, n.GetAsVector3F, tol, 1)
    End Function
    Public Shared Function NodeAfferenceWalls(n As Node) As List(Of Wall)
        Dim out As New List(Of Wall)
        ' Returns an empty list when Elements is Nothing or empty. Every element that is not a
        ' WallElement is DirectCast to TDBGeometryFrame, so any other element type throws
        ' InvalidCastException. A wall reached through several elements is added once per element,
        ' since duplicates are not removed.
        If n.Elements Is Nothing OrElse n.Elements.Count = 0 Then Return out
        For Each o In n.Elements
            If TypeOf (o) Is WallElement Then
                out.Add(DirectCast(o, WallElement).Wall)
            Else
                Dim f As TDBGeometryFrame = DirectCast(o, TDBGeometryFrame)
                For Each w As Wall In f.AfferenceWalls
                    out.Add(w)
                Next
            End If
        Next
        Return out
    End Function
    ''' <summary>
    '''   Classifica il muro in base alle linee recuperate
    ''' </summary>
    ''' <remarks>
    ''' Ritorna: 3 muro con linee interne ed esterne (interasse), 1 muro interno (con linee interne), 2 muro esterno (con linee esterne),
    '''          0 muro indefinito (senza linee interne ed esterne)
    ''' </remarks>

    Public Shared Function GetWallClassification(w As Wall) As PlanLineClassificationEnum
        ' intern is set by external traces and extern by internal ones, and the final tests read
        ' them the same way, so walls with only external traces return external and walls with
        ' only internal traces return internal. Any interasse trace, or traces of both kinds,
        ' returns interasse immediately. No classified traces, including no traces at all, yields
        ' undefined.
        Dim intern As Boolean = False
        Dim extern As Boolean = False
        For Each t As Trace In w.Traces
            If t._Classify = PlanLineClassificationEnum.interasse Then Return PlanLineClassificationEnum.interasse
            If t._Classify = PlanLineClassificationEnum.external Then intern = True
            If t._Classify = PlanLineClassificationEnum.internal Then extern = True
            If intern And extern Then Return PlanLineClassificationEnum.interasse
        Next
        If intern And Not extern Then Return PlanLineClassificationEnum.external
        If extern And Not intern Then Return PlanLineClassificationEnum.internal
        Return PlanLineClassificationEnum.undefined
    End Function

End Class
