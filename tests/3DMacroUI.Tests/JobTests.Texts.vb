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
    Public Sub EveryTextureTheCodeNamesIsShippedAsAnImage()
        Dim f As Facts = Run("ShippedTextures")
        Assert.Equal("16", f("textures"))
        Assert.Equal("", f("missing"))
    End Sub

End Class
