''' <summary>
''' Draws the rubber-band feedback for a mouse drag on the parent TDB's picture box: either a line
''' or an axis-aligned rectangle between pt1 and pt2, with optional parallel offset copies and
''' dimension annotations. Sett or SettRectangle stores the points and picks the mode, Offset
''' switches on the offset copies, and Selection swaps the rectangle to selection pens with no
''' dimensions. Draw must be called after the points are set, and it renders nothing while hidden or
''' unset. Every pen and the font come from Parent and are shared with it; each pen width is set
''' just before use from its reference width divided by the view scale factor.
''' </summary>
Public Class TDBMouseLine
    Public Parent As TDB
    Public pt1, pt2 As TDBPoint
    ''' <summary>
    ''' Set False by Sett and True by SettRectangle; it picks the branch taken in Draw.
    ''' </summary>
    Dim Rectangle As Boolean

    ''' <summary>
    ''' Only SettRectangle updates this flag, so a later Sett leaves the previous value in place. It
    ''' is read only when a rectangle is drawn with Selection on.
    ''' </summary>
    Public Intersect As Boolean

    ''' <summary>
    ''' Changed only by Hide and Show. The constructor calls Show, so a new instance starts visible.
    ''' </summary>
    Dim Hidden As Boolean

    ''' <summary>
    ''' Offset sets this to True, and nothing in this class clears it.
    ''' </summary>
    Public UseOffset As Boolean
    Public Offset1 As Single
    Public Offset2 As Single

    ''' <summary>
    ''' When True in rectangle mode, the intersect or contain pen is used and the dimension
    ''' annotations are skipped. Line mode ignores it.
    ''' </summary>
    Public Selection As Boolean

    ''' <summary>
    ''' Cached from Parent.PictureBox at construction. Its View.ScaleFactor divides every pen width
    ''' and scales the text.
    ''' </summary>
    Dim pb As ExPictureBox

    ''' <summary>
    ''' These hold references to Parent's shared objects, so assigning Pen.Width also changes the
    ''' width of the parent's pen.
    ''' </summary>
    Dim Pen As System.Drawing.Pen
    Dim Brush As System.Drawing.Brush
    Dim Font As System.Drawing.Font

    ''' <summary>
    ''' Parent and its PictureBox must already exist, because pb is read from them here.
    ''' </summary>
    Sub New(ByVal parent_ As TDB)
        Parent = parent_
        pb = Parent.PictureBox
        Show()
    End Sub

    ''' <summary>
    ''' Stores the two point objects themselves, so changes made later to those points show up in
    ''' the next Draw.
    ''' </summary>
    Public Sub Sett(ByVal pt1_ As TDBPoint, ByVal pt2_ As TDBPoint)
        pt1 = pt1_
        pt2 = pt2_
        Rectangle = False
    End Sub

    ''' <summary>
    ''' Intersect records the drag direction. For example, pt1.x=10 and pt2.x=4 make Intersect True,
    ''' while pt2.x=12 makes it False.
    ''' </summary>
    Public Sub SettRectangle(ByVal pt1_ As TDBPoint, ByVal pt2_ As TDBPoint)
        pt1 = pt1_
        pt2 = pt2_
        Rectangle = True
        If pt2.x < pt1.x Then
            Intersect = True
        Else
            Intersect = False
        End If
    End Sub

    ''' <summary>
    ''' After this call Draw renders nothing, but Len and Angle would dereference Nothing.
    ''' </summary>
    Public Sub Unset()
        pt1 = Nothing
        pt2 = Nothing
    End Sub

    ''' <summary>
    ''' d1 and d2 are the two distances used for the offset copies. For a line they are
    ''' perpendicular shifts; for a rectangle each side is pushed outward by them.
    ''' </summary>
    Public Sub Offset(ByVal d1 As Single, ByVal d2 As Single)
        UseOffset = True
        Offset1 = d1
        Offset2 = d2
    End Sub

    ''' <summary>
    ''' The nested guards skip all drawing when the line is hidden, when either point is missing, or
    ''' when any coordinate is infinite or NaN.
    ''' </summary>
    Public Sub Draw(ByVal gr As System.Drawing.Graphics)
        If Hidden = False Then
            If pt1 IsNot Nothing And pt2 IsNot Nothing Then
                If Not Single.IsInfinity(pt1.x) And Not Single.IsInfinity(pt1.y) And Not Single.IsInfinity(pt2.x) And Not Single.IsInfinity(pt2.y) Then
                    If Not Single.IsNaN(pt1.x) And Not Single.IsNaN(pt1.y) And Not Single.IsNaN(pt2.x) And Not Single.IsNaN(pt2.y) Then
                        Dim dx, dy As Single
                        If Rectangle = True Then
                            If UseOffset = True Then
                                dx = pt2.x - pt1.x
                                dy = pt2.y - pt1.y
                                Dim length As Single = Math.Sqrt(dx ^ 2 + dy ^ 2)
                                ' Here length only guards against coinciding points; the rectangle
                                ' offset itself does not use it.
                                If length > 0 Then
                                    ' A negative DX1 grows the rectangle by Offset1 on each side.
                                    ' For example, pt1=(0,0), pt2=(10,5) and Offset1=2 give a
                                    ' rectangle at (-2,-2) with size 14x9.
                                    Dim DX1 As Single = -Offset1
                                    Dim DY1 As Single = -Offset1
                                    Pen = Parent.MouseLinePenOffset
                                    Pen.Width = Parent.MouseLinePenOffsetRW / pb.View.ScaleFactor
                                    gr.DrawRectangle(Pen, BaseLyr.UtilBase.Min(pt1.x, pt2.x) + DX1, BaseLyr.UtilBase.Min(pt1.y, pt2.y) + DY1, Math.Abs(pt2.x - pt1.x) - 2 * DX1, Math.Abs(pt2.y - pt1.y) - 2 * DY1)
                                    DX1 = -Offset2
                                    DY1 = -Offset2
                                    gr.DrawRectangle(Pen, CSng(BaseLyr.UtilBase.Min(pt1.x, pt2.x) + DX1), CSng(BaseLyr.UtilBase.Min(pt1.y, pt2.y) + DY1), CSng(Math.Abs(pt2.x - pt1.x) - 2.0 * DX1), CSng(Math.Abs(pt2.y - pt1.y) - 2.0 * DY1))
                                End If
                            End If
                            ' The corner is the minimum of each coordinate and the sizes are
                            ' absolute values, so DrawRectangle gets a non-negative width and
                            ' height whichever way the drag went.
                            Dim x, y As Single
                            x = pt1.x
                            y = pt1.y
                            If pt2.x < x Then
                                x = pt2.x
                            End If
                            If pt2.y < y Then
                                y = pt2.y
                            End If
                            dx = Math.Abs(pt2.x - pt1.x)
                            dy = Math.Abs(pt2.y - pt1.y)
                            If Selection = True Then
                                If Intersect = True Then
                                    Pen = Parent.MouseLinePenIntersect
                                    Pen.Width = Parent.MouseLinePenIntersectRW / pb.View.ScaleFactor
                                Else
                                    Pen = Parent.MouseLinePenContain
                                    Pen.Width = Parent.MouseLinePenContainRW / pb.View.ScaleFactor
                                End If
                            Else
                                Pen = Parent.MouseLinePenNormal
                                Pen.Width = Parent.MouseLinePenNormalRW / pb.View.ScaleFactor
                            End If
                            gr.DrawRectangle(Pen, x, y, dx, dy)
                            If Selection = False Then
                                '----------------------------------------------------------------------------------------------------DIMENSIONS
                                Dim xsgn As Single = 1
                                ' xsgn and ysgn place the dimension lines beyond pt2's edges, on
                                ' the side away from pt1. For example, pt2.y > pt1.y gives
                                ' ysgn=-1, so the width line sits at pt2.y + fontheight.
                                If pt2.x < pt1.x Then xsgn = -1
                                Dim ysgn As Single = 1
                                If pt2.y > pt1.y Then ysgn = -1
                                ' The height of the digit "9" is converted to model units. delta,
                                ' half of it, sets how far lines overrun and how long the ticks
                                ' are.
                                Dim fontheight As Single = gr.MeasureString("9", Parent.StandardFont, New System.Drawing.PointF(0, 0), BaseLyr.BaseMain.sfLeftDown).Height / pb.View.ScaleFactor
                                Dim delta As Single = fontheight / 2
                                Pen = Parent.MouseLinePenDimension
                                Pen.Width = Parent.MouseLinePenDimensionRW / pb.View.ScaleFactor
                                ' This is the width dimension line, extended by delta past both x
                                ' ends.
                                gr.DrawLine(Pen, pt1.x - delta * xsgn, pt2.y - fontheight * ysgn, pt2.x + delta * xsgn, pt2.y - fontheight * ysgn)
                                ' The two extension lines run from pt2.y at pt1.x and at pt2.x,
                                ' 1.5 font heights outward.
                                gr.DrawLine(Pen, pt1.x, pt2.y, pt1.x, pt2.y - 1.5F * fontheight * ysgn)
                                gr.DrawLine(Pen, pt2.x, pt2.y, pt2.x, pt2.y - 1.5F * fontheight * ysgn)
                                ' This is the height dimension line, at one font height beyond
                                ' pt2.x and extended by delta past both y ends.
                                gr.DrawLine(Pen, pt2.x + fontheight * xsgn, pt1.y + delta * ysgn, pt2.x + fontheight * xsgn, pt2.y - delta * ysgn)
                                gr.DrawLine(Pen, pt2.x, pt1.y, pt2.x + 1.5F * fontheight * xsgn, pt1.y)
                                gr.DrawLine(Pen, pt2.x, pt2.y, pt2.x + 1.5F * fontheight * xsgn, pt2.y)
                                Pen = Parent.MouseLinePenDimensionTick
                                Pen.Width = Parent.MouseLinePenDimensionTickRW / pb.View.ScaleFactor
                                ' Each tick is a 45-degree segment of half-length delta/2 per
                                ' axis, centred on an end of a dimension line.
                                gr.DrawLine(Pen, pt1.x + delta / 2, pt2.y + delta / 2 - fontheight * ysgn, pt1.x - delta / 2, pt2.y - delta / 2 - fontheight * ysgn)
                                gr.DrawLine(Pen, pt2.x + delta / 2, pt2.y + delta / 2 - fontheight * ysgn, pt2.x - delta / 2, pt2.y - delta / 2 - fontheight * ysgn)
                                gr.DrawLine(Pen, pt2.x + delta / 2 + fontheight * xsgn, pt1.y + delta / 2, pt2.x - delta / 2 + fontheight * xsgn, pt1.y - delta / 2)
                                gr.DrawLine(Pen, pt2.x + delta / 2 + fontheight * xsgn, pt2.y + delta / 2, pt2.x - delta / 2 + fontheight * xsgn, pt2.y - delta / 2)
                                Pen = Parent.MouseLinePenDimension
                                Pen.Width = Parent.MouseLinePenDimensionRW / pb.View.ScaleFactor
                                Font = Parent.StandardFont
                                Brush = Parent.MouseLineFontBrush
                                ' The current transform is saved here and restored after the
                                ' labels, so the temporary text scaling does not affect later
                                ' drawing.
                                Dim gtmtrx As System.Drawing.Drawing2D.Matrix = gr.Transform
                                Dim xscale As Single
                                If Parent.InvertedX = True Then
                                    xscale = -1
                                Else
                                    xscale = 1
                                End If
                                ' Prepending a scale of 1/ScaleFactor, with y negated and x
                                ' negated under InvertedX, lets text be drawn at screen size and
                                ' upright. Label coordinates are therefore multiplied by
                                ' ScaleFactor, with y negated; for example, y=5 with ScaleFactor
                                ' 20 becomes -100.
                                gr.ScaleTransform(xscale * 1 / pb.View.ScaleFactor, -1 / pb.View.ScaleFactor, Drawing.Drawing2D.MatrixOrder.Prepend)
                                Dim sf As System.Drawing.StringFormat
                                Dim ws As Single = 0
                                ' ws and hs are 0 or 1. When the matching sign is negative they
                                ' shift the white background box by its full width or height.
                                If xsgn < 0 Then ws = 1
                                Dim hs As Single = 0
                                If ysgn < 0 Then hs = 1
                                'dimension line y
                                If ysgn > 0 Then
                                    sf = BaseLyr.BaseMain.sfCenterUp
                                Else
                                    sf = BaseLyr.BaseMain.sfCenterDown
                                End If
                                Dim text_ As String
                                ' The label is the unformatted horizontal extent followed by "
                                ' cm".
                                text_ = CStr((Math.Abs(pt2.x - pt1.x))) & " cm"
                                Dim sz As System.Drawing.SizeF = gr.MeasureString(text_, Font, New System.Drawing.PointF(0, 0), sf)
                                ' The white box is filled before the text so the label stays
                                ' readable over the geometry. It is centred horizontally between
                                ' the two x values.
                                gr.FillRectangle(Parent.WhiteBrush, CSng(0.5 * xscale * pb.View.ScaleFactor * (pt1.x + pt2.x) - 0.5 * sz.Width), CSng(-pb.View.ScaleFactor * pt2.y + delta * ysgn - hs * sz.Height), CSng(sz.Width), CSng(sz.Height))
                                gr.DrawString(text_, Font, Brush, 0.5 * xscale * pb.View.ScaleFactor * (pt1.x + pt2.x), -pb.View.ScaleFactor * pt2.y + delta * ysgn, sf)
                                'dimension line x
                                If xsgn > 0 Then
                                    sf = BaseLyr.BaseMain.sfLeftCenter
                                Else
                                    sf = BaseLyr.BaseMain.sfRightCenter
                                End If
                                text_ = CStr(Math.Abs(pt2.y - pt1.y)) & " cm"
                                sz = gr.MeasureString(text_, Font, New System.Drawing.PointF(0, 0), sf)
                                ' The height label is anchored 1.5 delta beyond pt2.x, at the
                                ' vertical midpoint of the rectangle.
                                gr.FillRectangle(Parent.WhiteBrush, CSng(xscale * pb.View.ScaleFactor * pt2.x + delta * 1.5 * xsgn - ws * sz.Width), CSng(-0.5 * pb.View.ScaleFactor * (pt1.y + pt2.y) - sz.Height * 0.5), CSng(sz.Width), CSng(sz.Height))
                                gr.DrawString(CStr(Math.Abs(pt2.y - pt1.y)) & " cm", Font, Brush, xscale * pb.View.ScaleFactor * pt2.x + delta * 1.5 * xsgn, -0.5 * pb.View.ScaleFactor * (pt1.y + pt2.y), sf)
                                gr.DrawString(CStr(Math.Abs(pt2.y - pt1.y)) & " cm", Font, Brush, xscale * pb.View.ScaleFactor * pt2.x + delta * 1.5 * xsgn, -0.5 * pb.View.ScaleFactor * (pt1.y + pt2.y), sf)
                                gr.Transform = gtmtrx
                            End If
                        Else
                            'not rectangle 
                            If UseOffset = True Then
                                dx = pt2.x - pt1.x
                                dy = pt2.y - pt1.y
                                Dim length As Single = Math.Sqrt(dx ^ 2 + dy ^ 2)
                                ' This guard avoids dividing by zero when the two points coincide.
                                If length > 0 Then
                                    Pen = Parent.MouseLinePenOffset
                                    Pen.Width = Parent.MouseLinePenOffsetRW / pb.View.ScaleFactor
                                    ' (dy, -dx)/length is a unit normal to the line. For example,
                                    ' pt1=(0,0), pt2=(10,0) and Offset1=2 give DX1=0 and DY1=-2,
                                    ' so the copy runs from (0,-2) to (10,-2).
                                    Dim DX1 As Single = Offset1 * dy / length
                                    Dim DY1 As Single = -Offset1 * dx / length
                                    gr.DrawLine(Pen, pt1.x + DX1, pt1.y + DY1, pt2.x + DX1, pt2.y + DY1)
                                    DX1 = Offset2 * dy / length
                                    DY1 = -Offset2 * dx / length
                                    gr.DrawLine(Pen, pt1.x + DX1, pt1.y + DY1, pt2.x + DX1, pt2.y + DY1)
                                End If
                            End If
                            Pen = Parent.MouseLinePenNormal
                            Pen.Width = Parent.MouseLinePenNormalRW / pb.View.ScaleFactor
                            gr.DrawLine(Pen, pt1.x, pt1.y, pt2.x, pt2.y)
                            '-------------------------------------------------------------------------------------------------------------DIMENSIONS
                            Dim fontheight As Single = gr.MeasureString("9", Parent.StandardFont, New System.Drawing.PointF(0, 0), BaseLyr.BaseMain.sfLeftDown).Height / 2 / pb.View.ScaleFactor
                            Dim puntoppo, u As TDBPoint
                            ' u offsets the dimension line from the measured line by fontheight.
                            ' tickunit combines the normalized direction with u, renormalized and
                            ' scaled to the same length, to give the slanted tick.
                            puntoppo = New TDBPoint(pt2, pt1)
                            puntoppo.Normalize()
                            u = New TDBPoint
                            u.Point.SetPerp(puntoppo.Point)
                            Dim tickunit As TDBPoint = New TDBPoint(puntoppo)
                            tickunit.Sum(u)
                            tickunit.Normalize()
                            tickunit.MultiplyBy(fontheight)
                            u.MultiplyBy(fontheight)
                            Pen = Parent.MouseLinePenDimension
                            Pen.Width = Parent.MouseLinePenDimensionRW / pb.View.ScaleFactor
                            ' The dimension line is drawn parallel to the measured line, and the
                            ' extension lines run from each endpoint out to twice u.
                            gr.DrawLine(Pen, pt1.x + u.x, pt1.y + u.y, pt2.x + u.x, pt2.y + u.y)
                            gr.DrawLine(Pen, pt1.x + u.x * 2, pt1.y + u.y * 2, pt1.x, pt1.y)
                            gr.DrawLine(Pen, pt2.x + u.x * 2, pt2.y + u.y * 2, pt2.x, pt2.y)
                            'disegno le tacche
                            Pen = Parent.MouseLinePenDimensionTick
                            Pen.Width = Parent.MouseLinePenDimensionTickRW / pb.View.ScaleFactor
                            gr.DrawLine(Pen, pt1.x + tickunit.x + u.x, pt1.y + tickunit.y + u.y, pt1.x - tickunit.x + u.x, pt1.y - tickunit.y + u.y)
                            gr.DrawLine(Pen, pt2.x + tickunit.x + u.x, pt2.y + tickunit.y + u.y, pt2.x - tickunit.x + u.x, pt2.y - tickunit.y + u.y)
                            ' In line mode, xsgn only mirrors the text when the view is
                            ' X-inverted.
                            Dim xsgn As Single
                            If Parent.InvertedX = True Then
                                xsgn = -1
                            Else
                                xsgn = 1
                            End If
                            Pen = Parent.MouseLinePenDimension
                            Pen.Width = Parent.MouseLinePenDimensionRW / pb.View.ScaleFactor
                            Font = Parent.StandardFont
                            Brush = Parent.MouseLineFontBrush
                            ' perp is the normal (-dy, dx), scaled to 10/ScaleFactor, which
                            ' becomes 10 units after the text scaling. For example, a line from
                            ' (0,0) to (10,0) lifts the label by (0, 10/ScaleFactor) from the
                            ' midpoint.
                            Dim perp As TDBPoint = New TDBPoint(-(pt2.y - pt1.y), (pt2.x - pt1.x), 0, False)
                            perp.Normalize()
                            perp.MultiplyBy(10 / pb.View.ScaleFactor)
                            Dim sf As System.Drawing.StringFormat
                            ' The text alignment depends on whether the line rises from pt1 to
                            ' pt2.
                            If pt2.y > pt1.y Then
                                sf = BaseLyr.BaseMain.sfRight
                            Else
                                sf = BaseLyr.BaseMain.sfLeftCenter
                            End If
                            Dim gtmtrx As System.Drawing.Drawing2D.Matrix = gr.Transform
                            gr.ScaleTransform(xsgn * 1 / pb.View.ScaleFactor, -1 / pb.View.ScaleFactor, Drawing.Drawing2D.MatrixOrder.Prepend)
                            ' Unlike the rectangle labels, the length here goes through
                            ' UtilBase.FormatStd before " cm" is appended.
                            gr.DrawString(BaseLyr.UtilBase.FormatStd(BaseLyr.UtilBase.DistanceBetween(pt1.Point, pt2.Point)) & " cm", Font, Brush, xsgn * 0.5 * pb.View.ScaleFactor * ((pt1.x + perp.x) + (pt2.x + perp.x)), -0.5 * pb.View.ScaleFactor * ((pt1.y + perp.y) + (pt2.y + perp.y)), sf)
                            gr.Transform = gtmtrx
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hide only suppresses Draw; the points and the mode are kept.
    ''' </summary>
    Public Sub Hide()
        Hidden = True
    End Sub

    Public Sub Show()
        Hidden = False
    End Sub

    ''' <summary>
    ''' This uses the stored points directly, so it needs Sett or SettRectangle to have been called
    ''' and no later Unset.
    ''' </summary>
    Public Function Len() As Single
        Return BaseLyr.UtilBase.DistanceBetween(pt2.Point, pt1.Point)
    End Function

    ''' <summary>
    ''' This passes pt2 first to UtilBase.AngleWithXDeg, and it needs both points to be set, as Len
    ''' does.
    ''' </summary>
    Public Function Angle() As Single
        Return BaseLyr.UtilBase.AngleWithXDeg(pt2.Point, pt1.Point)
    End Function

End Class
