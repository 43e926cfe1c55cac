''' <summary>
''' Paints tool strips, menus and their items in flat colors taken from a ProfessionalColorTable,
''' and supplies GrayColorScheme as one such table of fixed grays. The constructor turns the table's
''' colors into pens and brushes once. Each render override then layers fills and lines in a fixed
''' order, so later steps paint over earlier ones. Several overrides also change item state while
''' painting: text colors, a shared check image on checked menu items, and combo box back colors.
''' Items whose Tag is a PastableFormatBase or ElementBase get a colored swatch, and drop-down
''' buttons get a color bar from their strip's Tag.
''' </summary>
Public Class CustomToolStripRenderer
    Inherits ToolStripProfessionalRenderer
    ''' <summary>
    ''' Every pen, brush and color field below is replaced in the constructor from the color table,
    ''' so these initial values only hold until the constructor body runs.
    ''' </summary>
    Dim PenNormal As Pen = New Pen(Color.Black)
    Dim PenForSeparator As Pen = New Pen(Color.Black)
    Dim PenForChecked As Pen = New Pen(Color.Black)
    Dim PenSelected As Pen = New Pen(Color.DarkBlue)
    Dim BrushSelected As SolidBrush = New SolidBrush(Color.Blue)
    Dim BrushChecked As SolidBrush = New SolidBrush(Color.Blue)
    Dim BrushTitle As SolidBrush = New SolidBrush(Color.BlanchedAlmond)
    Dim ColorTitle As Color = Color.BlanchedAlmond
    Dim ColorInverseTitle As Color = Color.Black
    Dim BrushTitleSelected As SolidBrush = New SolidBrush(Color.BurlyWood)
    Dim BrushBack As SolidBrush = New SolidBrush(Color.LightGray)
    Dim BrushImage As SolidBrush = New SolidBrush(Color.Gray)
    Dim BrushImageChecked As SolidBrush = New SolidBrush(Color.BurlyWood)
    Dim BrushBorderChecked As SolidBrush = New SolidBrush(Color.BurlyWood)
    Dim ColorMenuBack As Color = Color.White
    Dim ColorMenuBackTitle As Color = Color.Azure
    ''' <summary>
    ''' Side length in pixels of the square color swatch drawn at the right end of tagged menu
    ''' items.
    ''' </summary>
    Dim colDimension As Integer = 15
    ''' <summary>
    ''' Height in pixels of the color bar drawn along the bottom of drop-down buttons.
    ''' </summary>
    Dim colBarDimension As Integer = 10
    ''' <summary>
    ''' Gap in pixels between the swatch and the item's right edge.
    ''' </summary>
    Dim colMargin As Integer = 10
    ''' <summary>
    ''' Shared by every renderer instance; the menu-item code compares item images to this exact
    ''' reference to tell the check mark it assigned from images set elsewhere.
    ''' </summary>
    Shared ReadOnly ImageCheck As Image = My.Resources.ok_20
    Public Sub New(ByVal pct As ProfessionalColorTable)
        ' ColorTable is only available once the base is constructed with pct, which is why the
        ' table-derived pens and brushes are built after this call.
        MyBase.New(pct)
        PenNormal = New Pen(ColorTable.MenuItemBorder)
        PenForSeparator = New Pen(ColorTable.MenuBorder)
        PenForChecked = New Pen(ColorTable.SeparatorLight)
        PenSelected = New Pen(ColorTable.MenuItemSelected)
        BrushChecked = New SolidBrush(ColorTable.ButtonCheckedGradientBegin)
        BrushSelected = New SolidBrush(ColorTable.SeparatorDark)
        ' This is the only value not taken from the table: a fixed mid gray used to fill bold tool
        ' strips as a title bar.
        BrushTitle = New SolidBrush(Color.FromArgb(150, 150, 150))
        ' With GrayColorScheme, ColorTitle becomes white (SeparatorLight) and ColorInverseTitle
        ' becomes the dark gray 50,50,50, giving light text on the 74 gray background and dark
        ' text on the light title fill.
        ColorTitle = ColorTable.SeparatorLight
        ColorInverseTitle = ColorTable.SeparatorDark
        BrushTitleSelected = New SolidBrush(ColorTable.SeparatorDark)
        BrushBack = New SolidBrush(ColorTable.CheckBackground)
        BrushImage = New SolidBrush(ColorTable.ImageMarginGradientEnd)
        BrushImageChecked = New SolidBrush(ColorTable.ImageMarginGradientEnd)
        ColorMenuBack = ColorTable.CheckBackground
        ColorMenuBackTitle = ColorTable.ButtonCheckedGradientBegin
        BrushBorderChecked = New SolidBrush(ColorTable.SeparatorLight)
    End Sub
    ''' <summary>
    ''' Draws each menu item's background in layers: a base fill, an image-margin strip, side
    ''' borders, selection or checked fills, a title fill for bold items, tag swatches and an
    ''' undo-selection highlight. The first and last visible items also draw the top and bottom
    ''' border, so the drop-down frame is assembled from per-item pieces.
    ''' </summary>
    Protected Overrides Sub OnRenderMenuItemBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
        ' Any exception stops painting silently, leaving whatever layers were already drawn.
        Try
            Dim bFirst As Boolean = False
            ' Finds the first visible item in the owner; both branches exit at that item, so
            ' bFirst is True only when it is the item being painted. ForeColor is set whenever the
            ' owner has at least one visible item.
            For s As Integer = 0 To e.Item.Owner.Items.Count - 1
                If (e.Item.Owner.Items(s).Visible) Then
                    e.Item.ForeColor = ColorTitle
                    If e.Item Is e.Item.Owner.Items(s) Then bFirst = True Else Exit For
                    Exit For
                End If
            Next
            Dim bLast As Boolean = False
            ' Same scan from the end for the last visible item, which decides whether the bottom
            ' border line is drawn.
            For s As Integer = e.Item.Owner.Items.Count - 1 To 0 Step -1
                If (e.Item.Owner.Items(s).Visible) Then
                    If e.Item Is e.Item.Owner.Items(s) Then bLast = True Else Exit For
                    Exit For
                End If
            Next
            ' Clears the whole clip area to the table's CheckBackground color before any layer is
            ' drawn.
            e.Graphics.Clear(ColorMenuBack)
            Dim BrushCurrent As Brush = BrushImage
            Dim oItemMenu As ToolStripMenuItem = TryCast(e.Item, ToolStripMenuItem)
            If oItemMenu IsNot Nothing AndAlso oItemMenu.Checked Then
                BrushCurrent = BrushImageChecked
                ' A checked item with no image is given the check resource so the image margin
                ' shows a mark. This sets the item's Image, and this method removes it again when
                ' the item is unchecked.
                If oItemMenu.Image Is Nothing Then
                    ' No color of the check resource is treated as transparent.
                    oItemMenu.ImageTransparentColor = Color.Empty
                    oItemMenu.Image = ImageCheck
                End If
            ElseIf oItemMenu IsNot Nothing AndAlso oItemMenu.Image Is ImageCheck Then
                oItemMenu.Image = Nothing
            End If
            If e.Item.Selected Then
                e.Item.ForeColor = ColorTitle
                e.Graphics.FillRectangle(BrushBack, 1, 0, e.Item.Width - 2, e.Item.Height)
                If Not e.Item.Image Is Nothing Then
                    ' The image-margin strip is 8 pixels wider than the image, e.g. 24 pixels for
                    ' a 16-pixel image.
                    e.Graphics.FillRectangle(BrushCurrent, 1, 0, 8 + e.Item.Image.Width, e.Item.Height)
                End If
                e.Graphics.DrawLine(PenNormal, 1, 0, 1, e.Item.Height)
                e.Graphics.DrawLine(PenNormal, e.Item.Width - 2, 0, e.Item.Width - 2, e.Item.Height)
                ' This selection fill covers the back and image-margin fills drawn just above,
                ' from x=1 across Width-2 pixels.
                e.Graphics.FillRectangle(BrushSelected, 1, 0, e.Item.Width - 2, e.Item.Height)
                ' Width-3 and Height-1 keep the outline inside the item, since DrawRectangle spans
                ' one pixel beyond its given width and height.
                e.Graphics.DrawRectangle(PenSelected, 0, 0, e.Item.Width - 3, e.Item.Height - 1)
                If bFirst Then e.Graphics.DrawLine(PenNormal, 1, 0, e.Item.Width - 2, 0)
                If bLast Then e.Graphics.DrawLine(PenNormal, 1, e.Item.Height - 1, e.Item.Width - 2, e.Item.Height - 1)
            Else
                e.Graphics.FillRectangle(BrushBack, 0, 0, e.Item.Width, e.Item.Height)
                If Not e.Item.Image Is Nothing Then
                    e.Graphics.FillRectangle(BrushCurrent, 1, 0, 8 + e.Item.Image.Width, e.Item.Height)
                End If
                e.Graphics.DrawLine(PenNormal, 1, 0, 1, e.Item.Height)
                e.Graphics.DrawLine(PenNormal, e.Item.Width - 2, 0, e.Item.Width - 2, e.Item.Height)
                If bFirst Then e.Graphics.DrawLine(PenNormal, 1, 0, e.Item.Width - 2, 0)
                If bLast Then e.Graphics.DrawLine(PenNormal, 1, e.Item.Height - 1, e.Item.Width - 2, e.Item.Height - 1)
                Dim oItem As ToolStripMenuItem = TryCast(e.Item, ToolStripMenuItem)
                ' A checked, unselected item is filled over completely with the checked color,
                ' covering the image margin and border lines drawn above.
                If oItem IsNot Nothing AndAlso oItem.Checked Then
                    e.Graphics.FillRectangle(BrushChecked, 0, 0, e.Item.Width, e.Item.Height)
                End If
            End If
            ' Bold items act as titles; this fill comes after the selection and checked fills, so
            ' a title keeps its own color even when hovered.
            If e.Item.Font.Bold Then
                Using oBrushTitle As New SolidBrush(ColorMenuBackTitle)
                    e.Graphics.FillRectangle(oBrushTitle, 1, 0, e.Item.Width - 2, e.Item.Height)
                End Using
            End If
            ' The swatch is right-aligned and vertically centered: for an item 200 by 22 it is
            ' drawn at x=200-10-15=175, y=(22-15)\2=3, 15 pixels square.
            If e.Item.Tag IsNot Nothing AndAlso TypeOf e.Item.Tag Is PastableFormatBase Then
                Using oBrushPaste As New SolidBrush(CType(e.Item.Tag, PastableFormatBase).my_color)
                    e.Graphics.FillRectangle(oBrushPaste, e.Item.Width - colMargin - colDimension, (e.Item.Height - colDimension) \ 2, colDimension, colDimension)
                End Using
                e.Graphics.DrawRectangle(PenNormal, e.Item.Width - colMargin - colDimension, (e.Item.Height - colDimension) \ 2, colDimension, colDimension)
            End If
            ' Same swatch geometry as above, using the ElementBase's color.
            If e.Item.Tag IsNot Nothing AndAlso TypeOf e.Item.Tag Is ElementBase Then
                Using oBrushElement As New SolidBrush(CType(e.Item.Tag, ElementBase).my_color)
                    e.Graphics.FillRectangle(oBrushElement, e.Item.Width - colMargin - colDimension, (e.Item.Height - colDimension) \ 2, colDimension, colDimension)
                End Using
                e.Graphics.DrawRectangle(PenNormal, e.Item.Width - colMargin - colDimension, (e.Item.Height - colDimension) \ 2, colDimension, colDimension)
            End If
            ' An UndoMenuItem flagged by ItemIsselected gets the selected look even when it is not
            ' Selected; being drawn last, it covers every layer above, swatches included.
            Dim oItemU As UndoMenuItem = TryCast(e.Item, UndoMenuItem)
            If oItemU IsNot Nothing AndAlso oItemU.ItemIsselected Then
                e.Graphics.FillRectangle(BrushSelected, 1, 0, e.Item.Width - 2, e.Item.Height)
                e.Graphics.DrawRectangle(PenSelected, 0, 0, e.Item.Width - 3, e.Item.Height - 1)
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Bold, non-italic labels get the dark ColorInverseTitle text to read on the light title fill,
    ''' and every other label gets ColorTitle. The color is set on the item itself, so it persists
    ''' after this paint.
    ''' </summary>
    Protected Overrides Sub OnRenderLabelBackground(ByVal e As ToolStripItemRenderEventArgs)
        MyBase.OnRenderLabelBackground(e)
        If (e.Item.Font.Bold AndAlso Not e.Item.Font.Italic) Then
            e.Item.ForeColor = ColorInverseTitle
        Else
            e.Item.ForeColor = ColorTitle
        End If

    End Sub
    ''' <summary>
    ''' Bold strips are filled with the fixed gray title brush over the base background.
    ''' </summary>
    Protected Overrides Sub OnRenderToolStripBackground(ByVal e As System.Windows.Forms.ToolStripRenderEventArgs)
        Try
            MyBase.OnRenderToolStripBackground(e)
            If (e.ToolStrip.Font.Bold) Then
                e.Graphics.FillRectangle(BrushTitle, -1, 0, e.ToolStrip.Width, e.ToolStrip.Height)
                ' DrawRectangle from x=-1 with the strip's full width and height puts the left
                ' edge at -1 and the bottom edge at Height, both outside the strip, so only the
                ' top and right edges show.
                e.Graphics.DrawRectangle(PenNormal, -1, 0, e.ToolStrip.Width, e.ToolStrip.Height)
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' After the base draws the image, a checked menu item gets a frame from (3,1) to
    ''' (ImageWidth+6, ImageHeight+4); for a 16 by 16 image that is (3,1) to (22,20). The frame uses
    ''' the image size but not the image rectangle's position.
    ''' </summary>
    Protected Overrides Sub OnRenderItemImage(ByVal e As System.Windows.Forms.ToolStripItemImageRenderEventArgs)
        MyBase.OnRenderItemImage(e)
        Dim oItemMenu As ToolStripMenuItem = TryCast(e.Item, ToolStripMenuItem)
        If oItemMenu IsNot Nothing AndAlso oItemMenu.Checked Then
            e.Graphics.DrawLine(PenForChecked, 3, 1, e.ImageRectangle.Width + 6, 1)
            e.Graphics.DrawLine(PenForChecked, 3, 1, 3, e.ImageRectangle.Height + 4)
            e.Graphics.DrawLine(PenForChecked, e.ImageRectangle.Width + 6, e.ImageRectangle.Height + 4, 3, e.ImageRectangle.Height + 4)
            e.Graphics.DrawLine(PenForChecked, e.ImageRectangle.Width + 6, e.ImageRectangle.Height + 4, e.ImageRectangle.Width + 6, 1)
        End If
    End Sub

    ''' <summary>
    ''' Each generic item background paint recolors every combo box on the strip to
    ''' MenuStripGradientBegin, so combos follow the theme without being painted by this renderer.
    ''' </summary>
    Protected Overrides Sub OnRenderItemBackground(e As ToolStripItemRenderEventArgs)
        MyBase.OnRenderItemBackground(e)
        For Each colItem As Object In e.ToolStrip.Items
            Dim oCombo As ToolStripComboBox = TryCast(colItem, ToolStripComboBox)
            If oCombo IsNot Nothing Then
                oCombo.BackColor = ColorTable.MenuStripGradientBegin
            End If
        Next
    End Sub

    ''' <summary>
    ''' The base background is not drawn; an unselected button shows the strip behind it, apart from
    ''' the bar below.
    ''' </summary>
    Protected Overrides Sub OnRenderDropDownButtonBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
        Try


            If e.Item.Selected Then
                e.Graphics.FillRectangle(BrushSelected, 1, 0, e.Item.Width - 2, e.Item.Height)
                e.Graphics.DrawRectangle(PenSelected, 0, 0, e.Item.Width - 3, e.Item.Height - 1)
            End If
            ' The strip's Tag must be a PastableFormatBase; any other non-null Tag makes CType
            ' throw, and the Catch then skips the bar. Every drop-down button on a tagged strip
            ' shows the same color.
            If (Not e.ToolStrip.Tag Is Nothing) Then
                Using oBrushBar As New SolidBrush(CType(e.ToolStrip.Tag, PastableFormatBase).my_color)
                    ' The bar sits above the item's bottom margin: for height 25 and Margin.Bottom
                    ' 2, y=25-10-2-1=12, and the outlined bar covers rows 12 to 22.
                    e.Graphics.FillRectangle(oBrushBar, 0, e.Item.Height - colBarDimension - e.Item.Margin.Bottom - 1, e.Item.Width - 1, colBarDimension)
                End Using
                e.Graphics.DrawRectangle(PenNormal, 0, e.Item.Height - colBarDimension - e.Item.Margin.Bottom - 1, e.Item.Width - 1, colBarDimension)
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Paints the selection fill, then an inset frame for a checked DesignSplitButton, then the
    ''' drop-down arrow; the base background method is not called.
    ''' </summary>
    Protected Overrides Sub OnRenderSplitButtonBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
        If e.Item.Selected Then
            e.Graphics.FillRectangle(BrushSelected, 1, 0, e.Item.Width, e.Item.Height)
            e.Graphics.DrawRectangle(PenSelected, 0, 0, e.Item.Width - 1, e.Item.Height - 1)
        End If
        Dim oItem As DesignSplitButton = TryCast(e.Item, DesignSplitButton)
        If oItem IsNot Nothing AndAlso oItem.isChecked Then
            ' The frame is inset one pixel: for 24 by 24 bounds, its corners are (1,1) and
            ' (22,22).
            e.Graphics.DrawLine(PenForChecked, 1, 1, e.Item.Bounds.Width - 2, 1)
            e.Graphics.DrawLine(PenForChecked, 1, 1, 1, e.Item.Bounds.Height - 2)
            e.Graphics.DrawLine(PenForChecked, e.Item.Bounds.Width - 2, e.Item.Bounds.Height - 2, 1, e.Item.Bounds.Height - 2)
            e.Graphics.DrawLine(PenForChecked, e.Item.Bounds.Width - 2, e.Item.Bounds.Height - 2, e.Item.Bounds.Width - 2, 1)
        End If
        Dim oSplit As ToolStripSplitButton = TryCast(e.Item, ToolStripSplitButton)
        ' The TryCast result is used without a Nothing check, so this override expects every item
        ' it receives to be a ToolStripSplitButton.
        Dim s As System.Drawing.Rectangle = oSplit.DropDownButtonBounds
        ' Routes through this class's OnRenderArrow so the arrow takes ColorTitle, drawn within
        ' the drop-down part's bounds.
        OnRenderArrow(New ToolStripArrowRenderEventArgs(e.Graphics, oSplit, s, SystemColors.ControlText, ArrowDirection.Down))
    End Sub

    ''' <summary>
    ''' A separator at the end of a strip draws no line: the reverse scan finds the last visible
    ''' item, and the check after it also counts a separator that is the final entry of the
    ''' collection as last.
    ''' </summary>
    Protected Overrides Sub OnRenderSeparator(e As ToolStripSeparatorRenderEventArgs)
        Dim bLast As Boolean = False
        For s As Integer = e.Item.Owner.Items.Count - 1 To 0 Step -1
            If (e.Item.Owner.Items(s).Visible) Then
                If e.Item Is e.Item.Owner.Items(s) Then bLast = True Else Exit For
                Exit For
            End If
        Next
        If e.Item Is e.Item.Owner.Items(e.Item.Owner.Items.Count - 1) Then bLast = True
        ' The area is cleared even when no line is drawn, so a trailing separator shows as plain
        ' background.
        e.Graphics.Clear(ColorMenuBack)
        Dim iWidth As Integer = e.Item.Width
        Dim iHeight As Integer = e.Item.Height
        ' Wider than tall means a horizontal separator: for 150 by 6 the line runs at y=3 from x=5
        ' to 145. Otherwise it is vertical and inset 5 pixels, e.g. x=3 from y=5 to 20 for 6 by
        ' 25.
        If iWidth > iHeight Then
            If Not bLast Then e.Graphics.DrawLine(PenForSeparator, 5, iHeight \ 2, iWidth - 5, iHeight \ 2)
        Else
            If Not bLast Then e.Graphics.DrawLine(PenForSeparator, iWidth \ 2, 5, iWidth \ 2, iHeight - 5)
        End If

    End Sub
    ''' <summary>
    ''' After the base check mark, a 20 by 20 box at (3,1) is painted with a one-pixel border and an
    ''' 18 by 18 inside; selection swaps which brush forms the border and which fills the inside.
    ''' These fills cover the base glyph wherever the two overlap.
    ''' </summary>
    Protected Overrides Sub OnRenderItemCheck(ByVal e As System.Windows.Forms.ToolStripItemImageRenderEventArgs)
        MyBase.OnRenderItemCheck(e)
        If e.Item.Selected Then
            e.Graphics.FillRectangle(BrushBack, New Rectangle(3, 1, 20, 20))
            e.Graphics.FillRectangle(BrushSelected, New Rectangle(4, 2, 18, 18))
        Else
            e.Graphics.FillRectangle(BrushSelected, New Rectangle(3, 1, 20, 20))
            e.Graphics.FillRectangle(BrushBack, New Rectangle(4, 2, 18, 18))
        End If
    End Sub
    Protected Overrides Sub OnRenderArrow(ByVal e As System.Windows.Forms.ToolStripArrowRenderEventArgs)
        ' Every arrow, including the one drawn for split buttons, is recolored to ColorTitle
        ' before the base draws it.
        e.ArrowColor = ColorTitle
        MyBase.OnRenderArrow(e)
    End Sub
    ''' <summary>
    ''' The base background is not called, so an unselected, unchecked button paints nothing here
    ''' and the strip background shows through.
    ''' </summary>
    Protected Overrides Sub OnRenderButtonBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
        If e.Item.Selected Then
            ' The fill starts at x=1 with the full item width, so its last column falls one pixel
            ' past the item's width.
            e.Graphics.FillRectangle(BrushSelected, 1, 0, e.Item.Width, e.Item.Height)
            e.Graphics.DrawRectangle(PenSelected, 0, 0, e.Item.Width - 1, e.Item.Height - 1)
        End If
        Dim oItem As ToolStripButton = TryCast(e.Item, ToolStripButton)
        If oItem IsNot Nothing AndAlso oItem.Checked Then
            ' Checked buttons get the same one-pixel inset frame as checked split buttons.
            e.Graphics.DrawLine(PenForChecked, 1, 1, e.Item.Bounds.Width - 2, 1)
            e.Graphics.DrawLine(PenForChecked, 1, 1, 1, e.Item.Bounds.Height - 2)
            e.Graphics.DrawLine(PenForChecked, e.Item.Bounds.Width - 2, e.Item.Bounds.Height - 2, 1, e.Item.Bounds.Height - 2)
            e.Graphics.DrawLine(PenForChecked, e.Item.Bounds.Width - 2, e.Item.Bounds.Height - 2, e.Item.Bounds.Width - 2, 1)
        End If
    End Sub

