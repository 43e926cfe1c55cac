' Draws the plan view and adds new plan elements to it. Draw paints in layers: a white background,
' then the base drawing, then highlighted items, then an optional overlay of computed model
' geometry, and finally DrawHighlightedFirst. The Add methods build lines, columns, reference
' lines and floors, and most of them check each new element with model.TDBModelingChecker. Each
' new element is marked new or not-modified through ModifiedState and appended to Lines, Columns,
' RefLines or Floors. Several methods then call UpdateSnaps so that the snap points follow the new
' geometry. The elastic-line AddLine is the outer entry: it calls the point-collection AddLine,
' assigns offsets to the lines that were appended, and for frame-plane lines places columns at the
' vertices through AddColumns.
Imports BaseLyr
Imports lang3dm
Imports Microsoft.DirectX.Direct3D
Imports ReportBase
Imports slvr
Imports Sirio
Imports BelleLio
Imports ThemeManagementUI

Partial Public Class TDBPlan
    Inherits TDB



    ''' <summary>
    ''' Paint order sets what covers what: clear, base drawing, highlighted floor, vault,
    ''' intersection and opening, the ShowModel overlay, then DrawHighlightedFirst. Each later step
    ''' paints over the earlier ones.
    ''' </summary>
    Public Overrides Sub Draw(ByVal gr As System.Drawing.Graphics, Optional ByVal Inactive As Boolean = False,
        Optional ByVal AssignedPenScaleFactor As Single = -1.0!,
       Optional ByVal Kinematics As Boolean = False)
        ' Any exception is logged at Error level and swallowed, so a failure partway through
        ' leaves a partly painted surface and does not reach the caller.
        Try
            ' Clearing first means every call repaints the whole view from scratch instead of
            ' drawing over the previous frame.
            gr.Clear(Drawing.Color.White)

            ' When Inactive is set, the base drawing is skipped, so only the highlights and the
            ' overlay appear on the white background.
            If Not Inactive Then MyBase.Draw(gr, False, -1.0!, False)

            ' The highlighted floor and vault are drawn after the base, so they show on top of it.
            If Not HighlightedFloor Is Nothing Then
                HighlightedFloor.Draw(gr, False, Nothing, Nothing, -1.0!, -1.0!, False, False)
            End If
            If Not HighlightedVault Is Nothing Then
                HighlightedVault.Draw(gr, False, Nothing, Nothing, -1.0!, -1.0!, False, False)
            End If

            If Not HighlightedIntersection Is Nothing Then
                HighlightedIntersection.Draw(gr, True)
            End If
            If Not HighlightedOpening Is Nothing Then
                HighlightedOpening.Draw(gr)
            End If

            If Me.ShowModel Then
                ' The Using block disposes all six pens once the overlay is done, even if drawing
                ' throws.
                Using bluePen As New Drawing.Pen(Drawing.Color.LightBlue, 3), redPen As New Drawing.Pen(Drawing.Color.Red, 3),
                    yellowPen As New Drawing.Pen(Drawing.Color.Yellow, 1), blackPen As New Drawing.Pen(Drawing.Color.Black, 1),
                    orangePen As New Drawing.Pen(Drawing.Color.Orange, 1), grayPen As New Drawing.Pen(Drawing.Color.Gray, 1)
                ' For each wall panel that has computational nodes, a line is drawn from node 0 to
                ' node 2, but only when node 3 is present.
                For Each wall As Surface In model.Elements.Walls
                    For Each panel As Panel In wall.Elements.Panels
                        If Not panel.ComputationalNode Is Nothing Then
                            If Not panel.ComputationalNode(3) Is Nothing Then
                                gr.DrawLine(bluePen, panel.ComputationalNode(0).x,
                                    panel.ComputationalNode(0).y, panel.ComputationalNode(2).x, panel.ComputationalNode(2).y)
                            End If
                        End If
                    Next
                Next


                ' The outline of each thick frame is built from Node1 of each perimeter line, in
                ' order. With more than two lines it is filled in red, for example four lines give
                ' a filled quadrilateral; with two or fewer lines only a red outline is drawn.
                For Each frame As ThickFrame In model.Elements.ThickFrames
                    Dim points(frame.PerimetralLines.Count - 1) As PointF
                    For i As Integer = 0 To frame.PerimetralLines.Count - 1
                        points(i) = New PointF(frame.PerimetralLines(i).Node1.x, frame.PerimetralLines(i).Node1.y)
                    Next
                    If frame.PerimetralLines.Count > 2 Then
                        gr.FillPolygon(Drawing.Brushes.Red, points)
                    Else
                        gr.DrawPolygon(redPen, points)
                    End If
                Next

                ' ep is the dot radius. Each ellipse box starts at the point minus ep and is 2*ep
                ' wide, so the dot is centred on the point. For example, the point (10,20) gives
                ' the box (8,18,4,4).
                Dim ep As Single = 2
                ' First pass: the model-plane segment of each plan line and its two end dots, in
                ' yellow if the line is highlighted and black otherwise. Lines without
                ' ModelPlanePoint0 are skipped.
                For Each pl As TDBPlanLine In Lines
                    If Not pl.ModelPlanePoint0 Is Nothing Then
                        If pl.Highlighted Then
                            gr.DrawLine(yellowPen, pl.ModelPlanePoint0.x, pl.ModelPlanePoint0.y,
                                pl.ModelPlanePoint1.x, pl.ModelPlanePoint1.y)
                            gr.FillEllipse(Drawing.Brushes.Yellow, pl.ModelPlanePoint0.x - ep, pl.ModelPlanePoint0.y - ep,
                                2 * ep, 2 * ep)
                            gr.FillEllipse(Drawing.Brushes.Yellow, pl.ModelPlanePoint1.x - ep, pl.ModelPlanePoint1.y - ep,
                                2 * ep, 2 * ep)
                        Else
                            gr.DrawLine(blackPen, pl.ModelPlanePoint0.x, pl.ModelPlanePoint0.y,
                                pl.ModelPlanePoint1.x, pl.ModelPlanePoint1.y)
                            gr.FillEllipse(Drawing.Brushes.Black, pl.ModelPlanePoint0.x - ep, pl.ModelPlanePoint0.y - ep,
                                2 * ep, 2 * ep)
                            gr.FillEllipse(Drawing.Brushes.Black, pl.ModelPlanePoint1.x - ep, pl.ModelPlanePoint1.y - ep,
                                2 * ep, 2 * ep)
                        End If
                    End If
                Next
                ' Second pass: the two offset edges, a and b, of each line, in orange if
                ' highlighted and gray otherwise. Because this is a separate loop, every offset
                ' edge is painted after all the centre segments.
                For Each pl As TDBPlanLine In Lines
                    If Not pl.ModelPlaneOffset0a Is Nothing Then
                        If pl.Highlighted Then
                            gr.DrawLine(orangePen, pl.ModelPlaneOffset0a.x, pl.ModelPlaneOffset0a.y,
                                pl.ModelPlaneOffset1a.x, pl.ModelPlaneOffset1a.y)
                            gr.DrawLine(orangePen, pl.ModelPlaneOffset0b.x, pl.ModelPlaneOffset0b.y,
                                pl.ModelPlaneOffset1b.x, pl.ModelPlaneOffset1b.y)

                        Else
                            gr.DrawLine(grayPen, pl.ModelPlaneOffset0a.x, pl.ModelPlaneOffset0a.y,
                                pl.ModelPlaneOffset1a.x, pl.ModelPlaneOffset1a.y)
                            gr.DrawLine(grayPen, pl.ModelPlaneOffset0b.x, pl.ModelPlaneOffset0b.y,
                                pl.ModelPlaneOffset1b.x, pl.ModelPlaneOffset1b.y)

                        End If
                    End If
                Next
                ' Debug points are drawn last in the overlay, as magenta dots with the same radius
                ' ep.
                If Not DebugPoints Is Nothing Then
                    For Each v As Vector2F In DebugPoints
                        gr.FillEllipse(Drawing.Brushes.Magenta, v.x - ep, v.y - ep, 2 * ep, 2 * ep)
                    Next
                End If
                End Using
            End If

            ' Called after the overlay so that whatever it draws sits on top of all the model
            ' geometry.
            DrawHighlightedFirst(gr)

        Catch ex As Exception
            Logger.Log(ex, "", DebugLevel.Error, False)
        End Try
    End Sub
    ''' <summary>
    ''' Converts a distance and an angle in radians into x and y components. For example, offset 2
    ''' with a = 0 gives Dx = 2 and Dy = 0; with a = π/2 it gives Dx ≈ 0 and Dy = 2.
    ''' </summary>
    Private Sub OffsetPoint(ByVal offset As Single, ByVal a As Single, ByRef Dx As Single, ByRef Dy As Single)
        Dx = offset * Math.Cos(a)
        Dy = offset * Math.Sin(a)

    End Sub

    ''' <summary>
    ''' Creates one reference line for each pair of consecutive points, so n points give n-1 lines;
    ''' for example, three points give two lines and the second one is returned. With fewer than two
    ''' points no line is made and Nothing is returned, but ShowRefLines is still switched on.
    ''' </summary>
    Public Function AddRefLine(ByVal Name As String, ByVal points As Vector2FCollection, ByVal IsNew As Boolean,
       ByVal DoNotUpdateSnaps As Boolean) As TDBReferenceLine
        Dim Ref_ As TDBReferenceLine = Nothing
        For i As Integer = 0 To points.Count - 2
            Ref_ = New TDBReferenceLine(Me, points.Vector2FCollection(i).x,
                    points.Vector2FCollection(i).y, points.Vector2FCollection(i + 1).x,
                    points.Vector2FCollection(i + 1).y)

            ' IsNew marks the line as newly created. Otherwise it is marked not modified, as for
            ' geometry that already exists.
            If IsNew Then
                Ref_.ModifiedState.SetNew()
            Else
                Ref_.ModifiedState.SetNotModified(Nothing)
            End If
            RefLines.Add(Ref_)
        Next
        ' Callers adding many lines in one batch can pass DoNotUpdateSnaps and refresh the snaps
        ' once at the end.
        If Not DoNotUpdateSnaps Then

            UpdateSnaps()
        End If
        model.ShowRefLines = True
        Return Ref_

    End Function
    ''' <summary>
    ''' Each point becomes a RefVertex snap point, added directly to SnapPoints with no check for
    ''' duplicates.
    ''' </summary>
    Public Overrides Sub AddRefPoints(ByVal Name As String, ByVal points As TDBPointCollection)
        For Each p As TDBPoint In points
            SnapPoints.Add(New TDBSnapPoint(Me, p.x, p.y, TDBSnapPoint.SnapPointTypes.RefVertex, Nothing))
        Next
    End Sub
    ''' <summary>
    ''' For each point, places a column at the point shifted by the delta from SetColumnDelta. When
    ''' Line1 and Line2 are both set, a point is kept only if it is an endpoint of
    ''' Lines(Line1..Line2) or of excLines, or lies in the offset of one of them. A kept column must
    ''' pass CheckColumn_planlineIncident and have a format before it is added.
    ''' </summary>
    Public Sub AddColumns(ByVal Name As String, ByVal points As TDBPointCollection, Optional ByVal IsNew As Boolean = False,
        Optional ByVal Sprites As TDBSpriteCollection = Nothing,
          Optional ByVal SecondFormat As Boolean = False,
          Optional ByVal CheckExisting As Boolean = False,
          Optional ByVal Line1 As Integer = -1,
          Optional ByVal Line2 As Integer = -1,
          Optional ByVal excLines As TDBPlanLineCollection = Nothing)
        ' Without the mixed-structures add-on, a message is shown and no column is added.
        If Not model.UserInfo.MixedStructuresAddOn Then
            ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg001"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            Return
        End If
        Dim CurrentDefaultFormat As FrameTemplate
        Dim CurrentDefaultPlumbing As TDBDrawingTool.PlumbingType
        ' Both branches read the plumbing the same way; SecondFormat only chooses Format2 instead
        ' of Format as the default frame template.
        If SecondFormat Then
            CurrentDefaultFormat = DrawingTool.Format2
            CurrentDefaultPlumbing = DrawingTool.safeGetPlumbing()
        Else
            CurrentDefaultFormat = DrawingTool.Format
            CurrentDefaultPlumbing = DrawingTool.safeGetPlumbing()

        End If

        ' curs counts every input point, including skipped ones, because NextPt also increments
        ' it. This keeps sprite k paired with point k.
        Dim curs As Integer = 0
        ' A single TDBPoint is reused for every point and overwritten with Assign on each pass.
        Dim tmppt As New TDBPoint
        For Each p As TDBPoint In points
            Dim Dx As Single
            Dim Dy As Single

            ' SetColumnDelta fills Dx and Dy for p. For example, p = (100,50) with Dx = 10 and Dy
            ' = -5 gives the insertion point (110,45).
            SetColumnDelta(p, Dx, Dy, False)

            tmppt.Assign(p)
            tmppt.Sum(New TDBPoint(Dx, Dy, 0, False))
            ' Duplicate detection compares the shifted insertion point, not p, against existing
            ' columns, with a tolerance of 1.
            If CheckExisting Then
                For Each cc As TDBColumn In Columns
                    If cc.InsertionPoint.IsCoincidentWith(tmppt, 1) Then
                        GoTo NextPt
                    End If
                Next
            End If
            ' The endpoint tests use the unshifted point p, with a tolerance of 1. A match jumps
            ' straight to column creation.
            If Line1 > -1 And Line2 > -1 Then
                For jj As Integer = Line1 To Line2
                    If Lines(jj).p0.IsCoincidentWith(p, 1) OrElse Lines(jj).p1.IsCoincidentWith(p, 1) Then
                        GoTo NextIng
                    End If
                Next
                If Not excLines Is Nothing Then
                    For Each ll As TDBPlanLine In excLines
                        If ll.p0.IsCoincidentWith(p, 1) Then
                            GoTo NextIng
                        End If
                        If ll.p1.IsCoincidentWith(p, 1) Then
                            GoTo NextIng
                        End If
                    Next
                End If


                ' A point that is not an endpoint can still qualify if IsInOffset reports it
                ' inside the offset of a line in the range, tested with both 0 and 1 as the second
                ' argument.
                For jj As Integer = Line1 To Line2
                    If Lines(jj).IsInOffset(p, 0) OrElse Lines(jj).IsInOffset(p, 1) Then
                        GoTo NextIng
                    End If
                Next
                ' With no excLines, a point that matched no line in the range gets no column.
                If excLines Is Nothing Then GoTo NextPt
                For Each ll As TDBPlanLine In excLines
                    If ll.IsInOffset(p, 0) Then
                        GoTo NextIng
                    End If
                    If ll.IsInOffset(p, 1) Then
                        GoTo NextIng
                    End If
                Next
                ' The point matched neither the range nor excLines, so it is skipped.
                GoTo NextPt

            End If
