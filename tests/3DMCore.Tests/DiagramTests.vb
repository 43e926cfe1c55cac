Imports Xunit
Imports BaseLyr
Imports _3DMCore

Public Class DiagramTests

    ' A diagram as a frame or panel draws it (SetPosition, then UpdatePoints with the view's
    ' scale) along a base line 10 long on x, drawn upwards along y.
    Private Function NewDiagram(d0 As Single, d1 As Single, scale As Single) As Diagram
        Dim d As New Diagram(2, CType(Nothing, Model), "")
        d.Abscissa.Data(0) = 0
        d.Abscissa.Data(1) = 1
        d.Data.Data(0) = d0
        d.Data.Data(1) = d1
        d.SetPosition(New Vector3F(0, 0, 0), New Vector3F(10, 0, 0), New Vector3F(0, 1, 0))
        d.UpdatePoints(scale)
        Return d
    End Function

    ' A constant value 2 drawn at scale 0.5 fills the rectangle 10 x 1: its area in data units is
    ' 10 x 2 = 20, and its centre is the rectangle's, (5, 0.5), whatever the scale.
    ' Values 2 and -2 make two triangles of 5 each, crossing the base line at x = 5: area 10.
    <Fact>
    Public Sub DiagramAreaAndCentreAreThoseOfTheDrawnShape()
        Dim d As Diagram = NewDiagram(2, 2, 0.5F)
        Assert.Equal(20.0F, d.Area, 3)
        Assert.Equal(5.0F, d.GCentre.x, 3)
        Assert.Equal(0.5F, d.GCentre.y, 3)

        d = NewDiagram(2, -2, 1)
        Assert.Equal(10.0F, d.Area, 3)
        Assert.Equal(5.0F, d.GCentre.x, 3)
    End Sub

    ' A vertical line through the origin, from (0, -2) to (0, 4), scaled by its x extent, which is
    ' 0: the line is left as it is, not turned into NaN.
    <Fact>
    Public Sub VerticalLineNormalizedOnXKeepsItsPoints()
        Dim vd As New VectorialDrawing
        Dim el As VectorialDrawingElement = vd.AddPolyline(0)
        vd.AddVertex(0, -2)
        vd.AddVertex(0, 4)
        vd.Normalize(VectorialDrawing.NormalizationType.OnlyX)
        Assert.Equal(0.0F, el.points(0).x)
        Assert.Equal(-2.0F, el.points(0).y)
        Assert.Equal(4.0F, el.points(1).y)
    End Sub

    ' Likewise a horizontal line through the origin, from (-2, 0) to (4, 0), scaled by its y extent.
    <Fact>
    Public Sub HorizontalLineNormalizedOnYKeepsItsPoints()
        Dim vd As New VectorialDrawing
        Dim el As VectorialDrawingElement = vd.AddPolyline(0)
        vd.AddVertex(-2, 0)
        vd.AddVertex(4, 0)
        vd.Normalize(VectorialDrawing.NormalizationType.OnlyY)
        Assert.Equal(-2.0F, el.points(0).x)
        Assert.Equal(0.0F, el.points(0).y)
    End Sub

End Class
