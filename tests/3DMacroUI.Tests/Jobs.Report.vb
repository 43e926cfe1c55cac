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
        Return steps.Concat(
               {New JobStep("MainForm", Sub(w) Main.TabulatiToolStripMenuItem.PerformClick()),
                New JobStep("CustomForm", Sub(w)
                                              Dim tab As Control = ReportTab(w)
                                              Member(Of TreeView)(tab, "treeViewChapter").Nodes(0).Checked = True
                                              ProgramDriver.FileAnswers.Enqueue(report)
                                              Member(Of ToolStripMenuItem)(tab, "esportaRelazioneDiCalcoloToolStripMenuItem").PerformClick()
                                          End Sub),
                New JobStep("CustomForm", Sub(w)
                                              Dim tab As Control = ReportTab(w)
                                              Dim analyses As ComboBox = Member(Of ComboBox)(tab, "ComboBox1")
                                              analyses.SelectedItem = Main.model.Elements.AUStatics(0)
                                              Member(Of ToolStripButton)(tab, "btnAggiungi").PerformClick()
                                              ExportTables(tab, 0, tables, "esportaInUnFileUnicoToolStripMenuItem")
                                          End Sub),
                New JobStep("CustomForm", Sub(w) w.Close())})
    End Function

    ''' <summary>
    ''' The vertical and +X pushover analyses run, the pushover curves window opened and closed;
    ''' Output, Tabulati: in the report window the +X pushover added with all its limit states, an
    ''' envelope made of them (Aggiungi inviluppi), its tables ticked and exported to a Word file.
    ''' </summary>
    Public Shared Function EnvelopeExport(ByVal f As Facts) As IEnumerable(Of JobStep)
        Dim steps As IEnumerable(Of JobStep) = Run(f, {0, 6}, Sub(w, grid, row) w.Close()).Concat(Curves())
        Dim envelopes As String = IO.Path.ChangeExtension(f("file"), ".envelopes.docx")
        f("envelopes") = envelopes
        Return steps.Concat(
               {New JobStep("MainForm", Sub(w) Main.TabulatiToolStripMenuItem.PerformClick()),
                New JobStep("CustomForm", Sub(w)
                                              Dim tab As Control = ReportTab(w)
                                              Member(Of ComboBox)(tab, "ComboBox1").SelectedItem = Main.model.Elements.AUStatics(6)
                                              Member(Of ComboBox)(tab, "ComboBox2").SelectedIndex = 0
                                              Member(Of ToolStripButton)(tab, "btnAggiungi").PerformClick()
                                              Member(Of ToolStripButton)(tab, "btnAggiungiEnv").PerformClick()
                                              f("listed") = String.Join(",", Member(Of TreeView)(tab, "TreeViewEnvelop").Nodes(0).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                                              ExportTables(tab, 2, envelopes, "esportaInviluppiToolStripMenuItem")
                                          End Sub),
                New JobStep("CustomForm", Sub(w) w.Close())})
    End Function

    ''' <summary>
    ''' The vertical and +X pushover analyses run, the pushover curves window opened and closed;
    ''' Output, Tabulati: in the report window the +X pushover added at two steps of the user's
    ''' (its "step" entry), an envelope made of them, the window left with Chiudi (which saves the
    ''' envelopes) and opened again.
    ''' </summary>
    Public Shared Function EnvelopeOfStepsReopened(ByVal f As Facts) As IEnumerable(Of JobStep)
        Dim envelope As Func(Of Control, String) = Function(tab) String.Join(",", Member(Of TreeView)(tab, "TreeViewEnvelop").Nodes(0).Nodes.Cast(Of TreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)()).Select(Function(n) n.Text))
        Return Run(f, {0, 6}, Sub(w, grid, row) w.Close()).Concat(Curves()).Concat(
               {New JobStep("MainForm", Sub(w) Main.TabulatiToolStripMenuItem.PerformClick()),
                New JobStep("CustomForm", Sub(w)
                                              Dim tab As Control = ReportTab(w)
                                              Dim choice As ComboBox = Member(Of ComboBox)(tab, "ComboBox2")
                                              Member(Of ComboBox)(tab, "ComboBox1").SelectedItem = Main.model.Elements.AUStatics(6)
                                              choice.SelectedIndex = choice.Items.Count - 1
                                              For Each s As Integer In {2, 3}
                                                  Member(Of NumericUpDown)(tab, "numericUpDown1").Value = s
                                                  Member(Of ToolStripButton)(tab, "btnAggiungi").PerformClick()
                                              Next
                                              Member(Of ToolStripButton)(tab, "btnAggiungiEnv").PerformClick()
                                              f("listed") = envelope(tab)
                                              Member(Of ToolStripButton)(tab, "toolStripButton3").PerformClick()
                                          End Sub),
                New JobStep("MainForm", Sub(w) Main.TabulatiToolStripMenuItem.PerformClick()),
                New JobStep("CustomForm", Sub(w)
                                              f("reopened") = envelope(ReportTab(w))
                                              w.Close()
                                          End Sub)})
    End Function

    ''' <summary>
    ''' The report window (frmTab2) inside its host window.
    ''' </summary>
    Private Shared Function ReportTab(ByVal w As Form) As Control
        Return ProgramDriver.AllControls(w).First(Function(c) c.GetType().Name = "frmTab2")
    End Function

    ''' <summary>
    ''' In the report window, root i of the output tree ticked and the export item clicked, its
    ''' file dialog answered with the file.
    ''' </summary>
    Private Shared Sub ExportTables(ByVal tab As Control, ByVal root As Integer, ByVal file As String, ByVal item As String)
        Member(Of TreeView)(tab, "treeViewOutput").Nodes(root).Checked = True
        ProgramDriver.FileAnswers.Enqueue(file)
        Member(Of ToolStripMenuItem)(tab, item).PerformClick()
    End Sub

End Class
