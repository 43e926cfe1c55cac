Imports Xunit

Partial Public Class JobTests

    <Fact>
    Public Sub TheStaticChecksOfTheVerticalAnalysisListEachWallPanel()
        Dim f As Facts = Run("StaticChecks")
        Delete(f)
        Assert.Equal(f("name") & " (Step: " & f("laststep") & ")", f("added"))
        Assert.NotEqual("0", f("panels"))
        Assert.Equal(f("panels"), f("shear"))
    End Sub

    <Fact>
    Public Sub AfterARunTheChooserListsTheAnalysesAndLoadsAStepOfThePushover()
        Dim f As Facts = Run("StepChooser")
        Delete(f)
        Dim listed As String() = f("listed").Split(";"c)
        Assert.Contains(f("push"), listed)
        Assert.All(f("others").Split(";"c), Sub(a) Assert.Contains(a, listed))
        Assert.Equal(f("push"), f("chosen"))
        Assert.Equal("2", f("step"))
        Assert.Equal("True", f("loaded"))
    End Sub

End Class
