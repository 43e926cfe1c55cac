' Navigates between storeys in a plan collection, keeps plan lines, floors and columns consistent
' while they are edited, and draws level markers on the plan. PlanUp and PlanDown find
' neighbouring plans by reference in an ordered collection, and UpdateLowerLevelGhostLines uses
' PlanDown to push this plan's lines onto the storey below as ghost copies. The two end levels of
' a line are read and written through GetP0Level/GetP1Level and SetP0Level/SetP1Level, which go
' either to the line's own fields or to its trace's tympanum polyline; CorrectTympanums uses them
' to pull ends back between LowerLevel and Level. The editing hooks work on the shared
' MultipleObjectCurrentlyEditing list and the selection and highlight state.
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Accessibility

Imports PlasticSCSharp2
Imports BaseLyr
Imports Daltara2.Application
Imports System.Windows.Forms

Partial Public Class TDBPlan
    Inherits TDB

    ''' <summary>
    ''' Returns the entry just after this plan in _plans, matched by reference. The scan stops at
    ''' Count - 2, so the last entry, a plan not in the collection and a Nothing collection all give
    ''' Nothing; with three plans, the one at index 1 returns index 2.
    ''' </summary>
    Public Function PlanUp(Optional ByVal _plans As TDBPlanCollection = Nothing) As TDBPlan
        If _plans Is Nothing Then
            Return Nothing
        Else
            For i As Integer = 0 To _plans.Count - 2
                If _plans.TDBPlanCollection(i) Is Me Then
                    Return _plans.TDBPlanCollection(i + 1)
                End If
            Next
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Mirror of PlanUp. The scan starts at index 1, so the first entry has no plan below it and
    ''' gets Nothing.
    ''' </summary>
    Public Function PlanDown(Optional ByVal _plans As TDBPlanCollection = Nothing) As TDBPlan
        If _plans Is Nothing Then
            Return Nothing
        Else
            For i As Integer = 1 To _plans.Count - 1
                If _plans.TDBPlanCollection(i) Is Me Then
                    Return _plans.TDBPlanCollection(i - 1)
                End If
            Next
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' True as soon as any line other than Except is attached to pbwall by reference; passing
    ''' Except makes the answer ignore that one line's own attachment.
    ''' </summary>
    Public Function HasLines(ByVal pbwall As PBWall, Optional ByVal Except As TDBPlanLine = Nothing) As Boolean
        For Each L As TDBPlanLine In Lines
            If (Not (L Is Except)) AndAlso (L.PBWall Is pbwall) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Counts down from the end so that, should a removal shrink the list, the indices not yet
    ''' visited stay valid.
    ''' </summary>
    Private Sub remove_invalid_planlines()
        For i As Integer = Me.MultipleObjectCurrentlyEditing.Count - 1 To 0 Step -1
            If Me.MultipleObjectCurrentlyEditing(i).Type = TDBObject.TDBObjectType.PlanLine Then
                If Me.MultipleObjectCurrentlyEditing(i).MarkedAsInvalid Then
                    Me.RemovePlanLine(CType(Me.MultipleObjectCurrentlyEditing(i), TDBPlanLine), False)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Invalid plan lines are reset in place rather than removed, so the list is not changed and
    ''' For Each can be used.
    ''' </summary>
    Private Sub reset_invalid_planlines()
        For Each item As TDBObject In Me.MultipleObjectCurrentlyEditing
            If item.Type = TDBObject.TDBObjectType.PlanLine Then
                If item.MarkedAsInvalid Then
                    CType(item, TDBPlanLine).Reset()
                End If
            End If
        Next
    End Sub

    Private Sub reset_invalid_floors()
        For Each item As TDBObject In Me.MultipleObjectCurrentlyEditing
            If item.Type = TDBObject.TDBObjectType.Floor Then
                If item.MarkedAsInvalid Then
                    CType(item, TDBFloor).Reset()
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Geometry is rebuilt only in move-and-stretch mode. The branch is chosen from the type of
    ''' entry 0, so the list must be non-empty and is treated as holding one kind of object; for
    ''' floors and columns only entry 0 is updated.
    ''' </summary>
    Public Overrides Sub EditingInProgress()
        If MouseMode = TDBMouseMode.MoveAndStretch Then
            Select Case Me.MultipleObjectCurrentlyEditing(0).Type()
                Case TDBObject.TDBObjectType.PlanLine
                    For Each pl As TDBPlanLine In Me.MultipleObjectCurrentlyEditing
                        ' Offsets first, then the arrow and openings, which are placed from the
                        ' line's updated geometry.
                        pl.SetOffsets(False)
                        pl.UpdateArrow()
                        pl.ReplaceOpenings()
                    Next

                Case TDBObject.TDBObjectType.Floor
                    Dim f As TDBFloor = CType(Me.MultipleObjectCurrentlyEditing(0), TDBFloor)
                    ' Points are rebuilt from the user-entered vertices, with the rectangle flag
                    ' taken from ElasticLine.
                    f.Points = process_floor_vertices(f.UserPoints, ElasticLine.IsRectangle)
                    f.UpdateGCentre()
                    If f.Texture IsNot Nothing Then
                        f.Texture.UpdateArrow()
                    End If
                    ' Edges are rewired as a closed ring: edge i joins point i and point i+1, and
                    ' the last edge wraps to point 0. With 4 points that gives 0-1, 1-2, 2-3 and
                    ' 3-0; Edges must have at least as many entries as Points.
                    Dim k As Integer
                    For i As Integer = 0 To f.Points.Count - 1
                        If i < f.Points.Count - 1 Then
                            k = i + 1
                        Else
                            k = 0
                        End If
                        f.Edges(i).p0 = f.Points(i)
                        f.Edges(i).p1 = f.Points(k)
                    Next
                Case TDBObject.TDBObjectType.Column
                    CType(Me.MultipleObjectCurrentlyEditing(0), TDBColumn).UpdatePolygons()
            End Select
        End If
        ' The picture box is repainted in every mouse mode, not only while stretching.
        Me.PictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' Priority is column, then line, then floor: only the first highlighted object found becomes
    ''' the sole selection and the plan enters move-and-stretch mode. With nothing highlighted
    ''' nothing changes.
    ''' </summary>
    Public Overrides Sub MouseDoubleClick()
        If HighlightedColumn IsNot Nothing Then
            UnselectAll()
            SelectedColumns.Add(HighlightedColumn)
            Me.SetMoveAndStretchMode()
            UpdateMouseModeButtons()
        ElseIf HighlightedLine IsNot Nothing Then
            UnselectAll()
            SelectedLines.Add(HighlightedLine)
            Me.SetMoveAndStretchMode()
            UpdateMouseModeButtons()
        ElseIf HighlightedFloor IsNot Nothing Then
            UnselectAll()
            SelectedFloors.Add(HighlightedFloor, False)
            Me.SetMoveAndStretchMode()
            UpdateMouseModeButtons()
        End If
    End Sub

    Public Sub UpdateWallAssociation()
        For Each PL As TDBPlanLine In Lines
            Dim w As PBWall = PL.PBWall
        Next
    End Sub

    ''' <summary>
    ''' Clears the trace and wall links and puts the format flag and mesh operation back to their
    ''' defaults.
    ''' </summary>
    Public Sub DetachPlanLineFromWall(ByVal l As TDBPlanLine)
        l.Trace = Nothing
        l.PBWall = Nothing
        l.VariousFormat = False
        l.MeshOperation = BaseLyr.MeshOperationType.Normal
    End Sub
    ''' <summary>
    ''' Format is ignored here; the form is only refreshed.
    ''' </summary>
    Public Overrides Sub ShowOnly(ByVal Format As formatType)
        RefreshForm()
    End Sub
    Public Overrides Sub BackupFilter()
    End Sub
    Public Overrides Sub RestoreFilter()
    End Sub
    ''' <summary>
    ''' RestoreFilter is empty in this class, so here only the base disposal has an effect.
    ''' </summary>
    Public Overrides Sub FormatContainerDisposed()
        MyBase.FormatContainerDisposed()
        RestoreFilter()
    End Sub

    Public Overrides Sub RemoveGuideLines(ByVal gc As TDBGuideLineCollection)
        MyBase.RemoveGuideLines(gc)
        If gc.Count = 1 Then
            Dim parms As Object() = New Object() {gc(0)}
        ElseIf gc.Count > 1 Then 'group of glines
            Dim parms(0) As Object
            For Each gl As TDBGuideLine In gc
                parms(0) = gl
            Next
        End If
    End Sub

    Public Sub UpdateLowerLevelGhostLines(Optional ByVal _plans As TDBPlanCollection = Nothing)
        ' All lower-plan ghosts are rebuilt from scratch. Lines and ghosts of this plan are copied
        ' down, except those with both ends within 0.5 of a line that already exists below. This
        ' plan's own ghosts are carried too, so ghosts cascade down through storeys. With no plan
        ' collection, or no plan below this one in it, nothing is done.
        Dim lowerplan As TDBPlan = PlanDown(_plans)
        If lowerplan Is Nothing Then Exit Sub
        Dim tolerance As Single = 0.5
        ' Assigning a new collection drops whatever ghosts the lower plan held before.
        lowerplan.GhostLines = New TDBPlanLineCollection
        For Each pl As TDBPlanLine In Lines
            Dim fg As TDBPlanLine
            For i As Integer = 0 To lowerplan.Lines.Count - 1
                fg = lowerplan.Lines.TDBPlanLineCollection(i)
                ' And evaluates both IsOn tests; a line is skipped only when both of its ends lie
                ' on the same lower line.
                If (pl.p0.IsOn(fg, tolerance) And pl.p1.IsOn(fg, tolerance)) Then
                    GoTo skip_pl
                End If
            Next
            ' The copy is reparented to the lower plan before it is added there.
            fg = New TDBPlanLine(pl)
            fg.SetParent(lowerplan)
            lowerplan.GhostLines.Add(fg)
            ' The copies get their own model-plane points so later edits don't move the source
            ' line's points; a line with none gives a copy with none. The wall reference is
            ' shared, not copied.
            If pl.ModelPlanePoint0 IsNot Nothing Then fg.ModelPlanePoint0 = New TDBPoint(pl.ModelPlanePoint0)
            If pl.ModelPlanePoint1 IsNot Nothing Then fg.ModelPlanePoint1 = New TDBPoint(pl.ModelPlanePoint1)
            fg.PBWall = pl.PBWall
            fg.IsGhost = True
skip_pl:
        Next
        ' Carrying this plan's own ghosts is what lets a line show several storeys down.
        If Me.GhostLines IsNot Nothing Then
            For Each pl As TDBPlanLine In Me.GhostLines
                Dim fg As TDBPlanLine
                ' Only the real lines of the lower plan are tested, not the ghosts added in the
                ' first pass, so a ghost matching one of this plan's lines is still copied.
                For i As Integer = 0 To lowerplan.Lines.Count - 1
                    fg = lowerplan.Lines.TDBPlanLineCollection(i)
                    If pl.p0.IsOn(fg, 0.5) And pl.p1.IsOn(fg, 0.5) Then
                        GoTo skip_gl
                    End If
                Next
                fg = New TDBPlanLine(pl)
                fg.SetParent(lowerplan)
                lowerplan.GhostLines.Add(fg)
                If pl.ModelPlanePoint0 IsNot Nothing Then fg.ModelPlanePoint0 = New TDBPoint(pl.ModelPlanePoint0)
                If pl.ModelPlanePoint1 IsNot Nothing Then fg.ModelPlanePoint1 = New TDBPoint(pl.ModelPlanePoint1)
                fg.PBWall = pl.PBWall
                fg.IsGhost = True
skip_gl:
            Next
        End If
    End Sub

    ''' <summary>
    ''' Follows the same column, line, floor priority as MouseDoubleClick. For a line, the current
    ''' format type picks which of its three format sets is returned: Frame gives FormatFrame,
    ''' Foundation gives Foundation, any other gives Format. Nothing is returned when nothing is
    ''' highlighted.
    ''' </summary>
    Public Overrides Function HighlightedObjectFormat() As PastableFormat
        If HighlightedColumn IsNot Nothing Then
            Return HighlightedColumn.Format
        ElseIf HighlightedLine IsNot Nothing Then
            If CurrentFormat.Format.FormatType = formatType.Frame Then
                Return HighlightedLine.FormatFrame
            ElseIf CurrentFormat.Format.FormatType = formatType.Foundation Then
                Return HighlightedLine.Foundation
            Else
                Return HighlightedLine.Format
            End If
        ElseIf HighlightedFloor IsNot Nothing Then
            Return HighlightedFloor.Format
        End If
        Return Nothing
    End Function

    Public Overrides Sub FormatEditedByFENSALIX(ByVal objects As TDBObjectCollection, ByVal format As PastableFormat)
        ' A Nothing or empty collection returns at once, so nothing is applied and the plan is not
        ' marked modified.
        If Not (objects Is Nothing OrElse objects.Count = 0) Then
            MyBase.FormatEditedByFENSALIX(objects, format)
            For Each layobject As TDBObject In objects
                ' After the base applies the format, each plan line recomputes its offsets and
                ' flags its geometry as modified; other object types get no extra step.
                If layobject.Type() = TDBObject.TDBObjectType.PlanLine Then
                    With CType(layobject, TDBPlanLine)
                        .SetOffsets(False)
                        .ModifiedState.SetModifiedGeometry(0)
                    End With
                End If
            Next
            ' The plan is marked modified once for the whole batch.
            SetModified(False, False, False)
        End If
    End Sub

    Public Overrides Function ShowGuidelines() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Pen and brush colours come from where lev0 lies against this storey, with e = 1 as
    ''' tolerance. The lower bound is the level of the storey below, or the model's base level when
    ''' there is none.
    ''' </summary>
    Public Sub DrawLevel(ByVal gr As Graphics, ByVal x0 As Single, ByVal y0 As Single, ByVal lev0 As Single, ByVal pl As TDBPlanLine, Optional ByVal IsOnColumn As Boolean = False)
        Dim e As Single = 1
        Dim LowerLevel As Single = model.BaseLevel
        If FloorLevel.LevelDown Is Nothing = False Then LowerLevel = FloorLevel.LevelDown.Level
        ' Outside the storey band by more than 1 always gives the error colours. With Level 300
        ' and lower level 0, lev0 320 or -5 lands here.
        If lev0 > Level + e Or lev0 < LowerLevel - e Then
            Adopt(PlanLineLevelTympErrorPen, PlanLineLevelPenRW)
            Adopt(Me.PlanLineLevelTympErrorBrush)
        ElseIf lev0 < Level - e Or lev0 > Level + e Then
            If (Not pl Is Nothing) AndAlso pl.IsTympanumEditable Then
                Adopt(PlanLineLevelTympPen, PlanLineLevelPenRW)
                If (pl IsNot Nothing AndAlso (pl.Highlighted Or pl.Selected)) Then
                    Adopt(PlanLineLevelTympBrush)
                Else
                    Adopt(Brushes.Gray)
                End If
            Else
                If IsOnColumn Then
                    Adopt(PlanLineLevelTympPen, PlanLineLevelPenRW)
                    If (pl IsNot Nothing AndAlso (pl.Highlighted Or pl.Selected)) Then
                        Adopt(PlanLineLevelTympBrush)
                    Else
                        Adopt(Brushes.Gray)
                    End If
                Else
                    Adopt(PlanLineLevelTympErrorPen, PlanLineLevelPenRW)
                    Adopt(Me.PlanLineLevelTympErrorBrush)
                End If
            End If
        Else
            ' lev0 is within 1 of Level. A line that is neither tympanum-editable nor on a column
            ' draws no marker at all.
            If Not pl Is Nothing AndAlso Not pl.IsTympanumEditable AndAlso Not IsOnColumn Then
                Return
            Else
                Adopt(PlanLineLevelPen, PlanLineLevelPenRW)
                If (pl IsNot Nothing AndAlso (pl.Selected Or pl.Highlighted)) Then
                    Adopt(IDBrush)
                Else
                    Adopt(Brushes.Gray)
                End If
            End If
        End If
        ' Marker diameter is 25 drawing units, halved to 12.5 for columns.
        Dim lpRadius As Single = 25
        If (IsOnColumn) Then
            lpRadius = 0.5 * lpRadius
        End If
        ' The two white quarters and the two quarters in Brush alternate round the circle, then
        ' the outline and a vertical divider go on top.
        gr.FillPie(Brushes.White, x0 - lpRadius / 2, y0 - lpRadius / 2, lpRadius, lpRadius, 90, 90)
        gr.FillPie(Brushes.White, x0 - lpRadius / 2, y0 - lpRadius / 2, lpRadius, lpRadius, 270, 90)
        gr.FillPie(Brush, x0 - lpRadius / 2, y0 - lpRadius / 2, lpRadius, lpRadius, 0, 90)
        gr.FillPie(Brush, x0 - lpRadius / 2, y0 - lpRadius / 2, lpRadius, lpRadius, 180, 90)
        gr.DrawEllipse(Pen, x0 - lpRadius / 2, y0 - lpRadius / 2, lpRadius, lpRadius)
        gr.DrawLine(Pen, x0, y0 - lpRadius / 2, x0, y0 + lpRadius / 2)

        ' Label is the formatted level followed by " cm".
        Dim frm As String = Trim(UtilBase.FormatStd(lev0)) & " cm"
        ' Text starts just past the circle with a gap of a tenth of the diameter: with diameter
        ' 25, x3 = x0 + 12.5 + 2.5 = x0 + 15.
        Dim x3 As Single = x0 + (lpRadius / 2) + (lpRadius) * 0.1

        ' The prepended scale cancels the view scale factor and flips Y back so text is drawn
        ' upright; positions are therefore multiplied by ScaleFactor and Y is negated.
        Dim MatrixBackup As Drawing2D.Matrix = gr.Transform
        gr.ScaleTransform(1 / PictureBox.View.ScaleFactor, -1 / PictureBox.View.ScaleFactor, MatrixOrder.Prepend)
        Dim sz As SizeF = gr.MeasureString(frm, IDFontS, New PointF(PictureBox.View.ScaleFactor * x3, -PictureBox.View.ScaleFactor * y0), BaseMain.sfLeftDown)
        ' Four white copies offset by one unit diagonally form a halo so the label reads over
        ' other lines.
        gr.DrawString(frm, IDFontS, Brushes.White, PictureBox.View.ScaleFactor * x3 + 1, -PictureBox.View.ScaleFactor * y0 + 1, BaseMain.sfLeftDown)
        gr.DrawString(frm, IDFontS, Brushes.White, PictureBox.View.ScaleFactor * x3 + 1, -PictureBox.View.ScaleFactor * y0 - 1, BaseMain.sfLeftDown)
        gr.DrawString(frm, IDFontS, Brushes.White, PictureBox.View.ScaleFactor * x3 - 1, -PictureBox.View.ScaleFactor * y0 + 1, BaseMain.sfLeftDown)
        gr.DrawString(frm, IDFontS, Brushes.White, PictureBox.View.ScaleFactor * x3 - 1, -PictureBox.View.ScaleFactor * y0 - 1, BaseMain.sfLeftDown)
        gr.DrawString(frm, IDFontS, Brush, PictureBox.View.ScaleFactor * x3, -PictureBox.View.ScaleFactor * y0, BaseMain.sfLeftDown)
        ' Transform returns a copy of the matrix, so the backup can be disposed once it has been
        ' assigned back.
        gr.Transform = MatrixBackup
        MatrixBackup.Dispose()

        ' The underline runs from the circle's left edge to the end of the label, with the
        ' measured width divided by ScaleFactor to return to drawing units.
        gr.DrawLine(Pen, x0 - lpRadius / 2, y0, x3 + sz.Width / PictureBox.View.ScaleFactor, y0)
    End Sub
    Public Function PlanLinesShowed() As Boolean
        Return True
    End Function

    Public Overrides Property ColorCriterion() As ColorCriteria
        Get
            Return MyBase.ColorCriterion
        End Get
        Set(ByVal Value As ColorCriteria)
            MyBase.ColorCriterion = Value
        End Set
    End Property

    ''' <summary>
    ''' Collects every line with an end within 0.01 of p. ElseIf adds a line only once even when
    ''' both ends coincide with p.
    ''' </summary>
    Public Overrides Function FindLinesInPoint(ByVal p As TDBPoint) As TDBObjectLineCollection
        Dim res As New TDBObjectLineCollection
        Dim tolerance As Single = 0.01
        For Each L As TDBPlanLine In Lines
            If L.p0.IsCoincidentWith(p, tolerance) Then
                res.Add(L)
            ElseIf L.p1.IsCoincidentWith(p, tolerance) Then
                res.Add(L)
            End If
        Next
        Return res
    End Function

    Public Overrides Sub StartAutoGuideline(ByVal x As Single, ByVal y As Single)
        MyBase.StartAutoGuideline(x, y)
        ' With auto guidelines off only the base behaviour runs and no refresh is made here.
        If Me.model.AutoGuideLines Then
            Dim p As New TDBPoint(x, y, 0, False)
            Dim lc As TDBObjectLineCollection = FindLinesInPoint(p)
            Dim dl As TDBDirectionLine
            For Each l As TDBObjectLine In lc
                ' The first Boolean tells the direction line whether p0 is the end at the point;
                ' the check uses 0.1, looser than the 0.01 used to find the lines.
                If l.p0.IsCoincidentWith(p, 0.1) Then
                    dl = New TDBDirectionLine(Me, l, True, True, 0, 0)
                Else
                    dl = New TDBDirectionLine(Me, l, False, True, 0, 0)
                End If
                Me.DirectionLines.Add(dl, False)
                ' A second direction line is built from the first by its copy constructor and
                ' added as well.
                Me.DirectionLines.Add(New TDBDirectionLine(dl), False)
            Next
            RefreshForm()
        End If
    End Sub

    ''' <summary>
    ''' True at the first line whose trace is a tympanum; lines without a trace are passed over.
    ''' </summary>
    Public Function HaveTympanum() As Boolean
        Dim l As TDBPlanLine
        For Each l In Lines
            If (l.Trace IsNot Nothing) AndAlso l.Trace.IsTympanum Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Clears the Highlighted flag on every line, column and reference line and the matching
    ''' Highlighted references, then floors and intersections.
    ''' </summary>
    Public Overrides Sub UnhighlightAll()
        MyBase.UnhighlightAll()
        For Each Pl As TDBPlanLine In Lines
            Pl.Highlighted = False
        Next
        HighlightedLine = Nothing
        For Each cl As TDBColumn In Columns
            cl.Highlighted = False
        Next
        HighlightedColumn = Nothing

        For Each rl As TDBReferenceLine In RefLines
            rl.Highlighted = False
        Next
        HighlightedRefLine = Nothing
        UnhighlightAllFloors()
        UnhighlightAllIntersections()
    End Sub

    Public Overrides Sub UpdateMouseModeButtons()
        MyBase.UpdateMouseModeButtons()
    End Sub

    ''' <summary>
    ''' Returns True at the first line corresponding to pl; with no match the function ends and
    ''' returns the default False.
    ''' </summary>
    Public Function ExistCorresponding(ByVal pl As TDBPlanLine) As Boolean
        For Each pl1 As TDBPlanLine In Lines
            If pl1.IsCorresponding(pl) Then Return True
        Next
    End Function

    Public Sub UpdateFloorAmmors(ByVal pl As TDBPlanLine)
        'recalcola tutte le myouterfloordirections proprio specifiche di questo floor!!!!!
        Dim outinfo As TDBFloorOutOfPlaneItem
        ' First call: one item is built for each floor edge lying on pl, so a floor with two edges
        ' on pl gets two items.
        If pl.FloorAmmors Is Nothing Then
            pl.FloorAmmors = New TDBOutOfPlaneItemCollection
            For Each fl As TDBFloor In Floors
                For Each ed As TDBEdge In fl.Edges
                    If ed.IsOn(pl) Then pl.FloorAmmors.Add(New TDBFloorOutOfPlaneItem(pl, fl))
                Next
            Next
        Else
            ' Items that lost their floor but still know their SimpleBody are relinked to a floor
            ' sharing that body; when several match, the last one wins.
            For Each outinfo In pl.FloorAmmors
                If (outinfo.Floor Is Nothing) And (Not outinfo.SimpleBody Is Nothing) Then
                    For Each fl As TDBFloor In Floors
                        If fl.SimpleBody Is outinfo.SimpleBody Then
                            outinfo.Floor = fl
                        End If
                    Next
                End If
            Next
            For Each fl As TDBFloor In Floors
                For Each ed As TDBEdge In fl.Edges
                    If ed.IsOn(pl) Then
                        ' An edge needs no new item if an item already points at its floor, or at
                        ' another floor with the same SimpleBody on the same side of pl, in which
                        ' case that item is moved to this floor. GoTo esci skips to the next edge.
                        For Each outinfo In pl.FloorAmmors
                            If Not (outinfo.Floor Is Nothing) Then
                                If outinfo.Floor Is fl Then
                                    GoTo esci
                                ElseIf outinfo.Floor.SimpleBody Is fl.SimpleBody Then
                                    If pl.SameFloorSide(outinfo.Floor, fl) Then
                                        outinfo.Floor = fl
                                        GoTo esci
                                    End If
                                End If
                            End If
                        Next
                        ' Otherwise a new item is added only when the trace already holds an item
                        ' for this floor's SimpleBody; without a trace or trace items nothing is
                        ' added.
                        If Not pl.Trace Is Nothing Then
                            If Not pl.Trace.FloorAmmors Is Nothing Then
                                If pl.Trace.FloorAmmors.Count > 0 Then
                                    'copy from trace
                                    Dim nwcopy As Boolean = False
                                    For Each outi As TDBFloorOutOfPlaneItem In pl.Trace.FloorAmmors
                                        If outi.SimpleBody Is fl.SimpleBody Then
                                            nwcopy = True
                                            Exit For
                                        End If
                                    Next
                                    If nwcopy Then
                                        outinfo = New TDBFloorOutOfPlaneItem(pl, fl)
                                        pl.FloorAmmors.Add(outinfo)
                                    End If
                                End If
                            End If
                        End If
                    End If
esci:
                Next
            Next
            ' Items still lacking a SimpleBody or a floor are dropped, counting down so RemoveAt
            ' does not shift items not yet checked.
            For j As Integer = pl.FloorAmmors.Count - 1 To 0 Step -1
                Dim outinf2 As TDBFloorOutOfPlaneItem = CType(pl.FloorAmmors(j), TDBFloorOutOfPlaneItem)
                If outinf2.SimpleBody Is Nothing OrElse outinf2.Floor Is Nothing Then
                    pl.FloorAmmors.RemoveAt(j)
                End If
            Next
        End If
    End Sub

    Public Sub ProgrammaticPlanLineEdit(ByVal pline As TDBPlanLine, ByVal newp0 As TDBPoint, ByVal newp1 As TDBPoint, ByVal pbWall As PBWall, Optional ByVal InACycle As Boolean = False)
        pline.p0.Assign(newp0)
        pline.p1.Assign(newp1)
        ' The BeforeEditing copies are set too, so the new ends become the reference positions for
        ' the next interactive edit.
        pline.p0BeforeEditing.Assign(pline.p0)
        pline.p1BeforeEditing.Assign(pline.p1)

        If pbWall Is Nothing Then
            ' If the pbwall is new CAD floor/plan line
            Dim pbFloor As PBWall = New PBWall(pline)
            pline.PBWall = pbFloor
            pbFloor.ComputeModelPlane()
        Else
            If pline.PBWall IsNot pbWall Then
                ' The pbwall already exists
                pbWall.AddLine(pline)
                pline.PBWall = pbWall
            End If
            ' The model plane is recomputed whether or not the wall changed.
            pbWall.ComputeModelPlane()
        End If
        pline.ModifiedState.SetModifiedGeometry(0)
        ' With InACycle True the plan is not marked modified here, leaving that to the caller.
        If Not InACycle Then SetModified(False, False, False)
    End Sub

    ''' <summary>
    ''' Tympanum-editable lines have each end clamped to LowerLevel..Level; other lines have each
    ''' end snapped to Level when it is off by more than 1. With Level 300 and LowerLevel 0, an
    ''' editable end at 320 becomes 300 and one at -10 becomes 0; a plain end at 300.8 stays, one at
    ''' 302 becomes 300.
    ''' </summary>
    Public Sub CorrectTympanums()
        Dim pl As TDBPlanLine
        Dim l0 As Single = Me.LowerLevel
        Dim cont As Integer = 0
        Dim planl0, planl1 As Single
        Dim e As Single = 1
        For Each pl In Lines
            planl0 = Me.GetP0Level(pl)
            planl1 = Me.GetP1Level(pl)
            If pl.IsTympanumEditable Then
                If planl0 > Me.Level Then
                    Me.SetP0Level(pl, Me.Level)
                    cont += 1
                ElseIf planl0 < l0 Then
                    Me.SetP0Level(pl, l0)
                    cont += 1
                End If
                If planl1 > Me.Level Then
                    Me.SetP1Level(pl, Me.Level)
                    cont += 1
                ElseIf planl1 < l0 Then
                    Me.SetP1Level(pl, l0)
                    cont += 1
                End If
            Else
                If Abs(planl0 - Me.Level) > e Then
                    Me.SetP0Level(pl, Me.Level)
                    cont += 1
                End If
                If Abs(planl1 - Me.Level) > e Then
                    Me.SetP1Level(pl, Me.Level)
                    cont += 1
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Without a trace the level is stored on the line. With a trace it is the Y of the tympanum's
    ''' first point, and the middle point is recentred as the midpoint of the first and third: p0
    ''' (0,200), p2 (400,300), new level 250 gives p1 (200,275).
    ''' </summary>
    Public Sub SetP0Level(ByVal pl As TDBPlanLine, ByVal level As Single)
        If pl.Trace Is Nothing Then
            pl.p0Level = level
        Else
            pl.Trace.TympanumLine.p0.y = level
            pl.Trace.TympanumLine.p1.x = 0.5 * (pl.Trace.TympanumLine.p0.x + pl.Trace.TympanumLine.p2.x)
            pl.Trace.TympanumLine.p1.y = 0.5 * (pl.Trace.TympanumLine.p0.y + pl.Trace.TympanumLine.p2.y)
        End If
        pl.ModifiedState.SetModifiedGeometry(0)
        ' The change is flagged as at least a slope change, never lowering a higher level already
        ' recorded.
        pl.DetailedGeometricModificatons = UtilBase.Max(pl.DetailedGeometricModificatons, DetailedGeometricModificationsEnum.Slope)
    End Sub

    ''' <summary>
    ''' Mirror of SetP0Level acting on the tympanum's third point p2.
    ''' </summary>
    Public Sub SetP1Level(ByVal pl As TDBPlanLine, ByVal level As Single)
        If pl.Trace Is Nothing Then
            pl.p1Level = level
        Else
            pl.Trace.TympanumLine.p2.y = level
            pl.Trace.TympanumLine.p1.x = 0.5 * (pl.Trace.TympanumLine.p0.x + pl.Trace.TympanumLine.p2.x)
            pl.Trace.TympanumLine.p1.y = 0.5 * (pl.Trace.TympanumLine.p0.y + pl.Trace.TympanumLine.p2.y)
        End If
        pl.ModifiedState.SetModifiedGeometry(0)
        pl.DetailedGeometricModificatons = UtilBase.Max(pl.DetailedGeometricModificatons, DetailedGeometricModificationsEnum.Slope)
    End Sub

    Public Function GetP0Level(ByVal pl As TDBPlanLine) As Single
        If pl.Trace Is Nothing Then
            Return pl.p0Level
        Else
            Return pl.Trace.TympanumLine.p0.y
        End If
    End Function

    ''' <summary>
    ''' The end-1 level of a traced line is read from the tympanum's p2, not its middle point p1.
    ''' </summary>
    Public Function GetP1Level(ByVal pl As TDBPlanLine) As Single
        If pl.Trace Is Nothing Then
            Return pl.p1Level
        Else
            Return pl.Trace.TympanumLine.p2.y
        End If
    End Function

    Public Sub ProcessPlanLinesToDivide()
        If PlanLinesToDivide.Count > 0 Then
            Dim PlD As TDBPlanLine
            Dim PLP As PlanLineAndPoint
            Dim I As Integer = 0
            ' Count is read on every pass, so entries appended inside the loop are processed too.
            While I < PlanLinesToDivide.Count
                PLP = PlanLinesToDivide.PlanLineAndPointCollection(I)
                PlD = PLP.PlanLine.Break(PLP.Point, True)
                If Not PlD Is Nothing Then
                    ' When Break returns a new piece, every queued entry naming the broken line,
                    ' the current one included, is queued again against that piece with the same
                    ' point.
                    For J As Integer = PlanLinesToDivide.Count - 1 To 0 Step -1
                        If PlanLinesToDivide.PlanLineAndPointCollection(J).PlanLine Is PLP.PlanLine Then
                            PlanLinesToDivide.Add(New PlanLineAndPoint(PlD, PlanLinesToDivide.PlanLineAndPointCollection(J).Point))
                        End If
                    Next
                End If
                I += 1
            End While
            ' The queue is emptied once all entries, added ones included, are handled.
            PlanLinesToDivide.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Counts the lines currently flagged with a wall error.
    ''' </summary>
    Public Function ErrorLinesCount() As Integer
        Dim cnt As Integer = 0
        For Each pl As TDBPlanLine In Lines
            If pl.WallError Then cnt += 1
        Next
        Return cnt
    End Function

    Public Function CheckErrorLines()

        Dim pbw As PBWall
        ' Each line flagged with a wall error has the flag cleared.
        For Each pl As TDBPlanLine In Lines
            If pl.WallError Then
                pl.WallError = False
                pbw = Nothing
                If pbw IsNot Nothing Then
                    pbw.AddLine(pl)
                    pl.PBWall = pbw
                    pbw.ComputeModelPlane()
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Note - This method doesn't render the whole page. It renders the white background and sets the pan and scale transform.
    ''' </summary>
    Public Sub DrawPlanControl(ByVal PlanControl As PlanControl, ByVal gr As Graphics, ByVal PanX As Single, ByVal PanY As Single, ByVal Zoom As Single)
        ' Translate is applied first and scale is prepended, so points are scaled with Y negated
        ' and then panned: with zoom 2 and pan (100,200), model (10,5) maps to (120,190).
        gr.ResetTransform()
        gr.TranslateTransform(PanX, PanY)
        gr.ScaleTransform(Zoom, -Zoom)
        ' The composed pan and zoom matrix is kept in TransformMatrix.
        TransformMatrix = gr.Transform
        ' Clear fills the whole surface regardless of the transform.
        gr.Clear(Color.White)
    End Sub

End Class
