Imports Xunit

Partial Public Class JobTests

    <Fact>
    Public Sub TwoOpeningsDrawnInAWallStandInTheModel()
        Dim f As Facts = Run("Openings")
        Delete(f)
        Assert.Equal("2", f("plan"))
        Assert.Equal("2", f("3d"))
        Assert.Equal("2", f("reopened"))
    End Sub

    <Fact>
    Public Sub ARectangularSlabWithItsLoadIsCopiedToTheUpperLevel()
        Dim f As Facts = Run("Slab")
        Delete(f)
        Assert.Matches("^300 4 27 \S+;600 4 27 \S+$", f("plan"))
        Assert.Equal(f("plan"), f("3d"))
        Assert.Equal(f("plan"), f("reopened"))
    End Sub

    <Fact>
    Public Sub AColumnAndABeamMadeFromTheMainWindowStandInTheModel()
        Dim f As Facts = Run("Frames")
        Delete(f)
        Assert.Equal("True", f("enabled"))
        Assert.Equal("C 0 0 0 0 0 320", f("column"))
        Assert.Equal("C 0 0 0 0 0 320;B 0 0 320 400 0 320", f("3d"))
        Assert.Equal(f("3d"), f("reopened"))
    End Sub

End Class
