Imports Xunit

Public Class JobTests

    Private Shared Function Run(ByVal job As String) As Facts
        Dim f As Facts = ProgramDriver.Run(job)
        Assert.False(f.ContainsKey("error"), If(f.ContainsKey("error"), f("error"), ""))
        Return f
    End Function

    <Fact>
    Public Sub Probe()
        Dim f As Facts = ProgramDriver.Run("Probe")
        IO.File.WriteAllText("/tmp/ui1/probe.txt", String.Join(vbLf, f.Select(Function(k) k.Key & "=" & k.Value)))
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
        Assert.Equal("2", f("levels"))
        Assert.Equal("4", f("traces"))
        Assert.Equal("True", f("saved"))
        Assert.Equal("2", f("levels2"))
        Assert.Equal("4", f("traces2"))
    End Sub

End Class
