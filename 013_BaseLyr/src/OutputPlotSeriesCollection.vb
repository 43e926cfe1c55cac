' Keeps a list of OutputPlotSeries and works out the combined data extent used to scale a plot.
' UpdateMinMax refreshes each series' X and Y bounds, choosing per series between the full and the
' valid-only variant. MinX, MinY, MaxX and MaxY then read those XData/YData min and Max values,
' multiply them by the series' XMult or YMult, and fold them into one number. Line series that are
' not simple lines are widened by the margin GetTk returns unless IgnoreExtra is set. The
' remaining functions count or find series by their mark and SeriesDatum values.
Imports ThemeManagementUI
Imports lang3dm
Public Class OutputPlotSeriesCollection
	Inherits CollectionBase
	Public Sub New()
	End Sub
	Public Sub Add(OutputPlotSeries As OutputPlotSeries)
		List.Add(OutputPlotSeries)
	End Sub
	''' <summary>
	''' An out-of-range index shows a localized message box and returns without removing anything,
	''' instead of throwing.
	''' </summary>
	Public Sub Remove(index As Integer)
		If (index > Count - 1) Or index < 0 Then
			ShowMessage.MessageBox(Language.GetFromDictionary("OutputPlotSeriesCollection", "OutputPlotSeriesCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
			Exit Sub
		End If
		List.RemoveAt(index)
	End Sub
	''' <summary>
	''' Only an index at or beyond Count makes the getter return Nothing; a negative index goes
	''' straight to List, and the setter does no range check at all.
	''' </summary>
	Default Public Property OutputPlotSeriesCollection(index As Integer) As OutputPlotSeries
		Get
			If (List.Count <= index) Then
				Return Nothing
			End If
			Return CType(List(index), OutputPlotSeries)
		End Get
		Set(Value As OutputPlotSeries)
			List(index) = Value
		End Set
	End Property
	''' <summary>
	''' A series with a Graph whose DrawInvalid is set gets its full bounds; a series with no Graph,
	''' or with DrawInvalid off, gets the valid-only bounds. Series missing either data set are left
	''' untouched.
	''' </summary>
	Public Sub UpdateMinMax()
		Dim BL As OutputPlotSeries
		If Not (List.Count = 0) Then
			For Each BL In List
				If BL.XData IsNot Nothing And BL.YData IsNot Nothing Then
					If BL.Graph IsNot Nothing AndAlso BL.Graph.DrawInvalid Then
						BL.XData.UpdateMinMax()
						BL.YData.UpdateMinMax()
					Else
						BL.XData.UpdateValidMinMax()
						BL.YData.UpdateValidMinMax()
					End If
				End If
			Next
		End If
	End Sub
	''' <summary>
	''' The first series that contributes seeds mnx, so 0 comes back both for an empty list and when
	''' every series is skipped. Example: a plain series with min 2 and XMult 10 gives 20, and a
	''' non-simple line with min 1, XMult 10 and tk 3 gives 7, so the result is 7.
	''' </summary>
	Public Function MinX(area As PlotArea, Optional IgnoreExtra As Boolean = False) As Single
		Dim BL As OutputPlotSeries
		If List.Count = 0 Then
			Return 0
		Else
			Dim mnx As Single = 0.0!
			Dim first As Boolean = True
			For Each BL In List
				' Series flagged IgnoreMinMax, or lacking X or Y data, have no effect on the
				' extent.
				If BL.IgnoreMinMax = False AndAlso BL.XData IsNot Nothing And BL.YData IsNot Nothing Then
					If BL.Type = OutputPlotSeries.SeriesTypeEnum.Line And Not BL.LineGraphOptions.SimpleLine Then
						' With IgnoreExtra set, a non-simple line series adds nothing at all, not
						' merely its unpadded minimum.
						If Not IgnoreExtra Then
							Dim tk As Single = BL.GetTk(area, BL.DeltaX, True)
							If first Then
								mnx = BL.XData.min * BL.XMult - tk
								first = False
							Else
								If BL.XData.min * BL.XMult - tk < mnx Then mnx = BL.XData.min * BL.XMult - tk
							End If
						End If
					Else
						If first Then
							mnx = BL.XData.min * BL.XMult
							first = False
						Else
							If BL.XData.min * BL.XMult < mnx Then mnx = BL.XData.min * BL.XMult
						End If
					End If
				End If
			Next
			Return mnx
		End If
	End Function
	''' <summary>
	''' Same fold as MinX, over YData with YMult, passing DeltaY and False to GetTk.
	''' </summary>
	Public Function MinY(area As PlotArea, Optional IgnoreExtra As Boolean = False) As Single
		Dim BL As OutputPlotSeries
		If List.Count = 0 Then
			Return 0
		Else
			Dim mny As Single = 0.0!
			Dim first As Boolean = True
			For Each BL In List
				If BL.IgnoreMinMax = False AndAlso BL.XData IsNot Nothing And BL.YData IsNot Nothing Then
					If BL.Type = OutputPlotSeries.SeriesTypeEnum.Line And Not BL.LineGraphOptions.SimpleLine Then
						If Not IgnoreExtra Then
							Dim tk As Single = BL.GetTk(area, BL.DeltaY, False)
							If first Then
								mny = BL.YData.min * BL.YMult - tk
								first = False
							Else
								If BL.YData.min * BL.YMult - tk < mny Then mny = BL.YData.min * BL.YMult - tk
							End If
						End If
					Else
						If first Then
							mny = BL.YData.min * BL.YMult
							first = False
						Else
							If BL.YData.min * BL.YMult < mny Then mny = BL.YData.min * BL.YMult
						End If
					End If
				End If
			Next
			Return mny
		End If
	End Function
	''' <summary>
	''' Mirror of MinX: the margin is added to the maximum and the largest value wins.
	''' </summary>
	Public Function MaxX(area As PlotArea, Optional IgnoreExtra As Boolean = False) As Single
		Dim BL As OutputPlotSeries
		If List.Count = 0 Then
			Return 0
		Else
			Dim mxx As Single = 0.0!
			Dim first As Boolean = True
			For Each BL In List
				If BL.IgnoreMinMax = False AndAlso BL.XData IsNot Nothing And BL.YData IsNot Nothing Then
					If BL.Type = OutputPlotSeries.SeriesTypeEnum.Line And Not BL.LineGraphOptions.SimpleLine Then
						If Not IgnoreExtra Then
							Dim tk As Single = BL.GetTk(area, BL.DeltaX, True)
							If first Then
								mxx = BL.XData.Max * BL.XMult + tk
								first = False
							Else
								If BL.XData.Max * BL.XMult + tk > mxx Then mxx = BL.XData.Max * BL.XMult + tk
							End If
						End If
					Else
						If first Then
							mxx = BL.XData.Max * BL.XMult
							first = False
						Else
							If BL.XData.Max * BL.XMult > mxx Then mxx = BL.XData.Max * BL.XMult
						End If
					End If
				End If
			Next
			Return mxx
		End If
	End Function
	''' <summary>
	''' Mirror of MinY over the Y maxima, with the margin added.
	''' </summary>
	Public Function MaxY(area As PlotArea, Optional IgnoreExtra As Boolean = False) As Single
		Dim BL As OutputPlotSeries
		If List.Count = 0 Then
			Return 0
		Else
			Dim mxy As Single = 0.0!
			Dim first As Boolean = True
			For Each BL In List
				If BL.IgnoreMinMax = False AndAlso BL.XData IsNot Nothing And BL.YData IsNot Nothing Then
					If BL.Type = OutputPlotSeries.SeriesTypeEnum.Line And Not BL.LineGraphOptions.SimpleLine Then
						If Not IgnoreExtra Then
							Dim tk As Single = BL.GetTk(area, BL.DeltaY, False)
							If first Then
								mxy = BL.YData.Max * BL.YMult + tk
								first = False
							Else
								If BL.YData.Max * BL.YMult + tk > mxy Then mxy = BL.YData.Max * BL.YMult + tk
							End If
						End If
					Else
						If first Then
							mxy = BL.YData.Max * BL.YMult
							first = False
						Else
							If BL.YData.Max * BL.YMult > mxy Then mxy = BL.YData.Max * BL.YMult
						End If
					End If
				End If
			Next
			Return mxy
		End If
	End Function
	''' <summary>
	''' Every series carrying the mark is counted, so duplicate marks all add to the total.
	''' </summary>
	Public Function CountMark(mark As Integer) As Integer
		Dim n As Integer = 0
		Dim p As OutputPlotSeries
		For Each p In List
			If p.mark = mark Then
				n = n + 1
			End If
		Next
		Return n
	End Function
	''' <summary>
	''' A mark of -1 matches any series; both interval ends are inclusive, so with 0 and 5 a datum
	''' of 5 is counted.
	''' </summary>
	Public Function CountCondition(dataIntervalMin As Single, dataIntervalMax As Single, Optional mark As Integer = -1) As Integer
		Dim n As Integer = 0
		For Each p As OutputPlotSeries In List
			If mark = -1 Or p.mark = mark Then
				If p.SeriesDatum <= dataIntervalMax And p.SeriesDatum >= dataIntervalMin Then
					n = n + 1
				End If
			End If
		Next
		Return n
	End Function
	''' <summary>
	''' Returns the first match in list order, or Nothing when no series has the mark.
	''' </summary>
	Public Function FindMark(mark As Integer) As OutputPlotSeries
		For Each p As OutputPlotSeries In List
			If p.mark = mark Then Return p
		Next
		Return Nothing
	End Function
End Class
