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

    ''' <summary>
    ''' A new model with levels 300 and 600 cm and four walls round a 600 x 450 cm plan; the
    ''' rectangular slab tool and its two corners; the tool ended (Termina) and the slab picked; the
    ''' editor's area-load window with the model's area load chosen; the floors copied to the upper
    ''' level (the copy window, for the selection); back to 3D; the model saved and opened again.
    ''' </summary>
    Public Shared Function Slab(ByVal f As Facts) As IEnumerable(Of JobStep)
        Return {New JobStep("MainForm", Sub(w) NewModel()),
                New JobStep("MainForm", Sub(w) Main.PlanBuilderButton.PerformClick()),
                New JobStep("frmNewLevel2", Sub(w) NewLevel(CType(w, frmNewLevel2), 300)),
                New JobStep("frmLevels2", Sub(w) CType(w, frmLevels2).ToolStripButton1.PerformClick()),
                New JobStep("frmNewLevel2", Sub(w) NewLevel(CType(w, frmNewLevel2), 600)),
                New JobStep("frmLevels2", Sub(w) CType(w, frmLevels2).ButtonOK.PerformClick()),
                New JobStep("frmPlanBuilder2", Sub(w)
                                                   Dim pb As frmPlanBuilder2 = CType(w, frmPlanBuilder2)
                                                   DrawRectangle(pb, 600, 450)
                                                   pb.PBSolaioRettToolStripMenuItem.PerformClick()
                                                   Click(pb.ExPictureBox1, New PointF(0, 0))
                                                   Click(pb.ExPictureBox1, New PointF(600, 450))
                                                   pb.TerminaToolStripMenuItem.PerformClick()
                                                   Click(pb.ExPictureBox1, New PointF(300, 225))
                                                   pb.AssegnaCaricoDiAreaToolStripMenuItem.PerformClick()
                                               End Sub),
                New JobStep("frmSetLoad2", Sub(w)
                                               Dim input As Object = Member(Of Object)(w, "CFormatInput1")
                                               Dim items As ToolStripItemCollection = Member(Of ToolStripDropDownButton)(input, "ToolStripDropDownButton1").DropDownItems
                                               items.Cast(Of ToolStripItem)().First(Function(i) TypeOf i.Tag Is _3DMCore.FLArea).PerformClick()
                                               Member(Of ToolStripButton)(w, "ToolStripButton2").PerformClick()
                                           End Sub),
                New JobStep("frmPlanBuilder2", Sub(w) CType(w, frmPlanBuilder2).ToolStripMenuItem51.PerformClick()),
                New JobStep("frmCopyToLevels2", Sub(w)
                                                    Member(Of ToolStripMenuItem)(w, "SelezioneToolStripMenuItem").PerformClick()
                                                    Member(Of ToolStripButton)(w, "ToolStripButton5").PerformClick()
                                                End Sub),
                New JobStep("frmPlanBuilder2", Sub(w)
                                                   f("plan") = Floors(Main.model)
                                                   CType(w, frmPlanBuilder2).TornaA3D.PerformClick()
                                               End Sub)}.Concat(SavedAndOpened(f, AddressOf Floors))
    End Function

    ''' <summary>
    ''' The model's floors: level, corners, area (m2) and area load of each.
    ''' </summary>
    Private Shared Function Floors(ByVal m As _3DMCore.Model) As String
        Dim l As New List(Of String)
        For Each cb As _3DMCore.CompoundBody In m.Elements.Walls.WallCollection(0).Elements.CBodies
            For Each sb As _3DMCore.SimpleBody In cb.Elements
                l.Add(String.Join(" ", cb.FloorLevel.Level, sb.nNodes, Math.Round(sb.Area / 10000), If(sb.Load Is Nothing, "-", sb.Load.Name)))
            Next
        Next
        Return String.Join(";", l)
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
