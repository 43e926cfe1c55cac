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

End Class
