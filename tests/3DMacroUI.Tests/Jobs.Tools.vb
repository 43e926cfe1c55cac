Imports System.Reflection
Imports System.Windows.Forms
Imports _3DMacroUI

Partial Public Class Jobs

    ''' <summary>
    ''' Help, Language: English on the model the start leaves; the walls model; Italian again.
    ''' </summary>
    Public Shared Function Language(ByVal f As Facts) As IEnumerable(Of JobStep)
        Return {New JobStep("MainForm", Sub(w) Pick(Main.EnglishToolStripMenuItem)),
                New JobStep("MainForm", Sub(w) f("en") = Picked(Main.EnglishToolStripMenuItem))}.Concat(Walls()).Concat(
               {New JobStep("MainForm", Sub(w) Pick(Main.ItalianoToolStripMenuItem)),
                New JobStep("MainForm", Sub(w)
                                            f("it") = Picked(Main.ItalianoToolStripMenuItem)
                                            f("traces") = Traces(Main.model).ToString()
                                        End Sub)})
    End Function

    ''' <summary>
    ''' The language menu opened and one of its items clicked.
    ''' </summary>
    Private Shared Sub Pick(ByVal item As ToolStripMenuItem)
        Main.LinguaToolStripMenuItem.ShowDropDown()
        item.PerformClick()
        Main.LinguaToolStripMenuItem.HideDropDown()
    End Sub

    ''' <summary>
    ''' Whether the language menu shows the item checked, and the section library's file type.
    ''' </summary>
    Private Shared Function Picked(ByVal item As ToolStripMenuItem) As String
        Main.LinguaToolStripMenuItem.ShowDropDown()
        Main.LinguaToolStripMenuItem.HideDropDown()
        Return item.Checked & " " & Main.model.SectionLibraryFormat.FileExtension
    End Function

    ''' <summary>
    ''' Tools, Edit library: a section library of two sections typed in its grid and saved to a new
    ''' file; the editor opened again and the file opened in it.
    ''' </summary>
    Public Shared Function Library(ByVal f As Facts) As IEnumerable(Of JobStep)
        Dim file As String = TempFile(f, ".SL")
        Return {New JobStep("MainForm", Sub(w) Main.EditaLibreriaToolStripMenuItem.PerformClick()),
                New JobStep("frmEditLibrary", Sub(w)
                                                  Dim grid As DataGridView = Member(Of DataGridView)(w, "DataGridView1")
                                                  grid.Rows.Add("HEA100", "HE 100 A", 0, 21.2)
                                                  grid.Rows.Add("IPE200", "IPE 200", 0, 28.5)
                                                  ProgramDriver.FileAnswers.Enqueue(file)
                                                  Member(Of ToolStripButton)(w, "ToolStripButton2").PerformClick()
                                                  w.Close()
                                              End Sub),
                New JobStep("MainForm", Sub(w) Main.EditaLibreriaToolStripMenuItem.PerformClick()),
                New JobStep("frmEditLibrary", Sub(w)
                                                  ProgramDriver.FileAnswers.Enqueue(file)
                                                  Member(Of ToolStripButton)(w, "ToolStripButton1").PerformClick()
                                                  Dim grid As DataGridView = Member(Of DataGridView)(w, "DataGridView1")
                                                  f("rows") = String.Join(";", grid.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells(0).Value & " " & r.Cells(3).Value))
                                                  w.Close()
                                              End Sub)}
    End Function

    ''' <summary>
    ''' Tools, Take screenshot: its file dialog answered with a new .bmp file, into which the main
    ''' window is captured (not under Mono, where user32's GetWindowDC has no entry point).
    ''' </summary>
    Public Shared Function Screenshot(ByVal f As Facts) As IEnumerable(Of JobStep)
        Dim file As String = TempFile(f, ".bmp")
        Return {New JobStep("MainForm", Sub(w)
                                            ProgramDriver.FileAnswers.Enqueue(file)
                                            Main.CatturaScreenshotToolStripMenuItem.PerformClick()
                                            f("chosen") = Main.SaveFileDialog2.FileName
                                        End Sub)}
    End Function

    ''' <summary>
    ''' The Armox templates editor on its template: "use suggested" off, then ftd typed above the
    ''' certified value (the box's upper limit), then ftd and tint within their limits (N/mm2, mm).
    ''' The fibre templates editor (hidden in Demo, which lacks its add-on: its handler is called)
    ''' on the reinforced plaster template, its intervention RETICOLA PLUS with custom mesh and
    ''' mortar, and values typed in the mortar and strand boxes.
    ''' </summary>
    Public Shared Function FibreDetails(ByVal f As Facts) As IEnumerable(Of JobStep)
        Dim rep As Func(Of _3DMCore.frmDetailsOnFiberTemplates) = Function() Main.FormatRepositories.RepFiber
        Dim p As Func(Of _3DMCore.FibersTemplate) = Function() CType(rep().CurrentFormat, _3DMCore.FibersTemplate)
        Dim type As Action(Of String, String) = Sub(box, text) Member(Of ToolStripTextBox)(Member(Of _3DMCore.UnitsControl)(rep(), box), "ToolStripTextBox1").Text = text
        Return {New JobStep("MainForm", Sub(w) Main.ArmoxToolStripMenuItem.PerformClick()),
                New JobStep("frmEditTemplates", Sub(w)
                                                    Member(Of CheckBox)(rep(), "UseSuggestedPar_CB").Checked = False
                                                    type("ArmUnitsControl_ftd", "2.5")
                                                    f("ftd25") = Member(Of _3DMCore.UnitsControl)(rep(), "ArmUnitsControl_ftd").IsValid() & " " & p().ARM_ftd
                                                    type("ArmUnitsControl_ftd", "1.5")
                                                    type("ArmUnitsControl_tint", "30")
                                                    f("armox") = p().ARM_ftd & " " & p().ARM_tint
                                                    w.Close()
                                                End Sub),
                New JobStep("MainForm", Sub(w) Handler("FibreToolStripMenuItem_Click")),
                New JobStep("frmEditTemplates", Sub(w)
                                                    CType(w, _3DMCore.frmEditTemplates).SwitchTo("DalteRen1")
                                                    Member(Of ComboBox)(rep(), "ComboBoxTipoDiIntervento").SelectedIndex = 3
                                                    Member(Of ComboBox)(rep(), "ComboBoxTipoRete").SelectedIndex = 5
                                                    Member(Of ComboBox)(rep(), "ComboBoxTipoDiMalta").SelectedIndex = 6
                                                    For Each t As String() In {({"ResistenzaATrazioneMalta", "1"}), ({"SpessoreMalta", "4"}), ({"NumeroTrefoli", "5"}), ({"PassoMagliaTrefoli", "40"})}
                                                        type("FBUnitsControl" & t(0), t(1))
                                                    Next
                                                    Dim x As _3DMCore.FibersTemplate = p()
                                                    f("plaster") = String.Join(" ", x.Name, x.TipoDiIntervento, x.FBNET_Malta_ftint, x.FBNET_Malta_tint, x.FBNET_Trefoli_ntref, x.FBNET_Trefoli_ptref)
                                                    w.Close()
                                                End Sub)}
    End Function

    ''' <summary>
    ''' The walls model; a wall selected and the toolbar's "show only the selected body" button
    ''' clicked (a wall is no body: the button says so); the compound bodies then hidden.
    ''' </summary>
    Public Shared Function OnlyBodyWall(ByVal f As Facts) As IEnumerable(Of JobStep)
        Return Walls().Concat(
               {New JobStep("MainForm", Sub(w)
                                            Main.model.Selector.SelectWall(Main.model.Elements.Walls.WallCollection(1), _3DMCore.ModelSelector.SelectionModeType.SingleSelection)
                                            Main.ToolStripButton43.PerformClick()
                                            f("hidden") = Main.model.Elements.Walls.Cast(Of _3DMCore.Surface)().Sum(Function(x) x.Elements.CBodies.Cast(Of _3DMCore.CompoundBody)().Count(Function(c) c.Hide)).ToString()
                                        End Sub)})
    End Function

    ''' <summary>
    ''' The plan editor of a new model (one level, 300 cm) in its select mode: Backspace pressed on
    ''' its canvas; the questions it asks (to delete the selection) counted.
    ''' </summary>
    Public Shared Function PlanBackspace(ByVal f As Facts) As IEnumerable(Of JobStep)
        Return {New JobStep("MainForm", Sub(w) NewModel()),
                New JobStep("MainForm", Sub(w) Main.PlanBuilderButton.PerformClick()),
                New JobStep("frmNewLevel2", Sub(w) NewLevel(CType(w, frmNewLevel2), 300)),
                New JobStep("frmLevels2", Sub(w) CType(w, frmLevels2).ButtonOK.PerformClick()),
                New JobStep("frmPlanBuilder2", Sub(w)
                                                   Dim pb As frmPlanBuilder2 = CType(w, frmPlanBuilder2)
                                                   f("mode") = pb.utility.modeOfUseCurrent.ToString()
                                                   ' The questions are seen while they stand open (the driver answers them).
                                                   Dim asked As New HashSet(Of Form)
                                                   Dim t As New Timer With {.Interval = 20}
                                                   AddHandler t.Tick, Sub() asked.UnionWith(Application.OpenForms.OfType(Of ThemeManagementUI.CustomForm3)())
                                                   t.Start()
                                                   Raise(pb.ExPictureBox1.PictureBox1, "OnKeyDown", New KeyEventArgs(Keys.Back))
                                                   t.Stop()
                                                   f("asked") = asked.Count.ToString()
                                                   pb.TornaA3D.PerformClick()
                                               End Sub)}
    End Function

End Class
