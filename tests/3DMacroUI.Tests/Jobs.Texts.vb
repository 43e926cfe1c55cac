Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports _3DMacroUI

Partial Public Class Jobs

    ''' <summary>
    ''' The main window as it starts: the designer names of its menu items and tool buttons that show
    ''' no text, leaving out those named only by their type and a number.
    ''' </summary>
    Public Shared Function MainWindowTexts(ByVal f As Facts) As IEnumerable(Of JobStep)
        Return {New JobStep("MainForm", Sub(w)
                                            Dim empty As New List(Of String)
                                            For Each fi As FieldInfo In GetType(MainForm).GetFields(BindingFlags.Instance Or BindingFlags.NonPublic)
                                                Dim it As ToolStripItem = TryCast(fi.GetValue(Main), ToolStripItem)
                                                Dim name As String = fi.Name.TrimStart("_"c)
                                                If (TypeOf it Is ToolStripMenuItem OrElse TypeOf it Is ToolStripButton OrElse TypeOf it Is ToolStripDropDownButton) AndAlso
                                                   String.IsNullOrEmpty(it.Text) AndAlso Not Regex.IsMatch(name, "^ToolStrip(MenuItem|Button|SplitButton|DropDownButton)\d*$") Then empty.Add(name)
                                            Next
                                            f("empty") = String.Join(" ", empty)
                                            f("log") = Main.ApriIlFileLogToolStripMenuItem.Text
                                            f("modes") = Main.ModiEFrequenzeToolStripMenuItem.Text
                                        End Sub)}
    End Function

    ''' <summary>
    ''' The textures the regulations and the model load (ApplicationDataFolder and "res\textures\...",
    ''' the names read from 020's sources), each opened from the path the program names with its
    ''' backslashes read as Windows reads them: how many, and those that do not open.
    ''' </summary>
    Public Shared Function ShippedTextures(ByVal f As Facts) As IEnumerable(Of JobStep)
        Return {New JobStep("MainForm", Sub(w)
                                            Dim src As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../020_3DMCore/src")
                                            Dim names As New SortedSet(Of String)
                                            For Each file As String In IO.Directory.GetFiles(src, "*.vb")
                                                For Each m As Match In Regex.Matches(IO.File.ReadAllText(file), "ApplicationDataFolder *[&+] *""res\\textures\\([^""]+)""")
                                                    names.Add(m.Groups(1).Value)
                                                Next
                                            Next
                                            f("textures") = names.Count.ToString()
                                            f("missing") = String.Join(" ", names.Where(Function(n) Not Opens((BaseLyr.BaseMain.ApplicationDataFolder & "res\textures\" & n).Replace("\", "/"))))
                                        End Sub)}
    End Function

    ''' <summary>
    ''' A new model (under the EU code, the default in Demo) given its geotechnics (Tools); in the
    ''' soils window the default soil copied, in the stratigraphies window the default stratigraphy
    ''' copied, each with OK; then the geotechnical checks, with the message the program shows.
    ''' </summary>
    Public Shared Function SoilsUnderEU(ByVal f As Facts) As IEnumerable(Of JobStep)
        Dim copy As Action(Of Form) = Sub(w)
                                          Dim grid As DataGridView = Member(Of DataGridView)(w, "DataGridView2")
                                          grid.CurrentCell = grid(0, 0)
                                          Member(Of ToolStripButton)(w, "ToolStripButton11").PerformClick()
                                          Member(Of ToolStripButton)(w, "ToolStripButton6").PerformClick()
                                      End Sub
        Return {New JobStep("MainForm", Sub(w)
                                            NewModel()
                                            f("code") = Main.model.Regulations.RegulationCollection(Main.model.CurrentRegulation).Type.ToString()
                                            Main.AggiungiGeotecnicaToolStripMenuItem.PerformClick()
                                            Main.Terreni.PerformClick()
                                        End Sub),
                New JobStep("frmDettagliTerreno", copy),
                New JobStep("MainForm", Sub(w) Main.Stratigrafie.PerformClick()),
                New JobStep("frmDettagliStratigrafia", copy),
                New JobStep("MainForm", Sub(w)
                                            Dim geo As _3DMGeoCore.ModelGeo = CType(Main.model.ThirdPartyModels.Find(_3DMCore.Model.ThirdPartyID.Geo), _3DMGeoCore.ModelGeo)
                                            f("soils") = geo.Terreni.Count.ToString()
                                            f("strata") = geo.Stratigrafie.Count.ToString()
                                            ' The message of the checks, read while it is shown.
                                            Dim t As New Timer With {.Interval = 50}
                                            AddHandler t.Tick, Sub()
                                                                   For Each l As Label In Application.OpenForms.Cast(Of Form).SelectMany(Function(x) ProgramDriver.AllControls(x)).OfType(Of Label)().Where(Function(x) x.Name = "TextLabel" AndAlso x.Visible)
                                                                       f("message") = l.Text
                                                                   Next
                                                               End Sub
                                            t.Start()
                                            Main.VerificheGeotecniche.PerformClick()
                                            t.Dispose()
                                        End Sub)}
    End Function

    Private Shared Function Opens(ByVal file As String) As Boolean
        Try
            Using b As New Drawing.Bitmap(file)
                Return b.Width > 0
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
