Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports _3DMacroUI

''' <summary>
''' The jobs: the steps a user takes on the program's windows, through their own menu items,
''' buttons and mouse; each writes down what the tests check.
''' </summary>
Partial Public Class Jobs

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
    ''' opened again (File, Save as and Open, answering their file dialogs).
    ''' </summary>
    Public Shared Function NewModelWalls(ByVal f As Facts) As IEnumerable(Of JobStep)
        Dim file As String = TempFile(f, ".tdm")
        Return Walls().Concat(
               {New JobStep("MainForm", Sub(w)
                                            f("levels") = Main.model.Levels.Count.ToString()
                                            f("traces") = Traces(Main.model).ToString()
                                            ProgramDriver.FileAnswers.Enqueue(file)
                                            Main.SalvaConNomeToolStripMenuItem.PerformClick()
                                        End Sub),
                New JobStep("MainForm", Sub(w)
                                            f("saved") = IO.File.Exists(file).ToString()
                                            NewModel()
                                            f("traces1") = Traces(Main.model).ToString()
                                            ProgramDriver.FileAnswers.Enqueue(file)
                                            Main.OpenToolStripMenuItem.PerformClick()
                                        End Sub),
                New JobStep("MainForm", Sub(w)
                                            f("levels2") = Main.model.Levels.Count.ToString()
                                            f("traces2") = Traces(Main.model).ToString()
                                        End Sub)})
    End Function

    ''' <summary>
    ''' The steps of a new model with two levels and four walls, back in the main window.
    ''' </summary>
    Private Shared Function Walls() As IEnumerable(Of JobStep)
        Return {New JobStep("MainForm", Sub(w) NewModel()),
                New JobStep("MainForm", Sub(w) Main.PlanBuilderButton.PerformClick()),
                New JobStep("frmNewLevel2", Sub(w) NewLevel(CType(w, frmNewLevel2), 300)),
                New JobStep("frmLevels2", Sub(w) CType(w, frmLevels2).ToolStripButton1.PerformClick()),
                New JobStep("frmNewLevel2", Sub(w) NewLevel(CType(w, frmNewLevel2), 600)),
                New JobStep("frmLevels2", Sub(w) CType(w, frmLevels2).ButtonOK.PerformClick()),
                New JobStep("frmPlanBuilder2", Sub(w) DrawRectangle(CType(w, frmPlanBuilder2), 500, 400)),
                New JobStep("frmPlanBuilder2", Sub(w) CType(w, frmPlanBuilder2).TornaA3D.PerformClick())}
    End Function

    ''' <summary>
    ''' A new model; in the plan editor's levels window one level (300 cm) added, the window's units
    ''' switched (its units button, the first unit it offers), OK; the levels the model then holds.
    ''' </summary>
    Public Shared Function LevelsUnits(ByVal f As Facts) As IEnumerable(Of JobStep)
        Return {New JobStep("MainForm", Sub(w) NewModel()),
                New JobStep("MainForm", Sub(w) Main.PlanBuilderButton.PerformClick()),
                New JobStep("frmNewLevel2", Sub(w) NewLevel(CType(w, frmNewLevel2), 300)),
                New JobStep("frmLevels2", Sub(w)
                                              Dim units As ToolStripDropDownButton = Member(Of ToolStripDropDownButton)(CType(w, frmLevels2).UnitControlUnitàDiMisura, "ToolStripDropDownButton1")
                                              units.DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Tag IsNot Nothing).PerformClick()
                                              CType(w, frmLevels2).ButtonOK.PerformClick()
                                          End Sub),
                New JobStep("frmPlanBuilder2", Sub(w)
                                                   f("levels") = String.Join(",", Main.model.Levels.Cast(Of _3DMCore.TDBFloorLevel)().Select(Function(l) l.Level))
                                                   CType(w, frmPlanBuilder2).TornaA3D.PerformClick()
                                               End Sub)}
    End Function

    ''' <summary>
    ''' The walls model; x86 chosen as the solver in Advanced options (the solver shipped for
    ''' Linux); the model saved; the analysis window (Run analyses) with the first analysis ticked
    ''' and run, which runs slvr.exe on the solver stand-in, reads its results back and sets the
    ''' model at its results level; its details window (the row's details icon) shows its results.
    ''' </summary>
    Public Shared Function Analysis(ByVal f As Facts) As IEnumerable(Of JobStep)
        Return Run(f, {0}, Sub(w, grid, row)
                               Dim first As _3DMCore.AUStatic = Main.model.Elements.AUStatics(0)
                               f("aus") = first.Name
                               ' Closing the window clears the flags of this session's runs.
                               f("executed") = first.ForceAnalysis.ExecutedNow.ToString()
                               f("endcode") = first.ForceAnalysis.SolverEndCode.ToString()
                               f("block") = Main.model.BlockLevel.ToString()
                               GetType(DataGridView).GetMethod("OnCellContentClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(grid, {New DataGridViewCellEventArgs(6, row)})
                           End Sub).Concat(
               {New JobStep("frmAnalysisDetails", Sub(w)
                                                      f("shown") = Member(Of Label)(w, "Label3").Text
                                                      f("message") = Member(Of Label)(w, "Label1").Text
                                                      w.Close()
                                                  End Sub),
                New JobStep("frmRun", Sub(w) w.Close())})
    End Function

    ''' <summary>
    ''' The vertical analysis and the first pushover (+X) run as in Analysis; Output, Pushover
    ''' curves: the pushover's window opened from the list; Output, Export report tables to an
    ''' .xlsx file, answering its file dialog and its question.
    ''' </summary>
    Public Shared Function ExcelExport(ByVal f As Facts) As IEnumerable(Of JobStep)
        Dim xlsx As String = Nothing
        Return Run(f, {0, 6}, Sub(w, grid, row)
                                  f("push") = Main.model.Elements.AUStatics(6).Name
                                  xlsx = Path.ChangeExtension(f("file"), ".xlsx")
                                  f("xlsx") = xlsx
                                  w.Close()
                              End Sub).Concat(
               Curves()).Concat(
               {New JobStep("MainForm", Sub(w)
                                            f("pushsets") = Main.model.PostProcessor.UserPushSets.Count.ToString()
                                            ProgramDriver.FileAnswers.Enqueue(xlsx)
                                            Main.ExportReportTables.PerformClick()
                                        End Sub)})
    End Function

    ''' <summary>
    ''' Output, Pushover curves: the first pushover's window opened from the list and closed, then
    ''' the list (the curve windows make the push sets).
    ''' </summary>
    Private Shared Function Curves() As IEnumerable(Of JobStep)
        Return {New JobStep("MainForm", Sub(w) Main.CurvePushoverEStimaDellaVulnerabilitàToolStripMenuItem.PerformClick()),
                New JobStep("frmVulnerability", Sub(w)
                                                     Member(Of ListView)(w, "ListView1").Items(0).Selected = True
                                                     Member(Of ToolStripButton)(w, "ToolStripButton1").PerformClick()
                                                 End Sub),
                New JobStep("frmPOvr", Sub(w) w.Close()),
                New JobStep("frmVulnerability", Sub(w) w.Close())}
    End Function

    ''' <summary>
    ''' The walls model saved with x86 as its solver (Advanced options); the analysis window with
    ''' the analyses given (indices of the pushover list) ticked and run; then ran on that window,
    ''' its grid and the first ticked row. The steps given as before are taken on the walls model
    ''' first.
    ''' </summary>
    Private Shared Function Run(ByVal f As Facts, ByVal ticked As Integer(), ByVal ran As Action(Of Form, DataGridView, Integer), Optional ByVal before As IEnumerable(Of JobStep) = Nothing) As IEnumerable(Of JobStep)
        Dim file As String = TempFile(f, ".tdm")
        Return Walls().Concat(If(before, {})).Concat(
               {New JobStep("MainForm", Sub(w) Main.OpzioniAvanzateToolStripMenuItem.PerformClick()),
                New JobStep("frmAdvancedOptions", Sub(w)
                                                      Member(Of RadioButton)(w, "RB_x86").Checked = True
                                                      Member(Of Button)(w, "Button1").PerformClick()
                                                  End Sub),
                New JobStep("MainForm", Sub(w)
                                            f("solver") = Main.model.SolverType.ToString()
                                            ProgramDriver.FileAnswers.Enqueue(file)
                                            Main.SalvaConNomeToolStripMenuItem.PerformClick()
                                        End Sub),
                New JobStep("MainForm", Sub(w) Main.EseguiAnalisiToolStripMenuItem.PerformClick()),
                New JobStep("frmRun", Sub(w)
                                          Dim grid As DataGridView = Member(Of DataGridView)(w, "DataGridView1")
                                          Dim row As Integer = -1
                                          For Each i As Integer In ticked
                                              Dim a As _3DMCore.AUStatic = Main.model.Elements.AUStatics(i)
                                              Dim r As DataGridViewRow = grid.Rows.Cast(Of DataGridViewRow)().First(Function(x) x.Tag Is a)
                                              r.Cells(0).Value = True
                                              If row < 0 Then row = r.Index
                                          Next
                                          Member(Of ToolStripButton)(w, "ToolStripButton1").PerformClick()
                                          ran(w, grid, row)
                                      End Sub)})
    End Function

    Private Shared Function TempFile(ByVal f As Facts, ByVal ext As String) As String
        Dim file As String = Path.Combine(Path.GetTempPath(), "ui1" & Guid.NewGuid().ToString("N").Substring(0, 8) & ext)
        f("file") = file
        Return file
    End Function

    ''' <summary>
    ''' A new model with one level (300 cm); in the plan editor, the reference lines imported from
    ''' a DXF file of three lines on layer MURI and one on layer TESTO, only MURI ticked.
    ''' </summary>
    Public Shared Function DxfImport(ByVal f As Facts) As IEnumerable(Of JobStep)
        Dim file As String = TempFile(f, ".dxf")
        IO.File.WriteAllText(file, Dxf({"MURI", 0, 0, 500, 0}, {"MURI", 500, 0, 500, 400}, {"MURI", 500, 400, 0, 400}, {"TESTO", 0, 0, 500, 400}))
        Return {New JobStep("MainForm", Sub(w) NewModel()),
                New JobStep("MainForm", Sub(w) Main.PlanBuilderButton.PerformClick()),
                New JobStep("frmNewLevel2", Sub(w) NewLevel(CType(w, frmNewLevel2), 300)),
                New JobStep("frmLevels2", Sub(w) CType(w, frmLevels2).ButtonOK.PerformClick()),
                New JobStep("frmPlanBuilder2", Sub(w)
                                                   ProgramDriver.FileAnswers.Enqueue(file)
                                                   CType(w, frmPlanBuilder2).ImportaDaDXFToolStripMenuItem1.PerformClick()
                                               End Sub),
                New JobStep("frmDXFImport2", Sub(w)
                                                 Dim d As frmDXFImport2 = CType(w, frmDXFImport2)
                                                 f("layers") = String.Join(",", d.CheckedListBox1.Items.Cast(Of String)())
                                                 d.CheckedListBox1.SetItemChecked(d.CheckedListBox1.Items.IndexOf("MURI"), True)
                                                 d.ButtonImporta.PerformClick()
                                             End Sub),
                New JobStep("frmPlanBuilder2", Sub(w)
                                                   Dim pb As frmPlanBuilder2 = CType(w, frmPlanBuilder2)
                                                   Dim lines As _3DMCore.TDBReferenceLineCollection = pb.utility._level.ReferenceLines
                                                   f("lines") = lines.Count.ToString()
                                                   f("ends") = String.Join(";", lines.Cast(Of _3DMCore.TDBReferenceLine)().Select(Function(l) String.Join(" ", l.p0.x, l.p0.y, l.p1.x, l.p1.y)))
                                                   pb.TornaA3D.PerformClick()
                                               End Sub)}
    End Function

    ''' <summary>
    ''' A DXF file (its ENTITIES section only) of LINE entities: layer, x0, y0, x1, y1.
    ''' </summary>
    Private Shared Function Dxf(ParamArray lines As Object()()) As String
        Dim s As New Text.StringBuilder
        s.Append("0" & vbCrLf & "SECTION" & vbCrLf & "2" & vbCrLf & "ENTITIES" & vbCrLf)
        For Each l As Object() In lines
            s.Append("0" & vbCrLf & "LINE" & vbCrLf & "8" & vbCrLf & l(0).ToString() & vbCrLf)
            For Each c As Object In {10, l(1), 20, l(2), 30, 0, 11, l(3), 21, l(4), 31, 0}
                s.Append(c.ToString() & vbCrLf)
            Next
        Next
        s.Append("0" & vbCrLf & "ENDSEC" & vbCrLf & "0" & vbCrLf & "EOF" & vbCrLf)
        Return s.ToString()
    End Function

    ''' <summary>
    ''' A plan canvas not yet given the tools of an editor: the left button pressed on it and
    ''' released.
    ''' </summary>
    Public Shared Function BareCanvas(ByVal f As Facts) As IEnumerable(Of JobStep)
        Return {New JobStep("MainForm", Sub(w)
                                            Using pb As New ExPictureBox2
                                                Raise(pb.PictureBox1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
                                                Raise(pb.PictureBox1, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
                                            End Using
                                            f("released") = "True"
                                        End Sub)}
    End Function

    ''' <summary>
    ''' The plan with one level (300 cm); an opening drawn with two clicks on the first wall (from
    ''' 100 to 200 cm), selected and edited (the openings menu's edit item): in its window the centre
    ''' button, the place it then gives (f("x")) beside the trace's length and the opening's width,
    ''' OK; the opening's distances then from the start and from the end of its trace.
    ''' </summary>
    Public Shared Function OpeningCentred(ByVal f As Facts) As IEnumerable(Of JobStep)
        Dim op As _3DMCore.TDBGeometryRegion = Nothing
        Return Plan({300}, Sub(pb)
                               pb.VicinoToolStripMenuItem.PerformClick()
                               pb.PB_WB_AperturaMenuItem.PerformClick()
                               Click(pb.ExPictureBox1, New PointF(100, 0))
                               Click(pb.ExPictureBox1, New PointF(200, 0))
                               For Each wall As _3DMCore.Wall In Main.model.Elements.Walls
                                   For Each t As _3DMCore.Trace In wall.Traces
                                       For Each r As _3DMCore.TDBGeometryRegion In t.Regions
                                           If r.IsOpening() Then op = r
                                       Next
                                   Next
                               Next
                               ModelManagement.ModelSelector.ElementsSelected.Clear()
                               ModelManagement.ModelSelector.ElementsSelected.Add(op)
                               pb.ModificaToolStripMenuItem.PerformClick()
                           End Sub).Concat(
               {New JobStep("frmSetOpening2", Sub(w)
                                                  Dim so As frmSetOpening2 = CType(w, frmSetOpening2)
                                                  so.ToolStripButton2.PerformClick()
                                                  f("x") = so.GetDist().ToString()
                                                  f("len") = op.Trace.Len().ToString()
                                                  f("b") = so.GetB().ToString()
                                                  so.ToolStripButton1.PerformClick()
                                              End Sub),
                New JobStep("frmPlanBuilder2", Sub(w)
                                                   f("dist") = op.GetDistance().ToString()
                                                   f("rest") = (op.Trace.pt2.x - op.Points(1).x).ToString()
                                                   CType(w, frmPlanBuilder2).TornaA3D.PerformClick()
                                               End Sub)})
    End Function

    ''' <summary>
    ''' Materials and a load condition: in the masonry materials editor of the main window the first
    ''' material copied (the editor's copy button), the copy's compressive strength (fm_base) typed in
    ''' its details grid, OK; in the load conditions window a new condition "Neve" added.
    ''' </summary>
    Public Shared Function MaterialsAndLoads(ByVal f As Facts) As IEnumerable(Of JobStep)
        Return {New JobStep("MainForm", Sub(w) NewModel()),
                New JobStep("MainForm", Sub(w)
                                            f("materials0") = Main.model.Elements.MasonryMaterials.Count.ToString()
                                            Main.MaterialiMuraturaToolStripMenuItem1.PerformClick()
                                        End Sub),
                New JobStep("frmEditTemplates", Sub(w)
                                                    Dim grid As DataGridView = Member(Of DataGridView)(w, "DataGridView2")
                                                    grid.CurrentCell = grid(0, 0)
                                                    Member(Of ToolStripButton)(w, "ToolStripButton11").PerformClick()
                                                    Dim fs As _3DMCore.PastableFormatCollection = Member(Of _3DMCore.PastableFormatCollection)(w, "Formats")
                                                    Dim copy As _3DMCore.PastableFormat = fs(fs.Count - 1)
                                                    f("copy") = copy.Name
                                                    grid.CurrentCell = grid(0, fs.Count - 1)
                                                    Dim details As DataGridView = ProgramDriver.AllControls(w).OfType(Of DataGridView)().First(Function(g) g.Visible AndAlso g IsNot grid)
                                                    For Each r As DataGridViewRow In details.Rows
                                                        If CStr(r.Cells(0).Value) = "fm_base" Then r.Cells(1).Value = (0.35F).ToString()
                                                    Next
                                                    Member(Of ToolStripButton)(w, "ToolStripButton6").PerformClick()
                                                End Sub),
                New JobStep("MainForm", Sub(w)
                                            Dim ms = Main.model.Elements.MasonryMaterials.Cast(Of _3DMCore.MasonryMaterial)()
                                            f("materials") = String.Join(",", ms.Select(Function(x) x.Name))
                                            f("fm") = String.Join(",", ms.Select(Function(x) x.fm_base.ToString(Globalization.CultureInfo.InvariantCulture)))
                                            f("conditions0") = Main.model.Elements.LoadConditions.Count.ToString()
                                            Main.CondizioniDiCaricoToolStripMenuItem2.PerformClick()
                                        End Sub),
                New JobStep("frmLoadConditions", Sub(w) Member(Of ToolStripButton)(w, "ToolStripButton1").PerformClick()),
                New JobStep("frmAddLoadCondition", Sub(w)
                                                       Member(Of TextBox)(w, "TextBox1").Text = "Neve"
                                                       Member(Of ToolStripButton)(w, "ToolStripButton1").PerformClick()
                                                   End Sub),
                New JobStep("frmLoadConditions", Sub(w)
                                                     f("listed") = String.Join(",", Member(Of ListView)(w, "ListView1").Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
                                                     Member(Of ToolStripButton)(w, "ToolStripButton4").PerformClick()
                                                 End Sub),
                New JobStep("MainForm", Sub(w) f("conditions") = String.Join(",", Main.model.Elements.LoadConditions.Cast(Of _3DMCore.LoadCondition)().Select(Function(c) c.Name)))}
    End Function

    ''' <summary>
    ''' A control or field of a window of another part (its Friend members), by name.
    ''' </summary>
    Private Shared Function Member(Of T)(ByVal o As Object, ByVal name As String) As T
        Const all As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Dim ty As Type = o.GetType()
        While ty IsNot Nothing
            Dim p As PropertyInfo = ty.GetProperty(name, all)
            If p IsNot Nothing Then Return CType(p.GetValue(o), T)
            Dim fi As FieldInfo = ty.GetField(name, all)
            If fi IsNot Nothing Then Return CType(fi.GetValue(o), T)
            ty = ty.BaseType
        End While
        Throw New MissingMemberException(o.GetType().Name, name)
    End Function

    ''' <summary>
    ''' A new model, made without the question to save the one that stands (the program started under
    ''' the test runner takes the runner's last argument for a model file and fails to open it).
    ''' </summary>
    Private Shared Sub NewModel()
        Main.model.ModelModified_NeedToSave = False
        Main.NewToolStripMenuItem.PerformClick()
    End Sub

    ''' <summary>
    ''' The traces of the model's walls (wall 0, the plan's own, holds none the user drew).
    ''' </summary>
    Private Shared Function Traces(ByVal m As _3DMCore.Model) As Integer
        Dim n As Integer = 0
        For Each wall As _3DMCore.Wall In m.Elements.Walls
            If wall.ID <> 0 Then n += wall.Traces.Count
        Next
        Return n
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