' Reached when a filter test matched, or directly when the line-range filter is off because Line1
' or Line2 is -1.
NextIng:
            If Not Sprites Is Nothing Then
                Dim ct As Integer
                ' The sprite index is clamped to the last sprite. For example, with two sprites
                ' and curs = 4, ct = 1, so the last sprite's format and plumbing are reused.
                If Sprites.Count <= curs Then
                    ct = Sprites.Count - 1
                Else
                    ct = curs
                End If
                CurrentDefaultFormat = Sprites(ct).Data1
                CurrentDefaultPlumbing = Sprites(ct).Data2
            End If
            Dim C As New TDBColumn(Me, tmppt, CurrentDefaultFormat, CurrentDefaultPlumbing, Dx, Dy)
            ' A column rejected by the incidence check, or one left without a format, is dropped
            ' with no message.
            If model.TDBModelingChecker.CheckColumn_planlineIncident(C, False) Then

                If Not CurrentDefaultFormat Is Nothing Then
                    ' CheckMixStruLight is evaluated for each column. When it fails, Exit For
                    ' abandons all remaining points, and columns already added stay in Columns.
                    If Not CBool(CheckMixStruLight()) Then
                        Exit For
                    Else

                        Columns.Add(C)
                        If IsNew Then
                            C.ModifiedState.SetNew()
                        End If
                    End If
                End If
            End If
