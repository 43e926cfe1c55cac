Imports Xunit

Partial Public Class JobTests

    Private Shared Function Run(ByVal job As String) As Facts
        Dim f As Facts = ProgramDriver.Run(job)
        Assert.False(f.ContainsKey("error"), If(f.ContainsKey("error"), f("error"), ""))
        Return f
    End Function

    ''' <summary>
    ''' The files a job wrote (f("file"), its backup and the results folder of a model).
    ''' </summary>
    Private Shared Sub Delete(ByVal f As Facts)
        If Not f.ContainsKey("file") Then Exit Sub
        Dim file As String = f("file")
        For Each x As String In {file, IO.Path.ChangeExtension(file, ".bak")}
            If IO.File.Exists(x) Then IO.File.Delete(x)
        Next
        Dim results As String = IO.Path.Combine(IO.Path.GetDirectoryName(file), "Risultati di " & IO.Path.GetFileNameWithoutExtension(file))
        If IO.Directory.Exists(results) Then IO.Directory.Delete(results, True)
    End Sub

    <Fact>
    Public Sub TheStartReachesTheMainWindowInDemo()
        Dim f As Facts = Run("Start")
        Assert.Equal("True", f("visible"))
        Assert.Equal("True", f("demo"))
        Assert.Equal("True", f("model"))
    End Sub

    <Fact>
    Public Sub ANewModelsLevelsAndWallsAreSavedAndOpenedAgain()
        Dim f As Facts = Run("NewModelWalls")
        Delete(f)
        Assert.Equal("2", f("levels"))
        Assert.Equal("4", f("traces"))
        Assert.Equal("True", f("saved"))
        Assert.Equal("0", f("traces1"))
        Assert.Equal("2", f("levels2"))
        Assert.Equal("4", f("traces2"))
    End Sub

    <Fact>
    Public Sub ALevelAddedBeforeAUnitsSwitchIsAddedOnce()
        Dim f As Facts = Run("LevelsUnits")
        Assert.Equal("300", f("levels"))
    End Sub

    <Fact>
    Public Sub ADxfFilesLinesAreImportedIntoThePlanEditor()
        Dim f As Facts = Run("DxfImport")
        Delete(f)
        Assert.Equal("MURI,TESTO", f("layers"))
        Assert.Equal("3", f("lines"))
        Assert.Contains("500 400 0 400", f("ends"))
    End Sub

    <Fact>
    Public Sub AButtonReleasedOnACanvasWithoutItsToolsDoesNothing()
        Dim f As Facts = Run("BareCanvas")
        Assert.Equal("True", f("released"))
    End Sub

    <Fact>
    Public Sub TheCentreButtonOfAnOpeningBeingEditedCentresItOnItsTrace()
        Dim f As Facts = Run("OpeningCentred")
        ' Half of what the trace leaves beside the opening (about 600 and 100 cm here) on each side.
        Assert.Equal((CSng(f("len")) - CSng(f("b"))) / 2, CSng(f("x")), 1)
        Assert.Equal(f("x"), f("dist"))
        Assert.Equal(CSng(f("dist")), CSng(f("rest")), 1)
    End Sub

    <Fact>
    Public Sub AMasonryMaterialAndALoadConditionAreEntered()
        Dim f As Facts = Run("MaterialsAndLoads")
        Assert.Equal("1", f("materials0"))
        Assert.Equal(2, f("materials").Split(","c).Length)
        Assert.EndsWith(f("copy"), f("materials"))
        Assert.Equal("0.35", f("fm").Split(","c)(1))
        Assert.EndsWith(",Neve", f("listed"))
        Assert.EndsWith(",Neve", f("conditions"))
        Assert.Equal(CInt(f("conditions0")) + 1, f("conditions").Split(","c).Length)
    End Sub

    <Fact>
    Public Sub AnAnalysisRunsThroughTheSolverAndItsResultsAreShown()
        Dim f As Facts = Run("Analysis")
        Delete(f)
        Assert.Equal("x86", f("solver"))
        Assert.Equal("True", f("executed"))
        Assert.Equal("Completed", f("endcode"))
        Assert.Equal("Results", f("block"))
        Assert.Equal(f("aus"), f("shown"))
        Assert.NotEqual("", f("message"))
    End Sub

    <Fact>
    Public Sub ThePushoverResultsAreExportedToExcel()
        Dim f As Facts = Run("ExcelExport")
        Dim xlsx As String = f("xlsx")
        Dim names As String = ""
        If IO.File.Exists(xlsx) Then
            Using z As IO.Compression.ZipArchive = IO.Compression.ZipFile.OpenRead(xlsx), r As New IO.StreamReader(z.GetEntry("xl/workbook.xml").Open())
                names = r.ReadToEnd()
            End Using
            IO.File.Delete(xlsx)
        End If
        Delete(f)
        Assert.Equal("1", f("pushsets"))
        Assert.Contains("name=""" & f("push") & """", names)
    End Sub

End Class
