' A three-point polyline made of two segments joined at a middle point. It is drawn with a square
' marker at each point and hit-tested against either segment. It can be reshaped from a plan
' line's end levels. The constructors and SetFromNew place the middle point halfway between the
' ends in X, and SetFromNew also puts it at the mean of the two levels in Y.
Imports System.Drawing
Imports Sirio.Geometry
Imports TDBCore
Imports BaseLyr
Imports Res3dm
Imports Sirio.Svg

Public Class TDBTympanumLine
    Inherits TDBObject

    Public p0 As TDBPoint
    Public p1 As TDBPoint
    Public p2 As TDBPoint

    Sub New(ByVal parent_ As TDB, ByVal p0_ As TDBPoint, ByVal p1_ As TDBPoint, ByVal p2_ As TDBPoint)

        MyBase.New(parent_)
        p0 = New TDBPoint(p0_)
        p1 = New TDBPoint(p1_)
        p2 = New TDBPoint(p2_)
    End Sub

    Sub New(ByVal parent_ As TDB, ByVal trace_ As Trace)

        MyBase.New(parent_)
        ' From a trace, all three points take pt2's Y; p0 gets pt1.x, p2 gets pt2.x and p1 the
        ' midpoint, e.g. 0 and 100 give p1.x 50.
        p0 = New TDBPoint(trace_.pt1.x, trace_.pt2.y)
        p1 = New TDBPoint(0.5 * (trace_.pt1.x + trace_.pt2.x), trace_.pt2.y)
        p2 = New TDBPoint(trace_.pt2.x, trace_.pt2.y)
    End Sub

    Public Overrides Function Type() As TDBObjectType

        Return TDBObject.TDBObjectType.TympanumLine
    End Function

    Sub Draw(ByVal gr As Graphics)
        ' Disegna la linea
        With CObj(Parent)

            If Parent Is Nothing Then Exit Sub

            ' Highlight wins over selection, and the highlighted look reuses the normal brush.
            If Highlighted Then
                Adopt(.TympanumLineHighlightedPen, .TympanumLineHighlightedPenRW, False, -1.0!)
                Adopt(.TympanumLineNormalBrush)
            ElseIf Selected Then
                Adopt(.TympanumLineSelectedPen, .TympanumLineSelectedPenRW, False, -1.0!)
                Adopt(.TympanumLineSelectedBrush)
            Else
                Adopt(.TympanumLineNormalPen, .TympanumLineNormalPenRW, False, -1.0!)
                Adopt(.TympanumLineNormalBrush)
            End If

            gr.DrawLine(Pen, p0.x, p0.y, p1.x, p1.y)
            gr.DrawLine(Pen, p1.x, p1.y, p2.x, p2.y)

            ' Dividing by the view scale keeps markers the same on-screen size; at scale 2 they
            ' are 5 units wide.
            Dim oo As Single = 10 / Parent.PictureBox.View.ScaleFactor
            gr.FillRectangle(Brush, p0.x - oo / 2, p0.y - oo / 2, oo, oo)
            gr.FillRectangle(Brush, p1.x - oo / 2, p1.y - oo / 2, oo, oo)
            gr.FillRectangle(Brush, p2.x - oo / 2, p2.y - oo / 2, oo, oo)

        End With

    End Sub

    ''' <summary>
    ''' A negative tol falls back to 10 divided by the view scale, the same size as the markers.
    ''' </summary>
    Function IsOn(ByVal p As TDBPoint, Optional ByVal tol As Single = -1) As Boolean
        ' Restituisce True se il TDBPoint p appartiene al segmento

        If tol < 0 Then tol = 10 / Parent.PictureBox.View.ScaleFactor

        Dim q As New TDBPoint(p.x, p.y)
        ' The point counts as on the line when IsAlignedWith returns 1 for either segment.
        If UtilBase.IsAlignedWith(q.Point, p0.Point, p1.Point, tol) = 1 Then
            Return True
        ElseIf UtilBase.IsAlignedWith(q.Point, p1.Point, p2.Point, tol) = 1 Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Sub SetFromNew(pline As TDBPlanLine, swapped As Boolean)

        ' swapped exchanges which plan-line level goes to p0 and which to p2; X coordinates of the
        ' ends are unchanged.
        If Not swapped Then
            p0.y = pline.p0Level
            p2.y = pline.p1Level
        Else
            p0.y = pline.p1Level
            p2.y = pline.p0Level
        End If

        ' Example: levels 100 and 300 put p1 at Y 200, and ends at X 0 and 40 put it at X 20.
        p1.y = 0.5 * (pline.p0Level + pline.p1Level)

        p1.x = 0.5 * (p0.x + p2.x)

    End Sub


End Class
