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

End Class
