' Collects 2D shapes, each a VectorialDrawingElement, and edits the shape created most recently.
' AddPolyline and AddPolygon append a new element and make it current through last_element.
' AddVertex, Normalize and Scale act only on that element, so a shape must be created first or
' error 200 is raised. Map and Draw visit every element in insertion order and forward to its own
' Map or Draw, either projecting onto a VectorialDrawingMapped for 3D display or painting with
' GDI+.
Imports System.Drawing
Imports BaseLyr

Public Class VectorialDrawing

    ''' <summary>
    ''' Border is used for polylines; the Filling values choose the colour AddPolygon reads from
    ''' MainUISettings and stay on the element as dxcolor.
    ''' </summary>
    Public Enum DXMaterialColor
        Border = 0
        FillingTraction = 1
        FillingCompression = 2
        FillingRupture = 3
        FillingGeometricCrack = 4
        FillingInactive = 5
    End Enum
    Public Enum NormalizationType
        All = 0
        OnlyX = 1
        OnlyY = 2
        Max = 3
    End Enum

    Private Elements As VectorialDrawingElementCollection
    ''' <summary>
    ''' Target of AddVertex, Normalize and Scale; Nothing until the first AddPolyline or AddPolygon
    ''' call.
    ''' </summary>
    Private last_element As VectorialDrawingElement

    Sub New()
        Elements = New VectorialDrawingElementCollection()
    End Sub

    Public Function AddPolyline(ByVal color As Integer) As VectorialDrawingElement
        Dim result As VectorialDrawingElement = New VectorialDrawingElement(Me, False, color, DXMaterialColor.Border)
        Elements.Add(result)
        last_element = result
        Return result
    End Function

    Public Function AddPolyline(ByVal color As Color) As VectorialDrawingElement
        Return AddPolyline(color.ToArgb)
    End Function

    Public Function AddPolygon(ByVal dxcolor As DXMaterialColor) As VectorialDrawingElement
        Dim c As Integer

        ' For Border no case matches, so c keeps its default 0.
        Select Case dxcolor
            Case DXMaterialColor.FillingCompression
                c = MainUISettings.VDColorCompression.ToArgb
            Case DXMaterialColor.FillingTraction
                c = MainUISettings.VDColorTraction.ToArgb
            Case DXMaterialColor.FillingRupture
                c = MainUISettings.VDColorRupture.ToArgb
            Case DXMaterialColor.FillingGeometricCrack
                c = MainUISettings.VDColorGeometricCrack.ToArgb
            Case DXMaterialColor.FillingInactive
                c = MainUISettings.VDColorInactive.ToArgb
        End Select

        Dim result As VectorialDrawingElement = New VectorialDrawingElement(Me, True, c, dxcolor)
        Elements.Add(result)
        last_element = result
        Return result
    End Function

    Public Sub AddVertex(ByVal v As Vector3F)
        If last_element Is Nothing Then Error 200

        last_element.AddVertex(v)
    End Sub

    Public Sub AddVertex(ByVal x As Single, ByVal y As Single, Optional ByVal z As Single = 0)
        If last_element Is Nothing Then Error 200
        last_element.AddVertex(New Vector3F(x, y, z))
    End Sub

    ''' <summary>
    ''' Divides the current element's x and y by the largest absolute coordinates found on it; z is
    ''' untouched. With points (2,1) and (-4,0.5), maxx is 4 and maxy is 1: All gives (0.5,1) and
    ''' (-1,0.5), fitting each axis to -1..1 separately, while OnlyX and Max both divide by 4,
    ''' giving (0.5,0.25) and (-1,0.125) and keeping the aspect ratio.
    ''' </summary>
    Public Sub Normalize(ByVal norm_type As NormalizationType)

        If last_element Is Nothing Then Error 200

        Dim maxx = 0.0!
        Dim maxy = 0.0!
        Dim maxu As Single

        For Each v As Vector3F In last_element.points
            If v.x > maxx Then maxx = v.x
            If -v.x > maxx Then maxx = -v.x
            If v.y > maxy Then maxy = v.y
            If -v.y > maxy Then maxy = -v.y
        Next

        If maxx > maxy Then
            maxu = maxx
        Else
            maxu = maxy
        End If

        Select Case norm_type
            Case NormalizationType.All
                For Each v As Vector3F In last_element.points
                    ' A zero maximum means every value on that axis is 0, so skipping the division
                    ' leaves it unchanged.
                    If maxx <> 0 Then v.x /= maxx
                    If maxy <> 0 Then v.y /= maxy
                Next
            Case NormalizationType.OnlyX
                For Each v As Vector3F In last_element.points
                    If maxx <> 0 Then v.x /= maxx
                    If maxx <> 0 Then v.y /= maxx
                Next
            Case NormalizationType.OnlyY
                For Each v As Vector3F In last_element.points
                    If maxy <> 0 Then v.x /= maxy
                    If maxy <> 0 Then v.y /= maxy
                Next
            Case NormalizationType.Max
                For Each v As Vector3F In last_element.points
                    v.x /= maxu
                    v.y /= maxu
                Next
        End Select


    End Sub

    ''' <summary>
    ''' Multiplies only x and y of the current element's points by sf; z is not scaled.
    ''' </summary>
    Public Sub Scale(ByVal sf As Single)

        If last_element Is Nothing Then Error 200

        For Each v As Vector3F In last_element.points
            v.x *= sf
            v.y *= sf
        Next

    End Sub

    ''' <summary>
    ''' Each element adds a new mapped element to vdm, so mapping twice onto the same vdm adds the
    ''' shapes twice.
    ''' </summary>
    Public Sub Map(ByVal vdm As VectorialDrawingMapped, Optional ByVal Rotate As UtilBase.MappingRotation = UtilBase.MappingRotation.Rot0, Optional InverseCulling As Boolean = False)

        For Each el As VectorialDrawingElement In Elements
            el.Map(vdm, Rotate, InverseCulling)
        Next

    End Sub

    ''' <summary>
    ''' With the default limits ClipXMax is below ClipXMin, which each element reads as no clipping.
    ''' </summary>
    Public Sub Draw(ByVal gr As Graphics, ByVal origin As Vector2F, ByVal scale As Single, Optional ByVal ClipXMin As Single = 1, Optional ByVal ClipXMax As Single = -1, Optional ByVal ClipYMin As Single = 1, Optional ClipYMax As Single = -1)

        For Each el As VectorialDrawingElement In Elements
            el.Draw(gr, origin, scale, ClipXMin, ClipXMax, ClipYMin, ClipYMax)
        Next

    End Sub


End Class
