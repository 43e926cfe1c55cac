' Draws model guidelines on a Graphics surface, hit-tests and snaps to them, and adds, offsets and
' deletes them in the model's plan-based (PBGuidelines) and wall-based (WBGuidelines) collections.
' Appearance comes from the shared pens, brushes and width values declared at the top; Draw picks
' one per line state and also changes some of them as it runs, so their values after a call depend
' on what was drawn. The add routines build a TDBGuideLine and hand it to the collection's TryAdd.
' Offset and UpdateIntersectingWalls reuse those add routines, and Offset reuses Delete, instead
' of touching the collections directly.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Linq

Imports _3DMCore
Imports BaseLyr

Partial Public Class GuideLineOperations
    ''' <summary>
    ''' Shared pens used by Draw for each guideline state; Draw hands one of these to the guideline
    ''' through Adopt together with its matching width value below.
    ''' </summary>
    Public Shared GuideLineTempPen As New Pen(Brushes.Black)
    Public Shared GuideLineTempGradient1Pen As New Pen(Brushes.Black)
    Public Shared GuideLineTempGradient2Pen As New Pen(Brushes.Black)
    Public Shared GuideLineTempGradient3Pen As New Pen(Brushes.Black)
    Public Shared DirectionLinePen As New Pen(Brushes.Black)
    Public Shared DirectionLineGradient1Pen As New Pen(Brushes.Black)
    Public Shared DirectionLineGradient2Pen As New Pen(Brushes.Black)
    Public Shared DirectionLineGradient3Pen As New Pen(Brushes.Black)
    Public Shared DirectionLinePenAlt As New Pen(Brushes.Black)
    Public Shared DirectionLineGradient1PenAlt As New Pen(Brushes.Black)
    Public Shared DirectionLineGradient2PenAlt As New Pen(Brushes.Black)
    Public Shared DirectionLineGradient3PenAlt As New Pen(Brushes.Black)
    Public Shared GuideLineCutterPen As New Pen(Brushes.Black)
    Public Shared GuideLineSelectedCutterPen As New Pen(Brushes.Black)
    Public Shared GuideLineNormalPen As New Pen(Brushes.Black)
    Public Shared GuideLineWallPen As New Pen(Brushes.DarkBlue)
    Public Shared GuideLineHighlightedPen As New Pen(Brushes.Black)
    Public Shared GuideLineSelectedPen As New Pen(Brushes.Black)
    Public Shared AutoTimedGuideLinePen As New Pen(Brushes.Black)
    Public Shared AutoTimedDirectionLinePen As New Pen(Brushes.Black)

    ''' <summary>
    ''' Width values passed with the pen of the same name to Adopt; Draw overwrites some of them on
    ''' every call, for example the selected width becomes 3 and the normal width is reset to 1.
    ''' </summary>
    Public Shared GuideLineTempPenRW As Single = 1
    Public Shared GuideLineTempPenGradient1RW As Single = 1
    Public Shared GuideLineTempPenGradient2RW As Single = 1
    Public Shared GuideLineTempPenGradient3RW As Single = 1
    Public Shared DirectionLinePenRW As Single = 1
    Public Shared DirectionLinePenGradient1RW As Single = 1
    Public Shared DirectionLinePenGradient2RW As Single = 1
    Public Shared DirectionLinePenGradient3RW As Single = 1


    Public Shared GuideLineCutterPenRW As Single = 1
    Public Shared GuideLineSelectedCutterPenRW As Single = 1
    Public Shared GuideLineNormalPenRW As Single = 1
    Public Shared GuideLineWallPenRW As Single = 1
    Public Shared GuideLineHighlightedPenRW As Single = 1
    Public Shared GuideLineSelectedPenRW As Single = 1
    Public Shared AutoTimedGuidelinePenRW As Single = 1
    Public Shared AutoTimedDirectionLinePenRW As Single = 1
    Public Shared GLTextBrush As Brush = Brushes.Black
    Public Shared GLTextSelectedBrush As Brush = Brushes.Black
    ''' <summary>
    ''' Font used for the coordinate label that Draw writes beside a selected or highlighted
    ''' guideline.
    ''' </summary>
    Public Shared IDFont As New Font(System.Drawing.FontFamily.GenericSansSerif.Name, 12)
    Public IDFontReferenceSize As Single = 12

    ''' <summary>
    ''' Draws one guideline across the visible window and, when the line is selected or highlighted,
    ''' adds a band or a label. The world X/Y range sets the line's ends, and ScaleFactor converts
    ''' world units to pixels for the band width and the text.
    ''' </summary>
    Public Shared Sub Draw(ByVal gr As Graphics, ByVal gl As TDBGuideLine, ByVal Highlighted As Boolean, ByVal ViewingXMin As Single, ByVal ViewingXMax As Single, ByVal ViewingYMin As Single, ByVal ViewingYMax As Single, ByVal ScaleFactor As Single)
        If gl.model Is Nothing Then Exit Sub
        ' Temporary lines are drawn only when the model has DirectionLinesOrtho set.
        If gl.Temp And Not gl.model.DirectionLinesOrtho Then Exit Sub
        If Not gl.Visible Then Exit Sub
        ' Any window bound beyond 1e10 in magnitude aborts drawing, so no line is built from such
        ' extreme coordinates.
        If Math.Abs(ViewingXMin) > 10000000000.0 Or Math.Abs(ViewingXMax) > 10000000000.0 Or Math.Abs(ViewingYMin) > 10000000000.0 Or Math.Abs(ViewingYMax) > 10000000000.0 Then
            Exit Sub
        End If
        ' The line always spans the whole visible range: a horizontal line runs from XMin to XMax
        ' at y = Position, and a vertical one runs from YMin to YMax at x = Position.
        Dim PtsW(1) As PointF
        If gl.Horizontal Then
            PtsW(0) = New PointF(ViewingXMin, gl.Position)
            PtsW(1) = New PointF(ViewingXMax, gl.Position)
        Else
            PtsW(0) = New PointF(gl.Position, ViewingYMin)
            PtsW(1) = New PointF(gl.Position, ViewingYMax)
        End If
        ' This checks the guideline's own Highlighted flag, not the Highlighted parameter, and
        ' draws an extra stroke under the final line drawn further down.
        If gl.Highlighted Then
            gl.Adopt(GuideLineHighlightedPen, GuideLineHighlightedPenRW, False, ScaleFactor)
            gr.DrawLine(gl.Pen, PtsW(0), PtsW(1))
        End If

        ' The selected pen is reset to yellow with width 3 on every call, whatever it was set to
        ' elsewhere.
        GuideLineSelectedPen.Brush = Brushes.Yellow
        GuideLineSelectedPenRW = 3
        ' If no pen has been assigned, black is used so that the DrawLine below always has a pen.
        If gl.Pen Is Nothing Then gl.Pen = Pens.Black
        If gl.Selected Or Highlighted Then
            If gl.Cutter Then
                gl.Adopt(GuideLineSelectedCutterPen, GuideLineSelectedCutterPenRW, False, -1)
            Else
                ' A non-cutter selected or highlighted line gets a filled yellow band of
                ' half-width 4 / ScaleFactor. For example, with ScaleFactor 2 the band covers
                ' Position - 2 to Position + 2 in world units, which is 8 pixels wide on screen.
                Dim PtsW2(3) As PointF
                Dim amount As Single = 4 / ScaleFactor
                If gl.Horizontal Then
                    PtsW2(0) = New PointF(ViewingXMin, gl.Position - amount)
                    PtsW2(1) = New PointF(ViewingXMax, gl.Position - amount)
                    PtsW2(2) = New PointF(ViewingXMax, gl.Position + amount)
                    PtsW2(3) = New PointF(ViewingXMin, gl.Position + amount)
                Else
                    PtsW2(0) = New PointF(gl.Position + amount, ViewingYMin)
                    PtsW2(1) = New PointF(gl.Position + amount, ViewingYMax)
                    PtsW2(2) = New PointF(gl.Position - amount, ViewingYMax)
                    PtsW2(3) = New PointF(gl.Position - amount, ViewingYMin)
                End If
                gr.FillPolygon(Brushes.Yellow, PtsW2)
                PtsW2 = Nothing
            End If
        Else
            ' A temporary line that is not auto-timed first gets a solid yellow underlay of width
            ' 6. It is then switched to the normal pen, which draws the visible line on top of the
            ' underlay further down.
            If gl.Temp And Not gl.AutoTimed Then
                GuideLineTempGradient3Pen.DashStyle = DashStyle.Solid
                GuideLineTempGradient3Pen.Brush = Brushes.Yellow
                GuideLineTempPenGradient3RW = 6
                gl.Adopt(GuideLineTempGradient3Pen, GuideLineTempPenGradient3RW, False, ScaleFactor)
                gr.DrawLine(gl.Pen, PtsW(0), PtsW(1))
                gl.Adopt(GuideLineNormalPen, GuideLineNormalPenRW, False, ScaleFactor)
            ElseIf gl.AutoTimed Then
                gl.Adopt(AutoTimedGuideLinePen, AutoTimedGuidelinePenRW, False, -1)
            ElseIf gl.Cutter Then
                gl.Adopt(GuideLineCutterPen, GuideLineCutterPenRW, False, -1)
            ElseIf gl.IntersectingWall Then
                gl.Adopt(GuideLineWallPen, GuideLineWallPenRW, False, -1)
            Else
                gl.Adopt(GuideLineNormalPen, GuideLineNormalPenRW, False, ScaleFactor)
            End If
        End If
        ' The normal pen is reset to a gray dash of width 1 after it may already have been
        ' adopted. This DrawLine uses gl.Pen, whatever the last Adopt call left there.
        GuideLineNormalPenRW = 1
        GuideLineNormalPen.DashStyle = DashStyle.Dash
        GuideLineNormalPen.Brush = Brushes.Gray
        gr.DrawLine(gl.Pen, PtsW(0), PtsW(1))
        ' A partial cutter also gets a cutter-pen segment between x0 and x1, measured along the
        ' line's own axis, drawn on top of the full-length line.
        If gl.PartialCutter Then
            If gl.Horizontal Then
                PtsW(0) = New PointF(gl.x0, gl.Position)
                PtsW(1) = New PointF(gl.x1, gl.Position)
            Else
                PtsW(0) = New PointF(gl.Position, gl.x0)
                PtsW(1) = New PointF(gl.Position, gl.x1)
            End If
            If gl.Selected Then
                gl.Adopt(GuideLineSelectedCutterPen, GuideLineSelectedCutterPenRW, False, -1)
            Else
                gl.Adopt(GuideLineCutterPen, GuideLineCutterPenRW, False, -1)
            End If
            gr.DrawLine(gl.Pen, PtsW(0), PtsW(1))
        End If

        If Highlighted Or gl.Selected Then
            ' The transform is saved and then scaled by (1/ScaleFactor, -1/ScaleFactor), so text
            ' is drawn in pixel-sized units with y flipped upright. Multiplying coordinates by
            ' ScaleFactor and negating y maps them back onto world positions, so the horizontal
            ' label lands at (XMin, Position).
            Dim oldTr As Drawing2D.Matrix = gr.Transform
            gr.ScaleTransform(1 / ScaleFactor, -1 / ScaleFactor, MatrixOrder.Prepend)

            Dim Ptxdw As Single
            Dim additionalInfoToHLS As String = ""
            ' A non-empty name is appended as " | name" to the coordinate label.
            If gl.Name <> "" Then
                additionalInfoToHLS = " | " & gl.Name
            End If
            If gl.Selected Then
                gl.Adopt(GLTextSelectedBrush)
            Else
                gl.Adopt(GLTextBrush)
            End If
            Dim wallOwnerIncludedStr As String = ""
            If gl.IntersectingWall Then
                wallOwnerIncludedStr = gl.WallIntersected.ToString & "; "
            End If
            If gl.Horizontal Then
                Ptxdw = ViewingXMin
                gr.DrawString("y = " & UtilBase.FormatUnits(gl.Position, DimensionalFiguresLibrary.dfLen, gl.model.CurrentUnits) & additionalInfoToHLS, IDFont, gl.Brush, ScaleFactor * Ptxdw, -ScaleFactor * gl.Position, BaseMain.sfLeftDown)
            Else
                ' A vertical label is drawn only for a wall-intersection line or when Find on the
                ' wall guidelines gives a negative result for this Position. It is rotated -90
                ' degrees so that it runs along the line, and intersection lines are prefixed with
                ' the intersected wall and "; ".
                If gl.IntersectingWall OrElse gl.model.Elements.WBGuidelines.Find(gl.Position, False, False, True) < 0 Then
                    Ptxdw = ViewingYMax
                    gr.RotateTransform(-90)
                    gr.DrawString(wallOwnerIncludedStr & "x = " & UtilBase.FormatUnits(gl.Position, DimensionalFiguresLibrary.dfLen, gl.model.CurrentUnits) & additionalInfoToHLS, IDFont, gl.Brush, ScaleFactor * Ptxdw, ScaleFactor * gl.Position, BaseMain.sfLeftDown)
                End If
            End If
            ' The saved transform is restored before it is disposed, so later drawing on gr is not
            ' left scaled or rotated.
            gr.Transform = oldTr
            oldTr.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Hit-tests a point against a guideline's selection band and, on a hit, returns the guideline
    ''' through elementSelectable and marks it highlighted. The test only runs when the model both
    ''' shows and allows selecting guidelines.
    ''' </summary>
    Friend Shared Function FindElementsSelectable(ByRef model As Model, ByRef gl As TDBGuideLine, ByVal p As TDBPoint, ByRef elementSelectable As Object, ByVal ViewingXMin As Single, ByVal ViewingXMax As Single, ByVal ViewingYMin As Single, ByVal ViewingYMax As Single, ByVal ScaleFactor As Single, ByVal _PreFilterContext As BaseMain.PreFilterContextEnum, ByVal modeofuse As ModeOfUseEnum) As Boolean
        Dim OnlySelectableInDesign As Boolean = True
        If modeofuse.ToString.Contains("Design") Then
            OnlySelectableInDesign = False 'FindElementsSelectable will set Highlighted = True if object is selectable (either in design or layout), and highlighted will remain even after EndDesign().
        End If
        ' The effect on Highlighted depends on the mode name: it is set True only when the name
        ' does not contain "Design", and False otherwise.
        If model.ShowGuideLines AndAlso model.SelectGuideLines Then
            Dim v0 As New Vector3F
            Dim v1 As New Vector3F
            If Math.Abs(ViewingXMin) > 10000000000.0 Or Math.Abs(ViewingXMax) > 10000000000.0 Or Math.Abs(ViewingYMin) > 10000000000.0 Or Math.Abs(ViewingYMax) > 10000000000.0 Then
                Return False
            End If
            ' ScaleFactor is reused as the band half-width, 4 / ScaleFactor in world units,
            ' matching the yellow band Draw fills. For example, ScaleFactor 4 gives a half-width
            ' of 1.
            ScaleFactor = 4 / ScaleFactor
            Dim PtsW2(3) As PointF
            If gl.Horizontal Then
                PtsW2(0) = New PointF(ViewingXMin, gl.Position - ScaleFactor)
                PtsW2(1) = New PointF(ViewingXMax, gl.Position - ScaleFactor)
                PtsW2(2) = New PointF(ViewingXMax, gl.Position + ScaleFactor)
                PtsW2(3) = New PointF(ViewingXMin, gl.Position + ScaleFactor)
            Else
                PtsW2(0) = New PointF(gl.Position + ScaleFactor, ViewingYMin)
                PtsW2(1) = New PointF(gl.Position + ScaleFactor, ViewingYMax)
                PtsW2(2) = New PointF(gl.Position - ScaleFactor, ViewingYMax)
                PtsW2(3) = New PointF(gl.Position - ScaleFactor, ViewingYMin)
            End If
            ' Only a point inside this four-corner band counts as a hit; everything else falls
            ' through to False.
            If UtilBase.IsInterior(PtsW2, p.GetAsPointF) Then
                gl.Highlighted = OnlySelectableInDesign
                elementSelectable = gl
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Projects p onto the guideline when it lies within toll and the snap setting allows
    ''' near/intersect snapping. A horizontal line fixes y and keeps p.x; a vertical line fixes x
    ''' and keeps p.y.
    ''' </summary>
    Friend Shared Function FindSnap(ByVal gl As TDBGuideLine, ByRef p As TDBPoint, ByVal toll As Single, ByRef SnappedX As Boolean, ByRef SnappedY As Boolean, ByRef snap As SnapPoint) As Boolean
        Dim Snapped As Boolean = False
        If ModelDesigner.SnapSetting.NearOrIntersect() Then
            Snapped = IsPointNear(gl, p.x, p.y, toll)
            If Snapped Then
                If gl.Horizontal Then
                    ' SnappedX and SnappedY are only ever set to True here and never cleared, so a
                    ' caller can combine results over several guidelines.
                    SnappedY = True
                    snap = New SnapPoint()
                    snap.SetSnap(SnapTypeEnum.NearPoint, New TDBPoint(p.x, gl.Position, 0, False))
                    snap.Horizontal = True
                Else
                    SnappedX = True
                    snap = New SnapPoint()
                    snap.SetSnap(SnapTypeEnum.NearPoint, New TDBPoint(gl.Position, p.y, 0, False))
                    snap.Horizontal = False
                End If
            End If
        End If
        Return Snapped
    End Function

    ''' <summary>
    ''' The distance is measured only across the line, and the comparison is strict. For example,
    ''' with a horizontal line at 100 and tol 5, y = 104.9 is near but y = 105 is not.
    ''' </summary>
    Public Shared Function IsPointNear(ByVal gl As TDBGuideLine, ByVal x As Single, ByVal y As Single, Optional ByVal tol As Single = 5) As Boolean
        If gl.Horizontal Then
            If Math.Abs(y - gl.Position) < tol Then Return True
        Else
            If Math.Abs(x - gl.Position) < tol Then Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Adds a plan guideline tied to a floor level, whose PlanLevel is copied from level.Level.
    ''' This X variant builds a horizontal line whose Position is the given value; TryAdd decides
    ''' whether the line is actually added.
    ''' </summary>
    Public Shared Sub TryAddPlanGuideLineX(ByVal Model As Model, ByVal x As Single, ByRef level As TDBFloorLevel, Optional ByVal isGlobal As Boolean = False)
        Dim gl As New TDBGuideLine(Model, True, x, "", False, False)
        gl.GlobalLine = isGlobal
        gl.Horizontal = True
        gl.PlanLevel = level.Level
        gl.Position = x
        gl.Level = level
        Model.Elements.PBGuidelines.TryAdd(gl, False)
    End Sub

    ''' <summary>
    ''' Same as the routine above but builds a vertical line whose Position is the given value.
    ''' </summary>
    Public Shared Sub TryAddPlanGuideLineY(ByVal Model As Model, ByVal y As Single, ByRef level As TDBFloorLevel, Optional ByVal isGlobal As Boolean = False)
        Dim gl As New TDBGuideLine(Model, False, y, "", False, False)
        gl.GlobalLine = isGlobal
        gl.Horizontal = False
        gl.PlanLevel = level.Level
        gl.Position = y
        gl.Level = level
        Model.Elements.PBGuidelines.TryAdd(gl, False)
    End Sub

    ''' <summary>
    ''' Adds a wall guideline with PlanLevel set to NaN, since it belongs to a wall rather than a
    ''' floor level. The X variant builds a horizontal line.
    ''' </summary>
    Public Shared Sub TryAddWallGuideLineX(ByVal Model As Model, ByRef w As Wall, ByVal x As Single, Optional ByVal isGlobal As Boolean = False)
        Dim gl As New TDBGuideLine(Model, True, x, "", False, False)
        gl.GlobalLine = isGlobal
        gl.PlanLevel = Single.NaN
        gl.Horizontal = True
        gl.Position = x
        gl.Wall = w
        Model.Elements.WBGuidelines.TryAdd(gl, False)
    End Sub

    ''' <summary>
    ''' Adds a vertical wall guideline. The intersected wall is stored only when the line is flagged
    ''' as an intersection line, and Draw uses that wall in the label's prefix.
    ''' </summary>
    Public Shared Sub TryAddWallGuideLineY(ByVal Model As Model, ByRef w As Wall, ByVal y As Single, Optional ByVal isGlobal As Boolean = False, Optional _IntersectingWall As Boolean = False, Optional _WallIntersected As Wall = Nothing)
        Dim gl As New TDBGuideLine(Model, False, y, "", False, False)
        gl.GlobalLine = isGlobal
        gl.Horizontal = False
        gl.PlanLevel = Single.NaN
        gl.Position = y
        gl.Wall = w
        gl.IntersectingWall = _IntersectingWall
        If _IntersectingWall Then gl.WallIntersected = _WallIntersected
        Model.Elements.WBGuidelines.TryAdd(gl, False)
    End Sub

    ''' <summary>
    ''' Removes selected guidelines from all four collections. Each collection is copied with ToList
    ''' first, so that removing items does not disturb the enumeration.
    ''' </summary>
    Public Shared Sub DeleteSelectedElements(ByVal model As Model)
        For Each gl As TDBGuideLine In model.Elements.PBGuidelines.Cast(Of TDBGuideLine)().ToList()
            If gl.Selected Then model.Elements.PBGuidelines.RemoveObject(gl)
        Next
        For Each gl As TDBGuideLine In model.Elements.WBGuidelines.Cast(Of TDBGuideLine)().ToList()
            If gl.Selected Then model.Elements.WBGuidelines.RemoveObject(gl)
        Next
        For Each gl As TDBGuideLine In model.XGuideLines.Cast(Of TDBGuideLine)().ToList()
            If gl.Selected Then model.XGuideLines.RemoveObject(gl)
        Next
        For Each gl As TDBGuideLine In model.YGuideLines.Cast(Of TDBGuideLine)().ToList()
            If gl.Selected Then model.YGuideLines.RemoveObject(gl)
        Next
    End Sub

    ''' <summary>
    ''' Checks each of the four collections separately, so a guideline held in more than one is
    ''' removed from every one of them.
    ''' </summary>
    Public Shared Sub Delete(ByRef model As Model, ByRef guide As TDBGuideLine)
        If model.Elements.PBGuidelines.Contains(guide) Then model.Elements.PBGuidelines.RemoveObject(guide)
        If model.Elements.WBGuidelines.Contains(guide) Then model.Elements.WBGuidelines.RemoveObject(guide)
        If model.XGuideLines.Contains(guide) Then model.XGuideLines.RemoveObject(guide)
        If model.YGuideLines.Contains(guide) Then model.YGuideLines.RemoveObject(guide)
    End Sub

    ''' <summary>
    ''' Rectangle selection: a guideline that passes the test is marked Selected directly and added
    ''' to the result list only if it is not already there. The test runs only when guidelines are
    ''' shown and selectable.
    ''' </summary>
    Friend Shared Sub FindElementsSelectableInRectSelection(ByRef model As Model, ByVal t As TDBGuideLine, ByVal ptsWin() As System.Drawing.PointF, ByVal intersectMode As Boolean, ByRef _elementsSelectable As List(Of Object), ByVal _PreFilterContext As BaseMain.PreFilterContextEnum)
        Dim elementSelectable As Object = Nothing
        If model.ShowGuideLines AndAlso model.SelectGuideLines Then
            If FindElementsSelectableInRectSelection(t, ptsWin, intersectMode, elementSelectable, _PreFilterContext) Then
                t.Selected = True
                If Not _elementsSelectable.Contains(elementSelectable) Then _elementsSelectable.Add(elementSelectable)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only intersect mode can succeed, through InsideLineRectangle on the line's Position and
    ''' orientation; in window mode the result is always False.
    ''' </summary>
    Private Shared Function FindElementsSelectableInRectSelection(ByVal t As TDBGuideLine, ByVal ptsWin() As System.Drawing.PointF, ByVal intersectMode As Boolean, ByRef elementSelectable As Object, ByVal _PreFilterContext As BaseMain.PreFilterContextEnum) As Boolean
        FindElementsSelectableInRectSelection = False
        elementSelectable = Nothing
        If intersectMode Then
            FindElementsSelectableInRectSelection = UtilBase.InsideLineRectangle(ptsWin, t.Position, t.Horizontal)
        End If
        elementSelectable = Nothing
        If FindElementsSelectableInRectSelection Then
            elementSelectable = t
        End If
    End Function

    ''' <summary>
    ''' Makes `times` copies of the guideline, copy i at Position + distance * i. For example,
    ''' Position 10 with distance 2.5 and times 3 gives 12.5, 15 and 17.5. Plan-design contexts add
    ''' plan lines; elevation contexts add wall lines.
    ''' </summary>
    Public Shared Sub Offset(ByRef model As Model, ByRef gl As TDBGuideLine, ByRef wallSelected As Wall, ByRef level As TDBFloorLevel, ByVal prefilterContext As BaseMain.PreFilterContextEnum, ByVal distance As Single, ByVal times As Integer, ByVal RemoveOriginal As Boolean)
        Dim PointU As New Vector3F
        Dim PointView As New Vector3F
        Dim pt As New Vector3F
        For i = 1 To times
            If prefilterContext = BaseMain.PreFilterContextEnum.InPrintingPlanDesign Then
                If gl.Horizontal Then
                    Call TryAddPlanGuideLineX(model, gl.Position + distance * i, level, False)
                Else
                    Call TryAddPlanGuideLineY(model, gl.Position + distance * i, level, False)
                End If
            ElseIf prefilterContext = BaseMain.PreFilterContextEnum.InElevationDesign Then
                ' Without a selected wall, no elevation copies are made, and the loop keeps going
                ' with nothing added.
                If wallSelected Is Nothing Then Continue For
                If gl.Horizontal Then
                    Call TryAddWallGuideLineX(model, wallSelected, gl.Position + distance * i, False)
                Else
                    Call TryAddWallGuideLineY(model, wallSelected, gl.Position + distance * i, False)
                End If
            End If
        Next
        ' The original is deleted when requested even if no copy was added, for example in a
        ' context that matches neither branch.
        If RemoveOriginal Then Call Delete(model, gl)
    End Sub

    ''' <summary>
    ''' Rebuilds a wall's intersection guidelines and intersection snap points from scratch. Old
    ''' intersection lines are removed, then one vertical guideline is added per other wall whose
    ''' trace this wall meets.
    ''' </summary>
    Public Shared Sub UpdateIntersectingWalls(ByVal Wall As Wall)
        Dim model = Wall.model
        ' The loop runs backwards, so RemoveAt does not shift the indices still to be visited.
        For i = model.Elements.WBGuidelines.Count - 1 To 0 Step -1
            If model.Elements.WBGuidelines(i).Wall Is Wall AndAlso model.Elements.WBGuidelines(i).IntersectingWall Then model.Elements.WBGuidelines.RemoveAt(i)
        Next
        ' A fresh snap collection replaces the old one, so snaps from earlier intersections do not
        ' remain.
        Wall.IntersectingWallsSnaps = New TDBPointCollection
        For Each w As Wall In model.Elements.Walls
            ' Walls with an ID of 0 or below, and the wall itself, are skipped.
            If w.ID > 0 AndAlso w IsNot Wall Then
                Dim intersectionPoint = WallOperations.find_trace_intersection(Wall.Traces, w)
                If intersectionPoint IsNot Nothing Then
                    ' The global intersection point is converted into the wall's own reference
                    ' system, and its local x becomes the position of the vertical guideline.
                    Dim x = Wall.GetReferenceSystem.ConvertFromGlobal(New Vector3F(intersectionPoint.x, intersectionPoint.y, 0)).x
                    TryAddWallGuideLineY(model, Wall, x, False, True, w)

                    ' Nodes of the other wall's panels (4 nodes each) and bodies (3 nodes each)
                    ' that lie within 1 unit of the intersection point in both x and y become snap
                    ' points at (local x, node z) in the wall's elevation. AddIfNotPresent with
                    ' the same tolerance skips points already in the collection.
                    Dim glos As Integer = 1
                    For Each pa As Panel In w.Elements.Panels
                        For n = 0 To 3
                            If Math.Abs(pa.Node(n).x - intersectionPoint.x) <= glos And Math.Abs(pa.Node(n).y - intersectionPoint.y) <= glos Then
                                Wall.IntersectingWallsSnaps.AddIfNotPresent(New TDBPoint(x, pa.Node(n).z, 0, False), glos)
                            End If
                        Next
                    Next
                    For Each b As Body In w.Elements.Bodies
                        For n = 0 To 2
                            If Math.Abs(b.Node(n).x - intersectionPoint.x) <= glos And Math.Abs(b.Node(n).y - intersectionPoint.y) <= glos Then
                                Wall.IntersectingWallsSnaps.AddIfNotPresent(New TDBPoint(x, b.Node(n).z, 0, False), glos)
                            End If
                        Next
                    Next
                End If
            End If
        Next
    End Sub

End Class
