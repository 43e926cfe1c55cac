' Holds a dimension line between two points, draws it as a double arrow, and converts its ends to
' device coordinates to report a pixel bounding box. TransformPoints must run before the
' GetTransformed functions, which read only the cached TransformedPoints.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports BaseLyr

Public Class SectionShapeDimensionLine
  Public p0 As Vector2F
  Public p1 As Vector2F
  Public TransformedPoints(1) As PointF
  Public delta As Single
  Public Sub New()
    p0 = New Vector2F
    p1 = New Vector2F
    delta = 4.0
  End Sub
  Public Sub Draw(ByVal gr As System.Drawing.Graphics,
                  ByVal pen As System.Drawing.Pen,
                  Optional ByVal Dx As Single = 0,
                  Optional ByVal Dy As Single = 0)
    UtilDrawing.DrawDoubleArrow(gr, p0, p1, 0.2, -0.1, -0.1, pen, Dx, Dy)
  End Sub
  Public Sub SetPoints(ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single)
    p0.Assign(x0, y0)
    p1.Assign(x1, y1)
  End Sub
  Public Sub TransformPoints(ByVal gr As Graphics,
                             Optional ByVal Dx As Single = 0,
                             Optional ByVal Dy As Single = 0)
    TransformedPoints(0) = New PointF(p0.x + Dx, p0.y + Dy)
    TransformedPoints(1) = New PointF(p1.x + Dx, p1.y + Dy)
    ' Converts in place from world to device space with gr's current transform, after applying the
    ' same Dx and Dy offsets that Draw accepts.
    gr.TransformPoints(CoordinateSpace.Device, CoordinateSpace.World, TransformedPoints)
  End Sub
  ''' <summary>
  ''' These four reflect the transform and offsets of the last TransformPoints call.
  ''' </summary>
  Public Function GetTransformedXMin() As Single
    Return UtilBase.Min(TransformedPoints(0).X, TransformedPoints(1).X)
  End Function
  Public Function GetTransformedYMin() As Single
    Return UtilBase.Min(TransformedPoints(0).Y, TransformedPoints(1).Y)
  End Function
  Public Function GetTransformedXMax() As Single
    Return UtilBase.Max(TransformedPoints(0).X, TransformedPoints(1).X)
  End Function
  Public Function GetTransformedYMax() As Single
    Return UtilBase.Max(TransformedPoints(0).Y, TransformedPoints(1).Y)
  End Function
End Class
