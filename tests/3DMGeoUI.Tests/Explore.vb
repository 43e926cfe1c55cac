Imports System.Windows.Forms
Imports Xunit
Imports BaseLyr
Imports _3DMCore
Imports _3DMGeoCore

Public Class Explore
    <Fact>
    Public Sub Probe()
        Using f As New Form
            Dim m As Model = TestHost.NewModel(f)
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
