Imports System.Windows.Forms
Imports Xunit
Imports _3DMCore

Public Class SectionShapeTests

    ' A custom reinforcement of one 20 bar and four 16 bars on a rebar line, set up as a frame's
    ' segment does (TDBGeometryFrame: SetFromCustom on each line). The line spreads the five bars
    ' symmetrically: two 16, the 20 in the middle, two 16.
    <Fact>
    Public Sub CustomBarsKeepEveryBarInSymmetricOrder()
        Dim line As New SectionShapeRebarLine("L", 0, 0, 100, 0)
        Dim custom As New LongitudinalCustomReinforcementCollection
        custom.Add(New LongitudinalCustomReinforcement(Nothing, Nothing, "1F20+4F16", 0, 500, 0))
        line.SetFromCustom(0, 250, custom)
        Dim diameters As New List(Of Integer)
        For Each r As Rebar In line.Rebars
            diameters.Add(r.Diameter)
        Next
        Assert.Equal({16, 16, 20, 16, 16}, diameters.ToArray())
    End Sub

    ' An FRP strip line 100 long with two groups of strips 2 wide: two of area 1.5 and three of
    ' area 4. Each strip keeps its group's area, 15 in all.
    <Fact>
    Public Sub FibreLineStripsKeepTheirGroupsArea()
        Dim line As New SectionShapeFiberLine("F", -50, 25, 50, 25)
        line.SetFibers(2, {2, 3}, {2, 2}, {1.5F, 4})
        Dim areas As New List(Of Single)
        For Each fb As Fiber In line.Fibers
            areas.Add(fb.A)
        Next
        Assert.Equal({1.5F, 1.5F, 4, 4, 4}, areas.ToArray())
    End Sub

    ' A channel section 30 long with legs 10 thick, 50 wide and a web 5 thick, as the section
    ' editor builds it (New Section, then SetShape). By its three rectangles (legs 300 at x = 15,
    ' web 150 at x = 2.5, centroid 12.5): I2 = 2·(22500 + 300·2.5²) + 312.5 + 150·10² = 64062.5,
    ' and Z3 = 2·300·20 + 2·5·15·7.5 = 13125.
    <Fact>
    Public Sub ChannelSectionInertiaAndPlasticModulusMatchItsRectangles()
        Using f As New Form
            Dim m As Model = NewModel(f)
            m.DefaultModel()
            Dim s As New Section("C1", m)
            s.SetShape(New SectionShapeC())
            s.Dimensions(0) = 30
            s.Dimensions(1) = 50
            s.Dimensions(2) = 10
            s.Dimensions(3) = 5
            Assert.InRange(s.I2(), 64062.5F - 0.5F, 64062.5F + 0.5F)
            Assert.InRange(s.Z3Pos(), 13125.0F - 0.5F, 13125.0F + 0.5F)
        End Using
    End Sub

    ' A 30 x 50 section with covers 3, as the section editor builds it, with only the top row
    ' reinforced: ten 16 bars, 20.1 cm². With fc 20, fy 450, E 200000, epsc0 0.002, epscu 0.0035
    ' and epsu 0.01, omega = 20.1 / (30·47) · 450 / 20 = 0.321 puts the ultimate state in field 3,
    ' where the concrete edge at epscu sets the curvature: xi = 0.321 / 0.81 = 0.396 and
    ' ChiU = 0.0035 / (0.396 · 47) = 1.88e-4, positive like the curvatures of fields 1 and 2, in
    ' the plain rectangle as in the fibre one.
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub HeavilyReinforcedSectionHasPositiveUltimateCurvature(fibre As Boolean)
        Using f As New Form
            Dim m As Model = NewModel(f)
            m.DefaultModel()
            Dim s As New Section("R1", m)
            s.Composite = True
            If fibre Then s.SetShape(New SectionShapeRectangularSolidFiber()) Else s.SetShape(New SectionShapeRectangularSolid())
            Dim c As New ConcreteMaterial("C", m)
            c.fc = 20
            c.epsc0 = 0.002
            c.epscu = 0.0035
            Dim st As New SteelMaterial("S", m)
            st.fy = 450
            st.E = 200000
            st.epsu = 0.01
            s.Material = c
            s.MaterialReinforcement = st
            For Each r As SectionShapeRebarSet In s.RebarSets
                r.nGroups = 0
            Next
            s.RebarSets(1).nGroups = 1
            s.RebarSets(1).Number = {10}
            s.RebarSets(1).Diameter = {16}
            Dim mpos, mneg, chiUPos, chiUNeg As Single
            s.Shape.ClosedFormM(s, 0, 0, False, mpos, mneg, chiUPos, chiUNeg, 0)
            Assert.InRange(chiUPos, 0.000183F, 0.000193F)
        End Using
    End Sub

End Class
