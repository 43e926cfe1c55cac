Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports _3DMacroUI

''' <summary>
''' The jobs: the steps a user takes on the program's windows, through their own menu items,
''' buttons and mouse; each writes down what the tests check.
''' </summary>
Public Class Jobs

    Private Shared Function Main() As MainForm
        Return _3DMacroUI.Main.frmMain
    End Function

    Public Shared Function Start(ByVal f As Facts) As IEnumerable(Of JobStep)
        Return {New JobStep("MainForm", Sub(w)
                                            f("demo") = BaseLyr.BaseMain.Demo.ToString()
                                            f("visible") = Main.Visible.ToString()
                                            f("model") = (Main.model IsNot Nothing).ToString()
                                        End Sub)}
    End Function

    ''' <summary>
    ''' A new model; the plan editor, which asks for the levels first (300 and 600 cm); four walls
    ''' drawn as plan lines round a 500 x 400 cm rectangle; the model saved as a .tdm file and
    ''' opened again.
    ''' </summary>
    Public Shared Function NewModelWalls(ByVal f As Facts) As IEnumerable(Of JobStep)
        Dim file As String = Path.Combine(Path.GetTempPath(), "ui1walls" & Guid.NewGuid().ToString("N").Substring(0, 6) & ".tdm")
        f("file") = file
        Return {New JobStep("MainForm", Sub(w) NewModel()),
                New JobStep("MainForm", Sub(w) Main.PlanBuilderButton.PerformClick()),
                New JobStep("frmNewLevel2", Sub(w) NewLevel(CType(w, frmNewLevel2), 300)),
                New JobStep("frmLevels2", Sub(w) CType(w, frmLevels2).ToolStripButton1.PerformClick()),
                New JobStep("frmNewLevel2", Sub(w) NewLevel(CType(w, frmNewLevel2), 600)),
                New JobStep("frmLevels2", Sub(w) CType(w, frmLevels2).ButtonOK.PerformClick()),
                New JobStep("frmPlanBuilder2", Sub(w) DrawRectangle(CType(w, frmPlanBuilder2), 500, 400)),
                New JobStep("frmPlanBuilder2", Sub(w) CType(w, frmPlanBuilder2).TornaA3D.PerformClick()),
                New JobStep("MainForm", Sub(w)
                                            f("levels") = Main.model.Levels.Count.ToString()
                                            f("traces") = Traces(Main.model).ToString()
                                            ProgramDriver.FileAnswers.Enqueue(file)
                                            Main.SalvaConNomeToolStripMenuItem.PerformClick()
                                        End Sub),
                New JobStep("MainForm", Sub(w)
                                            f("saved") = IO.File.Exists(file).ToString()
                                            Main.LoadNativeFile(file)
                                            f("levels2") = Main.model.Levels.Count.ToString()
                                            f("traces2") = Traces(Main.model).ToString()
                                        End Sub)}
    End Function

    ''' <summary>
    ''' The program started under the test runner takes the runner's last argument for a model file
    ''' and fails to open it, which leaves a model marked as changed: the new model is made without
    ''' the question to save that one.
    ''' </summary>
    Private Shared Sub NewModel()
        Main.model.ModelModified_NeedToSave = False
        Main.NewToolStripMenuItem.PerformClick()
    End Sub

    Private Shared Function Traces(ByVal m As _3DMCore.Model) As Integer
        Dim n As Integer = 0
        For Each wall As _3DMCore.Wall In m.Elements.Walls
            n += wall.Traces.Count
        Next
        Return n
    End Function

    Public Shared Function Probe(ByVal f As Facts) As IEnumerable(Of JobStep)
        Return {New JobStep("MainForm", Sub(w) NewModel()),
                New JobStep("MainForm", Sub(w) Main.PlanBuilderButton.PerformClick()),
                New JobStep("frmNewLevel2", Sub(w) NewLevel(CType(w, frmNewLevel2), 300)),
                New JobStep("frmLevels2", Sub(w) CType(w, frmLevels2).ButtonOK.PerformClick()),
                New JobStep("frmPlanBuilder2", Sub(w)
                                                   Dim pb As frmPlanBuilder2 = CType(w, frmPlanBuilder2)
                                                   pb.PL_WB_LineaDiPiantaToolStripMenuItem.PerformClick()
                                                   Dim cc = pb.utility.CoordinateContainerControl
                                                   f("fmt") = If(cc.GetProperties()(0) Is Nothing, "Nothing", cc.GetProperties()(0).ToString())
                                                   f("mode") = pb.utility.modeOfUseCurrent.ToString()
                                                   f("ctx") = pb.utility.PreFilterContext.ToString()
                                                   Dim n As Integer = 0
                                                   For Each t As Object In [Enum].GetValues(GetType(_3DMCore.formatType))
                                                   Next
                                                   f("repos") = ""
                                                   f("bounds") = pb.Bounds.ToString() & " " & pb.ExPictureBox1.Bounds.ToString() & " " & pb.SplitContainer1.Bounds.ToString()
                                                   DrawRectangle(pb, 500, 400)
                                                   Dim s0 As String = ""
                                                   For Each wall As _3DMCore.Wall In pb.model.Elements.Walls
                                                       For Each tr As _3DMCore.Trace In wall.Traces
                                                           s0 &= wall.ID & ":" & If(tr.Format Is Nothing, "noformat", tr.Format.ToString()) & ";"
                                                       Next
                                                   Next
                                                   f("traces") = s0
                                               End Sub)}
    End Function

    Private Shared Sub NewLevel(ByVal w As frmNewLevel2, ByVal z As Single)
        w.UnitsControlAbsNewQuote.Assign(z)
        w.ButtonAddQuote.PerformClick()
    End Sub

    ''' <summary>
    ''' The plan-line tool of the editor, then a click at each corner and back at the first: each
    ''' click after the first draws one plan line.
    ''' </summary>
    Private Shared Sub DrawRectangle(ByVal w As frmPlanBuilder2, ByVal a As Single, ByVal b As Single)
        w.PL_WB_LineaDiPiantaToolStripMenuItem.PerformClick()
        For Each p As PointF In {New PointF(0, 0), New PointF(a, 0), New PointF(a, b), New PointF(0, b), New PointF(0, 0)}
            Click(w.ExPictureBox1, p)
        Next
    End Sub

    ''' <summary>
    ''' The pointer moved onto the plan point and its left button pressed and released there.
    ''' </summary>
    Friend Shared Sub Click(ByVal pb As ExPictureBox2, ByVal p As PointF)
        Dim s As BaseLyr.Vector2F = pb.View.ToScreen(p.X, p.Y)
        Raise(pb.PictureBox1, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, CInt(s.x), CInt(s.y), 0))
        Raise(pb.PictureBox1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, CInt(s.x), CInt(s.y), 0))
        Raise(pb.PictureBox1, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, CInt(s.x), CInt(s.y), 0))
        Application.DoEvents()
    End Sub

    Private Shared Sub Raise(ByVal c As Control, ByVal name As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {e})
    End Sub

End Class
