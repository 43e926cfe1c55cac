' Draws a filled arrow: a shaft of thickness Th and length Len, then a triangular head of width
' ArTh and length ArLen. The shape is built along +X, rotated by the cached sine and cosine Se and
' Co, and moved to Origin. When Screen is true, every size is a percentage of the parent picture
' box's visible X range, so the arrow keeps its on-screen size while zooming. Draw reads Se and Co
' rather than Direction, so only the constructor and SetDirection change the drawn angle.
Imports BaseLyr
Public Class TDBArrow
    Inherits TDBObject
    Public Origin As TDBPoint
    Public Direction As Single
    Public Screen As Boolean
    Public Len As Single
    Public Th As Single
    Public ArTh As Single
    Public ArLen As Single
    ''' <summary>
    ''' Seven vertices are reused on every Draw; each call overwrites all of them before filling.
    ''' </summary>
    Private pts(6) As System.Drawing.PointF
    Private Se, Co As Single
    Public Sub New(ByVal parent_ As TDB, ByVal origin_ As TDBPoint, ByVal direction_ As Single, Optional ByVal screen_values As Boolean = True, Optional ByVal frameScale As Integer = 1)
        MyBase.New(parent_)
        Screen = screen_values
        Highlighted = False
        Selected = False
        Origin = New TDBPoint(origin_)
        Direction = direction_
        Se = Math.Sin(Direction)
        Co = Math.Cos(Direction)
        Len = 10
        ' frameScale thins the shaft and head but lengthens the head; with frameScale 2, Th=1,
        ' ArLen=6 and ArTh=1.5.
        Th = 2 / frameScale
        ArLen = 3 * frameScale
        ArTh = 3 / frameScale
        For i = 0 To 6
            pts(i) = New System.Drawing.PointF(0, 0)
        Next
        BuidDrawingObjects()
    End Sub
    Sub SetOrigin(ByVal p As TDBPoint)
        Origin.Assign(p.x, p.y)
    End Sub
    Sub SetDirection(ByVal dir As TDBPoint)
        ' Only the XY projection counts, so any z component of dir is ignored.
        Dim Proj As Single = Math.Sqrt(dir.x ^ 2 + dir.y ^ 2)
        Se = dir.y / Proj
        Co = dir.x / Proj
        ' Asin returns only -pi/2..pi/2, so a negative cosine mirrors the angle; for dir=(-1,1),
        ' Theta=pi/4 and Direction becomes 3pi/4.
        Dim Theta As Single = Math.Asin(Se)
        If (Co >= 0) Then
            Direction = Theta
        Else
            Direction = Math.PI - Theta
        End If
    End Sub
    Sub SetDirection(ByVal v2 As TDBPoint, ByVal v1 As TDBPoint)
        ' The arrow points from v1 toward v2.
        SetDirection(New TDBPoint(v2.Point.Subtracted(v1.Point)))
    End Sub
    Private Sub BuidDrawingObjects()
        If Parent Is Nothing Then
            Brush = New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(100, Drawing.Color.Black))
        Else
            Brush = Parent.ArrowBrush
        End If
    End Sub
    Public Sub ScaleTo(ByVal le As Single)
        ' All sizes are scaled by the same ratio, so going from Len 10 to 20 doubles Th, ArTh and
        ' ArLen and keeps the shape.
        Dim f = le / Len
        Len = le
        Th *= f
        ArTh *= f
        ArLen *= f
    End Sub
    Public Sub Draw(ByVal gr As System.Drawing.Graphics)
        Dim Factor As Single
        If (Screen) Then
            ' With a visible X range of 200 units, Factor is 2, so Len 10 becomes 20 world units,
            ' which is 10% of the view width.
            Factor = (Parent.PictureBox.ViewingXMax - Parent.PictureBox.ViewingXMin) / 100.0F
        Else
            Factor = 1
        End If
        Dim LenAct = Len * Factor
        Dim ThAct = Th * Factor
        Dim ArLenAct = ArLen * Factor
        Dim ArThAct = ArTh * Factor
        ' The outline runs along the shaft top, out to the head, to the tip at (LenAct+ArLenAct,
        ' 0), then back along the bottom.
        pts(0).X = 0 : pts(0).Y = ThAct / 2
        pts(1).X = LenAct : pts(1).Y = ThAct / 2
        pts(2).X = LenAct : pts(2).Y = ThAct / 2 + ArThAct / 2
        pts(3).X = LenAct + ArLenAct : pts(3).Y = 0
        pts(4).X = LenAct : pts(4).Y = -ThAct / 2 - ArThAct / 2
        pts(5).X = LenAct : pts(5).Y = -ThAct / 2
        pts(6).X = 0 : pts(6).Y = -ThAct / 2
        Dim xx, yy As Single
        For i = 0 To 6
            xx = pts(i).X : yy = pts(i).Y
            ' A standard 2D rotation by Direction followed by a translation to Origin.
            pts(i).X = xx * Co - yy * Se + Origin.x
            pts(i).Y = xx * Se + yy * Co + Origin.y
        Next
        gr.FillPolygon(Brush, pts)
    End Sub

End Class
