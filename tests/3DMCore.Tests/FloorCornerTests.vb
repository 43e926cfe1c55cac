Imports System.Windows.Forms
Imports Xunit
Imports _3DMCore

Public Class FloorCornerTests

    ' A corner with two stored directions, 3° and 120°, as ModelMesher stores them (degrees, from
    ' TDBAdvancedIntersection.ComputeAngle). A line leaving the corner at 357° is 6° from the first
    ' one, so DataFile takes the quality stored at 3°.
    <Fact>
    Public Sub CornerQualityNearestAcrossTheZeroDirectionIsFound()
        Using f As New Form
            Dim m As Model = NewModel(f)
            m.DefaultModel()
            Dim qs As New CornerAdvancedQualityCollection
            qs.Add(New CornerAdvancedQuality(New TDBAdvancedIntersection(CType(Nothing, TDBIntersectionInfo)) With {.Angle = 3.0F}))
            qs.Add(New CornerAdvancedQuality(New TDBAdvancedIntersection(CType(Nothing, TDBIntersectionInfo)) With {.Angle = 120.0F}))
            Dim r As Double = 357.0 * Math.PI / 180.0
            Dim pl As New PerimetralLine(New Node(m, 1, 0, CSng(100 * Math.Cos(r)), CSng(100 * Math.Sin(r)), 0), New Node(m, 2, 0, 0, 0, 0))
            Assert.Equal(3.0F, qs.Find(New BaseLyr.Vector2F(0, 0), pl).Angle)
        End Using
    End Sub

    ' A 400 x 300 floor polygon with its four corners: in a one-way texture, corner edge 0 carries
    ' the half of the floor beside it, 400 x 150.
    <Fact>
    Public Sub SingleAreaOfARectangleEdgeIsTheHalfBesideIt()
        Using f As New Form
            Dim m As Model = NewModel(f)
            m.DefaultModel()
            Dim e As New BodyElementary With {.nNodes = 4, .nCornerNodes = 4}
            e.Node = {New Node(m, 1, 0, 0, 0, 0), New Node(m, 2, 0, 400, 0, 0), New Node(m, 3, 0, 400, 300, 0), New Node(m, 4, 0, 0, 300, 0)}
            For i As Integer = 0 To 3
                e.CornerIndex(i) = i
            Next
            Assert.Equal(60000.0, e.CornerEdgeSingleArea(0), 0)
        End Using
    End Sub

    ' A custom texture, as a saved body reads it, on a 400 x 300 floor polygon with edges 0 and 1
    ' loaded: each takes its length over the loaded length, 400/700 and 300/700.
    <Fact>
    Public Sub CustomTextureOfAFloorPolygonSharesItsLoadedEdgesByLength()
        Using f As New Form
            Dim m As Model = NewModel(f)
            m.DefaultModel()
            Dim e As New BodyElementary(New Body(m, m.Elements.Walls(0)) With {.nNodes = 4}) With {.nNodes = 4, .nCornerNodes = 4}
            e.Node = {New Node(m, 1, 0, 0, 0, 0), New Node(m, 2, 0, 400, 0, 0), New Node(m, 3, 0, 400, 300, 0), New Node(m, 4, 0, 0, 300, 0)}
            For i As Integer = 0 To 3
                e.CornerIndex(i) = i
            Next
            Dim t As New FloorTexture(e)
            t.CustomEdgeQuota(0) = 1 : t.CustomEdgeQuota(1) = 1
            Assert.True(t.SetType(FloorTexture.TextureTypes.Custom))
            Assert.Equal(4 / 7, t.CustomEdgeQuota(0), 4)
            Assert.Equal(3 / 7, t.CustomEdgeQuota(1), 4)
        End Using
    End Sub

    ' The same 400 x 300 rectangle drawn as a vault on a plan: edge 0 carries the half beside it,
    ' 400 x 150.
    <Fact>
    Public Sub SingleAreaOfARectangleVaultEdgeIsTheHalfBesideIt()
        Using f As New Form
            Dim m As Model = NewModel(f)
            m.DefaultModel()
            Dim plan As New TDBPlan(m, New ExPictureBox, Nothing, 0, f, New ToolStripButton, New ToolStripButton, New ToolStripButton, Nothing)
            Dim v As New TDBVault(plan, "v")
            v.AddPoint(0, 0) : v.AddPoint(400, 0) : v.AddPoint(400, 300) : v.AddPoint(0, 300)
            v.CreateEdges()
            Assert.Equal(60000.0, v.EdgeSingleArea(0), 0)
        End Using
    End Sub

    ' A 400 x 200 floor on a plan: in a one-way texture, edge 0 carries the half of the floor
    ' beside it, 400 x 100.
    <Fact>
    Public Sub SingleAreaOfAPlanFloorEdgeIsTheHalfBesideIt()
        Using f As New Form
            Dim m As Model = NewModel(f)
            m.DefaultModel()
            Dim fl As New TDBFloor(New TDBPlan(m, Nothing, New TDBFloorLevel(m, 300), 0, Nothing, Nothing, Nothing, Nothing, Nothing), "")
            fl.AddPoint(0, 0)
            fl.AddPoint(400, 0)
            fl.AddPoint(400, 200)
            fl.AddPoint(0, 200)
            fl.CreateEdges()
            Assert.Equal(40000.0, fl.EdgeSingleArea(0), 0)
        End Using
    End Sub

End Class
