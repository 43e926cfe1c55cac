' Rebuilds the plan's snap points from its lines, reference lines, guide lines, floors and
' columns, and handles the plan-specific mouse modes and edits. SetMoveAndStretchMode reduces a
' multi-selection to the last-selected item of the first non-empty kind. When polyline stretching
' is on, it grows a line selection through ExtendSelection and the recursive do_extend_selection.
' It then records the edited objects in MultipleObjectCurrentlyEditing and hands them to
' ElasticLine. PointMoved, SelectionMoved and SelectionRotated mark the affected lines and columns
' as geometrically modified so their dependent data can be recalculated.
Imports BaseLyr.UtilBase
Imports ThemeManagementUI
Imports lang3dm

Partial Public Class TDBPlan
	Inherits TDB


	''' <summary>
	''' Updates snap point collection
	''' </summary>
	Public Overrides Sub UpdateSnaps()
		' removes previous vertex, antivertex and intersection snap points
		Dim i As Integer
		' The loop runs backwards so that removing by index does not shift the entries still to be
		' visited. Only Vertex, Intersection, MidPoint and Temp points are dropped; snap points of
		' any other type survive a rebuild.
		For i = SnapPoints.Count - 1 To 0 Step -1
			Dim sp As TDBSnapPoint = SnapPoints(i)
			If sp.Type = TDBSnapPoint.SnapPointTypes.Vertex Or sp.Type = TDBSnapPoint.SnapPointTypes.Intersection _
				Or sp.Type = TDBSnapPoint.SnapPointTypes.MidPoint Or sp.Type = TDBSnapPoint.SnapPointTypes.Temp Then
				SnapPoints.Remove(i)
			End If
		Next

		' vertex snap points
		Dim lin As TDBPlanLine, lin2 As TDBPlanLine, p As TDBPoint, gl As TDBGuideLine, ref As TDBReferenceLine, f As TDBFloor
		' Reference-line endpoints become snap targets only while reference lines are shown; the
		' same flag guards every reference-line block below.
		If model.showRefLines Then
			For Each ref In RefLines
				SnapPoints.Add(New TDBSnapPoint(Me, ref.p0, TDBSnapPoint.SnapPointTypes.Vertex, ref))
				SnapPoints.Add(New TDBSnapPoint(Me, ref.p1, TDBSnapPoint.SnapPointTypes.Vertex, ref))
			Next
		End If

		For Each lin In Lines
			SnapPoints.Add(New TDBSnapPoint(Me, lin.p0, TDBSnapPoint.SnapPointTypes.Vertex, lin))
			SnapPoints.Add(New TDBSnapPoint(Me, lin.p1, TDBSnapPoint.SnapPointTypes.Vertex, lin))
			' The midpoint is the average of the two endpoints, e.g. (0,0)-(4,2) gives (2,1).
			SnapPoints.Add(New TDBSnapPoint(Me, 0.5 * (lin.p0.x + lin.p1.x), 0.5 * (lin.p0.y + lin.p1.y), _
											TDBSnapPoint.SnapPointTypes.MidPoint, lin)) 'middle point

		Next

		' intersection snap points
		For Each lin In Lines
			For Each lin2 In Lines
				' Leaving the inner loop on reaching lin means each line is tested only against
				' lines before it, so every unordered pair is tested once: n lines give n(n-1)/2
				' tests, and the first line gives none.
				If lin Is lin2 Then Exit For
				p = lin.Intersects(lin2)
				If p IsNot Nothing Then
					SnapPoints.Add(New TDBSnapPoint(Me, p, TDBSnapPoint.SnapPointTypes.Intersection, lin))
				End If
			Next
		Next

		' intersection snap points (mixed structures)
		If model.UserInfo.MixedStructuresAddOn Then
			For Each lin In Lines
				For Each lin2 In Lines
					If lin Is lin2 Then Exit For
					' This is the same once-per-pair scan, but it uses MeanIntersects and runs
					' only with the mixed-structures add-on.
					p = lin.MeanIntersects(lin2)
					If p IsNot Nothing Then
						SnapPoints.Add(New TDBSnapPoint(Me, p, TDBSnapPoint.SnapPointTypes.Intersection, lin))
					End If
				Next
			Next
		End If

		' mean plan points (mixed structures)
		If model.UserInfo.MixedStructuresAddOn Then
			For Each lin In Lines
				' The two offset points at each end of the line are averaged, (a+b)*0.5, and the
				' result is added as an extra vertex at that end.
				p = New TDBPoint(lin.OffsetPoint0a)
				p.Sum(lin.OffsetPoint0b)
				p.MultiplyBy(0.5)
				SnapPoints.Add(New TDBSnapPoint(Me, p, TDBSnapPoint.SnapPointTypes.Vertex, lin))
				p = New TDBPoint(lin.OffsetPoint1a)
				p.Sum(lin.OffsetPoint1b)
				p.MultiplyBy(0.5)
				SnapPoints.Add(New TDBSnapPoint(Me, p, TDBSnapPoint.SnapPointTypes.Vertex, lin))
			Next
		End If

		' intersection with guide lines
		For Each lin In Lines
			For Each gl In GuideLines
				' Lines and guide lines are separate collections, so every line is tested against
				' every guide line with no pair skipping.
				p = lin.Intersects(gl)
				If p IsNot Nothing Then
					SnapPoints.Add(New TDBSnapPoint(Me, p, TDBSnapPoint.SnapPointTypes.Intersection, lin))
				End If
			Next
		Next

		' intersection of reference lines
		If model.showRefLines Then
			For Each ref In RefLines
				For Each ref2 In RefLines
					' The same early exit as for plan lines applies, so each pair of reference
					' lines is intersected once.
					If ref Is ref2 Then Exit For
					p = ref.Intersects(ref2)
					If p IsNot Nothing Then
						SnapPoints.Add(New TDBSnapPoint(Me, p, TDBSnapPoint.SnapPointTypes.Intersection, ref))
					End If
				Next
			Next
		End If

		' intersection with guide lines
		If model.showRefLines Then
			For Each ref In RefLines
				For Each gl In GuideLines
					p = ref.Intersects(gl)
					If p IsNot Nothing Then
						SnapPoints.Add(New TDBSnapPoint(Me, p, TDBSnapPoint.SnapPointTypes.Intersection, ref))
					End If
				Next
			Next
		End If


		'intersection with lines
		If model.showRefLines Then
			For Each ref In RefLines
				For Each lin In Lines
					p = ref.Intersects(lin)
					If p IsNot Nothing Then
						SnapPoints.Add(New TDBSnapPoint(Me, p, TDBSnapPoint.SnapPointTypes.Intersection, ref))
					End If
				Next
			Next
		End If

		' floor points (vertexes of floors)
		For Each f In Floors
			For Each p In f.Points
				' The floor itself is the owner of each of its vertex snaps.
				SnapPoints.Add(New TDBSnapPoint(Me, p, TDBSnapPoint.SnapPointTypes.Vertex, f))
			Next
		Next

		' columns
		For Each c As TDBColumn In Columns
			SnapPoints.Add(New TDBSnapPoint(Me, c.InsertionPoint, TDBSnapPoint.SnapPointTypes.Vertex, c))
		Next
	End Sub


	''' <summary> Generates snap points of the given type at the end points of the lines of the given plan </summary>
	''' <param name="p">Input plan</param>
	Public Sub GenerateSnaps(p As TDBPlan, type As TDBSnapPoint.SnapPointTypes)
		' The snaps are owned by this plan but come from another plan's line endpoints. They are
		' removed by UpdateSnaps only if the given type is one of the four types it clears.
		For Each lin As TDBPlanLine In p.Lines
			SnapPoints.Add(New TDBSnapPoint(Me, lin.p0.x, lin.p0.y, type, lin))
			SnapPoints.Add(New TDBSnapPoint(Me, lin.p1.x, lin.p1.y, type, lin))
		Next
	End Sub

	Public Sub ExtendLines(L1 As TDBPlanLine, L2 As TDBPlanLine)
		Dim b As Boolean
		' If the two segments already cross (tolerance 0.001), the user is warned and nothing is
		' changed.
		If SafeTDBPoint(BaseLyr.UtilBase.Intersection(L1.p0.point, L1.p1.point, L2.p0.point, L2.p1.point, b, 0.001)) IsNot Nothing Then
			ShowMessage.CustomBoxMsgs("TDBPlan_lineinters", MsgBoxStyle.Exclamation, "3DMacro")
			Exit Sub
		End If
		' Otherwise the crossing point of the two infinite lines is used; when none is found the
		' lines are left untouched.
		Dim p As TDBPoint = SafeTDBPoint(IntersectionExFict(L1.p0.point, L1.p1.point, L2.p0.point, L2.p1.point))
		If p Is Nothing Then Exit Sub
		' For each line, when IsAlignedWith does not return 1 for p against its segment, the
		' endpoint nearer to p is moved onto p. Example: L1 (0,0)-(2,0) and L2 (5,1)-(5,3) meet at
		' (5,0), so L1 becomes (0,0)-(5,0) and L2 becomes (5,0)-(5,3).
		If IsAlignedWith(p.point, L1.p0.point, L1.p1.point, 0.0001) <> 1 Then
			If DistanceBetween(p.point, L1.p0.point) < DistanceBetween(p.point, L1.p1.point) Then
				L1.p0.Assign(p)
			Else
				L1.p1.Assign(p)
			End If
			L1.ModifiedState.SetModifiedGeometry()
		End If
		If IsAlignedWith(p.point, L2.p0.point, L2.p1.point, 0.0001) <> 1 Then
			If DistanceBetween(p.point, L2.p0.point) < DistanceBetween(p.point, L2.p1.point) Then
				L2.p0.Assign(p)
			Else
				L2.p1.Assign(p)
			End If
			L2.ModifiedState.SetModifiedGeometry()
		End If
	End Sub

	''' <summary> Sets the normal mode </summary>
	Public Overrides Sub SetNormal()
		MyBase.SetNormal()
		UnselectAll()
	End Sub

	Public Overrides Sub SetPasteFormatMode(ByVal f As formatDescriptor)
		' The filter is backed up only when entering paste-format mode from another mode, so
		' repeated calls do not overwrite the first backup.
		If MouseMode <> TDBMouseMode.PasteFormat Then BackupFilter()
		MyBase.SetPasteFormatMode(f)
		UnselectAll()
	End Sub

	''' <summary> Sets the move and stretch mode </summary>
	Public Overrides Sub SetMoveAndStretchMode()
		' With nothing selected the mode is not entered at all.
		If SelectedLines.Count = 0 And SelectedFrames.Count = 0 And SelectedFloors.Count = 0 And SelectedColumns.Count = 0 Then Exit Sub

		' Lines take priority over frames, frames over floors, and floors over columns; only the
		' first non-empty kind is processed. When several items are selected, the last-selected
		' one is re-marked and re-added after UnselectAll.
		If SelectedLines.Count > 0 Then
			Dim lin As TDBPlanLine = SelectedLines(SelectedLines.Count - 1)
			If SelectedLines.Count > 1 Then ' if more than 1 it takes always the last one selected...
				UnselectAll()
				lin.selected = True
				SelectedLines.Add(lin)
			End If
		ElseIf SelectedFrames.Count > 0 Then
			Dim f As TDBFrame = SelectedFrames(SelectedFrames.Count - 1)
			If SelectedFrames.Count > 1 Then ' if more than 1 it takes always the last one selected...
				UnselectAll()
				f.selected = True
				SelectedFrames.Add(f)
			End If
		ElseIf SelectedFloors.Count > 0 Then
			Dim f As TDBFloor = SelectedFloors(SelectedFloors.Count - 1)
			If SelectedFloors.Count > 1 Then ' if more than 1 it takes always the last one selected...
				UnselectAll()
				f.selected = True
				SelectedFloors.Add(f)
			End If
		ElseIf SelectedColumns.Count > 0 Then
			Dim c As TDBColumn = SelectedColumns(SelectedColumns.Count - 1)
			If SelectedColumns.Count > 1 Then ' if more than 1 it takes always the last one selected...
				UnselectAll()
				c.selected = True
				SelectedColumns.Add(c)
			End If
		Else
			ShowMessage.ShowMsg(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg050"), vbExclamation, "3DMacro")
			Exit Sub
		End If

		' With polyline stretching on, lines sharing an endpoint with the selection join it, so
		' connected walls move together.
		If Me.MoveAndStretchPolylines Then
			Me.ExtendSelection()
		End If

		Dim showbox As Boolean = Not model.showLinesInWallEditingWarnings
		Dim userresp As ShowMessage.myMsgBoxResult = ShowMessage.myMsgBoxResult.Yes

		' EditedPlanLines is built after the extension, so it covers the connected lines as well.
		EditedPlanLines = New TDBPlanLineCollection
		For Each sl In SelectedLines
			EditedPlanLines.Add(New TDBPlanLine(sl))
		Next

		If SelectedLines.Count > 0 Then
			'idea: penso che in plan si debbano sommare mentre in elevation non sia il caso

			If (SelectedLines.Count = 1) Then ' one line
				If ((SelectedLines(0).PBWall IsNot Nothing) AndAlso (SelectedLines(0).PBWall.Wall IsNot Nothing) And
					SelectedLines(0).ModifiedState.NeedToAskBeforeEditGeometry) Then

					If (SelectedLines(0).VariousFormat) Then
						If Not showbox Then model.showLinesInWallEditingWarnings = Not showbox
					Else
						If Not showbox Then model.showLinesInWallEditingWarnings = Not showbox
					End If
				End If
			Else
				'count how many lines will be modified by the editing
				Dim cww As Integer = 0
				' This counts the selected lines that have a wall and whose modified state
				' requires asking before a geometry edit.
				For Each pl As TDBPlanLine In SelectedLines
					If (pl.PBWall IsNot Nothing) AndAlso (pl.PBWall.Wall IsNot Nothing) And pl.ModifiedState.NeedToAskBeforeEditGeometry Then
						cww = cww + 1
					End If
				Next
				If cww > 0 Then
					If Not showbox Then model.showLinesInWallEditingWarnings = Not showbox
				End If
			End If
			'end idea
			If userresp <> ShowMessage.myMsgBoxResult.Cancel Then
				'prepare openings for replacement in selected lines
				If SelectedLines.Count = 1 Then ' one line
					' A single line prepares its openings only when it has some, whereas with
					' several lines every line is prepared.
					If SelectedLines(0).HasOpenings Then
						SelectedLines(0).PrepareOpeningsForReplacement()
					End If
				Else
					For i = 0 To SelectedLines.Count - 1
						SelectedLines(i).PrepareOpeningsForReplacement()
					Next
				End If

				showbox = Not model.showLinesInWallEditingWarnings
				userresp = ShowMessage.myMsgBoxResult.Yes

				If SelectedLines.Count = 1 Then ' one line
					If ((Not showbox) AndAlso SelectedLines(0).HasCorrespondingLines) Then
						model.showCorrespondingLinesEditingWarnings = Not showbox
					End If
				Else
					Dim cww As Integer = 0
					For Each pl As TDBPlanLine In SelectedLines
						If pl.HasCorrespondingLines Then
							cww = cww + 1
						End If
						' As soon as more than one line has corresponding lines, the rest of the
						' count is skipped.
						If cww > 1 Then
							If Not showbox Then model.showCorrespondingLinesEditingWarnings = Not showbox
							GoTo jumpwallfrommodified
						End If
					Next
					If cww > 0 Then
						If Not showbox Then model.showCorrespondingLinesEditingWarnings = Not showbox
					End If
				End If

jumpwallfrommodified:

				If userresp <> ShowMessage.myMsgBoxResult.Cancel Then
					' The selected line objects themselves are stored here, not new line objects,
					' and ElasticLine is then set from the same selection.
					MultipleObjectCurrentlyEditing = New TDBObjectCollection ' globale: riferimento agli oggetti originali
					For Each lin In SelectedLines
						MultipleObjectCurrentlyEditing.Add(lin)
					Next

					ElasticLine.SetFrom(SelectedLines)

					'ok this function calculates automatically on the basis of the
					'selecte dpoints
					CoordinateContainerControl.CheckValidTool()
				Else
					Exit Sub
				End If
			Else
				Exit Sub
			End If
		ElseIf SelectedFrames.Count > 0 Then

			If SelectedFrames.Count = 1 Then ' one frame
				' A single frame on a wall that needs confirmation asks a yes/no question naming
				' the wall Id; No leaves the mode without editing.
				If (SelectedFrames(0).PBWall.Wall IsNot Nothing) And SelectedFrames(0).ModifiedState.NeedToAskBeforeEditGeometry Then
					Dim Mb As MsgBoxResult
					Mb = ShowMessage.CustomBoxMsgs("TDBPlan_editframe", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "3DMacro", SelectedFrames(0).PBWall.Wall.Id)
					If Mb = MsgBoxResult.No Then Exit Sub
				End If
				MultipleObjectCurrentlyEditing = New TDBObjectCollection
				MultipleObjectCurrentlyEditing.Add(SelectedFrames(0))
			Else
				Dim cww As Integer = 0
				For Each pl As TDBFrame In SelectedFrames
					If ((pl.PBWall.Wall IsNot Nothing) And pl.ModifiedState.NeedToAskBeforeEditGeometry) Then cww = cww + 1
				Next
				' If every frame needs confirmation, one question is asked and No aborts. If only
				' some do, No deselects just those frames and keeps the rest, e.g. three frames
				' with one needing confirmation leaves two.
				If cww = SelectedFrames.Count Then
					Dim mb As MsgBoxResult = ShowMessage.CustomBoxMsgs("TDBPlan_editframes1", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "3DMacro")
					If mb = MsgBoxResult.No Then Exit Sub
				ElseIf cww > 0 Then
					Dim mb As MsgBoxResult = ShowMessage.CustomBoxMsgs("TDBPlan_editframes2", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "3DMacro", cww)
					If mb = MsgBoxResult.No Then
						For i As Integer = SelectedFrames.Count - 1 To 0 Step -1
							Dim curframe As TDBFrame = SelectedFrames(i)
							If (curframe.PBWall.Wall IsNot Nothing) And curframe.ModifiedState.NeedToAskBeforeEditGeometry Then
								SelectedFrames(i).selected = False
								SelectedFrames.Remove(i)
							End If
						Next
					End If
				End If
			End If

			' The collection is rebuilt here because frames may have been removed from the
			' selection above.
			MultipleObjectCurrentlyEditing = New TDBObjectCollection
			For Each fr In SelectedFrames
				MultipleObjectCurrentlyEditing.Add(fr)
			Next

			ElasticLine.SetFrom(SelectedFrames)

			Exit Sub
		ElseIf SelectedFloors.Count > 0 Then
			MultipleObjectCurrentlyEditing = New TDBObjectCollection
			MultipleObjectCurrentlyEditing.Add(SelectedFloors(0))
			' Only the first selected floor is edited. With stretching on, the rectangle
			' constraint set, and a floor that is not a rectangle within 0.1, polyline editing is
			' forced. With stretching off, the mode follows the floor's shape. Otherwise the
			' current mode is left as it is.
			If Me.MoveAndStretchPolylines And Me.RectangleConstraint And Not SelectedFloors(0).IsRectangle(0.1) Then
				CoordinateContainerControl.SetEditPolylineMode()
			ElseIf Not Me.MoveAndStretchPolylines Then
				If SelectedFloors(0).IsRectangle Then
					CoordinateContainerControl.SetEditRectangleMode()
				Else
					CoordinateContainerControl.SetEditPolylineMode()
				End If
			End If
			If SelectedFloors(0).IsRectangle Then
				CoordinateContainerControl.EnableEditingForRectangle()
			Else
				CoordinateContainerControl.EnableEditingForPolygon()
			End If
			ElasticLine.SetFrom(SelectedFloors(0))
			Exit Sub
		ElseIf SelectedColumns.Count > 0 Then
			MultipleObjectCurrentlyEditing = New TDBObjectCollection
			For Each sc In SelectedColumns
				MultipleObjectCurrentlyEditing.Add(sc)
			Next

			ElasticLine.SetFrom(SelectedColumns)

			' Columns can only be moved and rotated.
			CoordinateContainerControl.EnableOnlyMoveAndRotate()
			Exit Sub
		Else
			ShowMessage.ShowMsg(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg052"), vbExclamation, "3DMacro")
		End If
	End Sub

	Public Overrides Sub CollapseSide()

	End Sub

	Public Overrides Sub ShowSide()

	End Sub

	''' <summary> for each selected line try to extend it if there are lines that have an end point near to one of the extremes</summary>
	Public Sub ExtendSelection()
		Dim sl As TDBPlanLine
		' The loop bound is read once, so only the lines selected beforehand are used as seeds;
		' lines added during the loop are explored by the recursion instead.
		For i As Integer = 0 To SelectedLines.Count - 1
			sl = SelectedLines(i)
			Me.do_extend_selection(sl)
		Next
	End Sub

	''' <summary>
	''' Saves the selection, extends it, then unselects the whole extended set, collects it, and
	''' restores the original selection. The returned collection holds every line of the extended
	''' set, including the original ones.
	''' </summary>
	Public Function TryExtendSelection() As TDBPlanLineCollection
		Dim selected As New TDBPlanLineCollection
		For Each pl As TDBPlanLine In Me.SelectedLines
			selected.Add(pl)
		Next
		Me.ExtendSelection()
		Dim toAdd As New TDBPlanLineCollection
		For Each pls As TDBPlanLine In Me.SelectedLines
			pls.Selected = False
			toAdd.Add(pls)
		Next
		Me.SelectedLines.Clear()
		For Each pl As TDBPlanLine In selected
			pl.Selected = True
			Me.SelectedLines.Add(pl)
		Next
		Return toAdd 'returns the line collection that should be removed from the selection by the caller function
	End Function


	''' <summary>
	''' This is a depth-first flood over lines sharing an endpoint within 0.01. Each line is marked
	''' Selected before the recursive call, which stops it being revisited and ensures the recursion
	''' ends. Example: for a chain A-B-C with A selected, B is added, and the call from B adds C.
	''' </summary>
	Private Sub do_extend_selection(ByVal l As TDBPlanLine)
		Dim prec As Single = 0.01

		For Each p As TDBPlanLine In Lines
			If Not p.Selected Then
				If (DistanceBetween(p.p0.Point, l.p0.Point) < prec) Or
					(DistanceBetween(p.p1.Point, l.p0.Point) < prec) Or
					(DistanceBetween(p.p0.Point, l.p1.Point) < prec) Or
					(DistanceBetween(p.p1.Point, l.p1.Point) < prec) Then
					p.Selected = True
					Me.SelectedLines.Add(p)
					Do_extend_selection(p)
				End If
			End If
		Next
	End Sub

	Public Overrides Sub PointMoved(ByVal p As TDBPoint)
		' While a floor rectangle is being edited, the selected lines are marked. Otherwise the
		' lines whose endpoint is this very point object, compared by reference, are marked, and
		' the same is done recursively for each linked point.
		If Elasticline IsNot Nothing AndAlso Elasticline.Rectangleedit Then
			'When we edit a FloorRectangle, then the lines that should be recalculated are the selected lines
			For Each sl As TDBPlanLine In Me.SelectedLines
				sl.ModifiedState.SetModifiedGeometry()
			Next
		Else
			For Each l As TDBPlanLine In Lines
				If l.p0 Is p Then
					l.ModifiedState.SetModifiedGeometry()
				End If
				If l.p1 Is p Then
					l.ModifiedState.SetModifiedGeometry()
				End If
			Next
			If Not (p.LinkedPoints Is Nothing) Then
				For Each pl As TDBPoint In p.LinkedPoints
					Me.PointMoved(pl)
				Next
			End If
		End If
	End Sub

	Public Overrides Sub SelectionMoved(ByVal dx As Single, ByVal dt As Single)
		' Only the flags are set here; the offsets are not used.
		For Each l As TDBPlanLine In SelectedLines
			l.ModifiedState.SetModifiedGeometry()
		Next
		For Each c As TDBColumn In SelectedColumns
			c.ModifiedState.SetModifiedGeometry()
		Next
	End Sub

	Public Overrides Sub SelectionRotated(ByVal angle As Single)
		For Each c As TDBColumn In SelectedColumns
			' A column on a principal axis is first converted to a bias angle (axis3 to 0, axis2
			' to 90), and then the rotation is added. Example: an axis2 column rotated by 30 ends
			' up biased at 120. An already biased column simply accumulates the angle.
			If c.Orientation = Frame.SectionOrientationEnum.axis3 Then
				c.Bias = 0
			End If
			If c.Orientation = Frame.SectionOrientationEnum.axis2 Then
				c.Bias = 90
			End If
			c.Orientation = Frame.SectionOrientationEnum.biased
			c.Bias += angle
			c.ModifiedState.SetModifiedGeometry()
		Next
	End Sub


End Class
