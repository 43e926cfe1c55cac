Imports System.Windows.Forms
Imports Xunit
Imports BaseLyr
Imports _3DMCore
Imports _3DMGeoCore

Public Class Explore
    <Fact>
    Public Sub Probe()
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               Dim d = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Modal)
                               If d Is Nothing Then Exit Sub
                               Console.WriteLine("DIALOG " & d.GetType().Name & ": " & String.Join(" | ", d.Controls.Cast(Of Control).SelectMany(Function(c) c.Controls.Cast(Of Control)().Concat({c})).Select(Function(c) c.Text).Where(Function(x) x <> "")))
                               d.Close()
                           End Sub
        t.Start()
        For Each tx In {"1", "forati"}
            Try
                Dim b As New Drawing.Bitmap(IO.Path.GetTempPath() & "x")
            Catch ex As Exception
            End Try
        Next
        Using f As New Form
            Dim m As Model = TestHost.NewModel(f)
            Try
                Dim b As New Drawing.Bitmap(BaseMain.ApplicationDataFolder & "res\textures\tex_forati.jpg")
                Console.WriteLine("tex ok " & b.Width)
            Catch ex As Exception
                Console.WriteLine("tex " & ex.Message)
            End Try
            m.DefaultModel()
            m.AddLevel(300)
            Console.WriteLine("default ok walls=" & m.Elements.Walls.Count & " levels=" & m.Levels.Count)
            Dim g As ModelGeo = CType(_3DMGeoUI.Main.CreateModel(m, True), ModelGeo)
            m.ThirdPartyModels.Add(g)
            Console.WriteLine("terreni=" & g.Terreni.Count & " strat=" & g.Stratigrafie.Count)
            Dim frm As frmEditTemplates = CType(_3DMGeoUI.Main.OpenFormatsTerreno(m, g), frmEditTemplates)
            Console.WriteLine("form " & frm.Text & " formats=" & frm.Formats.Count)
            Dim frm2 As frmEditTemplates = CType(_3DMGeoUI.Main.OpenFormatsStratigrafia(m, g), frmEditTemplates)
            Console.WriteLine("form2 " & frm2.Text & " formats=" & frm2.Formats.Count)
        End Using
    End Sub
End Class
