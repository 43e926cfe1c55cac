' Implements plan-level geometry queries and editing helpers: bounding box, automatic floor
' creation by tracing the plan lines around a point, and lookups that relate columns, floors,
' intersections and openings to the plan lines. Most queries scan Me.Lines linearly and match
' points by distance tolerance (0.1, 1 or 3 units) rather than by exact equality. Column queries
' test both the raw line endpoints and the midpoints of each line's offset pairs, so a column at a
' wall axis or at an offset corner is found either way. The rest of the file selects plan lines by
' wall and strip, assigns opening finishments, and rebuilds the colour legend for the chosen
' visualization criterion.
Imports BaseLyr
Imports System.Drawing
Imports Microsoft.DirectX.Direct3D
Imports ThemeManagementUI
Imports Sirio3dm
Imports lang3dm


Partial Public Class TDBPlan
    Inherits _3DMCore.TDB

#Region "produzione automatica impalcato"
    ''' <summary>
    ''' Computes the axis-aligned bounding box of all plan lines by seeding from the first line's
    ''' endpoints and widening with each later one; with no lines the ByRef arguments are left
    ''' exactly as the caller passed them.
    ''' </summary>
    Public Sub GetDimensions(ByRef MinX As Single, ByRef MinY As Single, ByRef MaxX As Single, ByRef MaxY As Single)
        Dim first As Boolean = True
        For Each l As TDBPlanLine In Lines
            If first Then
                MinX = Min(l.p0.x, l.p1.x)
                MinY = Min(l.p0.y, l.p1.y)
                MaxX = Max(l.p0.x, l.p1.x)
                MaxY = Max(l.p0.y, l.p1.y)
                first = False
            Else
                If l.p0.x < MinX Then MinX = l.p0.x
                If l.p1.x < MinX Then MinX = l.p1.x
                If l.p0.y < MinY Then MinY = l.p0.y
                If l.p1.y < MinY Then MinY = l.p1.y
                If l.p0.x > MaxX Then MaxX = l.p0.x
                If l.p1.x > MaxX Then MaxX = l.p1.x
                If l.p0.y > MaxY Then MaxY = l.p0.y
                If l.p1.y > MaxY Then MaxY = l.p1.y
            End If
        Next
    End Sub

    ''' <summary>
    ''' Traces the closed outline around p by casting rays in steps of 2π/50 (about 7.2 degrees) and
    ''' chaining the nearest line hit in each direction into a polygon; the floor is created only if
    ''' at least 4 points are collected, otherwise Nothing is returned.
    ''' </summary>
    Public Function AddFloorByPoint(ByVal Name As String, ByVal p As TDBPoint, Optional ByVal InternalUpdate As Boolean = False) As TDBFloor
        Dim cell As Single = CSng(2 * Math.PI / 50)
        Dim dir As New TDBPoint()
        Dim pl, plprec As TDBPlanLine
        Dim pc As New TDBPointCollection()
        Dim alfa As Single
        ' alfa = 0 gives dir = (0, 1), so the sweep starts along +y and turns clockwise towards
        ' +x.
        For alfa = 0 To 2 * Math.PI Step cell
            dir.Assign(Math.Sin(alfa), Math.Cos(alfa))
            pl = find_plan_line_bydir(p, dir)
            ' Consecutive rays often hit the same line, so a line is only processed when it
            ' differs from the previous ray's hit.
            If Not (pl Is Nothing) And pl IsNot plprec Then
                ' The first line found contributes both endpoints; every later line must share an
                ' endpoint (within 0.1) with the last collected point so that the outline stays
                ' connected.
                If pc.Count = 0 Then
                    pc.Add(pl.p0)
                    pc.Add(pl.p1)
                Else
                    If pc(pc.Count - 1).IsCoincidentWith(pl.p0, 0.1F) Then
                        pc.AddIfNotPresent(pl.p1, 0.1F)
                    ElseIf pc(pc.Count - 1).IsCoincidentWith(pl.p1, 0.1F) Then
                        pc.AddIfNotPresent(pl.p0, 0.1F)
                    Else
                        ' With only the first segment [a, b] collected, its orientation may be
                        ' wrong, so a is moved to the end giving [b, a] and the connection test is
                        ' retried once before the trace is abandoned.
                        If pc.Count = 2 Then
                            pc.Add(pc(0))
                            pc.RemoveAt(0)
                            If pc(pc.Count - 1).IsCoincidentWith(pl.p0, 0.1F) Then
                                pc.AddIfNotPresent(pl.p1, 0.1F)
                            ElseIf pc(pc.Count - 1).IsCoincidentWith(pl.p1, 0.1F) Then
                                pc.AddIfNotPresent(pl.p0, 0.1F)
                            Else
                                Exit For
                            End If
                        Else
                            Exit For
                        End If
                    End If
                End If
            End If
            plprec = pl
        Next
        If pc.Count < 4 Then
            Return Nothing
        Else
            Return Me.AddFloor(Name, pc, False, InternalUpdate)
        End If
    End Function

    ''' <summary>
    ''' Returns the plan line crossed nearest to p by the segment from p to a point 5000 units along
    ''' dir; lines farther than that, or not crossed at all, are ignored and Nothing is returned.
    ''' </summary>
    Private Function find_plan_line_bydir(ByVal p As TDBPoint, ByVal dir As TDBPoint) As TDBPlanLine
        Dim p2 As New TDBPoint(p)
        Dim min_point As TDBPoint = Nothing
        Dim out_point As TDBPoint = Nothing
        Dim s, smin As Single
        Dim out_line As TDBPlanLine = Nothing

        p2.Point.Sum(dir.Point.MultipliedBy(5000))

        For Each l As TDBPlanLine In Me.Lines
            min_point = l.Intersects(p, p2)
            If Not (min_point Is Nothing) Then
                s = DistanceBetween(min_point.Point, p.Point)
                If out_point Is Nothing Then
                    smin = s
                    out_point = min_point
                    out_line = l
                ElseIf s < smin Then
                    smin = s
                    out_point = min_point
                    out_line = l
                End If
            End If
        Next

        If out_point Is Nothing Then
            Return Nothing
        Else
            Return out_line
        End If

    End Function

