' Models one axis of a PlotArea: its pixel endpoints, its data range and tick step. It draws
' ticks, numbers, grid, zero line, border lines and label through the owning area's VX/VY mapping.
' SetSize and SetScale both recompute tick through AutoTick. AutoTick aims for a tick about every
' 50 pixels by asking the area how many data units 50 pixels span. DoBackup and GetDifference let
' a caller measure how far the range has moved since a snapshot.
Imports lang3dm
Public Class PlotAxis
	Public Enum AxisTypeEnum
		X = 0
		Y = 1
		Z = 2
	End Enum

	Public Enum NumericFormatType
		Auto = 0
		Fixed = 1
	End Enum

	''' <summary>
	''' True for the horizontal axis; it selects which pixel extent Width uses and where ticks and
	''' numbers are drawn.
	''' </summary>
	Protected XAxis As Boolean
	Protected ZAxis As Boolean
	Protected AxisType As AxisTypeEnum
	Public x0, y0, x1, y1 As Single
	''' <summary>
	''' min and max are the data range, tick is the step between labels, and markd is the tick-mark
	''' length and label offset in pixels.
	''' </summary>
	Public min, max, tick, markd As Single
	''' <summary>
	''' Switches the axis and tick pen from black 2-pixel to grey 1-pixel.
	''' </summary>
	Public FromBasketDominium As Boolean = False
	Public Grid As Boolean
	Public CircularGrid As Boolean
	Public Label As String
	Public Color As Color
	Protected area As PlotArea
	Public FontSize As Integer
	Protected NumericFormat As NumericFormatType
	Protected NumericOpt As Integer
	Public NoExponent As Boolean
	''' <summary>
	''' Range snapshot taken by DoBackup and compared by GetDifference.
	''' </summary>
	Protected BKmin, BKmax As Single

	Public Sub New()
	End Sub

	Public Sub New(x0a As Single, y0a As Single, x1a As Single, y1a As Single, xa As Boolean, ar As PlotArea, myLabel As String)
		' area is still Nothing here, so this first AutoTick takes the fixed ten-tick branch. The
		' tick is recomputed by SetScale below, once area, XAxis and AxisType are set.
		SetSize(x0a, y0a, x1a, y1a)
		NoExponent = True
		XAxis = xa
		area = ar
		markd = 10
		Grid = True
		CircularGrid = False
		FontSize = 10
		If XAxis Then
			AxisType = AxisTypeEnum.X
			ZAxis = False
			Label = myLabel
			SetScale(x0, x1)
		Else
			AxisType = AxisTypeEnum.Y
			ZAxis = False
			Label = myLabel
			SetScale(y0, y1)
		End If
	End Sub

	''' <summary>
	''' The tick depends on pixel length through RX/RY, so resizing recomputes it.
	''' </summary>
	Public Sub SetSize(x0a As Single, y0a As Single, x1a As Single, y1a As Single)
		x0 = x0a
		y0 = y0a
		x1 = x1a
		y1 = y1a
		tick = AutoTick(min, max)
	End Sub

	Public Sub SetScale(smin As Single, smax As Single)
		min = smin
		max = smax
		tick = AutoTick(min, max)
	End Sub

	''' <summary>
	''' NoGrid suppresses grid lines and circles but not tick marks or numbers; DrawLast passes
	''' True.
	''' </summary>
	Public Sub Draw(g As Graphics, Optional NoGrid As Boolean = False)
		Dim AxisFont As New Font("Segoe UI", Me.FontSize)
		Dim BlackLine As New Pen(Color.Black, 2)
		Dim PenAxis As Pen
		If FromBasketDominium Then PenAxis = New Pen(Color.Gray, 1) Else PenAxis = New Pen(Color.Black, 2)
		Dim PenGrid As New Pen(Color.Gray, 1)
		Dim NumberBrush As New SolidBrush(Color.Black)

		' A step that is not positive, or that would give over 1000 labels, draws only the zero
		' line and borders, with no numbers or label. Example: range 0 to 10 with tick 0.005 is
		' below 0.01 and stops here.
		If tick <= 0 Or tick < (max - min) / 1000 Then
			If Not XAxis Then
				If 0 >= min And 0 <= max Then
					g.DrawLine(PenAxis, area.VX(area.XAxis.min), area.VY(0), area.VX(area.XAxis.max), area.VY(0))
				End If
				g.DrawLine(BlackLine, area.VX(area.XAxis.min), area.VY(min), area.VX(area.XAxis.min), area.VY(max))
				g.DrawLine(BlackLine, area.VX(area.XAxis.max), area.VY(min), area.VX(area.XAxis.max), area.VY(max))
			Else
				If 0 >= min And 0 <= max Then
					g.DrawLine(PenAxis, area.VX(0), area.VY(area.YAxis.min), area.VX(0), area.VY(area.YAxis.max))
				End If
				g.DrawLine(BlackLine, area.VX(min), area.VY(area.YAxis.min), area.VX(max), area.VY(area.YAxis.min))
				g.DrawLine(BlackLine, area.VX(min), area.VY(area.YAxis.max), area.VX(max), area.VY(area.YAxis.max))
			End If
			AxisFont.Dispose()
			BlackLine.Dispose()
			PenAxis.Dispose()
			PenGrid.Dispose()
			NumberBrush.Dispose()
			Exit Sub
		End If

		Dim numb As String

		Dim labelExponent As Integer
		' With NoExponent, numbers are formatted with exponent 0 and no exponent suffix is added
		' to the label.
		If NoExponent Then labelExponent = 0 Else labelExponent = UtilBase.Exponent(max)
		' k is clamped at 0, so this pass covers only values of 0 and above. Example: min -3, max
		' 7, tick 2 gives 0, 2, 4, 6.
		Dim k As Double = Math.Max(0.0, Math.Ceiling(CDbl(min) / tick))
		Dim d As Single = CSng(k * tick)
		' Ticks run outward from 0 in both directions, starting at the first multiple of tick
		' in range, so labels always fall on multiples of tick whatever min is.
		While d <= max
			If d >= min Then
				numb = UtilBase.Format(d, 3, labelExponent, False, False, True)
				If XAxis Then
					If Grid And Not NoGrid Then g.DrawLine(PenGrid, area.VX(d), area.VY(area.YAxis.min), area.VX(d), area.VY(area.YAxis.max))
					' Draws a circle of radius d centred on the data origin, spanning VX(-d) to
					' VX(d) and VY(d) to VY(-d).
					If CircularGrid And Not NoGrid Then g.DrawEllipse(PenGrid, area.VX(-d), area.VY(d), area.VX(d) - area.VX(-d), -area.VY(d) + area.VY(-d))
					g.DrawLine(PenAxis, area.VX(d), area.VY(area.YAxis.min), area.VX(d), area.VY(area.YAxis.min) - markd)
					g.DrawLine(PenAxis, area.VX(d), area.VY(area.YAxis.max), area.VX(d), area.VY(area.YAxis.max) + markd)
					g.DrawString(numb, AxisFont, NumberBrush, area.VX(d), area.VY(area.YAxis.min) + markd, sfCenter)
				Else
					If Grid And Not NoGrid Then g.DrawLine(PenGrid, area.VX(area.XAxis.min), area.VY(d), area.VX(area.XAxis.max), area.VY(d))
					If CircularGrid And Not NoGrid Then g.DrawEllipse(PenGrid, area.VX(-d), area.VY(d), area.VX(d) - area.VX(-d), -area.VY(d) + area.VY(-d))
					g.DrawLine(PenAxis, area.VX(area.XAxis.min), area.VY(d), area.VX(area.XAxis.min) + markd, area.VY(d))
					g.DrawLine(PenAxis, area.VX(area.XAxis.max), area.VY(d), area.VX(area.XAxis.max) - markd, area.VY(d))
					g.DrawString(numb, AxisFont, NumberBrush, area.VX(area.XAxis.min) - markd, area.VY(d), sfRight)
				End If
			End If
			k += 1
			d = CSng(k * tick)
		End While
		' The negative pass starts again from 0 or the last multiple at or below max, so 0 is
		' drawn twice when in range. Example: min -3, tick 2 gives 0 and -2, then -4 ends it.
		If Not area.DeactivedNegative Then
			k = Math.Min(0.0, Math.Floor(CDbl(max) / tick))
			d = CSng(k * tick)
			While d >= min
				If d <= max Then
					numb = UtilBase.Format(d, 3, labelExponent, False, False, True)
					If XAxis Then
						If Grid And Not NoGrid Then g.DrawLine(PenGrid, area.VX(d), area.VY(area.YAxis.min), area.VX(d), area.VY(area.YAxis.max))
						If CircularGrid And Not NoGrid Then g.DrawEllipse(PenGrid, area.VX(-d), area.VY(d), area.VX(d) - area.VX(-d), -area.VY(d) + area.VY(-d))
						g.DrawLine(PenAxis, area.VX(d), area.VY(area.YAxis.min), area.VX(d), area.VY(area.YAxis.min) - markd)
						g.DrawLine(PenAxis, area.VX(d), area.VY(area.YAxis.max), area.VX(d), area.VY(area.YAxis.max) + markd)
						g.DrawString(numb, AxisFont, NumberBrush, area.VX(d), area.VY(area.YAxis.min) + markd, sfCenter)
					Else
						If Grid And Not NoGrid Then g.DrawLine(PenGrid, area.VX(area.XAxis.min), area.VY(d), area.VX(area.XAxis.max), area.VY(d))
						If CircularGrid And Not NoGrid Then g.DrawEllipse(PenGrid, area.VX(-d), area.VY(d), area.VX(d) - area.VX(-d), -area.VY(d) + area.VY(-d))
						g.DrawLine(PenAxis, area.VX(area.XAxis.min), area.VY(d), area.VX(area.XAxis.min) + markd, area.VY(d))
						g.DrawLine(PenAxis, area.VX(area.XAxis.max), area.VY(d), area.VX(area.XAxis.max) - markd, area.VY(d))
						g.DrawString(numb, AxisFont, NumberBrush, area.VX(area.XAxis.min) - markd, area.VY(d), sfRight)
					End If
				End If
				k -= 1
				d = CSng(k * tick)
			End While
		End If

		' Draws the zero line across the plot, then border lines along this axis at both ends of
		' the other axis.
		If Not XAxis Then
			If 0 >= min And 0 <= max Then
				g.DrawLine(PenAxis, area.VX(area.XAxis.min), area.VY(0), area.VX(area.XAxis.max), area.VY(0))
			End If
			g.DrawLine(BlackLine, area.VX(area.XAxis.min), area.VY(min), area.VX(area.XAxis.min), area.VY(max))
			g.DrawLine(BlackLine, area.VX(area.XAxis.max), area.VY(min), area.VX(area.XAxis.max), area.VY(max))
		Else
			If 0 >= min And 0 <= max Then
				g.DrawLine(PenAxis, area.VX(0), area.VY(area.YAxis.min), area.VX(0), area.VY(area.YAxis.max))
			End If
			g.DrawLine(BlackLine, area.VX(min), area.VY(area.YAxis.min), area.VX(max), area.VY(area.YAxis.min))
			g.DrawLine(BlackLine, area.VX(min), area.VY(area.YAxis.max), area.VX(max), area.VY(area.YAxis.max))
		End If

		If XAxis Then
			g.DrawString(Label & UtilBase.StringExp(labelExponent), AxisFont, NumberBrush, area.VX(((min + max) * 0.5)), area.VY(area.YAxis.min) + 3 * markd, sfCenter)
		Else
			' The Y label is drawn after rotating by -90 degrees, so its position is given in
			' rotated coordinates: -VY of the mid value across, and a gap left of the axis capped
			' at 0.8 * x0. The saved transform is restored afterwards.
			Dim ourMatrix As System.Drawing.Drawing2D.Matrix = g.Transform
			g.RotateTransform(-90.0!)
			g.DrawString(Label & UtilBase.StringExp(labelExponent), AxisFont, NumberBrush, -area.VY(((min + max) * 0.5)), area.VX(area.XAxis.min) - Math.Min(8 * markd, x0 * 0.8), sfCenter)
			g.Transform = ourMatrix
			ourMatrix.Dispose()
		End If
		AxisFont.Dispose()
		BlackLine.Dispose()
		PenAxis.Dispose()
		PenGrid.Dispose()
		NumberBrush.Dispose()
	End Sub

	''' <summary>
	''' Pixel length along the axis's own direction, which VX/VY and RX/RY divide by.
	''' </summary>
	Public Function Width() As Single
		If XAxis Then Return x1 - x0 Else Return y1 - y0
	End Function

	Public Function ScaleWidth() As Single
		Return (max - min)
	End Function

	Public Sub DoBackup()
		BKmin = min
		BKmax = max
	End Sub

	''' <summary>
	''' Combines through UtilBase.Max the absolute shifts of min and of max since DoBackup.
	''' </summary>
	Public Function GetDifference() As Single
		Return UtilBase.Max(Math.Abs(min - BKmin), Math.Abs(max - BKmax))
	End Function

	''' <summary>
	''' Returns range / ntarget without rounding to a round number. Example: an X range of 0 to 10
	''' over 200 pixels gives pixticks = 50*10/200 = 2.5, ntarget = 4 and tick 2.5. RX/RY read this
	''' axis's own min and max fields through ScaleWidth.
	''' </summary>
	Public Function AutoTick(min As Single, max As Single) As Single
		Try
			' Non-finite or reversed bounds fall back to a tick of 1.
			If Single.IsNaN(min) Or Single.IsNaN(max) Or Single.IsInfinity(min) Or Single.IsInfinity(max) Then Return 1
			If min > max Then Return 1
			Dim rang As Single = max - min
			Dim pixtarget As Single = 50
			Dim ntarget As Integer
			Dim pixticks As Single
			If area Is Nothing Then
				ntarget = 10
			Else
				Select Case AxisType
					Case AxisTypeEnum.X
						pixticks = area.RX(pixtarget, Me) - area.RX(0, Me)
					Case AxisTypeEnum.Y
						pixticks = area.RY(0, Me) - area.RY(pixtarget, Me)
					' A Z axis leaves pixticks at 0, so it takes the return of 1 below.
					Case AxisTypeEnum.Z
				End Select
				If Single.IsNaN(pixticks) Or Single.IsInfinity(pixticks) Then
					Return 1
				ElseIf pixticks = 0 Then
					Return 1
				Else
					ntarget = Int(rang / pixticks)
				End If
			End If
			' When 50 pixels span more than the whole range, a single tick covers the whole range.
			If ntarget < 1 Then ntarget = 1
			Return (rang / ntarget)
		Catch ex As OverflowException
			Logger.Log(ex, "", DebugLevel.CRITICAL, False)
			Return (max - min) / 10.0!
		End Try
	End Function

	''' <summary>
	''' N1 equals range / (a * 10^n) rounded to an Integer, and the result is minus its distance
	''' from ntarget, so higher is better. Example: range 1000, a = 2, n = 1 give N1 = 50; with
	''' ntarget 10 the result is -40.
	''' </summary>
	Private Function TickCount(range As Single, ntarget As Integer, a As Integer, n As Integer) As Single
		Dim N1 As Integer
		Try
			N1 = 10 ^ (Math.Log10(range) - Math.Log10(a) - n)
			' Counts of a million or more, or an overflowing conversion, score -1000000.
			If N1 < 1000000 Then Return -Math.Abs(ntarget - N1)
			Return -1000000.0!
		Catch ex As OverflowException
			Logger.Log(ex, "", DebugLevel.CRITICAL, False)
			Return -1000000.0!
		End Try
	End Function

End Class
