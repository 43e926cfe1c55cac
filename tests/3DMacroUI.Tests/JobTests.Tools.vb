Imports Xunit

Partial Public Class JobTests

    <Fact>
    Public Sub TheLanguageIsSwitchedToEnglishAndBack()
        Dim f As Facts = Run("Language")
        Assert.Equal("True Section library (*.SL)|*.SL", f("en"))
        Assert.Equal("True Libreria di sezioni (*.SL)|*.SL", f("it"))
        Assert.Equal("4", f("traces"))
    End Sub

    <Fact>
    Public Sub ASectionLibraryIsSavedToANewFileAndOpenedAgain()
        Dim f As Facts = Run("Library")
        Delete(f)
        Assert.Equal("HEA100 21.2;IPE200 28.5", f("rows"))
    End Sub

    <Fact>
    Public Sub TheScreenshotItemAsksForItsFile()
        Dim f As Facts = Run("Screenshot")
        Assert.Equal(f("file"), f("chosen"))
    End Sub

    <Fact>
    Public Sub TheFibreTemplateDetailsReachTheTemplate()
        Dim f As Facts = Run("FibreDetails")
        Assert.Equal("False 0.182", f("ftd25"))
        Assert.Equal("0.15 3", f("armox"))
        Assert.Equal("DalteRen1 ReticolaPLUS 0.1 4 5 40", f("plaster"))
    End Sub

    <Fact>
    Public Sub AWallSelectionIsRefusedByTheOnlyBodyButton()
        Dim f As Facts = Run("OnlyBodyWall")
        Assert.Equal("0", f("hidden"))
    End Sub

    <Fact>
    Public Sub BackspaceOnThePlanCanvasAsksOnce()
        Dim f As Facts = Run("PlanBackspace")
        Assert.Equal("SelectByClick", f("mode"))
        Assert.Equal("1", f("asked"))
    End Sub

End Class
