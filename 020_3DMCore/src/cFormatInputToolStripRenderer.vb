' A ToolStrip renderer for menus and drop-down buttons that carry PastableFormat objects in their
' Tag. Menu items get a plain or highlighted background; a tagged item also gets a colour swatch
' at its right and a grey strip with the format's summary along its bottom, while text boxes show
' the sm_sel_filter image instead. Drop-down buttons are drawn according to their pressed state or
' a Boolean Tag, with a colour bar added when the strip's Tag is a format. The strip border is not
' drawn.
Imports _3DMCore
Namespace Global._3DMCore
Public Class cFormatInputToolStripRenderer
    Inherits ToolStripRenderer

#Region "Members"

    Private bkColor As Color = Color.FromKnownColor(KnownColor.Control)
    Private hlColor As Color = Color.FromKnownColor(KnownColor.Highlight)

    Private hlPen As New Pen(Color.FromKnownColor(KnownColor.ControlDark))
    Private hlBrush As New SolidBrush(Color.FromKnownColor(KnownColor.ControlLightLight))

    Private prBrush As New SolidBrush(Color.LightSkyBlue)

    ''' <summary>
    ''' Swatch size, the height of the bottom colour bar, and the gap between the item's right edge
    ''' and the swatch (and between the image and the summary text), all in pixels.
    ''' </summary>
    Private colDimension As Integer = 15
    Private colBarDimension As Integer = 10
    Private colMargin As Integer = 10
    Private colPen As New Pen(Color.Gray)
    ''' <summary>
    ''' colBrush is shared, and its colour is set from the format before each fill.
    ''' </summary>
    Private colBrush As New SolidBrush(Color.Gray)
    Private Font As New Font("arial", 8, FontStyle.Italic, GraphicsUnit.Point, 0)
    Private txBrush As New SolidBrush(Color.Black)
    Private txbkBrush As New SolidBrush(Color.LightGray)

#End Region

#Region "Methods"

    Protected Overrides Sub OnRenderSeparator(ByVal e As ToolStripSeparatorRenderEventArgs)
        MyBase.OnRenderSeparator(e)
    End Sub

    ''' <summary>
    ''' Left empty, so no border is painted around the strip.
    ''' </summary>
    Protected Overrides Sub OnRenderToolStripBorder(ByVal e As ToolStripRenderEventArgs)
    End Sub

    Protected Overrides Sub OnRenderMenuItemBackground(ByVal e As ToolStripItemRenderEventArgs)
        If e.Item.Selected Then
            e.Graphics.Clear(hlColor)
        Else
            e.Graphics.Clear(bkColor)
        End If

        If TypeOf (e.Item) Is ToolStripTextBox Then
            e.Graphics.DrawImage(My.Resources.sm_sel_filter, 0, 0)
        Else
            If e.Item.Tag IsNot Nothing Then
                colBrush.Color = CType(e.Item.Tag, PastableFormat).my_color
                ' The swatch is right-aligned and vertically centred: for an item 120 wide and 40
                ' high it is drawn at x = 120 - 10 - 15 = 95 and y = (40 - 15) \ 2 = 12.
                e.Graphics.FillRectangle(colBrush, e.Item.Width - colMargin - colDimension, (e.Item.Height - colDimension) \ 2, colDimension, colDimension)
                e.Graphics.DrawRectangle(colPen, e.Item.Width - colMargin - colDimension, (e.Item.Height - colDimension) \ 2, colDimension, colDimension)
            End If

            If e.Item.Tag IsNot Nothing Then
                ' The 15-pixel strip sits just above the bottom margin; with height 40 and
                ' Margin.Bottom 2 its top is 40 - 15 - 2 - 1 = 22, and the summary text starts at
                ' the item image's width plus colMargin.
                e.Graphics.FillRectangle(txbkBrush, 0, e.Item.Height - 15 - e.Item.Margin.Bottom - 1, e.Item.Width - 1, 15)
                e.Graphics.DrawString(CType(e.Item.Tag, PastableFormat).GetSummary, Font, txBrush, e.Item.Image.Width + colMargin, e.Item.Height - 15 - e.Item.Margin.Bottom - 1)
            End If

            ' A one-pixel dark line on the last row separates stacked items.
            e.Graphics.DrawLine(hlPen, 0, e.Item.Height - 1, e.Item.Width, e.Item.Height - 1)
        End If

    End Sub

    Protected Overrides Sub OnRenderDropDownButtonBackground(ByVal e As ToolStripItemRenderEventArgs)
        If e.Item.Pressed Then
            ' Pressed buttons get a light blue box inset by the item's margins and one pixel short
            ' on the far edges, so the outline stays inside the item.
            e.Graphics.FillRectangle(prBrush, e.Item.Margin.Left, e.Item.Margin.Top, e.Item.Width - 1 - e.Item.Margin.Left - e.Item.Margin.Right, e.Item.Height - 1 - e.Item.Margin.Top - e.Item.Margin.Bottom)
            e.Graphics.DrawRectangle(hlPen, e.Item.Margin.Left, e.Item.Margin.Top, e.Item.Width - 1 - e.Item.Margin.Left - e.Item.Margin.Right, e.Item.Height - 1 - e.Item.Margin.Top - e.Item.Margin.Bottom)
        ElseIf CType(e.Item.Tag, Boolean) Then
            e.Graphics.FillRectangle(hlBrush, e.Item.Margin.Left, e.Item.Margin.Top, e.Item.Width - 1 - e.Item.Margin.Left - e.Item.Margin.Right, e.Item.Height - 1 - e.Item.Margin.Top - e.Item.Margin.Bottom)
            e.Graphics.DrawRectangle(hlPen, e.Item.Margin.Left, e.Item.Margin.Top, e.Item.Width - 1 - e.Item.Margin.Left - e.Item.Margin.Right, e.Item.Height - 1 - e.Item.Margin.Top - e.Item.Margin.Bottom)
        Else
            e.Graphics.Clear(bkColor)
        End If
        ' A PastableFormat on the owning strip adds a colour bar across the bottom of the button.
        If e.ToolStrip.Tag IsNot Nothing Then
            colBrush.Color = CType(e.ToolStrip.Tag, PastableFormat).my_color
            e.Graphics.FillRectangle(colBrush, 0, e.Item.Height - colBarDimension - e.Item.Margin.Bottom - 1, e.Item.Width - 1, colBarDimension)
            e.Graphics.DrawRectangle(colPen, 0, e.Item.Height - colBarDimension - e.Item.Margin.Bottom - 1, e.Item.Width - 1, colBarDimension)
        End If

    End Sub

#End Region

End Class
End Namespace
