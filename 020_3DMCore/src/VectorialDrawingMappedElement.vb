' Converts one 2D VectorialDrawingElement into an array of Direct3D PositionNormalColored vertices
' placed on the frame of a VectorialDrawingMapped. Sett does the work and is called by the
' constructor, so an existing instance can be refilled. It first sets the winding of polygon
' triangles, then scales each point by the half-sizes, optionally swapping axes, and moves it into
' world space. Draw hands the finished instance to DXModelView.
Imports Microsoft.DirectX.Direct3D
Imports System.Drawing.Drawing2D
Imports BaseLyr

Public Class VectorialDrawingMappedElement

    Public Vertices As CustomVertex.PositionNormalColored()
    Public VerticesCount As Integer
    Public Color As Integer
    Public DXColor As VectorialDrawing.DXMaterialColor
    Public Polygon As Boolean
    Public Sub New(ByVal parent As VectorialDrawingMapped, ByVal element_to_map As VectorialDrawingElement, Optional ByVal rotate As UtilBase.MappingRotation = 0, Optional InverseCulling As Boolean = False) 'convert the 2D element into a 3D element
        Sett(parent, element_to_map, rotate, InverseCulling)
    End Sub

    Public Sub Sett(ByVal parent As VectorialDrawingMapped, ByVal element_to_map As VectorialDrawingElement, Optional ByVal Rotate As UtilBase.MappingRotation = 0, Optional InverseCulling As Boolean = False) 'convert the 2D element into a 3D element

        Dim vcount = element_to_map.points.Count
        Color = element_to_map.color
        DXColor = element_to_map.dxcolor
        Polygon = element_to_map.Polygon
        VerticesCount = vcount

        ' The sign of CrossProductZ on edges i→i+1 and i+1→i+2 gives each triangle's winding. With
        ' InverseCulling False every triangle ends with a positive sign and with True a
        ' non-positive one, by swapping vertices i+1 and i+2 when needed.
        If element_to_map.Polygon Then 'Set the orientation of triangular elements of the vectorial drawning mapped element
            For i As Integer = 0 To vcount - 2 Step 3
                Dim cross1 As Vector2F = New Vector2F(element_to_map.points.Vector3FCollection(i + 1), element_to_map.points.Vector3FCollection(i))
                Dim cross2 As Vector2F = New Vector2F(element_to_map.points.Vector3FCollection(i + 2), element_to_map.points.Vector3FCollection(i + 1))

                Dim inverseculling_r As Boolean

                If cross1.CrossProductZ(cross2) > 0 Then
                    inverseculling_r = InverseCulling
                Else
                    inverseculling_r = Not InverseCulling
                End If

                ' The swap writes into the source element's points, so that element keeps the new
                ' order; mapping it again with the same InverseCulling finds the winding already
                ' set and swaps nothing.
                If inverseculling_r Then
                    Dim v As Vector3F = New Vector3F(element_to_map.points.Vector3FCollection(i + 1))
                    element_to_map.points.Vector3FCollection(i + 1).x = element_to_map.points.Vector3FCollection(i + 2).x
                    element_to_map.points.Vector3FCollection(i + 1).y = element_to_map.points.Vector3FCollection(i + 2).y
                    element_to_map.points.Vector3FCollection(i + 1).z = element_to_map.points.Vector3FCollection(i + 2).z
                    element_to_map.points.Vector3FCollection(i + 2).x = v.x
                    element_to_map.points.Vector3FCollection(i + 2).y = v.y
                    element_to_map.points.Vector3FCollection(i + 2).z = v.z
                End If
            Next

        End If

        Dim v0 As Vector3F = New Vector3F()
        ReDim Vertices(vcount - 1)

        For i As Integer = 0 To vcount - 1
            ' Rotate picks how local x and y feed the two half-sizes. Point (1,0.5) with halfB 2
            ' and halfH 1 gives (2,0.5) for Rot0, (-1,1) for Rot90, (1,-1) for Rot180 and
            ' (-2,-0.5) for Rot270; z passes through unscaled.
            Select Case Rotate
                Case UtilBase.MappingRotation.Rot0
                    v0.Assign(element_to_map.points.Vector3FCollection(i).x * parent.halfB, element_to_map.points.Vector3FCollection(i).y * parent.halfH, element_to_map.points.Vector3FCollection(i).z)
                Case UtilBase.MappingRotation.Rot90
                    v0.Assign(-element_to_map.points.Vector3FCollection(i).y * parent.halfB, element_to_map.points.Vector3FCollection(i).x * parent.halfH, element_to_map.points.Vector3FCollection(i).z)
                Case UtilBase.MappingRotation.Rot180
                    v0.Assign(element_to_map.points.Vector3FCollection(i).y * parent.halfB, -element_to_map.points.Vector3FCollection(i).x * parent.halfH, element_to_map.points.Vector3FCollection(i).z)
                Case UtilBase.MappingRotation.Rot270
                    v0.Assign(-element_to_map.points.Vector3FCollection(i).x * parent.halfB, -element_to_map.points.Vector3FCollection(i).y * parent.halfH, element_to_map.points.Vector3FCollection(i).z)
            End Select
            ' v0 is reused for every point; its components are copied into the vertex at once, and
            ' dirZ serves as the normal of every vertex.
            v0.ConvertDispFrom(parent.dirX, parent.dirY, parent.dirZ)
            Vertices(i) = New CustomVertex.PositionNormalColored(parent.Origin.x + v0.x, parent.Origin.y + v0.y, parent.Origin.z + v0.z, parent.dirZ.x, parent.dirZ.y, parent.dirZ.z, element_to_map.color)
        Next
    End Sub

    Public Sub Draw(ByVal DXView As DXModelView, ByVal DrawingMode As MainModelDrawer.DrawingModeType)
        DXView.Draw(Me, DrawingMode)
    End Sub

End Class
