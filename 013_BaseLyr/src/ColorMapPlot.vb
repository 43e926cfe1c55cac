''' <summary>
''' Paints a grid of values as colored rectangles and draws a matching color bar with tick labels.
''' The caller fills data, which the constructor sizes to the cell counts, and sets up ColorScale,
''' whose Brush maps each value to a color. Draw spreads the cells evenly over the rectangle from
''' (x0, y0) to (x1, y1). SetLegend stores the legend box, band count and font and picks the tick
''' step through AutoTick. It therefore has to run after the scale's Min and Max are set and before
''' DrawLegend, which reads Font and tickLegend.
''' </summary>
Public Class ColorMapPlot
    Public x0, y0, x1, y1 As Single
    Private nX, nY As Integer
    Public data(,) As Single
    Public ColorScale As ColorScale
    Public x0legend, y0legend As Single
    Public x1legend, y1legend As Single
    Public tickLegend As Single
    Public nlegend As Integer
    Public Font As Font
    Public TextMargin As Single = 3
    Public InnerMargin As Single = 3
    Public BackColor As Color = Color.White, BorderColor As Color = Color.White, TickColor As Color = Color.Black
    Public TickSpacerRatio As Single = 0.5
    Public Sub New(ByVal n_x As Integer, ByVal n_y As Integer, ByVal x0_ As Single, ByVal y0_ As Single, ByVal x1_ As Single, ByVal y1_ As Single)
        Me.nX = n_x
        Me.nY = n_y
        ReDim Me.data(nX - 1, nY - 1)
        Me.x0 = x0_
        Me.y0 = y0_
        Me.x1 = x1_
        Me.y1 = y1_
        Me.ColorScale = New ColorScale()
    End Sub
    Public Sub SetLegend(ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal nColors As Integer, ByVal fontsize As Integer, ByVal tick As Single)
        Me.x0legend = x0
        Me.y0legend = y0
        Me.x1legend = x1
        Me.y1legend = y1
        Me.nlegend = nColors
        Me.Font = New Font("Segoe UI", fontsize)
        Me.tickLegend = AutoTick(ColorScale.Min, ColorScale.Max, tick)
    End Sub
    Public Sub Draw(ByVal gr As Graphics)
        Dim i, j As Integer
        Dim dx, dy As Single
        ' Each cell gets an equal share of the area: with x0 = 0, x1 = 100 and nX = 4, dx = 25 and
        ' column 2 starts at 50.
        dx = (x1 - x0) / nX
        dy = (y1 - y0) / nY
        For i = 0 To nX - 1
            For j = 0 To nY - 1
                ' Brush returns a new brush for every cell, so Using disposes it after the fill.
                Using cellBrush As SolidBrush = ColorScale.Brush(data(i, j))
                    gr.FillRectangle(cellBrush, x0 + dx * i, y0 + dy * j, dx, dy)
                End Using
            Next
        Next
    End Sub
    Public Sub DrawLegend(ByVal gr As Graphics)
        Dim i As Integer
        Dim dx, dy, d, Y As Single
        ' When the legend box is wider than tall, the first branch lays the bands along x with
        ' labels below. Otherwise the bands stack down y with labels to the right.
        Dim vertical As Boolean = x1legend - x0legend > y1legend - y0legend
        Dim sb As New SolidBrush(TickColor)
        Dim p As New Pen(TickColor)
        Dim backBrush As New SolidBrush(BackColor)
        Dim borderPen As New Pen(BorderColor)
        Dim sfcAutoTick As Single
        If vertical Then
            sfcAutoTick = TickSpacerRatio * (y1legend - y0legend)
            gr.FillRectangle(backBrush, x0legend - InnerMargin, y0legend - InnerMargin, x1legend - x0legend + 2 * InnerMargin, y1legend - y0legend + 2 * InnerMargin)
            dx = (x1legend - x0legend) / nlegend
            For i = 0 To nlegend - 1
                ' Each band takes the color of its lower value: with nlegend = 5, Min = 0 and Max
                ' = 10 the bands read 0, 2, 4, 6, 8.
                Using bandBrush As SolidBrush = ColorScale.Brush(ColorScale.Min + i * (ColorScale.Max - ColorScale.Min) / nlegend)
                    gr.FillRectangle(bandBrush, x0legend + dx * i, y0legend, dx, y1legend - y0legend)
                End Using
            Next
            If tickLegend > 0 Then
                d = x0legend
                Dim j, k, l As Single
                ' j converts the tick step into drawing units: a box 200 wide, a range of 0 to 10
                ' and a tick of 2 give j = 40, so a label falls every 40 units.
                j = (x1legend - x0legend) * (tickLegend / (ColorScale.Max - ColorScale.Min))
                For l = ColorScale.Min To ColorScale.Max Step tickLegend
                    gr.DrawString(UtilBase.FormatStd(l), Font, sb, d, y1legend + TextMargin, BaseMain.sfCenterUp)
                    ' Only interior values get marks, drawn inward from both edges with a gap of
                    ' sfcAutoTick between them. With a height of 20 and a ratio of 0.5, each mark
                    ' is 5 long.
                    If l > ColorScale.Min And l < ColorScale.Max Then
                        gr.DrawLine(p, d, y0legend, d, y0legend + (y1legend - y0legend - sfcAutoTick) / 2)
                        gr.DrawLine(p, d, y1legend, d, y1legend - (y1legend - y0legend - sfcAutoTick) / 2)
                    End If
                    d += j
                Next
            End If
            gr.DrawRectangle(borderPen, x0legend - InnerMargin, y0legend - InnerMargin, x1legend - x0legend + 2 * InnerMargin, y1legend - y0legend + 2 * InnerMargin)
        Else
            sfcAutoTick = TickSpacerRatio * (x1legend - x0legend)
            gr.FillRectangle(backBrush, x0legend - InnerMargin, y0legend - InnerMargin, x1legend - x0legend + 2 * InnerMargin, y1legend - y0legend + 2 * InnerMargin)
            dy = (y1legend - y0legend) / nlegend
            For i = 0 To nlegend - 1
                ' The index is reversed so the top band holds the highest value, matching labels
                ' that climb from y1legend.
                Using bandBrush As SolidBrush = ColorScale.Brush(ColorScale.Min + (nlegend - 1 - i) * (ColorScale.Max - ColorScale.Min) / nlegend)
                    gr.FillRectangle(bandBrush, x0legend, y0legend + dy * i, x1legend - x0legend, dy)
                End Using
            Next
            If tickLegend > 0 Then
                Y = y1legend
                Dim j, k, l As Single
                j = (y1legend - y0legend) * (tickLegend / (ColorScale.Max - ColorScale.Min))
                For l = ColorScale.Min To ColorScale.Max Step tickLegend
                    gr.DrawString(UtilBase.FormatStd(l), Font, sb, x1legend + TextMargin, Y, BaseMain.sfLeftCenter)
                    If l > ColorScale.Min And l < ColorScale.Max Then
                        gr.DrawLine(p, x0legend, Y, x0legend + (x1legend - x0legend - sfcAutoTick) / 2, Y)
                        gr.DrawLine(p, x1legend, Y, x1legend - (x1legend - x0legend - sfcAutoTick) / 2, Y)
                    End If
                    Y -= j
                Next
            End If
            gr.DrawRectangle(borderPen, x0legend - InnerMargin, y0legend - InnerMargin, x1legend - x0legend + 2 * InnerMargin, y1legend - y0legend + 2 * InnerMargin)
        End If
        sb.Dispose()
        p.Dispose()
        backBrush.Dispose()
        borderPen.Dispose()
    End Sub
    '------------------------------------------------------------------------------------------------------------------------
    ' SUGGERISCE UN TICK DEL COLORBAR
    '------------------------------------------------------------------------------------------------------------------------
    Public Function AutoTick(ByVal min As Single, ByVal max As Single, ByVal targetDistance_dwg As Single) As Single
        ' Returns a step in data units whose label count best matches how many ticks,
        ' targetDistance_dwg apart, fit along the longer legend side. Invalid or reversed ranges
        ' give 1. A result of 0 means too few fit, and DrawLegend then skips the ticks.
        Dim i, j As Integer
        Dim ns, esps, maxsum As Single
        Dim sum As Integer
        Dim TargetNamount As Integer
        Dim bestint As Integer
        Dim bestexp As Integer
        Try
            If Single.IsNaN(min) Or Single.IsNaN(max) Or Single.IsInfinity(min) Or Single.IsInfinity(max) Then Return 1
            If min > max Then Return 1
            Dim R As Single
            ' R is the span when both ends share a sign, otherwise the larger distance from zero;
            ' min = 0 and max = 10 take the last branch and give R = 10.
            If min > 0 Then
                R = max - min
            ElseIf max < 0 Then
                R = max - min
            Else
                R = UtilBase.Max(max, -min)
            End If
            Dim dwg_range As Single = UtilBase.Max(y1legend - y0legend, x1legend - x0legend)
            ' t is the data step matching the target spacing: a target of 40 over a 200-unit box
            ' with a range of 10 gives t = 2 and TargetNamount = 5.
            Dim t As Single = targetDistance_dwg * (max - min) / dwg_range
            TargetNamount = Int(R / t)
            If TargetNamount < 1 Then Return 0
            ' Steps of 10, 5 and 2 times 10^i are tried in that order, and only a strictly higher
            ' score replaces the best, so ties keep the earlier one. For R = 10 and a target of 5,
            ' step 10 reaches -4 and step 5 reaches -3. Step 2 with i = 0 gives exactly 5 ticks
            ' and scores 0, so 2 is returned.
            maxsum = -1.0E+09
            j = 10
            For i = -5 To 5
                sum = TickCount(R, TargetNamount, j, i)
                If sum > maxsum Then
                    maxsum = sum
                    bestint = j
                    bestexp = i
                    If sum = 0 Then GoTo Found
                End If
            Next
            j = 5
            For i = -5 To 5
                sum = TickCount(R, TargetNamount, j, i)
                If sum > maxsum Then
                    maxsum = sum
                    bestint = j
                    bestexp = i
                    If sum = 0 Then GoTo Found
                End If
            Next
            j = 2
            For i = -5 To 5
                sum = TickCount(R, TargetNamount, j, i)
                If sum > maxsum Then
                    maxsum = sum
                    bestint = j
                    bestexp = i
                    If sum = 0 Then Exit For
                End If
            Next
Found:
            Return bestint * 10 ^ bestexp
        Catch oex As OverflowException
            Logger.Log(oex, "", DebugLevel.CRITICAL, False)
            Return (max - min) / 10
        End Try
    End Function
    Private Function TickCount(ByVal range As Single, ByVal ntarget As Integer, ByVal a As Integer, ByVal n As Integer) As Single
        Try
            ' ntick is range divided by a·10^n, rounded to Integer, so 10, 5, 0 gives 2. The score
            ' is minus its distance from the target, and counts of a million or more, or too large
            ' to convert, score -1000000.
            Dim ntick As Integer = 10 ^ (Math.Log10(range) - Math.Log10(a) - n)
            If ntick < 1000000.0 Then
                Return -Math.Abs(ntarget - ntick)
            Else
                Return -1000000
            End If
        Catch ex As OverflowException
            Logger.Log(ex, "", DebugLevel.CRITICAL, False)
            Return -1000000
        End Try
    End Function
End Class
