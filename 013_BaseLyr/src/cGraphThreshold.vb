' Shades the part of the plot area on one side of a vertical line at the X value Threshold, and
' draws that line. Draw maps the threshold and both axis limits to pixels through the PlotArea. It
' fills from the line to the right edge for XLargerThan, or from the left edge to the line for
' XSmallerThan, and draws nothing for the Y conditions. Setting Highlighted switches to a
' translucent AliceBlue fill and a thicker pen.
#Region "Imports"

Imports ZedGraph
Imports System.Drawing
Imports System.Drawing.Drawing2D

#End Region



Public Class cGraphThreshold
#Region "Variables Declaration"

    Public Condition As ConditionEnum
    Public Threshold As Single
    Public DestinationThreshold As Single
    Public ThresholdSpeed As Single
    Public mark As Integer
    Private Brush As Brush
    Private Pen As Pen
    Private HighlightedPen As Pen
    Private HighlightedBrush As Brush
    Public Highlighted As Boolean

#End Region

#Region "Constructors"

    Sub New(ByVal condition_ As ConditionEnum, ByVal threshold_ As Single, Optional ByVal mark_ As Integer = 0)
        Condition = condition_
        Threshold = threshold_
        mark = mark_

        'Define default graphic properties
        Brush = New System.Drawing.SolidBrush(Global.System.Drawing.Color.FromArgb(80, Drawing.Color.Gray))
        ' Both fills use alpha 80 of 255, so curves under the shaded region stay visible. The
        ' highlighted line is 3 pixels wide, against 2 for the normal one.
        Pen = New Pen(Drawing.Color.DarkGray, 2.0)
        HighlightedBrush = New System.Drawing.SolidBrush(Global.System.Drawing.Color.FromArgb(80, Drawing.Color.AliceBlue))
        HighlightedPen = New Pen(Drawing.Color.AliceBlue, 3.0)
        Highlighted = False

    End Sub

#End Region

#Region "Methods"

    Public Sub Draw(ByVal gr As Drawing.Graphics, ByVal area As PlotArea)
        If Condition = ConditionEnum.XLargerThan Or Condition = ConditionEnum.XSmallerThan Then
            Dim tx As Single = area.VX(Threshold)
            Dim x0 As Single = area.VX(area.XAxis.min)
            Dim x1 As Single = area.VX(area.XAxis.max)
            ' The rectangle takes y1 as its top and y0 - y1 as its height, so its height is
            ' positive only when VY places YAxis.max above YAxis.min on screen.
            Dim y0 As Single = area.VY(area.YAxis.min)
            Dim y1 As Single = area.VY(area.YAxis.max)
            If Condition = ConditionEnum.XLargerThan Then
                ' Nothing is drawn when the line is at or past the right edge. Example: tx = 320
                ' and x1 = 500 fill a 180-pixel-wide band from the line to the edge.
                If tx < x1 Then
                    If Highlighted Then
                        gr.FillRectangle(HighlightedBrush, tx, y1, x1 - tx, y0 - y1)
                        gr.DrawLine(HighlightedPen, tx, y0, tx, y1)
                    Else
                        gr.FillRectangle(Brush, tx, y1, x1 - tx, y0 - y1)
                        gr.DrawLine(Pen, tx, y0, tx, y1)
                    End If
                End If
            Else
                If tx > x0 Then
                    If Highlighted Then
                        gr.FillRectangle(HighlightedBrush, x0, y1, tx - x0, y0 - y1)
                        gr.DrawLine(HighlightedPen, tx, y0, tx, y1)
                    Else
                        gr.FillRectangle(Brush, x0, y1, tx - x0, y0 - y1)
                        gr.DrawLine(Pen, tx, y0, tx, y1)
                    End If
                End If
            End If
        End If
    End Sub

#End Region

#Region "Nested Types"

    Public Enum ConditionEnum
        XSmallerThan = 0
        XLargerThan = 1
        YSmallerThan = 2
        YLargerThan = 3
        ' Names callers give to the two X conditions.
        AboveLimit = XLargerThan
        BelowLimit = XSmallerThan
    End Enum
#End Region

End Class
