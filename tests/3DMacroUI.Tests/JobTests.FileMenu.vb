Imports Xunit

Partial Public Class JobTests

    <Fact>
    Public Sub TheNewModelWizardIsFinishedAndSaved()
        Dim f As Facts = Run("Wizard")
        Delete(f)
        Assert.Equal("3", f("listed"))
        Assert.Equal("True", f("saved"))
        Assert.Equal("350,700", f("levels"))
        Assert.Equal("Rossi,Studio Rossi,Acciano", f("who"))
    End Sub

    <Fact>
    Public Sub TheSeismicCodesNtc2008And2018ReadTheirSpectrum()
        Dim f As Facts = Run("SeismicCodes")
        Assert.Equal("ITA08 0.051", f("code2"))
        Assert.Equal("ITA18 0.051", f("code4"))
    End Sub

    <Fact>
    Public Sub TheAutosavedModelIsRecovered()
        Dim f As Facts = Run("RecoverBackup")
        IO.Directory.Delete(f("dir"), True)
        Assert.Equal("True", f("autosaved"))
        Assert.NotEqual("4", f("traces1"))
        Assert.Equal("4", f("traces2"))
    End Sub

    <Fact>
    Public Sub TheDebugSaveKeepsTheModelsSource()
        Assert.Equal("GUIEditor", Run("DebugSave")("source"))
    End Sub

    <Fact>
    Public Sub AnUnprocessed3dgFileLeavesAWorkingMainWindow()
        Dim f As Facts = Run("Ppd")
        Delete(f)
        Assert.Equal("False", f("drawing"))
        Assert.Equal("0", f("wait"))
    End Sub

    <Fact>
    Public Sub TheExportedDataFileGivesEachRestraintItsOwnID()
        Dim f As Facts = Run("DataFileExport")
        Delete(f)
        Assert.NotEqual("0", f("restraints"))
        Assert.Equal(f("restraints"), f("distinct"))
    End Sub

    <Fact>
    Public Sub AWallTemplateIsStoredAndItsEditorCloses()
        Dim f As Facts = Run("WallTemplate")
        Assert.Equal("45", f("thickness"))
    End Sub

End Class
