Imports System.IO
Imports System.Globalization

''' <summary>
''' 2D graph control. Series (OutputPlotSeries), markers, polygons, texts and threshold areas are
''' drawn on a PictureBox through a PlotArea whose axes AutoScale fits to the data. The mouse
''' moves the current point (XCurrent, YCurrent), pans with the right button and drags threshold
''' lines with the left one.
''' </summary>
Public Class cGraph
    Inherits UserControl

    Public Enum cGraphColor
        Black = 0
        Red = 1
        Blue = 2
        Green = 3
        Magenta = 4
        Orange = 5
        Brown = 6
        Pink = 7
        LightGray = 8
        Yellow = 9
        LightBlue = 10
        DarkGreen = 11
        DarkGray = 12
        BlueViolet = 13
        Turquoise = 14
        RosyBrown = 15
        Lime = 16
        LightGreen = 17
        GreenBlue = 18
        Gray = 19
        DarkBlue = 20
        White = 21
        ' Other names callers give to colours of the palette.
        kBlue = Blue
        kRed = Red
        Blue1 = Blue
        Blue2 = DarkBlue
        color1 = Red
        ''' <summary>The series' index picks the colour.</summary>
        ByCounter = 100
    End Enum

    Public Enum PointZoneType
        Left = 1
        Center = 2
        Right = 3
        Up = 10
        Middle = 20
        Down = 30
        LeftUp = Left + Up
        CenterUp = Center + Up
        RightUp = Right + Up
        LeftMiddle = Left + Middle
        CenterMiddle = Center + Middle
        RightMiddle = Right + Middle
        LeftDown = Left + Down
        CenterDown = Center + Down
        RightDown = Right + Down
    End Enum

    ''' <summary>
    ''' Side from which the arrow of the load direction is drawn over the bitmap.
    ''' </summary>
    Public Enum ArrowBackEnum
        None = 0
        FromXpositive = 1
        FromXnegative = 2
        FromYpositive = 3
        FromYnegative = 4
        CustomDir = 5
    End Enum

    Private Shared ReadOnly Palette As Color() = {Color.Black, Color.Red, Color.Blue, Color.Green, Color.Magenta, Color.Orange,
        Color.Brown, Color.Pink, Color.LightGray, Color.Yellow, Color.LightBlue, Color.DarkGreen, Color.DarkGray, Color.BlueViolet,
        Color.Turquoise, Color.RosyBrown, Color.Lime, Color.LightGreen, Color.Teal, Color.Gray, Color.DarkBlue, Color.White}

    Public Event ThresholdMoved(ByVal thr As cGraphThreshold, ByVal Graph As cGraph)

    Public Area As PlotArea
    Public Series As New OutputPlotSeriesCollection
    Public Markers As New cGraphMarkerCollection
    Public Polygons As New cGraphPolygonCollection
    Public Texts As New cGraphTextCollection
    Public ThresholdAreas As New cGraphThresholdCollection
    Public Legend As New VLegendBase
    Public ShowLegend As Boolean
    Public CirculateColors As Boolean
    Public DrawInvalid As Boolean
    Public NoZoomAndPan As Boolean
    Public ShowCurrentPoint As Boolean
    Public ShowPointAndSeries As Boolean
    ''' <summary>
    ''' Control (e.g. a status label) whose Text shows the current point and series.
    ''' </summary>
    Public ShowPointAndSeriesDestination As Object
    Public PrioritySeries As OutputPlotSeries
    Public BorderColor As Color = Color.White
    Public FontCustom As Font
    Public Gauge As Object
    Public Bitmap As Image
    Public BitmapSize As Object
    Public Dir As Vector3F
    Public ArrowBack As ArrowBackEnum = ArrowBackEnum.None
    Public XCurrent As Single
    Public YCurrent As Single
    Public XGraph As Single
    Public YGraph As Single
    Public showExportGraphControl As Boolean = True
    Public showLegendControl As Boolean = True
    Public showLegendInExportGraph As Boolean = True
    Public showTitleInExportGraph As Boolean = True

    Private WithEvents pb As PictureBox
    Private LegendColumns As Integer = -1
    Private Excluded As New List(Of String)
    Private UpdateLevel As Integer
    Private MarginLeft As Single = 60, MarginTop As Single = 30, MarginRight As Single = 20, MarginBottom As Single = 50
    Private CurrentSeries As Integer = -1
    Private CurrentIndex As Integer = -1
    Private PanStart As Point
    Private Panning As Boolean
    Private DraggedThreshold As cGraphThreshold
    Private ExportMenu As ContextMenuStrip

    Public Sub New()
        pb = New PictureBox With {.Dock = DockStyle.Fill, .BackColor = Color.White}
        Controls.Add(pb)
        Area = New PlotArea(MarginLeft, MarginBottom, 300, 200, MarginLeft, MarginBottom, pb, Color.White, "", "")
        Area.XAxis.SetScale(0, 1)
        Area.YAxis.SetScale(0, 1)
    End Sub

#Region "Colours"

    Public Shared Function GetColor(ByVal c As cGraphColor, Optional ByVal circulate As Boolean = False) As Color
        Dim i As Integer = CInt(c)
        If i < 0 Then i = 0
        If i >= Palette.Length Then
            If Not circulate Then Return Color.Black
            i = i Mod Palette.Length
        End If
        Return Palette(i)
    End Function

    Public Shared Function GetPen(ByVal c As cGraphColor, Optional ByVal circulate As Boolean = False) As Pen
        Return New Pen(GetColor(c, circulate))
    End Function

    Public Shared Function GetBrush(ByVal c As cGraphColor, Optional ByVal circulate As Boolean = False) As Brush
        Return New SolidBrush(GetColor(c, circulate))
    End Function

#End Region

#Region "Preparing and adding"

    Public Sub Prepare(ByVal BackColor As Color, ByVal xlabel As String, ByVal ylabel As String,
                       Optional ByVal ShowCurrentPoint_ As Boolean = False, Optional ByVal DeactivateNegative As Boolean = False,
                       Optional ByVal UserMarginLeft As Single = -1, Optional ByVal UserMarginTop As Single = -1,
                       Optional ByVal UserMarginRight As Single = -1, Optional ByVal UserMarginBottom As Single = -1,
                       Optional ByVal NoContextMenu As Boolean = False, Optional ByVal IsBasketDominium As Boolean = False)
        If UserMarginLeft >= 0 Then MarginLeft = UserMarginLeft
        If UserMarginTop >= 0 Then MarginTop = UserMarginTop
        If UserMarginRight >= 0 Then MarginRight = UserMarginRight
        If UserMarginBottom >= 0 Then MarginBottom = UserMarginBottom
        ShowCurrentPoint = ShowCurrentPoint_
        Me.BackColor = BackColor
        pb.BackColor = BackColor
        Area = New PlotArea(MarginLeft, MarginBottom, AreaRight(), AreaTop(), MarginLeft, MarginBottom, pb, BackColor, xlabel, ylabel, DeactivateNegative)
        Area.XAxis.FromBasketDominium = IsBasketDominium
        Area.YAxis.FromBasketDominium = IsBasketDominium
        Reset()
        If Not NoContextMenu Then
            ExportMenu = New ContextMenuStrip
            ExportMenu.Items.Add(lang3dm.Language.GetFromDictionary("cGraph", "cGraph_Export"), Nothing, AddressOf ExportClick)
            pb.ContextMenuStrip = ExportMenu
        End If
    End Sub

    Private Function AreaRight() As Single
        Return Math.Max(MarginLeft + 10, pb.ClientSize.Width - MarginRight)
    End Function

    Private Function AreaTop() As Single
        Return Math.Max(MarginBottom + 10, pb.ClientSize.Height - MarginTop)
    End Function

    ''' <summary>
    ''' Removes every series, marker, polygon, text and threshold area.
    ''' </summary>
    Public Sub Reset()
        Series = New OutputPlotSeriesCollection
        Markers = New cGraphMarkerCollection
        Polygons = New cGraphPolygonCollection
        Texts = New cGraphTextCollection
        ThresholdAreas = New cGraphThresholdCollection
        Excluded.Clear()
        Legend.Clear()
        PrioritySeries = Nothing
        CurrentSeries = -1
        CurrentIndex = -1
        Redraw()
    End Sub

    Public Function Add(ByVal name As String, ByVal x As DataList, ByVal y As DataList, ByVal color As cGraphColor, Optional ByVal XMult As Single = 1.0!,
            Optional ByVal YMult As Single = 1.0!, Optional ByVal dashed As Boolean = False, Optional ByVal description As String = "",
            Optional ByVal FillBrush As System.Drawing.Brush = Nothing, Optional ByVal data As Single = 0, Optional thickness As Single = 4, Optional i1 As Integer = -1, Optional i2 As Integer = -1,
            Optional mark As Integer = 0, Optional Shadow As Vector2F = Nothing, Optional AnDescription As String = "", Optional RelativeMarker As cGraphMarker = Nothing, Optional visible As Boolean = True) As OutputPlotSeries
        Dim s As New OutputPlotSeries(Me, Series.Count, Series.Count, name, color, visible, dashed, False, description,
                                      OutputPlotSeries.SeriesTypeEnum.Data, data, thickness, Shadow, AnDescription)
        Dim px As NumericList = ToNumericList(x, i1, i2)
        Dim py As NumericList = ToNumericList(y, i1, i2)
        s.SetData(px, py, XMult, YMult)
        s.mark = mark
        s.RelativeMarker = RelativeMarker
        If FillBrush IsNot Nothing Then s.SetFill(FillBrush)
        Series.Add(s)
        Redraw()
        Return s
    End Function

    ''' <summary>
    ''' A series of n + 1 points, all 0, whose data the caller fills afterwards.
    ''' </summary>
    Public Sub Add(ByVal name As String, ByVal color As cGraphColor, ByVal n As Integer, Optional ByVal description As String = "", Optional ByVal dashed As Boolean = False)
        Add(name, New NumericList(n + 1, False), New NumericList(n + 1, False), color, 1, 1, dashed, description)
    End Sub

    ''' <summary>
    ''' NumericLists are kept as they are; other lists, or a range i1..i2, are copied.
    ''' </summary>
    Private Function ToNumericList(ByVal d As DataList, ByVal i1 As Integer, ByVal i2 As Integer) As NumericList
        If i1 < 0 AndAlso TypeOf d Is NumericList Then Return CType(d, NumericList)
        If i1 < 0 Then
            i1 = 0
            i2 = d.NumOfData - 1
        End If
        Dim l As New NumericList(Math.Max(i2 - i1 + 1, 0), False)
        For i As Integer = i1 To i2
            l.Add(d.GetNumeric(i))
        Next
        Return l
    End Function

    ''' <summary>
    ''' A two-point series from (x0, y0) to (x1, y1). DeltaX and DeltaY shift it on screen by that
    ''' many pixels; DeltaIndex says up to which point (-2 all of them).
    ''' </summary>
    Public Function AddLine(ByVal name As String, ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single,
                       Optional ByVal color As cGraphColor = cGraphColor.Black, Optional ByVal thickness As Single = 2,
                       Optional ByVal XMult As Single = 1, Optional ByVal YMult As Single = 1, Optional ByVal dashed As Boolean = False,
                       Optional ByVal IgnoreMinMax As Boolean = False, Optional ByVal description As String = "",
                       Optional ByVal DeltaX As Single = 0, Optional ByVal DeltaY As Single = 0, Optional ByVal DeltaIndex As Integer = -1) As OutputPlotSeries
        Dim s As New OutputPlotSeries(Me, Series.Count, Series.Count, name, color, True, dashed, IgnoreMinMax, description,
                                      OutputPlotSeries.SeriesTypeEnum.Line, 0, thickness)
        Dim px As New NumericList(2, False)
        Dim py As New NumericList(2, False)
        px.Add(x0) : px.Add(x1)
        py.Add(y0) : py.Add(y1)
        s.SetData(px, py, XMult, YMult)
        s.DeltaX = DeltaX
        s.DeltaY = DeltaY
        s.DeltaIndex = DeltaIndex
        Series.Add(s)
        Redraw()
        Return s
    End Function

    ''' <summary>
    ''' A line drawn as a shaded band (LineGraphOptions) with optional arrows and end labels.
    ''' </summary>
    Public Function AddShaderLine(ByVal name As String, ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single,
                       ByVal color As Color, Optional ByVal thickness As Single = 2,
                       Optional ByVal XMult As Single = 1, Optional ByVal YMult As Single = 1, Optional ByVal dashed As Boolean = False,
                       Optional ByVal description As String = "", Optional ByVal arrow0 As Boolean = False, Optional ByVal arrow1 As Boolean = False,
                       Optional ByVal DeltaX As Single = 0, Optional ByVal DeltaY As Single = 0, Optional ByVal DeltaIndex As Integer = -1,
                       Optional ByVal BorderPen As Pen = Nothing, Optional ByVal data As Single = 0,
                       Optional ByVal DataLabel0 As String = "", Optional ByVal DataLabel1 As String = "") As OutputPlotSeries
        Dim s As OutputPlotSeries = AddLine(name, x0, y0, x1, y1, cGraphColor.Black, thickness, XMult, YMult, dashed, False, description, DeltaX, DeltaY, DeltaIndex)
        s.SeriesDatum = data
        s.LineGraphOptions = New LineGraphOptions(thickness, New SolidBrush(color), arrow0, arrow1, BorderPen, DataLabel0, DataLabel1)
        Redraw()
        Return s
    End Function

    Public Sub AddMarker(ByVal name As String, ByVal CenterX As Single, ByVal CenterY As Single, ByVal Radius As Single,
        ByVal FillColor As cGraphColor, Optional ByVal shape As cGraphMarker.ShapeEnum = cGraphMarker.ShapeEnum.Circle,
        Optional DeltaX As Single = 0, Optional DeltaY As Single = 0, Optional RelativeLineIndex As Integer = 999,
        Optional BorderColor As cGraphColor = cGraphColor.Red, Optional BorderThickness As Single = 1)
        Dim m As New cGraphMarker(Me, name, CenterX, CenterY, Radius, FillColor, shape, DeltaX, DeltaY, BorderColor, BorderThickness)
        If RelativeLineIndex >= 0 AndAlso RelativeLineIndex < Series.Count Then m.RelativeLine = Series(RelativeLineIndex)
        Markers.Add(m)
        Redraw()
    End Sub

    Public Sub AddText(ByVal name As String, ByVal text As String, ByVal x As Single, ByVal y As Single, ByVal xnoscale As Single, ByVal ynoscale As Single,
                       Optional ByVal BrushIndex As Integer = 0, Optional ByVal format As StringFormat = Nothing)
        Texts.Add(New cGraphText(name, x, y, xnoscale, ynoscale, text, BrushIndex, format))
        Redraw()
    End Sub

    Public Sub AddPolygon(ByVal n As Integer, ByVal points() As PointF, ByVal col As Color)
        Polygons.Add(New cGraphPolygon(n, points, col))
        Redraw()
    End Sub

    Public Sub AddPolygon(ByVal s1 As OutputPlotSeries, ByVal s2 As OutputPlotSeries, ByVal col As Color)
        Polygons.Add(New cGraphPolygon(s1, s2, col))
        Redraw()
    End Sub

    Public Sub AddThreshold(ByVal condition As cGraphThreshold.ConditionEnum, ByVal threshold As Single, Optional ByVal mark As Integer = 0)
        ThresholdAreas.Add(New cGraphThreshold(condition, threshold, mark))
        Redraw()
    End Sub

    ''' <summary>
    ''' Removes the threshold areas with the given mark.
    ''' </summary>
    Public Sub ResetThresholdAreas(ByVal mark As Integer)
        For i As Integer = ThresholdAreas.Count - 1 To 0 Step -1
            If ThresholdAreas(i).mark = mark Then ThresholdAreas.Remove(i)
        Next
        Redraw()
    End Sub

