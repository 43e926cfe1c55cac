Imports System.Windows.Forms
Imports Xunit
Imports _3DMCore

Public Class TerrainThrustTemplateTests

    ' A new template holds water 100 deep; water pushes hydrostatically, whatever the soil's
    ' friction angle: 0.5 x 1e-5 x 100² = 0.05.
    <Fact>
    Public Sub WaterThrustIsHydrostatic()
        Using f As New Form
            Dim t As New TerrainThrustTemplate("t", NewModel(f))
            Assert.Equal(0.05F, t.Sw(), 5)
        End Using
    End Sub

End Class
