Imports System.Windows.Forms
Imports Xunit
Imports _3DMCore
Imports _3DMGeoCore
Imports _3DMGeoUI
Imports _3DMGeoUI.Tests.TestHost

Public Class GeoJobTests

    ' The geotechnics of a new NTC 2018 model, as 001 creates it (Main.CreateModel on the
    ' CreateGeoModel order), with a consistent clay entered in the soil editor and a stratigraphy
    ' of 8 m of it entered in the stratigraphy editor (both accepted with OK).
    Private Shared Function NewGeo(m As Model, ByRef soil As Terreno, ByRef st As Stratigrafia) As ModelGeo
        m.DefaultModel()
        m.CurrentRegulation = Regulation.RegulationType.ITA18
        Dim g As ModelGeo = CType(Main.CreateModel(m, True), ModelGeo)
        m.ThirdPartyModels.Add(g)
        Dim ft As frmEditTemplates = CType(Main.OpenFormats(m, g, 1), frmEditTemplates)
        Dim s As Terreno = Nothing
        Use(ft, Sub()
                    s = CType(ft.CreateNewFormat("Argilla"), Terreno)
                    ft.ShowDetails(True)
                    Ctl(Of ComboBox)(ft.ThirdPartyForm, "cbTipoTerreno").SelectedIndex = Terreno.TipoTerrenoEnum.ArgillaConsistente
                    Ctl(Of ToolStripButton)(ft, "ToolStripButton6").PerformClick()
                End Sub)
        Dim fs As frmEditTemplates = CType(Main.OpenFormats(m, g, 2), frmEditTemplates)
        Dim p As Stratigrafia = Nothing
        Use(fs, Sub()
                    p = CType(fs.CreateNewFormat("S1"), Stratigrafia)
                    fs.ShowDetails(True)
                    Ctl(Of cFormatInput)(fs.ThirdPartyForm, "cTerreno").SetFormat(s)
                    Ctl(Of UnitsControl)(fs.ThirdPartyForm, "ucH").Assign(800)
                    Ctl(Of Button)(fs.ThirdPartyForm, "ButtonAggiungi").PerformClick()
                    ' The new stratigraphy starts with a layer of the first soil: the user removes it.
                    Ctl(Of ListView)(fs.ThirdPartyForm, "ListViewStrati").Items(0).Selected = True
                    Ctl(Of Button)(fs.ThirdPartyForm, "ButtonElimina").PerformClick()
                    Ctl(Of ToolStripButton)(fs, "ToolStripButton6").PerformClick()
                End Sub)
        soil = s : st = p
        Return g
    End Function

    ' A 5 m line foundation under a wall, with the geotechnical data that the plan's menu item
    ' attaches to its trace.
    Private Shared Function NewFoundation(m As Model, g As ModelGeo, ByRef d As DatiFondazione) As LineFoundation
        m.AddLevel(300)
        Dim w As Wall = m.Elements.AddWall(1, False)
        w.CreateReferenceSystem(0, 0, 0, 1, 0, 0, 0, 0, 1)
        Dim sw As Boolean
        w.AddTrace(0, 500, 0, 0, m.Levels(0), m.Levels(1), sw)
        Dim tr As Trace = w.Traces(0)
        tr.ThirdPartyData = New ThirdPartyDataCollection(tr)
        d = CType(g.CreateDefaultData(g.MenuItems.Find(ModelGeo.MenuItemID.AssegnaGeotecnica)), DatiFondazione)
        tr.ThirdPartyData.Add(d)
        Return New LineFoundation(m) With {.Trace = tr, .Wall = w, .Format = CType(m.Elements.FoundationTemplates(0), FoundationTemplate), .Id = 1, .nNodes = 2,
                                           .Node = {New Node(m, 1, 0, 0, 0, 0), New Node(m, 2, 1, 500, 0, 0)}}
    End Function

    <Fact>
    Public Sub SoilAndStratigraphyFromTheirEditorsGiveTheBearingCheckOfTheFoundation()
        Using f As New Form
            Dim m As Model = NewModel(f)
            Dim soil As Terreno = Nothing, st As Stratigrafia = Nothing, d As DatiFondazione = Nothing
            Dim g As ModelGeo = NewGeo(m, soil, st)
            Assert.Contains(soil, g.Terreni.Cast(Of Terreno))
            Assert.Contains(st, g.Stratigrafie.Cast(Of Stratigrafia))
            Assert.Equal(800.0F, st.MaxProfondita())
            Dim lf As LineFoundation = NewFoundation(m, g, d)

            ' Geotechnics > assign: the stratigraphy and a 1 m deep foundation base.
            Dim fa As New frmAssegnaGeotecnica
            fa.Prepare(m, g, {d})
            Use(fa, Sub()
                        Ctl(Of cFormatInput)(fa, "cStratigrafia").SetFormat(st, True)
                        Ctl(Of UnitsControl)(fa, "ucProfondita").Assign(100)
                        Ctl(Of Button)(fa, "Accetta").PerformClick()
                    End Sub)
            Assert.Same(st, d.Stratigrafia)
            Assert.Equal(100.0F, d.D)

            ' The undrained bearing check (SLU GEO A) ModelGeo.DoCheck makes of it under the
            ' foundation forces of an analysis step: 50 t down, 2 t along the wall.
            Dim fond As New Fondazione(m)
            fond.assegna(lf, lf.GetNameFoundation(), lf.GetTotalLength(), lf.GetGeoBContactMaster(), d.D, d.beta, d.alpha, d.Stratigrafia, d.TypeFoundation)
            fond.TerrenoVerificaSLU = g.TerrenoVerificaSLU(fond.Stratigrafia, fond.D, fond.B)
            g.VerificaSLUgeoA(m.Elements.AUStatics(0), False, 0, lf, fond, False, New LineFoundationForces(50000, 0, 2000, 0, 0, 0, 0, 0), True, True, False)
            Dim r As ReportSLUgeoA = g.ReportsSLUgeoA(0)
            Assert.Equal("Argilla", r.Name)
            Assert.Equal(ReportSLUgeoA.CodeErrorEnum.none, r.CodeError)
            Assert.Equal(soil.Cu, r.c)
            Assert.Equal(500.0F, r.L)
            ' Approach 2 (NTC 2018): Rd = qlim B L / 2.3, against the 50 t it fails.
            Assert.True(r.qlim > 1 AndAlso Math.Abs(r.Nrd - r.qlim * r.B * r.L / 2.3) < 1, r.qlim & " " & r.Nrd)
            Assert.Equal(Math.Round(r.Nrd / r.Nsd, 2), r.Fs, 2)
            Using fd As New frmDettaglioVerificaGeoA(r)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AFoundationBaseBelowTheStratigraphyIsRefused()
        Using f As New Form
            Dim m As Model = NewModel(f)
            Dim soil As Terreno = Nothing, st As Stratigrafia = Nothing, d As DatiFondazione = Nothing
            Dim g As ModelGeo = NewGeo(m, soil, st)
            NewFoundation(m, g, d)
            Dim fa As New frmAssegnaGeotecnica
            fa.Prepare(m, g, {d})
            Messages.Clear()
            Use(fa, Sub()
                        Ctl(Of cFormatInput)(fa, "cStratigrafia").SetFormat(st, True)
                        Ctl(Of UnitsControl)(fa, "ucProfondita").Assign(900)
                        Ctl(Of Button)(fa, "Accetta").PerformClick()
                        Ctl(Of Button)(fa, "Annulla").PerformClick()
                    End Sub)
            ' The message names the stratigraphy and its depth: 8 m.
            Assert.Matches("S1.*8[.,0]* m$", Assert.Single(Messages))
            Assert.Null(d.Stratigrafia)
            Assert.Equal(0.0F, d.D)
        End Using
    End Sub

    ' Under the EC8 bearing formula the soil sheet offers the EC8 soil categories that fit the
    ' soil type (frmSchedaTerreno.ValuesAndButtons ImpostaUI) and stores the one picked (frmSchedaTerreno.DictionaryAndOptionHandlers):
    ' each pick must read back as the same entry. Closing the editor without OK keeps no soil.
    <Fact>
    Public Sub EachEC8SoilCategoryPickedReadsBackAndCancelKeepsNoSoil()
        Using f As New Form
            Dim m As Model = NewModel(f)
            m.DefaultModel()
            m.CurrentRegulation = Regulation.RegulationType.ITA18
            Dim g As ModelGeo = CType(Main.CreateModel(m, True), ModelGeo)
            m.ThirdPartyModels.Add(g)
            g.CalcoloCapPortRalsalix = ModelGeo.CalcoloCapPortRalsalixEnum.EC8
            Dim ft As frmEditTemplates = CType(Main.OpenFormats(m, g, 1), frmEditTemplates)
            Dim picks As New List(Of String)
            Use(ft, Sub()
                        Dim s As Terreno = CType(ft.CreateNewFormat("T2"), Terreno)
                        ft.ShowDetails(True)
                        Dim sheet As frmSchedaTerreno = CType(ft.ThirdPartyForm, frmSchedaTerreno)
                        Dim ec8 As ComboBox = Ctl(Of ComboBox)(sheet, "ComboBoxTypeSoilEC8")
                        For t As Integer = 0 To 6
                            Ctl(Of ComboBox)(sheet, "cbTipoTerreno").SelectedIndex = t
                            For i As Integer = 0 To ec8.Items.Count - 1
                                ec8.SelectedIndex = i
                                sheet.ImpostaUI(sheet)
                                picks.Add(t & ":" & i & (If(ec8.SelectedIndex = i, "", " read back as " & ec8.SelectedIndex & " " & s.TypeSoilEC8.ToString)))
                            Next
                        Next
                        Ctl(Of ToolStripButton)(ft, "ToolStripButton8").PerformClick()
                    End Sub)
            Assert.Equal(3 * 2 + 5 + 3 * 3, picks.Count)
            Assert.All(picks, Sub(p) Assert.DoesNotContain("read back", p))
            Assert.Equal(1, g.Terreni.Count)
        End Using
    End Sub

    ' The stress window (frmGEO.DetailsAndResultFilters opens it with H = 30 B and Bext = 20 B) draws its map in pixels:
    ' each cell must hold the stress increase at its point in centimetres, as the click readout
    ' gives it. Cell (i, j) lies at x = -Bext/2 + Bext i/(W-1) and z = (H-D) j/(N-1) cm.
    <Fact>
    Public Sub TheStressMapHoldsTheStressIncreaseAtEachPointOfTheSoil()
        Using f As New Form
            Dim m As Model = NewModel(f)
            m.DefaultModel()
            Dim g As ModelGeo = CType(Main.CreateModel(m, True), ModelGeo)
            Using ft As New frmTensioniGEO(g, "F.1", "1", 50000, 100, 500, 100, 3000, 2000)
                Dim w As Integer = ft.map.data.GetLength(0), n As Integer = ft.map.data.GetLength(1)
                For Each c In {New Integer() {w \ 2, n \ 20}, New Integer() {w \ 3, n \ 10}}
                    Dim x As Single = -1000.0F + 2000.0F * c(0) / (w - 1), z As Single = 3000.0F * c(1) / (n - 1)
                    Assert.Equal(g.IncrementoTensione(50000 / 100 / 500, 500, 100, x, 0, z) * 100, ft.map.data(c(0), c(1)), 3)
                Next
            End Using
        End Using
    End Sub

    ' Under Burland and Burbidge the drained settlement time is at least 3: a time typed below it
    ' in the options of a model that already uses the method is refused, and OK keeps the old one.
    <Fact>
    Public Sub ADrainedTimeBelowThreeIsRefusedUnderBurlandAndBurbidge()
        Using f As New Form
            Dim m As Model = NewModel(f)
            m.DefaultModel()
            Dim g As ModelGeo = CType(Main.CreateModel(m, True), ModelGeo)
            g.CalcoloCedCD = ModelGeo.CalcoloCedCDEnum.BurlandBurbidge
            g.CD_SLE = True
            g.TempoCD = 30
            Dim fo As frmOpzioniGeo = CType(Main.OpenOptions(g), frmOpzioniGeo)
            Use(fo, Sub()
                        Ctl(Of ToolStripTextBox)(Ctl(Of UnitsControl)(fo, "ucTempoCD"), "ToolStripTextBox1").Text = "2"
                        Ctl(Of Button)(fo, "ButtonAccetta").PerformClick()
                    End Sub)
            Assert.Equal(30.0F, g.TempoCD)
        End Using
    End Sub

    ' The sliding check window of a failed check shows the report's condition and safety
    ' coefficients and the acting shear greater than the resisting one.
    <Fact>
    Public Sub TheWindowOfAFailedSlidingCheckShowsItsConditionAndTheGreaterSign()
        Using f As New Form
            Dim m As Model = NewModel(f)
            m.DefaultModel()
            Dim r As New ReportSLUgeoB("", m) With {.NomeFondazione = "F.1", .Condizione = "Drenata", .CoeffSic = "A2+M2+R2",
                                                  .B = 100, .L = 500, .Nsd = 50000, .Vsd = 30000, .Vrd = 15000, .FsGauge = 0.5F, .Fs = 0.5F}
            Using fd As New frmDettaglioVerificaGeoB(r)
                Assert.EndsWith("Drenata", Ctl(Of Label)(fd, "LabelCondizione").Text)
                Assert.EndsWith("A2+M2+R2", Ctl(Of Label)(fd, "LabelCombinazione").Text)
                Assert.Equal(">", Ctl(Of Label)(fd, "LabelMinore").Text)
            End Using
        End Using
    End Sub

End Class