#End Region

#Region "Finding, removing and styling"

    Public Function FindSeries(ByVal name As String) As OutputPlotSeries
        For i As Integer = 0 To Series.Count - 1
            If Series(i).Label = name Then Return Series(i)
        Next
        Return Nothing
    End Function

    Public Function FindMarker(ByVal name As String) As cGraphMarker
        For i As Integer = 0 To Markers.Count - 1
            If Markers(i).Label = name Then Return Markers(i)
        Next
        Return Nothing
    End Function

    Public Sub RemoveSeries(ByVal name As String)
        For i As Integer = Series.Count - 1 To 0 Step -1
            If Series(i).Label = name Then Series.Remove(i)
        Next
        Redraw()
    End Sub

    Public Sub RemoveMarker(ByVal name As String)
        For i As Integer = Markers.Count - 1 To 0 Step -1
            If Markers(i).Label = name Then Markers.Remove(i)
        Next
        Redraw()
    End Sub

    Public Sub RemoveText(ByVal name As String)
        For i As Integer = Texts.Count - 1 To 0 Step -1
            If Texts(i).Name = name Then Texts.Remove(i)
        Next
        Redraw()
    End Sub

    Public Sub SetColor(ByVal name As String, Optional ByVal color As cGraphColor = cGraphColor.Black, Optional ByVal circulate As Boolean = False)
        Dim s As OutputPlotSeries = FindSeries(name)
        If s Is Nothing Then Exit Sub
        s.Color = color
        CirculateColors = CirculateColors Or circulate
        Redraw()
    End Sub

    Public Sub SetAllColor(ByVal color As cGraphColor)
        For i As Integer = 0 To Series.Count - 1
            Series(i).Color = color
        Next
        Redraw()
    End Sub

    Public Sub SetThickness(ByVal name As String, ByVal thickness As Single)
        Dim s As OutputPlotSeries = FindSeries(name)
        If s IsNot Nothing Then s.Thickness = thickness
        Redraw()
    End Sub

    Public Sub SetAllThickness(ByVal thickness As Single)
        For i As Integer = 0 To Series.Count - 1
            Series(i).Thickness = thickness
        Next
        Redraw()
    End Sub

    Public Sub SetVisibility(ByVal name As String, ByVal visible As Boolean)
        Dim s As OutputPlotSeries = FindSeries(name)
        If s IsNot Nothing Then s.Visible = visible
        Redraw()
    End Sub

    Public Sub SetAllVisibility(ByVal visible As Boolean)
        For i As Integer = 0 To Series.Count - 1
            Series(i).Visible = visible
        Next
        Redraw()
    End Sub

    Public Sub SetAxesFontSize(ByVal size As Single)
        Area.XAxis.FontSize = CInt(size)
        Area.YAxis.FontSize = CInt(size)
        Redraw()
    End Sub

