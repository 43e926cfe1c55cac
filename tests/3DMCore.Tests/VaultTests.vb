Imports Xunit
Imports _3DMCore

Public Class VaultTests

    ' A barrel vault over (0,0)-(600,0) built with the full constructor, with diagonal ribs 12 thick
    ' and 15 wide: it keeps them, and so does its copy.
    <Fact>
    Public Sub AVaultKeepsTheDiagonalRibsItIsGiven()
        Dim pts As New BaseLyr.Vector2FCollection
        pts.Add(0, 0) : pts.Add(600, 0)
        Dim vp As New VaultProperties(VaultProperties.VaultShapeEnum.Barrel, pts, True, 0, 10, 10, 300, Nothing, False, 0, 0, True,
                                      VaultProperties.ThicknessLawEnum.Constant, 50, 12, 15, 5, 0.5, 0, 4)
        Dim c As New VaultProperties(vp)
        Assert.Equal((True, 12.0F, 15.0F), (vp.RibbedDiagonal, vp.DiagonalRibThickness, vp.DiagonalRibSize))
        Assert.Equal((True, 12.0F, 15.0F), (c.RibbedDiagonal, c.DiagonalRibThickness, c.DiagonalRibSize))
    End Sub

End Class
