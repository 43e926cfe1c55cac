Imports System.IO
Imports System.Windows.Forms
Imports _3DMacroUI

Partial Public Class Jobs

    ''' <summary>
    ''' The vertical analysis and the first pushover (+X) run; a panel of the first wall selected;
    ''' Output, Element response: once the window has read the run, its interface-force diagram,
    ''' its springs tool and the pointer on the panel's first diagonal spring, whose values the
    ''' status bar shows; a click on that spring, which draws its graph.
    ''' </summary>
    Public Shared Function ElementResponse(ByVal f As Facts) As IEnumerable(Of JobStep)
        Return Run(f, {0, 6}, Sub(w, grid, row) w.Close()).Concat(
               {New JobStep("MainForm", Sub(w)
                                            Dim wall As _3DMCore.Surface = Main.model.Elements.Walls.WallCollection(1)
                                            Main.model.Selector.SelectPanel(wall.Elements.Panels.PanelCollection(0), _3DMCore.ModelSelector.SelectionModeType.SingleSelection)
                                            Main.RispostaElementoToolStripMenuItem.PerformClick()
                                        End Sub),
                New JobStep("frmElementResponse", Sub(w)
                                                      Dim er As _3DMCore.frmElementResponse = CType(w, _3DMCore.frmElementResponse)
                                                      ' The step waits for the loading thread to end.
                                                      While er.LoadingThread IsNot Nothing AndAlso er.LoadingThread.IsAlive
                                                          Application.DoEvents()
                                                      End While
                                                      ' The interface-force diagram, which the window opens on, drawn again from the read run.
                                                      Member(Of ToolStripButton)(er, "ToolStripButton15").PerformClick()
                                                      Member(Of ToolStripButton)(er, "ToolStripButton4").PerformClick()
                                                      Dim sr As _3DMCore.SpringReference = CType(er.SelectedElements.ERObjectCollection(0), _3DMCore.ERPanelRegion).Springs.SpringReferenceCollection(0)
                                                      Dim s As BaseLyr.Vector2F = er.View.ToScreen((sr.p0.x + sr.p1.x) / 2, (sr.p0.y + sr.p1.y) / 2)
                                                      Raise(Member(Of PictureBox)(er, "PictureBox1"), "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, CInt(s.x), CInt(s.y), 0))
                                                      f("step") = Member(Of _3DMCore.cAnalysisBar)(er, "CAnalysisBar1").CurrentStep.ToString()
                                                      f("u") = Member(Of ToolStripStatusLabel)(er, "ToolStripStatusLabel2").Text
                                                      f("f") = Member(Of ToolStripStatusLabel)(er, "ToolStripStatusLabel3").Text
                                                      ' A click on that spring draws its graph.
                                                      Raise(Member(Of PictureBox)(er, "PictureBox1"), "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, CInt(s.x), CInt(s.y), 0))
                                                      f("curves") = Member(Of Object)(Member(Of Object)(er, "CGraphSpring"), "ZedGraphControl1").GraphPane.CurveList.Count.ToString()
                                                      w.Close()
                                                  End Sub)})
    End Function

    ''' <summary>
    ''' The walls model; Define, Analyses: two new analyses typed into the grid's new row ("Push Y",
    ''' then its direction +Y; "Push 45" at 45°); the first one's direction set to none, which the
    ''' window refuses with its message; the window's save button; the run window's list (the model
    ''' saved as it asks).
    ''' </summary>
    Public Shared Function NewAnalyses(ByVal f As Facts) As IEnumerable(Of JobStep)
        Dim file As String = TempFile(f, ".tdm")
        Return Walls().Concat(
               {New JobStep("MainForm", Sub(w) Main.AnalisiToolStripMenuItem2.PerformClick()),
                New JobStep("frmAUPushoverSet", Sub(w)
                                                    Dim grid As DataGridView = Member(Of DataGridView)(w, "DataGridView1")
                                                    Dim none As String = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg004")
                                                    f("refusal") = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg075")
                                                    Dim row As Func(Of String, DataGridViewRow) = Function(n) grid.Rows.Cast(Of DataGridViewRow)().FirstOrDefault(Function(x) x.Tag IsNot Nothing AndAlso CType(x.Tag, _3DMCore.AUStatic).Name = n)
                                                    For Each a As String() In {({"Push Y", "+Y"}), ({"Push 45", "45°"}), ({"Push Y", none})}
                                                        If row(a(0)) Is Nothing Then Edit(grid, 0, grid.NewRowIndex, a(0))
                                                        Edit(grid, 3, row(a(0)).Index, a(1))
                                                    Next
                                                    f("direction") = CStr(row("Push Y").Cells(3).Value)
                                                    Member(Of ToolStripButton)(w, "ToolStripButton9").PerformClick()
                                                End Sub),
                New JobStep("CustomForm3", Sub(w)
                                               f("message") = String.Join("|", ProgramDriver.AllControls(w).OfType(Of Label)().Select(Function(l) l.Text))
                                               ProgramDriver.AllControls(w).OfType(Of Button)().First(Function(b) b.Visible).PerformClick()
                                           End Sub),
                New JobStep("MainForm", Sub(w)
                                            f("directions") = String.Join(",", Main.model.Elements.AUStatics.Cast(Of _3DMCore.AUStatic)().Where(Function(a) a.Name.StartsWith("Push")).Select(Function(a) a.Name & "=" & a.Direction.ToString()))
                                            ' The run window has the model saved first.
                                            ProgramDriver.FileAnswers.Enqueue(file)
                                            Main.EseguiAnalisiToolStripMenuItem.PerformClick()
                                        End Sub),
                New JobStep("frmRun", Sub(w)
                                          f("listed") = String.Join(",", Member(Of DataGridView)(w, "DataGridView1").Rows.Cast(Of DataGridViewRow)().Select(Function(r) TryCast(r.Tag, _3DMCore.AUStatic)).Where(Function(a) a IsNot Nothing).Select(Function(a) a.Name))
                                          w.Close()
                                      End Sub)})
    End Function

    ''' <summary>
    ''' A grid cell edited as a user does: made current, its editor opened, the text typed or the
    ''' item picked, the edit ended.
    ''' </summary>
    Private Shared Sub Edit(ByVal grid As DataGridView, ByVal col As Integer, ByVal row As Integer, ByVal value As String)
        grid.CurrentCell = grid(col, row)
        grid.BeginEdit(True)
        If TypeOf grid.EditingControl Is ComboBox Then
            CType(grid.EditingControl, ComboBox).SelectedItem = value
        Else
            grid.EditingControl.Text = value
            grid.NotifyCurrentCellDirty(True)
        End If
        grid.EndEdit()
    End Sub

    ''' <summary>
    ''' The vertical analysis and the first pushover (+X) run; a panel of the first wall, then one of
    ''' the second, selected and put in a new group from the panel's context menu ("Gruppo A", "Gruppo
    ''' B"; Demo hides the group items, so their windows are opened by their handlers); the groups
    ''' window's list; the element groups' response window's groups and analyses, then its export
    ''' (all groups ticked by its "Tutti" choice, the shear table, step 1 of the first pushover in
    ''' its grid) to an Excel file, the thread it runs on waited for.
    ''' </summary>
    Public Shared Function ElementGroups(ByVal f As Facts) As IEnumerable(Of JobStep)
        Dim steps As New List(Of JobStep)(Run(f, {0, 6}, Sub(w, grid, row) w.Close()))
        For Each g As String() In {({"1", "Gruppo A"}), ({"2", "Gruppo B"})}
            steps.Add(New JobStep("MainForm", Sub(w)
                                                  Dim wall As _3DMCore.Surface = Main.model.Elements.Walls.WallCollection(CInt(g(0)))
                                                  Main.model.Selector.SelectPanel(wall.Elements.Panels.PanelCollection(0), _3DMCore.ModelSelector.SelectionModeType.SingleSelection)
                                                  Main.ShowPanelContextMenu(10, 10)
                                                  Main.AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem2.DropDownItems(0).PerformClick()
                                              End Sub))
            steps.Add(New JobStep("frmNewGroup", Sub(w)
                                                     Member(Of TextBox)(w, "TextBox1").Text = g(1)
                                                     Member(Of Button)(w, "Button1").PerformClick()
                                                 End Sub))
        Next
        Return steps.Concat(
               {New JobStep("MainForm", Sub(w)
                                            f("menu") = String.Join(",", Main.AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem2.DropDownItems.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
                                            Handler("GruppiDiElementiToolStripMenuItem_Click_1")
                                        End Sub),
                New JobStep("frmGroups", Sub(w)
                                             f("groups") = String.Join(";", Member(Of DataGridView)(w, "DataGridView1").Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value) & " " & CStr(r.Cells(3).Value)))
                                             w.Close()
                                         End Sub),
                New JobStep("MainForm", Sub(w) Handler("RispostaDeiGruppiDiElementiToolStripMenuItem_Click_1")),
                New JobStep("ElementGroupResponseForm", Sub(w)
                                                            f("tree") = String.Join(";", Member(Of TreeView)(w, "TreeViewElementGroups").Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                                                            f("analyses") = String.Join(";", Member(Of DataGridViewComboBoxColumn)(w, "Column1").Items.Cast(Of Object)())
                                                            Member(Of ComboBox)(w, "ComboBoxSelezionaGruppi").SelectedIndex = 1
                                                            Member(Of TreeView)(w, "TreeViewTables").Nodes(1).Nodes(1).Checked = True
                                                            Dim grid As DataGridView = Member(Of DataGridView)(w, "DataGridView1")
                                                            Edit(grid, 0, grid.NewRowIndex, Main.model.Elements.AUStatics(6).Name)
                                                            Edit(grid, 1, 0, "1")
                                                            f("xlsx") = Path.ChangeExtension(f("file"), ".xlsx")
                                                            ProgramDriver.FileAnswers.Enqueue(f("xlsx"))
                                                            Member(Of Button)(w, "Button1").PerformClick()
                                                        End Sub),
                New JobStep("ElementGroupResponseForm", Sub(w)
                                                            While Member(Of Threading.Thread)(w, "trd").IsAlive
                                                                Application.DoEvents()
                                                            End While
                                                            w.Close()
                                                        End Sub)})
    End Function

    ''' <summary>
    ''' Output, Element groups' response on the model the start makes: the step cell of the grid's
    ''' new row clicked before an analysis is chosen in that row.
    ''' </summary>
    Public Shared Function GroupResponseStepFirst(ByVal f As Facts) As IEnumerable(Of JobStep)
        Return {New JobStep("MainForm", Sub(w) Handler("RispostaDeiGruppiDiElementiToolStripMenuItem_Click_1")),
                New JobStep("ElementGroupResponseForm", Sub(w)
                                                            Dim grid As DataGridView = Member(Of DataGridView)(w, "DataGridView1")
                                                            grid.CurrentCell = grid(1, grid.NewRowIndex)
                                                            f("editing") = grid.BeginEdit(True).ToString()
                                                            w.Close()
                                                        End Sub)}
    End Function

End Class
