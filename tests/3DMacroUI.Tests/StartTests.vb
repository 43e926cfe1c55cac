Imports Xunit

Public Class StartTests

    <Fact>
    Public Sub TheStartReachesTheMainWindowInDemo()
        Dim f As Facts = ProgramDriver.Run("Start")
        Assert.False(f.ContainsKey("error"), If(f.ContainsKey("error"), f("error"), ""))
        Assert.Equal("True", f("visible"))
        Assert.Equal("True", f("demo"))
    End Sub

End Class
