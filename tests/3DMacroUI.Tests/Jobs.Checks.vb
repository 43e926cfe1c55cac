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

End Class
