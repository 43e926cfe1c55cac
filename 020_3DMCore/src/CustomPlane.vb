' Builds one flat rectangular face that stands vertically on the segment between two points in
' plan, running from the lower to the higher of their heights, and draws it as a textured polygon.
' The constructor reduces the two points to a unit horizontal direction v, a plan origin, the
' range of positions along v and the range of heights. UpdatePolygons rebuilds the four corners
' from those values alone and passes them to the polygon. InitPolygon only replaces the polygon;
' the stored model is kept.
Option Strict Off
Option Explicit On

Imports BaseLyr
Imports BaseLyr.UtilBase
Imports dxi.DXiView
Public Class CustomPlane
    ''' <summary>
    ''' Read again by UpdatePolygons to decide whether to draw.
    ''' </summary>
    Private Model As Model

    Public Polygon As Polygon                 'poligoni che compongono la faccia 

    ''' <summary>
    ''' Unit direction in plan from p0 to p1; z is dropped, so the face is always vertical.
    ''' </summary>
    Private v As Vector3F
    ''' <summary>
    ''' Plan point where position 0 along v lies; each face point is this origin plus a position
    ''' times v.
    ''' </summary>
    Private OriginX As Single
    Private OriginY As Single
    ''' <summary>
    ''' Positions of the two input points measured along v, as returned by ScalarProduct.
    ''' </summary>
    Private VMin As Single
    Private VMax As Single
    Private ZMin As Single
    Private ZMax As Single
    ''' <summary>
    ''' Normal of the face, horizontal and at right angles to v.
    ''' </summary>
    Private dirz As Vector3F
    Private norm As Vector3F

    Private Texture As dxi.TextureWithScale                      'texture della faccia

    Public Sub New(ByVal m As Model, ByVal p0 As Vector3F, ByVal p1 As Vector3F, ByVal Texture_ As dxi.TextureWithScale)

        Model = m

        Polygon = New Polygon(Polygon.PolygonType.Face, Model, Nothing, Polygon.WhatsInSourceElementType.ElementDrawing, 4, "", False, System.Drawing.Color.Green, System.Drawing.Color.Black, False)

        Texture = Texture_
        v = New Vector3F((p1.x - p0.x), (p1.y - p0.y), 0)
        v.Normalize()
        dirz = New Vector3F(0, 0, 1.0F)
        norm = v.CrossProduct(dirz)

        VMin = Min(p0.ScalarProduct(v), p1.ScalarProduct(v))
        VMax = Max(p0.ScalarProduct(v), p1.ScalarProduct(v))
        ZMin = Min(p0.z, p1.z)
        ZMax = Max(p0.z, p1.z)
        Dim deltaX As Single
        Dim deltaY As Single
        ' Both branches set the origin so that origin plus VMin times v gives back the input point
        ' with the smaller position along v. For p0 = (2,1) and p1 = (2,3), v = (0,1), VMin = 1
        ' and VMax = 3, so the origin is (2,0).
        If p0.ScalarProduct(v) < p1.ScalarProduct(v) Then
            deltaX = VMin * v.x
            deltaY = VMin * v.y
            OriginX = p0.x - deltaX
            OriginY = p0.y - deltaY
        Else
            Dim deltaX1 As Single
            Dim deltaY1 As Single
            deltaX1 = VMin * v.x
            deltaY1 = VMin * v.y
            OriginX = p0.x - deltaX1
            OriginY = p0.y - deltaY1
        End If
    End Sub

    Public Sub InitPolygon(ByVal m As Model)
        Polygon = New Polygon(Polygon.PolygonType.Face, m, Nothing, Polygon.WhatsInSourceElementType.ElementDrawing, 4, "", False, System.Drawing.Color.Green, System.Drawing.Color.Black, False)
    End Sub

    Public Sub UpdatePolygons()

        ' Nothing is drawn while the computational model is shown or before the DirectX device
        ' exists.
        If Not Model.ShowComputationalModel AndAlso Model.UI.DXView.device IsNot Nothing Then
            Dim MyNode(3) As Single
            Dim MyNode1(3) As Single
            Dim MyNode2(3) As Single

            ' Corners go bottom start, bottom end, top end, top start; for the example above they
            ' are (2,1,ZMin), (2,3,ZMin), (2,3,ZMax) and (2,1,ZMax).
            MyNode(0) = VMin * v.x + OriginX
            MyNode(1) = VMax * v.x + OriginX
            MyNode(2) = VMax * v.x + OriginX
            MyNode(3) = VMin * v.x + OriginX

            MyNode1(0) = VMin * v.y + OriginY
            MyNode1(1) = VMax * v.y + OriginY
            MyNode1(2) = VMax * v.y + OriginY
            MyNode1(3) = VMin * v.y + OriginY

            MyNode2(0) = ZMin
            MyNode2(1) = ZMin
            MyNode2(2) = ZMax
            MyNode2(3) = ZMax

            ' Width and height of the face go in with the normal and texture.
            Polygon.Update(MyNode, MyNode1, MyNode2, VMax - VMin, ZMax - ZMin, norm, Texture,
                                  MaterialEnum.ShortFiberedMat, Nothing, False, False, Nothing, True, 50, True, True)

        End If


    End Sub

End Class
