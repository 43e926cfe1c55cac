Imports Xunit

Partial Public Class JobTests

    <Fact>
    Public Sub TheElementResponseWindowShowsAPanelsValues()
        Dim f As Facts = Run("ElementResponse")
        Delete(f)
        ' The vertical analysis at its first step: the stand-in's diagonal spring force 100 t of
        ' 1500 steps (kN), shown in N.
        Assert.Equal("0", f("step"))
        Assert.Equal("f = 66.6667 N", f("f"))
        Assert.StartsWith("u = 0.000000666", f("u"))
        ' A click on that (Coulomb) spring draws its load path on the spring graph too.
        Assert.Equal("1", f("curves"))
    End Sub

    <Fact>
    Public Sub NewPushoverAnalysesAreDefinedAndListedForTheRun()
        Dim f As Facts = Run("NewAnalyses")
        Delete(f)
        Assert.Equal("Push Y=PositiveY,Push 45=OnXPos45Deg", f("directions"))
        Assert.EndsWith(",Push Y,Push 45", f("listed"))
        Assert.Contains(f("refusal"), f("message"))
        Assert.Equal("+Y", f("direction"))
    End Sub

    <Fact>
    Public Sub TwoElementGroupsAreMadeAndTheirResponseWindowListsThem()
        Dim f As Facts = Run("ElementGroups")
        Dim rows As New List(Of String())
        If IO.File.Exists(f("xlsx")) Then
            ' The sheet's cells (strings by their index in the shared strings) by row.
            Using z As IO.Compression.ZipArchive = IO.Compression.ZipFile.OpenRead(f("xlsx"))
                Dim x As XNamespace = "http://schemas.openxmlformats.org/spreadsheetml/2006/main"
                Dim strings As String() = XDocument.Load(z.GetEntry("xl/sharedStrings.xml").Open()).Descendants(x + "si").Select(Function(e) e.Value).ToArray()
                For Each r As XElement In XDocument.Load(z.GetEntry("xl/worksheets/sheet1.xml").Open()).Descendants(x + "row")
                    rows.Add(r.Elements(x + "c").Select(Function(c) If(CStr(c.Attribute("t")) = "s", strings(CInt(c.Value)), c.Value)).ToArray())
                Next
            End Using
            IO.File.Delete(f("xlsx"))
        End If
        Delete(f)
        ' The menu is filled as it opens: the second time it lists the first group.
        Assert.Equal("Crea nuovo gruppo,Gruppo A", f("menu"))
        Assert.Equal("Gruppo A 1;Gruppo B 1", f("groups"))
        Assert.Equal(2, f("tree").Split(";"c).Length)
        Assert.StartsWith("Gruppo A", f("tree"))
        Assert.Contains("AUStatic_Msg035+X Massa", f("analyses"))
        ' SollTaglio: under the two heading rows, one row per group at step 1, its eight values (Nx
        ' to DriftB) numbers.
        Assert.Equal({"Gruppo A", "Gruppo B"}, rows.Skip(2).Select(Function(r) r(2)))
        Assert.All(rows.Skip(2), Sub(r) Assert.All(r.Skip(3).Take(8), Sub(v) Double.Parse(v, Globalization.CultureInfo.InvariantCulture)))
    End Sub

    <Fact>
    Public Sub TheGroupResponsesStepCellOpensBeforeAnAnalysisIsChosen()
        Dim f As Facts = Run("GroupResponseStepFirst")
        Assert.Equal("True", f("editing"))
    End Sub

End Class
