Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports _3DMCore

' The run form's jobs on a small model, through frmRun as the main window opens it
' (FormsVulnerability.LaunchFormRun): the solver data file, and a run of slvr.exe on the solver
' stand-in whose results are read back onto the model's analyses.
Public Class AnalysisJobTests
    Implements IDisposable

    ' The messages the program showed; each was answered with its first button (OK, Cancel or No),
    ' as a person at the screen would.
    Private ReadOnly Messages As New List(Of String)
    Private ReadOnly Answerer As New Timer With {.Interval = 50}
    Private ReadOnly Host As New Form
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "t2run" & Guid.NewGuid().ToString("N"))
    Private m As Model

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
        ' The solver stand-in beside slvr.exe and 3DMCore.dll, where their dllmaps find it.
        Dim so As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "lib3DMSolver.so")
        If Not File.Exists(so) Then File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "bin", "lib3DMSolver.so"), so)
        ' A one-storey model with one wall, saved as casa.tdm under a path written as the program's
        ' file dialog gives it, with the x86 solver of Advanced options (slvr.exe beside the program).
        m = TestHost.NewModel(Host)
        BaseLyr.BaseMain.frmMain = Host
        m.DefaultModel()
        m.AddLevel(300)
        Dim w As Wall = m.Elements.AddWall(1, False)
        w.CreateReferenceSystem(0, 0, 0, 1, 0, 0, 0, 0, 1)
        Dim tr As Trace = w.AddTrace(0, 500, 0, 300, m.Levels(0), m.Levels(1), False)
        tr.Index = 0
        tr.SetCornerStones(m.Elements.AddCornerStone(New TDBPoint(0, 0, 0, False)), m.Elements.AddCornerStone(New TDBPoint(500, 0, 0, False)), False)
        tr.wall = w
        tr.Format = m.Elements.PanelTemplates(0)
        m.SolverType = Model.SolverTypeEnum.x86
        Directory.CreateDirectory(Dir)
        Assert.True(DataFile.xSaveToFile(m, Dir.Replace("/", "\") & "\casa.tdm", True, False))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Answerer.Dispose()
        Host.Dispose()
    End Sub

    ' Opens the run form, ticks the rows of the given analyses and presses the given tool button.
    Private Sub RunForm(button As String, ParamArray ticked As AUStatic())
        Using run As New frmRun
            Assert.True(run.Prepare(m, New LocalUI With {.UIForm = Host}, New FormatRepositories))
            run.Show(Host)
            For Each r As DataGridViewRow In CType(run.Controls.Find("DataGridView1", True)(0), DataGridView).Rows
                If ticked.Contains(TryCast(r.Tag, AUStatic)) Then r.Cells(0).Value = True
            Next
            CType(GetType(frmRun).GetProperty(button, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(run), ToolStripButton).PerformClick()
        End Using
    End Sub

    Private ReadOnly Property WorkPath As String
        Get
            Return Path.Combine(Dir, "Risultati di casa")
        End Get
    End Property

    <Fact>
    Public Sub PreparedRunWritesTheDataFileOfTheTickedAnalysis()
        Dim vert As AUStatic = m.Elements.AUStatics(0)
        RunForm("ToolStripButton2", vert)

        Dim text As String = File.ReadAllText(Directory.GetFiles(WorkPath, "3dm*.tmp").Single())
        Dim blocks = text.Split({vbLf}, StringSplitOptions.None).Where(Function(l) l.StartsWith("[")).ToList()
        Assert.Equal({"[Model]", "[Materials]", "[Walls]", "[Static]"}, blocks.Where(Function(b) {"[Model]", "[Materials]", "[Walls]", "[Static]"}.Contains(b)))
        Assert.Contains("    ID = casa" & vbLf, text)
        Assert.Contains("[Walls]" & vbLf & "Add {" & vbLf & "    ID = 1" & vbLf & "    DirX = (1,0,0)" & vbLf & "    DirY = (0,0,1)" & vbLf & "}", text)
        ' Only the ticked analysis is written, to be executed; no solver runs, no session is logged.
        Assert.Contains("[Static]" & vbLf & "Add {" & vbLf & "    ID = " & vert.ForceAnalysis.Name & vbLf, text)
        Assert.Equal(1, text.Split({"    Exec = 1"}, StringSplitOptions.None).Length - 1)
        Assert.DoesNotContain(m.Elements.AUStatics(1).ForceAnalysis.Name, text)
        Assert.False(File.Exists(Path.Combine(WorkPath, "session.log")))
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub RunOfTheTickedAnalysisLoadsItsResultsOnTheModel()
        Dim vert As AUStatic = m.Elements.AUStatics(0)
        RunForm("ToolStripButton1", vert)

        ' slvr.exe ran on the stand-in and wrote solver.log, which the run form read and removed.
        Assert.True(vert.ForceAnalysis.ExecutedNow)
        Assert.False(File.Exists(Path.Combine(WorkPath, "solver.log")))
        ' The results read back from the .3do file: executed, one time per step up to 1.
        Assert.Equal(Analysis.anExec, vert.ForceAnalysis.CurrentState)
        Assert.Equal(vert.ForceAnalysis.MaxSteps, vert.ForceAnalysis.Time.NextEntry)
        Assert.Equal(1.0F, vert.ForceAnalysis.Time.LastData)
        Assert.Equal(2, vert.CurrentState)
        Assert.False(m.Elements.AUStatics(1).ForceAnalysis.ExecutedNow)
        Assert.Equal(Analysis.anNotExec, m.Elements.AUStatics(1).ForceAnalysis.CurrentState)
        Assert.Empty(Messages)
    End Sub

    ' A step of a material batch (the run form's solver-iterations file): iteration 1 gives the steel
    ' the strength of its column, "450.5", as 450.5 also when the program runs in English.
    <Fact>
    Public Sub BatchIterationGivesTheSteelTheDecimalStrengthOfItsColumn()
        Dim steel As SteelMaterial = CType(m.Elements.SteelMaterials(0), SteelMaterial)
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Try
            Using run As New frmRun
                Assert.True(run.Prepare(m, New LocalUI With {.UIForm = Host}, New FormatRepositories))
                GetType(frmRun).GetField("accmod", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(run, New String() {"Acc", steel.Name, "fy", "450", "450.5"})
                GetType(frmRun).GetField("IsIncluded", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(run, New List(Of Boolean) From {True})
                Dim args As Object() = {1, WorkPath, ""}
                Assert.True(CBool(GetType(frmRun).GetMethod("RunIterations", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(run, args)))
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        Assert.Equal(450.5F, steel.fy)
    End Sub

    ' The direction the data file gives the solver ("Dir") for pushovers at an angle: the signs of the
    ' angle's quadrant, as for 135, 225 and 315 degrees.
    <Fact>
    Public Sub AngledPushoverDirectionPointsIntoItsQuadrant()
        Dim push As AUStatic = m.Elements.AUStatics.Cast(Of AUStatic).First(Function(a) a.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic)
        For Each d In {(AUStatic.DirectionType.OnXPos120Deg, "-1,1,0"), (AUStatic.DirectionType.OnXPos210Deg, "-1,-1,0"), (AUStatic.DirectionType.OnXPos300Deg, "1,-1,0")}
            push.SetDirection(d.Item1)
            Assert.Equal(d.Item2, push.GetDirectionComponentsAsString())
        Next
    End Sub

    ' A time-history analysis as the dynamic form makes it with no initial condition ("0"), then edited
    ' to start from another one: the name of its initial condition, which the form and the data file read.
    <Fact>
    Public Sub DynamicAnalysisGivesTheNameOfItsInitialCondition()
        m.Elements.AddDynamicAn("D0", "0", 0, 0.01, 0, 0, 10, 0, 0, 1000, 100, 1, 1)
        Dim d As DynamicAnalysis = m.Elements.AddDynamicAn("D1", "0", 0, 0.01, 0, 0, 10, 0, 0, 1000, 100, 1, 1)
        Assert.Equal("0", d.GetICName())
        d.Sett("D1", "D0", 0, 0.01, 0, 0, 10, 0, 0, 1000, 100, 1, 1)
        Assert.Equal("D0", d.GetICName())
    End Sub

    ' The end extent of the model's trace (0 to 500 on x) set to 10 blends its last 20, not only the
    ' last 4 (the tolerance): the node at 490 moves on by half its distance past 480, to 495.
    <Fact>
    Public Sub TheTraceEndExtentBlendsTheNodesBeforeTheEnd()
        Dim tr As Trace = m.Elements.Walls(1).Traces(0)
        tr.DeltaEx2 = 10
        Dim p As BaseLyr.Vector3F = m.ProjectNode(New BaseLyr.Vector3F(490, 0, 0), tr, New BaseLyr.Vector3F(1, 0, 0), New BaseLyr.Vector3F(0, 1, 0), Model.ProjectOnType.Model)
        Assert.Equal(495.0F, p.x, 3)
    End Sub

    ' A compound body, then a simple body, a line load and a load combination, each added to the
    ' selection and subtracted from it (the toolbar's subtract mode), is no longer in the selection.
    <Fact>
    Public Sub ABodySubtractedFromTheSelectionLeavesIt()
        Dim cb As New CompoundBody(m, m.Elements.Walls(1))
        m.Selector.SelectCompoundBody(cb, ModelSelector.SelectionModeType.AddToSelection)
        m.Selector.SelectCompoundBody(cb, ModelSelector.SelectionModeType.SubtractFromSeleciton)
        Assert.Equal(0, m.Selector.MultipleSelection.CompoundBodies.Count)
        Dim sb As New SimpleBody(m, m.Elements.Walls(1))
        m.Selector.SelectSimpleBody(sb, ModelSelector.SelectionModeType.AddToSelection)
        m.Selector.SelectSimpleBody(sb, ModelSelector.SelectionModeType.SubtractFromSeleciton)
        Assert.Equal(0, m.Selector.MultipleSelection.SimpleBodies.Count)
        Dim lc As New LoadCombo("c", 0, m, False)
        Dim ll As New LineLoad(lc, m.Elements.Walls(1), New BaseLyr.Vector3F(0, 0, 0), New BaseLyr.Vector3F(100, 0, 0))
        m.Selector.SelectLineLoad(ll, ModelSelector.SelectionModeType.AddToSelection)
        m.Selector.SelectLineLoad(ll, ModelSelector.SelectionModeType.SubtractFromSeleciton)
        Assert.Equal(0, m.Selector.MultipleSelection.LineLoads.Count)
        m.Selector.SelectLoadCombo(lc, ModelSelector.SelectionModeType.AddToSelection)
        m.Selector.SelectLoadCombo(lc, ModelSelector.SelectionModeType.SubtractFromSeleciton)
        Assert.Equal(0, m.Selector.MultipleSelection.LoadCombos.Count)
    End Sub

End Class