#End Region

#Region "Legend"

    Public Sub ExcludeFromLegend(ByVal name As String, ByVal exclude As Boolean)
        If exclude Then
            If Not Excluded.Contains(name) Then Excluded.Add(name)
        Else
            Excluded.Remove(name)
        End If
        Dim s As OutputPlotSeries = FindSeries(name)
        If s IsNot Nothing Then s.ExcludeFromLegend = exclude
    End Sub

    Public Sub IncludeAllInLegend()
        Excluded.Clear()
        For i As Integer = 0 To Series.Count - 1
            Series(i).ExcludeFromLegend = False
        Next
    End Sub

    ''' <summary>
    ''' Builds the legend from the visible series not excluded from it and shows it docked.
    ''' nColumns -1 lets the legend choose.
    ''' </summary>
    Public Sub AddLegend(Optional ByVal nColumns As Integer = -1)
        LegendColumns = nColumns
        Legend.Clear()
        For i As Integer = 0 To Series.Count - 1
            Dim s As OutputPlotSeries = Series(i)
            If s.Visible AndAlso Not s.ExcludeFromLegend AndAlso Not Excluded.Contains(s.Label) AndAlso s.Label <> "" Then
                Legend.Add(s.GetSystemColor(), s.Description, VLegendBaseItem.LegendItemType.Line, s.RelativeMarker)
            End If
        Next
        If nColumns > 0 Then Legend.NColumns = nColumns Else Legend.OptimizeColumns()
        ShowLegend = True
        Redraw()
    End Sub

    Public Sub ShowLegendDocked()
        ShowLegend = True
        Redraw()
    End Sub

    Public Sub HideLegend()
        ShowLegend = False
        Redraw()
    End Sub