NextPt:
            curs += 1
        Next
    End Sub
    Public Function AddOpening(ByVal eline As TDBElasticLine) As TDBPlanOpening
        Dim p0 As TDBPoint = eline.Points.TDBPointCollection(0)
        Dim p1 As TDBPoint = eline.Points.TDBPointCollection(1)
        Dim foundLines As TDBPlanLine = Lines.FindContainsPoints(p0.Point, p1.Point)
        Return Nothing
    End Function
    ''' <summary>
    ''' Delegates to the point-collection AddLine with DoNotUpdateSnaps set, so snaps are not
    ''' refreshed by this path. It then works out which lines were appended from the change in
    ''' Lines.Count.
    ''' </summary>
    Public Function AddLine(ByVal Name As String, ByVal eline As TDBElasticLine, ByVal IsNew As Boolean, ByVal Wall As Surface,
    ByVal Trace As Trace,
                            Optional ByVal Close As Boolean = False,
                            Optional ByVal SetFrame As Boolean = False,
                            Optional ByVal pbwcollection As PBWallCollection = Nothing,
                                   Optional ByVal FramePlane_ As Boolean = False,
                                   Optional ByVal FramePlaneFormat As FrameTemplate = Nothing,
                                   Optional ByVal ColumnFormat As FrameTemplate = Nothing,
                                   Optional ByVal Sprites As TDBSpriteCollection = Nothing,
                                   Optional ByVal FusionWallFormat() As WallTemplate = Nothing) As TDBPlanLine
        Dim fusionLines As New TDBPlanLineCollection
        ' Counting before the call works because new lines are appended at the end. The difference
        ' can be smaller than the number of segments when some are skipped.
        Dim lines0Count As Integer = Lines.Count
        Dim t As TDBPlanLine = AddLine(Name, eline.Points, IsNew, Wall, Trace, Close, SetFrame, True,
        False, False, FramePlane_, FramePlaneFormat, FusionWallFormat, fusionLines)

        'setto gli offsets
        Dim addedcount As Integer = (Lines.Count - lines0Count)
        If addedcount > 0 Then
            Dim curs0 As Integer = 0
            Dim curs1 As Integer = 0
            ' The i-th appended line takes its data from running cursors: curs0 steps by one
            ' through Points and Offsets, and curs1 steps by two through OffsetPoints1 and
            ' OffsetPoints2. For example, the second line uses Points(1) and (2), Offsets(1), and
            ' offset points 2 and 3.
            For i As Integer = Lines.Count - addedcount To Lines.Count - 1
                ' Frame-plane lines get zero offsets, with both offset edges placed on the
                ' centre-line points.
                If FramePlane_ Then
                    Lines(i).SetOffsets(0, 0, eline.Points.TDBPointCollection(curs0), eline.Points.TDBPointCollection(curs0 + 1),
                  eline.Points.TDBPointCollection(curs0), eline.Points.TDBPointCollection(curs0 + 1))
                Else
                    Lines(i).SetOffsets(eline.Offsets(curs0).Offset1, eline.Offsets(curs0).Offset2,
                    eline.OffsetPoints1.TDBPointCollection(curs1), eline.OffsetPoints1.TDBPointCollection(curs1 + 1),
                    eline.OffsetPoints2.TDBPointCollection(curs1), eline.OffsetPoints2.TDBPointCollection(curs1 + 1))
                End If
                curs0 += 1
                curs1 += 2
            Next
            ' pbwcollection works as an output: it is cleared and refilled with the PBWall of each
            ' appended line, in order.
            If Not pbwcollection Is Nothing Then
                pbwcollection.Clear()
                For i As Integer = Lines.Count - addedcount To Lines.Count - 1
                    pbwcollection.Add(Lines(i).PBWall)
                Next
            End If
        End If
        ' For frame planes, columns go at the elastic line's vertices. They use the second format
        ' and the existing-column check, and are limited to points on the appended lines or on
        ' walls fused during the add, so a fusion alone is still enough to place columns.
        If addedcount + fusionLines.Count > 0 And FramePlane_ Then 'frame plan lines
            AddColumns("", eline.Points, False, Sprites, True, True, Lines.Count - addedcount, Lines.Count - 1, fusionLines)
        End If
        ' Filleting runs after every elastic-line add, whether or not any line was appended.
        FilletLines(Nothing)
        Return t
    End Function

    ''' <summary>
    ''' Adds one plan line for each consecutive pair of points, plus a closing segment when Close is
    ''' set. Each segment passes through a superposition filter, a thickness-overlap filter and the
    ''' modeling checker before being appended.
    ''' </summary>
    Public Function AddLine(ByVal Name As String, ByVal points As TDBPointCollection, ByVal IsNew As Boolean, ByVal Wall As Surface,
        ByVal Trace As Trace,
                            Optional ByVal Close As Boolean = False,
                            Optional ByVal SetFrame As Boolean = False,
                            Optional ByVal DoNotUpdateSnaps As Boolean = False,
                            Optional ByVal InternalUpdate As Boolean = False,
                                Optional ByVal IgnoreSuperposition As Boolean = False,
                                   Optional ByVal FramePlane_ As Boolean = False,
                                   Optional ByVal BeamFormat As FrameTemplate = Nothing,
                                   Optional ByVal WallFormats() As WallTemplate = Nothing,
                              Optional ByRef fusionLines As TDBPlanLineCollection = Nothing) As TDBPlanLine
        Dim NewLine As TDBPlanLine
        Dim PrevLine As TDBPlanLine = Nothing
        Dim PrevLine0 As TDBPlanLine = Nothing
        Dim upperLevel As Boolean = False
        Dim lowerLevel As Boolean = False
        Dim wasUpperLevel As Boolean
        Dim stopAdding As Boolean = False
        For i As Integer = 0 To points.Count - 2
            ' With IgnoreSuperposition set, a segment that matches an existing line in either
            ' direction within 0.1 is skipped. For example, an existing (0,0)-(10,0) skips the
            ' segment (10,0)-(0,0).
            If IgnoreSuperposition Then
                'Controlla se esiste già una linea in pos.coincidenti
                For Each l_ As TDBPlanLine In Lines
                    If (l_.p0.IsCoincidentWith(points(i), 0.1) And l_.p1.IsCoincidentWith(points(i + 1), 0.1)) Or
                       (l_.p1.IsCoincidentWith(points(i), 0.1) And l_.p0.IsCoincidentWith(points(i + 1), 0.1)) Then
                        GoTo nextline
                    End If
                Next
            End If
            ' Unless InternalUpdate is set, a segment within thickness tolerance 1 of an existing
            ' line of the other kind (frame plane against wall) is not added. If the existing line
            ' is a frame plane and WallFormats is given, it is turned into a wall instead and
            ' recorded in fusionLines.
            If Not InternalUpdate Then

                Dim tolerance As Single = 1
                For Each pl_ As TDBPlanLine In Lines
                    If pl_.ThicknessAfference(points(i), points(i + 1), tolerance) Then
                        If FramePlane_ <> pl_.FramePlane Then
                            If pl_.FramePlane AndAlso Not WallFormats Is Nothing Then
                                ' WallFormats is indexed by segment index, so it needs an entry
                                ' for each segment that can reach this point.
                                pl_.FusionToWall(WallFormats(i))
                                If Not fusionLines Is Nothing Then
                                    fusionLines.Add(pl_)
                                End If
                            End If
                            GoTo nextline
                        End If
                    End If
                Next
            End If


            NewLine = New TDBPlanLine(Me, points(i).x, points(i).y, points(i + 1).x, points(i + 1).y, Wall)
            ' Once stopAdding is set, each remaining segment still constructs a TDBPlanLine, but
            ' none is checked or added.
            If Not stopAdding Then
                If Not InternalUpdate Then
                    wasUpperLevel = upperLevel
                    ' upperLevel is compared before and after the check. A rejection stops all
                    ' further adding if upperLevel became true on this segment, or if the first
                    ' segment failed without upperLevel; any other rejection skips only this
                    ' segment.
                    If Not model.TDBModelingChecker.CheckPlanLine(NewLine, upperLevel, lowerLevel, False, False, 0, 0) Then

                        If (Not wasUpperLevel And upperLevel) Or (i = 0 And Not upperLevel) Then

                            stopAdding = True
                            GoTo nextline
                        Else
                            GoTo nextline
                        End If
                    End If
                End If
                ' Without a Trace, the line defaults to having an out-of-plane restraint.
                NewLine.FramePlane = FramePlane_
                If Not Trace Is Nothing Then
                    NewLine.OutOfPlaneRestraint = Trace.OutOfPlaneRestraint
                Else
                    NewLine.OutOfPlaneRestraint = True

                End If


                ' New lines get their operations from their kind: frame planes void both the mesh
                ' and the frame, SetFrame voids the mesh and sets the frame, and every other line
                ' adds mesh. Lines that are not new keep their operations and are tied to Wall and
                ' Trace.
                If IsNew Then
                    NewLine.ModifiedState.SetNew()
                    If NewLine.FramePlane Then
                        NewLine.MeshOperation = MeshOperationType.VOID
                        NewLine.FrameOperation = FrameOperationType.VOID

                    ElseIf SetFrame Then
                        NewLine.MeshOperation = MeshOperationType.VOID
                        NewLine.FrameOperation = FrameOperationType.SET
                    Else
                        NewLine.MeshOperation = MeshOperationType.ADD
                    End If
                Else
                    NewLine.ModifiedState.SetNotModified(Wall, Trace)
                End If
                Lines.Add(NewLine)
                If upperLevel Then
                    For il As Integer = 0 To model.Levels.Count - 1
                        If model.Levels.TDBFloorLevelCollection(il).Level < Level Then
                            If Not PrevLine Is Nothing Then
                                PrevLine.MakeMeshVoid(True)
                                NewLine.LowerLines.Add(PrevLine)
                            End If
                        End If
                    Next
                End If

                NewLine.Trace = Trace
            End If
