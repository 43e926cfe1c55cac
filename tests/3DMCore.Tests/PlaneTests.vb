Imports Xunit
Imports _3DMCore

Public Class PlaneTests

    ' The plane z = 0, built from (0,1,0), (0,0,0) and (1,0,0): the point (30, 40, 50) projects
    ' straight down onto it, at (30, 40, 0).
    <Fact>
    Public Sub ProjectOrthoLandsOnThePlane()
        Dim pl As New Plane("p", Nothing, 0, New BaseLyr.Vector3F(0, 1, 0), New BaseLyr.Vector3F(0, 0, 0), New BaseLyr.Vector3F(1, 0, 0), 100)
        Dim q As BaseLyr.Vector3F = pl.ProjectOrtho(New BaseLyr.Vector3F(30, 40, 50))
        Assert.Equal(30.0F, q.x, 3)
        Assert.Equal(40.0F, q.y, 3)
        Assert.Equal(0.0F, q.z, 3)
    End Sub

    ' The vertical plane y = 0, edges along x and z: the diagonal (10,0,20)-(60,0,80) gives the
    ' other two corners (60,0,20) and (10,0,80).
    <Fact>
    Public Sub SetLimitsOnAVerticalPlaneGivesTheRectangleCorners()
        Dim pl As New Plane("p", Nothing, 0, New BaseLyr.Vector3F(0, 0, 1), New BaseLyr.Vector3F(0, 0, 0), New BaseLyr.Vector3F(1, 0, 0), 100)
        pl.SetLimits(New BaseLyr.Vector3F(10, 0, 20), New BaseLyr.Vector3F(60, 0, 80))
        Assert.Equal(60.0F, pl.v2.x, 3)
        Assert.Equal(0.0F, pl.v2.y, 3)
        Assert.Equal(20.0F, pl.v2.z, 3)
        Assert.Equal(10.0F, pl.v4.x, 3)
        Assert.Equal(0.0F, pl.v4.y, 3)
        Assert.Equal(80.0F, pl.v4.z, 3)
    End Sub

    ' Segments on the x axis where q starts outside p = (0 to 10) and ends inside it: q from -5 to
    ' 5 overlaps p from 5 back to 0, and q from 15 to 5, the other way, from 5 to 10.
    <Fact>
    Public Sub ASegmentEndingInsideAnotherOverlapsItUpToTheEndItPasses()
        Dim x = Function(v As Single) New BaseLyr.Vector3F(v, 0, 0)
        For Each c In {(-5.0F, 5.0F, 0.0F), (15.0F, 5.0F, 10.0F)}
            Dim i As Intersection = UtilModel.FindIntersection(x(0), x(10), x(c.Item1), x(c.Item2))
            Assert.Equal((5.0F, c.Item3), (i.Point(0).x, i.Point(1).x))
        Next
    End Sub

End Class
