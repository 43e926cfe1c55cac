Imports System.Windows.Forms
Imports _3DMacroUI

''' <summary>
''' Jobs of the plan editor's openings and slabs and of the main window's frames.
''' </summary>
Partial Public Class Jobs

    ''' <summary>
    ''' A new model with one level (300 cm) and four walls round a 600 x 450 cm plan; the opening
    ''' tool (after the near snap, which it asks for) and two clicks on the first wall for each of two
    ''' openings; back to 3D; the model saved and opened again.
    ''' </summary>
    Public Shared Function Openings(ByVal f As Facts) As IEnumerable(Of JobStep)
        Return {New JobStep("MainForm", Sub(w) NewModel()),
                New JobStep("MainForm", Sub(w) Main.PlanBuilderButton.PerformClick()),
                New JobStep("frmNewLevel2", Sub(w) NewLevel(CType(w, frmNewLevel2), 300)),
                New JobStep("frmLevels2", Sub(w) CType(w, frmLevels2).ButtonOK.PerformClick()),
                New JobStep("frmPlanBuilder2", Sub(w)
                                                   Dim pb As frmPlanBuilder2 = CType(w, frmPlanBuilder2)
                                                   DrawRectangle(pb, 600, 450)
                                                   pb.VicinoToolStripMenuItem.PerformClick()
                                                   pb.PB_WB_AperturaMenuItem.PerformClick()
                                                   For Each x As Single In {100, 200, 350, 450}
                                                       Click(pb.ExPictureBox1, New PointF(x, 0))
                                                   Next
                                                   f("plan") = OpeningCount(Main.model).ToString()
                                                   pb.TornaA3D.PerformClick()
                                               End Sub)}.Concat(SavedAndOpened(f, Function(m) OpeningCount(m).ToString()))
    End Function

    ''' <summary>
    ''' The model saved as a .tdm file (what the model holds then in f("3d")) and opened again
    ''' after a new one (f("reopened")).
    ''' </summary>
    Private Shared Function SavedAndOpened(ByVal f As Facts, ByVal count As Func(Of _3DMCore.Model, String)) As IEnumerable(Of JobStep)
        Dim file As String = TempFile(f, ".tdm")
        Return {New JobStep("MainForm", Sub(w)
                                            f("3d") = count(Main.model)
                                            ProgramDriver.FileAnswers.Enqueue(file)
                                            Main.SalvaConNomeToolStripMenuItem.PerformClick()
                                        End Sub),
                New JobStep("MainForm", Sub(w)
                                            NewModel()
                                            ProgramDriver.FileAnswers.Enqueue(file)
                                            Main.OpenToolStripMenuItem.PerformClick()
                                        End Sub),
                New JobStep("MainForm", Sub(w) f("reopened") = count(Main.model))}
    End Function

    Private Shared Function OpeningCount(ByVal m As _3DMCore.Model) As Integer
        Dim n As Integer = 0
        For Each wall As _3DMCore.Wall In m.Elements.Walls
            For Each t As _3DMCore.Trace In wall.Traces
                For Each r As _3DMCore.TDBGeometryRegion In t.Regions
                    If r.IsOpening() Then n += 1
                Next
            Next
        Next
        Return n
    End Function

End Class
