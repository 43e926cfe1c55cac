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

End Class
