Imports System.IO
Imports System.Windows.Forms
Imports _3DMCore
Imports _3DMGeoCore

Public Class ModelGeoTests

    ' The bearing capacity with every correction factor off: the weight, cohesion and overburden
    ' terms alone (kN, cm; phi in radians; the foundation base at depth D in the one layer).
    Private Shared Function Carico(g As ModelGeo, drenato As Boolean, c As Single, phi As Single, B As Single, D As Single, ByRef r As ReportSLUgeoA) As Single
        g.ApplyDimensionReductionInNonSeismicSluGeoA = False
        g.ApplyPunzonamentoCorrectionInNonSeismicSluGeoA = False
        g.ApplyFormaCorrectionInNonSeismicSluGeoA = False
        g.ApplyProfonditaPianoPosaCorrectionInNonSeismicSluGeoA = False
        g.ApplyInclinazioneCaricoCorrectionInNonSeismicSluGeoA = False
        g.ApplyInclinazionePianoCampagnaCorrectionInNonSeismicSluGeoA = False
        g.ApplyInclinazionePianoPosaCorrectionInNonSeismicSluGeoA = False
        r = New ReportSLUgeoA("", g.model)
        Dim s As Stratigrafia = g.Stratigrafie(0)
        Return g.CaricoLimite(500, B, D, drenato, 100, 0, 0, 0, 0, False, g.CalcoloCapPortRalsalix, 0, 0, 1, s, g.Terreni(0), c, phi, 0, 0, False, 0, r)
    End Function

    <Fact>
    Public Sub SoilAndStratigraphyReadBackGiveTheBearingCapacityOfTheirInput()
        Using f As New Form
            Dim m As Model = TestModel.NewModel(f)
            Dim g As New ModelGeo(m, True)
            Dim t As Terreno = g.Terreni(0)
            t.Gamma = 0.00002F : t.Phi = 28 : t.C = 0.001F
            CType(CType(g.Stratigrafie(0), Stratigrafia).Strati(0), Strato).Hinf = 1500
            g.Approccio = ModelGeo.ApproccioEnum.Due
            g.CalcoloCedCND = ModelGeo.CalcoloCedCNDEnum.PadfieldSharrock
            g.TempoCD = 30
            Dim fn As String = Path.GetTempFileName()
            g.ReindexObjects()
            Using fs As New FileStream(fn, FileMode.Create)
                g.Serialize(fs)
            End Using
            Dim g2 As New ModelGeo(m, False)
            Using fs As New FileStream(fn, FileMode.Open)
                g2.inSerialize(fs)
            End Using
            File.Delete(fn)

            Assert.Equal(1, g2.Terreni.Count)
            Assert.Equal(1, g2.Stratigrafie.Count)
            Dim t2 As Terreno = g2.Terreni(0)
            Dim st As Strato = CType(g2.Stratigrafie(0), Stratigrafia).Strati(0)
            Assert.Same(t2, st.Terreno)
            Assert.Equal(1500.0F, st.Hinf)
            Assert.Equal(New Single() {0.00002F, 28, 0.001F}, New Single() {t2.Gamma, t2.Phi, t2.C})
            Assert.Equal(ModelGeo.ApproccioEnum.Due, g2.Approccio)
            Assert.Equal(ModelGeo.CalcoloCedCNDEnum.PadfieldSharrock, g2.CalcoloCedCND)
            Assert.Equal(30.0F, g2.TempoCD)

            ' B 200, base at 100: q = gamma D, and the factors of phi.
            Dim phi As Single = CSng(t2.Phi * Math.PI / 180)
            Dim r As ReportSLUgeoA = Nothing
            Dim qlim As Single = Carico(g2, True, t2.C, phi, 200, 100, r)
            Dim Nq As Double = Math.Tan(Math.PI / 4 + phi / 2) ^ 2 * Math.Exp(Math.PI * Math.Tan(phi))
            Dim Nc As Double = (Nq - 1) / Math.Tan(phi)
            Dim Ng As Double = 2 * (Nq + 1) * Math.Tan(phi)
            Dim expected As Double = 0.5 * t2.Gamma * 200 * Ng + t2.C * Nc + t2.Gamma * 100 * Nq
            Assert.Equal(expected, qlim, 6)
            Assert.Equal(1, r.formula)
        End Using
    End Sub

    <Fact>
    Public Sub UndrainedBearingCapacityAddsTheOverburdenToCuTimesPiPlusTwo()
        Using f As New Form
            Dim m As Model = TestModel.NewModel(f)
            Dim g As New ModelGeo(m, True)
            Dim t As Terreno = g.Terreni(0)
            Dim r As ReportSLUgeoA = Nothing
            Dim qlim As Single = Carico(g, False, 0.005F, 0, 200, 100, r)
            Assert.Equal(0.005 * (Math.PI + 2) + t.Gamma * 100, qlim, 5)
            Assert.Equal(5, r.formula)
        End Using
    End Sub

    <Fact>
    Public Sub DrainedBearingCapacityWithoutFrictionKeepsTheOverburden()
        Using f As New Form
            Dim m As Model = TestModel.NewModel(f)
            Dim g As New ModelGeo(m, True)
            Dim t As Terreno = g.Terreni(0)
            Dim r As ReportSLUgeoA = Nothing
            ' phi 0: Nq = 1, Nc = pi + 2 and Ng = 0, so the same load as the undrained formula.
            Dim qlim As Single = Carico(g, True, 0.005F, 0, 200, 100, r)
            Assert.Equal(1.0F, r.Nq)
            Assert.Equal(0.005 * (Math.PI + 2) + t.Gamma * 100, qlim, 5)
        End Using
    End Sub

End Class
