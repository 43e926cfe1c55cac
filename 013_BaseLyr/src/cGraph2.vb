' Wraps a ZedGraph chart control in a user control that plots curves and single-point markers from
' paired data lists, sets axis ranges and legend, and exports what is plotted. Prepare sets the
' axis titles. Add and AddMarker turn the lists into point lists on the one shared GraphPane, and
' Add then calls SetSize to fit, rescale and repaint the chart. Export starts from a context menu
' item that opens the save dialog. Its FileOk handler calls ExportGraph, which picks Excel
' workbook, bitmap or plain text output from the dialog's filter index.
Imports ThemeManagementUI
Imports ZedGraph
Imports lang3dm

Imports Microsoft.Office.Interop

Partial Public Class cGraph2

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    'INTERFACE

    Sub Prepare(BackColor As Color, xlabel As String, ylabel As String,
                Optional ShowCurrentPoint_ As Boolean = False, Optional DeactivateNegative As Boolean = False,
                Optional UserMarginLeft As Single = -1, Optional UserMarginTop As Single = -1,
                Optional UserMarginRight As Single = -1, Optional UserMarginBottom As Single = -1, Optional NoContextMenu As Boolean = False, Optional IsBasketDominium_ As Boolean = False)

        ' Only the axis titles reach the pane from here, and the chart title is left empty.
        CreateGraph("", xlabel, ylabel)

    End Sub

    ''' <summary>
    ''' Writes the titles straight onto the control's GraphPane. Nothing is redrawn here, so the
    ''' text shows at the next repaint.
    ''' </summary>
    Private Sub CreateGraph(ByVal _title As String, ByVal _xLabel As String, ByVal _yLabel As String)
        Dim grph As GraphPane = Me.ZedGraphControl1.GraphPane

        grph.Title.Text = _title
        grph.XAxis.Title.Text = _xLabel
        grph.YAxis.Title.Text = _yLabel

        'Sets a point value label to be displayed when the user hovers over a curve point in the graph
        Me.ZedGraphControl1.IsShowPointValues = True
    End Sub

    ''' <summary>
    ''' Takes effect at the next repaint. The context menu handler calls Invalidate after using it.
    ''' </summary>
    Public Sub ShowLegend(isVisible As Boolean)
        Me.ZedGraphControl1.GraphPane.Legend.IsVisible = isVisible
    End Sub

    ''' <summary>
    ''' Only flags the four scale bounds as automatic. The range is recomputed at the next
    ''' AxisChange, for example the one inside SetSize after Add or Clear.
    ''' </summary>
    Public Sub SetAutoAxisLimits()
        Me.ZedGraphControl1.GraphPane.XAxis.Scale.MaxAuto = True
        Me.ZedGraphControl1.GraphPane.XAxis.Scale.MinAuto = True
        Me.ZedGraphControl1.GraphPane.YAxis.Scale.MaxAuto = True
        Me.ZedGraphControl1.GraphPane.YAxis.Scale.MinAuto = True
    End Sub
    ''' <summary>
    ''' The scale bounds are Double and are narrowed into the Single ByRef arguments, so very large
    ''' or very precise limits lose digits.
    ''' </summary>
    Public Sub GetAxisLimits(ByRef xmin As Single, ByRef xmax As Single, ByRef ymin As Single, ByRef ymax As Single)
        xmin = Me.ZedGraphControl1.GraphPane.XAxis.Scale.Min
        xmax = Me.ZedGraphControl1.GraphPane.XAxis.Scale.Max
        ymin = Me.ZedGraphControl1.GraphPane.YAxis.Scale.Min
        ymax = Me.ZedGraphControl1.GraphPane.YAxis.Scale.Max
    End Sub


    ''' <summary>
    ''' Neither AxisChange nor Invalidate is called, so callers must trigger a repaint to see the
    ''' new range.
    ''' </summary>
    Public Sub SetAxisLimits(xmin As Single, xmax As Single, ymin As Single, ymax As Single)
        Me.ZedGraphControl1.GraphPane.XAxis.Scale.Min = xmin
        Me.ZedGraphControl1.GraphPane.XAxis.Scale.Max = xmax
        Me.ZedGraphControl1.GraphPane.YAxis.Scale.Min = ymin
        Me.ZedGraphControl1.GraphPane.YAxis.Scale.Max = ymax
    End Sub
    Public Sub SetXAxisLabel(txt As String)
        Me.ZedGraphControl1.GraphPane.XAxis.Title.Text = txt
    End Sub
    Public Sub SetYAxisLabel(txt As String)
        Me.ZedGraphControl1.GraphPane.YAxis.Title.Text = txt
    End Sub

    ''' <summary>
    ''' With the default YaxisAuto, the Y range is left for the next AxisChange to choose while X is
    ''' pinned to the given bounds.
    ''' </summary>
    Public Sub SetXAxisLimits(xmin As Single, xmax As Single, Optional YaxisAuto As Boolean = True)
        If (YaxisAuto) Then
            Me.ZedGraphControl1.GraphPane.YAxis.Scale.MaxAuto = True
            Me.ZedGraphControl1.GraphPane.YAxis.Scale.MinAuto = True
        End If
        Me.ZedGraphControl1.GraphPane.XAxis.Scale.Min = xmin
        Me.ZedGraphControl1.GraphPane.XAxis.Scale.Max = xmax
    End Sub

    ''' <summary>
    ''' Mirror of SetXAxisLimits: X becomes automatic unless XaxisAuto is False, and Y is pinned.
    ''' </summary>
    Public Sub SetYAxisLimits(ymin As Single, ymax As Single, Optional XaxisAuto As Boolean = True)
        If (XaxisAuto) Then
            Me.ZedGraphControl1.GraphPane.XAxis.Scale.MaxAuto = True
            Me.ZedGraphControl1.GraphPane.XAxis.Scale.MinAuto = True
        End If
        Me.ZedGraphControl1.GraphPane.YAxis.Scale.Min = ymin
        Me.ZedGraphControl1.GraphPane.YAxis.Scale.Max = ymax
    End Sub

    ''' <summary>
    ''' Removes curves, markers and graph objects but keeps titles, axis settings and legend
    ''' placement. SetSize then rescales and repaints the empty chart.
    ''' </summary>
    Public Sub Clear()

        ' Guards against a control whose pane has not been created yet.
        If Me.ZedGraphControl1.GraphPane Is Nothing Then Exit Sub

        Me.ZedGraphControl1.GraphPane.CurveList.Clear()
        Me.ZedGraphControl1.GraphPane.GraphObjList.Clear()
        SetSize()

    End Sub

    ''' <summary>
    ''' Maps the cGraph colour enumeration onto System.Drawing colours one to one.
    ''' </summary>
    Public Function GetColor(FillColor As cGraph.cGraphColor) As Color
        ' Any enumeration value without a Case falls through and returns black.
        Dim col As Color = Color.Black

        Select Case FillColor

            Case cGraph.cGraphColor.Black
                col = Drawing.Color.Black
            Case cGraph.cGraphColor.Blue
                col = Drawing.Color.Blue
            Case cGraph.cGraphColor.Gray
                col = Drawing.Color.Gray
            Case cGraph.cGraphColor.Green
                col = Drawing.Color.Green
            Case cGraph.cGraphColor.LightBlue
                col = Drawing.Color.LightBlue
            Case cGraph.cGraphColor.LightGray
                col = Drawing.Color.LightGray
            Case cGraph.cGraphColor.LightGreen
                col = Drawing.Color.LightGreen
            Case cGraph.cGraphColor.Lime
                col = Drawing.Color.Lime
            Case cGraph.cGraphColor.Magenta
                col = Drawing.Color.Magenta
            Case cGraph.cGraphColor.Orange
                col = Drawing.Color.Orange
            Case cGraph.cGraphColor.Pink
                col = Drawing.Color.Pink
            Case cGraph.cGraphColor.Red
                col = Drawing.Color.Red
            Case cGraph.cGraphColor.RosyBrown
                col = Drawing.Color.RosyBrown
            Case cGraph.cGraphColor.White
                col = Drawing.Color.White
        End Select

        Return col
    End Function
    ''' <summary>
    ''' Draws a marker as a one-point curve at (CenterX+DeltaX, CenterY+DeltaY). For example, centre
    ''' (10,5) with deltas (1,-1) plots at (11,4). ExportGraph later recognises these one-point
    ''' curves and gives them a circle marker in Excel.
    ''' </summary>
    Public Sub AddMarker(ByVal name As String, ByVal CenterX As Single, ByVal CenterY As Single, ByVal Radius As Single,
        ByVal FillColor As cGraph.cGraphColor, shape As cGraphMarker.ShapeEnum,
 Optional DeltaX As Single = 0, Optional DeltaY As Single = 0, Optional RelativeLineIndex As Integer = 999,
        Optional BorderColor As cGraph.cGraphColor = cGraph.cGraphColor.Red, Optional BorderThickness As Single = 1)

        Dim col As Color = GetColor(FillColor)
        Dim ColBorder As Color = GetColor(BorderColor)
        ' creo il grafico
        Dim myPane As GraphPane = Me.ZedGraphControl1.GraphPane
        '  creo il pointlist
        Dim pl As New PointPairList
        ' aggiungo un punto
        pl.Add(CenterX + DeltaX, CenterY + DeltaY)

        ' BorderColor becomes the curve colour, which outlines the symbol. The Diamond type is
        ' only a placeholder until the shape is applied below.
        Dim prev As LineItem = myPane.AddCurve(name, pl, ColBorder, SymbolType.Diamond)
        ' Symbol size is a diameter, so Radius 3 gives size 6.
        prev.Symbol.Size = Radius * 2
        prev.Symbol.Fill = New Fill(col)

        ' A shape outside these four cases keeps the Diamond set above.
        Select Case shape
            Case Is = cGraphMarker.ShapeEnum.Circle : prev.Symbol.Type = SymbolType.Circle
            Case Is = cGraphMarker.ShapeEnum.Diamond : prev.Symbol.Type = SymbolType.Diamond
            Case Is = cGraphMarker.ShapeEnum.Square : prev.Symbol.Type = SymbolType.Square
            Case Is = cGraphMarker.ShapeEnum.Triangle : prev.Symbol.Type = SymbolType.Triangle
        End Select

        ' Rescales the axes so the new point is in range. No Invalidate or SetSize follows, so the
        ' repaint waits for the next one requested elsewhere.
        Me.ZedGraphControl1.AxisChange()

    End Sub


    ''' <summary>
    ''' Builds a point list from two data lists, scaling each value by its multiplier. For example,
    ''' x 0.002 with XMult 1000 plots at 2. The curve is added with line width 2.
    ''' </summary>
    Private Function AddCurve(ByVal x As DataList, ByVal y As DataList, colore As Color, ByVal XMult As Single, ByVal YMult As Single, SymbolType As SymbolType,
            ByVal dashed As Boolean, Optional ByVal label As String = "") As LineItem

        Dim myPane As GraphPane = Me.ZedGraphControl1.GraphPane
        Dim pl As New PointPairList
        ' The count comes from x alone, so y must hold at least as many values as x.
        For i = 0 To x.NumOfData - 1
            pl.Add(x.GetNumeric(i) * XMult, y.GetNumeric(i) * YMult)
        Next

        Dim curve As LineItem = myPane.AddCurve(label, pl, colore, SymbolType)
        curve.Line.Width = 2
        ' Invalidate only queues a repaint, so the dash style and AxisChange set after it still
        ' apply when the control paints.
        Me.ZedGraphControl1.Invalidate()

        If dashed Then curve.Line.Style = System.Drawing.Drawing2D.DashStyle.Dash

        Me.ZedGraphControl1.AxisChange()

        ' The curve is returned for callers that style it further. Add ignores it.
        Return curve
    End Function

    ''' <summary>
    ''' Public entry for plotting a series. It resolves the colour, takes the symbol shape from
    ''' RelativeMarker when one is given, optionally cuts an index range out of the lists, then adds
    ''' the curve and resizes and repaints.
    ''' </summary>
    Public Sub Add(ByVal name As String, ByVal x As DataList, ByVal y As DataList, ByVal color As cGraph.cGraphColor, Optional ByVal XMult As Single = 1.0!,
            Optional ByVal YMult As Single = 1.0!, Optional ByVal dashed As Boolean = False, Optional ByVal description As String = "",
            Optional ByVal FillBrush As System.Drawing.Brush = Nothing, Optional ByVal data As Single = 0, Optional thickness As Single = 4, Optional i1 As Integer = -1, Optional i2 As Integer = -1,
            Optional mark As Integer = 0, Optional Shadow As Vector2F = Nothing, Optional AnDescription As String = "", Optional RelativeMarker As cGraphMarker = Nothing, Optional visible As Boolean = True)

        Dim col As Color = GetColor(color)

        ' Without a RelativeMarker the curve shows no symbols, only its line.
        Dim symT As SymbolType = SymbolType.None

        If RelativeMarker IsNot Nothing Then
            Select Case RelativeMarker.Shape
                Case Is = cGraphMarker.ShapeEnum.Circle : symT = SymbolType.Circle
                Case Is = cGraphMarker.ShapeEnum.Diamond : symT = SymbolType.Diamond
                Case Is = cGraphMarker.ShapeEnum.Square : symT = SymbolType.Square
                Case Is = cGraphMarker.ShapeEnum.Triangle : symT = SymbolType.Triangle
            End Select
        End If

        ' A negative i1 means the whole lists are plotted. Otherwise i1..i2 is an inclusive range,
        ' so i1=3 and i2=7 copy the five points at indices 3 to 7.
        If i1 < 0 Then
            AddCurve(x, y, col, XMult, YMult, symT, dashed, name)
        Else
            ' The copies are sized to the range length and need i1 <= i2 within the bounds of both
            ' lists.
            Dim px As New NumericList(i2 - i1 + 1, False)
            Dim py As New NumericList(i2 - i1 + 1, False)

            For i = 0 To i2 - i1
                px.Add(x.GetNumeric(i1 + i))
                py.Add(y.GetNumeric(i1 + i))
            Next

            AddCurve(px, py, col, XMult, YMult, symT, dashed, name)
        End If

        ' Refits the chart to the control, recomputes the axes and repaints.
        SetSize()

    End Sub
    ''' <summary>
    ''' Sizes the chart to the control once the control is first shown.
    ''' </summary>
    Private Sub cGraph2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetSize()
    End Sub

    ''' <summary>
    ''' Only switches all bounds to automatic. The visible range changes at the next AxisChange.
    ''' </summary>
    Public Sub ScaleFit()
        SetAutoAxisLimits()
    End Sub

    ''' <summary>
    ''' Stretches the chart over the whole user control. It then recomputes the axis scales for the
    ''' current curves and queues a repaint. Clear, Add and Load rely on this order.
    ''' </summary>
    Private Sub SetSize()
        Me.ZedGraphControl1.Size = New System.Drawing.Size(Me.Width, Me.Height)
        Me.ZedGraphControl1.AxisChange()
        Me.ZedGraphControl1.Invalidate()
    End Sub


    ''' <summary>
    ''' Handler for the export menu item. It proposes the control's Name as the file name when one
    ''' is set.
    ''' </summary>
    Public Sub EsportaGraficoitem_click(sender As Object, e As EventArgs)

        If Me.Name <> "" Then SaveFileDialog1.FileName = Me.Name
        ' The dialog's result is not checked here. Export runs only through the FileOk handler,
        ' which fires when the user confirms a file.
        SaveFileDialog1.ShowDialog()

    End Sub

    ''' <summary>
    ''' The chosen file name goes straight to ExportGraph, which reads the chosen filter from the
    ''' same dialog.
    ''' </summary>
    Private Sub SaveFileDialog1_FileOk(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog1.FileOk

        ExportGraph(SaveFileDialog1.FileName)

    End Sub

    ''' <summary>
    ''' Writes the chart's data to FileName. The format follows SaveFileDialog1.FilterIndex even
    ''' when this is called directly: 1 is an Excel workbook with a scatter chart, 2 is a bitmap,
    ''' and any other value is a plain text table.
    ''' </summary>
    Public Sub ExportGraph(FileName As String)

        ' An existing file is deleted first. If deletion fails, the message is shown and the
        ' export still goes on.
        Try
            If My.Computer.FileSystem.FileExists(FileName) Then
                My.Computer.FileSystem.DeleteFile(FileName)
            End If
        Catch ex As Exception
            ShowMsg(ex.Message, MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
        End Try

        Dim indiceFoglio As Integer = 1

        If SaveFileDialog1.FilterIndex = 1 Then 'Excel

            ' Starts Excel through COM automation, so Excel must be installed. The application
            ' stays hidden until the user chooses to open the result.
            Dim xlApp As Excel.Application = CreateObject("Excel.Application")
            Dim xlWB As Excel.Workbook = xlApp.Workbooks.Add()
            Dim xlWS As Excel.Worksheet = xlWB.Worksheets.Add()
            ' Header style for the title and axis rows: bold on a light grey background.
            Dim st As Excel.Style = xlWB.Styles.Add("style1")

            st.Font.Bold = True
            st.Interior.Color = ColorTranslator.ToOle(Color.LightGray)

            Dim oSeriesCollection As Excel.SeriesCollection
            ' The worksheet's parent is the workbook, so the chart is added as its own chart sheet
            ' beside the data sheet.
            Dim objChart As Excel.Chart = xlWS.Parent.Charts.Add()

            objChart.HasTitle = True

            If objChart.HasTitle Then
                objChart.ChartTitle.Text = ZedGraphControl1.GraphPane.Title.Text
            End If

            objChart.ChartType = Excel.XlChartType.xlXYScatterLines

            ' Each exported curve takes two adjacent columns, X then Y. The first curve uses
            ' columns 1-2 and the next uses 3-4.
            Dim col1 As Integer = 1
            Dim col2 As Integer = 2
            Dim x, y As List(Of Single)
            For g = 0 To ZedGraphControl1.GraphPane.CurveList.Count - 1
                ' Hidden curves are skipped and take no columns, so column pairs stay contiguous.
                If ZedGraphControl1.GraphPane.CurveList(g).IsVisible Then
                    Dim graphName As String = ZedGraphControl1.GraphPane.CurveList(g).Label.Text
                    x = New List(Of Single)
                    y = New List(Of Single)
                    For p = 0 To ZedGraphControl1.GraphPane.CurveList(g).Points.Count - 1
                        x.Add(ZedGraphControl1.GraphPane.CurveList(g).Points.Item(p).X)
                        y.Add(ZedGraphControl1.GraphPane.CurveList(g).Points.Item(p).Y)
                    Next

                    ' Only as many rows as the shorter of the X and Y lists are written.
                    Dim a As Integer = Math.Min(x.Count, y.Count)
                    Dim xmult As Single = 1
                    Dim ymult As Single = 1


                    ' The sheet name is set again on every pass, always to the same dictionary
                    ' text.
                    xlWS.Name = Language.GetFromDictionary("cGraph", "cGraph_Msg007")

                    ' Row 1 holds the curve label across both columns, and row 2 holds the axis
                    ' titles. Data starts at row 3.
                    xlWS.Range(xlWS.Cells(1, col1), xlWS.Cells(1, col2)).MergeCells = True
                    xlWS.Range(xlWS.Cells(1, col1), xlWS.Cells(1, col2)).Value = graphName
                    xlWS.Cells(2, col1).Value = ZedGraphControl1.GraphPane.XAxis.Title.Text
                    xlWS.Cells(2, col2).Value = ZedGraphControl1.GraphPane.YAxis.Title.Text
                    xlWS.Range(xlWS.Cells(1, col1), xlWS.Cells(2, col2)).Style = st
                    xlWS.Range(xlWS.Cells(1, col1), xlWS.Cells(2, col2)).Borders.Weight = Excel.XlBorderWeight.xlThin

                    ' All values go into one two-dimensional array so the whole block is written
                    ' to Excel in a single range assignment instead of one COM call per cell.
                    Dim xlArray(a - 1, 1) As Object

                    For f = 0 To a - 1
                        xlArray(f, 0) = x(f) * xmult
                        xlArray(f, 1) = y(f) * ymult
                    Next

                    ' The data fills rows 3 to a+2, so a curve with 10 points occupies rows 3 to
                    ' 12.
                    Dim oRng As Excel.Range = xlWS.Range(xlWS.Cells(3, col1), xlWS.Cells(a + 2, col2))
                    oRng.Value = xlArray
                    xlWS.Columns.AutoFit()
                    oRng.Borders.Weight = Excel.XlBorderWeight.xlThin

                    oSeriesCollection = objChart.SeriesCollection
                    ' The series is created from the Y column. Its X values are attached below,
                    ' after the newest series is looked up by count.
                    oSeriesCollection.Add(xlWS.Range(xlWS.Cells(3, col2), xlWS.Cells(a + 2, col2)), Excel.XlRowCol.xlColumns)

                    Dim series As Excel.Series = oSeriesCollection(oSeriesCollection.Count)

                    series.Name = graphName
                    series.Format.Line.ForeColor.RGB = RGB(ZedGraphControl1.GraphPane.CurveList(g).Color.R, ZedGraphControl1.GraphPane.CurveList(g).Color.G, ZedGraphControl1.GraphPane.CurveList(g).Color.B)
                    ' One-point curves, such as those from AddMarker, get a filled circle sized
                    ' from the chart symbol. Longer curves are drawn as lines without markers.
                    If ZedGraphControl1.GraphPane.CurveList(g).Points.Count = 1 Then
                        Dim s As Symbol = CType(ZedGraphControl1.GraphPane.CurveList(g), ZedGraph.LineItem).Symbol
                        series.MarkerStyle = Excel.XlMarkerStyle.xlMarkerStyleCircle
                        series.Format.Fill.ForeColor.RGB = RGB(s.Fill.Color.R, s.Fill.Color.G, s.Fill.Color.B)
                        ' Caps the Excel marker size at 10 whatever the on-screen symbol size.
                        series.MarkerSize = Min(s.Size, 10)
                    Else
                        series.MarkerStyle = Excel.XlMarkerStyle.xlMarkerStyleNone
                    End If

                    series.XValues = xlWS.Range(xlWS.Cells(3, col1), xlWS.Cells(a + 2, col1))

                    ' Moves to the next free pair of columns for the next visible curve.
                    col1 += 2
                    col2 += 2
                End If


            Next

            ' Both axes take the chart's axis titles, with tick labels placed at the low end of
            ' the axis.
            With objChart.Axes(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary)
                .HasTitle = True
                .AxisTitle.Text = ZedGraphControl1.GraphPane.XAxis.Title.Text
                .TickLabelPosition = Excel.XlTickLabelPosition.xlTickLabelPositionLow
            End With

            With objChart.Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary)
                .HasTitle = True
                .AxisTitle.Text = ZedGraphControl1.GraphPane.YAxis.Title.Text
                .TickLabelPosition = Excel.XlTickLabelPosition.xlTickLabelPositionLow
            End With

            objChart.HasLegend = True

            If objChart.HasLegend Then
                objChart.Legend.Position = Excel.XlLegendPosition.xlLegendPositionCorner
                objChart.Legend.IncludeInLayout = False
                objChart.Legend.Border.Weight = Excel.XlBorderWeight.xlHairline
                objChart.Legend.Interior.Color = Color.White

                ' Removes legend entries for series with empty names, such as curves added without
                ' a label. It walks backwards so each deletion does not shift the indexes still to
                ' be visited.
                For i As Integer = (objChart.SeriesCollection.Count) To 1 Step -1
                    If CType(objChart.SeriesCollection(i), Excel.Series).Name = "" Then objChart.Legend.LegendEntries.Item(i).Delete()
                Next
            End If

            Try
                ' The save goes through the worksheet to FileName. Any failure below is reported
                ' and Excel is closed unless it was already made visible.
                xlWS.SaveAs(FileName)

                ' On Yes, Excel is shown maximised and handed to the user so it stays open. On No,
                ' the automation instance is closed.
                If ShowMsg(Language.GetFromDictionary("cGraph", "cGraph_Msg005") + FileName + Language.GetFromDictionary("cGraph", "cGraph_Msg006"), MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton1, "3DMacro", False, False, -1) = MsgBoxResult.Yes Then
                    xlApp.Visible = True
                    xlApp.UserControl = True
                    xlApp.WindowState = Excel.XlWindowState.xlMaximized
                Else
                    xlApp.Quit()
                End If

            Catch ex As Exception
                ShowMsg(ex.Message, MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
                If Not xlApp.Visible Then xlApp.Quit()
            End Try

        ElseIf SaveFileDialog1.FilterIndex = 2 Then
            ' Renders the chart to a BMP file, then offers to open it with the shell's default
            ' program for that file.
            WriteBitmap(FileName)

            If ShowMsg(Language.GetFromDictionary("cGraph", "cGraph_Msg005") + FileName + Language.GetFromDictionary("cGraph", "cGraph_Msg006"), MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton1, "3DMacro", False, False, -1) = MsgBoxResult.Yes Then
                System.Diagnostics.Process.Start(FileName)
            End If

        Else

            ' Plain text export writes through VB file number 1 to FileName. Unlike the Excel
            ' branch, it includes hidden curves.
            Dim alX As New List(Of Object), alY As New List(Of Object), maxcount As New List(Of Integer)
            Dim x, y As List(Of Single), MaggiorazioneX As New List(Of Single), MaggiorazioneY As New List(Of Single)

            'CREO DEI NUOVI ARRAY CON I PUNTI CORRETTI DEL GRAFICO RISPETTO AL VERO GRAFICO CHE VIENE VISUALIZZATO
            FileOpen(indiceFoglio, FileName, OpenMode.Output)
            Try

            For g = 0 To Me.ZedGraphControl1.GraphPane.CurveList.Count - 1
                x = New List(Of Single)
                y = New List(Of Single)

                For p = 0 To Me.ZedGraphControl1.GraphPane.CurveList(g).Points.Count - 1
                    x.Add(Me.ZedGraphControl1.GraphPane.CurveList(g).Points.Item(p).X)
                    y.Add(Me.ZedGraphControl1.GraphPane.CurveList(g).Points.Item(p).Y)
                Next
                alX.Add(x)
                alY.Add(y)
                ' Each curve's usable length is the shorter of its X and Y lists. The longest of
                ' these sets the number of data rows, and Max needs at least one curve in the
                ' list.
                maxcount.Add(Math.Min(x.Count, y.Count))
                MaggiorazioneX.Add(1.0!)
                MaggiorazioneY.Add(1.0!)
            Next

            ' Row -2 prints the curve labels and row -1 the axis titles. Rows 0 and up print X/Y
            ' pairs side by side. With curves of 3 and 5 points, five data rows are written and
            ' the first curve shows "---" in the last two.
            For f = -2 To maxcount.Max - 1
                For g = 0 To Me.ZedGraphControl1.GraphPane.CurveList.Count - 1
                    If f = -2 Then
                        Print(indiceFoglio, Me.ZedGraphControl1.GraphPane.CurveList(g).Label.Text)
                        Print(indiceFoglio, " |")
                    ElseIf f = -1 Then
                        Print(indiceFoglio, Me.ZedGraphControl1.GraphPane.XAxis.Title.Text + " |")
                        Print(indiceFoglio, Me.ZedGraphControl1.GraphPane.YAxis.Title.Text + " ||")
                    Else
                        ' alX holds the lists as Object, so the indexing here is late-bound. Str
                        ' puts a leading space before positive numbers.
                        Print(indiceFoglio, If(f < alX(g).Count, Str(alX(g)(f) * MaggiorazioneX(g)), "---"))
                        Print(indiceFoglio, If(f < alY(g).Count, Str(alY(g)(f) * MaggiorazioneY(g)), "---"))
                    End If
                Next
                ' Print writes without ending the line, so this call ends each table row.
                PrintLine(indiceFoglio, " ")
            Next
            Finally
                ' Closes the file even when writing fails part way.
                FileClose(indiceFoglio)
            End Try

            If ShowMsg(Language.GetFromDictionary("cGraph", "cGraph_Msg005") + FileName + Language.GetFromDictionary("cGraph", "cGraph_Msg006"), MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton1, "3DMacro", False, False, -1) = MsgBoxResult.Yes Then
                System.Diagnostics.Process.Start(FileName)
            End If

        End If

    End Sub
    ''' <summary>
    ''' Lets pending window messages, such as the closing save dialog, be handled before the chart
    ''' is drawn.
    ''' </summary>
    Public Sub WriteBitmap(filename As String)

        Application.DoEvents()
        PaintOnBitmap(filename)

    End Sub

    Public Sub PaintOnBitmap(FileName As String)

        Try

            ' Forces pending finalizers to run, so objects still holding GDI memory free it before
            ' a new bitmap is allocated.
            GC.Collect()
            GC.WaitForPendingFinalizers()

            ' The image matches the chart control's current pixel size in 24-bit RGB.
            Using bm = New Bitmap(Me.ZedGraphControl1.Width, Me.ZedGraphControl1.Height, Drawing.Imaging.PixelFormat.Format24bppRgb)

            Using g = Drawing.Graphics.FromImage(bm)

            ' The pane draws itself into the bitmap's Graphics. That Graphics is disposed before
            ' the save, so drawing is complete.
            Me.ZedGraphControl1.GraphPane.Draw(g)
            End Using

            bm.SetResolution(96, 96)

            ' Always written as BMP at 96 dpi, whatever extension FileName has.
            bm.Save(FileName, Drawing.Imaging.ImageFormat.Bmp)
            End Using

        Catch ex As Exception
            ' Failures are logged as critical and shown as a message. They are not passed on to
            ' the caller.
            Logger.Log(ex, "", DebugLevel.CRITICAL, False)
            ShowMsg(Language.GetFromDictionary("cGraph", "cGraph_Msg003"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
        End Try

    End Sub

#Region "Context Menu"

    Private Sub ZedGraphControl1_Load(sender As Object, e As EventArgs) Handles ZedGraphControl1.Load

    End Sub

    ''' <summary>
    ''' ZedGraph raises this each time its context menu is about to open, so the items are appended
    ''' fresh on every opening. The zero-line check mark always reflects the current grid state.
    ''' </summary>
    Private Sub ZedGraphControl1_ContextMenuBuilder(ByVal sender As ZedGraphControl,
                                            ByVal menuStrip As ContextMenuStrip,
                                            ByVal mousePt As Point,
                                            ByVal objState As ZedGraphControl.ContextMenuObjectState) _
        Handles ZedGraphControl1.ContextMenuBuilder

        Dim menuItem As ToolStripMenuItem

        Dim LegendItem As New ToolStripMenuItem()
        LegendItem.Name = "Legend"
        LegendItem.Text = "Legend"
        LegendItem.Font = New Font(LegendItem.Font, FontStyle.Regular)
        menuStrip.Items.Add(LegendItem)

        menuItem = New ToolStripMenuItem()
        menuItem.Name = "ShowHideLegend"
        menuItem.Text = "Show/Hide legend"
        menuItem.Font = New Font(menuItem.Font, FontStyle.Regular)
        AddHandler menuItem.Click, New EventHandler(AddressOf itemShowHideLegend_Click)
        LegendItem.DropDownItems.Add(menuItem)

        ' Each position item carries its LegendPos in Tag for itemLegendPosition_Click to read
        ' back.
        AddContextMenuLegendPositionItem(LegendItem, "Top side", ZedGraph.LegendPos.Top)
        AddContextMenuLegendPositionItem(LegendItem, "Bottom side", ZedGraph.LegendPos.Bottom)
        AddContextMenuLegendPositionItem(LegendItem, "Left side", ZedGraph.LegendPos.Left)
        AddContextMenuLegendPositionItem(LegendItem, "Right side", ZedGraph.LegendPos.Right)
        AddContextMenuLegendPositionItem(LegendItem, "Inside bottom left side", ZedGraph.LegendPos.InsideBotLeft)
        AddContextMenuLegendPositionItem(LegendItem, "Inside bottom right side", ZedGraph.LegendPos.InsideBotRight)
        AddContextMenuLegendPositionItem(LegendItem, "Inside top left side", ZedGraph.LegendPos.InsideTopLeft)
        AddContextMenuLegendPositionItem(LegendItem, "Inside top right side", ZedGraph.LegendPos.InsideTopRight)
        AddContextMenuLegendPositionItem(LegendItem, "Bottom flush left side", ZedGraph.LegendPos.BottomFlushLeft)
        AddContextMenuLegendPositionItem(LegendItem, "Top flush left side", ZedGraph.LegendPos.TopFlushLeft)
        AddContextMenuLegendPositionItem(LegendItem, "Float", ZedGraph.LegendPos.Float)
        '
        ' ExportExcel
        '
        menuItem = New ToolStripMenuItem()
        menuItem.Name = "ExportExcel"
        menuItem.Text = "Esporta il grafico"
        menuItem.Font = New Font(menuItem.Font, FontStyle.Regular)
        AddHandler menuItem.Click, New EventHandler(AddressOf EsportaGraficoitem_click)
        menuStrip.Items.Add(menuItem)

        ' This item's text comes from the language dictionary. Its check mark and click both
        ' follow the X axis major grid's zero line.
        menuItem = New ToolStripMenuItem()
        menuItem.Name = "YaxisCrossZero"
        menuItem.Text = Language.GetFromDictionary("cGraph", "cGraph_Msg008")
        menuItem.Font = New Font(menuItem.Font, FontStyle.Regular)
        menuItem.Checked = ZedGraphControl1.GraphPane.XAxis.MajorGrid.IsZeroLine
        AddHandler menuItem.Click, New EventHandler(AddressOf YaxisCrossZero_click)
        menuStrip.Items.Add(menuItem)

    End Sub
    ''' <summary>
    ''' Flips the zero line and repaints at once with Refresh, so the change shows without waiting
    ''' for the next queued paint.
    ''' </summary>
    Private Sub YaxisCrossZero_click(sender As Object, e As EventArgs)
        ZedGraphControl1.GraphPane.XAxis.MajorGrid.IsZeroLine = Not ZedGraphControl1.GraphPane.XAxis.MajorGrid.IsZeroLine
        ZedGraphControl1.Refresh()
    End Sub

    ''' <summary>
    ''' Adds one legend position entry under the Legend submenu, all sharing the same click handler.
    ''' </summary>
    Sub AddContextMenuLegendPositionItem(ByRef LegendItem As ToolStripMenuItem, ByVal Text As String, ByVal legendPos As ZedGraph.LegendPos)
        Dim menuItem As New ToolStripMenuItem()
        menuItem.Text = Text
        menuItem.Tag = legendPos
        AddHandler menuItem.Click, New EventHandler(AddressOf itemLegendPosition_Click)
        LegendItem.DropDownItems.Add(menuItem)
    End Sub

    ''' <summary>
    ''' Reads the LegendPos back from the clicked item's Tag, so only items built by
    ''' AddContextMenuLegendPositionItem should use this handler.
    ''' </summary>
    Sub itemLegendPosition_Click(sender As Object, e As EventArgs)
        Dim mItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Me.ZedGraphControl1.GraphPane.Legend.Position = CType(mItem.Tag, LegendPos)
        Me.ZedGraphControl1.Invalidate()
        ' Recomputes the layout after the move. The legend's new place can change the space left
        ' for the axes.
        Me.ZedGraphControl1.AxisChange()
    End Sub

    ''' <summary>
    ''' Flips the current legend visibility and refreshes the layout.
    ''' </summary>
    Sub itemShowHideLegend_Click(sender As Object, e As EventArgs)
        ShowLegend(Not Me.ZedGraphControl1.GraphPane.Legend.IsVisible)
        Me.ZedGraphControl1.Invalidate()
        Me.ZedGraphControl1.AxisChange()
    End Sub

#End Region


End Class