nextline:
        Next

        ' Reset so that the closing segment's level result does not carry over from the loop.
        upperLevel = False
        ' The closing segment joins the last point to the first; for example, four points give
        ' segments 0-1, 1-2, 2-3 and 3-0. It bypasses the superposition, thickness and stopAdding
        ' logic and gets neither FramePlane nor OutOfPlaneRestraint.
        If Close Then
            NewLine = New TDBPlanLine(Me, points(points.Count - 1).x, points(points.Count - 1).y, points(0).x, points(0).y, Wall)
            If model.TDBModelingChecker.CheckPlanLine(NewLine, upperLevel, lowerLevel, False, False, 0, 0) Then
                If IsNew Then
                    NewLine.ModifiedState.SetNew()
                    If SetFrame Then
                        NewLine.MeshOperation = MeshOperationType.VOID
                        NewLine.FrameOperation = FrameOperationType.SET

                    Else
                        NewLine.MeshOperation = MeshOperationType.ADD
                    End If
                Else
                    NewLine.ModifiedState.SetNotModified(Wall, Trace)
                End If
                Lines.Add(NewLine)
                NewLine.Trace = Trace
                If upperLevel Then

                    For il As Integer = 0 To model.Levels.Count - 1
                        If model.Levels.TDBFloorLevelCollection(il).Level < Level Then
                            If Not PrevLine0 Is Nothing Then
                                PrevLine0.MakeMeshVoid(True)
                                NewLine.LowerLines.Add(PrevLine0)
                            End If
                        End If
                    Next
                End If

            End If
        End If
        ' Snaps are refreshed only when neither DoNotUpdateSnaps nor InternalUpdate is set.
        If Not DoNotUpdateSnaps And Not InternalUpdate Then
            UpdateSnaps()
        End If
        Return NewLine
    End Function


    ''' <summary>
    ''' Copies SourceColumn's format, plumbing, delta, orientation and bias to its insertion point
    ''' shifted by xOffset and yOffset. For example, (100,50) with xOffset 20 gives (120,50).
    ''' Returns Nothing if CheckMixStruLight fails or a column already lies within 1 of the target.
    ''' </summary>
    Public Function AddColumn(ByVal Name As String, ByVal IsNew As Boolean,
    Optional ByVal SourceColumn As TDBColumn = Nothing, Optional ByVal NoUndo As Boolean = False,
    Optional ByRef ctNotValid As Integer = 0,
     Optional ByRef ctSuperposition As Integer = 0,
     Optional ByVal xOffset As Single = 0,
    Optional ByVal yOffset As Single = 0) As TDBColumn
        If Not CheckMixStruLight() Then Return Nothing
        Dim Dx, Dy As Single

        Dx = SourceColumn.DeltaX
        Dy = SourceColumn.DeltaY

        Dim pt As New TDBPoint(SourceColumn.InsertionPoint)
        pt.Sum(New TDBPoint(xOffset, yOffset, 0, False))

        For Each cc As TDBColumn In Columns
            If cc.InsertionPoint.IsCoincidentWith(pt, 1) Then Return Nothing
        Next

        Dim c As New TDBColumn(Me, pt, SourceColumn.Format, SourceColumn.Plumbing, Dx, Dy)
        c.Orientation = SourceColumn.Orientation
        c.Bias = SourceColumn.Bias
        Columns.Add(c)
        If IsNew Then
            c.ModifiedState.SetNew()
        End If
        UpdateSnaps()
        Return c
    End Function

    ''' <summary>
    ''' Adds a single segment after checking it against this plan. The checker is temporarily
    ''' pointed at this plan through Sett, and the previous plan is restored on both the rejection
    ''' and the success path. ctNotValid and ctSuperposition are handed to the checker as counters.
    ''' </summary>
    Public Function AddLine(ByVal Name As String, ByVal p0 As TDBPoint, ByVal p1 As TDBPoint, ByVal IsNew As Boolean, ByVal wall As Surface,
                            Optional ByVal SourceLineForOffsets As TDBPlanLine = Nothing,
                            Optional ByVal NoUndo As Boolean = False,
                            Optional ByVal Group As Boolean = False,
                            Optional ByRef ctNotValid As Integer = 0,
                            Optional ByRef ctSuperposition As Integer = 0) As TDBPlanLine
        Dim NewLine As New TDBPlanLine(Me, p0.x, p0.y, p1.x, p1.y, wall)
        Dim upperLevel As Boolean = False
        Dim lowerLevel As Boolean = False
        Dim previousPlan As TDBPlan = model.TDBModelingChecker.Plan
        model.TDBModelingChecker.Sett(Me)
        If Not model.TDBModelingChecker.CheckPlanLine(NewLine, upperLevel, lowerLevel, False, Group, ctNotValid, ctSuperposition) Then
            ' Restores the checker's previous plan before returning Nothing, so a rejected line
            ' does not leave the checker pointing at this plan.
            If Not previousPlan Is model.TDBModelingChecker.Plan Then model.TDBModelingChecker.Sett(previousPlan)
            Return Nothing
        End If
        ' New lines always get mesh ADD here, whatever their frame settings. When a source line is
        ' given, its frame settings are copied afterwards.
        If IsNew Then
            NewLine.ModifiedState.SetNew()
            NewLine.MeshOperation = MeshOperationType.ADD
        Else
            NewLine.ModifiedState.SetNotModified(wall)
        End If
        Lines.Add(NewLine)
        ' The copied format, offsets and frame settings make the new line match the source line's
        ' cross-section instead of the defaults.
        If Not SourceLineForOffsets Is Nothing Then
            NewLine.Format = SourceLineForOffsets.Format
            NewLine.SetOffsets(SourceLineForOffsets)
            NewLine.FramePlane = SourceLineForOffsets.FramePlane
            NewLine.FormatFrame = SourceLineForOffsets.FormatFrame
            NewLine.FrameOperation = SourceLineForOffsets.FrameOperation
        End If
        UpdateSnaps()
        If Not previousPlan Is model.TDBModelingChecker.Plan Then
            model.TDBModelingChecker.Sett(previousPlan)
        End If
        Return NewLine
    End Function

    ''' <summary>
    ''' Duplicates a line with copied endpoints on the same wall through the checked AddLine, so the
    ''' checker can reject it. An accepted clone is then marked modified rather than new and starts
    ''' unselected and unhighlighted.
    ''' </summary>
    Public Sub ClonePlanLine(ByVal l As TDBPlanLine)
        Dim p0 As New TDBPoint(l.p0)
        Dim p1 As New TDBPoint(l.p1)
        Dim NewLine As TDBPlanLine = AddLine("", p0, p1, True, l.PBWall.Wall, Nothing, False, False, 0, 0)
        If Not NewLine Is Nothing Then
            NewLine.ModifiedState.SetModified()
            NewLine.Selected = False
            NewLine.Highlighted = False
        End If
    End Sub

    ''' <summary>
    ''' Snaps each floor vertex to the nearby plan line geometry. Only lines that report the vertex
    ''' as interior are considered, and the first such line in Lines order wins. For a rectangle,
    ''' vertices 1 and 3 are placeholders that are rebuilt from vertices 0 and 2.
    ''' </summary>
    Private Function process_floor_vertices(ByVal points As TDBPointCollection, ByVal rectangle As Boolean) As TDBPointCollection
        Dim snapTolerance As Single = 10
        Dim rectangleOrder As TDBUtil.RectangleOrder
        If rectangle Then TDBUtil.ComputeRectangleOrder(points)
        Dim newPoints As New TDBPointCollection
        For i As Integer = 0 To points.Count - 1
            If rectangle And (i = 1 Or i = 3) Then
                newPoints.Add(New TDBPoint)
            Else
                For Each ptl As TDBPlanLine In Lines
                    If ptl.IsInterior(points(i)) Then
                        ' Order of preference: p0 within 10, then p1 within 10, then the
                        ' perpendicular projection within 10. For example, against line
                        ' (0,0)-(100,0), the vertex (3,0.5) snaps to (0,0) and (50,4) snaps to its
                        ' projection (50,0).
                        If UtilBase.DistanceBetween(points(i).Point, ptl.p0.Point) < snapTolerance Then
                            newPoints.Add(New TDBPoint(ptl.p0))
                            GoTo nextpnt
                        End If
                        If UtilBase.DistanceBetween(points(i).Point, ptl.p1.Point) < snapTolerance Then
                            newPoints.Add(New TDBPoint(ptl.p1))

                            GoTo nextpnt
                        End If
                        Dim p As TDBPoint = TDBUtil.ProjectPoint(points(i), ptl.p0, ptl.p1)
                        If UtilBase.DistanceBetween(p.Point, points(i).Point) < snapTolerance Then
                            newPoints.Add(p)
                            GoTo nextpnt
                        End If
                    End If
                Next
                ' No interior line was close enough, so the vertex is kept as a copy of the input
                ' point.
                newPoints.Add(New TDBPoint(points(i)))
            End If
