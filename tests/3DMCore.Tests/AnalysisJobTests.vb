Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports _3DMCore

Public Class AnalysisJobTests

    <Fact>
    Public Sub Probe()
        Dim fo As New Form
        Dim m As New Model(fo, New PictureBox, New Timer, New ToolStripLabel, New Timer, New Timer, New MainUISettings(New Timer, New ListView, 100),
                           New SplitContainer, New Timer, New PictureBox, New TreeView, Nothing)
        m.DefaultModel()
        Dim f As String = Path.Combine(Path.GetTempPath(), "t2probe", "m.tmp")
        m.UpdateSimpleAnalyses()
        Assert.True(DataFile.CreateDataFile(Nothing, f, m, Nothing))
    End Sub

End Class
