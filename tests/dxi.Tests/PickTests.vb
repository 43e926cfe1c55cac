Imports BaseLyr
Imports dxi
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D

''' <summary>
''' Picking on an 800 x 600 view looking down -Z at zoom 1, so one world unit is one pixel and the
''' origin sits at the centre (400, 300).
''' </summary>
Public Class PickTests
    Private Function TopView(ByRef m As Modeller) As DXiView
        Dim panel As New Panel With {.ClientSize = New Size(800, 600)}
        Dim cam As New Camera(panel, New Timer, New CameraSettings)
        cam.SetXY()
        cam.SetPosition(New Vector3F(0, 0, 50))
        Dim view As New DXiView
        view.Init(panel, cam, Nothing)
        view.CameraRender()
        m = New Modeller(view)
        Return view
    End Function

    <Fact>
    Public Sub RayUnderTheMouseHitsTheTriangleBelowItAndMissesBeside()
        Dim m As Modeller = Nothing
        Dim view As DXiView = TopView(m)
        ' Triangle (0,0)-(100,0)-(0,100) on z = 0 covers screen x 400..500, y 200..300.
        Dim p0 As New Vector3(0, 0, 0), p1 As New Vector3(100, 0, 0), p2 As New Vector3(0, 100, 0)
        Dim info As IntersectInformation
        Dim near, far As Vector3F

        near = view.Unproject(New Vector3F(420, 280, 0)) : far = view.Unproject(New Vector3F(420, 280, 1))
        Dim dir As Vector3F = far.Subtracted(near)
        Assert.True(Geometry.IntersectTri(p0, p1, p2, New Vector3(near.x, near.y, near.z), New Vector3(dir.x, dir.y, dir.z), info))
        Assert.Equal(20.0F, near.x + info.Dist * dir.x, 2)
        Assert.Equal(20.0F, near.y + info.Dist * dir.y, 2)

        near = view.Unproject(New Vector3F(480, 220, 0)) : far = view.Unproject(New Vector3F(480, 220, 1))
        dir = far.Subtracted(near)
        Assert.False(Geometry.IntersectTri(p0, p1, p2, New Vector3(near.x, near.y, near.z), New Vector3(dir.x, dir.y, dir.z), info))
    End Sub

    <Fact>
    Public Sub SnapIsCaughtWithinTenPixelsOnly()
        Dim m As Modeller = Nothing
        TopView(m)
        m.SnapsManager.AddIfNotPresent(100, 50, 0)
        ' (100, 50, 0) projects to (500, 250).
        Assert.Same(m.SnapsManager.Snaps(0), m.SnapsManager.FindHighlightedSnap(506, 244))
        Assert.Null(m.SnapsManager.FindHighlightedSnap(511, 250))
    End Sub
End Class
