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

    <Fact>
    Public Sub TwoElementGroupsAreMadeAndTheirResponseWindowListsThem()
        Dim f As Facts = Run("ElementGroups")
        Delete(f)
        ' The menu is filled as it opens: the second time it lists the first group.
        Assert.Equal("Crea nuovo gruppo,Gruppo A", f("menu"))
        Assert.Equal("Gruppo A 1;Gruppo B 1", f("groups"))
        Assert.Equal(2, f("tree").Split(";"c).Length)
        Assert.StartsWith("Gruppo A", f("tree"))
        Assert.Contains("AUStatic_Msg035+X Massa", f("analyses"))
    End Sub

End Class
