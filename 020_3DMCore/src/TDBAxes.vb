' Draws a coordinate triad at Origin: an X arrow and a Y arrow, each a rectangle shaft plus a
' triangle head, and a square standing for the Z axis. Brushes and pens come from the parent TDB.
' They depend on whether this is the main set, and for the square also on whether the origin is
' highlighted. All sizes are percentages of the visible X range times Scale/10, so they follow the
' zoom. WillBeDrawed decides whether Draw renders anything. An Adopt call picks the brush or pen
' before each fill or outline.
Imports BaseLyr
Public Class TDBAxes
    Inherits TDBObject
    Public Main As Boolean
    Public Visible As Boolean
    Public Origin As Vector2F
    Public Len As Single
    Public Th As Single
    Public ArTh As Single
    Public ArLen As Single
    Public XBrush, YBrush, ZBrush As System.Drawing.Brush
    Public ZPen As System.Drawing.Pen
    Public XBrush1, YBrush1, ZBrush1 As System.Drawing.Brush
    Public Sub New(ByVal parent_ As TDB, Optional ByVal Main_ As Boolean = True)
        MyBase.New(parent_)
        Main = Main_
        Visible = True
        Highlighted = False
        Selected = False
        Origin = New Vector2F(0, 0, 0, False)
        Len = 10
        Th = 2
        ArLen = 3
        ArTh = 3
    End Sub
    Sub SetOrigin(ByVal p As Vector2F)
        Origin.Assign(p)
    End Sub
    ''' <summary>
    ''' A hidden set is never drawn, and a non-main set placed exactly at (0,0) is skipped too.
    ''' </summary>
    Function WillBeDrawed() As Boolean
        If Not Visible Then
            Return False
        ElseIf Not Main And Origin.x = 0 And Origin.y = 0 Then
            Return False
        Else
            Return True
        End If
    End Function
    Public Sub Draw(ByVal gr As System.Drawing.Graphics, ByVal Scale As Single, Optional ByVal OtherAxes As Boolean = False, Optional ByVal HighlightedOrigin As Boolean = False)
        If (Not WillBeDrawed()) Then
            Return
        End If
        Dim LenViewing As Single = Math.Abs(Parent.PictureBox.ViewingXMax - Parent.PictureBox.ViewingXMin)
        ' With a visible width of 200 and Scale 10, LenAct = 10/100*200*10/10 = 20 units.
        Dim LenAct As Single = Len / 100.0F * LenViewing * Scale / 10.0F
        Dim ThAct As Single = Th / 100.0F * LenViewing * Scale / 10.0F
        Dim ArLenAct As Single = ArLen / 100.0F * LenViewing * Scale / 10.0F
        Dim ArThAct As Single = ArTh / 100.0F * LenViewing * Scale / 10.0F

        Dim pts(2) As System.Drawing.PointF

        pts(0) = New System.Drawing.PointF(Origin.x + ThAct / 2, Origin.y)
        pts(1) = New System.Drawing.PointF(Origin.x + LenAct, Origin.y)
        If (Main) Then
            Adopt(Parent.AxisMainXBrush)
        Else
            Adopt(Parent.AxisOtherXBrush)
        End If
        ' The shaft starts ThAct/2 past the origin, outside the Z square, and ends at
        ' Origin.x+LenAct, where the head's base sits.
        gr.FillRectangle(Brush, pts(0).X, pts(0).Y - ThAct / 2, LenAct - ThAct / 2, ThAct)

        ' The head's tip lies ArLenAct beyond the shaft end, and its base is ArThAct wide.
        pts(0).X = Origin.x + LenAct + ArLenAct
        pts(0).Y = Origin.y
        pts(1).X = pts(0).X - ArLenAct
        pts(1).Y = pts(0).Y + ArThAct / 2
        pts(2).X = pts(0).X - ArLenAct
        pts(2).Y = pts(0).Y - ArThAct / 2
        gr.FillPolygon(Brush, pts)

        pts(0) = New System.Drawing.PointF(Origin.x, Origin.y + ThAct / 2)
        pts(1) = New System.Drawing.PointF(Origin.x, Origin.y + LenAct)
        If (Main) Then
            Adopt(Parent.AxisMainYBrush)
        Else
            Adopt(Parent.AxisOtherYBrush)
        End If
        gr.FillRectangle(Brush, pts(0).X - ThAct / 2, pts(0).Y, ThAct, LenAct - ThAct / 2)

        ' The Y head mirrors the X head, along +Y.
        pts(0).X = Origin.x
        pts(0).Y = Origin.y + LenAct + ArLenAct
        pts(1).X = pts(0).X + ArThAct / 2
        pts(1).Y = pts(0).Y - ArLenAct
        pts(2).X = pts(0).X - ArThAct / 2
        pts(2).Y = pts(0).Y - ArLenAct
        gr.FillPolygon(Brush, pts)

        ' A highlighted origin takes precedence over the main or other Z brush.
        If (HighlightedOrigin) Then
            Adopt(Parent.AxisMainZBrushHighlighted)
        Else
            If (Main) Then
                Adopt(Parent.AxisMainZBrush)
            Else
                Adopt(Parent.AxisOtherZBrush)
            End If
        End If

        pts(0) = New System.Drawing.PointF(Origin.x, Origin.y)

        gr.FillRectangle(Brush, pts(0).X - ThAct / 2, pts(0).Y - ThAct / 2, ThAct, ThAct)
        ' The square's outline is always drawn for a non-main set. For the main set it is drawn
        ' only when OtherAxes is False.
        If (Main) Then
            If (Not OtherAxes) Then
                Adopt(Parent.AxisMainZPen, Parent.AxisMainZPenRW, False, -1.0F)
                gr.DrawRectangle(Pen, pts(0).X - ThAct / 2, pts(0).Y - ThAct / 2, ThAct, ThAct)
            End If
        Else
            Adopt(Parent.AxisOtherZPen, Parent.AxisOtherZPenRW, False, -1.0F)
            gr.DrawRectangle(Pen, pts(0).X - ThAct / 2, pts(0).Y - ThAct / 2, ThAct, ThAct)
        End If

    End Sub
End Class
