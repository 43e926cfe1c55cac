Imports Xunit

Partial Public Class JobTests

    ''' <summary>
    ''' A job that ends by saving the model and opening it again: what the model held after the
    ''' save (f("3d")) is what it holds after the opening.
    ''' </summary>
    Private Shared Function RunSaved(ByVal job As String) As Facts
        Dim f As Facts = Run(job)
        Delete(f)
        Assert.Equal(f("3d"), f("reopened"))
        Return f
    End Function

    <Fact>
    Public Sub TwoOpeningsDrawnInAWallStandInTheModel()
        Dim f As Facts = RunSaved("Openings")
        Assert.Equal("2", f("plan"))
        Assert.Equal("2", f("3d"))
    End Sub

    <Fact>
    Public Sub ASimpleGridOfPlanLinesGetsItsRowsAndColumns()
        Dim f As Facts = Run("SimpleGrid")
        Assert.Equal("6", f("added"))
    End Sub

    <Fact>
    Public Sub ARectangularSlabWithItsLoadIsCopiedToTheUpperLevel()
        Dim f As Facts = RunSaved("Slab")
        Assert.Matches("^300 4 27 \S+;600 4 27 \S+$", f("plan"))
        Assert.Equal(f("plan"), f("3d"))
    End Sub

    <Fact>
    Public Sub AColumnAndABeamMadeFromTheMainWindowStandInTheModel()
        Dim f As Facts = RunSaved("Frames")
        Assert.Equal("True", f("enabled"))
        Assert.Equal("C 0 0 0 0 0 320", f("column"))
        Assert.Equal("C 0 0 0 0 0 320;B 0 0 320 400 0 320", f("3d"))
    End Sub

    <Fact>
    Public Sub TheBaseLevelIsTakenBelowTheFirstFloorOnly()
        Dim f As Facts = Run("BaseLevel")
        Assert.Equal("0", f("base400"))
        Assert.Equal("-50", f("base-50"))
        Assert.Equal("300", f("level"))
    End Sub

    <Fact>
    Public Sub ALevelIsInsertedAfterTheTopOne()
        Dim f As Facts = Run("InsertLevel")
        Assert.Equal("300,700", f("levels"))
        Assert.Equal("300,700", f("core"))
    End Sub

End Class
