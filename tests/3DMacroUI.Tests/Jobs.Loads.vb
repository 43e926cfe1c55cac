Imports System.Windows.Forms
Imports _3DMacroUI

''' <summary>
''' The jobs of the frame sections editor, the load types and the wind settings.
''' </summary>
Partial Public Class Jobs

    ''' <summary>
    ''' Materials, frame sections: the first section (concrete) chosen, its width and height typed in
    ''' the details grid (the dimension rows); OK brings the edited section up to date, which runs it
    ''' through the section builder; the editor opened again lists the section's properties.
    ''' </summary>
    Public Shared Function FrameSections(ByVal f As Facts) As IEnumerable(Of JobStep)
        Return {New JobStep("MainForm", Sub(w) NewModel()),
                New JobStep("MainForm", Sub(w) Main.SezioniPerAstaToolStripMenuItem.PerformClick()),
                New JobStep("frmEditTemplates", Sub(w)
                                                    Dim grid As DataGridView = Member(Of DataGridView)(w, "DataGridView2")
                                                    grid.CurrentCell = grid(0, 0)
                                                    Dim details As DataGridView = ProgramDriver.AllControls(w).OfType(Of DataGridView)().First(Function(g) g.Visible AndAlso g IsNot grid)
                                                    Dim dims = details.Rows.Cast(Of DataGridViewRow)().Where(Function(r) TypeOf r.Tag Is Integer).ToArray()
                                                    dims(0).Cells(1).Value = "40"
                                                    dims(1).Cells(1).Value = "60"
                                                    Member(Of ToolStripButton)(w, "ToolStripButton6").PerformClick()
                                                End Sub),
                New JobStep("MainForm", Sub(w)
                                            Dim s As _3DMCore.Section = CType(Main.model.Elements.FrameSections(0), _3DMCore.Section)
                                            f("dims") = s.Dimensions(0) & "x" & s.Dimensions(1)
                                            f("builder") = (s.SectionBuilder IsNot Nothing).ToString()
                                            f("nu") = s.PlasticNormalPos.ToString()
                                            Main.SezioniPerAstaToolStripMenuItem.PerformClick()
                                        End Sub),
                New JobStep("frmEditTemplates", Sub(w)
                                                    Dim props As ListView = ProgramDriver.AllControls(w).OfType(Of ListView)().First(Function(l) l.Name = "ListView1" AndAlso l.Visible)
                                                    f("columns") = props.Columns.Count.ToString()
                                                    f("props") = String.Join(";", props.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text))
                                                    w.Close()
                                                End Sub)}
    End Function

    ''' <summary>
    ''' Loads, area loads: a type "Solaio" added with two items (2.5 and 1.75 under the second and
    ''' third load conditions); Loads, point loads: a type "Pilastro" with one item (12 under the
    ''' second); the model saved and opened again.
    ''' </summary>
    Public Shared Function LoadTypes(ByVal f As Facts) As IEnumerable(Of JobStep)
        Return {New JobStep("MainForm", Sub(w) NewModel()),
                New JobStep("MainForm", Sub(w) Main.CarichiDiAreaToolStripMenuItem.PerformClick()),
                New JobStep("frmLoadType", Sub(w)
                                               LoadType(w, "Solaio", {"G2", "2.5", 1}, {"Q", "1.75", 2})
                                               f("rows") = Member(Of DataGridView)(w, "DataGridView1").Rows.Count.ToString()
                                           End Sub),
                New JobStep("MainForm", Sub(w) Main.CarichiDiPuntoToolStripMenuItem.PerformClick()),
                New JobStep("frmLoadType", Sub(w) LoadType(w, "Pilastro", {"P", "12", 1}))}.Concat(SavedAndOpened(f, AddressOf Loads))
    End Function

    ''' <summary>
    ''' On a load type window: a type added by name, then each item (name, value, index of its load
    ''' condition) added to it; the window closed.
    ''' </summary>
    Private Shared Sub LoadType(ByVal w As Form, ByVal name As String, ParamArray items As Object()())
        Member(Of ToolStripTextBox)(w, "TypeName").Text = name
        Member(Of ToolStripButton)(w, "AddType").PerformClick()
        For Each it As Object() In items
            Member(Of ToolStripTextBox)(w, "ItemName").Text = CStr(it(0))
            Member(Of ToolStripTextBox)(w, "ItemValue").Text = CStr(it(1))
            Member(Of ToolStripComboBox)(w, "ItemCondition").SelectedIndex = CInt(it(2))
            Member(Of ToolStripButton)(w, "AddItem").PerformClick()
        Next
        w.Close()
    End Sub

    ''' <summary>
    ''' The model's last area and point load types: name, then each item's name, value and load
    ''' condition.
    ''' </summary>
    Private Shared Function Loads(ByVal m As _3DMCore.Model) As String
        Dim ls As _3DMCore.LoadSpan = m.Elements.LoadSpans(m.Elements.LoadSpans.Count - 1)
        Dim lp As _3DMCore.LoadPoint = m.Elements.LoadPoints(m.Elements.LoadPoints.Count - 1)
        Return String.Join("|", {ls.Name & ":" & Items(ls.Items), lp.Name & ":" & Items(lp.Items)})
    End Function

    Private Shared Function Items(ByVal c As IEnumerable) As String
        Return String.Join(",", c.Cast(Of _3DMCore.LoadItemBase)().Select(Function(i) i.Name & " " & i.Value.ToString(Globalization.CultureInfo.InvariantCulture) & " " & i.Condition.Name))
    End Function

    ''' <summary>
    ''' The plan with one level (300 cm); the first wall picked and the wall view (its button); a
    ''' point load pointing down on the wall, picked; the point loads' orientation window (the
    ''' load's direction then, f("before")) with its three fields cleared to zero and OK (the load's
    ''' direction then, f("after")); a direction typed and OK.
    ''' </summary>
    Public Shared Function PointLoadDirection(ByVal f As Facts) As IEnumerable(Of JobStep)
        Dim load As _3DMCore.TDBPointLoad = Nothing
        Return Plan({300}, Sub(pb)
                               pb.TerminaToolStripMenuItem.PerformClick()
                               Click(pb.ExPictureBox1, New PointF(300, 0))
                               pb.PassaAWall.PerformClick()
                               ' The editor's click does not reach the point load tool's mode, so the load
                               ' is put on the wall as that tool would (ModelDesigner.AddPointLoad).
                               Dim wall As _3DMCore.Wall = pb.utility.WallSelected
                               Dim pl As New _3DMCore.TDBPointLoad(wall, 300, 150, 300, 50, Nothing)
                               pl.UpdateGlobal()
                               wall.PointLoads.Add(pl)
                               Click(pb.ExPictureBox1, New PointF(300, 150))
                               load = ModelManagement.ModelSelector.GetListOfElementsSelected(Of _3DMCore.TDBPointLoad)().Single()
                               f("before") = Direction(load)
                               pb.CarichiPuntualiOrientamentoToolStripMenuItem.PerformClick()
                           End Sub).Concat(
               {New JobStep("frmPointLoadDirection2", Sub(w)
                                                          Dim d As frmPointLoadDirection2 = CType(w, frmPointLoadDirection2)
                                                          For Each u As _3DMCore.UnitsControl In {d.UnitsControl1, d.UnitsControl2, d.UnitsControl3}
                                                              u.Assign(0)
                                                          Next
                                                          d.Button1.PerformClick()
                                                          f("after") = Direction(load)
                                                          ' A direction typed then (down, as it was) and OK.
                                                          If Not d.IsDisposed Then
                                                              d.UnitsControl2.Assign(-1)
                                                              d.Button1.PerformClick()
                                                          End If
                                                      End Sub),
                New JobStep("frmPlanBuilder2", Sub(w) CType(w, frmPlanBuilder2).TornaA3D.PerformClick())})
    End Function

    Private Shared Function Direction(ByVal pl As _3DMCore.TDBPointLoad) As String
        Return String.Join(" ", pl.Dir.x, pl.Dir.y, pl.Dir.z)
    End Function

    ''' <summary>
    ''' Loads, wind: the window opened and the model's altitude read; wind switched on, a zone and a
    ''' roughness chosen, the window closed; opened again, the zone, roughness and altitude read.
    ''' </summary>
    Public Shared Function Wind(ByVal f As Facts) As IEnumerable(Of JobStep)
        Return {New JobStep("MainForm", Sub(w)
                                            NewModel()
                                            f("altitude0") = Main.model.WindSettings.Altitude.ToString()
                                            Main.CaricoDaVentoToolStripMenuItem.PerformClick()
                                        End Sub),
                New JobStep("frmWindSettings", Sub(w)
                                                   f("altitude1") = Main.model.WindSettings.Altitude.ToString()
                                                   Member(Of CheckBox)(w, "CheckBox1").Checked = True
                                                   Member(Of ComboBox)(w, "ComboBox1").SelectedIndex = 2
                                                   Member(Of ComboBox)(w, "ComboBox3").SelectedIndex = 1
                                                   Member(Of ToolStripButton)(w, "ToolStripButton1").PerformClick()
                                               End Sub),
                New JobStep("MainForm", Sub(w) Main.CaricoDaVentoToolStripMenuItem.PerformClick()),
                New JobStep("frmWindSettings", Sub(w)
                                                   Dim ws As _3DMCore.WindSettings = Main.model.WindSettings
                                                   f("model") = String.Join(",", CInt(ws.Zone), CInt(ws.Roughness), ws.Altitude)
                                                   f("shown") = String.Join(",", Member(Of ComboBox)(w, "ComboBox1").SelectedIndex, Member(Of ComboBox)(w, "ComboBox3").SelectedIndex)
                                                   Member(Of ToolStripButton)(w, "ToolStripButton1").PerformClick()
                                               End Sub)}
    End Function

End Class
