' Draws one marker shape centred on a data point of its parent graph. The parameterless Draw maps
' CenterX and CenterY through ParentGraph.Area.VX and VY and adds the pixel offsets DeltaX and
' DeltaY. It then passes that pixel position to the second Draw, which picks the outline from
' Shape and scales Radius. The pen and brush are built once in the constructor, so later changes
' to the colour or thickness fields do not change what is drawn.
#Region "Imports"

Imports System.Drawing
Imports ThemeManagementUI

#End Region

Public Class cGraphMarker
#Region "Variabiles Declaration"

    Public Label As String          'nome
    ''' <summary>
    ''' Data X of center of marker
    ''' </summary>
    ''' <remarks></remarks>
    Public CenterX As Single    'coordinata 
    ''' <summary>
    ''' Data Y of center of marker
    ''' </summary>
    ''' <remarks></remarks>
    Public CenterY As Single    'coordinata
    Public ParentGraph As cGraph    'grafico di appartenenza
    ''' <summary>
    ''' Pixel offsets added after the data-to-screen mapping, not data units.
    ''' </summary>
    Public DeltaX As Single
    Public DeltaY As Single
    Public Radius As Single
    Public FillingColor As cGraph.cGraphColor
    Public BorderColor As cGraph.cGraphColor
    Public BorderThickness As Single
    Public Shape As ShapeEnum
    Public Visible As Boolean   'visibile
    Public RelativeLine As OutputPlotSeries 'Serie alla quale è associato il marker
    Public Tag As Object
    Private Pen As System.Drawing.Pen
    Private Brush As System.Drawing.Brush

#End Region

#Region "Constructors"

    Public Sub New(ByVal graph As cGraph, ByVal Name_ As String, ByVal cx As Single, ByVal cy As Single, ByVal r As Single, ByVal color_ As cGraph.cGraphColor, ByVal shape_ As ShapeEnum, _
                   Optional ByVal dx As Single = 0, Optional ByVal dy As Single = 0, Optional ByVal bordercolor_ As cGraph.cGraphColor = cGraph.cGraphColor.Black, Optional ByVal borderthickness_ As Single = 1)
        Label = Name_
        ParentGraph = graph
        CenterX = cx
        CenterY = cy
        Radius = r
        FillingColor = color_
        BorderColor = bordercolor_
        BorderThickness = borderthickness_
        Shape = shape_
        DeltaX = dx
        DeltaY = dy
        RelativeLine = Nothing
        Visible = True
        ' The pen returned by GetPen is cloned before its width is set, so the thickness change
        ' stays on this marker's copy.
        Pen = cGraph.GetPen(BorderColor, False).Clone
        Pen.Width = BorderThickness
        Brush = cGraph.GetBrush(FillingColor, False)
    End Sub
#End Region

#Region "Methods"

    Public Sub Draw(ByVal gr As Graphics)
        If Visible = True Then
            Draw(gr, ParentGraph.Area.VX(CenterX) + DeltaX, ParentGraph.Area.VY(CenterY) + DeltaY)
        End If
    End Sub


    Public Sub Draw(ByVal gr As Graphics, ByVal x As Single, ByVal y As Single, Optional ByVal ScaleFactor As Single = 1)
        If Visible = True Then


            ' Example: Radius 5 with ScaleFactor 2 gives radius_ 10, so a circle or square is
            ' drawn in the 20 by 20 box that starts at (x - 10, y - 10).
            Dim radius_ As Single = ScaleFactor * Radius

            Try
                Select Case Shape
                    Case ShapeEnum.Circle
                        gr.FillEllipse(Brush, x - radius_, y - radius_, 2 * radius_, 2 * radius_)
                        gr.DrawEllipse(Pen, x - radius_, y - radius_, 2 * radius_, 2 * radius_)
                    Case ShapeEnum.Square
                        gr.FillRectangle(Brush, x - radius_, y - radius_, 2 * radius_, 2 * radius_)
                        gr.DrawRectangle(Pen, x - radius_, y - radius_, 2 * radius_, 2 * radius_)
                    Case ShapeEnum.Diamond
                        Dim pt(3) As PointF
                        pt(0) = New PointF(x - radius_, y)
                        pt(1) = New PointF(x, y - radius_)
                        pt(2) = New PointF(x + radius_, y)
                        pt(3) = New PointF(x, y + radius_)
                        gr.FillPolygon(Brush, pt)
                        gr.DrawPolygon(Pen, pt)
                    Case ShapeEnum.Triangle
                        Dim pt(2) As PointF
                        ' The apex sits 4/3 r below the centre and the base 2/3 r above it, so the
                        ' three vertices average to (x, y). With the default GDI+ axes, where y
                        ' grows downward, the triangle points down. With r = 6 the apex is at y +
                        ' 8 and the base at y - 4.
                        pt(0) = New PointF(x, y + radius_ * 4 / 3)
                        pt(1) = New PointF(x - radius_, y - radius_ * 2 / 3)
                        pt(2) = New PointF(x + radius_, y - radius_ * 2 / 3)
                        gr.FillPolygon(Brush, pt)
                        gr.DrawPolygon(Pen, pt)
                    Case ShapeEnum.Star
                        ' Five points on the radius alternating with five at 40% of it, the first
                        ' pointing up.
                        Dim pt(9) As PointF
                        For k As Integer = 0 To 9
                            Dim r As Single = If(k Mod 2 = 0, radius_, radius_ * 0.4F)
                            ' Each step adds 36 degrees: k = 0 points straight up at the full
                            ' radius, and k = 1 is at -54 degrees at 0.4 of it.
                            Dim a As Double = -Math.PI / 2 + k * Math.PI / 5
                            pt(k) = New PointF(x + r * CSng(Math.Cos(a)), y + r * CSng(Math.Sin(a)))
                        Next
                        gr.FillPolygon(Brush, pt)
                        gr.DrawPolygon(Pen, pt)

                    ' Any other Shape value draws nothing.
                    Case Else

                End Select
            Catch ex As Exception
                ' Drawing errors are logged at CRITICAL level and not rethrown to the caller.
                Logger.Log(ex, "", DebugLevel.CRITICAL, False)
            End Try
        End If
    End Sub


#End Region

    ''' <summary>
    ''' Draw matches on these values. The aliases below share their values with Circle and Square,
    ''' so they draw the same shapes.
    ''' </summary>
    Public Enum ShapeEnum
        Circle = 0
        Square = 1
        Diamond = 2
        Triangle = 3
        Star = 4
        ' Other names callers give to the same shapes.
        ShapeDisk = Circle
        FilledCircle = Circle
        Sqare = Square
    End Enum
End Class
