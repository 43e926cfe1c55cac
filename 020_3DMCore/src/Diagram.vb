' Builds and draws a filled response diagram along a straight segment from p0 to p1, with each
' sample pushed off the segment along Dir by its data value times Scale. SetPosition fixes the
' segment and direction, Abscissa and Data hold the samples, and UpdatePoints turns them into base
' points, offset points and Direct3D vertices. Every drawing, hit-test and area routine reads
' those arrays, so UpdatePoints must run after any change to position, data or scale. Each of
' these routines splits a segment whose data changes sign into two triangles that meet at the zero
' crossing, and treats any other segment as one quadrilateral.
Imports BaseLyr
Imports BaseLyr.baseMain
Imports BaseLyr.utilBase
Imports Microsoft.DirectX.Direct3D

Public Class Diagram
    Public model As Model
    Public Name As String
    Public Parent As ElementAttachedDrawings
    Public ERParent As ERObject
    Public ResultantType As ResultantTypeEnum
    ''' <summary>
    ''' Ends of the base segment; abscissa values place the samples between them.
    ''' </summary>
    Public p0 As Vector3F
    Public p1 As Vector3F
    ''' <summary>
    ''' Normalized offset direction; UpdatePoints does nothing while it is Nothing, so SetPosition
    ''' must run first.
    ''' </summary>
    Public Dir As Vector3F
    ''' <summary>
    ''' Sample positions along the segment, parallel to Data by index; Volume reads them as
    ''' fractions of the span.
    ''' </summary>
    Public Abscissa As NumericList
    Public Data As NumericList
    ''' <summary>
    ''' Multiplier applied to the result of Volume, in both modes.
    ''' </summary>
    Public DiagramThickness As Single
    ''' <summary>
    ''' Offset points (base point plus Dir times value times Scale), one per sample, index-aligned
    ''' with Points0.
    ''' </summary>
    Public Points() As Vector3F
    Public Points0() As Vector3F
    ''' <summary>
    ''' Direct3D copies of Points and Points0, rebuilt together with them in UpdatePoints.
    ''' </summary>
    Public DXPoints() As CustomVertex.PositionColored
    Public DXPoints0() As CustomVertex.PositionColored
    Public Scale As Single
    Public GCentre As Vector2F
    ''' <summary>
    ''' Diagram area in data units, as set by ComputeGCentre: the drawn area divided by Scale.
    ''' </summary>
    Public Area As Single
    Public frmElementResponse As frmElementResponse
    Public PanelDiagramType As PanelDiagramType
    Public FrameDiagramType As FrameDiagramType
    Private BackgroundBrush As SolidBrush
    Private MaxPen As Pen

    ''' <summary>
    ''' Takes the model from the parent drawing collection. n only sizes the first arrays;
    ''' UpdatePoints later resizes them from Abscissa.NumOfData.
    ''' </summary>
    Sub New(n As Integer, parent_ As ElementAttachedDrawings, name_ As String, Optional frmER As frmElementResponse = Nothing, Optional ERParent_ As ERObject = Nothing, Optional ResultantType_ As ResultantTypeEnum = ResultantTypeEnum.DiagramArea)
        Parent = parent_
        Name = name_
        model = Parent.model
        ResultantType = ResultantType_
        Abscissa = New NumericList(n, outOfRangeReturnExtrema:=False)
        Data = New NumericList(n, outOfRangeReturnExtrema:=False)
        ReDim Points0(n - 1)
        ReDim Points(n - 1)
        ReDim DXPoints(n - 1)
        ReDim DXPoints0(n - 1)
        Scale = 1.0F
        frmElementResponse = frmER
        ERParent = ERParent_
        DiagramThickness = 1.0F

        SetPens()
    End Sub

    ''' <summary>
    ''' Same as the other constructor, but with no parent drawing collection; the model is passed in
    ''' directly.
    ''' </summary>
    Sub New(n As Integer, model_ As Model, name_ As String, Optional frmER As frmElementResponse = Nothing, Optional ERParent_ As ERObject = Nothing, Optional ResultantType_ As ResultantTypeEnum = ResultantTypeEnum.DiagramArea)
        Parent = Nothing
        Name = name_
        model = model_
        ResultantType = ResultantType_
        Abscissa = New NumericList(n, outOfRangeReturnExtrema:=False)
        Data = New NumericList(n, outOfRangeReturnExtrema:=False)
        ReDim Points0(n - 1)
        ReDim Points(n - 1)
        ReDim DXPoints(n - 1)
        ReDim DXPoints0(n - 1)
        Scale = 1.0F
        DiagramThickness = 1.0F

        frmElementResponse = frmER
        ERParent = ERParent_

        SetPens()

    End Sub

    Private Sub SetPens()
        ' Semi-transparent grey (alpha 50) brush and dashed dark grey pen, created once per
        ' diagram.
        BackgroundBrush = New SolidBrush(Color.FromArgb(50, 100, 100, 100))
        MaxPen = New Pen(Color.DarkGray)
        MaxPen.DashStyle = Drawing2D.DashStyle.Dash
    End Sub

    Public Sub SetPosition(p0_ As Vector3F, p1_ As Vector3F, dir_ As Vector3F)
        p0 = p0_.Clone()
        p1 = p1_.Clone()
        ' Normalizing makes an offset's length equal to the data value times Scale, whatever the
        ' length of dir_.
        Dir = (dir_.Clone()).Normalize
    End Sub

    ''' <summary>
    ''' Rebuilds every point array from the current Abscissa and Data, then refreshes Area and
    ''' GCentre. Example: Data 2, Scale 0.5 and Dir (0,1,0) give an offset point one unit above its
    ''' base point.
    ''' </summary>
    Public Sub UpdatePoints(scale_ As Single)
        Scale = scale_
        If Dir IsNot Nothing And Abscissa IsNot Nothing And Data IsNot Nothing Then
            ReDim Points0(Abscissa.NumOfData - 1)
            ReDim Points(Abscissa.NumOfData - 1)
            ReDim DXPoints0(Abscissa.NumOfData - 1)
            ReDim DXPoints(Abscissa.NumOfData - 1)
            For i = 0 To (Abscissa.NumOfData - 1)
                Points0(i) = New Vector3F()
                ' Places the base point along p0–p1 by the sample's abscissa value.
                Points0(i).AssignToMidPoint(p0, p1, Abscissa.Data(i))
                Points(i) = New Vector3F(Points0(i))
                Points(i).Sum(Dir.MultipliedBy(Data.Data(i) * Scale))
                DXPoints0(i) = New CustomVertex.PositionColored(Points0(i).x, Points0(i).y, Points0(i).z, Color.Red.ToArgb())
                DXPoints(i) = New CustomVertex.PositionColored(Points(i).x, Points(i).y, Points(i).z, Color.Red.ToArgb())
            Next
            ComputeGCentre()
        End If
    End Sub

    Public Enum ScaleModeEnum
        AbsoluteScale = 0
        RelativeScale = 1
        OverallRelativeScale = 2
    End Enum

    Public Enum ResultantTypeEnum
        DiagramArea = 0
        SpringSpan = 1
    End Enum

    ''' <summary>
    ''' Fills each segment with BrushPos or BrushNeg, then strokes both polylines and the verticals.
    ''' The fill sign comes from the segment's first end only, so a segment going from 0 to a
    ''' positive value is filled with BrushNeg.
    ''' </summary>
    Public Sub Draw(gr As Graphics, Pen As Pen, BrushPos As Brush, BrushNeg As Brush, Optional max As Single = 0.0!)
        If Abscissa Is Nothing Then Exit Sub

        Dim n As Integer = Abscissa.NumOfData
        ' Also covers arrays that have been sized but not yet filled by UpdatePoints.
        If Points.Length = 0 Then Exit Sub
        If Points(0) Is Nothing Then Exit Sub

        Dim i As Integer

        Dim area(3) As PointF
        Dim brush As SolidBrush

        For i = 0 To n - 2
            ' A product of zero or more means both ends lie on the same side of the base, or one
            ' end is zero, so a single quadrilateral (base, offset, offset, base) covers the
            ' segment.
            If (Data.Data(i) * Data.Data(i + 1) >= 0.0F) Then
                If Data.Data(i) > 0.0F Then
                    brush = BrushPos
                Else
                    brush = BrushNeg
                End If

                area(0) = New PointF(Points0(i).x, Points0(i).y)
                area(1) = New PointF(Points(i).x, Points(i).y)
                area(2) = New PointF(Points(i + 1).x, Points(i + 1).y)
                area(3) = New PointF(Points0(i + 1).x, Points0(i + 1).y)

                gr.FillPolygon(brush, area)

            Else
                ' Fraction of the way from offset point i to offset point i+1 at which the diagram
                ' crosses the base line. Example: values 3 and -1 give 3/(3+1) = 0.75.
                Dim fraz As Single = Math.Abs(Data.Data(i)) / (Math.Abs(Data.Data(i)) + Math.Abs(Data.Data(i + 1)))
                Dim xfraz As Single = Points(i).x * (1.0F - fraz) + Points(i + 1).x * fraz
                Dim yfraz As Single = Points(i).y * (1.0F - fraz) + Points(i + 1).y * fraz
                If Data.Data(i) > 0.0F Then
                    brush = BrushPos
                Else
                    brush = BrushNeg
                End If

                Dim sub_area(2) As PointF

                sub_area(0) = New PointF(Points0(i).x, Points0(i).y)
                sub_area(1) = New PointF(Points(i).x, Points(i).y)
                sub_area(2) = New PointF(xfraz, yfraz)

                gr.FillPolygon(brush, sub_area)

                If Data.Data(i + 1) > 0.0F Then
                    brush = BrushPos
                Else
                    brush = BrushNeg
                End If

                sub_area(0) = New PointF(Points0(i + 1).x, Points0(i + 1).y)
                sub_area(1) = New PointF(Points(i + 1).x, Points(i + 1).y)
                sub_area(2) = New PointF(xfraz, yfraz)

                gr.FillPolygon(brush, sub_area)

            End If
        Next

        ' Strokes the offset outline and the base line, then one vertical per sample.
        For i = 0 To n - 2
            gr.DrawLine(Pen, Points(i).x, Points(i).y, Points(i + 1).x, Points(i + 1).y)
            gr.DrawLine(Pen, Points0(i).x, Points0(i).y, Points0(i + 1).x, Points0(i + 1).y)
        Next
        For i = 0 To n - 1
            gr.DrawLine(Pen, Points(i).x, Points(i).y, Points0(i).x, Points0(i).y)
        Next


    End Sub

    ''' <summary>
    ''' Direct3D version of the 2D Draw. It uses the same split into quads and triangles, but every
    ''' fill is red and the lines use the black material.
    ''' </summary>
    Public Sub Draw(dxView As DXModelView)
        Dim n As Integer = Abscissa.NumOfData
        If Points.Length = 0 Then Exit Sub
        If Points(0) Is Nothing Then Exit Sub

        Dim i As Integer

        For i = 0 To n - 2
            ' Uses >= as the 2D Draw and IsPointIn do, so segments with a zero end take the quad
            ' branch.
            If (Data.Data(i) * Data.Data(i + 1) >= 0.0F) Then
                Dim area(3) As CustomVertex.PositionColored

                area(0) = New CustomVertex.PositionColored(DXPoints0(i).Position, Color.Red.ToArgb())
                area(1) = New CustomVertex.PositionColored(DXPoints(i).Position, Color.Red.ToArgb())
                area(2) = New CustomVertex.PositionColored(DXPoints0(i + 1).Position, Color.Red.ToArgb())
                area(3) = New CustomVertex.PositionColored(DXPoints(i + 1).Position, Color.Red.ToArgb())

                dxView.drawQuad(area)

            Else
                Dim fraz As Single = Math.Abs(Data.Data(i)) / (Math.Abs(Data.Data(i)) + Math.Abs(Data.Data(i + 1)))
                Dim xfraz As Single = DXPoints(i).X * (1.0F - fraz) + DXPoints(i + 1).X * fraz
                Dim yfraz As Single = DXPoints(i).Y * (1.0F - fraz) + DXPoints(i + 1).Y * fraz
                Dim zfraz As Single = DXPoints(i).Z * (1.0F - fraz) + DXPoints(i + 1).Z * fraz

                Dim sub_area(2) As CustomVertex.PositionColored

                sub_area(0) = New CustomVertex.PositionColored(DXPoints0(i).Position, Color.Red.ToArgb())
                sub_area(1) = New CustomVertex.PositionColored(DXPoints(i).Position, Color.Red.ToArgb())
                sub_area(2) = New CustomVertex.PositionColored(xfraz, yfraz, zfraz, Color.Red.ToArgb())

                dxView.drawTriang(sub_area)

                sub_area(0) = New CustomVertex.PositionColored(DXPoints0(i + 1).Position, Color.Red.ToArgb())
                sub_area(1) = New CustomVertex.PositionColored(DXPoints(i + 1).Position, Color.Red.ToArgb())
                sub_area(2) = New CustomVertex.PositionColored(xfraz, yfraz, zfraz, Color.Red.ToArgb())

                dxView.drawTriang(sub_area)

            End If
        Next

        ' Draws the offset outline through DXPoints; the verticals follow.
        dxView.drawLines(n - 1, DXPoints, dxi.DXiView.MaterialEnum.iBLACKM)

        For i = 0 To n - 1
            dxView.drawLine(DXPoints0(i), DXPoints(i), dxi.DXiView.MaterialEnum.iBLACKM)
        Next


    End Sub

    ''' <summary>
    ''' The x outputs are the abscissa values where the data peaks and bottoms out, not the extents
    ''' of the abscissa range.
    ''' </summary>
    Public Sub FindMinMax(ByRef xmax As Single, ByRef ymax As Single, ByRef xmin As Single, ByRef ymin As Single)
        Data.UpdateMinMax()
        xmax = Abscissa.Data(Data.DataMaxIndex)
        ymax = Data.Max()
        xmin = Abscissa.Data(Data.DataMinIndex)
        ymin = Data.Min()
    End Sub

    ''' <summary>
    ''' Repeats the Draw decomposition so that a hit matches what is filled, and returns True on the
    ''' first piece that contains pt. It returns False if the arrays are not yet built.
    ''' </summary>
    Public Function IsPointIn(pt As Vector2F) As Boolean
        If Abscissa Is Nothing Then Return False

        Dim area(3) As PointF

        Dim n As Integer = Abscissa.NumOfData
        If Points0 Is Nothing Then Return False
        If Points Is Nothing Then Return False
        If Data Is Nothing Then Return False
        If Data.Data Is Nothing Then Return False

        For i = 0 To n - 2
            If Points(i) Is Nothing Then Return False
            If Points0(i) Is Nothing Then Return False
            If Points(i + 1) Is Nothing Then Return False
            If Points0(i + 1) Is Nothing Then Return False

            If (Data.Data(i) * Data.Data(i + 1) >= 0.0F) Then

                area(0) = New PointF(Points0(i).x, Points0(i).y)
                area(1) = New PointF(Points(i).x, Points(i).y)
                area(2) = New PointF(Points(i + 1).x, Points(i + 1).y)
                area(3) = New PointF(Points0(i + 1).x, Points0(i + 1).y)

                If IsPointInQuad(pt, area) Then Return True
            Else
                Dim fraz As Single = Math.Abs(Data.Data(i)) / (Math.Abs(Data.Data(i)) + Math.Abs(Data.Data(i + 1)))
                Dim xfraz As Single = Points(i).x * (1.0F - fraz) + Points(i + 1).x * fraz
                Dim yfraz As Single = Points(i).y * (1.0F - fraz) + Points(i + 1).y * fraz

                Dim sub_area(2) As PointF

                sub_area(0) = New PointF(Points0(i).x, Points0(i).y)
                sub_area(1) = New PointF(Points(i).x, Points(i).y)
                sub_area(2) = New PointF(xfraz, yfraz)

                If IsPointInTriangle(pt, sub_area) Then Return True

                sub_area(0) = New PointF(Points0(i + 1).x, Points0(i + 1).y)
                sub_area(1) = New PointF(Points(i + 1).x, Points(i + 1).y)
                sub_area(2) = New PointF(xfraz, yfraz)

                If IsPointInTriangle(pt, sub_area) Then Return True

            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Projects p onto the unit direction from p0 to p1, giving a distance from p0 rather than a
    ''' fraction. Example: p0 (0,0), p1 (4,0) and p (1,3) give 1.
    ''' </summary>
    Public Function GetAbscissaAtPoint(p As Vector2F) As Single
        Dim v As New Vector2F(p)
        v.Subtr(p0)
        Dim d As New Vector2F(p1)
        d.Subtr(p0)
        d.Normalize()
        Return v.ScalarProduct(d)
    End Function

    ''' <summary>
    ''' Span length, used by Volume to turn fractional abscissae into lengths.
    ''' </summary>
    Public Function Length() As Single
        Return DistanceBetween2D(p0, p1)
    End Function

    ''' <summary>
    ''' Draws one vertical line at abscissa xi by interpolating both polylines inside the bracketing
    ''' interval. Exit Sub inside the Using block still disposes the pen.
    ''' </summary>
    Public Sub DrawSegment(gr As Graphics, ByVal xi As Single)
        If Abscissa Is Nothing Then Exit Sub

        Using p As New Pen(Color.Black)

        Dim i As Integer = Abscissa.Find(xi)
        ' Find must return an index with a sample before it; values outside 1 to NumOfData-1 draw
        ' nothing.
        If i <= 0 Or i >= Abscissa.NumOfData Then Exit Sub

        Dim x0 As Single = Abscissa.Data(i - 1)
        Dim x1 As Single = Abscissa.Data(i)
        ' These locals shadow the p0 and p1 fields; here they are the base points that bracket xi.
        Dim p0 As New Vector2F(Points0(i - 1))
        Dim p1 As New Vector2F(Points0(i))
        Dim op0 As New Vector2F(Points(i - 1))
        Dim op1 As New Vector2F(Points(i))

        Dim pi As New Vector2F
        ' (xi - x0) / (x1 - x0) is the position of xi within the interval. Example: x0 0.2, x1 0.4
        ' and xi 0.25 give 0.25.
        pi.AssignToMidPoint(p0, p1, (xi - x0) / (x1 - x0))
        Dim opi As New Vector2F
        opi.AssignToMidPoint(op0, op1, (xi - x0) / (x1 - x0))

        gr.DrawLine(p, pi.x, pi.y, opi.x, opi.y)
        End Using

    End Sub

    ''' <summary>
    ''' Area-weighted centroid of all segment pieces, in drawing coordinates, built from the pieces'
    ''' centroids and areas returned by g_piece.
    ''' </summary>
    Public Sub ComputeGCentre()
        Dim G As New Vector2F(0, 0, 0, False)
        Area = 0.0F
        For i = 0 To Abscissa.NumOfData - 2
            Dim tempareagc As Single
            Dim g_loc As Vector2F = g_piece(i, tempareagc)
            Area += tempareagc
            Dim t As Vector2F = g_loc.MultipliedBy(tempareagc)
            G.Sum(t)
        Next
        ' The summed areas were measured on offsets stretched by Scale. Dividing gives the area in
        ' data units: a drawn area of 10 at Scale 2 gives Area 5. If Area is zero, the division
        ' below is infinite.
        Area /= Scale


        ' Area * Scale is the drawn area again, so G is divided by the same total it was weighted
        ' with.
        GCentre = New Vector2F(G.MultipliedBy(1 / (Area * Scale)))

    End Sub
    ''' <summary>
    ''' In SpringSpan mode, each value is weighted by its tributary length: half the gap to each
    ''' neighbour, with the whole gap from 0 to the first abscissa and from the last abscissa to 1.
    ''' Example: abscissae 0.2 and 0.6 get weights 0.4 and 0.6, which sum to the full span. In any
    ''' other mode it returns the Area computed by ComputeGCentre.
    ''' </summary>
    Public Function Volume() As Single
        If ResultantType = ResultantTypeEnum.SpringSpan Then
            Dim vol As Single = 0.0F
            Dim sX0, sX1, areaX As Single
            Dim x1stof As Single = Abscissa.Data(0)
            Dim xlastof As Single = 1.0F - Abscissa.Data(Abscissa.Data.Count - 1)

            For i = 0 To Abscissa.Data.Count - 1
                'calcola la sezione iniziale
                If i > 0 Then
                    sX0 = 0.5 * (Abscissa.Data(i) - Abscissa.Data(i - 1))
                Else
                    sX0 = x1stof
                End If
                'calcola la sezione finale
                If i < Abscissa.Data.Count - 1 Then
                    sX1 = 0.5 * (Abscissa.Data(i + 1) - Abscissa.Data(i))
                Else
                    sX1 = xlastof
                End If

                ' Turns the fractional tributary width into a length along the span.
                areaX = (sX0 + sX1) * Length()
                vol += Data.Data(i) * areaX
            Next
            Return vol * DiagramThickness
        Else
            Return Area * DiagramThickness
        End If
    End Function

    ''' <summary>
    ''' Corners run base i, base i+1, offset i+1, offset i, so they walk around the segment's
    ''' outline. Returns the piece's centroid and passes its drawn area back through area.
    ''' </summary>
    Private Function g_piece(ByVal i As Integer, ByRef area As Single) As Vector2F
        Dim p0 As New Vector2F(Points0(i).x, Points0(i).y, 0.0!, False)
        Dim p1 As New Vector2F(Points0(i + 1).x, Points0(i + 1).y, 0.0!, False)
        Dim p2 As New Vector2F(Points(i + 1).x, Points(i + 1).y, 0.0!, False)
        Dim p3 As New Vector2F(Points(i).x, Points(i).y, 0.0!, False)

        ' Strictly negative only. Segments with a zero end fall through to the quadrilateral, as
        ' in Draw.
        If Data.Data(i) * Data.Data(i + 1) < 0.0F Then
            Dim fraz As Single = Math.Abs(Data.Data(i)) / (Math.Abs(Data.Data(i)) + Math.Abs(Data.Data(i + 1)))
            Dim c As New Vector2F(p3.x * (1.0F - fraz) + p2.x * fraz, p3.y * (1.0F - fraz) + p2.y * fraz, 0.0!, False)
            Dim gA As Vector2F = g_triangolo(p0, p3, c)
            Dim gB As Vector2F = g_triangolo(p1, p2, c)
            ' Half the absolute cross product gives each triangle's area. These areas weight the
            ' two centroids.
            Dim aA As Single = CSng(0.5 * Math.Abs((p3.x - p0.x) * (c.y - p0.y) - (c.x - p0.x) * (p3.y - p0.y)))
            Dim aB As Single = CSng(0.5 * Math.Abs((p2.x - p1.x) * (c.y - p1.y) - (c.x - p1.x) * (p2.y - p1.y)))
            area = aA + aB
            ' A degenerate crossing has no area, so any centroid will do; this avoids dividing by
            ' zero.
            If area = 0.0F Then Return gA
            Return New Vector2F((aA * gA.x + aB * gB.x) / area, (aA * gA.y + aB * gB.y) / area, 0.0F, False)
        End If

        Return g_trapezio(p0, p1, p2, p3, area)
    End Function

    Private Function g_triangolo(ByVal p1 As Vector2F, ByVal p2 As Vector2F, ByVal p3 As Vector2F) As Vector2F
        Dim x As Single = (p1.x + p2.x + p3.x) / 3
        Dim y As Single = (p1.y + p2.y + p3.y) / 3
        g_triangolo = New Vector2F(x, y, 0.0!, False)
    End Function

    ''' <summary>
    ''' Splits the quadrilateral along the diagonal p1–p3 into two triangles. Each area comes from
    ''' Heron's formula on the side lengths, and the centroid is the area-weighted mean of the two
    ''' triangle centroids. Example: the unit square gives two triangles of 0.5 with centroids
    ''' (2/3,1/3) and (1/3,2/3), so the result is (0.5,0.5).
    ''' </summary>
    Private Function g_trapezio(ByVal p1 As Vector2F, ByVal p2 As Vector2F, ByVal p3 As Vector2F, ByVal p4 As Vector2F, ByRef area As Single) As Vector2F

        Dim g1 As Vector2F = g_triangolo(p1, p2, p3)
        Dim g2 As Vector2F = g_triangolo(p1, p3, p4)

        Dim d12 As Single = CSng(Math.Sqrt((p1.x - p2.x) ^ 2 + (p1.y - p2.y) ^ 2))
        Dim d23 As Single = CSng(Math.Sqrt((p3.x - p2.x) ^ 2 + (p3.y - p2.y) ^ 2))
        Dim d13 As Single = CSng(Math.Sqrt((p1.x - p3.x) ^ 2 + (p1.y - p3.y) ^ 2))
        Dim d14 As Single = CSng(Math.Sqrt((p1.x - p4.x) ^ 2 + (p1.y - p4.y) ^ 2))
        Dim d34 As Single = CSng(Math.Sqrt((p3.x - p4.x) ^ 2 + (p3.y - p4.y) ^ 2))

        Dim s1 As Single = CSng(0.5 * (d12 + d23 + d13))
        Dim s2 As Single = CSng(0.5 * (d13 + d14 + d34))

        Dim a1 As Single = CSng(Math.Sqrt(s1 * (s1 - d12) * (s1 - d23) * (s1 - d13)))
        Dim a2 As Single = CSng(Math.Sqrt(s2 * (s2 - d13) * (s2 - d34) * (s2 - d14)))

        area = a1 + a2
        If area = 0.0F Then Return g1

        Dim x As Single = (a1 * g1.x + a2 * g2.x) / area
        Dim y As Single = (a1 * g1.y + a2 * g2.y) / area

        Return New Vector2F(x, y, 0.0F, False)
    End Function

    ''' <summary>
    ''' Returns the element behind the response object for the three supported kinds. It returns
    ''' Nothing for any other kind or when ERParent is Nothing, because TypeOf on Nothing is False.
    ''' </summary>
    Public Function GetElement() As WallElement
        If TypeOf (ERParent) Is ERFrameLine Then Return (CType(ERParent, ERFrameLine)).Frame
        If TypeOf (ERParent) Is ERPanelRegion Then Return (CType(ERParent, ERPanelRegion)).Panel
        If TypeOf (ERParent) Is ERBodyRegion Then Return (CType(ERParent, ERBodyRegion)).Body
        Return Nothing
    End Function
End Class
