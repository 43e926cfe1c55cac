Imports System.Windows.Forms
Imports Xunit
Imports _3DMCore

Public Class FrameSegmentTests

    ' A beam 600 long on a wall, with the model's first frame template (Beam2D: interaction on,
    ' one flex spring per segment), divided in 3: half segments at the ends, so the segments run
    ' 0-150, 150-450 and 450-600. Its computational nodes are its own end nodes, as after meshing.
    Private Function NewBeam(m As Model) As Frame
        m.DefaultModel()
        m.AddLevel(300)
        Dim w As Wall = m.Elements.AddWall(1, False)
        w.CreateReferenceSystem(0, 0, 0, 1, 0, 0, 0, 0, 1)
        Dim n1 As New Node(m, 1, 0, 0, 0, 300)
        Dim n2 As New Node(m, 2, 0, 600, 0, 300)
        Dim fr As Frame = w.AddFrame(1, n1, n2, Nothing, Nothing, CType(m.Elements.FrameTemplates(0), FrameTemplate), 3, 0, 0,
                                     Nothing, Frame.SectionOrientationEnum.Axis2, 0)
        fr.ComputationalNode = {n1, n2}
        Return fr
    End Function

    ' Each flex spring spans its own segment: its first point lies where the segment starts.
    <Fact>
    Public Sub FlexSpringsStartWhereTheirSegmentsStart()
        Using f As New Form
            Dim fr As Frame = NewBeam(NewModel(f))
            fr.GenerateSprings()
            Assert.Equal(3, fr.SpringsFlex1.Count)
            Assert.Equal(0.0F, fr.SpringsFlex1(0).Distance(0), 2)
            Assert.Equal(150.0F, fr.SpringsFlex1(1).Distance(0), 2)
            Assert.Equal(450.0F, fr.SpringsFlex1(2).Distance(0), 2)
            Assert.Equal(450.0F, fr.SpringsFlex1(1).Distance(1), 2)
        End Using
    End Sub

    ' The shear along the beam is blended between the two ends of the piece that holds the
    ' abscissa: 200 lies in piece 1 (150 to 450), 50 past its start.
    <Fact>
    Public Sub AbscissaIsMeasuredFromTheStartOfItsPiece()
        Using f As New Form
            Dim fr As Frame = NewBeam(NewModel(f))
            Dim seg As Integer
            Dim xp As Single
            fr.AbscissaInSegment(200, seg, xp)
            Assert.Equal(1, seg)
            Assert.Equal(50.0F, xp, 2)
        End Using
    End Sub

    ' With interaction the shear diagram holds a start and an end value for each of the 3
    ' segments, and each value gets its own abscissa: 0 and 0.25 for the first segment, 0.25 and
    ' 0.75 for the second, 0.75 and 1 for the third.
    <Fact>
    Public Sub ShearDiagramHasOneAbscissaPerValue()
        Using f As New Form
            Dim m As Model = NewModel(f)
            Dim fr As Frame = NewBeam(m)
            Dim frm As New frmElementResponse
            frm.CurrentAnalysis = CType(m.Elements.AUStatics(0), AUStatic)
            Dim h As New FrameHistory(frm, 1, fr, frm.CurrentAnalysis.ForceAnalysis)
            Dim x = h.GetForceYShearingAtStep(0, FrameHistory.DataType.Abscissa)
            Dim v = h.GetForceYShearingAtStep(0, FrameHistory.DataType.Data)
            Assert.Equal(6, v.NumOfData)
            Assert.Equal(v.NumOfData, x.NumOfData)
            Assert.Equal(0.25F, x.Data(2), 4)
            Assert.Equal(0.75F, x.Data(3), 4)
            Assert.Equal(1.0F, x.Data(5), 4)
        End Using
    End Sub

End Class
