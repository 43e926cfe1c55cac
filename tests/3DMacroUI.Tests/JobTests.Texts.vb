Imports Xunit

Partial Public Class JobTests

    <Fact>
    Public Sub TheMainWindowsItemsShowTheTextsTheirNamesCarry()
        Dim f As Facts = Run("MainWindowTexts")
        Assert.Equal("", f("empty"))
        Assert.Equal("Apri il file log", f("log"))
        Assert.Equal("Modi e frequenze", f("modes"))
    End Sub

    <Fact>
    Public Sub ASoilAndAStratigraphyAreEnteredUnderTheEUCode()
        Dim f As Facts = Run("SoilsUnderEU")
        Assert.Equal("EU", f("code"))
        Assert.Equal("2", f("soils"))
        Assert.Equal("2", f("strata"))
        ' The geotechnical checks are for the Italian codes only: the program says so.
        Assert.Equal("frmGEO_Msg200", f("message"))
    End Sub

    <Fact>
    Public Sub EveryTextureTheCodeNamesIsShippedAsAnImage()
        Dim f As Facts = Run("ShippedTextures")
        Assert.Equal("16", f("textures"))
        Assert.Equal("", f("missing"))
    End Sub

End Class
