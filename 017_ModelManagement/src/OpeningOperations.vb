' Draws, snaps to, selects and edits wall openings (geometry regions whose IsOpening is true) in
' two views chosen by PreFilterContextEnum. In Plumbing, an opening is a four-point outline built
' from its first two global points, pushed across the wall thickness by the trace offsets. In
' WallBase, the outline is the region's own four local points. GetPointsInPB and GetPointsInWB
' feed both drawing and hit testing, so a change to point order affects fills, snapping and
' selection together. The creation routines attach an OpeningFinishment to the opening and then
' either add an arch region over it or add frames through ModelDesigner; an arch failure puts back
' the opening's points and clears Finishment2. The Highlighted, Selected and mark flags on the
' regions are state shared with callers.
Option Explicit On
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports BaseLyr
Imports _3DMCore
Imports lang3dm

Public Class OpeningOperations
    ''' <summary>
    ''' Scale for the inner corner p4 of the shaded polygon in DrawWB. p4 sits deltaini*0.76 right
    ''' of xmin and deltaini*0.76 below ymax; for example GetB = 100 gives deltaini 10 and an inset
    ''' of 7.6.
    ''' </summary>
    Const ANGLESHADOW As Double = 0.76

    ''' <summary>
    ''' Entry point for drawing the openings of one trace. Only TDBGeometryRegion members of
    ''' trace.Regions reach DrawPB or DrawWB, and each of those returns at once for a region that is
    ''' not an opening. A context other than Plumbing or WallBase draws nothing. Only the Plumbing
    ''' branch passes drawLevelEnum on.
    ''' </summary>
    Friend Shared Sub Draw(gr As Graphics, ByRef model As Model, ByRef trace As Trace, ScaleFactor As Single, PreFilterContext As BaseMain.PreFilterContextEnum, drawLevelEnum As DrawLevelEnum)
        If Not model.ShowOpening Then Exit Sub
        Select Case PreFilterContext
            Case BaseMain.PreFilterContextEnum.Plumbing
                For Each wr As TDBWallRegion In trace.Regions
                    If TypeOf (wr) Is TDBGeometryRegion Then
                        With CType(wr, TDBGeometryRegion)
                            DrawPB(gr, model, CType(wr, TDBGeometryRegion), CType(wr, TDBObject).Highlighted, ScaleFactor, drawLevelEnum)
                        End With
                    End If
                Next
            Case BaseMain.PreFilterContextEnum.WallBase
                For Each wr As TDBWallRegion In trace.Regions
                    If TypeOf (wr) Is TDBGeometryRegion Then
                        With CType(wr, TDBGeometryRegion)
                            DrawWB(gr, model, CType(wr, TDBGeometryRegion), CType(wr, TDBObject).Highlighted, ScaleFactor)
                        End With
                    End If
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Fills pts(0..3) with the plan outline of the opening, so pts must hold at least four
    ''' elements (callers allocate New PointF(3), which is four). p1 and p2 are the first two global
    ''' points with z dropped. pts 0 and 1 are offset along the wall's DirZ by GetOffset(trace,
    ''' False), and pts 2 and 3 by GetOffset(trace, True). The result runs p1→p2 on one side and
    ''' back p2→p1 on the other, so the polygon does not cross itself. Example: p1 = (0,0), p2 =
    ''' (100,0), normal (0,1) and offsets −15/15 give (0,−15), (100,−15), (100,15), (0,15).
    ''' </summary>
    Private Shared Sub GetPointsInPB(rg As TDBGeometryRegion, ByRef pts() As PointF, ByRef normal As Vector3F)
        Dim p1 As Vector3F = GetGlobalPoints(rg)(0)
        Dim p2 As Vector3F = GetGlobalPoints(rg)(1)
        ' normal is returned to the caller as well. DrawPB uses it to shift its centre lines off
        ' the midline.
        normal = rg.Trace.wall.GetReferenceSystem.DirZ
        Dim p As Vector3F = rg.Trace.wall.GetReferenceSystem.DirX

        ' Only the x and y of the normal are applied, so the outline stays in the XY plane
        ' whatever DirZ.z is.
        pts(0) = New PointF(p1.x, p1.y)
        pts(0).X += normal.x * TraceOperations.GetOffset(rg.Trace, False)
        pts(0).Y += normal.y * TraceOperations.GetOffset(rg.Trace, False)
        pts(1) = New PointF(p2.x, p2.y)
        pts(1).X += normal.x * TraceOperations.GetOffset(rg.Trace, False)
        pts(1).Y += normal.y * TraceOperations.GetOffset(rg.Trace, False)
        pts(2) = New PointF(p2.x, p2.y)
        pts(2).X += normal.x * TraceOperations.GetOffset(rg.Trace, True)
        pts(2).Y += normal.y * TraceOperations.GetOffset(rg.Trace, True)
        pts(3) = New PointF(p1.x, p1.y)
        pts(3).X += normal.x * TraceOperations.GetOffset(rg.Trace, True)
        pts(3).Y += normal.y * TraceOperations.GetOffset(rg.Trace, True)

    End Sub

    ''' <summary>
    ''' Copies x and y of the region's first four local points in their stored order. Drawing,
    ''' snapping and selection in WallBase therefore all follow the point order held in rg.Points.
    ''' The region must have at least four points.
    ''' </summary>
    Private Shared Sub GetPointsInWB(rg As TDBGeometryRegion, ByRef pts() As PointF, ByRef normal As Vector3F)
        Dim p1 As Vector3F = rg.Points.TDBPointCollection(0).GetAsVector3F
        Dim p2 As Vector3F = rg.Points.TDBPointCollection(1).GetAsVector3F
        Dim p3 As Vector3F = rg.Points.TDBPointCollection(2).GetAsVector3F
        Dim p4 As Vector3F = rg.Points.TDBPointCollection(3).GetAsVector3F
        normal = rg.Trace.wall.GetReferenceSystem.DirZ
        ' No offset is applied here, unlike the Plumbing outline; the region's points already
        ' describe the full opening.
        pts(0) = New PointF(p1.x, p1.y)
        pts(1) = New PointF(p2.x, p2.y)
        pts(2) = New PointF(p3.x, p3.y)
        pts(3) = New PointF(p4.x, p4.y)

    End Sub

    ''' <summary>
    ''' Draws one opening in the Plumbing view: a filled four-point outline, its two short ends, two
    ''' lines parallel to the opening near its middle, and, when Finishment2 is an arch on top, a
    ''' set of cross lines spaced by a sine. pts is overwritten while drawing and is rebuilt with
    ''' GetPointsInPB before the arch lines.
    ''' </summary>
    Friend Shared Sub DrawPB(gr As Graphics, model As Model, rg As TDBGeometryRegion, highlighted As Boolean, ScaleFactor As Single, drawLevelEnum As DrawLevelEnum)
        If Not rg.IsOpening Then Exit Sub
        Dim pts() As PointF = New PointF(3) {}
        Dim normal As Vector3F = Nothing
        GetPointsInPB(rg, pts, normal)
        ' Pen widths are divided by ScaleFactor, so a larger factor gives a thinner pen in drawing
        ' units (p2 is 1.5/ScaleFactor, for example 0.75 at factor 2).
        Dim p1 As New Pen(Brushes.Black, 4.0F / ScaleFactor)
        Dim p2 As New Pen(Brushes.Black, 1.5 / ScaleFactor)
        Dim p3 As New Pen(Brushes.Yellow, 3.0F / ScaleFactor)

        Dim b As Brush
        ' The lower-level case is checked first, so an opening drawn on the down level stays light
        ' grey even when it is selected or highlighted.
        If drawLevelEnum = DrawLevelEnum.down Then
            b = New SolidBrush(Color.LightGray)
        ElseIf rg.Selected Or highlighted Then
            b = Brushes.Yellow
        Else
            b = New SolidBrush(Color.Gray)
        End If
        gr.FillPolygon(b, pts)
        ' These are the two short sides, from pts(1) to pts(2) and from pts(0) to pts(3), that
        ' cross the wall thickness at each end.
        gr.DrawLine(p2, pts(1), pts(2))
        gr.DrawLine(p2, pts(0), pts(3))
        ' The two inner lines sit delta either side of the midline. With Thickness 30, delta is
        ' 1.5: the first line is shifted +1.5 along the normal, and the second is taken from the
        ' first by subtracting 2*delta = 3, which leaves it at −1.5.
        Dim delta As Single = 0.05 * rg.Trace.Format.Thickness
        ' pts(0) becomes the midpoint of side 0–3 and pts(1) the midpoint of side 1–2, so the line
        ' between them runs along the centre of the thickness before the shift.
        pts(0) = New PointF(0.5 * (pts(0).X + pts(3).X), 0.5 * (pts(0).Y + pts(3).Y))
        pts(0).X += normal.x * delta
        pts(0).Y += normal.y * delta
        pts(1) = New PointF(0.5 * (pts(1).X + pts(2).X), 0.5 * (pts(1).Y + pts(2).Y))
        pts(1).X += normal.x * delta
        pts(1).Y += normal.y * delta
        gr.DrawLine(p2, pts(0), pts(1))
        ' Doubling delta lets the second line be built from the already shifted first one, which
        ' keeps the pair symmetric about the midline.
        delta = 2 * delta
        pts(2) = pts(0)
        pts(2).X -= normal.x * delta
        pts(2).Y -= normal.y * delta
        pts(3) = pts(1)
        pts(3).X -= normal.x * delta
        pts(3).Y -= normal.y * delta
        gr.DrawLine(p2, pts(2), pts(3))
        '''Draw frame
        If rg.Finishment2 IsNot Nothing AndAlso rg.Finishment2.Finishment = OpeningFinishment.FinishmentEnum.ArchOnTop Then
            ' Measured before pts is rebuilt. pts(2) and pts(3) are the shifted midline ends at
            ' this point, so the length equals the XY distance from p1 to p2.
            Dim length = UtilBase.DistanceBetween(pts(2), pts(3))
            ' Restores the corner outline, because the steps above overwrote every element of pts.
            GetPointsInPB(rg, pts, normal)

            ' pmed10 is the middle of the first offset side and pmed32 the middle of the opposite
            ' side. Each arch line joins the two after both are shifted by the same amount along
            ' the trace direction.
            Dim pmed10X As Single = 0.5 * (pts(0).X + pts(1).X)
            Dim pmed10Y As Single = 0.5 * (pts(0).Y + pts(1).Y)
            Dim pmed32X As Single = 0.5 * (pts(2).X + pts(3).X)
            Dim pmed32Y As Single = 0.5 * (pts(2).Y + pts(3).Y)
            Dim k As Single = -0.5

            ' k advances from −0.5 in steps of 1/11, giving at most twelve lines. delta =
            ' 0.5*length*sin(kπ) runs from −length/2 to +length/2, so lines crowd near the ends.
            ' For length 100: k = −0.5 gives −50, and the next step (k ≈ −0.409) gives about
            ' −47.9.
            While (k <= 0.5)

                ' dir is the unit vector from the trace's cs1 point to its cs2 point, so the lines
                ' move along the trace and not along the wall normal.
                delta = 0.5 * length * Math.Sin(k * Math.PI)
                Dim dir As Vector2F = rg.Trace.cs2.Point.GetAsVector2F.Subtracted(rg.Trace.cs1.Point.GetAsVector2F).Normalized

                Dim p10 As New PointF(pmed10X + delta * dir.x, pmed10Y + delta * dir.y)
                Dim p32 As New PointF(pmed32X + delta * dir.x, pmed32Y + delta * dir.y)

                gr.DrawLine(p2, p10, p32)
                k += 1 / 11
            End While

        End If
        pts = Nothing
    End Sub

    ''' <summary>
    ''' Draws one opening in the WallBase view. b1 fills the whole outline. b2 fills a four-point
    ''' shape over it, formed by the bottom-left and top-right corners of the bounding box, the
    ''' top-left corner and the inset point p4. The four edges are then stroked with p2.
    ''' </summary>
    Friend Shared Sub DrawWB(gr As Graphics, model As Model, rg As TDBGeometryRegion, highlighted As Boolean, ScaleFactor As Single)
        If Not rg.IsOpening Then Exit Sub
        Dim pts() As PointF = New PointF(3) {}
        Dim normal As Vector3F = Nothing
        GetPointsInWB(rg, pts, normal)
        Dim p1 As New Pen(Brushes.Black, 4.0F / ScaleFactor)
        Dim p2 As New Pen(Brushes.Black, 2.0F / ScaleFactor)
        Dim p3 As New Pen(Brushes.Yellow, 3.0F / ScaleFactor)

        ' Colour choice: selected or highlighted uses yellow and dark goldenrod, otherwise light
        ' and dark grey.
        Dim b1 As Brush
        Dim b2 As Brush
        If rg.Selected Or highlighted Then
            b1 = Brushes.Yellow
            b2 = Brushes.DarkGoldenrod
        Else
            b1 = Brushes.LightGray
            b2 = Brushes.DarkGray
        End If
        ' ErrorState replaces only the shading brush, so an opening in error shows red shading
        ' even when it is selected.
        If rg.ErrorState Then
            b2 = Brushes.Red
        End If
        ' deltaini sets how far p4 moves in from the top-left corner of the bounding box, using
        ' the ANGLESHADOW scale.
        Dim deltaini As Single = (rg.GetB / 10)
        Dim xmin As Single = rg.Points.GetXMin
        Dim xmax As Single = rg.Points.GetXMax
        Dim ymin As Single = rg.Points.GetYMin
        Dim ymax As Single = rg.Points.GetYMax
        ' Example: a box from (0,0) to (100,200) with GetB = 100 gives deltaini 10 and p4 = (7.6,
        ' 192.4).
        Dim p4 As New PointF(xmin + deltaini * ANGLESHADOW, ymax - deltaini * ANGLESHADOW)

        ' The full fill comes first, so the b2 shape is painted on top of it and the outline on
        ' top of both.
        gr.FillPolygon(b1, pts)
        ' Corner order is (xmin,ymin) → p4 → (xmax,ymax) → (xmin,ymax). The shape therefore covers
        ' the region above the box diagonal, with a notch pulled in towards p4.
        gr.FillPolygon(b2, {New PointF(xmin, ymin), p4, New PointF(xmax, ymax), New PointF(xmin, ymax)})
        ' The edges follow the stored point order, closing from pts(3) back to pts(0).
        gr.DrawLine(p2, pts(0), pts(1))
        gr.DrawLine(p2, pts(1), pts(2))
        gr.DrawLine(p2, pts(2), pts(3))
        gr.DrawLine(p2, pts(3), pts(0))
        Dim delta As Single = 0.05 * rg.Trace.Format.Thickness
        pts = Nothing
    End Sub

    ''' <summary>
    ''' Returns the WallBase outline as a new list of four points in the same order used for drawing
    ''' and hit tests. rg is not reassigned despite ByRef.
    ''' </summary>
    Public Shared Function GetPointsAsListInWB(ByRef rg As TDBGeometryRegion) As List(Of PointF)
        Dim pts() As PointF = New PointF(3) {}
        Dim normal As Vector3F = Nothing
        GetPointsInWB(rg, pts, normal)
        Dim ris As New List(Of PointF)
        For i As Integer = 0 To pts.Count - 1
            ris.Add(pts(i))
        Next
        Return ris
    End Function
    ''' <summary>
    ''' Same as GetPointsAsListInWB but with the Plumbing outline, which is offset across the
    ''' thickness by the trace offsets.
    ''' </summary>
    Public Shared Function GetPointsAsListInPB(ByRef rg As TDBGeometryRegion) As List(Of PointF)
        Dim pts() As PointF = New PointF(3) {}
        Dim normal As Vector3F = Nothing
        GetPointsInPB(rg, pts, normal)
        Dim ris As New List(Of PointF)
        For i As Integer = 0 To pts.Count - 1
            ris.Add(pts(i))
        Next
        Return ris
    End Function

    ''' <summary>
    ''' Tries to snap the cursor p to an opening of trace t. Regions are tried in trace order, and
    ''' within a region endpoints come first, then midpoints, then nearness to an edge; the first
    ''' match returns True. Each kind is gated by ModelDesigner.SnapSetting. For endpoint and
    ''' midpoint hits, p is overwritten with the snapped x and y, and the snap object passed in is
    ''' updated. For edge hits, snap is replaced by a new SnapPoint that carries the point and the
    ''' edge ends, and p is left unchanged.
    ''' </summary>
    Public Shared Function FindSnap(t As Trace, ByRef p As TDBPoint, toll As Single, ByRef snap As SnapPoint, _PreFilteringContext As BaseMain.PreFilterContextEnum) As Boolean
        If _PreFilteringContext = BaseMain.PreFilterContextEnum.Plumbing Then
            Dim level As Single
            ' The cursor's z is the trace's down level, or the model base level when there is
            ' none, so the 3D distance to the global points includes any height difference.
            If t.DownLevel Is Nothing Then
                level = t.model.BaseLevel
            Else
                level = t.DownLevel.Level
            End If

            ' Abs of a difference is a full 3D length, so a cursor exactly over a corner in XY but
            ' at another height is still compared with that height gap included.
            Dim pc As New Vector3F(p.x, p.y, level)
            For Each wr As TDBWallRegion In t.Regions
                If TypeOf (wr) Is TDBGeometryRegion Then
                    With CType(wr, TDBGeometryRegion)
                        If Not .IsOpening Then Continue For

                        ' Only the first two global points, the edge that the Plumbing outline is
                        ' built from, are tested in this context.
                        Dim p1 = GetGlobalPoints(CType(wr, TDBGeometryRegion))(0)
                        If ModelDesigner.SnapSetting.EndPoint AndAlso (p1.Subtracted(pc).Abs < toll) Then
                            p.Assign(p1.x, p1.y)
                            snap.SetSnap(SnapTypeEnum.EndPoint, p)
                            Return True
                        End If
                        Dim p2 = GetGlobalPoints(CType(wr, TDBGeometryRegion))(1)
                        If ModelDesigner.SnapSetting.EndPoint AndAlso (p2.Subtracted(pc).Abs < toll) Then
                            p.Assign(p2.x, p2.y)
                            snap.SetSnap(SnapTypeEnum.EndPoint, p)
                            Return True
                        End If
                        ' The midpoint of p1 and p2. Example: (0,0,z) and (100,0,z) give (50,0,z).
                        Dim p3 As Vector3F = (p1.SummedWith(p2)).MultipliedBy(0.5)
                        If ModelDesigner.SnapSetting.MidlePoint AndAlso (p3.Subtracted(pc).Abs < toll) Then
                            p.Assign(p3.x, p3.y)
                            snap.SetSnap(SnapTypeEnum.MidlePoint, p)
                            Return True
                        End If

                        ' pint receives the nearest point found by IsNear; a new vector is used
                        ' for each region.
                        Dim pint As New Vector3F
                        If ModelDesigner.SnapSetting.NearOrIntersect AndAlso ModelOperations.IsNear(p1, p2, pc, pint, toll) Then
                            snap = New SnapPoint()
                            snap.SetSnap(SnapTypeEnum.IntersectionPoint, New TDBPoint(pint), New TDBPoint(p1), New TDBPoint(p2))
                            Return True
                        End If
                    End With
                End If
            Next
            Return False
        ElseIf _PreFilteringContext = BaseMain.PreFilterContextEnum.WallBase Then
            ' In WallBase, local points are compared with z = 0 for the cursor.
            Dim pc As New Vector3F(p.x, p.y, 0.0F)
            For Each wr As TDBWallRegion In t.Regions
                If TypeOf (wr) Is TDBGeometryRegion Then
                    With CType(wr, TDBGeometryRegion)
                        If Not .IsOpening Then Continue For
                        ' Corners are tested in stored order 0, 1, 2, 3, so when two corners lie
                        ' within toll the one with the lower index wins.
                        Dim p1 = .Points.TDBPointCollection(0).GetAsVector3F
                        If ModelDesigner.SnapSetting.EndPoint AndAlso (p1.Subtracted(pc).Abs < toll) Then
                            p.Assign(p1.x, p1.y)
                            snap.SetSnap(SnapTypeEnum.EndPoint, p)
                            Return True
                        End If
                        Dim p2 = .Points.TDBPointCollection(1).GetAsVector3F
                        If ModelDesigner.SnapSetting.EndPoint AndAlso (p2.Subtracted(pc).Abs < toll) Then
                            p.Assign(p2.x, p2.y)
                            snap.SetSnap(SnapTypeEnum.EndPoint, p)
                            Return True
                        End If
                        Dim p3 = .Points.TDBPointCollection(2).GetAsVector3F
                        If ModelDesigner.SnapSetting.EndPoint AndAlso (p3.Subtracted(pc).Abs < toll) Then
                            p.Assign(p3.x, p3.y)
                            snap.SetSnap(SnapTypeEnum.EndPoint, p)
                            Return True
                        End If
                        Dim p4 = .Points.TDBPointCollection(3).GetAsVector3F
                        If ModelDesigner.SnapSetting.EndPoint AndAlso (p4.Subtracted(pc).Abs < toll) Then
                            p.Assign(p4.x, p4.y)
                            snap.SetSnap(SnapTypeEnum.EndPoint, p)
                            Return True
                        End If

                        ' The four edge midpoints are tested in the order 1–2, 2–3, 3–4, 4–1, each
                        ' only when the MidlePoint setting is on.
                        Dim p12 As Vector3F = (p1.SummedWith(p2)).MultipliedBy(0.5)
                        If ModelDesigner.SnapSetting.MidlePoint AndAlso (p12.Subtracted(pc).Abs < toll) Then
                            p.Assign(p12.x, p12.y)
                            snap.SetSnap(SnapTypeEnum.MidlePoint, p)
                            Return True
                        End If
                        Dim p23 As Vector3F = (p2.SummedWith(p3)).MultipliedBy(0.5)
                        If ModelDesigner.SnapSetting.MidlePoint AndAlso (p23.Subtracted(pc).Abs < toll) Then
                            p.Assign(p23.x, p23.y)
                            snap.SetSnap(SnapTypeEnum.MidlePoint, p)
                            Return True
                        End If
                        Dim p34 As Vector3F = (p3.SummedWith(p4)).MultipliedBy(0.5)
                        If ModelDesigner.SnapSetting.MidlePoint AndAlso (p34.Subtracted(pc).Abs < toll) Then
                            p.Assign(p34.x, p34.y)
                            snap.SetSnap(SnapTypeEnum.MidlePoint, p)
                            Return True
                        End If
                        Dim p41 As Vector3F = (p4.SummedWith(p1)).MultipliedBy(0.5)
                        If ModelDesigner.SnapSetting.MidlePoint AndAlso (p41.Subtracted(pc).Abs < toll) Then
                            p.Assign(p41.x, p41.y)
                            snap.SetSnap(SnapTypeEnum.MidlePoint, p)
                            Return True
                        End If

                        ' Nearness is tested edge by edge in the same cyclic order. The first edge
                        ' that IsNear accepts supplies the intersection point and its two ends.
                        Dim pint As New Vector3F
                        If ModelDesigner.SnapSetting.NearOrIntersect AndAlso ModelOperations.IsNear(p1, p2, pc, pint, toll) Then
                            snap = New SnapPoint()
                            snap.SetSnap(SnapTypeEnum.IntersectionPoint, New TDBPoint(pint), New TDBPoint(p1), New TDBPoint(p2))
                            Return True
                        End If
                        If ModelDesigner.SnapSetting.NearOrIntersect AndAlso ModelOperations.IsNear(p2, p3, pc, pint, toll) Then
                            snap = New SnapPoint()
                            snap.SetSnap(SnapTypeEnum.IntersectionPoint, New TDBPoint(pint), New TDBPoint(p2), New TDBPoint(p3))
                            Return True
                        End If
                        If ModelDesigner.SnapSetting.NearOrIntersect AndAlso ModelOperations.IsNear(p3, p4, pc, pint, toll) Then
                            snap = New SnapPoint()
                            snap.SetSnap(SnapTypeEnum.IntersectionPoint, New TDBPoint(pint), New TDBPoint(p3), New TDBPoint(p4))
                            Return True
                        End If
                        If ModelDesigner.SnapSetting.NearOrIntersect AndAlso ModelOperations.IsNear(p4, p1, pc, pint, toll) Then
                            snap = New SnapPoint()
                            snap.SetSnap(SnapTypeEnum.IntersectionPoint, New TDBPoint(pint), New TDBPoint(p4), New TDBPoint(p1))
                            Return True
                        End If
                    End With
                End If
            Next
            Return False
        End If
        ' Any context other than Plumbing or WallBase never snaps.
        Return False
    End Function
    ''' <summary>
    ''' Point pick for openings. It requires model.ShowLineeDiPianta, and for each region the
    ''' trace's model must have ShowOpening and SelectOpening set. The outline comes from the
    ''' context's point builder and is tested with IsInterior. The first opening containing p is
    ''' marked Highlighted and returned through elementSelectable, which is reset to Nothing at the
    ''' start so a miss returns Nothing.
    ''' </summary>
    Friend Shared Function FindElementsSelectable(ByRef model As Model, ByRef t As Trace, p As TDBPoint, ByRef elementSelectable As Object, _PreFilterContext As BaseMain.PreFilterContextEnum) As Boolean
        elementSelectable = Nothing
        If model.ShowLineeDiPianta Then
            For Each wr As TDBWallRegion In t.Regions
                If TypeOf (wr) Is TDBGeometryRegion Then
                    With CType(wr, TDBGeometryRegion)
                        If Not .IsOpening Then Continue For
                        ' These flags are read from the trace's model through the TDBObject cast,
                        ' not from the model argument.
                        If Not CType(t, TDBObject).model.ShowOpening Then Continue For
                        If Not CType(t, TDBObject).model.SelectOpening Then Continue For
                        Dim pts() As PointF = New PointF(3) {}
                        Dim normal As Vector3F = Nothing
                        Select Case _PreFilterContext
                            Case BaseMain.PreFilterContextEnum.Plumbing
                                GetPointsInPB(CType(wr, TDBGeometryRegion), pts, normal)
                            Case BaseMain.PreFilterContextEnum.WallBase
                                GetPointsInWB(CType(wr, TDBGeometryRegion), pts, normal)
                        End Select
                        ' Only the first hit counts; regions later in the trace are not tested
                        ' once one contains the point.
                        If UtilBase.IsInterior(pts, p.GetAsPointF) Then
                            ' Highlighted is set here and never cleared by this method, so
                            ' clearing earlier highlights is up to the caller.
                            CType(wr, TDBObject).Highlighted = True
                            elementSelectable = wr
                            Return True
                        End If
                    End With
                End If
            Next
        End If
        Return False
    End Function
    ''' <summary>
    ''' Rectangle pick. It collects the matching openings of one trace into a fresh list, marks each
    ''' Selected and appends it to the caller's list only when not already present, so repeated
    ''' window picks do not duplicate entries. Nothing is deselected here.
    ''' </summary>
    Friend Shared Sub FindElementsSelectableInRectSelection(ByRef model As Model, ByVal t As Trace, ByVal ptsWin() As PointF, intersectMode As Boolean, ByRef _elementsSelectable As List(Of Object), _PreFilterContext As BaseMain.PreFilterContextEnum)
        Dim currentElementsSelectable As New List(Of Object)
        If model.ShowLineeDiPianta Then
            If FindElementSelectableInRectSelection(t, ptsWin, intersectMode, currentElementsSelectable, _PreFilterContext) Then
                ' Only geometry regions are ever added to currentElementsSelectable, so reading
                ' them back as TDBGeometryRegion matches what was stored.
                For Each el As TDBGeometryRegion In currentElementsSelectable
                    el.Selected = True
                    If Not _elementsSelectable.Contains(el) Then
                        _elementsSelectable.Add(el)
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Decides for each opening of t whether it matches the window ptsWin. In intersect mode an
    ''' opening matches if any of its four edges meets the window or any corner lies inside it.
    ''' Otherwise all four corners must lie inside. The result list is cleared first, and the return
    ''' value is True when at least one opening matched.
    ''' </summary>
    Private Shared Function FindElementSelectableInRectSelection(ByVal t As Trace, ByVal ptsWin() As PointF, intersectMode As Boolean, ByRef currentElementsSelectable As List(Of Object), _PreFilterContext As BaseMain.PreFilterContextEnum) As Boolean
        Dim isFound As Boolean = False
        ' Clearing the list makes the result reflect this call alone, even though the caller
        ' passes the same list by reference.
        currentElementsSelectable.Clear()
        For Each wr As TDBWallRegion In t.Regions
            If TypeOf (wr) Is TDBGeometryRegion Then
                With CType(wr, TDBGeometryRegion)
                    If Not .IsOpening Then Continue For
                    If Not CType(t, TDBObject).model.ShowOpening Then Continue For
                    If Not CType(t, TDBObject).model.SelectOpening Then Continue For
                    Dim pts() As PointF = New PointF(3) {}
                    Dim normal As Vector3F = Nothing
                    Select Case _PreFilterContext
                        Case BaseMain.PreFilterContextEnum.Plumbing
                            GetPointsInPB(CType(wr, TDBGeometryRegion), pts, normal)
                        Case BaseMain.PreFilterContextEnum.WallBase
                            GetPointsInWB(CType(wr, TDBGeometryRegion), pts, normal)
                    End Select

                    ' isFound is reset for each region in this branch, so a match on an earlier
                    ' region does not carry over.
                    If intersectMode Then
                        isFound = False
                        ' Edge i runs from pts(i) to pts(i+1), and the last edge closes from
                        ' pts(3) back to pts(0), covering all four sides.
                        For i As Integer = 0 To pts.Count - 1
                            If i < pts.Count - 1 Then
                                isFound = isFound OrElse UtilBase.InsideLineRectangle(ptsWin, New Vector2F(pts(i)), New Vector2F(pts(i + 1)))
                            Else
                                isFound = isFound OrElse UtilBase.InsideLineRectangle(ptsWin, New Vector2F(pts(i)), New Vector2F(pts(0)))
                            End If
                        Next
                        ' The corner test catches an opening that lies wholly inside the window,
                        ' where no edge need cross the window's border.
                        For Each p As PointF In pts
                            isFound = isFound OrElse UtilBase.IsInterior(ptsWin, p)
                        Next
                    Else
                        ' Window mode starts True and is ANDed with each corner, so a single
                        ' corner outside rejects the opening.
                        isFound = True
                        For Each p As PointF In pts
                            isFound = isFound AndAlso UtilBase.IsInterior(ptsWin, p)
                        Next
                    End If

                    If isFound Then
                        currentElementsSelectable.Add(wr)
                    End If
                End With
            End If
        Next
        Return currentElementsSelectable.Count > 0
    End Function
    ''' <summary>
    ''' Returns four global points for rg. A cached rg.GlobalPoints entry is used when present;
    ''' otherwise local point i is converted through the wall's MainReferenceSystem. Converted
    ''' points are not written back to the cache. A new array is built on every call.
    ''' </summary>
    Private Shared Function GetGlobalPoints(rg As TDBGeometryRegion) As Vector3F()
        Dim pts(3) As Vector3F
        For i As Integer = 0 To 3
            pts(i) = rg.GlobalPoints(i)
            If pts(i) Is Nothing Then
                pts(i) = rg.Points.TDBPointCollection(i).GetAsVector3F
                pts(i) = rg.Trace.wall.MainReferenceSystem.ConvertToGlobal(pts(i))
            End If
        Next
        Return pts
    End Function

    ''' <summary>
    ''' Same action as CreateFramesOnOpenings with identical arguments.
    ''' </summary>
    Public Shared Sub CreateArchitrave(ByVal rc As TDBWallRegionCollection, AmmLeft As Single, AmmRight As Single, ArchFormat As PastableFormat)
        CreateFramesOnOpenings(rc, AmmLeft, AmmRight, ArchFormat)
    End Sub

    ''' <summary>
    ''' Adds an architrave frame over every opening in rc, with extensions AmmLeft and AmmRight on
    ''' each side.
    ''' </summary>
    Public Shared Sub CreateFramesOnOpenings(ByVal rc As TDBWallRegionCollection, AmmLeft As Single, AmmRight As Single, ArchFormat As PastableFormat)
        Dim r As TDBGeometryRegion
        Dim rc1 As New TDBWallRegionCollection
        ' The loop over openings runs on the copy rc1, so rc itself is not being enumerated while
        ' architraves are created.
        For Each r In rc
            rc1.Add(r, False, False)
        Next
        For Each r In rc1
            If r.IsOpening Then
                CreateArchitraveOnOpening(r, AmmLeft, AmmRight, ArchFormat, False)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds an arch on top of each opening in rc with nine subdivisions. The return value is the
    ''' result for the last opening processed, and False when rc has no openings.
    ''' </summary>
    Public Shared Function CreateArchesOnTop(ByVal rc As TDBWallRegionCollection, data As ArchData) As Boolean
        Dim res As Boolean = False
        Dim numconc As Integer = 9
        Dim r As TDBGeometryRegion
        For Each r In rc
            If r.IsOpening Then
                res = CreateArchOnTop(r, data, numconc, Nothing)
            End If
        Next
        Return res
    End Function

    ''' <summary>
    ''' Puts an arch region over opening r. It marks Finishment2 as an arch on top, measures the
    ''' arch height, finds the ceiling level it must fit under, and optionally lowers the opening's
    ''' top to make room. It then checks overlaps, adds the arch region with a translated arch mesh,
    ''' and links the arch and the opening both ways. Each failure path puts back the original
    ''' points and clears Finishment2.
    ''' </summary>
    Public Shared Function CreateArchOnTop(ByVal r As TDBGeometryRegion, data As ArchData, Optional numconc As Integer = 9, Optional RegInEdit As List(Of TDBWallRegion) = Nothing) As Boolean
        '''Open the finishment
        r.Finishment2 = New OpeningFinishment(r.model)
        r.Finishment2.SetArchOnTop(data.Thickness, True)
        '''Calculate the arch height
        Dim m As New LocalMesh(Nothing, numconc)
        ' The throwaway mesh only measures the height. The span is the opening width plus one
        ' thickness on each side; for example width 120 and thickness 25 give a span of 170.
        Dim archheigth As Single = m.GenerateArch2(data.Thickness, 0.0F, True, r.UpRight.x - r.UpLeft.x + 2 * data.Thickness)
        '''Calculate the heigth top region
        Dim rMain = r.FindContainingRegion()
        ' The ceiling is taken from the first source available: the top-left y of the region that
        ' contains r, then the trace's fill-regular region, then the trace's upper level.
        Dim level As Single
        If rMain Is Nothing Then
            rMain = r.Trace.Regions.FindFillRegular
        End If
        If rMain IsNot Nothing Then
            level = rMain.UpLeft.y
        Else
            level = r.Trace.UpLevel.Level
        End If
        ' For a tympanum region the lower of Heigth1 and Heigth3 is used, so the arch must fit
        ' under the lower side.
        If rMain IsNot Nothing Then
            If rMain.IsTympanum Then
                level = UtilBase.Min(rMain.TympanumGeometry.Heigth1, rMain.TympanumGeometry.Heigth3)
            End If
        End If

        '''Do it
        If Not data.ForceOnRegionTop AndAlso archheigth + r.Points.GetMaxMax.y > level Then
            ' Answering No drops the finishment and returns False with the points untouched.
            ' Answering Yes forces the arch in by changing the opening's height below.
            Dim risp As MsgBoxResult = ThemeManagementUI.ShowMessage.ShowMsg("Impossibile creare l'arco. Altezza oltre i limiti del livello. Vuoi ridimensionare l'altezza dell'apertura per inserire ugualmente l'arco?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "3DMacro", False, False, -1)
            If risp = MsgBoxResult.No Then
                r.Finishment2 = Nothing
                Return False
            End If
            ' Setting ForceOnRegionTop on the shared data makes later openings in the same batch
            ' skip the question and resize directly.
            data.ForceOnRegionTop = True
        End If

        Dim ptsin As New TDBPointCollection
        ' ptsin keeps a clone of the original points so that every later failure can put them
        ' back.
        ptsin = r.Points.Clone
        If data.ForceOnRegionTop Then
            ' deltav moves the top corners so that the arch top lands exactly at the level.
            ' Example: level 300, top at 280, arch 40 gives deltav −20, so the top drops to 260
            ' and the arch spans 260 to 300.
            Dim deltav As Single = level - r.UpLeft.y - archheigth
            ' Corners above the mean y of points 0 and 2 count as the top corners, which holds for
            ' a rectangle whose points 0 and 2 are opposite.
            Dim ymed As Single = 0.5 * (r.Points.TDBPointCollection(0).y + r.Points.TDBPointCollection(2).y)
            For k As Integer = 0 To 3
                If r.Points.TDBPointCollection(k).y > ymed Then
                    r.Points.TDBPointCollection(k).y += deltav
                End If
            Next
        End If

        ' Without RegInEdit the single-region overlap check is used; with it, the list-based check
        ' is used instead.
        If RegInEdit Is Nothing Then
            '''Check if new new geometry contains opening on top
            If RegionOperations.IsRegionSuperposition(r, r.Trace, r, True) Then
                ThemeManagementUI.ShowMessage.ShowMsg("Impossibile creare l'arco. Rilevata intersezione fra regioni.", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "3DMacro", False, False, -1)
                r.Points = ptsin
                r.Finishment2 = Nothing
                Return False
            End If
        Else
            If RegionOperations.IsRegionsSuperposition(r, r.Trace, RegInEdit, True) Then
                ThemeManagementUI.ShowMessage.ShowMsg("Impossibile creare l'arco. Rilevata intersezione fra regioni.", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "3DMacro", False, False, -1)
                r.Points = ptsin
                r.Finishment2 = Nothing
                Return False
            End If
        End If

        ' v1 lifts by the arch height and v2 widens by the thickness. The arch rectangle runs
        ' lower-left, lower-right, upper-right, upper-left. Example: UpLeft (100,210), UpRight
        ' (220,210), thickness 25, arch 40 give (75,210), (245,210), (245,250), (75,250).
        Dim v1 As New Vector2F(0, archheigth, 0, False)
        Dim v2 As New Vector2F(data.Thickness, 0, 0, False)
        Dim pts As New Vector2FCollection
        pts.Add(r.UpLeft.Point.Subtracted(v2))
        pts.Add(r.UpRight.Point.Summed(v2))
        pts.Add(pts.Vector2FCollection(1).Summed(v1))
        pts.Add(pts.Vector2FCollection(0).Summed(v1))
        ' The arch takes the format of the containing region when there is one, otherwise the
        ' trace format.
        Dim f As PastableFormat
        If rMain IsNot Nothing Then
            f = CType(rMain, TDBObject).Format
        Else
            f = r.Trace.Format
        End If

        ' AddGeometricRegion runs its own overlap and modelling checks and returns Nothing on
        ' failure, which triggers the same restore as the other failure paths.
        Dim ar = AddGeometricRegion("Arco", r.Trace, f, pts, False, False, True, RegInEdit)
        If ar Is Nothing Then
            r.Points = ptsin
            r.Finishment2 = Nothing
            Return False
        End If

        ' The mesh is generated again, this time with the real height. Its element points are then
        ' shifted by the arch's lower-left corner pts(0).
        ar.LocalMesh = New LocalMesh(ar, numconc)
        ar.LocalMesh.GenerateArch2(data.Thickness, archheigth, False, 0.0F)
        For Each lme As LocalMeshElement In ar.LocalMesh.Elements
            For k As Integer = 0 To lme.RelativePoints.Count - 1
                lme.RelativePoints.Vector2FCollection(k).x += pts.Vector2FCollection(0).x
                lme.RelativePoints.Vector2FCollection(k).y += pts.Vector2FCollection(0).y
            Next
        Next

        ' Global points are refreshed after the mesh move, so later GetGlobalPoints calls on the
        ' arch use the cache.
        RegionOperations.UpdateGlobalPoint(ar)

        ' The opening and the arch share one OpeningFinishment instance.
        ar.Finishment2 = r.Finishment2
        ar.OverridingFeatures = New PanelOverridingFeatures(ar.model)
        ModelDesigner.AddGuideLineFromRegion(ar.model, ar)
        r.Finishment2.Arch = ar
        ' AddGeometricRegion appends the arch at the end of the trace's regions, so its index is
        ' the last one.
        r.Finishment2.ArchIndexInTrace = ar.Trace.Regions.Count - 1

        Return True
    End Function

    ''' <summary>
    ''' Given an arch region mc, searches every trace of its wall for the opening that owns it,
    ''' either through GetArchOnTop or through Finishment2.Arch. Returns the first such opening, or
    ''' Nothing.
    ''' </summary>
    Public Shared Function GetOpeningOverArch(ByVal mc As TDBGeometryRegion) As TDBGeometryRegion
        Dim w As Wall = CType(mc.Trace.wall, Wall)
        For Each t As Trace In w.Traces
            For Each r As TDBGeometryRegion In t.Regions
                If r.IsOpening Then
                    If r.GetArchOnTop Is mc Then Return r
                    If r.Finishment2 IsNot Nothing AndAlso r.Finishment2.Arch Is mc Then
                        Return r
                    End If
                End If
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds a new geometry region on trace from points, marked new. It rejects the region with a
    ''' message and returns Nothing when it overlaps regions of the trace, or when a fill-regular
    ''' region fails the model checker. It sets the format and then appends the region to
    ''' trace.Regions. A rejected region is never added to the trace.
    ''' </summary>
    Public Shared Function AddGeometricRegion(Name As String, trace As Trace, format As PastableFormat, points As Vector2FCollection, rigid As Boolean, FillRegular As Boolean, MeshConditioner As Boolean, RegInEdit As List(Of TDBWallRegion)) As TDBGeometryRegion
        Dim ar As New TDBGeometryRegion(trace.model, trace, Name, Nothing, FillRegular, MeshConditioner)
        ar.ModifiedState.SetNew()
        ar.SetFill(FillRegular)
        ar.SetFrom(points)

        ' A Nothing list is replaced with an empty one so that the overlap check always gets a
        ' list.
        If RegInEdit Is Nothing Then
            RegInEdit = New List(Of TDBWallRegion)
        End If

        ' The message names an arch whatever Name is given.
        If RegionOperations.IsRegionsSuperposition(ar, trace, RegInEdit, True) Then
            ThemeManagementUI.ShowMessage.ShowMsg("Impossibile creare l'arco. Rilevata intersezione fra regioni.", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "3DMacro", False, False, -1)
            Return Nothing
        End If

        ' A region without a trace is returned as Nothing and is not added anywhere.
        If ar.Trace IsNot Nothing Then
            If ar.IsFillRegular AndAlso Not ar.model.TDBModelingChecker.CheckRegion(ar, False) Then Return Nothing
            ' Only fill-regular or mesh-conditioner regions get a format here, falling back to the
            ' trace format when none is passed; other regions keep what the constructor gave them.
            If ar.IsFillRegular Or ar.IsMeshConditioner Then
                If format Is Nothing Then
                    ar.Format = ar.Trace.Format
                Else
                    ar.Format = format
                End If
            End If
            trace.Regions.Add(ar, False, False)
            Return ar
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Passes the surrounding format and door flag from data on to CreateFramesSurroundingOpenings.
    ''' </summary>
    Public Shared Sub CreateSurround(Openings As TDBWallRegionCollection, data As SurroundingData, Optional silent As Boolean = False)
        CreateFramesSurroundingOpenings(Openings, data.SurroundingFormat, data.Door, silent)
    End Sub
    ''' <summary>
    ''' Adds surrounding frames to every opening in rc, walking indices from the last to the first.
    ''' </summary>
    Public Shared Sub CreateFramesSurroundingOpenings(ByVal rc As TDBWallRegionCollection, ArchFormat As PastableFormat, Door As Boolean, Optional silent As Boolean = False)
        For cont As Integer = rc.Count - 1 To 0 Step -1
            If CType(rc.WBRegionCollection(cont), TDBGeometryRegion).IsOpening Then
                CreateFrameSurroundingOpening(CType(rc.WBRegionCollection(cont), TDBGeometryRegion), ArchFormat, Door, False, silent)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds an architrave frame along the top edge of rectangular opening r, extended by AmmLeft to
    ''' the left and AmmRight to the right. A non-rectangular region gets a message and is left
    ''' unchanged. Any existing Finishment on r is replaced by the new architrave finishment.
    ''' </summary>
    Public Shared Sub CreateArchitraveOnOpening(ByVal r As TDBGeometryRegion, AmmLeft As Single, AmmRight As Single, ArchFormat As FrameTemplate, Optional ByVal FromTranslate As Boolean = False)
        If Not r.IsRectangle(-1.0F) Then
            ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("TDBWall", "TDBWall_Msg172"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            Exit Sub
        End If

        Dim finish As New OpeningFinishment(r.model)
        r.Finishment = finish
        finish.SetArchitrave(AmmLeft, AmmRight, ArchFormat)

        Dim ptsin As New TDBPointCollection
#Region "RIPORTO PUNTI SUI PIANI DI CALPESTIO DELLA PARETE"
        ' Example: UpLeft (100,210), UpRight (220,210), AmmLeft 20 and AmmRight 30 give an
        ' architrave line from (80,210) to (250,210).
        Dim p1 As Vector2F = r.UpLeft.Point
        Dim p2 As Vector2F = r.UpRight.Point
        Dim pfin1 As New Vector2F(p1.x - AmmLeft, p1.y, 0, False)
        Dim pfin2 As New Vector2F(p2.x + AmmRight, p2.y, 0, False)

        Dim myls As New Vector2FCollection
        For Each t As Trace In r.Trace.wall.Traces
            ' When a single trace of the wall contains both ends within 0.1, those two points are
            ' the whole line and the intersection search is skipped.
            If t.Contains(pfin1, 0.1) And t.Contains(pfin2, 0.1) Then
                myls.Add(pfin1)
                myls.Add(pfin2)
                GoTo Avanti
            End If
        Next
        ' Otherwise each end must lie on some trace of the wall. When either end lies on none, the
        ' user is told and the finishment just set is removed.
        Dim pfinWall As Trace = Nothing
        Dim pfinWall2 As Trace = Nothing
        For Each t As Trace In r.Trace.wall.Traces
            If t.Contains(pfin1, 0.1) Then
                pfinWall = t
                Exit For
            End If
        Next
        For Each t As Trace In r.Trace.wall.Traces
            If t.Contains(pfin2, 0.1) Then
                pfinWall2 = t
                Exit For
            End If
        Next
        If (pfinWall Is Nothing) Or (pfinWall2 Is Nothing) Then
            ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("TDBWall", "TDBWall_Msg173") & r.Trace.wall.ToString, MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            r.Finishment = Nothing
            Exit Sub
        End If

        ' Collects the ends plus every intersection of the line with the wall's traces. Points
        ' within 0.1 of one already collected are not added again.
        Dim myl As New Vector2FCollection
        myl.Add(pfin1)
        myl.Add(pfin2)
        Dim p As Vector2F, p0 As Vector2F
        For Each t As Trace In r.Trace.wall.Traces
            t.Intersects(pfin1, pfin2, p, p0)
            If p IsNot Nothing Then
                myl.AddIfNotPresent(New Vector2F(p), 0.1)
                If p0 IsNot Nothing Then
                    myl.AddIfNotPresent(New Vector2F(p0), 0.1)
                End If
            End If
        Next

        ' After Reset, one GetMinAbscissa call per collected point fills myls in the order that
        ' call yields, measured from pfin1 along d0.
        Dim d0 As Vector2F = New Vector2F(pfin2, pfin1)
        myl.Reset()
        For i As Integer = 0 To myl.Count - 1
            myls.Add(myl.GetMinAbscissa(pfin1, d0))
        Next

Avanti:
#End Region

#Region "ORDINO I PUNTI"
        ' Points are converted from trace coordinates to global coordinates before the frame is
        ' built.
        Dim pg(myls.Count) As Vector3F
        For i As Integer = 0 To myls.Count - 1
            pg(i) = r.Trace.ConvertToGlobal(New TDBPoint(myls.Vector2FCollection(i)))
        Next
        ' Only the first two ordered points form the frame.
        Dim p01(1) As Vector3F
        p01(0) = pg(0)
        p01(1) = pg(1)

        ' When TryAddGFrame returns Nothing, the method returns without recording any frame.
        Dim gf As TDBGeometryFrame = ModelDesigner.TryAddGFrame(r.model, p01, ArchFormat, r.Trace.Plumbing, False, Nothing, -1, FromTranslate, False)
        If gf Is Nothing Then Exit Sub
        If r.Finishment.gframes Is Nothing Then r.Finishment.gframes = New List(Of TDBGeometryFrame)
        r.Finishment.gframes.Add(gf)
        gf.FrameFunction = Frame.FrameFunctionEnum.Architrave
        ' An extension of zero on a side sets that end's attach type to None.
        If AmmLeft = 0 Then
            gf.AttachTypeNode0 = Frame.AttachType.None
        End If
        If AmmRight = 0 Then
            gf.AttachTypeNode1 = Frame.AttachType.None
        End If
#End Region
    End Sub

    ''' <summary>
    ''' Adds frames around rectangular opening r, one edge at a time. Edges are walked as a sliding
    ''' pair of points. For a door, the bottom edge is skipped and the frame ends touching the
    ''' bottom are freed. Each edge is split wherever it crosses a trace of the wall, and every
    ''' frame created is recorded in r.Finishment.gframes. Any existing Finishment is replaced
    ''' first.
    ''' </summary>
    Public Shared Sub CreateFrameSurroundingOpening(ByVal r As TDBGeometryRegion, ArchFormat As FrameTemplate, door As Boolean, Optional ByVal FromTranslate As Boolean = False, Optional ByVal silent As Boolean = False)
        If Not r.IsRectangle(-1.0F) Then
            ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("TDBWall", "TDBWall_Msg175"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            Exit Sub
        End If

        Dim finishm As New OpeningFinishment(r.model)
        r.Finishment = finishm
        finishm.SetSurrounding(door, ArchFormat)

#Region "RICAVO I PUNTI DELLA CERCHIATURA"
        ' ptsS is seeded with the last point, so that each pass appends point i and
        ' ptsS(0)–ptsS(1) is the edge from the previous point to point i. For four points the
        ' edges are 3–0, 0–1, 1–2 and 2–3.
        Dim ptsS As New TDBPointCollection
        ptsS.Add(r.Points.TDBPointCollection(r.Points.Count - 1))
        Dim myl As TDBPointCollection, myls As TDBPointCollection, newSide As Boolean = False
        Dim other As Integer
        Dim gf As TDBGeometryFrame = Nothing
        Dim i As Integer
        For i = 0 To r.Points.Count - 1
            ptsS.Add(r.Points.TDBPointCollection(i))
            myls = New TDBPointCollection
            other = -1
            ' For a door, an edge with both ends at DownLeft.y is skipped. An edge that starts on
            ' the bottom frees node 0 of its first piece, and one that ends there frees node 1 of
            ' its last piece. The y values are compared with exact equality.
            If door Then
                newSide = True
                If ptsS.TDBPointCollection(0).y = ptsS.TDBPointCollection(1).y And ptsS.TDBPointCollection(0).y = r.DownLeft.y Then
                    newSide = False
                ElseIf ptsS.TDBPointCollection(0).y = r.DownLeft.y Then
                    other = 0
                ElseIf ptsS.TDBPointCollection(1).y = r.DownLeft.y Then
                    other = 1
                End If
            Else
                newSide = True
            End If
            If newSide Then
                Dim first As Integer = 0
#Region "RIPORTO PUNTI SUI PIANI DI CALPESTIO DELLA PARETE"
                ' Same trace projection as for the architrave: when a single trace holds both ends
                ' of the edge, those two ends are the whole list.
                For Each t As Trace In r.Trace.wall.Traces
                    If t.Contains(ptsS.TDBPointCollection(first).Point, 0.1) And t.Contains(ptsS.TDBPointCollection(first + 1).Point, 0.1) Then
                        myls.Add(ptsS.TDBPointCollection(first))
                        myls.Add(ptsS.TDBPointCollection(first + 1))
                        GoTo Avanti
                    End If
                Next
                Dim pfinWall As Trace = Nothing
                Dim pfinWall2 As Trace = Nothing
                For Each t As Trace In r.Trace.wall.Traces
                    If t.Contains(ptsS.TDBPointCollection(first).Point, 0.1) Then
                        pfinWall = t
                        Exit For
                    End If
                Next
                For Each t As Trace In r.Trace.wall.Traces
                    If t.Contains(ptsS.TDBPointCollection(first + 1).Point, 0.1) Then
                        pfinWall2 = t
                        Exit For
                    End If
                Next
                ' Returning here ends the whole walk. Frames already added for earlier edges
                ' remain in Finishment.gframes.
                If (pfinWall Is Nothing) Or (pfinWall2 Is Nothing) Then
                    ThemeManagementUI.ShowMessage.CustomBoxMsgs("TDBWall_nocreatecerchiatura", MsgBoxStyle.Exclamation, "3DMacro")
                    Exit Sub
                End If

                ' Collects the edge ends and every intersection with the wall's traces, skipping
                ' any point within 0.1 of one already present.
                myl = New TDBPointCollection
                myl.Add(ptsS.TDBPointCollection(first))
                myl.Add(ptsS.TDBPointCollection(first + 1))
                Dim p As Vector2F, p0 As Vector2F
                For Each t As Trace In r.Trace.wall.Traces
                    t.Intersects(ptsS.TDBPointCollection(first).Point, ptsS.TDBPointCollection(first + 1).Point, p, p0)
                    If p IsNot Nothing Then
                        myl.AddIfNotPresent(New TDBPoint(p), 0.1)
                        If p0 IsNot Nothing Then
                            myl.AddIfNotPresent(New TDBPoint(p0), 0.1)
                        End If
                    End If
                Next
                Dim d1 As TDBPoint
                d1 = New TDBPoint(ptsS.TDBPointCollection(first + 1), ptsS.TDBPointCollection(first))
                myl.Reset()
                ' After Reset, one GetMinAbscissa call per point fills myls in the order that call
                ' yields, measured from the edge start along d1.
                For j As Integer = 0 To myl.Count - 1
                    myls.Add(myl.GetMinAbscissa(ptsS.TDBPointCollection(first), d1))
                Next
Avanti:
#End Region

#Region "ORDINO I PUNTI"
                ' pg has exactly one slot per ordered point, so the loop below makes Count − 1
                ' frame pieces.
                Dim pg(myls.Count - 1) As Vector3F
                For j As Integer = 0 To myls.Count - 1
                    pg(j) = r.Trace.ConvertToGlobal(New TDBPoint(myls.TDBPointCollection(j)))
                Next
                gf = Nothing
                ' Every piece of this edge uses the trace's plumbing as its starting value.
                Dim p1 As TDBDrawingTool.PlumbingType = r.Trace.Plumbing
                ' One frame is tried for every pair of consecutive ordered points, so an edge
                ' crossing several traces is split at each crossing. Every piece is recorded, and
                ' a freed end is freed on the first piece (node 0) or the last one (node 1).
                For k As Integer = 0 To pg.Count - 2
                    Dim p01(1) As Vector3F
                    p01(0) = pg(k)
                    p01(1) = pg(k + 1)
                    gf = ModelDesigner.TryAddGFrame(r.model, p01, ArchFormat, p1, False, Nothing, -1, FromTranslate, silent)

                    ' A piece that TryAddGFrame rejects is skipped and does not stop the remaining
                    ' pieces.
                    If gf IsNot Nothing Then
                        SetPlumbingForSurrounding(ptsS, r, gf)
                        ' With other = 0 the first piece's start node is freed; with other = 1 the
                        ' last piece's end node is freed.
                        If other = 0 And k = 0 Then
                            gf.AttachTypeNode0 = Frame.AttachType.None
                        ElseIf other = 1 And k = pg.Count - 2 Then
                            gf.AttachTypeNode1 = Frame.AttachType.None
                        End If
                        If r.Finishment.gframes Is Nothing Then r.Finishment.gframes = New List(Of TDBGeometryFrame)
                        r.Finishment.gframes.Add(gf)
                    End If
                Next
#End Region
            End If
            ' Dropping the first point keeps ptsS at two entries, ready for the next point.
            ptsS.RemoveAt(0)
        Next
#End Region
    End Sub

    ''' <summary>
    ''' Converts two local corner points to global coordinates, writing the converted values back
    ''' into pt1 and pt2. It then fills the four GlobalPoints that GetGlobalPoints reads first.
    ''' Corners 0 and 2 are pt1 and pt2; corner 1 takes pt2's x and y at pt1's z, and corner 3 takes
    ''' pt1's x and y at pt2's z.
    ''' </summary>
    Public Shared Sub SetGlobalPoint(ByRef r As TDBGeometryRegion, ByRef pt1 As Vector3F, ByRef pt2 As Vector3F)
        pt1 = r.Trace.wall.MainReferenceSystem.ConvertToGlobal(pt1)
        pt2 = r.Trace.wall.MainReferenceSystem.ConvertToGlobal(pt2)
        ' Example: global (0,0,0) and (100,0,210) give (0,0,0), (100,0,0), (100,0,210), (0,0,210).
        r.GlobalPoints(0) = New Vector3F(pt1.x, pt1.y, pt1.z)
        r.GlobalPoints(1) = New Vector3F(pt2.x, pt2.y, pt1.z)
        r.GlobalPoints(2) = New Vector3F(pt2.x, pt2.y, pt2.z)
        r.GlobalPoints(3) = New Vector3F(pt1.x, pt1.y, pt2.z)
    End Sub

    ''' <summary>
    ''' Assigns a frame function from the edge given by the first two points. A horizontal edge at
    ''' DownLeft.y becomes SurroundDown and one at UpLeft.y becomes SurroundUp; any other edge
    ''' becomes SurroundSide and also gets a plumbing. The comparisons use exact equality.
    ''' </summary>
    Private Shared Sub SetPlumbingForSurrounding(points As TDBPointCollection, r As TDBGeometryRegion, gf As TDBGeometryFrame)
        If points.TDBPointCollection(0).y = points.TDBPointCollection(1).y And points.TDBPointCollection(0).y = r.DownLeft.y Then
            gf.FrameFunction = Frame.FrameFunctionEnum.SurroundDown
        ElseIf points.TDBPointCollection(0).y = points.TDBPointCollection(1).y And points.TDBPointCollection(0).y = r.UpLeft.y Then
            gf.FrameFunction = Frame.FrameFunctionEnum.SurroundUp
        Else
            gf.FrameFunction = Frame.FrameFunctionEnum.SurroundSide
            SetPlumbingForSurroundSide(r, gf)
        End If
    End Sub

    ''' <summary>
    ''' Sets a side frame's plumbing from the trace's direction, taken from cs1 to cs2 and
    ''' normalised. The branches are tried in order. Where this method flips the plumbing,
    ''' LeftOrInternal becomes RightOrExternal and any other value becomes LeftOrInternal.
    ''' </summary>
    Public Shared Sub SetPlumbingForSurroundSide(r As TDBGeometryRegion, gf As TDBGeometryFrame)
        Dim dir As Vector2F = r.Trace.cs2.Point.GetAsVector2F.Subtracted(r.Trace.cs1.Point.GetAsVector2F).Normalized
        If r.Trace.Plumbing = TDBDrawingTool.PlumbingType.NotSet Then
            gf.Plumbing = TDBDrawingTool.PlumbingType.NotSet
        ElseIf dir.x > 0 And dir.y > 0 Then
            gf.Plumbing = If(r.Trace.Plumbing = TDBDrawingTool.PlumbingType.LeftOrInternal, TDBDrawingTool.PlumbingType.RightOrExternal, TDBDrawingTool.PlumbingType.LeftOrInternal)
        ElseIf dir.x < 0 And dir.y < 0 Then
            gf.Plumbing = If(r.Trace.Plumbing = TDBDrawingTool.PlumbingType.LeftOrInternal, TDBDrawingTool.PlumbingType.LeftOrInternal, TDBDrawingTool.PlumbingType.RightOrExternal)
        ElseIf dir.x > 0 Or dir.y < 0 Then
            gf.Plumbing = If(r.Trace.Plumbing = TDBDrawingTool.PlumbingType.LeftOrInternal, TDBDrawingTool.PlumbingType.RightOrExternal, TDBDrawingTool.PlumbingType.LeftOrInternal)
        ElseIf dir.x < 0 Or dir.y > 0 Then
            gf.Plumbing = TDBDrawingTool.PlumbingType.NotSet
        End If
    End Sub

    ''' <summary>
    ''' Moves one corner of a rectangular opening in WallBase and drags the two adjacent corners so
    ''' the shape stays a rectangle. It returns False in other contexts and when no corner lies
    ''' within 0.1 of piniz. Only the first matching corner is moved.
    ''' </summary>
    Public Shared Function StrechRectangular(ByRef r As TDBGeometryRegion, piniz As SnapPoint, pfin As SnapPoint, prefilterContext As BaseMain.PreFilterContextEnum) As Boolean
        If prefilterContext = BaseMain.PreFilterContextEnum.WallBase Then

            For i = 0 To 3
                If r.Points.TDBPointCollection(i).IsCoincidentWith(piniz.Point, 0.1) Then
                    ' The corner pairs follow the stored order: corner 0 shares x with 3 and y
                    ' with 1. Example: corners (0,0), (100,0), (100,200), (0,200) with corner 0
                    ' dragged to (−10,5) set corner 3's x to −10 and corner 1's y to 5.
                    If i = 0 Then
                        r.Points.TDBPointCollection(3).x = pfin.Point.x
                        r.Points.TDBPointCollection(1).y = pfin.Point.y
                    ElseIf i = 1 Then
                        r.Points.TDBPointCollection(2).x = pfin.Point.x
                        r.Points.TDBPointCollection(0).y = pfin.Point.y
                    ElseIf i = 2 Then
                        r.Points.TDBPointCollection(1).x = pfin.Point.x
                        r.Points.TDBPointCollection(3).y = pfin.Point.y
                    ElseIf i = 3 Then
                        r.Points.TDBPointCollection(0).x = pfin.Point.x
                        r.Points.TDBPointCollection(2).y = pfin.Point.y
                    End If

                    ' After the corner is replaced, UpdateAfterPoints refreshes the region and its
                    ' guide lines are rebuilt.
                    r.Points.TDBPointCollection(i) = pfin.Point
                    r.UpdateAfterPoints()
                    ModelDesigner.AddGuideLineFromRegion(r.model, r)
                    Return True
                End If
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' A move is a copy that deletes the original once the copy succeeds.
    ''' </summary>
    Public Shared Function Move(ByRef op As TDBGeometryRegion, piniz As SnapPoint, pfin As SnapPoint, prefilterContext As BaseMain.PreFilterContextEnum) As Boolean
        Return Copy(op, piniz, pfin, prefilterContext, True)
    End Function
    ''' <summary>
    ''' Copies an opening by the offset from piniz to pfin through ModelDesigner.TryAddOpening. Only
    ''' openings and only the WallBase context are handled; anything else returns False. When
    ''' DeleteOrigin is set and the copy succeeded, the new opening becomes the element in edit and
    ''' the original is deleted from its trace.
    ''' </summary>
    Public Shared Function Copy(ByRef r As TDBGeometryRegion, piniz As SnapPoint, pfin As SnapPoint, prefilterContext As BaseMain.PreFilterContextEnum, Optional DeleteOrigin As Boolean = False) As Boolean
        If Not r.IsOpening Then Return False
        Dim isCopied As Boolean = False
        Dim op As TDBGeometryRegion = Nothing
        If prefilterContext = BaseMain.PreFilterContextEnum.WallBase Then
            Dim npts As New TDBPointCollection
            ' Example: piniz (10,10) and pfin (60,30) give a shift of (50,20), which is added to
            ' corners 0 and 2 below.
            Dim deltax As Single = pfin.Point.x - piniz.Point.x
            Dim deltay As Single = pfin.Point.y - piniz.Point.y
            Dim lnpts = New List(Of SnapPoint)
            Dim np1 As New SnapPoint, np2 As New SnapPoint
            ' The new opening is defined by two opposite corners, points 0 and 2, shifted by the
            ' same offset.
            np1.SetSnap(SnapTypeEnum.None, New TDBPoint(r.Points.TDBPointCollection(0).x + deltax, r.Points.TDBPointCollection(0).y + deltay, 0.0F, False))
            np2.SetSnap(SnapTypeEnum.None, New TDBPoint(r.Points.TDBPointCollection(2).x + deltax, r.Points.TDBPointCollection(2).y + deltay, 0.0F, False))
            lnpts.Add(np1)
            lnpts.Add(np2)
            isCopied = ModelDesigner.TryAddOpening(r.model, r.Trace.UpLevel, r.Trace.wall, BaseMain.PreFilterContextEnum.WallBase, lnpts, False, op, True, Nothing, r, False)

        End If
        ' The original is removed only after the new one exists, so a failed copy leaves it in
        ' place.
        If isCopied AndAlso DeleteOrigin Then
            ModelSelector.ElementInEdit = op
            RegionOperations.Delete(r.Trace, r)
        End If

        Return isCopied
    End Function

    ''' <summary>
    ''' Marks every opening that has a side overlapping, within 1.0, the opposite side of another
    ''' opening on the same wall. When updatelist is set, the marked openings are then removed from
    ''' the collection. Marks are cleared at the start, so earlier results do not carry over.
    ''' </summary>
    Public Shared Sub UpdateNearOpeningInfo(ByRef openings As TDBWallRegionCollection, updatelist As Boolean)
        For Each r As TDBGeometryRegion In openings
            r.mark = False
        Next
        ' An opening already marked as the partner of an earlier one is skipped as the outer item,
        ' but it is still compared as a partner of later ones.
        For Each r As TDBGeometryRegion In openings
            If r.mark Then GoTo Avanti
            For Each r1 As TDBGeometryRegion In openings
                If r Is r1 Then GoTo avanti1
                ' Only openings on the same wall are compared.
                If r.Trace.wall IsNot r1.Trace.wall Then Continue For
                ' Side 0–1 of r is compared with side 2–3 of r1, and side 2–3 of r with side 0–1
                ' of r1, each within a tolerance of 1.0.
                If UtilBase.LinesSuperposition(r.Points.TDBPointCollection(0).Point, r.Points.TDBPointCollection(1).Point, r1.Points.TDBPointCollection(2).Point, r1.Points.TDBPointCollection(3).Point, 1.0) <> UtilBase.LinesSuperpositionCode.NoSuperposition OrElse
                    UtilBase.LinesSuperposition(r.Points.TDBPointCollection(2).Point, r.Points.TDBPointCollection(3).Point, r1.Points.TDBPointCollection(0).Point, r1.Points.TDBPointCollection(1).Point, 1.0) <> UtilBase.LinesSuperpositionCode.NoSuperposition Then
                    r.mark = True
                    r1.mark = True
                    GoTo Avanti
                End If
                ' The other pair of opposite sides, 1–2 against 3–0 and 3–0 against 1–2, is
                ' checked the same way.
                If UtilBase.LinesSuperposition(r.Points.TDBPointCollection(1).Point, r.Points.TDBPointCollection(2).Point, r1.Points.TDBPointCollection(3).Point, r1.Points.TDBPointCollection(0).Point, 1.0) <> UtilBase.LinesSuperpositionCode.NoSuperposition OrElse
                   UtilBase.LinesSuperposition(r.Points.TDBPointCollection(3).Point, r.Points.TDBPointCollection(0).Point, r1.Points.TDBPointCollection(1).Point, r1.Points.TDBPointCollection(2).Point, 1.0) <> UtilBase.LinesSuperpositionCode.NoSuperposition Then
                    r.mark = True
                    r1.mark = True
                    GoTo Avanti
                End If
avanti1:
            Next
Avanti:
        Next
        If updatelist Then
            ' Removing from the last index down keeps the indices of entries not yet visited
            ' valid.
            For i As Integer = openings.Count - 1 To 0 Step -1
                If CType(openings.WBRegionCollection(i), TDBGeometryRegion).mark Then
                    openings.RemoveAt(i)
                End If
            Next
        End If
    End Sub
End Class
