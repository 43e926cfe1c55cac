Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports _3DMCore

Public Class RegulationITA18Tests

    Private Function NTC2018(m As Model) As RegulationITA18
        For i As Integer = 0 To m.Regulations.Count - 1
            If TypeOf m.Regulations(i) Is RegulationITA18 Then Return CType(m.Regulations(i), RegulationITA18)
        Next
        Return Nothing
    End Function

    ' A site given by coordinates that fall on a point of the hazard grid (res/geo: spe_idx.dat lists
    ' the points, spe.dat their ag, F0 and Tc for the nine return periods), with the three nearest
    ' points of the other quadrants 0.05° away: the site takes the values of its own point, as the
    ' model settings show them when the user types the coordinates (UpdateLocationSetting).
    <Fact>
    Public Sub SiteOnAGridPointTakesThatPointsSpectrum()
        Using f As New Form
            Dim m As Model = NewModel(f)
            m.DefaultModel()
            Dim geo As String = BaseLyr.BaseMain.ApplicationDataFolder & "res/geo/"
            ' South-west, north-west, south-east, and the site itself (north-east quadrant).
            Dim points As Integer()() = {New Integer() {4545000, 920000}, New Integer() {4555000, 920000},
                                          New Integer() {4545000, 930000}, New Integer() {4550000, 925000}}
            Using idx As New BinaryWriter(File.Create(geo & "spe_idx.dat"))
                For p As Integer = 0 To 3
                    idx.Write(p + 1)
                    idx.Write(points(p)(0))
                    idx.Write(points(p)(1))
                Next
                idx.Write(0)
            End Using
            ' ag in 1/100000 g, F0 and Tc in 1/10000: the site's point has ag 0.2 g, F0 2.5, Tc 0.3 s
            ' in every slot, the others ag 0.1 g, F0 2.4, Tc 0.25 s.
            Using spe As New BinaryWriter(File.Create(geo & "spe.dat"))
                For p As Integer = 0 To 3
                    For slot As Integer = 0 To 8
                        spe.Write(If(p = 3, 20000, 10000))
                        spe.Write(If(p = 3, 25000, 24000))
                        spe.Write(If(p = 3, 3000, 2500))
                    Next
                Next
            End Using
            Dim reg As RegulationITA18 = NTC2018(m)
            Dim site As New LocationData
            site.SetCoordinates(45.5F, 9.25F)

            reg.UpdateLocationSetting(site, Nothing, Nothing, True, Nothing)

            For slot As Integer = 0 To 8
                Assert.Equal(0.2F, reg.ag(slot), 4)
                Assert.Equal(2.5F, reg.f0(slot), 4)
                Assert.Equal(0.3F, reg.tc(slot), 4)
            Next
            Assert.Equal(0.2F, reg.ag_475, 4)
        End Using
    End Sub

    ' The user lengthens the nominal life from 50 to 100 years (model settings, NTC 2018): each
    ' limit state's return period follows, for SLV (10% in Cu·Vn) from 475 to 100 / -ln 0.9 = 949
    ' years.
    <Fact>
    Public Sub ReturnPeriodFollowsTheNominalLife()
        Using f As New Form
            Dim m As Model = NewModel(f)
            m.DefaultModel()
            Dim reg As RegulationITA18 = NTC2018(m)
            Dim slv As LimitStateDefinition = reg.LimitStateDefinitions.FindLimitState("SLV")
            reg.Vn = 100
            reg.Cu = 1

            For i As Integer = 0 To reg.LimitStateDefinitions.Count - 1
                reg.UpdateTr(reg.LimitStateDefinitions.LimitStateDefinitionCollection(i))
            Next

            Assert.Equal(949.1F, slv.Tr, 1)
        End Using
    End Sub

    ' An existing building's FeB32k bars yield at 315 N/mm² (31.5 kN/cm²), and Fe 510 structural
    ' steel picked in the steel combo at 355 N/mm², whatever type the material had before (NTC 2018
    ' SetSteel, as the materials form calls it on a change of type).
    <Fact>
    Public Sub SteelTypesTakeTheirYieldStrength()
        Using f As New Form
            Dim m As Model = NewModel(f)
            m.DefaultModel()
            Dim reg As RegulationITA18 = NTC2018(m)

            Dim bars As New SteelMaterial("FeB32k", m, reg)
            bars.NewMaterial = False
            bars.SteelType = RegulationITA18.SteelTypeEnum.FeB32k
            reg.SetSteel(bars)
            Assert.Equal(31.5F, bars.fyk, 3)

            Dim profile As New SteelMaterial("Fe 510", m, reg, "", "", SteelMaterial.SteelPurpose.SteelWorks)
            profile.SteelType = RegulationITA18.SteelTypeEnum.Fe510
            reg.SetSteel(profile)
            Assert.Equal(35.5F, profile.fyk, 3)
        End Using
    End Sub

End Class
