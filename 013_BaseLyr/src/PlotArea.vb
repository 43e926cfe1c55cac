' Maps between data values and PictureBox pixels for a two-axis plot and draws the plot's frame.
' Each PlotAxis holds both a pixel extent and a data range: VX/VY turn data into pixels, flipping
' Y so larger values sit higher, and RX/RY invert that mapping. DrawFirst paints the title, the
' background and the gridded axes. DrawLast covers bands around the axes box with a given colour
' and redraws the axes without a grid, so anything drawn earlier outside the box is hidden. The
' Clip and Zone functions test pixel positions against that box so lines can be trimmed to it.
Imports Res3dm
Imports lang3dm
Public Class PlotArea

	''' <summary>
	''' XAxis runs from x0 to x1 at height y0 and YAxis from y0 to y1 at x0, so both axes share the
	''' pixel origin (x0, y0).
	''' </summary>
	Public XAxis As PlotAxis, YAxis As PlotAxis
	''' <summary>
	''' Pixel offsets that VX adds and VY subtracts; RX and RY take them back out.
	''' </summary>
	Public XShift As Single, YShift As Single

	Public PictureBox As PictureBox
	Public Title As String
	Public ShowTitle As Boolean
	Public BackColor As Color
	''' <summary>
	''' Built once in the constructor from BackColor, so assigning BackColor later does not change
	''' the painted background.
	''' </summary>
	Private BackBrush, InactiveBackBrush As SolidBrush
	''' <summary>
	''' When set, the region left of x = 0 and below y = 0 is shaded as inactive, and PlotAxis.Draw
	''' skips its negative ticks.
	''' </summary>
	Public DeactivedNegative As Boolean

	Public Sub New(x0 As Single, y0 As Single, x1 As Single, y1 As Single, xsh As Single, ysh As Single, pb As PictureBox, BackColor_ As Color, xlabel As String, ylabel As String, Optional DeactivateNegative_ As Boolean = False)
		' PictureBox and the shifts must be set before the axes are built, because each PlotAxis
		' constructor runs AutoTick, which reads them through RX and RY.
		PictureBox = pb
		XShift = xsh
		YShift = ysh
		' The PlotAxis constructor also uses these pixel coordinates as the starting data range,
		' until SetScale is called on the axis.
		XAxis = New PlotAxis(x0, y0, x1, y0, True, Me, xlabel)
		YAxis = New PlotAxis(x0, y0, x0, y1, False, Me, ylabel)
		Title = Language.GetFromDictionary("PlotArea", "PlotArea_Msg001")
		BackColor = BackColor_
		BackBrush = New SolidBrush(BackColor)
		' Each colour channel is scaled by 0.85 with alpha forced opaque; for example, a channel
		' of 200 becomes 170.
		InactiveBackBrush = New SolidBrush(Color.FromArgb(255, BackColor.R * 0.85, BackColor.G * 0.85, BackColor.B * 0.85))
		DeactivedNegative = DeactivateNegative_
		ShowTitle = False
	End Sub

	''' <summary>
	''' Unlike SetSize, this also replaces the pixel shifts used by every coordinate conversion.
	''' </summary>
	Public Sub Resize(x0 As Single, y0 As Single, x1 As Single, y1 As Single, xsh As Single, ysh As Single)
		XShift = xsh
		YShift = ysh
		XAxis.SetSize(x0, y0, x1, y0)
		YAxis.SetSize(x0, y0, x0, y1)
	End Sub

	Public Sub SetSize(x0 As Single, y0 As Single, x1 As Single, y1 As Single)
		XAxis.SetSize(x0, y0, x1, y0)
		YAxis.SetSize(x0, y0, x0, y1)
	End Sub


	''' <summary>
	''' The title is placed two font heights above the top of the box, centred on the middle of the
	''' X range.
	''' </summary>
	Public Sub DrawFirst(g As Graphics)
		Dim TitleFont As New Font("arial", 10, FontStyle.Bold)
		Dim TitleBrush As New SolidBrush(Color.Black)
		g.DrawString(Title, TitleFont, TitleBrush, VX(0.5 * (XAxis.min + XAxis.max)), VY(YAxis.max) - 2 * TitleFont.Height, sfCenter)
		TitleFont.Dispose()
		TitleBrush.Dispose()
		' Background and axes are skipped when any bound is infinite, NaN or at least 1e10 in
		' magnitude, since such values fail these tests.
		If Not (Single.IsInfinity(XAxis.min) Or Single.IsInfinity(XAxis.min) Or
		Single.IsInfinity(YAxis.min) Or Single.IsInfinity(YAxis.max)) Then
			If Math.Abs(XAxis.min) < 1.0E+10 And Math.Abs(XAxis.max) < 1.0E+10 And Math.Abs(YAxis.min) < 1.0E+10 And Math.Abs(YAxis.max) < 1.0E+10 Then
				' The whole box is first shaded as inactive. The part from vx0 rightward and from
				' the top down to vy0 is then repainted with the normal brush; vx0 and vy0 are
				' taken from the zero lines and the box's left and bottom edges.
				If DeactivedNegative Then
					g.FillRectangle(InactiveBackBrush, VX(XAxis.min), VY(YAxis.max), VX(XAxis.max) - VX(XAxis.min), VY(YAxis.min) - VY(YAxis.max))
					Dim vx0 As Single = UtilBase.Max(VX(0.0#), VX(XAxis.min))
					Dim vy0 As Single = UtilBase.Min(VY(0.0#), VY(YAxis.min))
					g.FillRectangle(BackBrush, vx0, VY(YAxis.max), VX(XAxis.max) - vx0, vy0 - VY(YAxis.max))
				Else
					g.FillRectangle(BackBrush, VX(XAxis.min), VY(YAxis.max), VX(XAxis.max) - VX(XAxis.min), VY(YAxis.min) - VY(YAxis.max))
				End If

				XAxis.Draw(g, False)
				YAxis.Draw(g, False)
			End If
		End If
	End Sub

	''' <summary>
	''' Four 400-pixel bands are painted below, above, right of and left of the box. The top and
	''' bottom bands extend 400 pixels past each side, so the corners are covered too.
	''' </summary>
	Public Sub DrawLast(g As Graphics, col As Color)
		Dim UndelineBrush As New SolidBrush(col)
		g.FillRectangle(UndelineBrush, VX(XAxis.min) - 400, VY(YAxis.min), VX(XAxis.max) - VX(XAxis.min) + 800, 400)
		g.FillRectangle(UndelineBrush, VX(XAxis.min) - 400, VY(YAxis.max) - 400, VX(XAxis.max) - VX(XAxis.min) + 800, 400)
		g.FillRectangle(UndelineBrush, VX(XAxis.max), VY(YAxis.max), 400, VY(YAxis.min) - VY(YAxis.max))
		g.FillRectangle(UndelineBrush, VX(XAxis.min) - 400, VY(YAxis.max), 400, VY(YAxis.min) - VY(YAxis.max))
		UndelineBrush.Dispose()
		If ShowTitle Then
			Dim TitleFont As New Font("arial", 10, FontStyle.Bold)
			Dim TitleBrush As New SolidBrush(Color.Black)
			g.DrawString(Title, TitleFont, TitleBrush, VX(0.5 * (XAxis.min + XAxis.max)), VY(YAxis.max) - TitleFont.Height, sfCenter)
			TitleFont.Dispose()
			TitleBrush.Dispose()
		End If
		XAxis.Draw(g, True)
		YAxis.Draw(g, True)
	End Sub

	''' <summary>
	''' The left pixel position comes from XShift alone, not from x0. Example: range 0 to 10, x1 -
	''' x0 = 200, XShift 50 gives VX(5) = 5/10*200 + 50 = 150.
	''' </summary>
	Public Function VX(x As Single) As Single
		Return ((x - XAxis.min) / XAxis.ScaleWidth() * XAxis.Width()) + XShift
	End Function

	''' <summary>
	''' Example: client height 300, range 0 to 10, y1 - y0 = 200 and YShift 40 give VY(0) = 260 and
	''' VY(10) = 60.
	''' </summary>
	Public Function VY(y As Single) As Single
		Return PictureBox.ClientSize.Height - ((y - YAxis.min) / YAxis.ScaleWidth() * YAxis.Width()) - YShift
	End Function

	''' <summary>
	''' Inverse of VX, so in the VX example RX(150) = 5. The optional axis lets PlotAxis.AutoTick
	''' convert with its own range before it is attached to this area.
	''' </summary>
	Public Function RX(rrx As Single, Optional XAxis_ As PlotAxis = Nothing) As Single
		If XAxis_ Is Nothing Then XAxis_ = XAxis
		Return ((rrx - XShift) * XAxis_.ScaleWidth() / XAxis_.Width()) + XAxis_.min
	End Function

	''' <summary>
	''' Inverse of VY, measured from the bottom of the client area, for the given axis or YAxis.
	''' </summary>
	Public Function RY(rry As Single, Optional YAxis_ As PlotAxis = Nothing) As Single
		If YAxis_ Is Nothing Then YAxis_ = YAxis
		Return ((PictureBox.ClientSize.Height - rry - YShift) * YAxis_.ScaleWidth() / YAxis_.Width()) + YAxis_.min
	End Function

	''' <summary>
	''' All bounds are inclusive; in pixels the top edge is VY(YAxis.max) because screen y grows
	''' downward.
	''' </summary>
	Public Function ClipScreenPoint(x As Single, y As Single) As Boolean
		If (x < VX(XAxis.min)) Then Return False
		If (x > VX(XAxis.max)) Then Return False
		If (y < VY(YAxis.max)) Then Return False
		If (y > VY(YAxis.min)) Then Return False
		Return True
	End Function

	Public Function ClipScreenX(x As Single) As Boolean
		If (x < VX(XAxis.min)) Then Return False
		If (x > VX(XAxis.max)) Then Return False
		Return True
	End Function

	Public Function ClipScreenY(y As Single) As Boolean
		If (y < VY(YAxis.max)) Then Return False
		If (y > VY(YAxis.min)) Then Return False
		Return True
	End Function

	''' <summary>
	''' Left and Right mean beyond the box's left and right pixel edges; edge pixels count as
	''' Center.
	''' </summary>
	Public Function ZoneScreenX(x As Single) As cGraph.PointZoneType
		If (x < VX(XAxis.min)) Then Return cGraph.PointZoneType.Left
		If (x > VX(XAxis.max)) Then Return cGraph.PointZoneType.Right
		Return cGraph.PointZoneType.Center
	End Function

	''' <summary>
	''' Down is returned for pixels above the top edge and Up for pixels below the bottom edge,
	''' following the screen's downward y.
	''' </summary>
	Public Function ZoneScreenY(y As Single) As cGraph.PointZoneType
		If (y < VY(YAxis.max)) Then Return cGraph.PointZoneType.Down
		If (y > VY(YAxis.min)) Then Return cGraph.PointZoneType.Up
		Return cGraph.PointZoneType.Middle
	End Function

	''' <summary>
	''' ymin must be the upper, smaller pixel. A span with ymin in Up and ymax in Down matches no
	''' case and returns False. Endpoints outside the box are moved onto its edges and flagged, and
	''' False means nothing is visible.
	''' </summary>
	Public Function ClipVerticalLine(x As Single, ByRef ymin As Single, ByRef ymax As Single, ByRef clippedMin As Boolean, ByRef clippedMax As Boolean, Optional DontCheckX As Boolean = False) As Boolean
		clippedMin = False
		clippedMax = False
		If Not DontCheckX Then If Not ClipScreenX(x) Then Return False
		Dim PointZoneYA As cGraph.PointZoneType = ZoneScreenY(ymin)
		Dim PointZoneYB As cGraph.PointZoneType = ZoneScreenY(ymax)
		If PointZoneYA = cGraph.PointZoneType.Middle And PointZoneYB = cGraph.PointZoneType.Middle Then Return True
		If PointZoneYA = cGraph.PointZoneType.Down And PointZoneYB = cGraph.PointZoneType.Down Then Return False
		If PointZoneYA = cGraph.PointZoneType.Up And PointZoneYB = cGraph.PointZoneType.Up Then Return False
		If PointZoneYA = cGraph.PointZoneType.Down And PointZoneYB = cGraph.PointZoneType.Middle Then
			clippedMin = True
			ymin = VY(YAxis.max)
			Return True
		End If
		If PointZoneYA = cGraph.PointZoneType.Middle And PointZoneYB = cGraph.PointZoneType.Up Then
			clippedMax = True
			ymax = VY(YAxis.min)
			Return True
		End If
		If PointZoneYA = cGraph.PointZoneType.Down And PointZoneYB = cGraph.PointZoneType.Up Then
			clippedMin = True
			ymin = VY(YAxis.max)
			clippedMax = True
			ymax = VY(YAxis.min)
			Return True
		End If
		Return False
	End Function

	''' <summary>
	''' Horizontal counterpart of ClipVerticalLine; xmin must be the left end, and a reversed span
	''' returns False.
	''' </summary>
	Public Function ClipHorizontalLine(y As Single, ByRef xmin As Single, ByRef xmax As Single, ByRef clippedMin As Boolean, ByRef clippedMax As Boolean, Optional DontCheckY As Boolean = False) As Boolean
		clippedMin = False
		clippedMax = False
		If Not DontCheckY Then
			If Not ClipScreenY(y) Then Return False
		End If
		Dim PointZoneYA As cGraph.PointZoneType = ZoneScreenX(xmin)
		Dim PointZoneYB As cGraph.PointZoneType = ZoneScreenX(xmax)
		If PointZoneYA = cGraph.PointZoneType.Center And PointZoneYB = cGraph.PointZoneType.Center Then Return True
		If PointZoneYA = cGraph.PointZoneType.Left And PointZoneYB = cGraph.PointZoneType.Left Then Return False
		If PointZoneYA = cGraph.PointZoneType.Right And PointZoneYB = cGraph.PointZoneType.Right Then Return False
		If PointZoneYA = cGraph.PointZoneType.Left And PointZoneYB = cGraph.PointZoneType.Center Then
			clippedMin = True
			xmin = VX(XAxis.min)
			Return True
		End If
		If PointZoneYA = cGraph.PointZoneType.Center And PointZoneYB = cGraph.PointZoneType.Right Then
			clippedMax = True
			xmax = VX(XAxis.max)
			Return True
		End If
		If PointZoneYA = cGraph.PointZoneType.Left And PointZoneYB = cGraph.PointZoneType.Right Then
			clippedMin = True
			xmin = VX(XAxis.min)
			clippedMax = True
			xmax = VX(XAxis.max)
			Return True
		End If
		Return False
	End Function

End Class
