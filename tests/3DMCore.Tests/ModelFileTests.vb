Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports _3DMCore

Public Class ModelFileTests

    ' A model as MainForm builds it (the desktop constructor, then DefaultModel), with two levels,
    ' a masonry material and a wall with one trace and its region, saved as MainForm's Save does
    ' (DataFile.xSaveToFile) and opened as its LoadNativeFile does (Serializer.LoadModelFromNativeFile).
    <Fact>
    Public Sub SavedModelOpensAgainAsTheSameModel()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "t1tdm" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Using f As New Form
            Dim m As Model = NewModel(f)
            m.DefaultModel()
            m.AddLevel(300)
            m.AddLevel(650)
            m.Levels(1).Comment = "Primo"
            Dim mat As New MasonryMaterial("Tufo", m, False)
            mat.fm = 2.5F
            m.Elements.MasonryMaterials.Add(mat)
            Dim tpl As New MasonryWallTemplate("Muro 45", m) With {.MasonryMaterial = mat, .Thickness = 45}
            m.Elements.PanelTemplates.Add(tpl)
            ' A wall as the plan builder draws it (ModelDesigner.TryAddTraceWB): a trace between
            ' two levels on two new corner stones, with a template of the new material.
            Dim w As Wall = m.Elements.AddWall(1, False)
            w.CreateReferenceSystem(0, 0, 0, 1, 0, 0, 0, 0, 1)
            Dim tr As Trace = w.AddTrace(0, 500, 300, 650, m.Levels(0), m.Levels(1), False)
            tr.Index = 0
            tr.SetCornerStones(m.Elements.AddCornerStone(New TDBPoint(0, 0, 0, False)), m.Elements.AddCornerStone(New TDBPoint(500, 0, 0, False)), False)
            tr.wall = w
            tr.Format = tpl
            ' The trace's wall region, named for its wall as the plan builder names it.
            Dim reg As New TDBGeometryRegion(m, tr, w.ElementName(False), tpl, True, False)
            For Each p As TDBPoint In {New TDBPoint(0, 0), New TDBPoint(500, 0), New TDBPoint(500, 350), New TDBPoint(0, 350)}
                reg.Points.Add(p)
            Next
            tr.Regions.Add(reg)
            Assert.Equal(reg.Name_, New TDBGeometryRegion(Nothing, reg).Name_)
            ' A modal analysis; a ground motion with its file and scale; the linear material's G
            ' typed apart from E and ni; a link template whose X law is cleared while the model has
            ' a linear law.
            m.Elements.AddModesAn("Modi", "", 0, 3, Analysis.anNotExec, Nothing)
            m.Elements.AddGroundMotion("Friuli", "friuli.acc", 0.01F, 2.5F)
            CType(m.Elements.HLEMaterials(0), HLEMaterial).G = 300
            m.Elements.FULinears.Add(New FULinear("Lineare", m, False))
            m.Elements.NLinkTemplates.Add(New NLinkTemplate("Appoggio", m) With {.Xlaw = Nothing})
            Dim fn As String = dir & "\casa.tdm"
            Assert.True(DataFile.xSaveToFile(m, fn, True, False))

            Dim m2 As Model = NewModel(f)
            m2.PartialDefaults()
            FormWait.ShowFrmWait(f, True, "", 100, Nothing, False)
            Assert.True(m2.Serializer.LoadModelFromNativeFile(dir, "casa.tdm"))
            FormWait.HideFrmWait()
            Assert.Equal("casa", m2.Name)
            Assert.Equal(m.Levels.Count, m2.Levels.Count)
            Assert.Equal(650.0F, m2.Levels(1).Level)
            Assert.Equal("Primo", m2.Levels(1).Comment)
            Assert.Equal(m.Elements.MasonryMaterials.Count, m2.Elements.MasonryMaterials.Count)
            Assert.Equal(m.Elements.PanelTemplates.Count, m2.Elements.PanelTemplates.Count)
            Assert.Equal(m.Elements.Walls.Count, m2.Elements.Walls.Count)
            Dim tr2 As Trace = m2.Elements.Walls(1).Traces(0)
            Assert.Equal(500.0F, tr2.Len())
            Assert.Same(m2.Levels(0), tr2.DownLevel)
            Assert.Same(m2.Levels(1), tr2.UpLevel)
            Assert.Equal(w.ElementName(False), CType(tr2.Regions(0), TDBGeometryRegion).Name_)
            Dim tpl2 = CType(tr2.Format, MasonryWallTemplate)
            Assert.Equal(("Muro 45", 45.0F, "Tufo", 2.5F), (tpl2.Name, tpl2.Thickness, tpl2.MasonryMaterial.Name, tpl2.MasonryMaterial.fm))
            Assert.Equal(("Modi", 3), (m2.Elements.Analyses(0).Name, m2.Elements.Analyses(0).nStep))
            Dim gm2 = CType(m2.Elements.GroundMotions(0), GroundMotion)
            Assert.Equal(("friuli.acc", 2.5F), (gm2.FileName, gm2.Scale))
            Assert.Equal(300.0F, CType(m2.Elements.HLEMaterials(0), HLEMaterial).G)
            Assert.Null(m2.Elements.NLinkTemplates.Cast(Of NLinkTemplate).Single(Function(t) t.Name = "Appoggio").Xlaw)

            ' The same file cut in half does not open: the user is told the file could not be read.
            Dim b As Byte() = File.ReadAllBytes(fn)
            File.WriteAllBytes(dir & "\half.tdm", b.Take(b.Length \ 2).ToArray())
            Dim m3 As Model = NewModel(f)
            m3.PartialDefaults()
            Prompts.Clear()
            FormWait.ShowFrmWait(f, True, "", 100, Nothing, False)
            Assert.False(m3.Serializer.LoadModelFromNativeFile(dir, "half.tdm"))
            FormWait.HideFrmWait()
            Assert.Equal(lang3dm.Language.GetFromDictionary("ModelSerializer", "ModelSerializer_Msg004") & """" & dir & "\half.tdm""", Prompts.Last())
        End Using
    End Sub

    ' A line restraint on two computational nodes, written as Restraint.Serialize writes it and read
    ' back as the model file's restraint block reads it (Surface.AddRestraint, then inSerialize).
    <Fact>
    Public Sub ARestraintReadBackStandsOnItsNodes()
        Using f As New Form
            Dim m As Model = NewModel(f)
            m.DefaultModel()
            Dim w As Wall = m.Elements.AddWall(1, False)
            Dim n1 As Node = m.Elements.AddComputationalNode(1, 0, 0, 0)
            Dim n2 As Node = m.Elements.AddComputationalNode(2, 500, 0, 0)
            Dim r As New Restraint(1, w, n1, n2, Nothing)
            Using fs As New FileStream(Path.GetTempFileName(), FileMode.Create, FileAccess.ReadWrite, FileShare.None, 4096, FileOptions.DeleteOnClose)
                r.Serialize(fs)
                fs.Position = 0
                Dim r2 As Restraint = w.AddRestraint()
                r2.inSerialize(fs)
                Assert.Equal(2, r2.nNodes)
                Assert.Same(n1, r2.Node(0))
                Assert.Same(n2, r2.Node(1))
            End Using
        End Using
    End Sub

    ' A wall drawing's restraint line in plan (not a profile) with one point load of the first load
    ' condition, written by TDBRestraint.Serialize and read back by its inSerialize.
    <Fact>
    Public Sub ARestraintLineIsReadBackAsWritten()
        Using f As New Form
            Dim m As Model = NewModel(f)
            m.DefaultModel()
            Dim r As New TDBRestraint(m) With {.p0 = New TDBPoint(0, 0), .p1 = New TDBPoint(500, 0), .IsProfile = False, .nPointLoad = 1}
            r.PointLoad(0) = New PointLoad(m, m.Elements.LoadConditions(0), 0, 0, -5)
            Using fs As New FileStream(Path.GetTempFileName(), FileMode.Create, FileAccess.ReadWrite, FileShare.None, 4096, FileOptions.DeleteOnClose)
                r.Serialize(fs, True)
                fs.Position = 0
                Dim r2 As New TDBRestraint(m)
                r2.inSerialize(fs)
                Assert.Equal((500.0F, False, 1), (r2.p1.x, r2.IsProfile, r2.nPointLoad))
                Assert.Equal(-5.0F, r2.PointLoad(0).ZValue)
                Assert.Same(m.Elements.LoadConditions(0), r2.PointLoad(0).LoadCondition)
            End Using
        End Using
    End Sub

    ' An inverted T frame section with the shape's defaults (b 120, h 120, bw 50, hw 50, hf 25): each
    ' fillet triangle's first moment about the vertical axis has the lever arm hw/2 + (b - hw)/6, so
    ' the plastic modulus is 2 x (21875 + 16041.7 + 90000). A slab as wide as the web makes the fillet
    ' slopes vertical; the rebar lines are still rebuilt, as the opening of a saved file does
    ' (Section.inSerialize, then Shape.UpdateRebarSets).
    <Fact>
    Public Sub InvertedTSectionHasItsPlasticModulusAndRebuildsWithSlabAsWideAsWeb()
        Using f As New Form
            Dim m As Model = NewModel(f)
            m.DefaultModel()
            Dim s As New Section("T rovescia", m)
            s.SetShape(m.Elements.SectionShapes.Cast(Of SectionShape).OfType(Of SectionShapeRevT).Single())
            Assert.Equal(255833.3F, s.Shape.PlasticYPos(s), 0)

            s.Dimensions(0) = s.Dimensions(3)
            s.Shape.UpdateRebarSets(s, True)
            Assert.Equal(8, s.RebarSets.Count)
        End Using
    End Sub

End Class
