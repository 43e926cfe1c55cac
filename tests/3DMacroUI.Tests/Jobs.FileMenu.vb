Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports _3DMacroUI

Partial Public Class Jobs

    ''' <summary>
    ''' File, New: the wizard's first step (model settings: author, company and town), its second
    ''' (the levels: 350 and 700 cm, then a third that Demo refuses), its last (saved as a .tdm file).
    ''' The runner's argument, taken for a model file, suppressed the wizard: a plain start has it.
    ''' </summary>
    Public Shared Function Wizard(ByVal f As Facts) As IEnumerable(Of JobStep)
        Dim file As String = TempFile(f, ".tdm")
        Dim add As New JobStep("frmLevels2", Sub(w) CType(w, frmLevels2).ToolStripButton1.PerformClick())
        Return {New JobStep("MainForm", Sub(w)
                                            BaseLyr.BaseMain.SuppressWizard = False
                                            NewModel()
                                        End Sub),
                New JobStep("frmWizard", Sub(w) CType(w, frmWizard).Button1.PerformClick()),
                New JobStep("frmModelSettings", Sub(w)
                                                    Member(Of TextBox)(w, "TextBox2").Text = "Rossi"
                                                    Member(Of TextBox)(w, "TextBox3").Text = "Studio Rossi"
                                                    Member(Of TextBox)(w, "tbLocalita").Text = "Acciano"
                                                    Member(Of ToolStripButton)(w, "ToolStripButton6").PerformClick()
                                                End Sub),
                New JobStep("frmWizard", Sub(w) CType(w, frmWizard).Button1.PerformClick()),
                add, New JobStep("frmNewLevel2", Sub(w) NewLevel(CType(w, frmNewLevel2), 350)),
                add, New JobStep("frmNewLevel2", Sub(w) NewLevel(CType(w, frmNewLevel2), 700)),
                add, New JobStep("frmNewLevel2", Sub(w) NewLevel(CType(w, frmNewLevel2), 1050)),
                New JobStep("frmLevels2", Sub(w)
                                              f("listed") = CType(w, frmLevels2).ListViewModelLevels.Items.Count.ToString()
                                              CType(w, frmLevels2).ButtonOK.PerformClick()
                                          End Sub),
                New JobStep("frmWizard", Sub(w)
                                             ProgramDriver.FileAnswers.Enqueue(file)
                                             CType(w, frmWizard).Button1.PerformClick()
                                         End Sub),
                New JobStep("MainForm", Sub(w)
                                            f("saved") = IO.File.Exists(file).ToString()
                                            f("levels") = String.Join(",", Main.model.Levels.Cast(Of _3DMCore.TDBFloorLevel)().Select(Function(l) l.Level))
                                            f("who") = String.Join(",", Main.model.Author, Main.model.Company, Main.model.Location)
                                        End Sub)}
    End Function

    ''' <summary>
    ''' Model settings of a new model: the seismic code switched to index 2 (NTC 2008), OK; again to
    ''' index 4 (NTC 2018), OK; the reference ag each code reads from the spectrum grid.
    ''' </summary>
    Public Shared Function SeismicCodes(ByVal f As Facts) As IEnumerable(Of JobStep)
        Dim steps As New List(Of JobStep) From {New JobStep("MainForm", Sub(w) NewModel())}
        For Each code As Integer In {2, 4}
            Dim c As Integer = code
            steps.Add(New JobStep("MainForm", Sub(w) Main.ImpostazioneModelloToolStripMenuItem.PerformClick()))
            steps.Add(New JobStep("frmModelSettings", Sub(w)
                                                          Member(Of ComboBox)(w, "CB_CodeSelect").SelectedIndex = c
                                                          Member(Of ToolStripButton)(w, "ToolStripButton6").PerformClick()
                                                      End Sub))
            steps.Add(New JobStep("MainForm", Sub(w)
                                                  Dim r As _3DMCore.Regulation = Main.model.Regulations.RegulationCollection(Main.model.CurrentRegulation)
                                                  f("code" & c) = r.Type.ToString() & " " & r.GetReference_ag().ToString("0.000", Globalization.CultureInfo.InvariantCulture)
                                              End Sub))
        Next
        Return steps
    End Function

    ''' <summary>
    ''' The walls model saved in a folder of its own; the autosave timer's tick; one more plan line
    ''' drawn in the plan editor; File, Import, Recover backup.
    ''' </summary>
    Public Shared Function RecoverBackup(ByVal f As Facts) As IEnumerable(Of JobStep)
        Dim dir As String = Path.Combine(Path.GetTempPath(), "ui1" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Directory.CreateDirectory(dir)
        f("dir") = dir
        Dim file As String = Path.Combine(dir, "m.tdm")
        Return Walls().Concat(
               {New JobStep("MainForm", Sub(w)
                                            ProgramDriver.FileAnswers.Enqueue(file)
                                            Main.SalvaConNomeToolStripMenuItem.PerformClick()
                                        End Sub),
                New JobStep("MainForm", Sub(w)
                                            GetType(Timer).GetMethod("OnTick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main.tmrAutoSave, {EventArgs.Empty})
                                            f("autosaved") = IO.File.Exists(Path.Combine(dir, "autosave.3bk")).ToString()
                                            Main.PlanBuilderButton.PerformClick()
                                        End Sub),
                New JobStep("frmPlanBuilder2", Sub(w)
                                                   Dim pb As frmPlanBuilder2 = CType(w, frmPlanBuilder2)
                                                   pb.PL_WB_LineaDiPiantaToolStripMenuItem.PerformClick()
                                                   Click(pb.ExPictureBox1, New PointF(0, 200))
                                                   Click(pb.ExPictureBox1, New PointF(500, 200))
                                                   pb.TornaA3D.PerformClick()
                                               End Sub),
                New JobStep("MainForm", Sub(w) f("traces1") = Traces(Main.model).ToString()),
                New JobStep("MainForm", Sub(w) Main.RecuperaBackupToolStripMenuItem.PerformClick()),
                New JobStep("MainForm", Sub(w) f("traces2") = Traces(Main.model).ToString())})
    End Function

    ''' <summary>
    ''' File, Import, Save model for debug on a new model.
    ''' </summary>
    Public Shared Function DebugSave(ByVal f As Facts) As IEnumerable(Of JobStep)
        Return {New JobStep("MainForm", Sub(w) NewModel()),
                New JobStep("MainForm", Sub(w)
                                            Main.SalvaModelloPerIlDebugToolStripMenuItem.PerformClick()
                                            f("source") = Main.model.ModelSource.SourceType.ToString()
                                        End Sub)}
    End Function

    ''' <summary>
    ''' File, Import, PPD processing of a .3dg file (which the importer's stand-in does not process).
    ''' </summary>
    Public Shared Function Ppd(ByVal f As Facts) As IEnumerable(Of JobStep)
        Dim file As String = TempFile(f, ".3dg")
        IO.File.WriteAllText(file, "")
        Return {New JobStep("MainForm", Sub(w)
                                            ProgramDriver.FileAnswers.Enqueue(file)
                                            Main.ElaborazionePPDToolStripMenuItem.PerformClick()
                                        End Sub),
                New JobStep("MainForm", Sub(w)
                                            f("drawing") = Main.MainUISettings.SuspendDrawing.ToString()
                                            f("wait") = _3DMCore.FormWait.frmWaitSettings.Count.ToString()
                                        End Sub)}
    End Function

    ''' <summary>
    ''' The walls model, in the plan editor (its steps but the last) given a line foundation under
    ''' every wall (the foundation-to-all button, first template); File, Export, Text file (the
    ''' solver's data file), answering its file dialog; the IDs in the data file's restraints.
    ''' </summary>
    Public Shared Function DataFileExport(ByVal f As Facts) As IEnumerable(Of JobStep)
        Dim file As String = TempFile(f, ".txt")
        Return Walls().Take(7).Concat(
               {New JobStep("frmPlanBuilder2", Sub(w)
                                                   CType(w, frmPlanBuilder2).ToolStripDropDownButton4.DropDownItems(0).PerformClick()
                                                   CType(w, frmPlanBuilder2).TornaA3D.PerformClick()
                                               End Sub),
                New JobStep("MainForm", Sub(w)
                                            ProgramDriver.FileAnswers.Enqueue(file)
                                            Main.FileDiTestoToolStripMenuItem.PerformClick()
                                        End Sub),
                New JobStep("MainForm", Sub(w)
                                            Dim block = IO.File.ReadAllLines(file).SkipWhile(Function(l) l <> "[Restraints]").Skip(1).TakeWhile(Function(l) Not l.StartsWith("["))
                                            Dim ids = block.Where(Function(l) l.Trim().StartsWith("ID")).ToList()
                                            f("restraints") = ids.Count.ToString()
                                            f("distinct") = ids.Distinct().Count().ToString()
                                        End Sub)})
    End Function

    ''' <summary>
    ''' Elements, Masonry walls: the first template copied, the copy's thickness typed as 45 cm, OK.
    ''' </summary>
    Public Shared Function WallTemplate(ByVal f As Facts) As IEnumerable(Of JobStep)
        Return {New JobStep("MainForm", Sub(w) NewModel()),
                New JobStep("MainForm", Sub(w) Main.MuratureToolStripMenuItem.PerformClick()),
                New JobStep("frmEditTemplates", Sub(w)
                                                    Dim grid As DataGridView = Member(Of DataGridView)(w, "DataGridView2")
                                                    grid.CurrentCell = grid(0, 0)
                                                    Member(Of ToolStripButton)(w, "ToolStripButton11").PerformClick()
                                                    Dim fs As _3DMCore.PastableFormatCollection = Member(Of _3DMCore.PastableFormatCollection)(w, "Formats")
                                                    f("copy") = fs(fs.Count - 1).Name
                                                    grid.CurrentCell = grid(0, fs.Count - 1)
                                                    CType(ProgramDriver.AllControls(w).First(Function(c) c.Name = "UnitsControlThickness"), _3DMCore.UnitsControl).Assign(45)
                                                    Member(Of ToolStripButton)(w, "ToolStripButton6").PerformClick()
                                                End Sub),
                New JobStep("MainForm", Sub(w)
                                            Dim t = Main.model.Elements.PanelTemplates.OfType(Of _3DMCore.MasonryWallTemplate)().FirstOrDefault(Function(x) x.Name = f("copy"))
                                            f("thickness") = If(t Is Nothing, "none", t.Thickness.ToString(Globalization.CultureInfo.InvariantCulture))
                                        End Sub)}
    End Function

End Class
