Imports Xunit
Imports _3DMCore

Public Class WallGridTests

    ' A shown wall grid of 100 x 100 from the origin: a point 2 right and 3 above node (100, 0)
    ' picks that node, and a point 2 left and 3 below node (200, 100) picks that one; a point in
    ' the middle of a cell, 50 from every node, picks none.
    <Fact>
    Public Sub PointNearAGridNodePicksThatNode()
        Dim g As New WallGrid(Nothing)
        g.SetGrid(True, 0, 0, 100, 100)
        Dim n As WallGridNode = g.InspectNode(102, 3)
        Assert.Equal(100.0F, n.x)
        Assert.Equal(0.0F, n.y)
        n = g.InspectNode(198, 97)
        Assert.Equal(200.0F, n.x)
        Assert.Equal(100.0F, n.y)
        Assert.Null(g.InspectNode(150, 150))
    End Sub

End Class
