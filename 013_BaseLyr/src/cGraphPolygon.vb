''' <summary>
''' Holds a filled polygon in data coordinates and maps every vertex to pixels through the graph's
''' Area on each Draw, so the shape follows axis changes. It is built either from an explicit point
''' array or from two plot series joined into one closed outline. SetColor then chooses fill only,
''' or SetColors chooses fill plus border.
''' </summary>
Public Class cGraphPolygon
    Public n As Integer
    Public points() As Drawing.PointF
    Public Color As Drawing.Color
    Public Border As Boolean
    Public BorderColor As Drawing.Color
    Public brush As Drawing.Brush
    Public pen As Drawing.Pen

    Public Sub New(ByVal n_ As Integer, ByVal points_() As PointF, ByVal col As Color, Optional ByVal border_ As Boolean = False)
        n = n_
        ' Copies only the first n points, so points_ must hold at least n of them.
        ReDim points(n - 1)
        For i As Integer = 0 To n - 1
            points(i) = points_(i)
        Next
        SetColor(col)
    End Sub

    Public Sub New(ByVal s1 As OutputPlotSeries, ByVal s2 As OutputPlotSeries, ByVal col As Color)
        ' Example: s1 with 3 points and s2 with 2 gives n = 5, filled as s1 points 0, 1, 2 and
        ' then s2 points 1, 0. The outline therefore runs along s1 and back along s2, enclosing
        ' the band between them.
        n = s1.XData.NumOfData + s2.XData.NumOfData
        ReDim points(n - 1)
        For i As Integer = 0 To s1.XData.NumOfData - 1
            points(i) = New PointF(s1.XData.Data(i) * s1.XMult, s1.YData.Data(i) * s1.YMult)
        Next
        Dim ict As Integer = s1.XData.NumOfData
        For i As Integer = s2.XData.NumOfData - 1 To 0 Step -1
            points(ict) = New PointF(s2.XData.Data(i) * s2.XMult, s2.YData.Data(i) * s2.YMult)
            ict += 1
        Next
        SetColor(col)
    End Sub

    Public Sub SetColor(ByVal col As Color)
        Border = False
        Color = col
        brush = New Drawing.SolidBrush(Color)
    End Sub

    ''' <summary>
    ''' Only this method sets Border to True and creates pen, which Draw needs whenever Border is
    ''' set.
    ''' </summary>
    Public Sub SetColors(ByVal col As Color, ByVal colBorder As Color)
        Border = True
        Color = col
        BorderColor = colBorder
        pen = New Drawing.Pen(BorderColor)
        brush = New Drawing.SolidBrush(Color)
    End Sub

    Public Sub Draw(ByVal gr As Drawing.Graphics, ByVal cGraph As cGraph)
        Dim xpoints(n - 1) As PointF
        For i As Integer = 0 To n - 1
            xpoints(i) = New PointF((cGraph.Area.VX(points(i).X)), (cGraph.Area.VY(points(i).Y)))
        Next
        gr.FillPolygon(brush, xpoints)
        If Border Then
            gr.DrawPolygon(pen, xpoints)
        End If
    End Sub
End Class
