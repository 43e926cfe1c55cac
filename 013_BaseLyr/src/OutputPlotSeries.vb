' Represents one plotted series of a graph: X/Y numeric lists with multipliers, style flags and
' offsets, which it draws onto a Graphics through a PlotArea. Draw picks a path. A non-simple Line
' series whose two endpoints share X or share Y goes to LineGraphOptions' vertical or horizontal
' drawing. Any other series goes to draw_core, which draws segment by segment, optionally after a
' shadow pass, then a thinner pass over the invalid range, then the value-point circles. Segments
' are clipped in data coordinates by ClipLine, which classifies each endpoint into nine zones
' through PointZone and intersects with the axis limits. SetData must run before Draw or
' GraphInvasion, since both index XData and YData directly.
Imports lang3dm.Language
Imports SirioLib
Imports ZedGraph
Public Class OutputPlotSeries
    ''' <summary>
    ''' Tells IntersectXY which of its two candidate crossings to return: the one with the smaller
    ''' or larger x, or the smaller or larger y.
    ''' </summary>
    Enum IntersectChoice
        MinX = 0
        MaxX = 1
        MinY = 2
        MaxY = 3
    End Enum

    ''' <summary>
    ''' A Line series whose LineGraphOptions.SimpleLine is False is handled specially by Draw,
    ''' GraphInvasion and GetTk; every other series is drawn as a clipped polyline.
    ''' </summary>
    Enum SeriesTypeEnum
        Data = 0
        Line = 1
    End Enum

    ''' <summary>
    ''' Owning graph; Draw reads CirculateColors and DrawInvalid from it and GetSystemColor reads
    ''' CirculateColors, so it must be set before either runs.
    ''' </summary>
    Public Graph As cGraph

    Public Label As String
    ''' <summary>
    ''' Filled from the constructor's Description_, falling back to Label when that argument is
    ''' empty.
    ''' </summary>
    Public Description As String

    ''' <summary>
    ''' Id is written by SaveToFile and shown by GetCompleteName; Index is only stored by the
    ''' constructor here.
    ''' </summary>
    Public Id As Integer
    Public Index As Integer
    Public Color As cGraph.cGraphColor
    ''' <summary>
    ''' Base pen width for Draw; it is doubled when highlighted and also serves as the radius of
    ''' value-point circles.
    ''' </summary>
    Public Thickness As Single
    Public Dashed As Boolean
    ''' <summary>
    ''' When True, Draw adds a light-gray circle with a black outline at each valid point inside the
    ''' area.
    ''' </summary>
    Public ValuePoints As Boolean
    ''' <summary>
    ''' Only together with ValuePoints does this suppress the connecting line; alone it has no
    ''' effect in Draw.
    ''' </summary>
    Public ValuePointsOnly As Boolean 'dice se il grafico è composto solo da punti disgiunti o no
    Public RelativeMarker As cGraphMarker
    ''' <summary>
    ''' Set only through SetFill together with FillBrush; draw_core then fills the band between each
    ''' segment and the level of area.VY(0).
    ''' </summary>
    Public Fill As Boolean
    Public FillBrush As Brush
    ''' <summary>
    ''' With Fill also True, draw_core jumps past the line drawing and leaves only the fill
    ''' polygons.
    ''' </summary>
    Public FillingOnly As Boolean
    ''' <summary>
    ''' Nothing until SetData; every value read from them is multiplied by XMult or YMult before
    ''' use.
    ''' </summary>
    Public XData As NumericList
    Public YData As NumericList
    ''' <summary>
    ''' Draw replaces a NaN or infinite multiplier with 1 and keeps that replacement in the field.
    ''' </summary>
    Public XMult As Single
    Public YMult As Single
    Public Visible As Boolean
    Public AnDescription As String
    ''' <summary>
    ''' Set from the constructor's ignore argument.
    ''' </summary>
    Public IgnoreMinMax As Boolean
    Public ExcludeFromLegend As Boolean
    Public Type As SeriesTypeEnum 'tipo di serie Data Line Etc.
    ''' <summary>
    ''' Created fresh by the constructor; its SimpleLine flag decides whether a Line series takes
    ''' the special vertical or horizontal path.
    ''' </summary>
    Public LineGraphOptions As LineGraphOptions
    ''' <summary>
    ''' Offsets added after area.VX and area.VY; DeltaIndex selects which points receive them.
    ''' </summary>
    Public DeltaX As Single
    Public DeltaY As Single
    ''' <summary>
    ''' A point with index not above this value gets DeltaX/DeltaY. -1 shifts nothing, 0 shifts only
    ''' the first point, and -2 is widened in Draw so every point is shifted.
    ''' </summary>
    Public DeltaIndex As Integer

    ''' <summary>
    ''' Single value for axis series
    ''' </summary>
    Public SeriesDatum As Single

    ''' <summary>
    ''' Column codes 1 to 3 and row codes 10, 20 and 30 add to a distinct value for each of nine
    ''' regions around the axis rectangle. For example, x below XAxis.min with y above YAxis.max
    ''' gives 1 + 10 = 11, LeftUp; only CenterMiddle (22) is inside.
    ''' </summary>
    Enum PointZoneType
        Left = 1
        Center = 2
        Right = 3

        Up = 10
        Middle = 20
        Down = 30

        LeftUp = Left + Up
        CenterUp = Center + Up
        RightUp = Right + Up
        LeftMiddle = Left + Middle
        CenterMiddle = Center + Middle
        RightMiddle = Right + Middle
        LeftDown = Left + Down
        CenterDown = Center + Down
        RightDown = Right + Down
    End Enum

    Public mark As Integer 's'è gia ristampata, mai stampata, etc.

    ''' <summary>
    ''' Doubles the drawing width in Draw, e.g. Thickness 4 becomes 8.
    ''' </summary>
    Public highlighted As Boolean
    Public Shadow As Boolean
    ''' <summary>
    ''' Offset applied to the shadow pass drawn before the main line when Shadow is True.
    ''' </summary>
    Public DeltaShadow As Vector2F

    ''' <summary>
    ''' Only assigns fields: data stays Nothing until SetData, Fill and ValuePoints start False, and
    ''' Thickness defaults to 4.
    ''' </summary>
    Public Sub New(Graph_ As cGraph, idx As Integer, id1 As Integer, label1 As String, color1 As cGraph.cGraphColor, vis As Boolean,
                   Optional dashed_ As Boolean = False, Optional ignore As Boolean = False, Optional Description_ As String = "",
                   Optional type_ As SeriesTypeEnum = SeriesTypeEnum.Data, Optional data_ As Single = 0, Optional thickness_ As Single = 4,
                   Optional Shadow_ As Vector2F = Nothing, Optional AnDescription_ As String = "")
        Graph = Graph_
        Index = idx
        Id = id1
        Label = label1
        SeriesDatum = data_

        ' Passing a Shadow_ vector is the only way this constructor turns the shadow on.
        If Shadow_ Is Nothing Then
            Shadow = False
        Else
            Shadow = True
            DeltaShadow = Shadow_
        End If

        ' An empty description falls back to the label, so Description is never left empty here
        ' unless Label is.
        If Description_ = "" Then
            Description = Label
        Else
            Description = Description_
        End If

        Color = color1
        Thickness = thickness_
        Visible = vis
        AnDescription = AnDescription_
        Dashed = dashed_
        ValuePoints = False
        IgnoreMinMax = ignore
        RelativeMarker = Nothing

        Type = type_

        LineGraphOptions = New LineGraphOptions
        Fill = False
        highlighted = False
    End Sub

    ''' <summary>
    ''' For example, Id 7 and Label "Flow" give "7 (Flow)"; Trim drops the leading space that Str
    ''' puts before a non-negative number.
    ''' </summary>
    Public Function GetCompleteName() As String
        Dim pp As String
        pp = Trim(Str(Id)) & " (" & Label & ")"
        Return pp
    End Function

    ''' <summary>
    ''' Multipliers default to 1, so raw values are plotted unless a scale is given.
    ''' </summary>
    Public Sub SetData(x As NumericList, y As NumericList, Optional xM As Single = 1, Optional yM As Single = 1)
        XData = x
        YData = y
        XMult = xM
        YMult = yM
    End Sub

    ''' <summary>
    ''' Pens and brushes are created per call and disposed at the end, except on the early exits of
    ''' the vertical and horizontal line paths, which return before any pen exists.
    ''' </summary>
    Public Sub Draw(g As Graphics, area As PlotArea)

        Dim DeltaXp As Single = 0
        Dim DeltaXq As Single = 0
        Dim DeltaYp As Single = 0
        Dim DeltaYq As Single = 0

        Dim W As Single = Thickness
        If highlighted Then W *= 2

        Dim mainPen, penDummy, pen2, shpen As Pen
        Dim xval, yval, xvalp, yvalp As Single
        Dim br As Brush
        Dim nPoints As Integer
        Dim VClip1, VClip2, HClip1, HClip2 As Boolean

        xvalp = 0
        yvalp = 0

        ' A NaN or infinite multiplier would spread into every coordinate, so it is reset to 1
        ' here.
        If (Single.IsNaN(XMult) Or Single.IsInfinity(XMult)) Then
            XMult = 1
        End If

        If (Single.IsNaN(YMult) Or Single.IsInfinity(YMult)) Then
            YMult = 1
        End If

        ' A non-simple Line series is treated as a two-point segment: only Data(0) and Data(1) are
        ' compared, so both lists need at least two entries.
        If Type = SeriesTypeEnum.Line AndAlso LineGraphOptions.SimpleLine = False Then
            If XData.Data(0) = XData.Data(1) Then
                'vertical line
                Select Case DeltaIndex
                    ' For the vertical case: -1 shifts nothing; 0 shifts x and only the first
                    ' endpoint's y; -2 and every other value shift x and both endpoints' y.
                    Case -2
                        DeltaXp = DeltaX
                        DeltaYp = DeltaY
                        DeltaYq = DeltaY
                    Case -1
                        DeltaXp = 0
                        DeltaYp = 0
                        DeltaYq = 0
                    Case 0
                        DeltaXp = DeltaX
                        DeltaYp = DeltaY
                        DeltaYq = 0
                    Case Else
                        DeltaXp = DeltaX
                        DeltaYp = DeltaY
                        DeltaYq = DeltaY
                End Select

                Dim xv As Single = area.VX(XData.Data(0) * XMult) + DeltaXp
                Dim yv0 As Single = area.VY(YData.Data(0) * YMult) + DeltaYp
                Dim yv1 As Single = area.VY(YData.Data(1) * YMult) + DeltaYq
                Dim Inverted As Boolean = False
                Dim ya, yb As Single
                ' Endpoints are ordered so ya <= yb before clipping, with Inverted keeping the
                ' original direction. For example, yv0 = 50 and yv1 = 20 give ya = 20, yb = 50 and
                ' Inverted True.
                If yv1 < yv0 Then
                    Inverted = True
                    ya = yv1
                    yb = yv0
                Else
                    ya = yv0
                    yb = yv1
                End If
                ' VClip1 and VClip2 are filled by ClipVerticalLine and passed on to DrawVertical;
                ' nothing is drawn when it returns False.
                If area.ClipVerticalLine(xv, ya, yb, VClip1, VClip2, False) Then
                    LineGraphOptions.DrawVertical(g, xv, ya, yb, VClip1, VClip2, Inverted)
                End If
                Exit Sub
            End If

            ' Checked only after the vertical test, so a segment whose two points are identical
            ' takes the vertical path.
            If YData.Data(0) = YData.Data(1) Then
                'horizontal line
                Select Case DeltaIndex
                    ' Mirror of the vertical case: -1 shifts nothing; 0 shifts y and only the
                    ' first endpoint's x; other values shift y and both endpoints' x.
                    Case -2
                        DeltaXp = DeltaX
                        DeltaXq = DeltaX
                        DeltaYp = DeltaY
                    Case -1
                        DeltaXp = 0
                        DeltaXq = 0
                        DeltaYp = 0
                    Case 0
                        DeltaXp = DeltaX
                        DeltaXq = 0
                        DeltaYp = DeltaY
                    Case Else
                        DeltaXp = DeltaX
                        DeltaXq = DeltaX
                        DeltaYp = DeltaY
                End Select

                Dim yh As Single = area.VY(YData.Data(0) * YMult) + DeltaYp
                Dim xh0 As Single = area.VX(XData.Data(0) * XMult) + DeltaXp
                Dim xh1 As Single = area.VX(XData.Data(1) * XMult) + DeltaXq
                Dim Inverted As Boolean = False
                Dim xa, xb As Single
                ' Same ordering as the vertical case so that xa <= xb, with Inverted recording a
                ' right-to-left segment.
                If xh1 < xh0 Then
                    Inverted = True
                    xa = xh1
                    xb = xh0
                Else
                    xa = xh0
                    xb = xh1
                End If
                If area.ClipHorizontalLine(yh, xa, xb, HClip1, HClip2, False) Then
                    LineGraphOptions.DrawHorizontal(g, yh, xa, xb, HClip1, HClip2, Inverted)
                End If
                Exit Sub
            End If
        End If

        ' penDummy and br exist only when value points are drawn; the disposal at the end checks
        ' them for Nothing for that reason.
        If ValuePoints Then
            mainPen = New Pen(cGraph.GetColor(Color, Graph.CirculateColors), W)
            penDummy = New Pen(Drawing.Color.Black, W / 2)
            br = New SolidBrush(Drawing.Color.LightGray)
        Else
            mainPen = New Pen(cGraph.GetColor(Color, Graph.CirculateColors), W)
        End If
        ' One third of the width, used for segments in the invalid range.
        pen2 = New Pen(cGraph.GetColor(Color, Graph.CirculateColors), W / 3)

        ' The shadow pen keeps the main width at alpha 100 with each channel halved. VB rounds the
        ' halves to even, so (255, 100, 51) becomes (128, 50, 26).
        If Shadow Then
            shpen = mainPen.Clone

            Dim y = mainPen.Color
            shpen.Color = Drawing.Color.FromArgb(100, y.R / 2, y.G / 2, y.B / 2)
        End If

        ' The dash style is set after the shadow pen was cloned, so it affects mainPen only.
        If Dashed Then
            mainPen.DashStyle = Drawing2D.DashStyle.Dash
        Else
            mainPen.DashStyle = Drawing2D.DashStyle.Solid
        End If

        ' Without both lists, only the pens are created and disposed.
        If XData IsNot Nothing And YData IsNot Nothing Then

            ' The connecting line is skipped only when ValuePoints and ValuePointsOnly are both
            ' True.
            If (ValuePoints And ValuePointsOnly) = False Then
                Dim didx = DeltaIndex
                ' Raising -2 above the last index makes every i <= didx test succeed in draw_core
                ' and below, so all points get the offset.
                If DeltaIndex = -2 Then
                    didx = XData.NumOfData + 1
                End If

                ' The shadow is drawn first so the main line paints over it; IgnoreFill True keeps
                ' the fill from being painted twice.
                If Shadow Then draw_core(g, area, shpen, didx, True, DeltaShadow.x, DeltaShadow.y)
                draw_core(g, area, mainPen, didx)

                'marche invalide..
                If XData.HasInvalidRange AndAlso Graph.DrawInvalid Then
                    ' The extra segments run up to the smaller of XData.NextEntry and
                    ' YData.NumOfData, so YData is never read past its count.
                    Dim mx = XData.NextEntry
                    If YData.NumOfData < mx Then mx = YData.NumOfData
                    ' Starting at the last valid point joins the first extra segment to the end of
                    ' the main line. For example, GetLastValid 9 and mx 15 give segments 9→10
                    ' through 13→14. Math.Max keeps the index at 0 when nPoints is 0 or less.
                    nPoints = XData.GetLastValid + 1
                    xvalp = XData.Data(Math.Max(nPoints - 1, 0)) * XMult
                    yvalp = YData.Data(Math.Max(nPoints - 1, 0)) * YMult
                    ' The start point gets the offsets when its index is within didx, matching how
                    ' draw_core shifts points.
                    If Math.Max(nPoints - 1, 0) <= didx Then
                        DeltaXp = DeltaX
                        DeltaYp = DeltaY
                    End If
                    For i = nPoints To mx - 1
                        xval = XData.Data(i) * XMult
                        yval = YData.Data(i) * YMult

                        If i <= didx Then
                            DeltaXq = DeltaX
                            DeltaYq = DeltaY
                        End If

                        Dim xa1, ya1, xa2, ya2 As Single
                        ' Clipping happens in data coordinates; a segment whose crossing came out
                        ' infinite, as from a division by zero in IntersectX or IntersectY, is
                        ' skipped.
                        If ClipLine(xvalp, yvalp, xval, yval, area, xa1, ya1, xa2, ya2) = True Then
                            If (Single.IsInfinity(xa1) Or Single.IsInfinity(ya1) Or Single.IsInfinity(xa2) Or Single.IsInfinity(ya2)) = False Then
                                g.DrawLine(pen2, area.VX(xa1) + DeltaXp, area.VY(ya1) + DeltaYp, area.VX(xa2) + DeltaXq, area.VY(ya2) + DeltaYq)
                            End If
                        End If
                        ' The end point and its offsets become the start of the next segment.
                        xvalp = xval
                        yvalp = yval
                        DeltaXp = DeltaXq
                        DeltaYp = DeltaYq
                    Next i
                End If
            End If

            If ValuePoints Then
                ' Circles cover indices 0 to GetLastValid only. Each is a square of side 2W
                ' centred on the point, drawn only when ClipPoint puts the point inside the area.
                nPoints = XData.GetLastValid + 1
                For i = 0 To nPoints - 1
                    xval = XData.Data(i) * XMult
                    yval = YData.Data(i) * YMult
                    If ClipPoint(xval, yval, area) Then
                        g.FillEllipse(br, area.VX(xval) - W, area.VY(yval) - W, 2 * W, 2 * W)
                        g.DrawEllipse(penDummy, area.VX(xval) - W, area.VY(yval) - W, 2 * W, 2 * W)
                    End If
                Next i
            End If
        End If

        mainPen.Dispose()
        pen2.Dispose()
        If shpen IsNot Nothing Then shpen.Dispose()
        If penDummy IsNot Nothing Then penDummy.Dispose()
        If br IsNot Nothing Then br.Dispose()
    End Sub

    ''' <summary>
    ''' Draws consecutive clipped segments from point 0 to ll-1. Each segment optionally gets a fill
    ''' polygon first, and the start of each segment reuses the previous end and its offsets. The
    ''' supplemental offsets move only the line, not the fill.
    ''' </summary>
    Private Sub draw_core(g As Graphics, Area As PlotArea, Pen As Pen, delta_index As Integer, Optional IgnoreFill As Boolean = False,
                          Optional SupplementalDeltaX As Single = 0, Optional SupplementalDeltaY As Single = 0)

        'Questa funzione disegna la linea, anche in formato con FILL

        Dim Seg(3) As PointF
        Dim X2, Y2, Xc1, Yc1, Xc2, Yc2 As Single

        'verifica se bisogna aggiungere i delta.. (solo a inizio linea) per separare la prima serie
        'le altre si mettono su se stesse... pare..
        Dim XValP As Single = XData.Data(0) * XMult
        Dim YValP As Single = YData.Data(0) * YMult
        Dim DeltaP As Single
        Dim DeltaP1 As Single

        ' The first point is shifted only when delta_index is 0 or more; -1 leaves it in place.
        If delta_index >= 0 Then
            DeltaP = DeltaX
            DeltaP1 = DeltaY
        End If

        ' The count is limited by both lists. For example, GetLastValid 4 with YData.NumOfData 3
        ' gives ll 3, so segments 0→1 and 1→2; fewer than two points draws nothing.
        Dim ll = XData.GetLastValid + 1
        If YData.NumOfData < ll Then ll = YData.NumOfData

        If True Or (Fill = True And IgnoreFill = False) Then
            For i = 1 To ll - 1
                Dim XVal As Single = XData.Data(i) * XMult
                Dim YVal As Single = YData.Data(i) * YMult
                Dim DeltaQ As Single
                Dim DeltaQ1 As Single

                If i <= delta_index Then
                    DeltaQ = DeltaX
                    DeltaQ1 = DeltaY
                End If

                ' The quadrilateral runs from the two points down to area.VY(0) at the same x
                ' positions; it is not clipped, unlike the line.
                If Fill = True And IgnoreFill = False Then
                    Seg(0) = New PointF(Area.VX(XValP) + DeltaP, Area.VY(YValP) + DeltaP1)
                    Seg(1) = New PointF(Area.VX(XVal) + DeltaQ, Area.VY(YVal) + DeltaQ1)
                    Seg(2) = New PointF(Area.VX(XVal) + DeltaQ, Area.VY(0))
                    Seg(3) = New PointF(Area.VX(XValP) + DeltaP, Area.VY(0))
                    g.FillPolygon(FillBrush, Seg)
                End If

                ' With FillingOnly, control skips the line but still reaches Nil, so the
                ' previous-point state advances.
                If Fill = True And FillingOnly = True Then GoTo Nil
                If (ClipLine(XValP, YValP, XVal, YVal, Area, Xc1, Yc1, Xc2, Yc2)) = True Then
                    ' The supplemental offsets are added to both ends, which moves the whole
                    ' shadow pass by DeltaShadow.
                    Seg(0) = New PointF(Area.VX(Xc1) + DeltaP + SupplementalDeltaX, Area.VY(Yc1) + DeltaP1 + SupplementalDeltaY)
                    Seg(1) = New PointF(Area.VX(Xc2) + DeltaQ + SupplementalDeltaX, Area.VY(Yc2) + DeltaQ1 + SupplementalDeltaY)
                    If (Single.IsInfinity(Xc1) Or Single.IsInfinity(Yc1) Or Single.IsInfinity(Xc2) Or Single.IsInfinity(Yc2)) = False Then g.DrawLine(Pen, Seg(0), Seg(1))
                End If
' The current point and its offsets become the next segment's start.
Nil:
                XValP = XVal
                YValP = YVal
                DeltaP = DeltaQ
                DeltaP1 = DeltaQ1
            Next i

        Else

            Dim PointsArray(ll - 1) As PointF
            For i = 0 To ll - 1
                X2 = XData.Data(i) * XMult
                Y2 = YData.Data(i) * YMult
                PointsArray(i).X = Area.VX(X2) + DeltaP + SupplementalDeltaX
                PointsArray(i).Y = Area.VY(Y2) + DeltaP1 + SupplementalDeltaY
                If i + 1 <= delta_index Then
                    DeltaP = DeltaX
                    DeltaP1 = DeltaY
                End If
            Next i
            g.DrawLines(Pen, PointsArray)

        End If
    End Sub

    ''' <summary>
    ''' Writes a tagged block. Each tag or dictionary-supplied caption line is followed by its
    ''' value: Id, Label, Color and Visible as a yes/no string. It ends with *SeriesEnd and 0; data,
    ''' style and offsets are not written.
    ''' </summary>
    Public Sub SaveToFile(nfile As IO.StreamWriter)

        FileUtilities.PrintLine(nfile, "*FileBlock") 'OutputPlotSeries
        FileUtilities.PrintLine(nfile, GetFromDictionary("OutputPlotSeries", "OutputPlotSeries_Msg002"))
        FileUtilities.PrintLine(nfile, "*Id")
        FileUtilities.PrintLine(nfile, Id)
        FileUtilities.PrintLine(nfile, "*Label")
        FileUtilities.PrintLine(nfile, Label)
        FileUtilities.PrintLine(nfile, GetFromDictionary("OutputPlotSeries", "OutputPlotSeries_Msg003"))
        FileUtilities.PrintLine(nfile, Color)
        FileUtilities.PrintLine(nfile, GetFromDictionary("OutputPlotSeries", "OutputPlotSeries_Msg004"))
        FileUtilities.PrintLine(nfile, BaseLyr.UtilBase.YesOrNoString(Visible))
        FileUtilities.PrintLine(nfile, "*SeriesEnd") 'OutputPlotSeries
        FileUtilities.PrintLine(nfile, 0)

    End Sub

    ''' <summary>
    ''' Y on the line through (x1,y1) and (x2,y2) at the given x. For example, (0,0)-(10,20) at x =
    ''' 5 gives 10. Equal x1 and x2 divide by zero, giving an infinity or NaN in Single arithmetic.
    ''' </summary>
    Private Function IntersectY(x1 As Single, y1 As Single, x2 As Single, y2 As Single, x As Single) As Single
        IntersectY = y1 + (x - x1) * (y2 - y1) / (x2 - x1)
    End Function

    ''' <summary>
    ''' X on the same line at the given y. For example, (0,0)-(10,20) at y = 10 gives 5; equal y1
    ''' and y2 divide by zero.
    ''' </summary>
    Private Function IntersectX(x1 As Single, y1 As Single, x2 As Single, y2 As Single, y As Single) As Single
        IntersectX = x1 + (y - y1) * (x2 - x1) / (y2 - y1)
    End Function

    ''' <summary>
    ''' Works out the crossing with the vertical line x = xa and with the horizontal line y = yb,
    ''' then keeps one by Choice. Note that xa1 holds a y value and xb1 an x value.
    ''' </summary>
    Private Sub IntersectXY(x1 As Single, y1 As Single, x2 As Single, y2 As Single, xa As Single, yb As Single,
                            Choice As IntersectChoice, ByRef xi As Single, ByRef yi As Single)
        Dim xa1 As Single = IntersectY(x1, y1, x2, y2, xa)
        Dim xb1 As Single = IntersectX(x1, y1, x2, y2, yb)
        Select Case Choice
            Case IntersectChoice.MinX
                If xa < xb1 Then
                    xi = xa : yi = xa1
                Else
                    xi = xb1 : yi = yb
                End If
            Case IntersectChoice.MaxX
                If xa > xb1 Then
                    xi = xa : yi = xa1
                Else
                    xi = xb1 : yi = yb
                End If
            Case IntersectChoice.MinY
                If xa1 < yb Then
                    xi = xa : yi = xa1
                Else
                    xi = xb1 : yi = yb
                End If
            Case IntersectChoice.MaxY
                If xa1 > yb Then
                    xi = xa : yi = xa1
                Else
                    xi = xb1 : yi = yb
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Boundaries count as inside because PointXZone and PointYZone use strict comparisons.
    ''' </summary>
    Private Function ClipPoint(x As Single, y As Single, area As PlotArea) As Boolean
        If PointZone(x, y, area) = PointZoneType.CenterMiddle Then ClipPoint = True Else ClipPoint = False
    End Function

    ''' <summary>
    ''' The outputs start as copies of the inputs and are moved only where the segment leaves the
    ''' area. If both ends are in one zone, the result is True only when that zone is inside. If one
    ''' end is inside, the outside end is replaced by its boundary crossing. Known non-crossing
    ''' pairs return False, and other pairs go through the four-crossing search below.
    ''' </summary>
    Private Function ClipLine(x1 As Single, y1 As Single, x2 As Single, y2 As Single,
                              area As PlotArea, ByRef xc1 As Single, ByRef yc1 As Single, ByRef xc2 As Single, ByRef yc2 As Single) As Boolean
        xc1 = x1
        yc1 = y1
        xc2 = x2
        yc2 = y2
        Dim S1 As PointZoneType = PointZone(x1, y1, area)
        Dim S2 As PointZoneType = PointZone(x2, y2, area)
        If S1 = S2 Then
            If S1 = PointZoneType.CenterMiddle Then ClipLine = True Else ClipLine = False
            Exit Function
        Else
            ' Replaces the outside end. Example with area [0,10]×[0,10]: from (5,5) to (-5,25) is
            ' LeftUp, x = 0 gives y 15 and y = 10 gives x 2.5, so MaxX picks (2.5,10) on the top
            ' edge.
            If S1 = PointZoneType.CenterMiddle Then
                Select Case S2
                    Case PointZoneType.LeftUp
                        '2 interseca inferiormente e a destra
                        IntersectXY(x1, y1, x2, y2, area.XAxis.min, area.YAxis.max, IntersectChoice.MaxX, xc2, yc2)
                        ClipLine = True : Exit Function
                    Case PointZoneType.LeftMiddle
                        xc2 = area.XAxis.min : yc2 = IntersectY(x1, y1, x2, y2, xc2) : ClipLine = True : Exit Function
                    Case PointZoneType.LeftDown
                        IntersectXY(x1, y1, x2, y2, area.XAxis.min, area.YAxis.min, IntersectChoice.MaxX, xc2, yc2) : ClipLine = True : Exit Function
                    Case PointZoneType.RightUp
                        IntersectXY(x1, y1, x2, y2, area.XAxis.max, area.YAxis.max, IntersectChoice.MinX, xc2, yc2) : ClipLine = True : Exit Function
                    Case PointZoneType.RightMiddle
                        xc2 = area.XAxis.max : yc2 = IntersectY(x1, y1, x2, y2, xc2) : ClipLine = True : Exit Function
                    Case PointZoneType.RightDown
                        IntersectXY(x1, y1, x2, y2, area.XAxis.max, area.YAxis.min, IntersectChoice.MinX, xc2, yc2) : ClipLine = True : Exit Function
                    Case PointZoneType.CenterUp
                        yc2 = area.YAxis.max : xc2 = IntersectX(x1, y1, x2, y2, yc2) : ClipLine = True : Exit Function
                    Case PointZoneType.CenterDown
                        yc2 = area.YAxis.min : xc2 = IntersectX(x1, y1, x2, y2, yc2) : ClipLine = True : Exit Function
                    Case Else
                        Exit Function
                End Select
            End If
            ' Same as above with the roles swapped, so xc1/yc1 move and xc2/yc2 keep the inside
            ' end.
            If S2 = PointZoneType.CenterMiddle Then
                Select Case S1
                    Case PointZoneType.LeftUp
                        'a inferiormente e a destra
                        IntersectXY(x1, y1, x2, y2, area.XAxis.min, area.YAxis.max, IntersectChoice.MaxX, xc1, yc1) : ClipLine = True : Exit Function
                    Case PointZoneType.LeftMiddle
                        xc1 = area.XAxis.min : yc1 = IntersectY(x1, y1, x2, y2, xc1) : ClipLine = True : Exit Function
                    Case PointZoneType.LeftDown
                        IntersectXY(x1, y1, x2, y2, area.XAxis.min, area.YAxis.min, IntersectChoice.MaxX, xc1, yc1) : ClipLine = True : Exit Function
                    Case PointZoneType.RightUp
                        IntersectXY(x1, y1, x2, y2, area.XAxis.max, area.YAxis.max, IntersectChoice.MinX, xc1, yc1) : ClipLine = True : Exit Function
                    Case PointZoneType.RightMiddle
                        xc1 = area.XAxis.max : yc1 = IntersectY(x1, y1, x2, y2, xc1) : ClipLine = True : Exit Function
                    Case PointZoneType.RightDown
                        IntersectXY(x1, y1, x2, y2, area.XAxis.max, area.YAxis.min, IntersectChoice.MinX, xc1, yc1) : ClipLine = True : Exit Function
                    Case PointZoneType.CenterUp
                        yc1 = area.YAxis.max : xc1 = IntersectX(x1, y1, x2, y2, yc1) : ClipLine = True : Exit Function
                    Case PointZoneType.CenterDown
                        yc1 = area.YAxis.min : xc1 = IntersectX(x1, y1, x2, y2, yc1) : ClipLine = True : Exit Function
                    Case Else
                        Exit Function
                End Select
            End If
            ' Both ends beyond the same side of the rectangle (both above, both below, both left
            ' or both right) cannot meet it.
            If S1 = PointZoneType.LeftUp And S2 = PointZoneType.RightUp Then ClipLine = False : Exit Function
            If S1 = PointZoneType.LeftUp And S2 = PointZoneType.CenterUp Then ClipLine = False : Exit Function
            If S1 = PointZoneType.RightUp And S2 = PointZoneType.CenterUp Then ClipLine = False : Exit Function
            If S2 = PointZoneType.LeftUp And S1 = PointZoneType.RightUp Then ClipLine = False : Exit Function
            If S2 = PointZoneType.LeftUp And S1 = PointZoneType.CenterUp Then ClipLine = False : Exit Function
            If S2 = PointZoneType.RightUp And S1 = PointZoneType.CenterUp Then ClipLine = False : Exit Function
            If S1 = PointZoneType.LeftDown And S2 = PointZoneType.RightDown Then ClipLine = False : Exit Function
            If S1 = PointZoneType.LeftDown And S2 = PointZoneType.CenterDown Then ClipLine = False : Exit Function
            If S1 = PointZoneType.RightDown And S2 = PointZoneType.CenterDown Then ClipLine = False : Exit Function
            If S2 = PointZoneType.LeftDown And S1 = PointZoneType.RightDown Then ClipLine = False : Exit Function
            If S2 = PointZoneType.LeftDown And S1 = PointZoneType.CenterDown Then ClipLine = False : Exit Function
            If S2 = PointZoneType.RightDown And S1 = PointZoneType.CenterDown Then ClipLine = False : Exit Function
            If S1 = PointZoneType.LeftDown And S2 = PointZoneType.LeftMiddle Then ClipLine = False : Exit Function
            If S1 = PointZoneType.LeftUp And S2 = PointZoneType.LeftMiddle Then ClipLine = False : Exit Function
            If S1 = PointZoneType.LeftDown And S2 = PointZoneType.LeftUp Then ClipLine = False : Exit Function
            If S2 = PointZoneType.LeftDown And S1 = PointZoneType.LeftMiddle Then ClipLine = False : Exit Function
            If S2 = PointZoneType.LeftUp And S1 = PointZoneType.LeftMiddle Then ClipLine = False : Exit Function
            If S2 = PointZoneType.LeftDown And S1 = PointZoneType.LeftUp Then ClipLine = False : Exit Function
            If S1 = PointZoneType.RightDown And S2 = PointZoneType.RightMiddle Then ClipLine = False : Exit Function
            If S1 = PointZoneType.RightUp And S2 = PointZoneType.RightMiddle Then ClipLine = False : Exit Function
            If S1 = PointZoneType.RightDown And S2 = PointZoneType.RightUp Then ClipLine = False : Exit Function
            If S2 = PointZoneType.RightDown And S1 = PointZoneType.RightMiddle Then ClipLine = False : Exit Function
            If S2 = PointZoneType.RightUp And S1 = PointZoneType.RightMiddle Then ClipLine = False : Exit Function
            If S2 = PointZoneType.RightDown And S1 = PointZoneType.RightUp Then ClipLine = False : Exit Function
            Dim xt(3), yt(3) As Single

            If x1 = x2 Then
                yc1 = area.YAxis.min : xc1 = IntersectX(x1, y1, x2, y2, yt(2))
                yc2 = area.YAxis.max : xc2 = IntersectX(x1, y1, x2, y2, yt(3))
                ClipLine = True : Exit Function
            End If

            ' Crossings of the full line with x = min, x = max, y = min and y = max; two of them
            ' lie on the rectangle's edges when the line passes through it.
            xt(0) = area.XAxis.min : yt(0) = IntersectY(x1, y1, x2, y2, xt(0))
            xt(1) = area.XAxis.max : yt(1) = IntersectY(x1, y1, x2, y2, xt(1))
            yt(2) = area.YAxis.min : xt(2) = IntersectX(x1, y1, x2, y2, yt(2))
            yt(3) = area.YAxis.max : xt(3) = IntersectX(x1, y1, x2, y2, yt(3))
            Dim L, M, s, Idx1, Idx2 As Integer
            ' Each candidate counts how many others have a strictly smaller x; counts 1 and 2 mark
            ' the two middle ones, and on a tie the later index wins. Example, area [0,10]×[0,10],
            ' (-2,4) to (12,11): xs are 0, 10, -10 and 10, giving (0,5) and (10,10).
            For L = 0 To 3
                s = 0
                For M = 0 To 3
                    If xt(L) > xt(M) Then s += 1
                Next M
                If s = 1 Then Idx1 = L
                If s = 2 Then Idx2 = L
            Next L
            xc1 = xt(Idx1) : yc1 = yt(Idx1)
            xc2 = xt(Idx2) : yc2 = yt(Idx2)

            ' The midpoint of the chosen pair is inside only when the line really crosses the
            ' rectangle; for the example above, (5,7.5) passes.
            If PointZone(0.5 * (xc1 + xc2), 0.5 * (yc1 + yc2), area) = PointZoneType.CenterMiddle Then
                ClipLine = True : Exit Function
            Else
                ClipLine = False
            End If

            'YearBlock s'estende in due semispazi
            'Bisogna trovare i due punti di interzezione..
            'parametrizzo la retta e verifico per quali valori del parametro è nel quadrato;
            '2 valori trovati sono i due punti di interzione

            'dati 4 potenziali punti di intersezione (che stanno su due rette) cerco quelli
            'Ricorda che se la pendenza è infinita la intersezione in y va cambiata
        End If
    End Function

    ''' <summary>
    ''' Strict comparisons keep values equal to the axis limits in Center.
    ''' </summary>
    Private Function PointXZone(x As Single, area As PlotArea) As PointZoneType
        If x < area.XAxis.min Then
            PointXZone = PointZoneType.Left
        ElseIf x > area.XAxis.max Then
            PointXZone = PointZoneType.Right
        Else
            PointXZone = PointZoneType.Center
        End If
    End Function

    ''' <summary>
    ''' Strict comparisons keep values equal to the axis limits in Middle.
    ''' </summary>
    Private Function PointYZone(y As Single, area As PlotArea) As PointZoneType
        If y < area.YAxis.min Then
            PointYZone = PointZoneType.Down
        ElseIf y > area.YAxis.max Then
            PointYZone = PointZoneType.Up
        Else
            PointYZone = PointZoneType.Middle
        End If
    End Function

    ''' <summary>
    ''' The sum is always one of the nine combined members because column and row codes never
    ''' overlap.
    ''' </summary>
    Private Function PointZone(x As Single, y As Single, area As PlotArea) As PointZoneType
        PointZone = PointXZone(x, area) + PointYZone(y, area)
    End Function

    ''' <summary>
    ''' Same colour resolution Draw uses for its pens.
    ''' </summary>
    Public Function GetSystemColor() As Color
        GetSystemColor = cGraph.GetColor(Color, Graph.CirculateColors)
    End Function

    ''' <summary>
    ''' Builds a dx by dy box at the chosen corner of the axes through area.RX and area.RY. It
    ''' returns True as soon as any scaled point lies strictly inside that box, and covers all
    ''' NumOfData entries rather than only the valid ones.
    ''' </summary>
    Public Function GraphInvasion(area As PlotArea, dx As Single, dy As Single, vertex As VLegendBase.Alignment)
        Dim x0, y0, x1, y1 As Single
        Select Case vertex
            Case VLegendBase.Alignment.DownLeft
                x0 = area.RX(area.XAxis.x0, Nothing)
                y0 = area.RY(area.YAxis.y1, Nothing)
                x1 = area.RX(area.XAxis.x0 + dx, Nothing)
                y1 = area.RY(area.YAxis.y1 - dy, Nothing)
            Case VLegendBase.Alignment.DownRight
                x0 = area.RX(area.XAxis.x1 - dx, Nothing)
                y0 = area.RY(area.YAxis.y1, Nothing)
                x1 = area.RX(area.XAxis.x1, Nothing)
                y1 = area.RY(area.YAxis.y1 - dy, Nothing)
            Case VLegendBase.Alignment.UpLeft
                x0 = area.RX(area.XAxis.x0, Nothing)
                y0 = area.RY(area.YAxis.y0 + dy, Nothing)
                x1 = area.RX(area.XAxis.x0 + dx, Nothing)
                y1 = area.RY(area.YAxis.y0, Nothing)
            Case VLegendBase.Alignment.UpRight
                x0 = area.RX(area.XAxis.x1 - dx, Nothing)
                y0 = area.RY(area.YAxis.y0 + dy, Nothing)
                x1 = area.RX(area.XAxis.x1, Nothing)
                y1 = area.RY(area.YAxis.y0, Nothing)
        End Select

        Dim k As Integer
        Dim xp, yp As Single
        Dim tx As Single = 0
        Dim ty As Single = 0

        ' A non-simple Line series widens the test by its thickness: a horizontal line widens in y
        ' with DeltaY, and any other line widens in x with DeltaX. It needs two data points.
        If Type = SeriesTypeEnum.Line AndAlso LineGraphOptions.SimpleLine = False Then
            If YData.Data(0) = YData.Data(1) Then
                'horizontal line
                ty = GetTk(area, DeltaY)
            Else
                tx = GetTk(area, DeltaX, True)
            End If
        End If

        For k = 0 To XData.NumOfData - 1
            xp = XData.Data(k) * XMult
            yp = YData.Data(k) * YMult
            ' Strict comparisons mean a point exactly on the box edge is not counted.
            If xp + tx > x0 And xp - tx < x1 And yp + ty > y0 And yp - ty < y1 Then GraphInvasion = True : Exit Function
        Next
        GraphInvasion = False
    End Function

    ''' <summary>
    ''' Same test with an explicit box origin x0, y0 instead of a corner of the axes.
    ''' </summary>
    Public Function GraphInvasion(area As PlotArea, x0 As Single, y0 As Single, dx As Single, dy As Single)
        Dim xa, ya, xb, yb As Single
        xa = area.RX(x0, Nothing)
        ya = area.RY(y0 + dy, Nothing)
        xb = area.RX(x0 + dx, Nothing)
        yb = area.RY(y0, Nothing)

        Dim k As Integer
        Dim xp, yp As Single
        Dim tx As Single = 0
        Dim ty As Single = 0

        If Type = SeriesTypeEnum.Line AndAlso LineGraphOptions.SimpleLine = False Then
            If YData.Data(0) = YData.Data(1) Then
                'horizontal line
                ty = GetTk(area, DeltaY)
            Else
                tx = GetTk(area, DeltaX, True)
            End If
        End If

        For k = 0 To XData.NumOfData - 1
            xp = XData.Data(k) * XMult
            yp = YData.Data(k) * YMult
            If xp + tx > xa And xp - tx < xb And yp + ty > ya And yp - ty < yb Then GraphInvasion = True : Exit Function
        Next
        GraphInvasion = False
    End Function

    ''' <summary>
    ''' Returns 0 unless this is a non-simple Line series. Otherwise it takes the absolute
    ''' difference between the area.RX (or area.RY) results at ShaderThickness + Add and at 0, so
    ''' the result is never negative.
    ''' </summary>
    Public Function GetTk(area As PlotArea, Optional Add As Single = 0, Optional IsX As Boolean = False) As Single
        If Type <> SeriesTypeEnum.Line Then Return 0
        If LineGraphOptions.SimpleLine Then Return 0
        If IsX Then
            Return Math.Abs(area.RX(LineGraphOptions.ShaderThickness + Add, Nothing) - area.RX(0, Nothing))
        Else
            Return Math.Abs(area.RY(LineGraphOptions.ShaderThickness + Add, Nothing) - area.RY(0, Nothing))
        End If
    End Function

    ''' <summary>
    ''' Needed for fill: draw_core fills only when Fill is True, and this is the only member here
    ''' that sets it together with its brush.
    ''' </summary>
    Public Sub SetFill(brush As Drawing.Brush)
        Fill = True
        FillBrush = brush
    End Sub

End Class
