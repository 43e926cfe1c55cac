' Disposes this form when a toolbar button is clicked, which closes its window and releases its
' resources.
Imports _3DMGeoCore.ComponentiCatasto
Imports _3DMGeoCore.DistanzeA
Imports _3DMGeoCore.VerificheA

Partial Public Class frmDettaglioVerificaGeoA
    Inherits ThemeManagementUI.FormBase


    Private Sub ToolStripButton6_Click(sender As Object, e As EventArgs) Handles ToolStripButton6.Click
        Dispose()
    End Sub

End Class
