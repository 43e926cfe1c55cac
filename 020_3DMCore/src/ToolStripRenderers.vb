' Custom ToolStrip renderers that paint button and label backgrounds from bitmap resources. One
' gives two named buttons fixed images and tiles label backgrounds in 55-pixel steps. The other
' picks a 50x30 image first by button name, then by the pressed, checked and Tag states in that
' order.
Imports System.Windows.Forms
Imports System.Drawing

Public Class FENSALIXTitleToolStripRenderer
    Inherits ToolStripRenderer

    Protected Overrides Sub OnRenderButtonBackground(e As System.Windows.Forms.ToolStripItemRenderEventArgs)

        ' These two names get a fixed image at the origin and skip the base background.
        If e.Item.Name = "link2" Then
            e.Graphics.DrawImage(My.Resources.bk_ccctitle_55x55_link, 0, 0)
            Exit Sub
        ElseIf e.Item.Name = "link3" Then
            e.Graphics.DrawImage(My.Resources.bk_ccctitle_55x55_link1, 0, 0)
            Exit Sub
        Else
            ' Call the base class's method so that background and border are drawn
            ' based on the ToolStripRenderMode property
            MyBase.OnRenderButtonBackground(e)
        End If

    End Sub

    Protected Overrides Sub OnRenderLabelBackground(e As System.Windows.Forms.ToolStripItemRenderEventArgs)

        ' Tiles from X 0 up to and including the item width, so a 120-wide label gets tiles at 0,
        ' 55 and 110.
        For i As Integer = 0 To e.Item.Width Step 55
            e.Graphics.DrawImage(My.Resources.bk_ccctitle_55x55_label, i, 0)
        Next

    End Sub

End Class

Public Class CoordinateToolStripRenderer
    Inherits ToolStripRenderer

    Protected Overrides Sub OnRenderButtonBackground(e As System.Windows.Forms.ToolStripItemRenderEventArgs)

        If e.Item.Name = "link1" Then
            e.Graphics.DrawImage(My.Resources.bk_50x30_link, 0, 0)
        ElseIf e.Item.Name = "void1" Then
            e.Graphics.DrawImage(My.Resources.bk_50x30_full1, 0, 0)
        ElseIf CType(e.Item, System.Windows.Forms.ToolStripButton).Pressed Then
            e.Graphics.DrawImage(My.Resources.bk_50x30_full3, 0, 0)
        ElseIf CType(e.Item, System.Windows.Forms.ToolStripButton).Checked Then
            e.Graphics.DrawImage(My.Resources.bk_50x30_full2, 0, 0)
        ElseIf CType(e.Item, System.Windows.Forms.ToolStripButton).Tag Then
            e.Graphics.DrawImage(My.Resources.bk_50x30_full4, 0, 0)
        Else
            e.Graphics.DrawImage(My.Resources.bk_50x30_full, 0, 0)
        End If
    End Sub
End Class
