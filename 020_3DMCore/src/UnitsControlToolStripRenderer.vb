' Custom ToolStrip renderer for the units control. It paints no border, fills menu items with the
' highlight colour when they are selected, and draws buttons and drop-down buttons as an inset
' rectangle. That rectangle is sky blue while the item is pressed and light with a dark outline
' when the item's Tag is True. Unpressed items without such a Tag are cleared to the system
' control colour.
Imports System.Windows.Forms
Imports System.Drawing

Public Class UnitsControlToolStripRenderer
    Inherits ToolStripRenderer

    Private bkColor As Color = Color.FromKnownColor(KnownColor.[Control])
    Private hlColor As Color = Color.FromKnownColor(KnownColor.Highlight)

    Private hlPen As New Pen(Color.FromKnownColor(KnownColor.ControlDark))
    Private hlBrush As New SolidBrush(Color.FromKnownColor(KnownColor.ControlLightLight))
    Private prBrush As New SolidBrush(Color.LightSkyBlue)


    ''' <summary>
    ''' Left empty so that the tool strip has no border.
    ''' </summary>
    Protected Overrides Sub OnRenderToolStripBorder(ByVal e As ToolStripRenderEventArgs)

    End Sub

    ''' <summary>
    ''' Graphics.Clear fills the whole drawing area given for the item, not just a rectangle inside
    ''' it.
    ''' </summary>
    Protected Overrides Sub OnRenderMenuItemBackground(ByVal e As ToolStripItemRenderEventArgs)
        If e.Item.Selected Then
            e.Graphics.Clear(hlColor)
        Else
            e.Graphics.Clear(bkColor)
        End If
    End Sub

    Protected Overrides Sub OnRenderDropDownButtonBackground(ByVal e As ToolStripItemRenderEventArgs)

        ' Only the vertical extent is inset by adj; horizontally the rectangle spans margin to
        ' margin. Example: a 30x24 item with zero margins gives a rectangle at (0,2) sized 29x19.
        Dim adj As Integer = 2

        If e.Item.Pressed Then
            e.Graphics.FillRectangle(prBrush, e.Item.Margin.Left, e.Item.Margin.Top + adj, e.Item.Width - 1 - e.Item.Margin.Left - e.Item.Margin.Right, (e.Item.Height - 1) - e.Item.Margin.Top - e.Item.Margin.Bottom - (2 * adj))
            e.Graphics.DrawRectangle(hlPen, e.Item.Margin.Left, e.Item.Margin.Top + adj, e.Item.Width - 1 - e.Item.Margin.Left - e.Item.Margin.Right, (e.Item.Height - 1) - e.Item.Margin.Top - e.Item.Margin.Bottom - (2 * adj))
        Else
            ' A Tag of Nothing converts to False, so untagged items get the plain background.
            If CBool(e.Item.Tag) Then
                e.Graphics.FillRectangle(hlBrush, e.Item.Margin.Left, e.Item.Margin.Top + adj, e.Item.Width - 1 - e.Item.Margin.Left - e.Item.Margin.Right, (e.Item.Height - 1) - e.Item.Margin.Top - e.Item.Margin.Bottom - (2 * adj))
                e.Graphics.DrawRectangle(hlPen, e.Item.Margin.Left, e.Item.Margin.Top + adj, e.Item.Width - 1 - e.Item.Margin.Left - e.Item.Margin.Right, (e.Item.Height - 1) - e.Item.Margin.Top - e.Item.Margin.Bottom - (2 * adj))
            Else
                e.Graphics.Clear(bkColor)
            End If
        End If

    End Sub

    Protected Overrides Sub OnRenderButtonBackground(ByVal e As ToolStripItemRenderEventArgs)
        ' Unlike the drop-down button, this rectangle is inset by adj on all four sides: a 30x24
        ' item with zero margins gives (2,2) sized 25x19.
        Dim adj As Integer = 2

        If e.Item.Pressed Then
            e.Graphics.FillRectangle(prBrush, e.Item.Margin.Left + adj, e.Item.Margin.Top + adj, e.Item.Width - 1 - e.Item.Margin.Left - e.Item.Margin.Right - (2 * adj), (e.Item.Height - 1) - e.Item.Margin.Top - e.Item.Margin.Bottom - (2 * adj))
            e.Graphics.DrawRectangle(hlPen, e.Item.Margin.Left + adj, e.Item.Margin.Top + adj, e.Item.Width - 1 - e.Item.Margin.Left - e.Item.Margin.Right - (2 * adj), (e.Item.Height - 1) - e.Item.Margin.Top - e.Item.Margin.Bottom - (adj * 2))
        Else
            If CBool(e.Item.Tag) Then
                e.Graphics.FillRectangle(hlBrush, e.Item.Margin.Left + adj, e.Item.Margin.Top + adj, e.Item.Width - 1 - e.Item.Margin.Left - e.Item.Margin.Right - (2 * adj), (e.Item.Height - 1) - e.Item.Margin.Top - e.Item.Margin.Bottom - (2 * adj))
                e.Graphics.DrawRectangle(hlPen, e.Item.Margin.Left + adj, e.Item.Margin.Top + adj, e.Item.Width - 1 - e.Item.Margin.Left - e.Item.Margin.Right - (2 * adj), (e.Item.Height - 1) - e.Item.Margin.Top - e.Item.Margin.Bottom - (2 * adj))

            Else
                e.Graphics.Clear(bkColor)
            End If
        End If
    End Sub
End Class
