' Finishes a rectangle drawn on a plan and turns it into plan lines. Completed checks the
' rectangle, sets the winding of its corners from their relative positions, adds the points as
' plan lines, then copies each side's format, plumbing and DisAx onto the new lines and their
' lower lines. Thickness comes from the chosen wall template when one is set.
Imports System.Windows.Forms.ToolStripButton
Imports System.Windows.Forms.ToolStripMenuItem
Imports lang3dm.Language
Public Class TDBDrawingToolPlanLineRectangle
	Inherits TDBDrawingToolRectangleWithPlumbing

	Public Sub New(ByVal obj_ As TDB, ByVal button_ As System.Windows.Forms.ToolStripButton, ByVal menuitem_ As System.Windows.Forms.ToolStripMenuItem, ByVal term_ As System.Windows.Forms.ToolStripMenuItem, ByVal close_ As System.Windows.Forms.ToolStripMenuItem)
		MyBase.New(obj_, button_, menuitem_, term_, close_)
	End Sub


	''' <summary>
	''' Swaps corners 0↔1 and 2↔3, and side offsets 1↔3, to reverse the winding while keeping each
	''' side's settings with its points. It expects a closed rectangle of five points.
	''' </summary>
	Private Sub circulate_points()
		If Obj.ElasticLine.Points.Count <> 5 Then Error 200
		' Copy point 0 before slot 1 overwrites it, and offset 1 before slot 3 overwrites it.
		Dim tmpPoint As New TDBPoint(Obj.ElasticLine.Points(0))
		Dim tmpOffset As New LineOffset(Obj.ElasticLine.Offsets(1))
		Obj.ElasticLine.Points(0).Assign(Obj.ElasticLine.Points(1))
		Obj.ElasticLine.Offsets(1).CopyFrom(Obj.ElasticLine.Offsets(3))
		Obj.ElasticLine.Points(1) = tmpPoint
		Obj.ElasticLine.Offsets(3) = tmpOffset
		Dim tmpPoint2 As New TDBPoint(Obj.ElasticLine.Points(2))
		Obj.ElasticLine.Points(2).Assign(Obj.ElasticLine.Points(3))
		Obj.ElasticLine.Points(3) = tmpPoint2
		' Points(4) is pointed at the new corner 0, so the ring stays closed after the swaps.
		Obj.ElasticLine.Points(4) = Obj.ElasticLine.Points(0)
	End Sub


	''' <summary>
	''' The base completion runs first. The elastic line and temporaries are cleared on both
	''' branches, but only a real rectangle adds lines and is marked as modified.
	''' </summary>
	Public Overrides Sub Completed()
		MyBase.Completed()
		If Obj.ElasticLine.Points.IsRealRectangle() Then
			' The line count before AddLine is kept so the lines it appends can be told apart
			' afterwards.
			Dim c As Integer = DirectCast(Obj, TDBPlan).Lines.Count
			' Corners are swapped when corner 1 or corner 3 lies on the wrong side of corner 0.
			' For example, with p0=(0,0), p2=(10,10) and p1=(0,10), p1.y is above p0.y, so the
			' corners are swapped.
			If Obj.ElasticLine.Points(0).x < Obj.ElasticLine.Points(2).x Then
				If Obj.ElasticLine.Points(1).y > Obj.ElasticLine.Points(0).y Then
					circulate_points()
				ElseIf Obj.ElasticLine.Points(3).y > Obj.ElasticLine.Points(0).y Then
					circulate_points()
				End If
			Else

				If Obj.ElasticLine.Points(1).y < Obj.ElasticLine.Points(0).y Then
					circulate_points()
				ElseIf Obj.ElasticLine.Points(3).y < Obj.ElasticLine.Points(0).y Then
					circulate_points()
				End If
			End If
			Dim addedLines As TDBPlanLineCollection = Nothing
			DirectCast(Obj, TDBPlan).AddLine("temp", Obj.ElasticLine.Points, True, Nothing, Nothing, False, False, False, False, True, False, Nothing, Nothing, addedLines)
			Dim lc As Integer = DirectCast(Obj, TDBPlan).Lines.Count - c
			Dim lp As TDBPlanLine
			If lc > 0 Then
				Dim j As Integer = 0
				' The loop walks the last lc lines, and j pairs the k-th added line with offset k.
				For i As Integer = DirectCast(Obj, TDBPlan).Lines.Count - lc To DirectCast(Obj, TDBPlan).Lines.Count - 1
					lp = DirectCast(Obj, TDBPlan).Lines(i)
					lp.Format = Obj.ElasticLine.Offsets(j).Format
					lp.Plumbing = Obj.ElasticLine.Offsets(j).Plumbing
					lp.DisAx = Obj.ElasticLine.Offsets(j).DisAx

					j = j + 1
					' Lower lines take the settings of their parent line.
					For Each lpp As TDBPlanLine In lp.LowerLines
						lpp.Format = lp.Format
						lpp.Plumbing = lp.Plumbing
						lpp.DisAx = lp.DisAx

					Next
				Next

			End If
			Obj.ElasticLine.Clear()
			Obj.RemoveTemps()
			Obj.SetModified(False, False, False)
		Else
			ThemeManagementUI.ShowMessage.CustomBoxMsgs("TDBDrawingToolPlanLineRectangle_norettangle", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "3DMacro")
			Obj.ElasticLine.Clear()
			Obj.RemoveTemps()
		End If

	End Sub

	Public Overrides Function GetString() As String
		Return GetFromDictionary("TDBDrawingToolPlanLineRectangle", "TDBDrawingToolPlanLineRectangle_Msg001")

	End Function

	Public Overrides Sub FormatChanged()
		PlumbingChanged()
	End Sub
	''' <summary>
	''' Only masonry panel formats are offered to this tool.
	''' </summary>
	Public Overrides Function GetFormatFilter() As formatType
		Return formatType.MasonryPanel
	End Function

	''' <summary>
	''' With no format chosen, the base thickness is used. Otherwise the format is read as a
	''' WallTemplate.
	''' </summary>
	Public Overrides Function GetThickness() As Single
		If Format Is Nothing Then
			Return MyBase.GetThickness
		Else
			Return DirectCast(Format, WallTemplate).Thickness
		End If
	End Function

	Public Overrides Function Cursor() As System.Windows.Forms.Cursor
		Return ThemeManagementUI.CustomCursors.CursorDrawPlanLineRectangle

	End Function

End Class