End Class
''' <summary>
''' Fixed gray palette for the renderer: every property returns one of six colors, and each
''' gradient's Begin, Middle and End return the same color, so base-renderer gradients paint as flat
''' fills.
''' </summary>
Public Class GrayColorScheme
    Inherits System.Windows.Forms.ProfessionalColorTable
    ''' <summary>
    ''' Added to each channel of the five grays below: with 10 they are base 74, checked 90, pressed
    ''' 110, highlight 160 and dark 50, while white is unaffected. Field initializers run in
    ''' declaration order, so delta is set before they read it.
    ''' </summary>
    Dim delta As Integer = 10
    Dim colorBase As Color = Color.FromArgb(64 + delta, 64 + delta, 64 + delta)
    Dim colorChecked As Color = Color.FromArgb(80 + delta, 80 + delta, 80 + delta)
    Dim colorPressed As Color = Color.FromArgb(100 + delta, 100 + delta, 100 + delta)
    Dim colorHighlight As Color = Color.FromArgb(150 + delta, 150 + delta, 150 + delta)
    Dim colorWhite As Color = Color.FromArgb(255, 255, 255)
    Dim colorDark As Color = Color.FromArgb(40 + delta, 40 + delta, 40 + delta)

    ''' <summary>
    ''' The renderer uses this for the checked-item fill and the bold title fill, so both are 90
    ''' gray here.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonCheckedGradientBegin As System.Drawing.Color
        Get
            Return colorChecked
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonCheckedGradientEnd As System.Drawing.Color
        Get
            Return colorChecked
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonCheckedGradientMiddle As System.Drawing.Color
        Get
            Return colorChecked
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonPressedBorder As System.Drawing.Color
        Get
            Return colorPressed
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonPressedGradientBegin As System.Drawing.Color
        Get
            Return colorPressed
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonPressedGradientEnd As System.Drawing.Color
        Get
            Return colorPressed
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonPressedGradientMiddle As System.Drawing.Color
        Get
            Return colorPressed
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonSelectedBorder As System.Drawing.Color
        Get
            Return colorPressed
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonSelectedGradientBegin As System.Drawing.Color
        Get
            Return colorPressed
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonSelectedGradientEnd As System.Drawing.Color
        Get
            Return colorPressed
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonSelectedGradientMiddle As System.Drawing.Color
        Get
            Return colorPressed
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonSelectedHighlight As System.Drawing.Color
        Get
            Return colorPressed
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonSelectedHighlightBorder As System.Drawing.Color
        Get
            Return colorHighlight
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonPressedHighlight As System.Drawing.Color
        Get
            Return colorPressed
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonPressedHighlightBorder As System.Drawing.Color
        Get
            Return colorHighlight
        End Get
    End Property

    ''' <summary>
    ''' Feeds the renderer's BrushBack and the Clear color for menu items and separators.
    ''' </summary>
    Public Overrides ReadOnly Property CheckBackground As System.Drawing.Color
        Get
            Return colorBase
        End Get
    End Property

    Public Overrides ReadOnly Property CheckPressedBackground As System.Drawing.Color
        Get
            Return colorPressed
        End Get
    End Property

    Public Overrides ReadOnly Property CheckSelectedBackground As System.Drawing.Color
        Get
            Return colorPressed
        End Get
    End Property

    Public Overrides ReadOnly Property GripDark As System.Drawing.Color
        Get
            Return colorPressed
        End Get
    End Property

    Public Overrides ReadOnly Property GripLight As System.Drawing.Color
        Get
            Return colorDark
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientBegin As System.Drawing.Color
        Get
            Return colorBase
        End Get
    End Property

    ''' <summary>
    ''' Used for the menu image-margin strip, for checked and unchecked items alike.
    ''' </summary>
    Public Overrides ReadOnly Property ImageMarginGradientEnd As System.Drawing.Color
        Get
            Return colorBase
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientMiddle As System.Drawing.Color
        Get
            Return colorBase
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginRevealedGradientBegin As System.Drawing.Color
        Get
            Return colorBase
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginRevealedGradientEnd As System.Drawing.Color
        Get
            Return colorBase
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginRevealedGradientMiddle As System.Drawing.Color
        Get
            Return colorBase
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripPanelGradientBegin As System.Drawing.Color
        Get
            Return colorBase
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripPanelGradientEnd As System.Drawing.Color
        Get
            Return colorBase
        End Get
    End Property

    Public Overrides ReadOnly Property StatusStripGradientBegin As System.Drawing.Color
        Get
            Return colorBase
        End Get
    End Property

    Public Overrides ReadOnly Property StatusStripGradientEnd As System.Drawing.Color
        Get
            Return colorBase
        End Get
    End Property
    ''' <summary>
    ''' Becomes the renderer's separator line pen (110 gray).
    ''' </summary>
    Public Overrides ReadOnly Property MenuBorder As System.Drawing.Color
        Get
            Return colorPressed
        End Get
    End Property

    ''' <summary>
    ''' Becomes PenNormal, used for menu borders and swatch outlines; it matches CheckBackground, so
    ''' these lines blend into the unselected item background.
    ''' </summary>
    Public Overrides ReadOnly Property MenuItemBorder As System.Drawing.Color
        Get
            Return colorBase
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemPressedGradientBegin As System.Drawing.Color
        Get
            Return colorPressed
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemPressedGradientEnd As System.Drawing.Color
        Get
            Return colorPressed
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemPressedGradientMiddle As System.Drawing.Color
        Get
            Return colorPressed
        End Get
    End Property

    ''' <summary>
    ''' Becomes the selection outline pen; the selection fill comes from SeparatorDark instead.
    ''' </summary>
    Public Overrides ReadOnly Property MenuItemSelected As System.Drawing.Color
        Get
            Return colorPressed
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemSelectedGradientBegin As System.Drawing.Color
        Get
            Return colorPressed
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemSelectedGradientEnd As System.Drawing.Color
        Get
            Return colorPressed
        End Get
    End Property

    ''' <summary>
    ''' The renderer copies this into each ToolStripComboBox's BackColor.
    ''' </summary>
    Public Overrides ReadOnly Property MenuStripGradientBegin As System.Drawing.Color
        Get
            Return colorPressed
        End Get
    End Property

    Public Overrides ReadOnly Property MenuStripGradientEnd As System.Drawing.Color
        Get
            Return colorPressed
        End Get
    End Property

    Public Overrides ReadOnly Property OverflowButtonGradientBegin As System.Drawing.Color
        Get
            Return colorBase
        End Get
    End Property

    Public Overrides ReadOnly Property OverflowButtonGradientEnd As System.Drawing.Color
        Get
            Return colorBase
        End Get
    End Property

    Public Overrides ReadOnly Property OverflowButtonGradientMiddle As System.Drawing.Color
        Get
            Return colorBase
        End Get
    End Property

    Public Overrides ReadOnly Property RaftingContainerGradientBegin As System.Drawing.Color
        Get
            Return colorBase
        End Get
    End Property

    Public Overrides ReadOnly Property RaftingContainerGradientEnd As System.Drawing.Color
        Get
            Return colorBase
        End Get
    End Property

    ''' <summary>
    ''' Becomes the renderer's selection fill and inverse title text color (50 gray).
    ''' </summary>
    Public Overrides ReadOnly Property SeparatorDark As System.Drawing.Color
        Get
            Return colorDark
        End Get
    End Property

    ''' <summary>
    ''' White here becomes the renderer's normal text color, arrow color and checked-frame pen.
    ''' </summary>
    Public Overrides ReadOnly Property SeparatorLight As System.Drawing.Color
        Get
            Return colorWhite
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripBorder As System.Drawing.Color
        Get
            Return colorBase
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripDropDownBackground As System.Drawing.Color
        Get
            Return colorBase
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripGradientBegin As System.Drawing.Color
        Get
            Return colorBase
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripGradientEnd As System.Drawing.Color
        Get
            Return colorBase
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripGradientMiddle As System.Drawing.Color
        Get
            Return colorBase
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonCheckedHighlightBorder As System.Drawing.Color
        Get
            Return colorWhite
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripContentPanelGradientBegin As System.Drawing.Color
        Get
            Return colorBase
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripContentPanelGradientEnd As System.Drawing.Color
        Get
            Return colorBase
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonCheckedHighlight As System.Drawing.Color
        Get
            Return colorWhite
        End Get
    End Property
End Class
