' Draws one diagram arrow on a Graphics: a shaft plus a filled triangular head whose size scales
' with value. The arrow is built either from a point and a direction or from a Diagram, whose
' centre, p0-to-p1 extent and area give its position, direction and size. SetPosition can move it
' before draw renders it.
Imports BaseLyr

Public Class diArrow
    Public point As Vector2F              'Punto di partenza della freccia
    Public value As Single              'Valore della freccia
    Public dir As Vector2F                'Direzione della freccia
    Public application As Boolean       'Indica se il carico è entrante o uscente dalla figura
    Private Pen As Pen                  'Indica la penna con cui disegnare
    Private Brush As SolidBrush         'Indica il pennello con cui riempire le freccie
    Private B As Single                 'Base della freccia
    Private H As Single                 'Altezza della freccia

    Public Sub New(ByVal point_ As Vector2F,
                   ByVal value_ As Single,
                   ByVal dir_ As Vector2F,
                   ByVal appl As Boolean)
        point = point_
        value = value_
        dir = dir_
        ' The direction is kept as a unit vector, so the drawn length equals value.
        dir.Normalize()
        ' B and H are fractions of value: the head is H*value long and 2*B*value wide.
        B = 0.2
        H = 0.2
        application = appl

        Pen = Pens.Black
        Brush = DirectCast(Brushes.Black, SolidBrush)
    End Sub

    Public Sub New(ByVal diagram As Diagram,
                   ByVal Ortho As Boolean,
                   ByVal value_ As Single,
                   ByVal appl As Boolean,
                   ByVal FromArea As Boolean)
        point = diagram.GCentre
        value = value_
        If FromArea Then value *= diagram.Area
        dir = New Vector2F(diagram.p1)
        dir.Subtr(diagram.p0)
        dir.Normalize()
        ' Ortho turns the direction a quarter turn, from (x, y) to (y, -x), so (1, 0) becomes (0,
        ' -1).
        If Ortho Then dir = New Vector2F(dir.y, -dir.x, 0, False)
        B = 0.2
        H = 0.2
        application = appl

        Pen = Pens.Black
        Brush = DirectCast(Brushes.Black, SolidBrush)
    End Sub

    Public Sub SetPosition(ByVal p As Vector2F)
        point.Assign(p)
    End Sub

    Public Sub draw(ByVal gr As Graphics)
        Dim p0 As Vector2F = New Vector2F(point)
        Dim p1 As Vector2F = New Vector2F(point)
        Dim v0 As Vector2F = New Vector2F(dir)
        v0.MultiplyBy(value)
        Dim v1 As Vector2F = New Vector2F(dir)
        v1.MultiplyBy(value * (1 - H))

        ' With application set, the tail is at point and the tip at point plus value*dir;
        ' otherwise the tip sits on point. For example, point (0,0), dir (1,0), value 10 and
        ' application give tail (0,0), tip (10,0) and head corners (8,-2) and (8,2).
        If application Then
            p1.Sum(v0)
        Else
            p0.Subtr(v0)
        End If

        Dim pp01 As Vector2F = New Vector2F(p0)
        pp01.Sum(v1)

        Dim vort01 As Vector2F = New Vector2F(dir.y, -dir.x, 0, False)
        vort01.MultiplyBy(value * B)

        Dim pp1 As Vector2F = New Vector2F(pp01)
        pp1.Sum(vort01)

        Dim pp2 As Vector2F = New Vector2F(pp01)
        pp2.Subtr(vort01)

        gr.DrawLine(Pen, p0.x, p0.y, pp01.x, pp01.y)
        gr.DrawLine(Pen, pp1.x, pp1.y, pp2.x, pp2.y)
        gr.DrawLine(Pen, pp1.x, pp1.y, p1.x, p1.y)
        gr.DrawLine(Pen, pp2.x, pp2.y, p1.x, p1.y)

        Dim Points(2) As PointF
        Points(0) = New PointF(pp1.x, pp1.y)
        Points(1) = New PointF(pp2.x, pp2.y)
        Points(2) = New PointF(p1.x, p1.y)

        gr.FillPolygon(Brush, Points)
    End Sub
End Class
