Imports Xunit

Partial Public Class JobTests

    <Fact>
    Public Sub AFrameSectionIsEditedAndRunThroughTheSectionBuilder()
        Dim f As Facts = Run("FrameSections")
        Assert.Equal("2", f("columns"))
        Assert.Equal("40x60", f("dims"))
        Assert.Equal("True", f("builder"))
        Assert.NotEqual("0", f("nu"))
        Assert.NotEqual("0 N", f("props").Split(";"c)(0))
    End Sub

    <Fact>
    Public Sub AreaAndPointLoadTypesAreEnteredAndSurviveSaveAndReopen()
        Dim f As Facts = Run("LoadTypes")
        Delete(f)
        Assert.Equal("2", f("rows"))
        Assert.Matches("^Solaio:G2 2.5 [^,]+,Q 1.75 [^|]+\|Pilastro:P 12 ", f("3d"))
        Assert.Equal(f("3d"), f("reopened"))
    End Sub

    <Fact>
    Public Sub APointLoadKeepsItsDirectionWhenItsOrientationIsClearedToZero()
        Dim f As Facts = Run("PointLoadDirection")
        Assert.Equal("0 -1 0", f("before"))
        Assert.Equal(f("before"), f("after"))
    End Sub

    <Fact>
    Public Sub TheWindSettingsKeepTheAltitudeAndTheUsersZoneAndRoughness()
        Dim f As Facts = Run("Wind")
        Assert.Equal("100", f("altitude0"))
        Assert.Equal("100", f("altitude1"))
        Assert.Equal("2,1,100", f("model"))
        Assert.Equal("2,1", f("shown"))
    End Sub

End Class