nextpnt:
        Next
        If rectangle Then
            ' Keeps the rectangle axis-aligned. For example, with 0 = (0,0) and 2 = (5,3), Order01
            ' gives 1 = (0,3) and 3 = (5,0), and the other order gives 1 = (5,0) and 3 = (0,3).
            If rectangleOrder = TDBUtil.RectangleOrder.Order01 Then
                newPoints(1).x = newPoints(0).x
                newPoints(1).y = newPoints(2).y
                newPoints(3).x = newPoints(2).x
                newPoints(3).y = newPoints(0).y
            Else
                newPoints(1).x = newPoints(2).x
                newPoints(1).y = newPoints(0).y
                newPoints(3).x = newPoints(0).x
                newPoints(3).y = newPoints(2).y
            End If
        End If

        Return newPoints
    End Function
    ''' <summary>
    ''' Builds a floor from snapped vertices while keeping the user's points separately, and applies
    ''' CurrentFloorFormat. InternalUpdate skips CheckFloor. A rejected floor is not added and
    ''' Nothing is returned.
    ''' </summary>
    Public Function AddFloor(ByVal Name As String, ByVal points As TDBPointCollection, ByVal rectangle As Boolean, Optional ByVal InternalUpdate As Boolean = False) As TDBFloor
        Dim newFloor As New TDBFloor(Me, Name)

        ' A closed five-point loop whose last point exactly equals the first is trimmed to four.
        ' This changes the caller's collection, and the trimmed list is also what SetUserPoints
        ' receives.
        If points.Count = 5 Then
            If points(4).Point.IsCoincidentWith(points(0).Point, 0) Then
                points.Remove(4)
            End If
        End If

        Dim realpoints As TDBPointCollection = process_floor_vertices(points, rectangle)
        newFloor.SetFrom(realpoints.GetVector2FCollection())
        newFloor.SetUserPoints(points)
        newFloor.Format = CurrentFloorFormat

        If InternalUpdate OrElse model.TDBModelingChecker.CheckFloor(newFloor, False) Then
            Floors.Add(newFloor, False)
            Return newFloor
        Else
            Return Nothing
        End If
    End Function

End Class