#End Region

#Region "Scale and drawing"

    Public Sub BeginUpdate()
        UpdateLevel += 1
    End Sub

    Public Sub EndUpdate()
        If UpdateLevel > 0 Then UpdateLevel -= 1
        Redraw()
    End Sub

    ''' <summary>
    ''' Fits both axes to the data of the series.
    ''' </summary>
    Public Sub AutoScale()
        If Series.Count = 0 Then Exit Sub
        Series.UpdateMinMax()
        Dim x0 As Single = Series.MinX(Area), x1 As Single = Series.MaxX(Area)
        Dim y0 As Single = Series.MinY(Area), y1 As Single = Series.MaxY(Area)
        If x1 <= x0 Then x1 = x0 + 1
        If y1 <= y0 Then y1 = y0 + 1
        Area.XAxis.SetScale(x0, x1)
        Area.YAxis.SetScale(y0, y1)
    End Sub

    Public Sub ScaleFit()
        AutoScale()
        Redraw()
    End Sub

    Private Sub Redraw()
        If UpdateLevel > 0 Then Exit Sub
        pb.Invalidate()
    End Sub

    Private Sub pb_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles pb.Resize
        If Area Is Nothing Then Exit Sub
        Area.Resize(MarginLeft, MarginBottom, AreaRight(), AreaTop(), MarginLeft, MarginBottom)
        Redraw()
    End Sub

    Private Sub pb_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles pb.Paint
        Draw(e.Graphics)
    End Sub

    Public Sub Draw(ByVal g As Graphics)
        If Area Is Nothing Then Exit Sub
        Try
            Area.DrawFirst(g)
            For i As Integer = 0 To ThresholdAreas.Count - 1
                ThresholdAreas(i).Draw(g, Area)
            Next
            For i As Integer = 0 To Polygons.Count - 1
                Polygons(i).Draw(g, Me)
            Next
            For i As Integer = 0 To Series.Count - 1
                If Series(i).Visible AndAlso Series(i) IsNot PrioritySeries Then Series(i).Draw(g, Area)
            Next
            If PrioritySeries IsNot Nothing AndAlso PrioritySeries.Visible Then PrioritySeries.Draw(g, Area)
            For i As Integer = 0 To Markers.Count - 1
                Markers(i).Draw(g)
            Next
            Area.DrawLast(g, BackColor)
            Dim f As Font = If(FontCustom, Font)
            For i As Integer = 0 To Texts.Count - 1
                Dim t As cGraphText = Texts(i)
                Dim sf As StringFormat = If(t.StringFormat, BaseMain.sfLeftCenter)
                Using textBrush As Brush = GetBrush(CType(t.BrushIndex, cGraphColor), True)
                    g.DrawString(t.Text, f, textBrush,
                                 Area.VX(t.PositionX) + t.PositionXNoScale, Area.VY(t.PositionY) - t.PositionYNoScale, sf)
                End Using
            Next
            If ShowCurrentPoint AndAlso CurrentIndex >= 0 Then
                Dim px As Single = Area.VX(XCurrent), py As Single = Area.VY(YCurrent)
                g.DrawEllipse(Pens.Red, px - 4, py - 4, 8, 8)
            End If
            If ShowLegend AndAlso Legend.Items IsNot Nothing AndAlso Legend.Items.Count > 0 Then
                Legend.Draw(g, Area.VX(Area.XAxis.max) - 5, Area.VY(Area.YAxis.max) + 5, 0, VLegendBase.Alignment.UpRight)
            End If
        Catch ex As Exception
            Logger.Log(ex, "cGraph.Draw", DebugLevel.WARNING, False)
        End Try
    End Sub

    Public Function GetPictureBox() As PictureBox
        Return pb
    End Function

    ''' <summary>
    ''' Writes the graph as it is drawn to a bitmap file.
    ''' </summary>
    Public Sub WriteBitmap(ByVal fileName As String)
        Using bmp As New Bitmap(Math.Max(pb.ClientSize.Width, 1), Math.Max(pb.ClientSize.Height, 1))
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(BackColor)
                Draw(g)
            End Using
            bmp.Save(fileName, Imaging.ImageFormat.Bmp)
        End Using
    End Sub

    ''' <summary>
    ''' Writes every series as label, then one "x;y" line per point, in the invariant culture.
    ''' </summary>
    Public Sub ExportData(ByVal fileName As String)
        Using w As New StreamWriter(fileName, False)
            For i As Integer = 0 To Series.Count - 1
                Dim s As OutputPlotSeries = Series(i)
                w.WriteLine(s.Label)
                For k As Integer = 0 To Math.Min(s.XData.NumOfData, s.YData.NumOfData) - 1
                    w.WriteLine(Convert.ToString(s.XData.Data(k) * s.XMult, CultureInfo.InvariantCulture) & ";" &
                                Convert.ToString(s.YData.Data(k) * s.YMult, CultureInfo.InvariantCulture))
                Next
                w.WriteLine()
            Next
        End Using
    End Sub

    Public Sub showExportGraph(ByVal show As Boolean)
        showExportGraphControl = show
        If ExportMenu IsNot Nothing Then ExportMenu.Enabled = show
    End Sub

    Private Sub ExportClick(ByVal sender As Object, ByVal e As EventArgs)
        Using dlg As New SaveFileDialog With {.Filter = "Bitmap|*.bmp|Text|*.txt"}
            If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
            If dlg.FilterIndex = 1 Then WriteBitmap(dlg.FileName) Else ExportData(dlg.FileName)
        End Using
    End Sub

#End Region

#Region "Current point and mouse"

    ''' <summary>
    ''' Moves the current point to point index of series seriesIndex.
    ''' </summary>
    Public Sub SetCurrentPoint(ByVal seriesIndex As Integer, ByVal index As Integer)
        If seriesIndex < 0 OrElse seriesIndex >= Series.Count Then Exit Sub
        Dim s As OutputPlotSeries = Series(seriesIndex)
        If index < 0 OrElse index >= s.XData.NumOfData OrElse index >= s.YData.NumOfData Then Exit Sub
        CurrentSeries = seriesIndex
        CurrentIndex = index
        XCurrent = s.XData.Data(index) * s.XMult
        YCurrent = s.YData.Data(index) * s.YMult
        ShowPoint()
        Redraw()
    End Sub

    ''' <summary>
    ''' Index of the point of series seriesIndex whose X is nearest XCurrent.
    ''' </summary>
    Public Function FindXCurrentIndex(ByVal seriesIndex As Integer) As Integer
        If seriesIndex < 0 OrElse seriesIndex >= Series.Count Then Return -1
        Dim s As OutputPlotSeries = Series(seriesIndex)
        Dim best As Integer = -1
        For k As Integer = 0 To s.XData.NumOfData - 1
            If best < 0 OrElse Math.Abs(s.XData.Data(k) * s.XMult - XCurrent) < Math.Abs(s.XData.Data(best) * s.XMult - XCurrent) Then best = k
        Next
        Return best
    End Function

    Private Sub ShowPoint()
        If Not ShowPointAndSeries OrElse ShowPointAndSeriesDestination Is Nothing Then Exit Sub
        Dim name As String = If(CurrentSeries >= 0, Series(CurrentSeries).Label & ": ", "")
        ShowPointAndSeriesDestination.Text = name & UtilBase.FormatStd(XCurrent) & "; " & UtilBase.FormatStd(YCurrent)
    End Sub

    Private Sub pb_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pb.MouseDown
        OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            For i As Integer = 0 To ThresholdAreas.Count - 1
                If Math.Abs(Area.VX(ThresholdAreas(i).Threshold) - e.X) < 5 Then
                    DraggedThreshold = ThresholdAreas(i)
                    DraggedThreshold.Highlighted = True
                    Exit Sub
                End If
            Next
            PickNearestPoint(e.X, e.Y)
        ElseIf e.Button = MouseButtons.Middle AndAlso Not NoZoomAndPan Then
            Panning = True
            PanStart = e.Location
        End If
    End Sub

    Private Sub pb_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pb.MouseMove
        OnMouseMove(e)
        XGraph = Area.RX(e.X)
        YGraph = Area.RY(e.Y)
        If DraggedThreshold IsNot Nothing Then
            DraggedThreshold.Threshold = XGraph
            Redraw()
        ElseIf Panning Then
            Dim dx As Single = Area.RX(PanStart.X) - XGraph
            Dim dy As Single = Area.RY(PanStart.Y) - YGraph
            Area.XAxis.SetScale(Area.XAxis.min + dx, Area.XAxis.max + dx)
            Area.YAxis.SetScale(Area.YAxis.min + dy, Area.YAxis.max + dy)
            PanStart = e.Location
            Redraw()
        End If
    End Sub

    Private Sub pb_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pb.MouseUp
        OnMouseUp(e)
        Panning = False
        If DraggedThreshold IsNot Nothing Then
            Dim t As cGraphThreshold = DraggedThreshold
            t.Highlighted = False
            DraggedThreshold = Nothing
            Redraw()
            RaiseEvent ThresholdMoved(t, Me)
        End If
    End Sub

    Private Sub pb_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pb.MouseWheel
        If NoZoomAndPan Then Exit Sub
        Dim f As Single = If(e.Delta > 0, 0.8F, 1.25F)
        Dim cx As Single = Area.RX(e.X), cy As Single = Area.RY(e.Y)
        Area.XAxis.SetScale(cx - (cx - Area.XAxis.min) * f, cx + (Area.XAxis.max - cx) * f)
        Area.YAxis.SetScale(cy - (cy - Area.YAxis.min) * f, cy + (Area.YAxis.max - cy) * f)
        Redraw()
    End Sub

    Private Sub PickNearestPoint(ByVal x As Integer, ByVal y As Integer)
        Dim bestD As Single = Single.MaxValue
        For i As Integer = 0 To Series.Count - 1
            Dim s As OutputPlotSeries = Series(i)
            If Not s.Visible OrElse s.XData Is Nothing OrElse s.YData Is Nothing Then Continue For
            For k As Integer = 0 To Math.Min(s.XData.NumOfData, s.YData.NumOfData) - 1
                Dim dx As Single = Area.VX(s.XData.Data(k) * s.XMult) - x
                Dim dy As Single = Area.VY(s.YData.Data(k) * s.YMult) - y
                If dx * dx + dy * dy < bestD Then
                    bestD = dx * dx + dy * dy
                    CurrentSeries = i
                    CurrentIndex = k
                End If
            Next
        Next
        If CurrentSeries >= 0 Then SetCurrentPoint(CurrentSeries, CurrentIndex)
    End Sub

#End Region

End Class
