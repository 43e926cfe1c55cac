Imports System.Windows.Forms

Partial Public Class Jobs

    ''' <summary>
    ''' The vertical analysis run as in Analysis; Checks, Static checks: in its window the vertical
    ''' analysis chosen and added (at its last step), then checked.
    ''' </summary>
    Public Shared Function StaticChecks(ByVal f As Facts) As IEnumerable(Of JobStep)
        Return Run(f, {0}, Sub(w, grid, row) w.Close()).Concat(
               {New JobStep("MainForm", Sub(w)
                                            Dim vert As _3DMCore.AUStatic = Main.model.Elements.AUStatics(0)
                                            f("laststep") = vert.GetTotalSteps().ToString()
                                            f("name") = vert.Name
                                            f("panels") = Main.model.Elements.Walls.Cast(Of _3DMCore.Surface)().Sum(Function(s) s.Elements.Panels.Count).ToString()
                                            Main.VerificheStaticheToolStripMenuItem.PerformClick()
                                        End Sub),
                New JobStep("frmInPlaneStressChecker2", Sub(w)
                                                            Dim analyses As ComboBox = Member(Of ComboBox)(w, "ComboBox1")
                                                            analyses.SelectedItem = Main.model.Elements.AUStatics(0)
                                                            Member(Of ToolStripButton)(w, "btnAggiungi").PerformClick()
                                                            f("added") = String.Join(";", Member(Of FlowLayoutPanel)(w, "checkBoxPanel").Controls.Cast(Of Control)().Select(Function(c) c.Text))
                                                            Member(Of ToolStripButton)(w, "btnCheck").PerformClick()
                                                            f("pm") = Member(Of DataGridView)(w, "DataGridViewLst").Rows.Count.ToString()
                                                            f("shear") = Member(Of DataGridView)(w, "DataGridViewShr").Rows.Count.ToString()
                                                            w.Close()
                                                        End Sub)})
    End Function

    ''' <summary>
    ''' The vertical and +X pushover analyses run as in ExcelExport, the pushover then made a
    ''' non-seismic analysis (its type, as the pushover window's type column sets it); Checks,
    ''' Static checks: with all analyses chosen, the pushover's first limit state picked in the
    ''' second list and added.
    ''' </summary>
    Public Shared Function StaticChecksOfALimitState(ByVal f As Facts) As IEnumerable(Of JobStep)
        Dim ls As _3DMCore.AnalysisLimitStateStep = Nothing
        Return Run(f, {0, 6}, Sub(w, grid, row) w.Close()).Concat(
               {New JobStep("MainForm", Sub(w)
                                            Dim push As _3DMCore.AUStatic = Main.model.Elements.AUStatics(6)
                                            push.SetType(_3DMCore.Analysis.AUAnalysisTypeEnum.NotSeismic)
                                            ls = push.LimitStates.Cast(Of _3DMCore.AnalysisLimitStateStep)().First()
                                            f("expected") = push.Name & " " & ls.LimitState.LSD.Name & " (Step: " & If(ls.LimitState.nStepDemand < 0, ls.LimitState.nStepCapacity, Math.Min(ls.LimitState.nStepCapacity, ls.LimitState.nStepDemand)) & ")"
                                            Main.VerificheStaticheToolStripMenuItem.PerformClick()
                                        End Sub),
                New JobStep("frmInPlaneStressChecker2", Sub(w)
                                                            f("all") = Member(Of ComboBox)(w, "ComboBox1").SelectedIndex.ToString()
                                                            Member(Of ComboBox)(w, "ComboBox2").SelectedItem = ls.LimitState.LSD
                                                            Member(Of ToolStripButton)(w, "btnAggiungi").PerformClick()
                                                            f("added") = String.Join(";", Member(Of FlowLayoutPanel)(w, "checkBoxPanel").Controls.Cast(Of Control)().Select(Function(c) c.Text))
                                                            w.Close()
                                                        End Sub)})
    End Function

    ''' <summary>
    ''' The vertical and +X pushover analyses run as in ExcelExport (the modal analysis runs with
    ''' them); in the main window's analysis chooser (the step slider's drop-down) the +X pushover
    ''' picked, then step 2 on the slider.
    ''' </summary>
    Public Shared Function StepChooser(ByVal f As Facts) As IEnumerable(Of JobStep)
        Return Run(f, {0, 6}, Sub(w, grid, row) w.Close()).Concat(
               {New JobStep("MainForm", Sub(w)
                                            Dim push As _3DMCore.AUStatic = Main.model.Elements.AUStatics(6)
                                            Dim chooser As ToolStripDropDownButton = Main.StepSlider2.ToolStripDropDownButton1
                                            f("listed") = String.Join(";", chooser.DropDownItems.Cast(Of ToolStripItem)().Select(Function(i) If(i.Tag Is Nothing, "", CType(i.Tag, _3DMCore.Analysis).Name)))
                                            f("push") = push.Name
                                            f("others") = Main.model.Elements.AUStatics(0).Name & ";" & Main.model.Elements.AUModal.Name
                                            chooser.DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Tag Is push).PerformClick()
                                            f("chosen") = chooser.Text
                                            Main.StepSlider2.TrackBar1.Value = 2
                                            ' The slider hands the step on after a pause (its timer), through the main window's orders.
                                            Dim t0 As Date = Now
                                            While Main.model.CurrentAn.AUStaticStep <> 2 AndAlso (Now - t0).TotalSeconds < 20
                                                Application.DoEvents()
                                                Threading.Thread.Sleep(50)
                                            End While
                                            f("step") = Main.model.CurrentAn.AUStaticStep.ToString()
                                            Dim an As _3DMCore.Analysis = Main.model.CurrentAn.An
                                            f("loaded") = (an Is push.ForceAnalysis OrElse an Is push.DisplacementAnalysis).ToString()
                                        End Sub)})
    End Function

    ''' <summary>
    ''' The walls model under NTC 2018 with a line foundation under each wall (plan editor), the
    ''' vertical and +X pushover analyses run as in ExcelExport; then the geotechnics, whose windows
    ''' Demo hides (their handlers are called, as 002's tests do): a consistent clay in the soils
    ''' window, a stratigraphy of 8 m of it, the four foundations assigned to it 1 m deep, and the
    ''' geotechnical checks run on the +X pushover.
    ''' </summary>
    Public Shared Function GeoChecks(ByVal f As Facts) As IEnumerable(Of JobStep)
        Dim geo As _3DMGeoCore.ModelGeo = Nothing
        Dim soil As _3DMGeoCore.Terreno = Nothing
        Dim strat As _3DMGeoCore.Stratigrafia = Nothing
        ' NTC 2018 (as 002's tests set it: the model settings' own switch reads the spectra tables
        ' res/geo/spe_idx.dat, which are not shipped); the foundations: in the plan editor the
        ' first line foundation applied to all traces.
        Dim foundations As JobStep() = {New JobStep("MainForm", Sub(w)
                                                                    Main.model.CurrentRegulation = _3DMCore.Regulation.RegulationType.ITA18
                                                                    Main.PlanBuilderButton.PerformClick()
                                                                End Sub),
                                        New JobStep("frmPlanBuilder2", Sub(w)
                                                                           Dim pb As frmPlanBuilder2 = CType(w, frmPlanBuilder2)
                                                                           pb.ToolStripDropDownButton4.DropDownItems(0).PerformClick()
                                                                           pb.TornaA3D.PerformClick()
                                                                       End Sub)}
        Return Run(f, {0, 6}, Sub(w, grid, row) w.Close(), foundations).Concat(
               {New JobStep("MainForm", Sub(w)
                                            f("limitstates") = String.Join(";", Main.model.Elements.AUStatics(6).LimitStates.Cast(Of _3DMCore.AnalysisLimitStateStep)().Select(Function(l) l.LimitState.LSD.Name & ":" & If(l.nStepDemand < 0, l.nStepCapacity, Math.Min(l.nStepDemand, l.nStepCapacity))))
                                            If Main.model.ThirdPartyModels.Find(_3DMCore.Model.ThirdPartyID.Geo) Is Nothing Then Handler("AggiungiGeotecnicaToolStripMenuItem_Click")
                                            geo = CType(Main.model.ThirdPartyModels.Find(_3DMCore.Model.ThirdPartyID.Geo), _3DMGeoCore.ModelGeo)
                                            _3DMGeoUI.Main.OpenFormats(Main.model, geo, 1).ShowDialog(Main)
                                        End Sub),
                New JobStep("frmDettagliTerreno", Sub(w)
                                                      Dim ft As _3DMCore.frmEditTemplates = CType(w, _3DMCore.frmEditTemplates)
                                                      soil = CType(ft.CreateNewFormat("Argilla"), _3DMGeoCore.Terreno)
                                                      ft.ShowDetails(True)
                                                      Member(Of ComboBox)(ft.ThirdPartyForm, "cbTipoTerreno").SelectedIndex = _3DMGeoCore.Terreno.TipoTerrenoEnum.ArgillaConsistente
                                                      Member(Of ToolStripButton)(ft, "ToolStripButton6").PerformClick()
                                                  End Sub),
                New JobStep("MainForm", Sub(w) _3DMGeoUI.Main.OpenFormats(Main.model, geo, 2).ShowDialog(Main)),
                New JobStep("frmDettagliStratigrafia", Sub(w)
                                                           Dim fs As _3DMCore.frmEditTemplates = CType(w, _3DMCore.frmEditTemplates)
                                                           strat = CType(fs.CreateNewFormat("S1"), _3DMGeoCore.Stratigrafia)
                                                           fs.ShowDetails(True)
                                                           Member(Of _3DMCore.cFormatInput)(fs.ThirdPartyForm, "cTerreno").SetFormat(soil)
                                                           Member(Of _3DMCore.UnitsControl)(fs.ThirdPartyForm, "ucH").Assign(800)
                                                           Member(Of Button)(fs.ThirdPartyForm, "ButtonAggiungi").PerformClick()
                                                           ' The new stratigraphy starts with a layer of the first soil: the user removes it.
                                                           Member(Of ListView)(fs.ThirdPartyForm, "ListViewStrati").Items(0).Selected = True
                                                           Member(Of Button)(fs.ThirdPartyForm, "ButtonElimina").PerformClick()
                                                           Member(Of ToolStripButton)(fs, "ToolStripButton6").PerformClick()
                                                       End Sub),
                New JobStep("MainForm", Sub(w)
                                            ' The plan's assign item attaches the geotechnical data to each foundation's
                                            ' trace and opens the assign window on them.
                                            Dim item As _3DMCore.ThirdPartyMenuItem = geo.MenuItems.Find(_3DMGeoCore.ModelGeo.MenuItemID.AssegnaGeotecnica)
                                            Dim data As New List(Of Object)
                                            For Each s As _3DMCore.Surface In Main.model.Elements.Walls
                                                For Each lf As _3DMCore.LineFoundation In s.Elements.LineFoundations
                                                    If lf.Trace.ThirdPartyData Is Nothing Then lf.Trace.ThirdPartyData = New _3DMCore.ThirdPartyDataCollection(lf.Trace)
                                                    data.Add(geo.CreateDefaultData(item))
                                                    lf.Trace.ThirdPartyData.Add(CType(data.Last(), _3DMCore.ThirdPartyData))
                                                Next
                                            Next
                                            f("foundations") = data.Count.ToString()
                                            Dim fa As New _3DMGeoUI.frmAssegnaGeotecnica
                                            fa.Prepare(Main.model, geo, data.ToArray())
                                            fa.ShowDialog(Main)
                                        End Sub),
                New JobStep("frmAssegnaGeotecnica", Sub(w)
                                                        Member(Of _3DMCore.cFormatInput)(w, "cStratigrafia").SetFormat(strat, True)
                                                        Member(Of _3DMCore.UnitsControl)(w, "ucProfondita").Assign(100)
                                                        Member(Of Button)(w, "Accetta").PerformClick()
                                                    End Sub),
                New JobStep("MainForm", Sub(w) Handler("VerificheGeotecniche_Click")),
                New JobStep("frmGEO", Sub(w)
                                          f("analyses") = String.Join(";", Member(Of ListView)(w, "ListViewAnalisi").Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
                                          f("push") = Main.model.Elements.AUStatics(6).ToString()
                                          Member(Of ToolStripButton)(w, "ToolStripButton5").PerformClick()
                                          f("bearing") = String.Join(";", geo.ReportsSLUgeoA.Cast(Of _3DMGeoCore.ReportSLUgeoA)().Select(Function(r) r.NStep.ToString()))
                                          f("sliding") = String.Join(";", geo.ReportsSLUgeoB.Cast(Of _3DMGeoCore.ReportSLUgeoB)().Select(Function(r) r.Vrd.ToString(Globalization.CultureInfo.InvariantCulture)))
                                          w.Close()
                                      End Sub)})
    End Function

    ''' <summary>
    ''' A menu item's handler of the main window, called as its Click would (Demo hides the item).
    ''' </summary>
    Private Shared Sub Handler(ByVal name As String)
        GetType(MainForm).GetMethod(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Main, {Nothing, EventArgs.Empty})
    End Sub

End Class