#End Region

    ''' <summary>
    ''' Collects the lines attached to a column: those with an endpoint within 1 unit of its
    ''' insertion point, plus those whose offset-end midpoint lies within 1 unit. A line can appear
    ''' more than once when several of these tests match.
    ''' </summary>
    Public Function FindPlanLineForColumn(ByVal c As TDBColumn) As TDBPlanLineCollection
        Dim lc As New TDBPlanLineCollection
        Dim newpoint As TDBPoint
        For Each l As TDBPlanLine In Me.Lines
            'tratto originale come riferimento per la geometria
            If l.p0.IsCoincidentWith(c.InsertionPoint, 1) Then
                lc.Add(l)
            End If
            If l.p1.IsCoincidentWith(c.InsertionPoint, 1) Then
                lc.Add(l)
            End If
        Next

        For Each l As TDBPlanLine In Me.Lines
            'tratto traslato per offset
            newpoint = New TDBPoint(l.OffsetPoint0a)
            newpoint.Sum(l.OffsetPoint0b)
            newpoint.MultiplyBy(0.5)

            Dim nv As TDBPoint = New TDBPoint(l.OffsetPoint1a)
            nv.Sum(l.OffsetPoint1b)
            nv.MultiplyBy(0.5)
            If newpoint.IsCoincidentWith(c.InsertionPoint, 1) Then
                lc.Add(l)
            End If
            If nv.IsCoincidentWith(c.InsertionPoint, 1) Then
                lc.Add(l)
            End If
        Next

        Return lc
    End Function

    ''' <summary>
    ''' Returns the lowest end height among the lines meeting the column and counts matches in ct;
    ''' if nothing matches, ct is 0 and the result is 0.
    ''' </summary>
    Public Function FindPlanLinesMinZ(ByVal c As TDBColumn, ByRef ct As Integer) As Single
        Dim z, az As Single
        Dim isfirst As Boolean = True

        Dim newpoint As TDBPoint

        ct = 0

        For Each l As TDBPlanLine In Me.Lines
            'tratto originale come riferimento per la geometria
            If l.p0.IsCoincidentWith(c.InsertionPoint, 1) Then
                If isfirst Then
                    az = find_z(l, 0)
                    isfirst = False
                Else
                    z = find_z(l, 0)
                    If z < az Then az = z
                End If
                ct += 1
            End If

            If l.p1.IsCoincidentWith(c.InsertionPoint, 1) Then
                If isfirst Then
                    az = find_z(l, 1)
                    isfirst = False
                Else
                    z = find_z(l, 1)
                    If z < az Then az = z
                End If
                ct += 1
            End If
        Next

        For Each l As TDBPlanLine In Me.Lines
            'tratto traslato per offset
            newpoint = New TDBPoint(l.OffsetPoint0a)
            newpoint.Sum(l.OffsetPoint0b)
            newpoint.MultiplyBy(0.5)

            Dim nv As TDBPoint = New TDBPoint(l.OffsetPoint1a)
            nv.Sum(l.OffsetPoint1b)
            nv.MultiplyBy(0.5)
            ' In this loop a matching offset midpoint always increments ct, but its height only
            ' counts when the raw endpoint also coincides with the column.
            If newpoint.IsCoincidentWith(c.InsertionPoint, 1) Then
                If l.p0.IsCoincidentWith(c.InsertionPoint, 1) Then
                    If isfirst Then
                        az = find_z(l, 0)
                        isfirst = False
                    Else
                        z = find_z(l, 0)
                        If z < az Then az = z
                    End If
                End If
                ct += 1
            End If
            If nv.IsCoincidentWith(c.InsertionPoint, 1) Then
                If l.p1.IsCoincidentWith(c.InsertionPoint, 1) Then
                    If isfirst Then
                        az = find_z(l, 1)
                        isfirst = False
                    Else
                        z = find_z(l, 1)
                        If z < az Then az = z
                    End If
                End If
                ct += 1
            End If
        Next

        Return az
    End Function


    ''' <summary>
    ''' Mirror of FindPlanLinesMinZ that keeps the highest end height instead of the lowest;
    ''' counting and the zero result on no match are identical.
    ''' </summary>
    Public Function FindPlanLinesMaxZ(ByVal c As TDBColumn, ByRef ct As Integer) As Single
        Dim z, az As Single
        Dim isfirst As Boolean = True

        Dim newpoint As TDBPoint

        ct = 0

        For Each l As TDBPlanLine In Me.Lines
            'tratto originale come riferimento per la geometria
            If l.p0.IsCoincidentWith(c.InsertionPoint, 1) Then
                If isfirst Then
                    az = find_z(l, 0)
                    isfirst = False
                Else
                    z = find_z(l, 0)
                    If z > az Then az = z
                End If
                ct += 1
            End If

            If l.p1.IsCoincidentWith(c.InsertionPoint, 1) Then
                If isfirst Then
                    az = find_z(l, 1)
                    isfirst = False
                Else
                    z = find_z(l, 1)
                    If z > az Then az = z
                End If
                ct += 1
            End If
        Next

        For Each l As TDBPlanLine In Me.Lines
            'tratto traslato per offset
            newpoint = New TDBPoint(l.OffsetPoint0a)
            newpoint.Sum(l.OffsetPoint0b)
            newpoint.MultiplyBy(0.5)

            Dim nv As TDBPoint = New TDBPoint(l.OffsetPoint1a)
            nv.Sum(l.OffsetPoint1b)
            nv.MultiplyBy(0.5)
            If newpoint.IsCoincidentWith(c.InsertionPoint, 1) Then
                If l.p0.IsCoincidentWith(c.InsertionPoint, 1) Then
                    If isfirst Then
                        az = find_z(l, 0)
                        isfirst = False
                    Else
                        z = find_z(l, 0)
                        If z > az Then az = z
                    End If
                End If
                ct += 1
            End If

            If nv.IsCoincidentWith(c.InsertionPoint, 1) Then
                If l.p1.IsCoincidentWith(c.InsertionPoint, 1) Then
                    If isfirst Then
                        az = find_z(l, 1)
                        isfirst = False
                    Else
                        z = find_z(l, 1)
                        If z > az Then az = z
                    End If
                End If
                ct += 1
            End If
        Next

        Return az
    End Function

    ''' <summary>
    ''' Reads a line end's height from the y of the trace's tympanum line: end 0 maps to p0 and any
    ''' other value to p2.
    ''' </summary>
    Private Function find_z(ByVal line As TDBPlanLine, ByVal point As Integer) As Single
        If point = 0 Then
            Return line.Trace.TympanumLine.p0.y
        Else
            Return line.Trace.TympanumLine.p2.y
        End If
    End Function


    ''' <summary>
    ''' Returns the starting rotation in degrees from the first selected column's orientation: its
    ''' Bias when biased, 0 for Axis3 and 90 for Axis2; any other orientation, an empty selection or
    ''' a null selection gives 0.
    ''' </summary>
    Public Overrides Function GetInitialAngleForRotation() As Single
        Dim f As Single
        If Not (SelectedColumns Is Nothing) Then
            If (SelectedColumns.Count > 0) Then
                Dim col As TDBColumn = SelectedColumns(0)
                Select Case col.Orientation
                    Case Frame.SectionOrientationEnum.Biased
                        f = col.Bias
                    Case Frame.SectionOrientationEnum.Axis3
                        f = 0
                    Case Frame.SectionOrientationEnum.Axis2
                        f = 90
                End Select
            End If
        Else
            f = 0
        End If
        Return f
    End Function

    ''' <summary>
    ''' Finds the lines a column at p is attached to and, for offset attachments, the shift from p
    ''' to the line's axis endpoint. A direct endpoint match within 1 unit returns immediately
    ''' unless AnalyzeAll is set, always leaving the deltas at 0.
    ''' </summary>
    Public Function SetColumnDelta(ByVal p As TDBPoint, ByRef deltax As Single, ByRef deltay As Single, Optional ByVal AnalyzeAll As Boolean = False) As TDBPlanLineCollection
        Dim res As New TDBPlanLineCollection
        'se AnalyzeAll è impostato a false, non effettua il controllo sul fatto che la colonna sia attaccata a più linee -> vedi sotto
        Dim rescheck As Boolean = False
        Dim mindelta As Single = 1
        deltax = 0 : deltay = 0

        'la prima parte del codice restituisce tutte le linee la cui estremita' e' sul punto di inserimento
        For Each l As TDBPlanLine In Me.Lines
            'tratto originale come riferimento per la geometria
            If l.p0.IsCoincidentWith(p, mindelta) Then
                'deltax/y forniscono solo lo spostamento lungo la prima incidente
                res.Add(l)
                If AnalyzeAll Then
                    rescheck = True
                Else
                    Return res
                End If
            End If

            If l.p1.IsCoincidentWith(p, mindelta) Then
                res.Add(l)
                If AnalyzeAll Then
                    rescheck = True
                Else
                    Return res
                End If
            End If
        Next

        ' Delta is the vector from p to the axis endpoint, e.g. p = (10,5) and p0 = (12,5) give
        ' deltax = 2 and deltay = 0; once any match is recorded, rescheck stops later matches from
        ' overwriting it.
        For Each l As TDBPlanLine In Me.Lines
            If l.IsInOffset(p, 0) Then
                If Not rescheck Then
                    deltax = l.p0.x - p.x
                    deltay = l.p0.y - p.y
                End If
                res.Add(l)
                If AnalyzeAll Then
                    rescheck = True
                Else
                    ' Without AnalyzeAll this exits before the end-1 test of the same line, so the
                    ' first offset match found wins.
                    Exit For
                End If
            End If

            If l.IsInOffset(p, 1) Then
                If Not rescheck Then
                    deltax = l.p1.x - p.x
                    deltay = l.p1.y - p.y
                End If
                res.Add(l)
                If AnalyzeAll Then
                    rescheck = True
                Else
                    Exit For
                End If
            End If
        Next
        Return res
    End Function


    ''' <summary>
    ''' Asks every plan line to reposition the columns attached to it.
    ''' </summary>
    Public Sub UpdateColumnsToPlanLines()
        For Each l As TDBPlanLine In Me.Lines
            l.UpdateColumns()
        Next
    End Sub

    ''' <summary>
    ''' Aligns the column with the first plan line it is attached to, or shows a message and leaves
    ''' it unchanged if it is attached to none.
    ''' </summary>
    Public Sub RotateColumnAsLine(ByVal c As TDBColumn, Optional ByVal InACycle As Boolean = False)
        Dim pl As TDBPlanLine = Nothing
        For Each l As TDBPlanLine In Me.Lines
            If c.IsAttachedTo(l) Then
                pl = l
                Exit For
            End If
        Next

        If pl Is Nothing Then
            ShowMsg(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg116"), MsgBoxStyle.Information, "3DMacro", False, False, -1)
            Exit Sub
        End If

        ' Atan2 yields radians in -π..π, converted to degrees for Bias; a line from (0,0) to
        ' (0,100) gives 90.
        Dim alfa As Single = Math.Atan2(pl.p1.y - pl.p0.y, pl.p1.x - pl.p0.x)
        c.Orientation = Frame.SectionOrientationEnum.Biased
        c.Bias = alfa * 180 / Math.PI
        c.ModifiedState.SetModifiedGeometry(0)
        ' Callers rotating many columns pass InACycle so the plan is marked modified only once,
        ' after the loop.
        If Not InACycle Then Me.SetModified(True, False, False)
    End Sub

    ''' <summary>
    ''' Lists candidate orientations in degrees for a column: for each attached line its direction
    ''' and that direction plus 90, with values within 0.1 degrees merged; a line along +x gives 0
    ''' and 90.
    ''' </summary>
    Public Function ColumnAngleList(ByVal c As TDBColumn) As SingleCollection
        Dim res As New SingleCollection
        For Each l As TDBPlanLine In Me.Lines
            If c.IsAttachedTo(l) Then
                Dim alfa As Single = Math.Atan2(l.p1.y - l.p0.y, l.p1.x - l.p0.x) * 180 / Math.PI
                res.AddIfNotPresent(alfa, 0.1F)
                res.AddIfNotPresent(alfa + 90, 0.1F)
            End If
        Next
        Return res
    End Function

    ''' <summary>
    ''' Recomputes wind exposition only on lines flagged for automatic exposition, then refreshes
    ''' the form once.
    ''' </summary>
    Public Sub ProcessWindExposition()
        For Each l As TDBPlanLine In Lines
            If l.AutoWindExposition Then l.ProcessWindExposition()
        Next
        RefreshForm()
    End Sub

    ''' <summary>
    ''' Without the mixed-structures light add-on there is no limit; with it, a plan that already
    ''' has 32 or more columns fails the check and shows a warning.
    ''' </summary>
    Public Function CheckMixStruLight()
        If Not model.UserInfo.MixedStructuresLightAddOn Then
            Return True
        End If
        If Columns.Count >= 32 Then
            ShowMsg(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg117"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Matches by reference, so only the floor holding this exact SimpleBody instance is returned.
    ''' </summary>
    Public Function FindFloorFromSB(ByVal sb As SimpleBody) As TDBFloor
        For Each fl As TDBFloor In Floors
            If fl.SimpleBody Is sb Then Return fl
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Finds a floor with an edge on pl whose centroid lies on the chosen side: Verse True needs a
    ''' positive dot product of (centroid − p0) with the line's perpendicular, False a negative one.
    ''' A centroid exactly on the line matches neither side.
    ''' </summary>
    Public Function FindFloorOnPlanLine(ByVal pl As TDBPlanLine, ByVal Verse As Boolean) As TDBFloor
        For Each fl As TDBFloor In Floors
            For Each ed As TDBEdge In fl.Edges
                If ed.IsOn(pl) Then
                    If Verse And fl.GCentre.Subtracted(pl.p0).Point.ScalarProduct(pl.GetPerp()) > 0 Or
                       Not Verse And fl.GCentre.Subtracted(pl.p0).Point.ScalarProduct(pl.GetPerp()) < 0 Then
                        Return fl
                    End If
                End If
            Next
        Next
        Return Nothing
    End Function

#Region "Prolungamento linee piano"
    ''' <summary>
    ''' Replaces the selection with every line whose trace belongs to the same wall as the first
    ''' selected line and whose strip is in the same group; lines without a trace are skipped.
    ''' </summary>
    Public Sub ExtendPlanLines()
        If SelectedLines.Count = 0 Then Exit Sub
        Dim current_line As TDBPlanLine = SelectedLines(0)
        If current_line.Trace Is Nothing Then Exit Sub
        Dim current_wall As Wall = current_line.Trace.wall
        Dim current_strip As Strip = current_line.Trace.Strip
        SelectedLines.Clear()
        Dim f As Strip
        For Each pl As TDBPlanLine In Me.Lines
            If Not pl.Trace Is Nothing Then
                If pl.Trace.wall Is current_wall Then
                    f = pl.Trace.Strip
                    If model.SameGroup(current_strip, f) Then
                        SelectedLines.Add(pl)
                        pl.Selected = True
                    End If
                End If
            End If
        Next
        ' If the grouping matched nothing, the original line is restored so the selection is never
        ' left empty.
        If SelectedLines.Count = 0 Then
            SelectedLines.Add(current_line)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Returns the first stored intersection within 3 units of p; when none is close enough, the
    ''' function ends without a Return and yields Nothing.
    ''' </summary>
    Public Function FindIntersectionInfo(ByVal p As Vector2F) As TDBIntersectionInfo
        Dim mindst As Single = 3
        For Each i As TDBIntersectionInfo In Me.Intersections
            If i.Point.IsCoincidentSpeedy(p, mindst) Then
                Return i
            End If
        Next
    End Function

    Public Function FindIntersectionInfo(ByVal p As TDBSnapPoint) As TDBIntersectionInfo
        ' Converts the snap point to a Vector2F with z = 0 and reuses the tolerance search.
        Return FindIntersectionInfo(New Vector2F(p.x, p.y, 0, False))
    End Function

    ''' <summary>
    ''' The plan counts as built as soon as it has at least one line.
    ''' </summary>
    Public Function IsBuilt() As Boolean
        If Me.Lines.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub SaveDefault(ByVal op As TDBPlanOpening)
    End Sub

    ''' <summary>
    ''' Each opening gets a fresh finishment, so any existing finishment (arch, surrounding or
    ''' frame) is replaced rather than combined.
    ''' </summary>
    Public Sub CreateFramesOnOpenings(ByVal ops As TDBPlanOpeningCollection, ByVal data As ArchitraveData)
        For Each op As TDBPlanOpening In ops
            op.Finishment = New OpeningFinishment(model)
            op.Finishment.SetArchitrave(data.ArchLeft, data.ArchRight, data.ArchFormat)
        Next
    End Sub

    ''' <summary>
    ''' Like CreateFramesOnOpenings, this overwrites any previous finishment on each opening.
    ''' </summary>
    Public Sub CreateSurroundingsOnOpenings(ByVal ops As TDBPlanOpeningCollection, ByVal data As SurroundingData)
        For Each op As TDBPlanOpening In ops
            op.Finishment = New OpeningFinishment(model)
            op.Finishment.SetSurrounding(data.Door, data.SurroundingFormat)
        Next
    End Sub

    ''' <summary>
    ''' Also replaces the whole finishment, so an arch on top cannot coexist with an architrave or
    ''' surrounding set by the sibling methods.
    ''' </summary>
    Public Sub CreateArchOnTop(ByVal ops As TDBPlanOpeningCollection, ByVal data As ArchData)
        For Each op As TDBPlanOpening In ops
            op.Finishment = New OpeningFinishment(model)
            op.Finishment.SetArchOnTop(data.Thickness, data.ForceOnRegionTop)
        Next
    End Sub

    Public Sub RemoveFinishment(ByVal ops As TDBPlanOpeningCollection)
        For Each op As TDBPlanOpening In ops
            op.Finishment = Nothing
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the legend and notes for the requested colour criterion and records it in
    ''' ColorCriterion_; a value not listed here leaves all state unchanged.
    ''' </summary>
    Public Sub SetColorCriterion(ByVal c As TDB.ColorCriteria, Optional ByVal tpModel As ThirdPartyModel = Nothing, Optional ByVal tpColorCriterion As Integer = 0)
        Select Case c
            Case ColorCriteria.None
                Legend = Nothing
                VisualizationNotes = ""
                ColorCriterion_ = ColorCriteria.None
            Case ColorCriteria.Format
                Legend = New VLegend
                Legend.SetTitle(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg118"))
                VisualizationNotes = Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg119")
                'pavimenti
                If Me.SomeFloorUsed Then
                    Legend.AddSubTitle(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg120"))
                    For Each t As FloorTemplate In model.Elements.FloorTemplates
                        If Me.FloorUsed(t) Then
                            Legend.Add(t.MyColor, t.Name, Nothing, VLegendBaseItem.LegendItemType.Simple, Nothing, 1, False, Drawing2D.HatchStyle.ForwardDiagonal)
                        End If
                    Next
                End If
                'murature
                If Me.SomeMasonryUsed Then
                    Legend.AddSubTitle(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg121"))
                    For Each t As MasonryWallTemplate In model.Elements.PanelTemplates
                        If Me.MasonryUsed(t) Then
                            Legend.Add(t.MyColor, t.Name, Nothing, VLegendBaseItem.LegendItemType.Simple, Nothing, 1, False, Drawing2D.HatchStyle.ForwardDiagonal)
                        End If
                    Next
                End If
                'pareti c.a.
                If Me.SomeRCWallUsed Then
                    Legend.AddSubTitle(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg122"))
                    For Each t As RCWallTemplate In model.Elements.RCWallTemplates
                        If Me.RCWallUsed(t) Then
                            Legend.Add(t.MyColor, t.Name, Nothing, VLegendBaseItem.LegendItemType.Simple, Nothing, 1, False, Drawing2D.HatchStyle.ForwardDiagonal)
                        End If
                    Next
                End If
                'sezioni shell
                If Me.SomeFrameUsed Then
                    Legend.AddSubTitle(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg123"))
                    For Each t As FrameTemplate In model.Elements.FrameTemplates
                        If Me.FrameUsed(t) Then
                            ' Frame, column and foundation entries use backward hatching with the
                            ' flag set to True, while floor, masonry and RC wall entries use
                            ' forward hatching with it False.
                            Legend.Add(t.MyColor, t.Name, Nothing, VLegendBaseItem.LegendItemType.Simple, Nothing, 1, True, Drawing2D.HatchStyle.BackwardDiagonal)
                        End If
                    Next
                End If

                If Me.SomeColumnUsed Then
                    Legend.AddSubTitle(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg124"))
                    For Each t As FrameTemplate In model.Elements.FrameTemplates
                        If Me.ColumnUsed(t) Then
                            Legend.Add(t.MyColor, t.Name, Nothing, VLegendBaseItem.LegendItemType.Simple, Nothing, 1, True, Drawing2D.HatchStyle.BackwardDiagonal)
                        End If
                    Next
                End If

                'sezioni foundation
                If Me.SomeFoundationUsed Then
                    Legend.AddSubTitle(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg125"))
                    For Each t As FoundationTemplate In model.Elements.FoundationTemplates
                        If Me.FoundationUsed(t) Then
                            Legend.Add(t.MyColor, t.Name, Nothing, VLegendBaseItem.LegendItemType.Simple, Nothing, 1, True, Drawing2D.HatchStyle.BackwardDiagonal)
                        End If
                    Next
                End If

                ColorCriterion_ = ColorCriteria.Format
            Case ColorCriteria.Load
                Legend = New VLegend
                Legend.SetTitle(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg126"))
                VisualizationNotes = Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg127")
                ' The first entry shows the colour for areas with no load format; the cast
                ' requires NoFormatBrush to be a SolidBrush.
                Legend.Add(CType(NoFormatBrush, SolidBrush).Color, Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg128"), Nothing, VLegendBaseItem.LegendItemType.Simple, Nothing, 1, True, Drawing2D.HatchStyle.BackwardDiagonal)
                For Each p As FLArea In model.Elements.FloorLoadAreas
                    Legend.Add(p.MyColor, p.Name, Nothing, VLegendBaseItem.LegendItemType.Simple, Nothing, 1, True, Drawing2D.HatchStyle.BackwardDiagonal)
                Next
                ColorCriterion_ = ColorCriteria.Load

            Case ColorCriteria.Wall
                ' The wall criterion sets only the title and notes and adds no entries.
                Legend = New VLegend
                Legend.SetTitle(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg129"))
                VisualizationNotes = Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg130")
                ColorCriterion_ = ColorCriteria.Wall
            Case ColorCriteria.ThirdParty
                ' Third-party colouring keeps the current legend and notes and only stores the
                ' external model and its criterion index.
                ColorCriterion_ = ColorCriteria.ThirdParty
                ThirdPartyColorCriterionModel = tpModel
                ThirdPartyColorCriterion = tpColorCriterion
        End Select
    End Sub

    ''' <summary>
    ''' Compares formats by reference; when no floor uses f, the loop ends without a Return and the
    ''' function yields False.
    ''' </summary>
    Public Function FloorUsed(ByVal f As PastableFormat) As Boolean
        For Each fl As TDBFloor In Floors
            If fl.Format Is f Then
                Return True
            End If
        Next
    End Function
End Class
