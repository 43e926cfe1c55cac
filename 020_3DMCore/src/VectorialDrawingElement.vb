' Stores one 2D shape, a list of points with an ARGB colour and a flag telling whether the points
' are filled triangles or one connected polyline, and paints it with GDI+. VectorialDrawing
' creates it and feeds vertices through AddVertex. Map turns it into a
' VectorialDrawingMappedElement registered on a VectorialDrawingMapped for 3D drawing.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports BaseLyr

Public Class VectorialDrawingElement

    Private parent As VectorialDrawing
    Public color As Integer

    Public dxcolor As VectorialDrawing.DXMaterialColor

    Public Polygon As Boolean
    Public points As Vector3FCollection

    Public Sub New(ByVal p As VectorialDrawing, ByVal polygon_ As Boolean, ByVal color_ As Integer, ByVal dxcolor_ As VectorialDrawing.DXMaterialColor, Optional ByVal pc As Vector3FCollection = Nothing)
        parent = p
        color = color_
        dxcolor = dxcolor_

        Me.Polygon = polygon_
        points = New Vector3FCollection()

        ' Optional seed points are added one by one in their original order.
        If Not pc Is Nothing Then
            For i As Integer = 0 To pc.Count - 1
                points.Add(pc.Vector3FCollection(i))
            Next
        End If

    End Sub

    Public Sub AddVertex(ByVal v As Vector3F)
        points.Add(v)
    End Sub

    Public Sub Map(ByVal vdm As VectorialDrawingMapped, Optional ByVal Rotate As UtilBase.MappingRotation = UtilBase.MappingRotation.Rot0, Optional InverseCulling As Boolean = False)
        Dim el As VectorialDrawingMappedElement = New VectorialDrawingMappedElement(vdm, Me, Rotate, InverseCulling)
        vdm.AddElement(el)
    End Sub

    ''' <summary>
    ''' Screen position is origin plus point times scale: origin (100,50), scale 20 and point
    ''' (0.5,-1) give (110,30). Clipping applies only when ClipXMax exceeds ClipXMin, and the
    ''' rectangle is in screen coordinates.
    ''' </summary>
    Public Sub Draw(ByVal gr As Graphics, ByVal origin As Vector2F, ByVal scale As Single, Optional ByVal ClipXMin As Single = 1, Optional ByVal ClipXMax As Single = -1, Optional ByVal ClipYMin As Single = 1, Optional ClipYMax As Single = -1)

        Dim clip_required As Boolean = False
        Dim clip_rec As RectangleF

        If ClipXMax > ClipXMin Then
            clip_rec = New RectangleF(ClipXMin, ClipYMin, ClipXMax - ClipXMin, ClipYMax - ClipYMin)
            clip_required = True
        End If

        If Polygon Then

            Using b As SolidBrush = New SolidBrush(System.Drawing.Color.FromArgb(color))
            Dim v As PointF()

            ReDim v(2)

            ' Points are read three at a time as separate triangles, so the count is expected to
            ' be a multiple of three; with clipping a triangle is filled only if all three corners
            ' are inside the rectangle.
            For i As Integer = 0 To points.Count - 1 Step 3
                v(0) = New PointF(origin.x + points.Vector3FCollection(i).x * scale, origin.y + points.Vector3FCollection(i).y * scale)
                v(1) = New PointF(origin.x + points.Vector3FCollection(i + 1).x * scale, origin.y + points.Vector3FCollection(i + 1).y * scale)
                v(2) = New PointF(origin.x + points.Vector3FCollection(i + 2).x * scale, origin.y + points.Vector3FCollection(i + 2).y * scale)
                If Not clip_required Then
                    gr.FillPolygon(b, v)
                Else
                    If clip_rec.Contains(v(0)) And clip_rec.Contains(v(1)) And clip_rec.Contains(v(2)) Then
                        gr.FillPolygon(b, v)
                    End If
                End If
            Next
            End Using

        Else

            Using p As Pen = New Pen(System.Drawing.Color.FromArgb(color))
            Dim v(points.Count - 1) As PointF



            ' Leaving through Exit Sub still disposes the pen, since the Using block ends on any
            ' exit.
            For i As Integer = 0 To points.Count - 1
                v(i) = New PointF(origin.x + points.Vector3FCollection(i).x * scale, origin.y + points.Vector3FCollection(i).y * scale)
                If clip_required Then
                    If Not clip_rec.Contains(v(i)) Then Exit Sub ' If one point of the polyline is out it will not be drawn!
                End If
            Next

            gr.DrawLines(p, v)
            End Using

        End If

    End Sub

End Class
