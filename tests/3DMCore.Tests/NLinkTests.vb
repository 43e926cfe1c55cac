Imports System.Windows.Forms
Imports Xunit
Imports BaseLyr
Imports _3DMCore

Public Class NLinkTests

    ' A link on wall 0 from (500, 0, 0) back to the origin, along -X: its local x is global -X,
    ' local y global Y as for a link along +X, and local z their product, -Z.
    <Fact>
    Public Sub LinkAlongNegativeXOnWallZeroHasAFullFrame()
        Using f As New Form
            Dim m As Model = NewModel(f)
            m.DefaultModel()
            Dim w As Surface = m.Elements.Walls(0)
            Assert.Equal(0, w.ModelIndex)
            Dim lk As New NLink(m, w)
            lk.Node = {New Node(m, 1, 0, 500, 0, 0), New Node(m, 2, 0, 0, 0, 0)}
            lk.CalculateDirection()
            Dim rs As ReferenceSystem = lk.MainReferenceSystem
            ' The frame is stored in wall 0's frame (MakeParent): its axes are taken back to global.
            Dim gx As Vector3F = If(rs.Parent Is Nothing, rs.DirX, rs.Parent.ConvertDispToGlobal(rs.DirX))
            Dim gy As Vector3F = If(rs.Parent Is Nothing, rs.DirY, rs.Parent.ConvertDispToGlobal(rs.DirY))
            Dim gz As Vector3F = If(rs.Parent Is Nothing, rs.DirZ, rs.Parent.ConvertDispToGlobal(rs.DirZ))
            Assert.Equal((-1.0F, 0.0F, 0.0F), (CSng(Math.Round(gx.x, 4)), CSng(Math.Round(gx.y, 4)), CSng(Math.Round(gx.z, 4))))
            Assert.Equal((0.0F, 1.0F, 0.0F), (CSng(Math.Round(gy.x, 4)), CSng(Math.Round(gy.y, 4)), CSng(Math.Round(gy.z, 4))))
            Assert.Equal((0.0F, 0.0F, -1.0F), (CSng(Math.Round(gz.x, 4)), CSng(Math.Round(gz.y, 4)), CSng(Math.Round(gz.z, 4))))
        End Using
    End Sub

End Class
