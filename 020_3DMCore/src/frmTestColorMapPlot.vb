' Prepare fills a 100 by 100 color map with a sine test pattern, and PictureBox1's paint handler
' then draws that map and its legend.
Imports System.Drawing
Imports lang3dm.Language
Imports ThemeManagementUI
Imports BaseLyr

Public Class frmTestColorMapPlot
    Public map As ColorMapPlot

    Public Sub Prepare()
        Dim nx! = 100
        Dim ny! = 100
        map = New ColorMapPlot(nx, ny, 40, 40, 250, 250)
        map.ColorScale.SetMultiLinear(GetFromDictionary(Me.Name, "frmTestColorMapPlot_Msg001"), -1.0F, 1.0F, 100, New Color() {Color.Blue, Color.Green, Color.Yellow, Color.Red})
        map.SetLegend(300, 40, 320, 200, 100, 10, 25)
        Dim i%, j%
        For i = 0 To nx - 1
            For j = 0 To ny - 1
                ' Halving the two sines keeps values in the scale's -1 to 1 range; for example, i
                ' = j = 7 gives about 0.99.
                map.data(i, j) = 0.5 * (Math.Sin(2 * Math.PI * i / 30) + Math.Sin(2 * Math.PI * j / 30))
            Next j
        Next i
        ColorManagement.ApplyThemeToControl(Me, False, False)
    End Sub

    Private Sub PictureBox1_Paint(sender As Object, e As PaintEventArgs) Handles PictureBox1.Paint
        ' Paint can fire before Prepare has created map.
        If map IsNot Nothing Then
            map.Draw(e.Graphics)
            map.DrawLegend(e.Graphics)
        End If
    End Sub
End Class
