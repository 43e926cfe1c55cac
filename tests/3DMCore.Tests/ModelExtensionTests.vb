Imports System.Windows.Forms
Imports Xunit
Imports _3DMCore

Public Class ModelExtensionTests

    ' A model 3 km long on x, as the drawer gathers it (IncludeInModelExtension) before
    ' FinalizeModelExtension: the span is clamped to 100000 about its centre, 150000, so the
    ' extent runs from 100000 to 200000; y and z, within the limit, stay as they are.
    <Fact>
    Public Sub OverlongModelExtentIsClampedAboutItsCentre()
        Using f As New Form
            Dim m As Model = NewModel(f)
            m.DefaultModel()
            Dim d As MainModelDrawer = m.Drawer
            d.ExtensionUndefined = True
            d.IncludeInModelExtension(0, 0, 0)
            d.IncludeInModelExtension(300000, 800, 600)
            d.FinalizeModelExtension()
            Assert.Equal((100000.0F, 200000.0F), (d.XMin, d.XMax))
            Assert.Equal((0.0F, 800.0F, 0.0F, 600.0F), (d.YMin, d.YMax, d.ZMin, d.ZMax))
            Assert.Equal(150000.0F, d.BoundingBoxCenter.x)
        End Using
    End Sub

    ' The plan editor's front view mirrored on x (scale 2, pan 100 and 300): world (10, 20) is drawn
    ' at screen (80, 260), and the cursor there, taken back with the same mirror flag, is on (10, 20).
    <Fact>
    Public Sub AMirroredViewTakesTheCursorBackToThePointDrawnUnderIt()
        Dim v As New TDBView(0, 0, 100, 100) With {.ScaleFactor = 2, .PanX = 100, .PanY = 300}
        Using bmp As New System.Drawing.Bitmap(10, 10), g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp)
            v.SetTransform(g, True)
        End Using
        Dim s As BaseLyr.Vector2F = v.ToScreen(10, 20)
        Dim w As BaseLyr.Vector2F = v.ToWorld(s.x, s.y, True)
        Assert.Equal((80.0F, 260.0F), (s.x, s.y))
        Assert.Equal((10.0, 20.0), (Math.Round(w.x, 3), Math.Round(w.y, 3)))
    End Sub

End Class
