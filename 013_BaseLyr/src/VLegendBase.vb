' Draws a boxed colour legend with GDI+ and can save it as a bitmap, plus a helper that paints
' thick arrowed bands. VLegendBase keeps a VLegendBaseItemCollection of swatch rows and subtitle
' rows. Draw first splits the rows into columns through page_columns, then measures the widest
' text to size every cell, then paints a header band, the rows column by column and blank filler
' cells. The other alignments reuse the top-left drawing by shifting the origin, measuring with
' OnlySize first where the height is needed. DrawOnBitmap calls Draw twice: once on a scratch
' bitmap to learn the size, then on a bitmap of that size. LineGraphOptions is separate: it fills
' a vertical or horizontal band between two coordinates, with optional triangular heads and an
' outline.
Imports System.Collections.Generic
Imports ThemeManagementUI
Imports System
Imports ZedGraph
Imports System.Drawing
Imports lang3dm

''' <summary>
''' Rows are laid out in NColumns columns of equal width. Each row is H tall and holds an H-by-H
''' swatch followed by a text box.
''' </summary>
Public Class VLegendBase
    'la classe item che rappresenta i colori e le loro descrizioni è tenuta separata
    Public Items As VLegendBaseItemCollection

    Public Enum Alignment
        UpLeft
        UpRight
        DownLeft
        DownRight
        ' Another name callers use for the top-left placement.
        Left = UpLeft
    End Enum
    Private BorderPen As Pen
    Private Font As Font
    Private FontTitle As Font
    Private FontSubTitle As Font
    Private TextBrush As SolidBrush
    Private BackgroundBrush As SolidBrush
    Private LineBackgroundBrush As SolidBrush
    ''' <summary>
    ''' Row height and swatch side, fixed once in the constructor from the regular font.
    ''' </summary>
    Private H As Single
    Private W As Single
    Private Title As String

    Public LegendInvasionSeries As OutputPlotSeriesCollection
    Public NColumns As Integer
    ''' <summary>
    ''' These are recomputed by page_columns at the start of every Draw, so values assigned from
    ''' outside are overwritten. NRemainderColumns is how many leading columns get one extra row.
    ''' </summary>
    Public NItemsPerColumn As Integer
    Public NRemainderColumns As Integer
    Public HideTitle As Boolean

    Public Location As RectangleF
    Public Highlight As Boolean = False


    ''' <summary>
    ''' HeightMultiplier scales the font's line height into the row height H: with the default 1.5,
    ''' a font whose Height is 16 gives rows 24 tall. NColumns starts at 1, which page_columns needs
    ''' as a divisor.
    ''' </summary>
    Public Sub New(Optional ByVal HeightMultiplier As Single = 1.5)
        BorderPen = New Pen(Color.Black, 2)
        Font = New Font("Segoe UI", 9, FontStyle.Regular, GraphicsUnit.Point)
        FontTitle = New Font("Segoe UI", 10, FontStyle.Bold, GraphicsUnit.Point)
        FontSubTitle = New Font("Segoe UI", 9, FontStyle.Italic, GraphicsUnit.Point)
        TextBrush = New SolidBrush(Color.Black)
        BackgroundBrush = New SolidBrush(Color.White)
        LineBackgroundBrush = New SolidBrush(Color.White)
        Items = New VLegendBaseItemCollection
        H = Font.Height * HeightMultiplier
        LegendInvasionSeries = New OutputPlotSeriesCollection
        NColumns = 1
        HideTitle = False
    End Sub
    ''' <summary>
    ''' If no non-empty title has been set, Draw uses the title from the language dictionary.
    ''' </summary>
    Public Sub SetTitle(ByVal txt As String)
        Title = txt
    End Sub
    Public Sub Add(ByVal c As Color, ByVal txt As String, Optional ByVal ItemType As VLegendBaseItem.LegendItemType = VLegendBaseItem.LegendItemType.Area, Optional marker As cGraphMarker = Nothing,
                Optional ByVal solid As Boolean = True, Optional ByVal hatch_style As Drawing2D.HatchStyle = Drawing2D.HatchStyle.BackwardDiagonal)

        Items.Add(New VLegendBaseItem(c, txt, ItemType, marker, solid, hatch_style))
    End Sub
    ''' <summary>
    ''' In Draw, subtitle rows span the full cell width. In report mode they decide, through
    ''' FindTitleItem, which group the following items belong to.
    ''' </summary>
    Public Sub AddSubTitle(ByVal txt As String)
        Items.Add(New VLegendBaseItem(txt))
    End Sub

    Public Sub Clear()
        Items.Clear()
    End Sub

    ''' <summary>
    ''' With ptX, ptY and margin all 0, as DrawOnBitmap passes them, the result is the drawn
    ''' legend's width and height. With OnlySize the size is computed from row counts and nothing is
    ''' painted. type picks one group in report mode, and -1 means none.
    ''' </summary>
    Public Function Draw(ByVal gr As Graphics, Optional ByVal ptX As Single = 0, Optional ByVal ptY As Single = 0, Optional ByVal margin As Single = 0, Optional ByVal Alignment As Alignment = Alignment.UpLeft, Optional ByVal OnlySize As Boolean = False, Optional ForReport As Boolean = False, Optional type As Integer = -1) As Size
        ' This must run first, because every row count below comes from it.
        page_columns()

        Dim x As Single = margin + ptX
        Dim y As Single = margin + ptY

        Dim s_ As Single
        Dim title_txt As String = Language.GetFromDictionary("VLegendBase", "Title")
        If Title <> "" Then title_txt = Title

        ' The column width is the widest of the title and all item texts, plus H for the swatch
        ' square.
        Dim wt As Single = gr.MeasureString(title_txt, FontTitle).Width
        Dim w1 As Single
        For Each it As VLegendBaseItem In Items
            w1 = gr.MeasureString(it.Text, Font).Width
            If w1 > wt Then wt = w1
        Next
        wt += H

        If OnlySize = False Then
            Select Case Alignment
                Case Alignment.UpRight
                    ' Shifts the origin left by the full width and two margins, so that after Draw
                    ' adds one margin back the right edge lands one margin short of ptX. Example:
                    ' ptX 500, wt 100, two columns and margin 10 give x 290 and a right edge at
                    ' 490.
                    Return Draw(gr, ptX - wt * NColumns - 2 * margin, ptY, margin, Alignment.UpLeft)
                Case Alignment.DownLeft
                    ' The height is measured at origin 0 with no margin. The origin is then raised
                    ' by that height plus two margins, so the bottom ends one margin above ptY.
                    Dim s As SizeF = Draw(gr, Alignment:=Alignment.UpLeft, OnlySize:=True)
                    Return Draw(gr, ptX, ptY - s.Height - 2 * margin, margin, Alignment.UpLeft)
                Case Alignment.DownRight
                    Dim s As SizeF = Draw(gr, Alignment:=Alignment.UpLeft, OnlySize:=True)
                    Return Draw(gr, ptX - wt * NColumns - 2 * margin, ptY - s.Height - 2 * margin, margin, Alignment.UpLeft)
                Case Alignment.UpLeft
                    ' Only the header is guarded here; the row loop below still runs with NaN
                    ' coordinates.
                    If Not (Single.IsNaN(x) Or Single.IsNaN(y)) Then ' single.NaN in case a the constructor of photo only size is needed
                        If Highlight Then
                            ' The header band spans all columns, and Highlight only changes its
                            ' fill.
                            gr.FillRectangle(Brushes.Yellow, x, y, wt * NColumns, H)
                        Else
                            gr.FillRectangle(Brushes.LightGray, x, y, wt * NColumns, H)
                        End If
                        gr.DrawRectangle(BorderPen, x, y, wt * NColumns, H)
                        ' With HideTitle the band is still painted but y does not move, so the
                        ' first row is drawn over it.
                        If Not HideTitle Then
                            gr.DrawString(title_txt, FontTitle, TextBrush, x, y + H / 2, BaseMain.sfLeftCenter)
                            y += H
                        End If
                    End If
                    ' s_ is the top of the first row, and each new column restarts there.
                    s_ = y
                    Dim it As VLegendBaseItem = Nothing
                    Dim i As Integer = 0
                    Dim r As Integer = 0
                    Dim j As Integer = 0
                    Dim ip As Integer
                    Dim n As Integer = Items.Count
                    Dim ys As Integer = 0
                    ' Items fill the columns in order. With 7 items in 3 columns there are 2 per
                    ' column and 1 remainder column, so column 0 takes items 0 to 2, column 1
                    ' items 3 and 4, and column 2 items 5 and 6.
                    For k As Integer = 0 To NColumns - 1
                        If k < NRemainderColumns Then
                            ip = 1
                        Else
                            ip = 0
                        End If

                        For m As Integer = 0 To NItemsPerColumn + ip - 1
                            If i < n Then
                                ' Report mode only takes items whose group from FindTitleItem
                                ' equals type. For skipped items, it keeps the previous item and r
                                ' counts the skip.
                                If ForReport Then
                                    'For the report a title line is added if the group of item is the one we want
                                    If type = FindTitleItem(i) Then
                                        it = Items.TDBLegendItemCollection(i)
                                        If k > 1 Then ip = 0
                                        r = 0
                                    Else 'it is not the item we're looking for
                                        r += 1
                                    End If
                                Else
                                    it = Items.TDBLegendItemCollection(i)
                                End If

                                ' The second test applies the report filter again, because it
                                ' still holds an earlier item when item i was skipped.
                                If it IsNot Nothing AndAlso Not (ForReport And type <> FindTitleItem(i)) Then
                                    If it.TitleItem Then
                                        ' In report mode a subtitle draws nothing and only resets
                                        ' the column offset j to the first column.
                                        If ForReport Then
                                            j = 0
                                        Else
                                            If Not (Single.IsNaN(x) Or Single.IsNaN(y)) Then ' single.NaN in case a the constructor of photo only size is needed
                                                ' The subtitle fills the whole cell and its italic
                                                ' text is centred across it.
                                                gr.FillRectangle(BackgroundBrush, j + x, y, wt, H)
                                                gr.DrawRectangle(BorderPen, j + x, y, wt, H)
                                                gr.DrawString(it.Text, FontSubTitle, TextBrush, j + x + wt * 0.5F, y + H / 2, BaseMain.sfCenter)
                                            End If
                                            y += H
                                        End If
                                    Else
                                        Select Case it.ItemType
                                            Case VLegendBaseItem.LegendItemType.Area
                                                gr.FillRectangle(it.Brush, j + x, y, H, H)
                                            Case VLegendBaseItem.LegendItemType.AreaWithArrow
                                                ' Arrow swatch: the left half is filled, and the
                                                ' right half is a triangle pointing right on the
                                                ' line background.
                                                gr.FillRectangle(LineBackgroundBrush, j + x, y, H, H)
                                                gr.FillRectangle(it.Brush, j + x, y, H / 2, H)
                                                Dim p(2) As PointF
                                                p(0) = New PointF(j + x + H / 2, y)
                                                p(1) = New PointF(j + x + H / 2, y + H)
                                                p(2) = New PointF(j + x + H, y + H / 2)
                                                gr.FillPolygon(it.Brush, p)
                                            Case VLegendBaseItem.LegendItemType.Line
                                                ' A Line swatch is left out when the item's marker
                                                ' is not Visible.
                                                If Not (Single.IsNaN(x) Or Single.IsNaN(y)) And ShowLegendItem(it) Then
                                                    gr.FillRectangle(LineBackgroundBrush, j + x, y, H, H)
                                                    gr.DrawLine(it.Pen, j + x, y + H / 2, j + x + H, y + H / 2)
                                                End If
                                        End Select


                                        If it.Marker IsNot Nothing Then it.Marker.Draw(gr, j + x + H / 2, y + H / 2, 0.25 * H / it.Marker.Radius)

                                        ' An item whose marker is hidden gets no text box and does
                                        ' not advance y, so the next item takes the same row.
                                        If Not (Single.IsNaN(x) Or Single.IsNaN(y)) And ShowLegendItem(it) Then 'x.NaN = field marker
                                            gr.DrawRectangle(BorderPen, j + x, y, H, H)
                                            gr.FillRectangle(BackgroundBrush, j + x + H, y, wt - H, H)
                                            gr.DrawRectangle(BorderPen, j + x + H, y, wt - H, H)
                                            gr.DrawString(it.Text, Font, TextBrush, j + x + H, y + H / 2, BaseMain.sfLeftCenter)
                                            y += H
                                        End If
                                    End If

                                End If
                            Else
                                ' Outside report mode, a row index past the last item is drawn as
                                ' an empty bordered cell.
                                If ForReport = False Then
                                    gr.FillRectangle(BackgroundBrush, j + x, y, wt, H)
                                    gr.DrawRectangle(BorderPen, j + x, y, wt, H)
                                    y += H
                                End If
                            End If
                            i += 1
                        Next
                        If ForReport = False Then
                            ' Columns after the remainder ones have one row fewer, and a blank
                            ' cell pads them to the height of the longer ones.
                            If NRemainderColumns > 0 And k >= NRemainderColumns Then
                                gr.FillRectangle(BackgroundBrush, j + x, y, wt, H)
                                gr.DrawRectangle(BorderPen, j + x, y, wt, H)
                                y += H
                            End If
                        End If

                        ' ys keeps the lowest bottom edge of any column, rounded to an integer,
                        ' for the returned height.
                        ys = CInt(Max(ys, y))

                        ' With type -1 the second branch always moves to the next column, because
                        ' FindTitleItem never returns -1. With another type, the column advances
                        ' only if the last row's group equals type and the current item is not a
                        ' subtitle.
                        If k < NColumns - 1 Then
                            If type = FindTitleItem(i - 1) Then
                                If it.TitleItem = False Then
                                    j = CInt(j + wt)
                                    y = s_
                                End If
                            Else
                                If type = -1 Then
                                    j = CInt(j + wt)
                                    y = s_
                                End If
                            End If
                        End If
                    Next
                    If Not (Single.IsNaN(x) Or Single.IsNaN(y)) Then 'x.NaN = field marker
                        ' Location starts at the header's top, one H above s_, and covers all
                        ' columns. Its height uses the last column's y, not ys.
                        Location = New RectangleF(x, s_ - H, wt * NColumns, H + y - s_)
                        Return New Size(CInt(Int(wt * NColumns + x)), CInt(Int(ys + margin + ptY)))
                    End If
                    ' NaN coordinates give a 1-by-1 size.
                    Return New Size(1, 1)
            End Select
        Else
            ' compute size
            If HideTitle = False Then y += H
            ' The height comes from counts alone: 5 items in 2 columns give a title row plus 2
            ' rows plus one extra row, which is 4H. This matches the filler row that Draw adds to
            ' the shorter column. Hidden-marker items are still counted.
            y += H * NItemsPerColumn
            If NRemainderColumns > 0 Then y += H
            Return New Size(CInt(Int(wt * NColumns)), CInt(Int(y - margin - ptY)))
        End If
    End Function

    ''' <summary>
    ''' Scans items 0 to ct and returns the group code, 0 to 3, of the last subtitle whose text
    ''' matches one of four dictionary strings. With no match, the function's default of 0 is
    ''' returned, so items before any known subtitle count as group 0. Each call rescans from the
    ''' start.
    ''' </summary>
    Private Function FindTitleItem(ByVal ct As Integer) As Integer

        For i As Integer = 0 To ct
            Dim s As String = Items.TDBLegendItemCollection(i).Text
            If s = Language.GetFromDictionary("VLegendBase", "VLegendBase_Msg001") Then
                ' "Terreni"
                FindTitleItem = 0
            ElseIf s = Language.GetFromDictionary("VLegendBase", "VLegendBase_Msg002") Then
                ' "Opere provvisorie"
                FindTitleItem = 1
            ElseIf s = Language.GetFromDictionary("VLegendBase", "VLegendBase_Msg003") Then
                ' "Opere in calcestruzzo"
                FindTitleItem = 2
            ElseIf s = Language.GetFromDictionary("VLegendBase", "VLegendBase_Msg004") Then
                ' "Ammassi e muri"
                FindTitleItem = 3
            End If
        Next

    End Function

    ''' <summary>
    ''' The first Draw paints onto a throwaway 50 by 50 bitmap only to get the size, because the
    ''' real bitmap can't be allocated until the size is known.
    ''' </summary>
    Public Function DrawOnBitmap(ByVal FileName As String, Optional type As Integer = -1, Optional ForReport As Boolean = False) As Size
        Dim measureBmp As New Bitmap(50, 50, Imaging.PixelFormat.Format24bppRgb)
        Dim gr As Graphics = Graphics.FromImage(measureBmp)
        Dim s As Size = Draw(gr, ForReport:=ForReport, type:=type)
        gr.Dispose()
        measureBmp.Dispose()
        ' The extra pixels beyond the measured size leave room for the border strokes, which the
        ' 2-pixel pen draws centred on the outer edges.
        Dim bmp As New Bitmap(s.Width + NColumns * 2, s.Height + 2, Imaging.PixelFormat.Format24bppRgb)
        gr = Graphics.FromImage(bmp)
        gr.Clear(Color.White)
        Draw(gr, ForReport:=ForReport, type:=type)
        ' A fixed 96 DPI resolution is written into the saved file.
        bmp.SetResolution(96, 96)
        bmp.Save(FileName, Imaging.ImageFormat.Bmp)
        gr.Dispose()
        bmp.Dispose()

        Return s
    End Function

    ''' <summary>
    ''' Integer split: 10 items in 4 columns give 2 per column and 2 remainder columns, so columns 0
    ''' and 1 hold 3 rows each. NColumns must be at least 1 for the division.
    ''' </summary>
    Private Sub page_columns()
        NItemsPerColumn = Items.Count \ NColumns
        NRemainderColumns = Items.Count Mod NColumns
    End Sub
    ''' <summary>
    ''' Up to three items stay in one column, and more are split into two.
    ''' </summary>
    Public Sub OptimizeColumns()
        Select Case Items.Count
            Case 0, 1, 2, 3
                NColumns = 1
            Case Else
                NColumns = 2
        End Select
    End Sub

    ''' <summary>
    ''' With fewer items than OptimalNum, each item gets its own column, giving a single row, and an
    ''' empty legend keeps one column. Otherwise OptimalNum columns are used: 12 items with the
    ''' default 5 give 5 columns of 2 rows, with the first 2 columns holding 3.
    ''' </summary>
    Public Sub DisponeInRow(Optional OptimalNum As Integer = 5)

        If Items.Count < OptimalNum Then
            NColumns = Math.Max(1, Items.Count)
        Else
            NColumns = OptimalNum
        End If
    End Sub

    ''' <summary>
    ''' An item without a marker is always shown; with a marker, the marker's Visible flag decides.
    ''' </summary>
    Private Function ShowLegendItem(it As VLegendBaseItem) As Boolean
        If it.Marker IsNot Nothing Then
            Return it.Marker.Visible
        Else
            Return True
        End If
    End Function
End Class
''' <summary>
''' One legend row: either a coloured swatch with text or, through the text-only constructor, a
''' subtitle whose Brush, Pen and Marker stay Nothing.
''' </summary>
Public Class VLegendBaseItem
    Public Text As String
    Public Color As Color

    Public TitleItem As Boolean
    Public Marker As cGraphMarker
    Public ItemType As LegendItemType
    Public Brush As Brush
    Public Pen As Pen


    ''' <summary>
    ''' AddIfNotPresent compares this together with Text. No constructor here sets it, so it stays
    ''' None unless assigned afterwards.
    ''' </summary>
    Public formatType As FormatTypeEnum

    Public Enum FormatTypeEnum
        None
        Floor

        MasonryWall
        RcWall

        Beam
        Column

        Foundation

        TextureItem
        ImageItem
        ' The item built with no format given.
        [Default] = None
    End Enum


    Public Sub New(ByVal c As Color, ByVal txt As String, Optional ByVal type As LegendItemType = LegendItemType.Area, Optional marker_ As cGraphMarker = Nothing, Optional ByVal solid As Boolean = True, Optional ByVal hatch_style As Drawing2D.HatchStyle = Drawing2D.HatchStyle.BackwardDiagonal)
        Color = c
        Text = txt
        Marker = marker_
        ItemType = type
        TitleItem = False
        Pen = New Pen(Color, 3)
        ' A non-solid item gets black hatching over its own colour and a dashed pen for Line
        ' swatches.
        If solid Then
            Brush = New SolidBrush(Color)
        Else
            Brush = New Drawing2D.HatchBrush(hatch_style, Drawing.Color.Black, Color)
            Pen.DashStyle = Drawing2D.DashStyle.Dash
        End If
    End Sub

    Public Sub New(ByVal txt As String)
        Text = txt
        TitleItem = True
    End Sub

    Public Enum LegendItemType
        Area
        Line
        AreaWithArrow
        ' Other names callers use for a filled square (a hatched one when the item is not solid).
        SingleColor = Area
        Simple = Area
        RegularElement = Area
        TextureItem = Area
        Rectangle = Area
        Hatching = Area
    End Enum

End Class
''' <summary>
''' Typed list built on CollectionBase; the indexer casts each entry back from Object.
''' </summary>
Public Class VLegendBaseItemCollection
    Inherits CollectionBase

    Public Sub New()

    End Sub

    Public Sub Add(ByVal dl As VLegendBaseItem)
        List.Add(dl)
    End Sub

    ''' <summary>
    ''' An out-of-range index shows a localized message box instead of throwing, and nothing is
    ''' removed.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)

        If (index > Count - 1 Or index < 0) Then
            ShowMessage.MessageBox(Language.GetFromDictionary("VLegendBaseItemCollection", "VLegendBaseItemCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)

        Else
            List.RemoveAt(index)
        End If

    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As VLegendBaseItem
        Get
            Return CType(List.Item(index), VLegendBaseItem)
        End Get
    End Property

    ''' <summary>
    ''' Returns the same element as the default indexer, and its setter replaces the entry in place.
    ''' Draw and FindTitleItem read items through it.
    ''' </summary>
    Public Property TDBLegendItemCollection(ByVal index As Integer) As VLegendBaseItem
        Get
            Return Item(index)
        End Get
        Set(ByVal Value As VLegendBaseItem)
            List.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Skips dl when an item with the same Text and formatType is already present. Colour and type
    ''' are not compared, so an entry that differs only in colour is dropped.
    ''' </summary>
    Public Sub AddIfNotPresent(ByVal dl As VLegendBaseItem)
        For Each obj As VLegendBaseItem In Me.List
            If obj.Text = dl.Text AndAlso dl.formatType = obj.formatType Then
                Exit Sub
            End If
        Next
        Add(dl)
    End Sub

End Class
''' <summary>
''' Style for a thick band: ShaderBrush fills a strip ShaderThickness wide, and Arrow0 and Arrow1
''' ask for heads at the first and second end. BorderPen, when set, outlines the strip. The
''' parameterless constructor only sets SimpleLine and leaves the brush Nothing.
''' </summary>
Public Class LineGraphOptions
    Public SimpleLine As Boolean
    Public ShaderThickness As Single
    Public ShaderBrush As Drawing.SolidBrush
    Public BorderPen As Pen

    Public Arrow0 As Boolean
    Public Arrow1 As Boolean
    Public DataLabel0 As String
    Public DataLabel1 As String

    Public Sub New() 'semplice
        SimpleLine = True
    End Sub
    Public Sub New(tk As Single, brush As Drawing.SolidBrush, Optional arrow0_ As Boolean = False, Optional arrow1_ As Boolean = False, Optional borderpen_ As Pen = Nothing, Optional ByVal DataLabel0_ As String = "", Optional ByVal DataLabel1_ As String = "")
        SimpleLine = False
        ShaderBrush = brush
        BorderPen = borderpen_
        ShaderThickness = tk
        Arrow0 = arrow0_
        Arrow1 = arrow1_
        DataLabel0 = DataLabel0_
        DataLabel1 = DataLabel1_
    End Sub

    ''' <summary>
    ''' Fills a band centred on x from y0 to y1. An end-0 head points up when y0 is the smaller,
    ''' upper coordinate, and down otherwise. ArrowsSwapped exchanges the flags first, and the
    ''' Suppress flags then cancel them per end.
    ''' </summary>
    Public Sub DrawVertical(gr As Graphics, x As Single, y0 As Single, y1 As Single, Optional SuppressArrow0 As Boolean = False, Optional SuppressArrow1 As Boolean = False, Optional ArrowsSwapped As Boolean = False)
        Dim UpArrow = False
        Dim DnArrow = False
        Dim A0 = Arrow0
        Dim A1 = Arrow1
        If ArrowsSwapped Then
            A0 = Arrow1
            A1 = Arrow0
        End If
        If A0 And Not SuppressArrow0 Then 'arrow se large
            If y0 < y1 Then UpArrow = True Else DnArrow = True
        End If
        If A1 And Not SuppressArrow1 Then 'arrow se large
            If y1 < y0 Then UpArrow = True Else DnArrow = True
        End If
        Dim h1 As Single = 0
        Dim h2 As Single = 0
        ' Each head is a triangle the thickness wide and half as tall, and the body is shortened
        ' by that height at that end. With thickness 10, y0 100, y1 20 and only Arrow0, the tip is
        ' at 100, the base at 95, and the body runs down from 20 with height 80 minus 5, which is
        ' 75.
        If UpArrow Then
            h1 = ShaderThickness / 2
            Dim p(2) As PointF
            p(0) = New PointF(x, Min(y0, y1))
            p(1) = New PointF(x - ShaderThickness / 2, Min(y0, y1) + h1)

            p(2) = New Point(x + ShaderThickness / 2, Min(y0, y1) + h1)
            gr.FillPolygon(ShaderBrush, p)
        End If
        If DnArrow Then
            h2 = ShaderThickness / 2
            Dim p(2) As PointF
            p(0) = New PointF(x, Max(y0, y1))
            p(1) = New PointF(x - ShaderThickness / 2, Max(y0, y1) - h2)

            p(2) = New Point(x + ShaderThickness / 2, Max(y0, y1) - h2)
            gr.FillPolygon(ShaderBrush, p)
        End If

        gr.FillRectangle(ShaderBrush, x - ShaderThickness / 2, Min(y0, y1) + h1, ShaderThickness, Math.Abs(y1 - y0) - h1 - h2)
        ' The outline traces both long sides, then at each end either the two sloping edges of the
        ' head or a straight cap across the band.
        If BorderPen IsNot Nothing Then
            gr.DrawLine(BorderPen, x - ShaderThickness / 2, Min(y0, y1) + h1, x - ShaderThickness / 2, Max(y0, y1) - h2)
            gr.DrawLine(BorderPen, x + ShaderThickness / 2, Min(y0, y1) + h1, x + ShaderThickness / 2, Max(y0, y1) - h2)
            If UpArrow Then
                gr.DrawLine(BorderPen, x - ShaderThickness / 2, Min(y0, y1) + h1, x, Min(y0, y1))
                gr.DrawLine(BorderPen, x, Min(y0, y1), x + ShaderThickness / 2, Min(y0, y1) + h1)
            Else
                gr.DrawLine(BorderPen, x - ShaderThickness / 2, Min(y0, y1) + h1, x + ShaderThickness / 2, Min(y0, y1) + h1)
            End If
            If DnArrow Then
                gr.DrawLine(BorderPen, x - ShaderThickness / 2, Max(y0, y1) - h2, x, Max(y0, y1))
                gr.DrawLine(BorderPen, x, Max(y0, y1), x + ShaderThickness / 2, Max(y0, y1) - h2)
            Else
                gr.DrawLine(BorderPen, x - ShaderThickness / 2, Max(y0, y1) - h2, x + ShaderThickness / 2, Max(y0, y1) - h2)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Works like DrawVertical turned sideways: a band centred on y from x0 to x1, with a head
    ''' pointing left at the smaller x or right at the larger x.
    ''' </summary>
    Public Sub DrawHorizontal(gr As Graphics, y As Single, x0 As Single, x1 As Single, Optional SuppressArrow0 As Boolean = False, Optional SuppressArrow1 As Boolean = False, Optional ArrowsSwapped As Boolean = False)
        Dim LeftArrow = False
        Dim RightArrow = False
        Dim A0 = Arrow0
        Dim A1 = Arrow1
        If ArrowsSwapped Then
            A0 = Arrow1
            A1 = Arrow0
        End If
        If A0 And Not SuppressArrow0 Then 'arrow se large
            If x0 < x1 Then LeftArrow = True Else RightArrow = True
        End If
        If A1 And Not SuppressArrow1 Then 'arrow se large
            If x1 < x0 Then LeftArrow = True Else RightArrow = True
        End If
        Dim h1 As Single = 0
        Dim h2 As Single = 0
        ' With thickness 8 from x0 10 to x1 60 and only Arrow1, x1 is to the right, so the tip is
        ' at 60, the base at 56, and the strip fills 10 to 56.
        If LeftArrow Then
            h1 = ShaderThickness / 2
            Dim p(2) As PointF
            p(0) = New PointF(Min(x0, x1), y)
            p(1) = New PointF(Min(x0, x1) + h1, y - ShaderThickness / 2)
            p(2) = New Point(Min(x0, x1) + h1, y + ShaderThickness / 2)
            gr.FillPolygon(ShaderBrush, p)
        End If
        If RightArrow Then
            h2 = ShaderThickness / 2
            Dim p(2) As PointF
            p(0) = New PointF(Max(x0, x1), y)
            p(1) = New PointF(Max(x0, x1) - h2, y - ShaderThickness / 2)
            p(2) = New Point(Max(x0, x1) - h2, y + ShaderThickness / 2)
            gr.FillPolygon(ShaderBrush, p)
        End If

        gr.FillRectangle(ShaderBrush, Min(x0, x1) + h1, y - ShaderThickness / 2, Math.Abs(x1 - x0) - h1 - h2, ShaderThickness)
        ' Long edges come first, then the right end and the left end, each drawn as head edges or
        ' a flat cap.
        If BorderPen IsNot Nothing Then
            gr.DrawLine(BorderPen, Min(x0, x1) + h1, y - ShaderThickness / 2, Max(x0, x1) - h2, y - ShaderThickness / 2)
            gr.DrawLine(BorderPen, Min(x0, x1) + h1, y + ShaderThickness / 2, Max(x0, x1) - h2, y + ShaderThickness / 2)
            If RightArrow Then
                gr.DrawLine(BorderPen, Max(x0, x1) - h2, y - ShaderThickness / 2, Max(x0, x1), y)
                gr.DrawLine(BorderPen, Max(x0, x1) - h2, y + ShaderThickness / 2, Max(x0, x1), y)
            Else
                gr.DrawLine(BorderPen, Max(x0, x1) - h2, y - ShaderThickness / 2, Max(x0, x1) - h2, y + ShaderThickness / 2)
            End If
            If LeftArrow Then
                gr.DrawLine(BorderPen, Min(x0, x1) + h1, y - ShaderThickness / 2, Min(x0, x1), y)
                gr.DrawLine(BorderPen, Min(x0, x1) + h1, y + ShaderThickness / 2, Min(x0, x1), y)
            Else
                gr.DrawLine(BorderPen, Min(x0, x1) + h1, y - ShaderThickness / 2, Min(x0, x1) + h1, y + ShaderThickness / 2)
            End If
        End If
    End Sub
End Class
