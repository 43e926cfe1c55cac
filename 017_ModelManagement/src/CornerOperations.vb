' Draws, picks, selects and deletes the plan intersection markers held in model.PlanIntersections,
' and finds wall traces with an end at a given point. Drawing skips markers outside the visible
' rectangle and renders each remaining one as two filled polygons built from its fore point lists.
' The colours depend on the sprite, highlight and selection state. Picking and rectangle selection
' both test a fixed square around the intersection point rather than the drawn polygons. They run
' only when the model both shows and allows selecting these markers.
Imports _3DMCore
Imports BaseLyr
Imports BaseLyr.BaseMain
Imports System.Collections.Generic

Public Class CornerOperations

#Region "Draw"

    Public Shared Sub Draw(ByVal gr As Drawing.Graphics, ByRef model As _3DMCore.Model, _
    ByVal ScaleFactor As Single, _
    ByVal ViewingXMin As Single, ByVal ViewingXMax As Single, ByVal ViewingYMin As Single, ByVal ViewingYMax As Single)

        ' Markers outside the viewing rectangle are skipped, and the sprite style is never used
        ' from this path.
        For Each gf As TDBIntersectionInfo In model.PlanIntersections
            If CheckInclusionInView(gf, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax) Then
                DrawPB(gr, gf, ScaleFactor, False)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Builds a 40 by 40 square centred on the intersection point, listing its corners in order.
    ''' For a point at (100,50) the corners are (80,30), (120,30), (120,70) and (80,70). Both
    ''' picking methods test against this square.
    ''' </summary>
    Private Shared Sub GetPointsInPB(ByVal gf As _3DMCore.TDBIntersectionInfo, ByRef pts As List(Of System.Drawing.PointF))
        pts = New List(Of Drawing.PointF)
        Dim x, y, delta As Single

        x = gf.Point.x
        y = gf.Point.y
        delta = 20
        pts.Add(New System.Drawing.PointF(x - delta, y - delta))
        pts.Add(New System.Drawing.PointF(x + delta, y - delta))
        pts.Add(New System.Drawing.PointF(x + delta, y + delta))
        pts.Add(New System.Drawing.PointF(x - delta, y + delta))
    End Sub

    Public Shared Sub DrawPB(ByVal gr As Drawing.Graphics, ByRef IntInfo As _3DMCore.TDBIntersectionInfo, _
        ByVal ScaleFactor As Single, Optional ByVal Sprite As Boolean = False)

        ' Nothing is drawn unless all three point lists exist. BackPoints is converted to an
        ' array, but only the two fore polygons are painted.
        If Not IntInfo.BackPoints Is Nothing AndAlso Not IntInfo.ForePoints1 Is Nothing AndAlso Not IntInfo.ForePoints2 Is Nothing Then

            Dim pen2 As Drawing.Pen
            ' Pen widths are divided by ScaleFactor so that strokes keep a constant on-screen
            ' thickness as the view zooms; at ScaleFactor 2 the yellow pen is 5 units wide.
            Dim pen As New System.Drawing.Pen(Drawing.Color.Yellow, 10 / ScaleFactor)
            Dim mySolidBrush As New System.Drawing.SolidBrush(Drawing.Color.LightGoldenrodYellow)
            Dim brushpb1 As System.Drawing.SolidBrush
            Dim brushpb2 As System.Drawing.SolidBrush
            Dim pts As Drawing.PointF() = New Drawing.PointF(IntInfo.BackPoints.Count - 1) {}
            Dim pts1 As Drawing.PointF() = New Drawing.PointF(IntInfo.ForePoints1.Count - 1) {}
            Dim pts2 As Drawing.PointF() = New Drawing.PointF(IntInfo.ForePoints2.Count - 1) {}
            Dim f As System.Drawing.Font = New System.Drawing.Font("arial", 10, Drawing.FontStyle.Bold)

            For i As Integer = 0 To IntInfo.BackPoints.Count - 1
                pts(i) = New System.Drawing.PointF(IntInfo.BackPoints(i).x, IntInfo.BackPoints(i).y)
            Next
            For i As Integer = 0 To IntInfo.ForePoints1.Count - 1
                pts1(i) = New System.Drawing.PointF(IntInfo.ForePoints1(i).x, IntInfo.ForePoints1(i).y)
            Next
            For i As Integer = 0 To IntInfo.ForePoints2.Count - 1
                pts2(i) = New System.Drawing.PointF(IntInfo.ForePoints2(i).x, IntInfo.ForePoints2(i).y)
            Next

            ' Sprite mode creates semi-transparent gray brushes, and these are the only brushes
            ' disposed at the end. The stock Brushes used for the selected and plain states are
            ' shared objects and are not disposed.
            If Sprite Then

                brushpb1 = New Drawing.SolidBrush(Drawing.Color.FromArgb(60, Drawing.Color.Gray))
                brushpb2 = New Drawing.SolidBrush(Drawing.Color.FromArgb(90, Drawing.Color.Gray))
                pen2 = New Drawing.Pen(Drawing.Color.Gray, 2 / ScaleFactor)

            Else

                ' A highlighted marker gets a thick yellow outline under a thin black one, plus a
                ' gold glyph when AutoCorner is set. It then frees its own objects and returns
                ' before the common painting below.
                If IntInfo.Highlighted Then
                    gr.FillPolygon(mySolidBrush, pts1)
                    gr.FillPolygon(Drawing.Brushes.LightYellow, pts2)
                    gr.DrawPolygon(pen, pts1)
                    gr.DrawPolygon(pen, pts2)
                    pen2 = New Drawing.Pen(Drawing.Color.Black, 1 / ScaleFactor)
                    gr.DrawPolygon(pen2, pts1)
                    gr.DrawPolygon(pen2, pts2)
                    If IntInfo.AutoCorner Then gr.DrawString("ϴ", f, Drawing.Brushes.Gold, pts1(0))
                    pen.Dispose()
                    pen2.Dispose()
                    mySolidBrush.Dispose()
                    f.Dispose()
                    Exit Sub
                Else
                    If IntInfo.Selected Then
                        pen2 = New Drawing.Pen(Drawing.Color.Black, 4 / ScaleFactor)
                        brushpb1 = Drawing.Brushes.LightPink
                        brushpb2 = Drawing.Brushes.HotPink
                    Else
                        pen2 = New Drawing.Pen(Drawing.Color.Black, 1 / ScaleFactor)
                        brushpb1 = Drawing.Brushes.LightGray
                        brushpb2 = Drawing.Brushes.Gray
                    End If
                End If

            End If
            ' This is the common painting for the sprite, selected and plain states. A selected
            ' marker's outline pen is four times thicker than the plain one.
            gr.FillPolygon(brushpb1, pts1)
            gr.FillPolygon(brushpb2, pts2)
            gr.DrawPolygon(pen2, pts1)
            gr.DrawPolygon(pen2, pts2)
            If IntInfo.AutoCorner Then gr.DrawString("ϴ", f, Drawing.Brushes.Red, pts1(0))
            pen.Dispose()
            pen2.Dispose()
            mySolidBrush.Dispose()
            f.Dispose()
            If Sprite Then
                brushpb1.Dispose()
                brushpb2.Dispose()
            End If
        End If

    End Sub
#End Region


#Region "Find"

    ''' <summary>
    ''' Returns the first marker whose square contains p, marks it highlighted and hands it back
    ''' through elementSelectable. In the IrregularBodies context no marker is pickable and the
    ''' result is False.
    ''' </summary>
    Friend Shared Function FindElementsSelectable(ByRef m As _3DMCore.Model, ByVal p As TDBPoint, ByRef elementSelectable As Object, ByVal _PreFilterContext As PreFilterContextEnum) As Boolean
        Dim ptsWin As List(Of System.Drawing.PointF)
        elementSelectable = Nothing
        If m.ShowAmmorsamenti AndAlso m.SelectAmmorsamenti Then
            For Each gf As TDBIntersectionInfo In m.PlanIntersections

                If (_PreFilterContext = PreFilterContextEnum.WallBoxes) Then
                    Call GetPointsInPB(gf, ptsWin)
                ElseIf (_PreFilterContext = PreFilterContextEnum.IrregularBodies) Then
                    Return False
                End If

                If UtilBase.IsInterior(ptsWin.ToArray, p.GetAsPointF) Then
                    gf.Highlighted = True
                    elementSelectable = gf
                    Return True
                End If
            Next
        End If

        Return False
    End Function

    ''' <summary>
    ''' Every marker that passes the window test is marked selected and appended, with Contains
    ''' keeping entries already in the list from being added twice.
    ''' </summary>
    Friend Shared Sub FindElementsSelectableInRectSelectionInPB(ByVal model As _3DMCore.Model, ByVal ptsWin() As Drawing.PointF, ByVal intersectMode As Boolean, _
                    ByRef _elementsSelectable As List(Of Object), ByVal level As TDBFloorLevel)

        Dim elementSelectable As Object = Nothing
        If model.ShowAmmorsamenti AndAlso model.SelectAmmorsamenti Then
            For Each gf As TDBIntersectionInfo In model.PlanIntersections
                If FindElementsSelectableInRectSelection(gf, ptsWin, intersectMode, elementSelectable, PreFilterContextEnum.WallBoxes, Nothing) Then
                    gf.Selected = True
                    If Not _elementsSelectable.Contains(elementSelectable) Then _elementsSelectable.Add(elementSelectable)
                End If
            Next
        End If

    End Sub

    Private Shared Function FindElementsSelectableInRectSelection(ByVal gf As TDBIntersectionInfo, ByVal ptsWin() As Drawing.PointF, ByVal intersectMode As Boolean, _
                    ByRef elementSelectable As Object, ByVal _PreFilterContext As PreFilterContextEnum, ByVal wall As Wall) As Boolean

        Dim Success As Boolean = False
        elementSelectable = Nothing

        Dim pts As New List(Of Drawing.PointF)
        If _PreFilterContext = PreFilterContextEnum.WallBoxes Then
            Call GetPointsInPB(gf, pts)

            ' In intersect mode a square is accepted if at least one corner lies inside the
            ' window; otherwise all four corners must be inside. For example, a square straddling
            ' the window edge with two corners inside passes only in intersect mode.
            If intersectMode Then
                Success = False
                For Each pt As Drawing.PointF In pts
                    Success = Success OrElse UtilBase.IsInterior(ptsWin, pt)
                Next
            Else
                Success = True
                For Each pt As Drawing.PointF In pts
                    Success = Success AndAlso UtilBase.IsInterior(ptsWin, pt)
                Next
            End If

            elementSelectable = Nothing
            If Success Then
                elementSelectable = gf
            End If
        End If

        Return Success
    End Function

