' Defines drawing tools that set up the TDBDrawingTool base with an elastic-line mode, a point
' count and their toolbar and menu items. When the plan-line tool completes, it turns the elastic
' line into plan lines that carry each offset's wall template, plumbing and axis distance, then
' clears the temporary state and refreshes the form. The wall-board frame tool restricts formats
' to frames, and the region tool asks for at least four points.
Imports System.Windows.Forms
Imports lang3dm

Public Class TDBDrawingToolLine
    Inherits TDBDrawingTool

    Public Sub New(ByVal obj_ As TDB, ByVal button_ As System.Windows.Forms.ToolStripButton, ByVal menuitem_ As System.Windows.Forms.ToolStripMenuItem, ByVal term_ As System.Windows.Forms.ToolStripMenuItem, ByVal close_ As System.Windows.Forms.ToolStripMenuItem, Optional ByVal nPoints As Integer = 0)
        ' Uses open-line mode; nPoints defaults to 0 and is passed through.
        MyBase.New(obj_, button_, menuitem_, nPoints, TDBElasticLine.ElasticLineMode.NewOpenLine, False, term_, close_)
    End Sub

End Class
Public Class TDBDrawingToolPlanLine
	Inherits TDBDrawingToolLineWithPlumbing
	Public Sub New(obj_ As TDB, button_ As ToolStripButton, menuitem_ As ToolStripMenuItem, term_ As ToolStripMenuItem, close_ As ToolStripMenuItem)
		MyBase.New(obj_, button_, menuitem_, term_, close_)
	End Sub

	Public Overrides Sub Completed()
		MyBase.Completed()
		Dim n0 As Integer = CType(Obj, TDBPlan).Lines.Count
		Dim nc As Integer = 0
		Dim walls As New PBWallCollection
		Dim noffs As Integer = Obj.ElasticLine.Offsets.Count
		' With no offsets this is an empty array.
		Dim templs(noffs - 1) As WallTemplate
		For i As Integer = 0 To noffs - 1
			templs(i) = CType(Obj.ElasticLine.Offsets(i).Format, WallTemplate)
		Next
		CType(Obj, TDBPlan).AddLine("temp", Obj.ElasticLine, True, Nothing, Nothing, False, False, walls, False, Nothing, Nothing, Nothing, templs)
		nc = CType(Obj, TDBPlan).Lines.Count - n0
		If nc > 0 Then
			Dim i As Integer = 0
			For n As Integer = CType(Obj, TDBPlan).Lines.Count - nc To CType(Obj, TDBPlan).Lines.Count - 1
				With CType(Obj, TDBPlan).Lines(n)
					.Format = Obj.ElasticLine.Offsets(i).Format
					.Plumbing = Obj.ElasticLine.Offsets(i).Plumbing
					.DisAx = Obj.ElasticLine.Offsets(i).DisAx
					' Lower lines inherit the same format, plumbing and axis distance as their
					' owner line.
					For Each lw As TDBPlanLine In .LowerLines
						lw.Format = .Format
						lw.Plumbing = .Plumbing
						lw.DisAx = .DisAx
					Next
					i += 1
				End With
			Next
		End If
		' Dividing runs before the elastic line and temporaries are cleared. The form is refreshed
		' before and after marking the model modified.
		CType(Obj, TDBPlan).ProcessPlanLinesToDivide()
		Obj.ElasticLine.Clear()
		Obj.RemoveTemps()
		Obj.RefreshForm()
		Obj.SetModified(False, False, False)
		Obj.RefreshForm()
	End Sub

	Public Overrides Function GetString() As String
		Return Language.GetFromDictionary("TDBDrawingToolPlanLine", "TDBDrawingToolPlanLine_Msg001")
	End Function

	Public Overrides Sub FormatChanged()
		' A format change is handled as a plumbing change.
		PlumbingChanged()
	End Sub
	Public Overrides Function GetFormatFilter() As formatType
		Return formatType.MasonryPanel
	End Function
	Public Overrides Function GetThickness() As Single
		Dim th As Single
		' With no format, the base thickness is used. Any format other than masonry is cast as a
		' reinforced-concrete template.
		If Format Is Nothing Then
			th = MyBase.GetThickness()
		Else
			If Format.FormatType = formatType.MasonryPanel Then
				th = CType(Format, MasonryWallTemplate).Thickness
			Else
				th = CType(Format, RCWallTemplate).Thickness
			End If
		End If
		Return th
	End Function

	Public Overrides Function Cursor() As System.Windows.Forms.Cursor
		Return ThemeManagementUI.CustomCursors.CursorDrawPlanLine
	End Function
End Class
Public MustInherit Class TDBDrawingToolWBFrame
	Inherits TDBDrawingToolLine
	Public Sub New(obj_ As TDB, button_ As ToolStripButton, menuitem_ As ToolStripMenuItem, term_ As ToolStripMenuItem, close_ As ToolStripMenuItem)
		MyBase.New(obj_, button_, menuitem_, term_, close_)
	End Sub
    Public Overrides Sub Completed()
        MyBase.Completed()
    End Sub
    Public Overrides Function GetString() As String
		Return Language.GetFromDictionary("TDBDrawingToolWBFrame", "TDBDrawingToolWBFrame_Msg001")
	End Function
	Public Overrides Function GetFormatFilter() As formatType
		Return formatType.Frame
	End Function
End Class
Public Class TDBDrawingToolRegion
	Inherits TDBDrawingTool

	Public Sub New(obj_ As TDB, button_ As ToolStripButton, menuitem_ As ToolStripMenuItem, term_ As ToolStripMenuItem, close_ As ToolStripMenuItem)
		MyBase.New(obj_, button_, menuitem_, 0, TDBElasticLine.ElasticLineMode.NewRegion, False, term_, close_)
	End Sub
	''' <summary>
	''' A region cannot be completed with fewer than 4 input points.
	''' </summary>
	Public Overrides Function MinPointsInput() As Integer
		Return 4
	End Function
End Class
