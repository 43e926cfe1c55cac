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
    Public Sub WithAllAnalysesALimitStatePickedInTheSecondListIsAdded()
        Dim f As Facts = Run("StaticChecksOfALimitState")
        Delete(f)
        Assert.Equal("0", f("all"))
        Assert.Contains(f("expected"), f("added").Split(";"c))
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

    <Fact>
    Public Sub TheGeotechnicalChecksOfThePushoverGiveValues()
        Dim f As Facts = Run("GeoChecks")
        Delete(f)
        Assert.Equal("4", f("foundations"))
        Assert.Contains(f("push"), f("analyses").Split(";"c))
        ' The checks take the foundation forces at the pushover's SLV step (its demand, or its
        ' capacity when it has none): one bearing check per foundation there. The solver stand-in
        ' gives no reactions, so the sliding resistances are the values to be seen.
        Dim slv As String = f("limitstates").Split(";"c).Single(Function(l) l.StartsWith("SLV:")).Substring(4)
        Assert.Equal(Enumerable.Repeat(slv, 4), f("bearing").Split(";"c))
        Assert.Contains(f("sliding").Split(";"c), Function(r) Single.Parse(r, Globalization.CultureInfo.InvariantCulture) > 0)
    End Sub

End Class
