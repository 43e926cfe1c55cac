Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports _3DMCore

Public Class AnalysisJobTests

    ' The messages the program showed; each was answered with its first button (OK, Cancel or No),
    ' as a person at the screen would.
    Private ReadOnly Messages As New List(Of String)
    Private ReadOnly Answerer As New Timer With {.Interval = 50}

    Public Sub New()
        AddHandler Answerer.Tick, Sub()
                                      For Each fm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                          If TypeOf fm Is ThemeManagementUI.CustomForm3 AndAlso fm.Modal Then
                                              Messages.Add(fm.Controls.Find("TextLabel", True)(0).Text)
                                              fm.DialogResult = CType(fm.Controls.Find("Button1", True)(0), Button).DialogResult
                                          End If
                                      Next
                                  End Sub
        Answerer.Start()
        lang3dm.Language.SetPathSessionDir(AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c), False)
        Dim nad As String = Path.Combine(Application.StartupPath, "res", "NAD")
        Directory.CreateDirectory(nad)
        For Each n In {"EU_IFtab.png", "EU_flag.png"}
            If Not File.Exists(Path.Combine(nad, n)) Then
                Using b As New Bitmap(2, 2)
                    b.Save(Path.Combine(nad, n))
                End Using
            End If
        Next
    End Sub

    <Fact>
    Public Sub Probe()
        Using fo As New Form
            Dim m As Model = TestHost.NewModel(fo)
            m.DefaultModel()
            m.AddLevel(300)
            Dim w As Wall = m.Elements.AddWall(1, False)
            w.CreateReferenceSystem(0, 0, 0, 1, 0, 0, 0, 0, 1)
            Dim sw As Boolean
            w.AddTrace(0, 500, 0, 0, m.Levels(0), m.Levels(1), sw)
            m.UpdateGeometricModel(False, False, "", False)
            Dim dir As String = Path.Combine(Path.GetTempPath(), "t2probe")
            Directory.CreateDirectory(dir)
            Assert.True(DataFile.xSaveToFile(m, Path.Combine(dir, "casa.tdm"), True, False))
            m.UpdateSimpleAnalyses()
            Assert.True(DataFile.CreateDataFile(Nothing, Path.Combine(dir, "m.tmp"), m, Nothing))
            File.WriteAllLines(Path.Combine(dir, "msgs.txt"), Messages)
        End Using
    End Sub

End Class
