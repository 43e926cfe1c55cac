Imports System.Windows.Forms
Imports _3DMacroUI

''' <summary>
''' Jobs of the plan editor's openings and slabs and of the main window's frames.
''' </summary>
Partial Public Class Jobs

    ''' <summary>
    ''' The plan with one level (300 cm); the opening tool (after the near snap, which it asks for)
    ''' and two clicks on the first wall for each of two openings; back to 3D; the model saved and
    ''' opened again.
    ''' </summary>
    Public Shared Function Openings(ByVal f As Facts) As IEnumerable(Of JobStep)
        Return Plan({300}, Sub(pb)
                               pb.VicinoToolStripMenuItem.PerformClick()
                               pb.PB_WB_AperturaMenuItem.PerformClick()
                               For Each x As Single In {100, 200, 350, 450}
                                   Click(pb.ExPictureBox1, New PointF(x, 0))
                               Next
                               f("plan") = OpeningCount(Main.model).ToString()
                               pb.TornaA3D.PerformClick()
                           End Sub).Concat(SavedAndOpened(f, Function(m) OpeningCount(m).ToString()))
    End Function

    ''' <summary>
    ''' The plan with one level (300 cm); the simple grid window (500 x 400 cm, 2 columns and 2
    ''' rows) with its global-lines box cleared, OK; the guide lines it added.
    ''' </summary>
    Public Shared Function SimpleGrid(ByVal f As Facts) As IEnumerable(Of JobStep)
        Dim before As Integer = 0
        Return Plan({300}, Sub(pb)
                               before = GuideLines(Main.model)
                               pb.CreaGrigliaSempliceToolStripMenuItem.PerformClick()
                           End Sub).Concat(
               {New JobStep("frmSimpleGrid2", Sub(w)
                                                  Dim g As frmSimpleGrid2 = CType(w, frmSimpleGrid2)
                                                  g.UnitsControl1.Assign(500)
                                                  g.UnitsControl2.Assign(400)
                                                  g.NumericUpDown1.Value = 2
                                                  g.NumericUpDown2.Value = 2
                                                  g.CheckBox1.Checked = False
                                                  g.Button1.PerformClick()
                                              End Sub),
                New JobStep("frmPlanBuilder2", Sub(w)
                                                   f("added") = (GuideLines(Main.model) - before).ToString()
                                                   CType(w, frmPlanBuilder2).TornaA3D.PerformClick()
                                               End Sub)})
    End Function

    ''' <summary>
    ''' The plan with one level (300 cm), back to 3D; the levels window (the main window's levels
    ''' item) and the base level's row edited: 400 cm typed and OK (the base level the model then
    ''' holds), then -50 cm and OK (likewise); the level's row edited: -50 cm, the new base level,
    ''' typed and OK (the level's elevation then); OK on the levels window.
    ''' </summary>
    Public Shared Function BaseLevel(ByVal f As Facts) As IEnumerable(Of JobStep)
        Return Plan({300}, Sub(pb) pb.TornaA3D.PerformClick()).Concat(
               {New JobStep("MainForm", Sub(w) Main.QuoteImpalcatiToolStripMenuItem.PerformClick()),
                New JobStep("frmLevels2", Sub(w)
                                              Dim l As frmLevels2 = CType(w, frmLevels2)
                                              l.ListViewModelLevels.Items(0).Selected = True
                                              l.ToolStripButton2.PerformClick()
                                              l.ListViewModelLevels.Items(1).Selected = True
                                              l.ToolStripButton2.PerformClick()
                                              l.ButtonOK.PerformClick()
                                          End Sub),
                New JobStep("frmEditLevel2", Sub(w)
                                                 Dim d As frmEditLevel2 = CType(w, frmEditLevel2)
                                                 For Each z As Single In {400, -50}
                                                     d.UnitsControl4.Assign(z)
                                                     d.Button1.PerformClick()
                                                     f("base" & z) = Main.model.BaseLevel.ToString()
                                                 Next
                                                 ' An accepted level has closed the window already.
                                                 If Main.model.BaseLevel = 0 Then d.Close()
                                             End Sub),
                New JobStep("frmEditLevel2", Sub(w)
                                                 Dim d As frmEditLevel2 = CType(w, frmEditLevel2)
                                                 d.UnitsControl4.Assign(-50)
                                                 d.Button1.PerformClick()
                                                 f("level") = d.CurrentLevel.Level.ToString()
                                                 If d.CurrentLevel.Level = 300 Then d.Close()
                                             End Sub)})
    End Function

    ''' <summary>
    ''' The plan with one level (300 cm), back to 3D; the insert-level window on that level, the
    ''' top one, 700 cm typed and OK; the levels the model then holds. The new level taken out
    ''' again, the same with the 3DMCore insert-level window.
    ''' </summary>
    Public Shared Function InsertLevel(ByVal f As Facts) As IEnumerable(Of JobStep)
        Return Plan({300}, Sub(pb) pb.TornaA3D.PerformClick()).Concat(
               {New JobStep("MainForm", Sub(w)
                                            Dim d As New frmInsertLevel2
                                            d.Prepare(Main.model.Levels.TDBFloorLevelCollection(0), Main.model)
                                            d.ShowDialog(Main)
                                        End Sub),
                New JobStep("frmInsertLevel2", Sub(w)
                                                   CType(w, frmInsertLevel2).UnitsControl4.Assign(700)
                                                   CType(w, frmInsertLevel2).Button1.PerformClick()
                                                   f("levels") = String.Join(",", Main.model.Levels.Cast(Of _3DMCore.TDBFloorLevel)().Select(Function(l) l.Level))
                                                   Main.model.Levels.Remove(1)
                                               End Sub),
                New JobStep("MainForm", Sub(w)
                                            Dim d As New _3DMCore.frmInsertLevel
                                            d.Prepare(Main.model.Levels.TDBFloorLevelCollection(0), Main.model)
                                            d.ShowDialog(Main)
                                        End Sub),
                New JobStep("frmInsertLevel", Sub(w)
                                                  CType(w.Controls.Find("UnitsControl4", True)(0), _3DMCore.UnitsControl).Assign(700)
                                                  CType(w.Controls.Find("Button1", True)(0), Button).PerformClick()
                                                  f("core") = String.Join(",", Main.model.Levels.Cast(Of _3DMCore.TDBFloorLevel)().Select(Function(l) l.Level))
                                              End Sub)})
    End Function

    Private Shared Function GuideLines(ByVal m As _3DMCore.Model) As Integer
        Return m.Elements.PBGuidelines.Count + m.Elements.WBGuidelines.Count
    End Function

    ''' <summary>
    ''' A new model; the plan editor with the levels given; four walls drawn round a 600 x 450 cm
    ''' plan, then what the job does there.
    ''' </summary>
    Private Shared Function Plan(ByVal levels As Single(), ByVal act As Action(Of frmPlanBuilder2)) As IEnumerable(Of JobStep)
        Dim l As New List(Of JobStep) From {New JobStep("MainForm", Sub(w) NewModel()),
                                            New JobStep("MainForm", Sub(w) Main.PlanBuilderButton.PerformClick())}
        For i As Integer = 0 To levels.Length - 1
            Dim z As Single = levels(i), last As Boolean = i = levels.Length - 1
            l.Add(New JobStep("frmNewLevel2", Sub(w) NewLevel(CType(w, frmNewLevel2), z)))
            l.Add(New JobStep("frmLevels2", Sub(w)
                                                If last Then CType(w, frmLevels2).ButtonOK.PerformClick() Else CType(w, frmLevels2).ToolStripButton1.PerformClick()
                                            End Sub))
        Next
        l.Add(New JobStep("frmPlanBuilder2", Sub(w)
                                                 DrawRectangle(CType(w, frmPlanBuilder2), 600, 450)
                                                 act(CType(w, frmPlanBuilder2))
                                             End Sub))
        Return l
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
    ''' The plan with levels 300 and 600 cm; the rectangular slab tool and its two corners; the tool
    ''' ended (Termina) and the slab picked; the editor's area-load window with the model's area load
    ''' chosen; the floors copied to the upper level (the copy window, for the selection); back to
    ''' 3D; the model saved and opened again.
    ''' </summary>
    Public Shared Function Slab(ByVal f As Facts) As IEnumerable(Of JobStep)
        Return Plan({300, 600}, Sub(pb)
                                    pb.PBSolaioRettToolStripMenuItem.PerformClick()
                                    Click(pb.ExPictureBox1, New PointF(0, 0))
                                    Click(pb.ExPictureBox1, New PointF(600, 450))
                                    pb.TerminaToolStripMenuItem.PerformClick()
                                    Click(pb.ExPictureBox1, New PointF(300, 225))
                                    pb.AssegnaCaricoDiAreaToolStripMenuItem.PerformClick()
                                End Sub).Concat(
               {New JobStep("frmSetLoad2", Sub(w)
                                               Choose(Member(Of Object)(w, "CFormatInput1"), Function(t) TypeOf t Is _3DMCore.FLArea)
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
                                               End Sub)}).Concat(SavedAndOpened(f, AddressOf Floors))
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

    ''' <summary>
    ''' A new model; Costruisci, Immetti asta, then the 3D panel (its button): a column typed from
    ''' (0,0,0) to (0,0,320) and completed (the modeller bar's complete button); a beam format chosen
    ''' in the panel and a beam typed from (0,0,320) to (400,0,320) and completed; the model saved
    ''' and opened again.
    ''' </summary>
    Public Shared Function Frames(ByVal f As Facts) As IEnumerable(Of JobStep)
        Return {New JobStep("MainForm", Sub(w) NewModel()),
                New JobStep("MainForm", Sub(w)
                                            f("enabled") = Main.ImmettiAstaToolStripMenuItem.Enabled.ToString()
                                            Main.ImmettiAstaToolStripMenuItem.PerformClick()
                                            Main.ToolStripButton69.PerformClick()
                                        End Sub),
                New JobStep("MainForm", Sub(w)
                                            Type3D(0, 0, 0)
                                            Type3D(0, 0, 320)
                                            Main.ToolStripButton13.PerformClick()
                                        End Sub),
                New JobStep("MainForm", Sub(w)
                                            f("column") = FrameList(Main.model)
                                            Choose(Main.CFormatInput1, Function(t) TypeOf t Is _3DMCore.FrameTemplate AndAlso CType(t, _3DMCore.FrameTemplate).FrameType <> _3DMCore.FrameTemplate.FrameTypeEnum.Column)
                                            Type3D(0, 0, 320)
                                            Type3D(400, 0, 320)
                                            Main.ToolStripButton13.PerformClick()
                                        End Sub)}.Concat(SavedAndOpened(f, AddressOf FrameList))
    End Function

    ''' <summary>
    ''' A point typed in the 3D panel's boxes and entered with its button.
    ''' </summary>
    Private Shared Sub Type3D(ByVal x As Single, ByVal y As Single, ByVal z As Single)
        Main.TextBox4.Text = x.ToString()
        Main.TextBox5.Text = y.ToString()
        Main.TextBox6.Text = z.ToString()
        Main.Button7.PerformClick()
    End Sub

    ''' <summary>
    ''' The model's frames: the ends (x y z) of each and C for a column, B for another.
    ''' </summary>
    Private Shared Function FrameList(ByVal m As _3DMCore.Model) As String
        Dim l As New List(Of String)
        For Each wall As _3DMCore.Surface In m.Elements.Walls
            For Each fr As _3DMCore.Frame In wall.Elements.Frames
                l.Add(String.Join(" ", If(fr.Column, "C", "B"), fr.Node(0).x, fr.Node(0).y, fr.Node(0).z, fr.Node(1).x, fr.Node(1).y, fr.Node(1).z))
            Next
        Next
        Return String.Join(";", l)
    End Function

    ''' <summary>
    ''' The format of a format input (cFormatInput) chosen from its drop-down list.
    ''' </summary>
    Private Shared Sub Choose(ByVal input As Object, ByVal fits As Func(Of Object, Boolean))
        Member(Of ToolStripDropDownButton)(input, "ToolStripDropDownButton1").DropDownItems.Cast(Of ToolStripItem)().First(Function(i) fits(i.Tag)).PerformClick()
    End Sub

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
