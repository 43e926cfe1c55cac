Imports System.Windows.Forms
Imports _3DMacroUI

Partial Public Class Jobs

    ''' <summary>
    ''' A model of two levels and four walls on a 700 x 450 cm plan, its vertical and +X pushover
    ''' analyses run; Output, Tabulati: in the report window every chapter of the general report
    ''' ticked and exported to a Word file; then the vertical analysis added to the analyses, every
    ''' output table ticked and exported to one file.
    ''' </summary>
    Public Shared Function ReportExport(ByVal f As Facts) As IEnumerable(Of JobStep)
        Dim steps As List(Of JobStep) = Run(f, {0, 6}, Sub(w, grid, row) w.Close()).ToList()
        ' The plan drawn (the walls' seventh step) is 700 x 450.
        steps(6) = New JobStep("frmPlanBuilder2", Sub(w) DrawRectangle(CType(w, frmPlanBuilder2), 700, 450))
        Dim report As String = IO.Path.ChangeExtension(f("file"), ".report.docx")
        Dim tables As String = IO.Path.ChangeExtension(f("file"), ".tables.docx")
        f("report") = report
        f("tables") = tables
        Dim tab As Func(Of Form, Control) = Function(w) ProgramDriver.AllControls(w).First(Function(c) c.GetType().Name = "frmTab2")
        Return steps.Concat(
               {New JobStep("MainForm", Sub(w) Main.TabulatiToolStripMenuItem.PerformClick()),
                New JobStep("CustomForm", Sub(w)
                                              Member(Of TreeView)(tab(w), "treeViewChapter").Nodes(0).Checked = True
                                              ProgramDriver.FileAnswers.Enqueue(report)
                                              Member(Of ToolStripMenuItem)(tab(w), "esportaRelazioneDiCalcoloToolStripMenuItem").PerformClick()
                                          End Sub),
                New JobStep("CustomForm", Sub(w)
                                              Dim analyses As ComboBox = Member(Of ComboBox)(tab(w), "ComboBox1")
                                              analyses.SelectedItem = Main.model.Elements.AUStatics(0)
                                              Member(Of ToolStripButton)(tab(w), "btnAggiungi").PerformClick()
                                              Member(Of TreeView)(tab(w), "treeViewOutput").Nodes(0).Checked = True
                                              ProgramDriver.FileAnswers.Enqueue(tables)
                                              Member(Of ToolStripMenuItem)(tab(w), "esportaInUnFileUnicoToolStripMenuItem").PerformClick()
                                          End Sub),
                New JobStep("CustomForm", Sub(w) w.Close())})
    End Function

End Class
