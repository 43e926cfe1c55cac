Imports System.Windows.Forms
Imports BaseLyr
Imports BaseLyr.BaseMain
Imports _3DMCore
Imports ModelManagement

Public Class ModelDesignerTests

    ' Draws a plan line from a to b on the storey below the level at 300, as the plan builder does
    ' for two clicks (the coordinate panel hands over the wall template and the plumbing).
    Private Shared Function DrawLine(m As Model, a As TDBPoint, b As TDBPoint) As Boolean
        ModelDesigner.ClearTempNodes()
        ModelDesigner.TryAddNode(m, m.Levels(0), ModeOfUseEnum.DesignLineaDiPianta, True, a)
        ModelDesigner.TryAddNode(m, m.Levels(0), ModeOfUseEnum.DesignLineaDiPianta, True, b)
        Return ModelDesigner.TryAddElement(m, m.Levels(0), Nothing, ModeOfUseEnum.DesignLineaDiPianta, False, Nothing,
                                           PreFilterContextEnum.PlanBuild, {m.Elements.PanelTemplates(0), TDBDrawingTool.PlumbingType.Middle})
    End Function

    <Fact>
    Public Sub WallDrawnOnThePlanIsMeshedIntoPanels()
        Using f As New Form
            Dim m As Model = TestModel.NewModel(f)
            m.AddLevel(300)
            m.MeshLenCheck = True
            m.maxMeshLen = 100
            Assert.True(DrawLine(m, New TDBPoint(0, 0), New TDBPoint(400, 0)))
            Dim w As Wall = m.Elements.Walls(1)
            ModelMesher.UpdateModel(m, False, True)

            Assert.Equal(2, m.Elements.Walls.Count)
            Assert.Equal(12, w.Elements.Panels.Count)
            Dim area As Single = 0
            For Each p As _3DMCore.Panel In w.Elements.Panels
                area += (p.Node(1).x - p.Node(0).x) * (p.Node(3).z - p.Node(0).z)
            Next
            Assert.Equal(400.0F * 300.0F, area, 0)
        End Using
    End Sub

    <Fact>
    Public Sub LineOnTheSameAlignmentJoinsTheWallAndAnotherMakesANewOne()
        Using f As New Form
            Dim m As Model = TestModel.NewModel(f)
            m.AddLevel(300)
            Assert.True(DrawLine(m, New TDBPoint(0, 0), New TDBPoint(400, 0)))
            Assert.True(DrawLine(m, New TDBPoint(400, 0), New TDBPoint(700, 0)))
            Assert.Equal(2, m.Elements.Walls.Count)
            Assert.Equal(2, m.Elements.Walls(1).Traces.Count)
            Assert.True(DrawLine(m, New TDBPoint(700, 0), New TDBPoint(700, 500)))
            Assert.Equal(3, m.Elements.Walls.Count)
        End Using
    End Sub

    <Fact>
    Public Sub PolygonalSlabIsMadeOnlyWhenItsOutlineClosesOnTheFirstCorner()
        Using f As New Form
            Dim m As Model = TestModel.NewModel(f)
            m.AddLevel(300)
            ModelDesigner.ClearTempNodes()
            Dim made As New List(Of Boolean)
            For Each c As PointF In {New PointF(0, 0), New PointF(400, 0), New PointF(400, 300), New PointF(0, 300), New PointF(0, 0)}
                made.Add(ModelDesigner.TryAddElement(m, m.Levels(0), Nothing, ModeOfUseEnum.DesignSolaioPoligonale, True, New TDBPoint(c.X, c.Y),
                                                     PreFilterContextEnum.PlanBuild, {m.Elements.FloorTemplates(0)}))
            Next
            Assert.Equal({False, False, False, False, True}, made.ToArray())
            Dim sb As SimpleBody = CType(m.Elements.Walls(0), Surface).Elements.CBodies(0).Elements(0)
            Assert.Equal(4, sb.nNodes)
            Assert.Equal(400.0F * 300.0F, sb.Area, 0)
        End Using
    End Sub

    <Fact>
    Public Sub AColumnWhereTwoWallsCrossSplitsEachWallOnce()
        Using f As New Form
            Dim m As Model = TestModel.NewModel(f)
            m.AddLevel(300)
            ' Each wall has a second line, so cutting its first one leaves it in the model.
            Assert.True(DrawLine(m, New TDBPoint(0, 0), New TDBPoint(400, 0)))
            Assert.True(DrawLine(m, New TDBPoint(400, 0), New TDBPoint(700, 0)))
            Assert.True(DrawLine(m, New TDBPoint(200, -200), New TDBPoint(200, 200)))
            Assert.True(DrawLine(m, New TDBPoint(200, 200), New TDBPoint(200, 500)))
            Assert.Equal(3, m.Elements.Walls.Count)
            Assert.True(GFrameOperations.CheckElementCrossing(m, New TDBPoint(200, 0), m.BaseLevel, m.Levels(0), True))
            Assert.Equal(3, m.Elements.Walls(1).Traces.Count)
            Assert.Equal(3, m.Elements.Walls(2).Traces.Count)
        End Using
    End Sub

    ' Two wall points (x along the wall, y up) as the snaps of two clicks in the wall view.
    Private Shared Function Snaps(x0 As Single, y0 As Single, x1 As Single, y1 As Single) As List(Of SnapPoint)
        Dim l As New List(Of SnapPoint)
        For Each p As TDBPoint In {New TDBPoint(x0, y0), New TDBPoint(x1, y1)}
            Dim s As New SnapPoint
            s.SetSnap(SnapTypeEnum.MidlePoint, p)
            l.Add(s)
        Next
        Return l
    End Function

    <Fact>
    Public Sub ASurroundOnAnOpeningAcrossTwoLinesOfAWallKeepsEveryPieceOfItsFrame()
        Using f As New Form
            Dim m As Model = TestModel.NewModel(f)
            m.AddLevel(300)
            Assert.True(DrawLine(m, New TDBPoint(0, 0), New TDBPoint(400, 0)))
            Assert.True(DrawLine(m, New TDBPoint(400, 0), New TDBPoint(700, 0)))
            Dim o As TDBGeometryRegion = Nothing
            Assert.True(ModelDesigner.TryAddOpening(m, m.Levels(0), m.Elements.Walls(1), PreFilterContextEnum.WallContext, Snaps(300, 100, 500, 200), True, o))
            OpeningOperations.CreateFrameSurroundingOpening(o, m.Elements.FrameTemplates(0), False)
            ' The head and the sill cross the end of the first line at x 400, so each is two frames.
            Assert.Equal(6, o.Finishment.gframes.Count)
        End Using
    End Sub

    <Fact>
    Public Sub AnOpeningKeepsItsLintelWhenItsWallLineIsStretched()
        Using f As New Form
            Dim m As Model = TestModel.NewModel(f)
            m.AddLevel(300)
            Assert.True(DrawLine(m, New TDBPoint(0, 0), New TDBPoint(400, 0)))
            Dim t As Trace = m.Elements.Walls(1).Traces(0)
            Dim o As TDBGeometryRegion = Nothing
            Assert.True(ModelDesigner.TryAddOpening(m, m.Levels(0), m.Elements.Walls(1), PreFilterContextEnum.WallContext, Snaps(100, 0, 200, 250), True, o))
            OpeningOperations.CreateArchitraveOnOpening(o, 20, 20, m.Elements.FrameTemplates(0))
            Dim ends As List(Of SnapPoint) = Snaps(400, 0, 600, 0)
            Assert.True(TraceOperations.Strech(t, ends(0), ends(1), PreFilterContextEnum.MODEL))
            Dim copy As TDBGeometryRegion = Nothing
            For Each r As TDBGeometryRegion In m.Elements.Walls(1).Traces(0).Regions
                If r.IsOpening Then copy = r
            Next
            Assert.True(copy.Finishment IsNot Nothing AndAlso copy.Finishment.IsArchitrave)
        End Using
    End Sub

End Class