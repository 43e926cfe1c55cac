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

    ' A stratigraphy of g whose layer i of soil s(i) runs from top(i) to top(i + 1) (cm).
    Private Shared Function Profilo(g As ModelGeo, top As Single(), s As Terreno()) As Stratigrafia
        Dim p As New Stratigrafia("S", g.model, g)
        p.Strati.Clear()
        For i As Integer = 0 To s.Length - 1
            p.Strati.Add(New Strato("", g.model, g) With {.Terreno = s(i), .Hsup = top(i), .Hinf = top(i + 1)})
        Next
        Return p
    End Function

    ' Under a footing 1 m deep the soil counts from the footing base: the homogenised soil of the
    ' bearing check is taken from D to D + Hsignificativa, and the settlements are those of a
    ' footing at ground level on the same soil below the base.
    <Fact>
    Public Sub TheSoilBelowAFootingCountsFromItsBase()
        Using f As New Form
            Dim m As Model = TestModel.NewModel(f)
            Dim g As New ModelGeo(m, True)
            Dim t1 As Terreno = g.Terreni(0)
            Dim t2 As New Terreno("T2", m, g) With {.Phi = 20}
            Dim t3 As New Terreno("T3", m, g) With {.Phi = 10}
            t1.Phi = 30
            ' 1.5 m at 20 degrees and 0.5 m at 10 degrees between 1 and 3 m.
            Assert.Equal(17.5, g.TerrenoVerificaSLU(Profilo(g, {0, 100, 250, 400}, {t1, t2, t3}), 100, 200).Phi, 4)

            t1.Eed = 0.5F : t1.PSCedIniziale = 0.4F : t1.PSCedConsolidamento = 0.6F
            Dim deep As Stratigrafia = Profilo(g, {0, 1000}, {t1})
            Dim flat As Stratigrafia = Profilo(g, {0, 900}, {t1})
            Dim w1 As Single = g.CedimentoEdometrico(200, 500, 100, 50000, 0, deep, 0, 0, New ReportSLE("", m, g))
            Dim w0 As Single = g.CedimentoEdometrico(200, 500, 0, 50000, 0, flat, 0, 0, New ReportSLE("", m, g))
            Assert.True(w0 > 0)
            Assert.Equal(1.0, w1 / w0, 4)
            w1 = g.CedimentoPadfieldSharrock(200, 500, 100, 50000, 0, deep, 0, 0, New ReportSLE("", m, g))
            w0 = g.CedimentoPadfieldSharrock(200, 500, 0, 50000, 0, flat, 0, 0, New ReportSLE("", m, g))
            Assert.True(w0 > 0)
            Assert.Equal(1.0, w1 / w0, 4)
        End Using
    End Sub

    ' The time factors of the settlements grow by 0.2 per log cycle (base 10) of the time in
    ' years: Schmertmann from 0.1 years, Burland and Burbidge from 3 years.
    <Fact>
    Public Sub TheSettlementTimeFactorsGrowPerTenfoldTime()
        Using f As New Form
            Dim m As Model = TestModel.NewModel(f)
            Dim g As New ModelGeo(m, True)
            Dim t As Terreno = g.Terreni(0)
            t.E = 1 : t.Nspt = 10
            Dim s As Stratigrafia = Profilo(g, {0, 1000}, {t})
            Dim r As New ReportSLE("", m, g)
            g.CedimentoSchmertmann(s, 200, 500, 100, 50000, 1, r)
            Assert.Equal(1.2, r.C2, 5)
            r = New ReportSLE("", m, g)
            g.CedimentoBurlandBurbidge(s, 200, 500, 100, 50000, 30, r)
            Assert.Equal(1.5, r.C3, 5)
        End Using
    End Sub

End Class
