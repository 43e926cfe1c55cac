' Menu handlers for pier-related actions on the current model: a check that warns about each
' non-rectangular element group, generation of piers from the selected wall followed by a legend
' and redraw, a toggle for automatic element cutting, and a hide-all view command.
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports ExtendedDependencyService
Imports _3DMCore
Imports TriStateTreeView
Imports ModelManagement
Imports ThemeManagementUI

Partial Public Class frmPlanBuilder2
    Inherits ThemeManagementUI.FormBase

    Private Sub CheckRectangularPiersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckRectangularPiersToolStripMenuItem.Click
        For Each EG As ElementGroup In model.Elements.ElementGroups
            ' The loop does not stop at the first failure, so each non-rectangular group gets its
            ' own warning.
            If Not ElementGroup.IsRectangol(EG, 0.1F) Then ' Se una delle maschere non è rettangolare
                ShowMessage.ShowMsg("Attenzione: il " & EG.Name & " non è rettangolare. Si consiglia di verificare.")
            End If
        Next
    End Sub

    Private Sub GeneraMaschiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GeneraMaschiToolStripMenuItem.Click
        ModelMesher.IdentifyMaschiFasce(model, True, utility.WallSelected)
        ' Runs after identification, so the legend is built from the updated model.
        utility.ShowPiersLegend(model)
        Me.Refresh()
    End Sub

    Private Sub ToolStripMenuItem42_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem42.Click
        ' The item's check mark is flipped first and then copied to the model, keeping the two in
        ' step.
        sender.Checked = Not sender.Checked
        model.AutoCuttingElement = sender.Checked
    End Sub

    Private Sub NascondiTuttoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NascondiTuttoToolStripMenuItem.Click,
                                                                                               NascondiTuttoToolStripMenuItem1.Click
        ' Both hide-all menu items share this handler.
        UpdateViewFilterStatus(False)
        Me.Refresh()
    End Sub


End Class