#End Region

#Region "TryTo... when adding F,B or PB to FB"

    ''' <summary>
    ''' Takes the marker off the undo list before removing it from the model, then sets SomeToUpdate
    ''' on the model.
    ''' </summary>
    Friend Shared Sub Delete(ByVal gf As _3DMCore.TDBIntersectionInfo)
        Call UndoAndRedoOperations.RemoveFromUndoList(gf)
        gf.model.PlanIntersections.Remove(gf)
        gf.model.SomeToUpdate = True
    End Sub

    Public Shared Function find_trace_intersection(ByVal p As TDBPoint, ByVal model As _3DMCore.Model) As List(Of _3DMCore.Trace)
        Dim traceInt As New List(Of _3DMCore.Trace)
        For Each item As _3DMCore.Wall In model.Elements.Walls
            If item.Id > 0 Then
                For Each trace As _3DMCore.Trace In item.Traces
                    ' Collects every trace of walls with a positive Id when either end lies within
                    ' tolerance 1.0 of p. A trace is added only once, even when both of its ends
                    ' match.
                    If trace.cs1.Point.IsCoincidentSpeedy(p, 1.0F) Or trace.cs2.Point.IsCoincidentSpeedy(p, 1.0F) Then
                        traceInt.Add(trace)
                    End If
                Next
            End If
        Next
        Return traceInt
    End Function
#End Region

#Region "CheckInclusionInView"

    Friend Shared Function CheckInclusionInView(ByVal IntInfo As _3DMCore.TDBIntersectionInfo, ByVal ViewingXMin As Single, ByVal ViewingXMax As Single, _
        ByVal ViewingYMin As Single, ByVal ViewingYMax As Single) As Boolean

        ' When painting to a bitmap, every marker counts as visible. Otherwise only the
        ' intersection point itself is tested against the viewing rectangle, so a marker whose
        ' point lies just outside is skipped even if its polygons reach into view.
        If IntInfo.model.IsPaintOnBmp Then
            Return True
        End If

        Dim pts(3) As Drawing.PointF
        pts(0) = New Drawing.PointF(ViewingXMin, ViewingYMin)
        pts(1) = New Drawing.PointF(ViewingXMax, ViewingYMin)
        pts(2) = New Drawing.PointF(ViewingXMax, ViewingYMax)
        pts(3) = New Drawing.PointF(ViewingXMin, ViewingYMax)

        Return UtilBase.IsInterior(pts, IntInfo.Point.GetAsVector2F)

    End Function

#End Region


End Class
