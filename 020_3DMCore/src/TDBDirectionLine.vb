Imports BaseLyr

''' <summary>
''' An endless drawing aid on a plan: the line through p0 in the direction from p0 to p1. It is
''' built along an existing line (anchored at the end the user is working on), through two input
''' points, or as the normal of another direction line through the same anchor. AutoTimed lines
''' count Timer down in TDBDirectionLineCollection.DecrementAllAutoTimed.
''' </summary>
Public Class TDBDirectionLine
    Inherits TDBObjectLine

    Public AutoTimed As Boolean
    Public Timer As Integer
    ''' <summary>
    ''' Countdown given to Timer only when a line is created AutoTimed.
    ''' </summary>
    Public DefaultTimer As Integer = 4
    Private IsNormal As Boolean

    ''' <summary>
    ''' Along line, anchored at its p0 (OnP0) or p1, shifted by (DeltaX, DeltaY).
    ''' </summary>
    Public Sub New(parent_ As TDB, line As TDBObjectLine, OnP0 As Boolean, AutoTimed_ As Boolean, DeltaX As Single, DeltaY As Single)
        MyBase.New(parent_, 0, 0, 0, 0)
        If OnP0 Then
            p0.Assign(line.p0.x + DeltaX, line.p0.y + DeltaY)
            p1.Assign(line.p1.x + DeltaX, line.p1.y + DeltaY)
        Else
            p0.Assign(line.p1.x + DeltaX, line.p1.y + DeltaY)
            p1.Assign(line.p0.x + DeltaX, line.p0.y + DeltaY)
        End If
        SetTimer(AutoTimed_)
    End Sub

    ''' <summary>
    ''' Through the input points pa and pb, anchored at the later one, pb.
    ''' </summary>
    Public Sub New(parent_ As TDB, pa As TDBPoint, pb As TDBPoint, AutoTimed_ As Boolean)
        MyBase.New(parent_, pb.x, pb.y, pa.x, pa.y)
        SetTimer(AutoTimed_)
    End Sub

    ''' <summary>
    ''' The normal of source through its anchor, with source's timer.
    ''' </summary>
    Public Sub New(source As TDBDirectionLine)
        MyBase.New(source.Parent, source.p0.x, source.p0.y, source.p0.x - (source.p1.y - source.p0.y), source.p0.y + (source.p1.x - source.p0.x))
        If Parent Is Nothing Then model = source.model
        AutoTimed = source.AutoTimed
        Timer = source.Timer
        IsNormal = Not source.IsNormal
    End Sub

    Private Sub SetTimer(AutoTimed_ As Boolean)
        AutoTimed = AutoTimed_
        If AutoTimed Then Timer = DefaultTimer
    End Sub

    ''' <summary>
    ''' x and y are screen coordinates; the line counts as endless.
    ''' </summary>
    Public Function IsPointNear(x As Single, y As Single, Optional tol As Single = 5) As Boolean
        Dim s0 As Vector2F = Parent.PictureBox.View.ToScreen(p0.x, p0.y)
        Dim s1 As Vector2F = Parent.PictureBox.View.ToScreen(p1.x, p1.y)
        Dim dx As Single = s1.x - s0.x
        Dim dy As Single = s1.y - s0.y
        Dim l As Single = CSng(Math.Sqrt(dx * dx + dy * dy))
        If l = 0 Then Return Math.Sqrt((x - s0.x) ^ 2 + (y - s0.y) ^ 2) < tol
        Return Math.Abs((x - s0.x) * dy - (y - s0.y) * dx) / l < tol
    End Function

    ''' <summary>
    ''' Moves p to its foot on the line.
    ''' </summary>
    Public Sub Project(p As Vector2F)
        Dim dx As Single = p1.x - p0.x
        Dim dy As Single = p1.y - p0.y
        Dim l2 As Single = dx * dx + dy * dy
        If l2 = 0 Then Exit Sub
        Dim t As Single = ((p.x - p0.x) * dx + (p.y - p0.y) * dy) / l2
        p.x = p0.x + t * dx
        p.y = p0.y + t * dy
    End Sub

    ''' <summary>
    ''' The line's y at x; a vertical line gives NoIntersection.
    ''' </summary>
    Public Function IntersectV(x As Single, ByRef NoIntersection As Boolean) As Single
        Dim dx As Single = p1.x - p0.x
        NoIntersection = (dx = 0)
        If NoIntersection Then Return 0
        Return p0.y + (x - p0.x) * (p1.y - p0.y) / dx
    End Function

    ''' <summary>
    ''' The line's x at y; a horizontal line gives NoIntersection.
    ''' </summary>
    Public Function IntersectH(y As Single, ByRef NoIntersection As Boolean) As Single
        Dim dy As Single = p1.y - p0.y
        NoIntersection = (dy = 0)
        If NoIntersection Then Return 0
        Return p0.x + (y - p0.y) * (p1.x - p0.x) / dy
    End Function

    ''' <summary>
    ''' Drawn across the whole view like a temporary guide line: a faint full line with three
    ''' nested, stronger pieces around the anchor (3/8, 2/8 and 1/8 of the view span each side).
    ''' Normals use the dashed pens, AutoTimed lines their own pen.
    ''' </summary>
    Public Sub Draw(gr As Graphics)
        Dim pb As ExPictureBox = Parent.PictureBox
        If Math.Abs(pb.ViewingXMin) > 1.0E+10 Or Math.Abs(pb.ViewingXMax) > 1.0E+10 Or Math.Abs(pb.ViewingYMin) > 1.0E+10 Or Math.Abs(pb.ViewingYMax) > 1.0E+10 Then Exit Sub
        Dim dx As Single = p1.x - p0.x
        Dim dy As Single = p1.y - p0.y
        Dim l As Single = CSng(Math.Sqrt(dx * dx + dy * dy))
        If l = 0 Then Exit Sub
        dx /= l
        dy /= l
        Dim span As Single = CSng(Math.Sqrt((pb.ViewingXMax - pb.ViewingXMin) ^ 2 + (pb.ViewingYMax - pb.ViewingYMin) ^ 2))
        Dim reach As Single = span + CSng(Math.Sqrt((p0.x - (pb.ViewingXMin + pb.ViewingXMax) / 2) ^ 2 + (p0.y - (pb.ViewingYMin + pb.ViewingYMax) / 2) ^ 2))

        If Highlighted Then
            Adopt(Parent.GuideLineHighlightedPen, Parent.GuideLineHighlightedPenRW, False, -1)
            DrawPiece(gr, dx, dy, reach)
        End If
        If AutoTimed Then
            Adopt(Parent.AutoTimedDirectionLinePen, Parent.AutoTimedDirectionLinePenRW, False, -1)
            DrawPiece(gr, dx, dy, reach)
            Exit Sub
        End If
        If IsNormal Then
            Adopt(Parent.DirectionLineGradient3PenAlt, Parent.DirectionLinePenGradient3RW, False, -1)
            DrawPiece(gr, dx, dy, reach)
            Adopt(Parent.DirectionLineGradient2PenAlt, Parent.DirectionLinePenGradient2RW, False, -1)
            DrawPiece(gr, dx, dy, span * 3 / 8)
            Adopt(Parent.DirectionLineGradient1PenAlt, Parent.DirectionLinePenGradient1RW, False, -1)
            DrawPiece(gr, dx, dy, span * 2 / 8)
            Adopt(Parent.DirectionLinePenAlt, Parent.DirectionLinePenRW, False, -1)
            DrawPiece(gr, dx, dy, span / 8)
        Else
            Adopt(Parent.DirectionLineGradient3Pen, Parent.DirectionLinePenGradient3RW, False, -1)
            DrawPiece(gr, dx, dy, reach)
            Adopt(Parent.DirectionLineGradient2Pen, Parent.DirectionLinePenGradient2RW, False, -1)
            DrawPiece(gr, dx, dy, span * 3 / 8)
            Adopt(Parent.DirectionLineGradient1Pen, Parent.DirectionLinePenGradient1RW, False, -1)
            DrawPiece(gr, dx, dy, span * 2 / 8)
            Adopt(Parent.DirectionLinePen, Parent.DirectionLinePenRW, False, -1)
            DrawPiece(gr, dx, dy, span / 8)
        End If
    End Sub

    Private Sub DrawPiece(gr As Graphics, ux As Single, uy As Single, halfLength As Single)
        gr.DrawLine(Pen, p0.x - ux * halfLength, p0.y - uy * halfLength, p0.x + ux * halfLength, p0.y + uy * halfLength)
    End Sub

End Class
