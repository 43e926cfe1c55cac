' Handles the plan lines (traces) of walls. It draws them in the plan (MODEL) and wall-section
' (SECTIONwb) views, tests them for hits, rectangle selection and snapping, and edits them by
' offset, move, stretch, cutting at crossings, deletion and template or plumbing changes. Geometry
' flows through offset fields stored on each Trace. DeltaA and DeltaB come from GetOffset, the
' ImpostaArretramenti family derives the end extensions DeltaEx1 and DeltaEx2 and their face
' variants from neighbouring traces, and GetPointsInPB turns those values into the four corners
' used for drawing, picking and snapping. DrawPointLevel writes MidPlanePoint0 and MidPlanePoint1,
' which the later line drawing reads. Editing routines build replacement traces through
' ModelDesigner, copy regions and tympanum data onto them, then delete the original and update the
' shared selection in ModelSelector.
Imports _3DMCore
Imports lang3dm
Imports ThemeManagementUI
Imports BaseLyr
Imports System.Windows.Forms
Imports System.Drawing
Public NotInheritable Class TraceOperations
    ''' <summary>
    ''' Chooses the renderer from the view context. MODEL fills the plan band with DrawPB, coloured
    ''' by level, selection and colour criterion. SECTIONwb draws the section rectangle with DrawWB.
    ''' Other contexts draw nothing. The viewing bounds reach only DrawWB, and DrawPB does no
    ''' culling of its own, so MODEL callers must cull beforehand, as DrawTrace does.
    ''' </summary>
    Friend Shared Sub Draw(ByRef gr As Graphics, ByRef model As Model, ByRef trace As Trace, ScaleFactor As Single, ViewingXMin As Single, ViewingXMax As Single, ViewingYMin As Single, ViewingYMax As Single, PreFilterContext As BaseMain.PreFilterContextEnum, drawLevelEnum As BaseLyr.DrawLevelEnum, colorCriteria As TDB.ColorCriteria)
        Select Case (PreFilterContext)
            Case BaseMain.PreFilterContextEnum.MODEL
                DrawPB(gr, model, trace, ScaleFactor, drawLevelEnum, colorCriteria)
            Case BaseMain.PreFilterContextEnum.SECTIONwb
                DrawWB(gr, model, trace, ScaleFactor, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax)
        End Select
    End Sub
    ''' <summary>
    ''' Draws every trace of the walls with nonzero Id in two passes. The first pass paints the
    ''' fills and the optional level markers. The second pass draws axis lines, end squares, arrows
    ''' and dashed mid-plane lines over them, so no fill drawn here covers a line. Both passes apply
    ''' the same level filter, but only the first culls by view. The second pass reads the
    ''' MidPlanePoint values that DrawPointLevel may have written during the first.
    ''' </summary>
    Friend Shared Sub DrawTrace(ByRef gr As Graphics, ByRef model As Model, ScaleFactor As Single, ViewingXMin As Single,
                                ViewingXMax As Single, ViewingYMin As Single, ViewingYMax As Single,
                                PreFilterContext As BaseMain.PreFilterContextEnum, drawunderLevel As Boolean,
                                drawLevelEnum As BaseLyr.DrawLevelEnum, ShowLevels As Boolean, colorCriteria As TDB.ColorCriteria)
        For Each wall As Wall In model.Elements.Walls
            ' Walls with Id 0 are skipped in every model loop of this class. CheckElementCrossing
            ' reads that wall only for the frames on its first trace.
            If wall.Id > 0 Then
                For Each tr As Trace In wall.Traces
                    Dim checkpassed As Boolean = True
                    ' Culling applies only in the plan context. In other contexts checkpassed
                    ' stays True and every trace goes on to the level test.
                    If PreFilterContext = BaseMain.PreFilterContextEnum.MODEL Then
                        checkpassed = CheckInclusionInView(tr, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax)
                    End If
                    If checkpassed Then
                        Dim downlevel As Boolean = False
                        ' obtainLevel sets downlevel only when the floor index of the trace top is
                        ' exactly one below the floor of model.DrawLevel. It never sets it back to
                        ' False, which is why each iteration starts with a fresh False.
                        Dim traceLevel As BaseLyr.DrawLevelEnum = obtainLevel(tr, model.DrawLevel, downlevel)
                        ' A trace is drawn only when its level class equals the one requested and
                        ' it is either a middle trace or, with drawunderLevel on, a trace from the
                        ' floor just below. For example, with drawLevelEnum=down, a trace whose
                        ' top is one floor below the draw level is drawn only if drawunderLevel is
                        ' True. A trace two floors below is also classed down but is never drawn.
                        If traceLevel = drawLevelEnum AndAlso ((drawunderLevel And downlevel) Or traceLevel = BaseLyr.DrawLevelEnum.middle) Then
                            'devo prevedere che venga disegnato qualcosa solo se la linea di pianta dovrebbe essere visibile al piano corrente
                            Draw(gr, model, tr, ScaleFactor, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax, PreFilterContext, drawLevelEnum, colorCriteria)
                            ' DrawPointLevel also recomputes MidPlanePoint0 and MidPlanePoint1 for
                            ' traces with a fill-regular region. With ShowLevels off, the dashed
                            ' line of the second pass uses whatever values were stored earlier,
                            ' and skips traces where they are still Nothing.
                            If ShowLevels Then
                                DrawPointLevel(gr, tr, ScaleFactor)
                            End If
                        End If
                    End If
                Next
            End If
        Next
        'draws traces with normal colors 
        For Each wall As Wall In model.Elements.Walls
            If wall.Id > 0 Then
                For Each tr As Trace In wall.Traces
                    Dim downlevel As Boolean = False
                    Dim traceLevel As BaseLyr.DrawLevelEnum = obtainLevel(tr, model.DrawLevel, downlevel)
                    ' There is no view test here, so the lines of traces outside the window are
                    ' still drawn. Only the level filter is repeated.
                    If traceLevel = drawLevelEnum AndAlso ((drawunderLevel And downlevel) Or traceLevel = BaseLyr.DrawLevelEnum.middle) Then
                        'devo prevedere che venga disegnato qualcosa solo se la linea di pianta dovrebbe essere visibile al piano corrente
                        DrawPBTraceLine(gr, tr, ScaleFactor, drawLevelEnum)
                    End If
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' For each wall with nonzero Id, draws through DrawWN the traces whose upper floor is the very
    ''' floor object found for model.DrawLevel, each with the wall's Id label. When the wall is
    ''' selected, it also draws the arrow of the first such trace at double size.
    ''' </summary>
    Friend Shared Sub DrawTraceWN(ByRef gr As Graphics, ByRef model As Model, ScaleFactor As Single)
        For Each wall As Wall In model.Elements.Walls
            If wall.Id > 0 Then
                Dim selectedTrace As New List(Of Trace)
                For Each tr As Trace In wall.Traces
                    ' The match is by reference (Is), against the floor at the index FindLevel
                    ' returns for the draw level. A trace tied to a different level object with
                    ' the same value is not drawn.
                    If tr.UpLevel Is model.Levels.TDBFloorLevelCollection(model.Levels.FindLevel(model.DrawLevel)) Then
                        'devo prevedere che venga disegnato qualcosa solo se la linea di pianta dovrebbe essere visibile al piano corrente
                        DrawWN(gr, tr, ScaleFactor)
                        selectedTrace.Add(tr)
                    End If
                Next
                ' Only the first matching trace of a selected wall carries the arrow. With no
                ' matching trace, tw stays Nothing and nothing more is drawn.
                If wall.Selected Then
                    Dim tw As Trace = Nothing
                    If selectedTrace.Count > 0 Then tw = selectedTrace.First
                    ' MidPlanePoint0 is rebuilt when it is missing, and on every call for a trace
                    ' with no regions, because DrawPointLevel refreshes it only for traces with a
                    ' fill-regular region. The point is cs1 moved along the normal by the plumbing
                    ' offset and back along the axis by DeltaEx1. With cs1=(0,0), normal (0,1),
                    ' versor (1,0), Middle plumbing, thickness 30 and DeltaEx1=5, it is (-5,15).
                    If Not tw Is Nothing AndAlso (tw.MidPlanePoint0 Is Nothing OrElse tw.Regions.Count = 0) Then
                        tw.MidPlanePoint0 = New TDBPoint
                        Dim deltaModelTraceSelected As Single = CalculateDeltaModelForThisTrace(tw)
                        tw.MidPlanePoint0.x = tw.cs1.Point.x + deltaModelTraceSelected * tw.GetNormal.x - tw.GetVersor.x * tw.DeltaEx1
                        tw.MidPlanePoint0.y = tw.cs1.Point.y + deltaModelTraceSelected * tw.GetNormal.y - tw.GetVersor.y * tw.DeltaEx1
                    End If
                    If Not tw Is Nothing AndAlso Not tw.Arrow Is Nothing Then
                        Dim downlevel As Boolean = False
                        Dim traceLevel As BaseLyr.DrawLevelEnum = obtainLevel(tw, model.DrawLevel, downlevel)
                        ' The arrow appears only for a trace classed middle at the draw level,
                        ' that is, one that spans it or has no upper limit.
                        If traceLevel = BaseLyr.DrawLevelEnum.middle Then
                            Dim len As Single = tw.Arrow.Len
                            ' The arrow is doubled only for this draw and set back to len right
                            ' after. Its stored length is therefore unchanged the next time
                            ' DrawPBTraceLine draws it.
                            tw.Arrow.ScaleTo(len * 2)
                            tw.Arrow.SetOrigin(tw.MidPlanePoint0)
                            tw.Arrow.Draw(gr)
                            tw.Arrow.ScaleTo(len)
                        End If
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Ritorna i tre punti che delimitano una traccia (corrispondenti all'ascisse assolute): A e C si trovano del piano comp, mentre B si trova del piano geom,
    ''' per cui varia di volta in volta
    ''' </summary>
    ''' <param name="Trace"></param>
    ''' <param name="points"></param>
    ''' <remarks></remarks>
    Friend Shared Sub GetPointsInPB(ByRef Trace As Trace, ByRef points() As Vector2F)
        ' Wraps the PointF overload. It reallocates points to four elements and copies the corners
        ' in the same order: face B start, face B end, face A end, face A start. The caller's
        ' array size therefore does not matter. The endpoint vectors are discarded.
        Dim pointscs1 As Vector3F = Nothing
        Dim pointscs2 As Vector3F = Nothing
        Dim pt(3) As PointF
        GetPointsInPB(Trace, pt, pointscs1, pointscs2)
        ReDim points(pt.Count - 1)
        For i As Integer = 0 To pt.Count - 1
            points(i) = New Vector2F(pt(i).X, pt(i).Y)
        Next
    End Sub
    ''' <summary>
    ''' Ritorna i pts points() piano A, piano B, extremita' del piano geom del primo punto (A)
    ''' e sempre piano C, piano D, extremata' del piano geom del secondo punto (C) assieme ai Vector3 degli estremi(pt1, pt2) del piano geometrico
    ''' </summary>
    ''' <param name="Trace"></param>
    ''' <param name="pts"></param>
    ''' <param name="pt1"></param>
    ''' <param name="pt2"></param>
    ''' <remarks></remarks>
    Shared Sub GetPointsInPB(ByRef Trace As Trace, ByRef pts As PointF(), ByRef pt1 As Vector3F, ByRef pt2 As Vector3F)
        ' Builds the plan outline of the trace as a closed quadrilateral. Points 0 and 1 lie on
        ' face B (offset GetOffset(t, False) along the wall's DirZ) at the start and end. Points 2
        ' and 3 lie on face A (offset GetOffset(t, True)) at the end and start. Each end is
        ' stretched along DirX by that face's extension, so the order walks round the band and
        ' suits FillPolygon and point-in-polygon tests. pt1 and pt2 return the global ends of the
        ' unoffset line.
        pt1 = Trace.ConvertToGlobal(New TDBPoint(Trace.pt1.x, Trace.pt1.y))
        pt2 = Trace.ConvertToGlobal(New TDBPoint(Trace.pt2.x, Trace.pt2.y))
        Dim dirNorm As Vector3F = Trace.wall.GetReferenceSystem.DirZ
        Dim dirX As Vector3F = Trace.wall.GetReferenceSystem.DirX
        'piano B
        pts(0) = New PointF(pt1.x, pt1.y)
        ' PointF is a structure, so these compound assignments change the element stored in the
        ' array. Worked case with RightOrExternal plumbing and thickness 30: face B sits at +15
        ' along DirZ and face A at -15, a band centred on the line.
        pts(0).X += dirNorm.x * GetOffset(Trace, False)
        pts(0).Y += dirNorm.y * GetOffset(Trace, False)
        ' The start corner moves against DirX, so a positive DeltaEx1B lengthens the band beyond
        ' cs1.
        pts(0).X -= dirX.x * Trace.DeltaEx1B
        pts(0).Y -= dirX.y * Trace.DeltaEx1B
        'piano A
        pts(1) = New PointF(pt2.x, pt2.y)
        ' The end corners of face B move with DirX by DeltaEx2B, so a positive value lengthens the
        ' band past cs2.
        pts(1).X += dirNorm.x * GetOffset(Trace, False)
        pts(1).Y += dirNorm.y * GetOffset(Trace, False)
        pts(1).X += dirX.x * Trace.DeltaEx2B
        pts(1).Y += dirX.y * Trace.DeltaEx2B
        'piano C
        pts(2) = New PointF(pt2.x, pt2.y)
        ' Face A corners use GetOffset(Trace, True) along DirZ, the same value the
        ' ImpostaArretramenti routines store as DeltaA.
        pts(2).X += dirNorm.x * GetOffset(Trace, True)
        pts(2).Y += dirNorm.y * GetOffset(Trace, True)
        pts(2).X += dirX.x * Trace.DeltaEx2A
        pts(2).Y += dirX.y * Trace.DeltaEx2A
        'piano D
        pts(3) = New PointF(pt1.x, pt1.y)
        pts(3).X += dirNorm.x * GetOffset(Trace, True)
        pts(3).Y += dirNorm.y * GetOffset(Trace, True)
        ' The start corner of face A is pulled back by DeltaEx1A. With all extensions at 0, the
        ' outline is a plain rectangle whose long sides run parallel to the line from pt1 to pt2.
        pts(3).X -= dirX.x * Trace.DeltaEx1A
        pts(3).Y -= dirX.y * Trace.DeltaEx1A

    End Sub
    ''' <summary>
    ''' Gives a thin outline that hugs the unoffset line, ignoring thickness and extensions. Every
    ''' corner is an end point pushed by tol along DirZ and outward along DirX; tol defaults to 0.1.
    ''' Corners 0 and 3 come out equal, as do corners 1 and 2. isTraceAtPoint uses this outline when
    ''' only the plan line itself should count. Its MODEL test reads only pt1 and pt2, which are
    ''' computed here as in GetPointsInPB.
    ''' </summary>
    Shared Sub GetLineaDiPiantaPointsInPB(ByRef Trace As Trace, ByRef pts As PointF(), ByRef pt1 As Vector3F, ByRef pt2 As Vector3F, Optional tol As Single = 0.1)
        pt1 = Trace.ConvertToGlobal(New TDBPoint(Trace.pt1.x, Trace.pt1.y))
        pt2 = Trace.ConvertToGlobal(New TDBPoint(Trace.pt2.x, Trace.pt2.y))
        Dim dirNorm As Vector3F = Trace.wall.GetReferenceSystem.DirZ
        Dim dirX As Vector3F = Trace.wall.GetReferenceSystem.DirX
        'piano B
        pts(0) = New PointF(pt1.x, pt1.y)
        ' With tol 0.1, cs1 at (0,0), DirZ (0,1) and DirX (1,0), corners 0 and 3 both come out at
        ' (-0.1, 0.1).
        pts(0).X += dirNorm.x * tol
        pts(0).Y += dirNorm.y * tol
        pts(0).X -= dirX.x * tol
        pts(0).Y -= dirX.y * tol
        'piano A
        pts(1) = New PointF(pt2.x, pt2.y)
        pts(1).X += dirNorm.x * tol
        pts(1).Y += dirNorm.y * tol
        pts(1).X += dirX.x * tol
        pts(1).Y += dirX.y * tol
        'piano C
        pts(2) = New PointF(pt2.x, pt2.y)
        pts(2).X += dirNorm.x * tol
        pts(2).Y += dirNorm.y * tol
        pts(2).X += dirX.x * tol
        pts(2).Y += dirX.y * tol
        'piano D
        pts(3) = New PointF(pt1.x, pt1.y)
        pts(3).X += dirNorm.x * tol
        pts(3).Y += dirNorm.y * tol
        pts(3).X -= dirX.x * tol
        pts(3).Y -= dirX.y * tol
    End Sub
    ''' <summary>
    ''' Metodo utilizzato solo nella fondazione per la generazione delle piste
    ''' </summary>
    ''' <param name="rg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Shared Function GetPointsAsListInPB(ByRef rg As Trace) As List(Of PointF)
        ' Returns only the two global ends of the trace line, pt1 then pt2. The four band corners
        ' are computed and dropped.
        Dim tmp As New List(Of PointF)
        Dim pt1 As New Vector3F
        Dim pt2 As New Vector3F
        Dim pt(3) As PointF
        GetPointsInPB(rg, pt, pt1, pt2)
        Dim tmppt1 As New PointF(pt1.x, pt1.y)
        Dim tmppt2 As New PointF(pt2.x, pt2.y)
        tmp.Add(tmppt1)
        tmp.Add(tmppt2)

        Return tmp
    End Function
    ''' <summary>
    ''' Ritorna i pts points() piano A, piano B, extremita' del piano geom del primo punto (A)
    ''' e sempre piano C, piano D, extremata' del piano geom del secondo punto (C) assieme ai Vector3 degli estremi(pt1, pt2) del piano geometrico
    ''' </summary>
    ''' <param name="Trace"></param>
    ''' <param name="pts"></param>
    ''' <param name="pt1"></param>
    ''' <param name="pt2"></param>
    ''' <remarks></remarks>
    Friend Shared Sub GetPointsInWB(ByRef Trace As Trace, ByRef pts As PointF(), Optional ByRef pt1 As Vector3F = Nothing, Optional ByRef pt2 As Vector3F = Nothing)
        ' Returns the section-view rectangle in wall-local coordinates, with Trace.pt1 and
        ' Trace.pt2 as opposite corners. The order is pt1, (pt2.x, pt1.y), pt2, (pt1.x, pt2.y).
        ' For example, pt1=(0,0) and pt2=(400,300) give (0,0), (400,0), (400,300), (0,300). Local
        ' y is the elevation: other routines of this class compare it with floor levels. pt1 and
        ' pt2 also return the globally converted ends, and both are optional.
        pt1 = Trace.ConvertToGlobal(New TDBPoint(Trace.pt1.x, Trace.pt1.y))
        pt2 = Trace.ConvertToGlobal(New TDBPoint(Trace.pt2.x, Trace.pt2.y))

        Dim dirNorm As Vector3F = Trace.wall.GetReferenceSystem.DirZ
        Dim dirX As Vector3F = Trace.wall.GetReferenceSystem.DirX
        'cambiati per l xy model x,y

        'punto A
        pts(0) = New PointF(Trace.pt1.x, Trace.pt1.y)
        'punto B
        pts(1) = New PointF(Trace.pt2.x, Trace.pt1.y)
        'punto C
        pts(2) = New PointF(Trace.pt2.x, Trace.pt2.y)
        'punto D
        pts(3) = New PointF(Trace.pt1.x, Trace.pt2.y)
    End Sub
    ''' <summary>
    ''' Ritorna il delta model nuovo, più accurato
    ''' </summary>
    ''' <param name="tr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CalculateDeltaModelForThisTrace(ByRef tr As Trace) As Single
        ' Returns the offset of the trace's geometric mid-plane from its line, from the format
        ' thickness and the plumbing. Middle gives +thickness/2, RightOrExternal gives 0 and
        ' LeftOrInternal gives -thickness/2; with thickness 30 these are 15, 0 and -15. A trace
        ' without a format, or with another plumbing value, gives 0.
        Dim deltaModel As Single = 0
        'verifico in quale posizione si trova quella traccia: media, ad estradosso o ad intradosso
        If tr.Format Is Nothing Then Return deltaModel
        Select Case tr.Plumbing
            Case TDBDrawingTool.PlumbingType.Middle
                deltaModel = tr.Format.Thickness / 2
            Case TDBDrawingTool.PlumbingType.RightOrExternal
                deltaModel = 0
            Case TDBDrawingTool.PlumbingType.LeftOrInternal
                deltaModel = -tr.Format.Thickness / 2
        End Select

        Return deltaModel
    End Function
    ''' <summary>
    ''' Uses the same plumbing rule as CalculateDeltaModelForThisTrace, but averages the half
    ''' thickness over the non-opening regions, casting each format to WallTemplate. Regions of 30
    ''' and 40 give (15+20)/2 = 17.5, so the result is 17.5 for Middle, 0 for RightOrExternal and
    ''' -17.5 for LeftOrInternal. No regions, or only openings, give 0. An unmatched plumbing value
    ''' returns the unsigned average.
    ''' </summary>
    Public Shared Function CalculateDeltaModelByRegions(ByRef tr As Trace) As Single
        'prende la media (fra gli spessori) delle regioni inserite sulla traccia per calcolare il deltamodel
        Dim deltaModel As Single = 0
        If tr.Regions.Count = 0 Then Return deltaModel
        Dim regioncount As Integer = 0
        For Each rg As TDBGeometryRegion In tr.Regions
            If rg.IsOpening Then Continue For
            deltaModel += CType(rg.Format, WallTemplate).Thickness / 2
            regioncount += 1
        Next
        ' This guards the division: a trace with only openings returns 0 before it divides by a
        ' zero count.
        If regioncount = 0 Then Return deltaModel
        deltaModel = deltaModel / regioncount
        'verifico in quale posizione si trova quella traccia: media, ad estradosso o ad intradosso
        Select Case tr.Plumbing
            Case TDBDrawingTool.PlumbingType.Middle
                Return deltaModel
            Case TDBDrawingTool.PlumbingType.RightOrExternal
                Return 0
            Case TDBDrawingTool.PlumbingType.LeftOrInternal
                Return -deltaModel
        End Select

        Return deltaModel
    End Function
    ''' <summary>
    ''' Moves the DeltaModel of every wall trace that has regions and a format onto one weighted
    ''' mean position. The first loop adds, for each non-opening region, GetB times thickness into
    ''' SumCoeff. For each trace it adds the signed mid-plane position times length times mean
    ''' region thickness into SumSpeff. The ratio of the two is the mean. The second loop writes
    ''' each trace's DeltaModel back relative to its own line. A trace without regions or format is
    ''' left alone in both loops, so if none qualifies, nothing is written.
    ''' </summary>
    Friend Shared Sub ComputeDeltaModel(ByVal wall As Wall)

        Dim SumCoeff As Single = 0
        Dim SumSpeff As Single = 0

        Dim DeltaX As TDBPoint
        ' DeltaX is the wall's main X direction. The sign of each trace's direction against it
        ' decides whether the trace's offset adds to the mean or subtracts from it.
        DeltaX = New TDBPoint(wall.MainReferenceSystem.DirX.x, wall.MainReferenceSystem.DirX.y, 0, False)

        'calcolo il delta model medio ponderato e lo memorizzo in Deltamodel
        For Each tr As Trace In wall.Traces
            If tr.Regions.Count <= 0 OrElse tr.Format Is Nothing Then Continue For
            Dim spessore As Single = 0
            Dim regioncount As Integer = 0
            For Each r As TDBGeometryRegion In tr.Regions
                If Not r.IsOpening Then
                    ' GetB of each solid region times its thickness makes up the weight in the
                    ' denominator.
                    SumCoeff += r.GetB * (CType(r.Format, WallTemplate).Thickness)
                    spessore += CType(r.Format, WallTemplate).Thickness
                    regioncount += 1
                End If
            Next
            ' This is the mean thickness of the trace's solid regions. It stays 0 when all regions
            ' are openings, which gives the trace zero weight in SumSpeff and leaves SumCoeff
            ' unchanged.
            If regioncount > 0 Then spessore = spessore / regioncount
            Dim deltaModelTrace As Single
            ' Math.Sign gives -1, 0 or 1. A trace perpendicular to DeltaX gets 0, so only its line
            ' abscissa enters the sum.
            Dim signX As Integer = Math.Sign(New TDBPoint(tr.cs2.Point, tr.cs1.Point).ScalarProduct(DeltaX))
            Dim deltaModel As Single
            deltaModel = CalculateDeltaModelByRegions(tr)
            ' The trace position is the signed regional offset plus the value
            ' TDBUtil.PlanLineAbscissa returns for cs1.
            deltaModelTrace = signX * deltaModel + TDBUtil.PlanLineAbscissa(tr, tr.cs1.Point)
            ' The trace position is weighted by its length times its mean solid thickness.
            SumSpeff += deltaModelTrace * tr.Len * (spessore)
        Next
        Dim DeltaModelPesato As Single = SumSpeff / SumCoeff 'delta medio rispetto a cui calcolare i delta paritetici.

        'calcolo del delta model paritetico per ogni traccia rispetto al delta medio
        'memorizzo questo delta model in Deltamodel
        For Each tr As Trace In wall.Traces
            'questo serve ad evitare di toccare i Delta model delle tracce che hanno compute model multipli per via delle aperture
            If tr.Regions.Count <= 0 OrElse tr.Format Is Nothing Then Continue For
            Dim temp As Single = tr.DeltaModel
            ' The sign is recomputed. The abscissa is taken at cs1 for traces that run with DeltaX
            ' and at cs2 otherwise. That includes the perpendicular case, where signX is 0 and the
            ' mean drops out.
            Dim signX As Integer = Math.Sign(New TDBPoint(tr.cs2.Point, tr.cs1.Point).ScalarProduct(DeltaX))
            Dim DeltaModel As Single
            If signX > 0 Then
                DeltaModel = signX * DeltaModelPesato - TDBUtil.PlanLineAbscissa(tr, tr.cs1.Point)
            Else
                DeltaModel = signX * DeltaModelPesato - TDBUtil.PlanLineAbscissa(tr, tr.cs2.Point)
            End If
            ' The stored value is the weighted mean, signed by the trace's direction, minus the
            ' trace's own abscissa.
            tr.DeltaModel = DeltaModel
        Next
    End Sub
    ''' <summary>
    ''' Paints the plan band of one trace: the fill chosen by state, then the two long edges.
    ''' </summary>
    Private Shared Sub DrawPB(gr As Graphics, model As Model, ByRef trace As Trace, ScaleFactor As Single, drawLevelEnum As BaseLyr.DrawLevelEnum, colorCriteria As TDB.ColorCriteria)
        Dim pointscs1 As New Vector3F
        Dim pointscs2 As New Vector3F
        Dim pt(3) As PointF
        GetPointsInPB(trace, pt, pointscs1, pointscs2)
        Dim red30 As Pen = New Pen(Brushes.Yellow, 3 / ScaleFactor)
        ' Pen widths are divided by ScaleFactor, the same scale that DrawWN and DrawLevel undo
        ' with ScaleTransform(1/ScaleFactor), so lines keep a constant width on screen as the view
        ' zooms.
        trace.pen.Width = trace.penReferenceWidth / ScaleFactor
        trace.hpen.Width = trace.hpenReferenceWidth / ScaleFactor
        trace.penSlaveLevel.Width = trace.penSlaveLevelReferenceWidth / ScaleFactor
        Dim pen0 As Pen
        Dim white As Color = Color.LightGray
        Dim orange As Color = Color.Orange
        ' This is the per-channel midpoint of LightGray (211,211,211) and Orange (255,165,0).
        ' Widening to Integer first keeps sums such as 211+255=466 out of Byte arithmetic. The
        ' result is (233,188,106); the last channel rounds 105.5 to the even value.
        Dim masn As Color = Color.FromArgb(255, CByte((CInt(white.R) + orange.R) / 2), CByte((CInt(white.G) + orange.G) / 2), CByte((CInt(white.B) + orange.B) / 2))
        Dim brushes0 As Brush = Brushes.Beige

        ' Fill priority: a lower-level trace is always grey. Otherwise selection (pink) beats
        ' highlight (yellow), which beats the colour criterion, and Beige is the fallback.
        If drawLevelEnum = BaseLyr.DrawLevelEnum.down Then
            pen0 = New Pen(Brushes.Gray, 1 / ScaleFactor)
            brushes0 = Brushes.LightGray
        Else
            pen0 = New Pen(Brushes.Black, 1 / ScaleFactor)
            If trace.Selected Then
                brushes0 = Brushes.Pink
            Else
                If trace.Highlighted Then
                    brushes0 = Brushes.Yellow
                Else
                    ' With ColorCriteria.None, the format's alternate brush is used. Any other
                    ' criterion uses a hatch only for a trace that has a fill-regular region and
                    ' one of the two format types tested, and leaves Beige for everything else.
                    Select Case colorCriteria
                        Case TDB.ColorCriteria.None
                            If Not trace.Format Is Nothing Then brushes0 = trace.Format.ObjectBrushAlt
                        Case Else
                            If Not trace.Format Is Nothing Then
                                If trace.Regions.Count > 0 AndAlso Not trace.Regions.FindFillRegular Is Nothing Then
                                    If trace.Format.FormatType = formatType.SETTO_PARETI Then brushes0 = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.Percent10, Color.OrangeRed, masn)
                                    If trace.Format.FormatType = formatType.SOLAIO_LATERO_CEMENTIZIO Then brushes0 = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.Percent10, Color.DarkGray, white)
                                End If
                            End If
                    End Select
                End If
            End If
        End If

        ' Only edges 0-1 (face B) and 2-3 (face A) are stroked. The end edges 1-2 and 3-0 are not
        ' stroked.
        gr.FillPolygon(brushes0, pt)
        gr.DrawLine(pen0, pt(0), pt(1))
        gr.DrawLine(pen0, pt(2), pt(3))
    End Sub
    ''' <summary>
    ''' Draws the line markers of one plan trace. These are a thick axis line between the unoffset
    ''' global ends, so it sits on the plan line whatever the plumbing; a filled square at each end;
    ''' the arrow when the trace is selected; and a dashed line along the geometric mid-plane when
    ''' the trace has regions. The arrow and the dashed line read MidPlanePoint0 and MidPlanePoint1,
    ''' and are skipped while those are Nothing.
    ''' </summary>
    Shared Sub DrawPBTraceLine(gr As Graphics, trace As Trace, ScaleFactor As Single, drawLevelEnum As BaseLyr.DrawLevelEnum)
        Dim pointscs1 As New Vector3F
        Dim pointscs2 As New Vector3F
        Dim pt(3) As PointF
        GetPointsInPB(trace, pt, pointscs1, pointscs2)

        Dim red4 As Pen
        Dim DashDot As Pen
        Dim brushesF As Brush
        'linea centrale
        If drawLevelEnum = BaseLyr.DrawLevelEnum.down Then
            red4 = New Pen(Brushes.Gray, 4 / ScaleFactor)
            ' A pen of width 0 draws one device pixel wide in GDI+, so the dashed line on a lower
            ' level stays a hairline at any zoom.
            DashDot = New Pen(Brushes.Gray, 0 / ScaleFactor)
            brushesF = Brushes.Gray
        Else
            red4 = New Pen(Brushes.Black, 4 / ScaleFactor)
            DashDot = New Pen(Brushes.Gray, 1 / ScaleFactor)
            brushesF = Brushes.Black
        End If
        DashDot.DashStyle = Drawing2D.DashStyle.Dash
        'draw traces
        gr.DrawLine(red4, pointscs1.x, pointscs1.y, pointscs2.x, pointscs2.y)
        'draw points
        DrwaPBTracePoint(gr, pointscs1, ScaleFactor, brushesF)
        DrwaPBTracePoint(gr, pointscs2, ScaleFactor, brushesF)
        'draw arrows
        If trace.Selected AndAlso Not trace.Arrow Is Nothing AndAlso Not trace.MidPlanePoint0 Is Nothing Then
            trace.Arrow.SetOrigin(trace.MidPlanePoint0)
            trace.Arrow.Draw(gr)
        End If
        'draw delta model if regions exist
        If trace.Regions.Count > 0 AndAlso Not trace.MidPlanePoint0 Is Nothing AndAlso Not trace.MidPlanePoint1 Is Nothing Then
            ' The dashed line needs both MidPlanePoint ends, which DrawPointLevel sets only for
            ' traces with a format and a fill-regular region.
            gr.DrawLine(DashDot, trace.MidPlanePoint0.x, trace.MidPlanePoint0.y, trace.MidPlanePoint1.x, trace.MidPlanePoint1.y)
        End If
    End Sub

    ''' <summary>
    ''' Fills a square centred on pt with half side 3.5/ScaleFactor, so its side is 7/ScaleFactor in
    ''' model units and stays a fixed size on screen under the same scaling as the pens. With
    ''' ScaleFactor 2, the corners sit 1.75 from the centre on each axis.
    ''' </summary>
    Private Shared Sub DrwaPBTracePoint(gr As Graphics, pt As Vector3F, ScaleFactor As Single, brush As Brush)
        Dim Square(3) As PointF
        Dim w As Single = 3.5 / ScaleFactor
        Square(0).X = pt.x - w
        Square(0).Y = pt.y - w
        Square(1).X = pt.x + w
        Square(1).Y = pt.y - w
        Square(2).X = pt.x + w
        Square(2).Y = pt.y + w
        Square(3).X = pt.x - w
        Square(3).Y = pt.y + w
        gr.FillPolygon(brush, Square)
        Square = Nothing
    End Sub

    ''' <summary>
    ''' Draws one trace as a thick line between its global ends, with a disc carrying the wall Id at
    ''' its midpoint. Colours depend first on ColorManagement.ApplyCustomTheme, then on whether the
    ''' wall is selected and the trace highlighted. The custom theme uses light fills with dim grey
    ''' text; the default uses blue and greys with white text.
    ''' </summary>
    Private Shared Sub DrawWN(gr As Graphics, ByRef trace As Trace, ScaleFactor As Single)
        Dim pt1 As New Vector3F
        Dim pt2 As New Vector3F
        pt1 = trace.ConvertToGlobal(New TDBPoint(trace.pt1.x, trace.pt1.y))
        pt2 = trace.ConvertToGlobal(New TDBPoint(trace.pt2.x, trace.pt2.y))

        Dim pengrey As Pen = New Pen(Brushes.Black, 10 / ScaleFactor)
        Dim brushid As Brush
        Dim brushidText As Brush = Brushes.White
        If ColorManagement.ApplyCustomTheme Then
            brushidText = Brushes.DimGray
            If trace.wall.Selected Then
                brushid = Brushes.Aqua
                pengrey.Color = Color.Aqua
            Else
                If trace.Highlighted Then
                    brushid = Brushes.Yellow
                    pengrey.Color = Color.Yellow
                Else
                    brushid = Brushes.White
                    pengrey.Color = Color.White

                End If
            End If
        Else
            If trace.wall.Selected Then
                brushid = Brushes.Blue
                pengrey.Color = Color.Blue
            Else
                If trace.Highlighted Then
                    brushid = Brushes.LightGray
                    pengrey.Color = Color.LightGray
                Else
                    brushid = Brushes.Gray
                    pengrey.Color = Color.Gray
                End If
            End If
        End If

        gr.DrawLine(pengrey, pt1.x, pt1.y, pt2.x, pt2.y)
        ' Str leaves a leading space for positive numbers, which Trim removes.
        Dim strid As String = Trim(Str(trace.wall.Id))
        Dim font As Font = New Font("Segoe UI", 14, FontStyle.Bold, GraphicsUnit.Pixel, 0)
        Dim stringsize1 As SizeF = gr.MeasureString(strid, font, 500, BaseMain.sfCenter)
        ' The disc radius is twice the larger text dimension, so the disc spans four times that
        ' dimension and surrounds the number.
        Dim discRadius As Single = UtilBase.Max(stringsize1.Width, stringsize1.Height) * 2
        gr.FillEllipse(brushid, CSng(0.5 * (pt1.x + pt2.x) - discRadius), CSng(0.5 * (pt1.y + pt2.y) - discRadius), 2 * discRadius, 2 * discRadius)

        ' The text is drawn at pixel scale. The prepended scale (1/ScaleFactor, -1/ScaleFactor)
        ' undoes a view scale of ScaleFactor with y flipped, so the position is multiplied by
        ' ScaleFactor and y is negated. A midpoint of (100,50) with ScaleFactor 2 is passed as
        ' (200,-100) and lands back on (100,50). The saved matrix is then restored, so later
        ' drawing is unaffected.
        Dim sav As Drawing2D.Matrix = gr.Transform.Clone
        gr.ScaleTransform(1 / ScaleFactor, -1 / ScaleFactor, Drawing2D.MatrixOrder.Prepend)
        gr.DrawString(strid, font, brushidText, ScaleFactor * 0.5 * (pt1.x + pt2.x), -ScaleFactor * 0.5 * (pt1.y + pt2.y), BaseMain.sfCenter)
        gr.Transform = sav

    End Sub
    ''' <summary>
    ''' Check that the trace is visible in the view.
    ''' </summary>
    ''' <param name="tr"></param>
    ''' <param name="ViewingXMin"></param>
    ''' <param name="ViewingXMax"></param>
    ''' <param name="ViewingYMin"></param>
    ''' <param name="ViewingYMax"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function CheckInclusionInView(tr As Trace, ViewingXMin As Single, ViewingXMax As Single, ViewingYMin As Single, ViewingYMax As Single) As Boolean
        ' A trace counts as visible when its cs1-cs2 segment crosses the view rectangle or either
        ' end lies inside it. When the model is painted onto a bitmap, every trace counts as
        ' visible.
        If tr.model.IsPaintOnBmp Then Return True
        Dim ViewRectangle(3) As PointF
        ViewRectangle(0) = New PointF(ViewingXMin, ViewingYMin)
        ViewRectangle(1) = New PointF(ViewingXMax, ViewingYMin)
        ViewRectangle(2) = New PointF(ViewingXMax, ViewingYMax)
        ViewRectangle(3) = New PointF(ViewingXMin, ViewingYMax)

        If UtilBase.InsideLineRectangle(ViewRectangle, tr.cs1.Point.GetAsVector2F, tr.cs2.Point.GetAsVector2F) Then Return True
        If UtilBase.IsInterior(ViewRectangle, tr.cs1.Point.GetAsVector2F) Then Return True
        If UtilBase.IsInterior(ViewRectangle, tr.cs2.Point.GetAsVector2F) Then Return True

        Return False
    End Function
    ''' <summary>
    ''' Eseguo il test per decidere se disegnare la traccia oppure no
    ''' </summary>
    ''' <param name="trace"></param>
    ''' <returns>
    ''' drawLevelEnum
    ''' HIGHER
    ''' LOWER
    ''' DUAL
    ''' 
    ''' </returns>
    ''' <remarks></remarks>
    Public Shared Function obtainLevel(ByRef trace As Trace, quota As Single, Optional ByRef downlevel As Boolean = False) As BaseLyr.DrawLevelEnum
        ' Classifies the trace's vertical span against the height quota. NoUpperLimit gives
        ' middle. A top below quota gives down. A bottom below quota with the top at or above it
        ' gives middle. A bottom at or above quota gives up. For a trace from 0 to 300, quota 300
        ' gives middle, 301 gives down and 0 gives up. none is returned only if every comparison
        ' fails, as with NaN levels. downlevel is set before these tests, so it is valid even for
        ' NoUpperLimit traces.
        Dim indexL As Integer = trace.model.Levels.FindLevel(trace.GetMaximumLevel)
        Dim indexLQ As Integer = trace.model.Levels.FindLevel(quota)
        ' downlevel becomes True only when the floor index of the trace top is exactly one below
        ' the floor index of quota; the second condition implies the first. It is never set back
        ' to False, so callers pass a fresh False.
        If indexL < indexLQ AndAlso indexL = indexLQ - 1 Then downlevel = True  'è un piano sotto
        If trace.NoUpperLimit Then Return DrawLevelEnum.middle
        If trace.GetMaximumLevel < quota Then Return DrawLevelEnum.down 'il piano è più basso della quota di visualizzazione
        If trace.GetMinimumLevel < quota And trace.GetMaximumLevel >= quota Then Return DrawLevelEnum.middle 'il piano è interessato dalla traccia
        'il piano è più alto della quota di visualizzazione
        If trace.GetMinimumLevel >= quota Then Return DrawLevelEnum.up
        Return DrawLevelEnum.none

    End Function
    ''' <summary>
    ''' Creates times copies of the trace, shifted along the wall's DirZ by distance, then
    ''' 2·distance, and so on. Each copy is measured from the original, not from the previous copy:
    ''' distance 50 with times 3 gives offsets 50, 100 and 150. Regions are copied with the shift of
    ''' the first end, and the tympanum data follows.
    ''' </summary>
    Public Shared Sub Offset(ByRef model As Model, ByRef trace As Trace, distance As Single, times As Integer, RemoveOriginal As Boolean)
        Dim pt1 As New Vector3F
        Dim pt2 As New Vector3F
        Dim result As New Vector3F
        For n As Integer = 1 To times
            'Global coordinates
            pt1 = trace.ConvertToGlobal(New TDBPoint(trace.pt1.x, trace.pt1.y))
            pt2 = trace.ConvertToGlobal(New TDBPoint(trace.pt2.x, trace.pt2.y))
            'Direction
            result.x = trace.wall.GetReferenceSystem.DirZ.x
            result.y = trace.wall.GetReferenceSystem.DirZ.y
            result.z = trace.wall.GetReferenceSystem.DirZ.z

            Dim pt1_ As New Vector3F
            Dim pt2_ As New Vector3F

            ' Only x and y of the shifted ends are kept; z is set to 0 before the shift is added.
            pt1_ = New Vector3F(pt1.x, pt1.y, 0)
            pt1_.Sum(result.Multiply(distance * n))

            'Direction
            result.x = trace.wall.GetReferenceSystem.DirZ.x
            result.y = trace.wall.GetReferenceSystem.DirZ.y
            result.z = trace.wall.GetReferenceSystem.DirZ.z
            ' result is reloaded from DirZ before this second shift, so the second end gets the
            ' same offset whether or not Multiply changes result in place.
            pt2_ = New Vector3F(pt2.x, pt2.y, 0)
            pt2_.Sum(result.Multiply(distance * n))

            ' This is the translation of the first end. It is reused for every region of the copy,
            ' and both ends move by the same vector.
            Dim deltaX As Single = pt1_.x - pt1.x
            Dim deltaY As Single = pt1_.y - pt1.y
            Dim newTrace As Trace = Nothing
            Dim foundatio As PastableFormat = Nothing
            ' The foundation format is passed on only if the original has a foundation, so copies
            ' of a trace without one get none.
            If Not trace.Foundation Is Nothing Then foundatio = trace.Foundation.Format
            If ModelDesigner.TryAddLineaDiPianta(model, trace.UpLevel, trace.Format,
                                                       trace.Plumbing_, New TDBPoint(pt1_.x, pt1_.y),
                                                       New TDBPoint(pt2_.x, pt2_.y), newTrace, True, foundatio) Then
                'assegno le regioni
                CopyRegionsProperty(trace.Regions, newTrace, deltaX, deltaY)
                'copia tympanum property
                CopyTympanumProperty(trace, newTrace)
                ' The original is removed only on the final pass, after the last copy has its
                ' regions. If that last TryAddLineaDiPianta fails, the original stays.
                If RemoveOriginal AndAlso n = times Then Delete(trace)
            End If
        Next
    End Sub
    'ritorna l'offset necessario in base al plumbing ed allo spessore della traccia
    Friend Shared Function GetOffset(t As Trace, isLeft As Boolean) As Single
        ' Returns the signed distance along the wall's DirZ from the trace line to one face.
        ' isLeft True gives face A, stored elsewhere as DeltaA; False gives face B, stored as
        ' DeltaB. With thickness 30, Middle gives 0 and 30, RightOrExternal gives -15 and 15, and
        ' LeftOrInternal gives -30 and 0 — each a band 30 wide. A trace without a format uses
        ' thickness 60. An unknown plumbing value gives 0 on both sides.
        Dim myplumbing As TDBDrawingTool.PlumbingType = t.Plumbing
        Dim spessore As Single = 60
        If Not t.Format Is Nothing Then spessore = t.Format.Thickness
        If isLeft Then
            Select Case myplumbing
                Case TDBDrawingTool.PlumbingType.Middle
                    Return 0
                Case TDBDrawingTool.PlumbingType.RightOrExternal
                    Return -spessore / 2
                Case TDBDrawingTool.PlumbingType.LeftOrInternal
                    Return -spessore
                Case Else
                    Return 0
            End Select
        Else
            Select Case myplumbing
                Case TDBDrawingTool.PlumbingType.Middle
                    Return spessore
                Case TDBDrawingTool.PlumbingType.RightOrExternal
                    Return spessore / 2
                Case TDBDrawingTool.PlumbingType.LeftOrInternal
                    Return 0
                Case Else
                    Return 0
            End Select
        End If
    End Function
    ''' <summary>
    ''' Recomputes the geometric nodes of each panel and each body of the wall against the wall's
    ''' main DirZ, walking each collection from the last index down.
    ''' </summary>
    Public Shared Sub SetGeometricNodes(wall As Wall)
        For i As Integer = wall.Elements.Panels.Count - 1 To 0 Step -1
            wall.Elements.Panels.PanelCollection(i).SetGeometricNodes(wall.MainReferenceSystem.DirZ)
        Next
        For i As Integer = wall.Elements.Bodies.Count - 1 To 0 Step -1
            wall.Elements.Bodies.BodyCollection(i).SetGeometricNodes(wall.MainReferenceSystem.DirZ)
        Next
    End Sub
    ''' <summary>
    ''' Recomputes all end offsets of trace t in three phases, using traces that have regions. The
    ''' first phase gathers traces from every wall that meet t's ends and sets DeltaEx1 and DeltaEx2
    ''' on the computational plane. The second keeps only traces whose vertical span lies within t's
    ''' and sets the face extensions DeltaEx1A/1B/2A/2B. The third gathers traces of t's own wall
    ''' that overlap t and recomputes any end where the first phase found several crossings. DeltaA
    ''' and DeltaB are set first because the face routines read them.
    ''' </summary>
    Shared Sub ImpostaArretramenti_old(ByVal t As Trace)
        ' tol is the 1-unit coincidence distance. tollgradi is compared with angles from GetAlfa,
        ' which are in radians.
        Dim tol As Integer = 1
        Dim tollgradi As Double = 0.001
        t.DeltaA = GetOffset(t, True)
        t.DeltaB = GetOffset(t, False)
        Dim tr1 As New List(Of Trace) 'lista delle tracce che incidono su cs1 della traccia trace
        Dim tr2 As New List(Of Trace) 'lista delle tracce che incidono su cs2 della traccia trace
        '##################################
        'PIANO COMPUTAZIONALE
        '##################################
        For Each wall As Wall In t.model.Elements.Walls
            If wall.Id = 0 Then Continue For
            For Each tr As Trace In wall.Traces
                If tr.Regions.Count <= 0 Then Continue For
                ' t itself goes into both lists, but the point-list routines skip traces of t's
                ' own wall. So t and the other traces of its wall have no effect in the first two
                ' phases.
                If tr Is t Then
                    'la traccia testata è quella in oggetto
                    tr1.Add(tr)
                    tr2.Add(tr)
                Else
                    ' The ElseIf chain files a trace under one end only, testing cs1 first. A
                    ' trace that touches both ends of t counts only at cs1.
                    If tr.cs1.Point.IsCoincidentWith(t.cs1.Point, tol) Then
                        tr1.Add(tr)
                    ElseIf tr.cs2.Point.IsCoincidentWith(t.cs1.Point, tol) Then
                        tr1.Add(tr)
                    ElseIf tr.cs1.Point.IsCoincidentWith(t.cs2.Point, tol) Then
                        tr2.Add(tr)
                    ElseIf tr.cs2.Point.IsCoincidentWith(t.cs2.Point, tol) Then
                        tr2.Add(tr)
                    End If
                End If
            Next
        Next
        'verifico la lista di punti esistenti nella cs1 tenendo conto di tutte le linee che concorrono a quel punto
        Dim leftpressent As Boolean = ImpostaArretramenti(tr1, t, t.cs1.Point, True, tol, tollgradi, True, False)
        'verifico la lista di punti esistenti nella cs2 tenendo conto di tutte le linee che concorrono a quel punto
        Dim rightpressent As Boolean = ImpostaArretramenti(tr2, t, t.cs2.Point, False, tol, tollgradi, True, False)
        ' The lists are emptied between phases because each phase gathers its own set.
        tr1.Clear()
        tr2.Clear()
        '##################################
        'PIANO GEOMETRICO
        '##################################
        Dim maxlevel As Single = t.GetMaximumLevel
        Dim minlevel As Single = t.GetMinimumLevel
        For Each wall As Wall In t.model.Elements.Walls
            If wall.Id = 0 Then Continue For
            For Each tr As Trace In wall.Traces
                If tr.Regions.Count <= 0 Then Continue For
                If tr Is t Then
                    'la traccia testata è quella in oggetto
                    tr1.Add(tr)
                    tr2.Add(tr)
                Else
                    ' Only traces whose span lies inside t's span (bottom not lower, top not
                    ' higher) take part in trimming the faces.
                    If tr.GetMinimumLevel >= minlevel AndAlso tr.GetMaximumLevel <= maxlevel Then
                        If tr.cs1.Point.IsCoincidentWith(t.cs1.Point, tol) Then
                            tr1.Add(tr)
                        ElseIf tr.cs2.Point.IsCoincidentWith(t.cs1.Point, tol) Then
                            tr1.Add(tr)
                        ElseIf tr.cs1.Point.IsCoincidentWith(t.cs2.Point, tol) Then
                            tr2.Add(tr)
                        ElseIf tr.cs2.Point.IsCoincidentWith(t.cs2.Point, tol) Then
                            tr2.Add(tr)
                        End If
                    End If
                End If
            Next
        Next
        'verifico la lista dei punti esistenti nella cs1 di droite (+ 1,5 gradi)tenendo conto di tutte le linee che concorrono a quel punto
        ImpostaArretramenti(tr1, t, t.cs1.Point, True, tol, tollgradi, False, True)
        'verifico la lista dei punti esistenti nella cs2 di droite (+ 1,5 gradi)tenendo conto di tutte le linee che concorrono a quel punto
        ImpostaArretramenti(tr2, t, t.cs2.Point, False, tol, tollgradi, False, True)
        tr1.Clear()
        tr2.Clear()

        ' The third phase uses separate Ifs, so a trace of the same wall that touches both ends of
        ' t enters both lists. CheckTraceSuperposition(t, tr) keeps only traces that overlap t's
        ' line.
        For Each tr As Trace In t.wall.Traces
            'matching sul piano computazionale inferiore (tollgrad gradi minori)
            If tr.Regions.Count <= 0 Then Continue For
            If tr Is t Then
                'la traccia testata è quella in oggetto, devo verificare che non ci sono altre linee di pianta sulle quali sposto gli inizi
                tr1.Add(tr)
                tr2.Add(tr)
            ElseIf CheckTraceSuperposition(t, tr) Then
                'la traccia testata è allineata alla traccia in oggetto
                If tr.cs1.Point.IsCoincidentWith(t.cs1.Point, tol) Then
                    tr1.Add(tr)
                End If
                If tr.cs2.Point.IsCoincidentWith(t.cs1.Point, tol) Then
                    tr1.Add(tr)
                End If
                If tr.cs1.Point.IsCoincidentWith(t.cs2.Point, tol) Then
                    tr2.Add(tr)
                End If
                If tr.cs2.Point.IsCoincidentWith(t.cs2.Point, tol) Then
                    tr2.Add(tr)
                End If
            End If
        Next
        'verifico la lista di punti esistenti nella cs1 di T
        'calcolo il punto geometrico della nuova traccia inserita
        'verifico la lista di punti esistenti nella cs2 di T
        'calcolo il punto geometrico della nuova traccia inserita
        If Not leftpressent Then SetArretramentiComputationalModel(tr1, t, True, tol)
        ' An end is recomputed here only when ImpostaArretramenti returned False for it, meaning
        ' it found more than one crossing. Otherwise the first phase's value stands.
        If Not rightpressent Then SetArretramentiComputationalModel(tr2, t, False, tol)

        tr1 = Nothing
        tr2 = Nothing

    End Sub
    ''' <summary>
    ''' Finds where the geometric mid-planes of neighbouring traces cross t's mid-plane at one end.
    ''' _p1 and _p2 are t's ends moved along its normal by DeltaModel. For each trace of another
    ''' wall at the node whose angle alfa from t exceeds tolAlfa, the crossing is keyed by its
    ''' distance from t's opposite end. The SortedList therefore orders crossings by that distance.
    ''' </summary>
    Private Shared Function GetListOfPointsModel(ByRef listOfTraceInCs As List(Of Trace), cs As TDBPoint, _t As Trace,
                                            _isCs1 As Boolean, ByRef _p1 As Vector3F, ByRef _p2 As Vector3F, ByRef isOnLeft As Boolean,
                                            tolDist As Single, tolAlfa As Single) _
        As SortedList(Of Single, Vector3F)
        'crea una lista nella quale gli elementi stanno in ordine crescente rispetto al parametro che li identifica (Single, Trace)
        Dim PuntiIncidenzaX As New SortedList(Of Single, Vector3F)
        Dim Xfound As Single
        Dim _deltaModel = _t.DeltaModel
        Dim Normale As Vector3F = _t.GetNormal
        Normale.ScaleTo(_deltaModel)
        _p1 = _t.cs1.Point.GetAsVector3F.Sum(Normale)
        _p2 = _t.cs2.Point.GetAsVector3F.Sum(Normale)
        '###############################################################################################
        'la variabile locale alfa1 serve a verificre se sulla cs2 esiste una linea formante un angolo di 180 gradi
        'in quel caso non effettuo aperture ma faccio sporgere la nuova traccia per dare continuita'
        Dim alfa1 As Single = Single.MaxValue 'se è molto grande non verifica se essere a destra o a sinistra
        '###############################################################################################
        For Each ts As Trace In listOfTraceInCs
            ' Traces of t's own wall, t included, are ignored here.
            ' SetArretramentiComputationalModel handles them instead.
            If _t.wall Is ts.wall Then Continue For
            ' f1 tells whether the neighbour starts at the node. GetAlfa then takes the
            ' neighbour's cs2 as its far end.
            Dim f1 As Boolean = ts.cs1.Point.IsCoincidentWith(cs, tolDist)
            If Not _t Is ts Then
                Dim alfa As Single = GetAlfa(_t, ts, _isCs1, f1)
                'store the minimum value for alfa
                alfa1 = Math.Min(alfa1, alfa)
                '########################################################################################
                'discerne fra il caso in cui trace formi un angolo prossimo ai 180 gradi, obliquo e parallelo
                '########################################################################################
                If Math.Abs(alfa) > tolAlfa Then
                    Normale = ts.GetNormal
                    Normale.ScaleTo(ts.DeltaModel)
                    Dim p0 As Vector3F = ts.cs1.Point.GetAsVector3F.Sum(Normale)
                    Dim p1 As Vector3F = ts.cs2.Point.GetAsVector3F.Sum(Normale)
                    Dim ip As Vector3F = Nothing
                    If ModelOperations.FindIntersectionTwoLines(p0, p1, _p1, _p2, ip) Then
                        ' The key is the distance from the opposite end. At cs1 of a trace 400
                        ' long with DeltaModel 0, a crossing 10 beyond cs1 has key 410.
                        If _isCs1 Then
                            Xfound = ip.Subtracted(_t.cs2.Point.GetAsVector3F).Abs
                        Else
                            Xfound = ip.Subtracted(_t.cs1.Point.GetAsVector3F).Abs
                        End If
                        'verifica se quel punto è gia stato inserito
                        If Not PuntiIncidenzaX.ContainsKey(Xfound) Then
                            ' A new key is accepted only if it lies more than tolDist from the
                            ' largest key already stored (Last of a SortedList), or if the list is
                            ' empty. So with tolDist 1, keys 100.0 and 100.5 keep only the one met
                            ' first.
                            If PuntiIncidenzaX.Count > 0 Then
                                'escludi quelli troppo vicini
                                If Math.Abs(PuntiIncidenzaX.Last.Key - Xfound) > tolDist Then PuntiIncidenzaX.Add(Xfound, ip)
                            End If
                            If PuntiIncidenzaX.Count = 0 Then PuntiIncidenzaX.Add(Xfound, ip)
                        End If
                    End If
                End If
            End If
        Next
        ' alfa1 keeps the smallest angle seen. isOnLeft is True when even that angle exceeds π, or
        ' when no neighbour was tested and alfa1 is still Single.MaxValue.
        If alfa1 > Math.PI Then isOnLeft = True Else isOnLeft = False
        Return PuntiIncidenzaX
    End Function
    ''' <summary>
    ''' Collects crossing points on t's face A, the line through t's ends moved along its normal by
    ''' DeltaA. Each neighbour from another wall is intersected on one of its faces. Its DeltaB is
    ''' used when the node is the start of both traces or the end of both, and its DeltaA otherwise.
    ''' Points are keyed by angle, so the list is ordered by angle from t. If the lines do not meet,
    ''' t's own face end is stored instead, which leaves that end square.
    ''' </summary>
    Private Shared Function GetListOfPointsFaceA(ByRef listOfTraceInCs As List(Of Trace), cs As TDBPoint, _t As Trace,
                                            _isCs1 As Boolean, ByRef _p1A As Vector3F, ByRef _p2A As Vector3F,
                                            tolDist As Single, tolAlfa As Single) _
        As SortedList(Of Single, Vector3F)
        'crea una lista nella quale gli elementi stanno in ordine crescente rispetto al parametro che li identifica (Single, Trace)
        Dim PuntiIncidenzaX As New SortedList(Of Single, Vector3F)
        ' _deltaModel holds face offsets here: first t's DeltaA, then each neighbour's chosen face
        ' offset.
        Dim _deltaModel = _t.DeltaA
        Dim Normale As Vector3F = _t.GetNormal
        Normale.ScaleTo(_deltaModel)
        _p1A = _t.cs1.Point.GetAsVector3F.Sum(Normale)
        _p2A = _t.cs2.Point.GetAsVector3F.Sum(Normale)

        For Each ts As Trace In listOfTraceInCs
            If _t.wall Is ts.wall Then Continue For
            ' f1 is True when the neighbour's cs1 is the node. Together with _isCs1 it picks which
            ' of the neighbour's faces is used.
            Dim f1 As Boolean = ts.cs1.Point.IsCoincidentWith(cs, tolDist)
            Dim alfa As Single = GetAlfa(_t, ts, _isCs1, f1)
            If Math.Abs(alfa) > tolAlfa Then
                'controlla i delta cs1A e cs1B paritetici alla traccia ts
                If _isCs1 Then
                    If f1 Then
                        _deltaModel = ts.DeltaB
                    Else
                        _deltaModel = ts.DeltaA
                    End If
                Else
                    If f1 Then
                        _deltaModel = ts.DeltaA
                    Else
                        _deltaModel = ts.DeltaB
                    End If
                End If
                Normale = ts.GetNormal
                Normale.ScaleTo(_deltaModel)
                Dim p0 As Vector3F = ts.cs1.Point.GetAsVector3F.Sum(Normale)
                Dim p1 As Vector3F = ts.cs2.Point.GetAsVector3F.Sum(Normale)
                Dim ip As Vector3F = Nothing
                If ModelOperations.FindIntersectionTwoLines(p0, p1, _p1A, _p2A, ip) Then
                    'verifica se quel punto è gia stato inserito
                    If Not PuntiIncidenzaX.ContainsKey(alfa) Then
                        ' Because keys are angles, a second neighbour at the same angle is
                        ' ignored, whatever its crossing.
                        PuntiIncidenzaX.Add(alfa, ip)
                    End If
                Else
                    'aggiungi un punto fittizio sqadrato
                    If _isCs1 Then
                        ip = _p1A
                    Else
                        ip = _p2A
                    End If
                    'verifica se quel punto è gia stato inserito
                    If Not PuntiIncidenzaX.ContainsKey(alfa) Then
                        PuntiIncidenzaX.Add(alfa, ip)
                    End If
                End If
            End If
        Next

        Return PuntiIncidenzaX
    End Function
    ''' <summary>
    ''' Mirrors GetListOfPointsFaceA for face B, offset by DeltaB. Here the neighbour's DeltaA is
    ''' used when the node is the start of both traces or the end of both, and DeltaB otherwise.
    ''' </summary>
    Private Shared Function GetListOfPointsFaceB(ByRef listOfTraceInCs As List(Of Trace), cs As TDBPoint, _t As Trace,
                                            _isCs1 As Boolean, ByRef _p1B As Vector3F, ByRef _p2B As Vector3F,
                                            tolDist As Single, tolAlfa As Single) _
        As SortedList(Of Single, Vector3F)
        'crea una lista nella quale gli elementi stanno in ordine crescente rispetto al parametro che li identifica (Single, Trace)
        Dim PuntiIncidenzaX As New SortedList(Of Single, Vector3F)
        Dim _deltaModel = _t.DeltaB
        Dim Normale As Vector3F = _t.GetNormal
        Normale.ScaleTo(_deltaModel)
        _p1B = _t.cs1.Point.GetAsVector3F.Sum(Normale)
        _p2B = _t.cs2.Point.GetAsVector3F.Sum(Normale)

        For Each ts As Trace In listOfTraceInCs
            If _t.wall Is ts.wall Then Continue For
            Dim f1 As Boolean = ts.cs1.Point.IsCoincidentWith(cs, tolDist)
            Dim alfa As Single = GetAlfa(_t, ts, _isCs1, f1)
            If Math.Abs(alfa) > tolAlfa Then
                'controlla i delta cs1A e cs1B paritetici alla traccia ts
                If _isCs1 Then
                    If f1 Then
                        _deltaModel = ts.DeltaA
                    Else
                        _deltaModel = ts.DeltaB
                    End If
                Else
                    If f1 Then
                        _deltaModel = ts.DeltaB
                    Else
                        _deltaModel = ts.DeltaA
                    End If
                End If
                Normale = ts.GetNormal
                Normale.ScaleTo(_deltaModel)
                Dim p0 As Vector3F = ts.cs1.Point.GetAsVector3F.Sum(Normale)
                Dim p1 As Vector3F = ts.cs2.Point.GetAsVector3F.Sum(Normale)
                Dim ip As Vector3F = Nothing
                If ModelOperations.FindIntersectionTwoLines(p0, p1, _p1B, _p2B, ip) Then
                    'verifica se quel punto è gia stato inserito
                    If Not PuntiIncidenzaX.ContainsKey(alfa) Then
                        PuntiIncidenzaX.Add(alfa, ip)
                    End If
                Else
                    'aggiungi un punto fittizio sqadrato
                    If _isCs1 Then
                        ip = _p1B
                    Else
                        ip = _p2B
                    End If
                    'verifica se quel punto è gia stato inserito
                    If Not PuntiIncidenzaX.ContainsKey(alfa) Then
                        PuntiIncidenzaX.Add(alfa, ip)
                    End If
                End If
            End If
        Next

        Return PuntiIncidenzaX
    End Function
    ''' <summary>
    ''' Applies the points found at one end of _t. In computational mode, a single crossing sets
    ''' DeltaEx1 or DeltaEx2 to the projection of (crossing − mid-plane end) on the trace direction.
    ''' It is negated at cs1, so a positive value always means the trace runs past its end. No
    ''' crossing resets the value to 0. More than one crossing returns False and leaves the value
    ''' untouched. In face mode, a missing crossing resets that face's extension to 0. Every other
    ''' path returns True.
    ''' </summary>
    Private Shared Function ImpostaArretramenti(ByRef listOfTraceInCs As List(Of Trace), ByRef _t As Trace,
                                            cs As TDBPoint, _isCs1 As Boolean, tolDist As Single,
                                            tolAlfa As Single, ArretraPianoComputazionale As Boolean,
                                            ArretraFacceGeometriche As Boolean) As Boolean

        If ArretraPianoComputazionale Then
            Dim isOnLeft As Boolean = False
            Dim _p1 As Vector3F = Nothing
            Dim _p2 As Vector3F = Nothing
            Dim PuntiIncidenzaX As SortedList(Of Single, Vector3F) = GetListOfPointsModel(listOfTraceInCs, cs, _t, _isCs1, _p1, _p2, isOnLeft, tolDist, tolAlfa)
            If PuntiIncidenzaX.Count > 0 Then
                ' More than one crossing at this end is left to SetArretramentiComputationalModel,
                ' and the value already in DeltaEx1 or DeltaEx2 is kept.
                If PuntiIncidenzaX.Count > 1 Then
                    Return False
                End If
                Dim lkeyValuePair As KeyValuePair(Of Single, Vector3F) = PuntiIncidenzaX.First
                Dim newpnt As Vector3F
                If _isCs1 Then
                    newpnt = lkeyValuePair.Value.Subtracted(_p1)
                    ' With versor (1,0), mid-plane start (0,15) and crossing (-15,15), newpnt is
                    ' (-15,0) and DeltaEx1 = 15. The mid-plane is extended 15 back past cs1.
                    _t.DeltaEx1 = -newpnt.ScalarProduct2D(_t.GetVersor.GetAsVector3F)
                Else
                    newpnt = lkeyValuePair.Value.Subtracted(_p2)
                    _t.DeltaEx2 = newpnt.ScalarProduct2D(_t.GetVersor.GetAsVector3F)
                End If
            Else
                If _isCs1 Then
                    _t.DeltaEx1 = 0
                Else
                    _t.DeltaEx2 = 0
                End If
            End If
            PuntiIncidenzaX = Nothing
        End If

        If ArretraFacceGeometriche Then
            Dim _p1A As Vector3F = Nothing
            Dim _p2A As Vector3F = Nothing
            Dim _p1B As Vector3F = Nothing
            Dim _p2B As Vector3F = Nothing
            Dim pA1 As Vector3F = Nothing
            Dim pB1 As Vector3F = Nothing
            Dim PuntiIncidenzaXA As SortedList(Of Single, Vector3F) = GetListOfPointsFaceA(listOfTraceInCs, cs, _t, _isCs1, _p1A, _p2A, tolDist, tolAlfa)
            Dim PuntiIncidenzaXB As SortedList(Of Single, Vector3F) = GetListOfPointsFaceB(listOfTraceInCs, cs, _t, _isCs1, _p1B, _p2B, tolDist, tolAlfa)
            ' Face A takes the smallest-angle entry at cs1 and the largest at cs2; face B does the
            ' reverse. A list with one entry gives the same point for First and Last, so this
            ' choice matters only with several neighbours.
            If PuntiIncidenzaXA.Count > 0 Then
                If _isCs1 Then
                    pA1 = PuntiIncidenzaXA.First.Value
                Else
                    pA1 = PuntiIncidenzaXA.Last.Value
                End If
            End If
            If PuntiIncidenzaXB.Count > 0 Then
                If _isCs1 Then
                    pB1 = PuntiIncidenzaXB.Last.Value
                Else
                    pB1 = PuntiIncidenzaXB.First.Value
                End If
            End If
            'gestisco i punti trovati nel caso quale faccia A
            If Not pA1 Is Nothing Then
                Dim newpnt As Vector3F
                If _isCs1 Then
                    newpnt = pA1.Subtracted(_p1A)
                    ' This uses the same sign rule as DeltaEx1: the value is positive when the
                    ' face crossing lies before cs1 along the trace direction.
                    _t.DeltaEx1A = -newpnt.ScalarProduct2D(_t.GetVersor.GetAsVector3F)
                Else
                    newpnt = pA1.Subtracted(_p2A)
                    _t.DeltaEx2A = newpnt.ScalarProduct2D(_t.GetVersor.GetAsVector3F)
                End If
            Else
                If _isCs1 Then
                    _t.DeltaEx1A = 0
                    pA1 = _p1A
                Else
                    _t.DeltaEx2A = 0
                    pA1 = _p2A
                End If
            End If
            'gestisco i punti trovati nel caso quale faccia B
            If Not pB1 Is Nothing Then
                Dim newpnt As Vector3F
                If _isCs1 Then
                    newpnt = pB1.Subtracted(_p1B)
                    _t.DeltaEx1B = -newpnt.ScalarProduct2D(_t.GetVersor.GetAsVector3F)
                Else
                    newpnt = pB1.Subtracted(_p2B)
                    _t.DeltaEx2B = newpnt.ScalarProduct2D(_t.GetVersor.GetAsVector3F)
                End If
            Else
                If _isCs1 Then
                    _t.DeltaEx1B = 0
                    pB1 = _p1B
                Else
                    _t.DeltaEx2B = 0
                    pB1 = _p2B
                End If

            End If
            PuntiIncidenzaXA = Nothing
            PuntiIncidenzaXB = Nothing
        End If

        Return True
    End Function
    ''' <summary>
    ''' Recomputes one end extension of t from traces on t's own line that meet that end, t
    ''' included. For each trace it takes the end cut joining its face A and face B ends, each with
    ''' that face's extension, and intersects the cut with the trace's mid-plane line. Crossings are
    ''' keyed by distance from that trace's opposite end and thinned as in GetListOfPointsModel. The
    ''' smallest key sets t's DeltaEx1 or DeltaEx2, with the same sign rule as ImpostaArretramenti.
    ''' No crossing resets the value to 0.
    ''' </summary>
    Private Shared Sub SetArretramentiComputationalModel(ByRef listOfTraceInCs As List(Of Trace), ByRef t As Trace, _isCs1 As Boolean, tolDist As Single)
        Dim PuntiIncidenzaX As New SortedList(Of Single, Vector3F)
        Dim Xfound As Single
        For Each _t As Trace In listOfTraceInCs
            Dim vt As Vector3F = _t.GetVersor.GetAsVector3F
            Dim Normale As Vector3F = _t.GetNormal
            Dim endA As Vector3F
            Dim endB As Vector3F
            'punti geometrici traccia piano A
            Dim shift As Vector3F = Normale.MultipliedBy(_t.DeltaA)
            ' Each face line is the trace's ends shifted along its normal by DeltaA or DeltaB.
            Dim pA0 As Vector3F = _t.cs1.Point.GetAsVector3F.Sum(shift)
            Dim pA1 As Vector3F = _t.cs2.Point.GetAsVector3F.Sum(shift)
            'punti geometrici traccia piano B
            shift = Normale.MultipliedBy(_t.DeltaB)
            Dim pB0 As Vector3F = _t.cs1.Point.GetAsVector3F.Sum(shift)
            Dim pB1 As Vector3F = _t.cs2.Point.GetAsVector3F.Sum(shift)
            'estremi piano A
            If _isCs1 Then
                ' At cs1, the face ends are pulled back along the direction by DeltaEx1A and
                ' DeltaEx1B; at cs2 they are pushed forward by DeltaEx2A and DeltaEx2B. These face
                ' extensions must therefore be current before this routine runs.
                endA = pA0.SummedWith(vt.MultipliedBy(-_t.DeltaEx1A))
            Else
                endA = pA1.SummedWith(vt.MultipliedBy(+_t.DeltaEx2A))
            End If
            'estremi piano B
            If _isCs1 Then
                endB = pB0.SummedWith(vt.MultipliedBy(-_t.DeltaEx1B))
            Else
                endB = pB1.SummedWith(vt.MultipliedBy(+_t.DeltaEx2B))
            End If

            'punti geometrici traccia piano geometrico
            shift = Normale.MultipliedBy(_t.DeltaModel)
            'estremi piano geometrico
            Dim gp0 As Vector3F = _t.cs1.Point.GetAsVector3F.Sum(shift)
            Dim gp1 As Vector3F = _t.cs2.Point.GetAsVector3F.Sum(shift)
            Dim ip As Vector3F = Nothing
            ' The end cut endA-endB is crossed with the trace's mid-plane, offset by DeltaModel,
            ' so the mid-plane end follows the faces' trimming.
            If ModelOperations.FindIntersectionTwoLines(endA, endB, gp0, gp1, ip) Then
                'we use always the distance of the intersect points from cs2
                If _isCs1 Then
                    Xfound = ip.Subtracted(_t.cs2.Point.GetAsVector3F).Abs
                Else
                    Xfound = ip.Subtracted(_t.cs1.Point.GetAsVector3F).Abs
                End If
                'verifica che su questa traccia non sia stato gia inserito
                'un punto 
                If Not PuntiIncidenzaX.ContainsKey(Xfound) Then
                    'escludi quelli troppo vicini
                    If PuntiIncidenzaX.Count > 0 Then
                        ' The thinning is the same as in GetListOfPointsModel: a key within
                        ' tolDist of the largest stored key is dropped.
                        If Math.Abs(PuntiIncidenzaX.Last.Key - Xfound) > tolDist Then PuntiIncidenzaX.Add(Xfound, ip)
                    End If
                    If PuntiIncidenzaX.Count = 0 Then PuntiIncidenzaX.Add(Xfound, ip)
                End If
            End If
        Next
        If PuntiIncidenzaX.Count > 0 Then
            Dim Normale As Vector3F = t.GetNormal.MultipliedBy(t.DeltaModel)
            Dim p0 As Vector3F = t.cs1.Point.GetAsVector3F.Sum(Normale)
            Dim p1 As Vector3F = t.cs2.Point.GetAsVector3F.Sum(Normale)
            Dim newpnt As Vector3F
            If _isCs1 Then
                ' The smallest key is used, which is the crossing nearest to the opposite end of
                ' its own trace.
                newpnt = PuntiIncidenzaX.First.Value.Subtracted(p0)
                t.DeltaEx1 = -newpnt.ScalarProduct2D(t.GetVersor.GetAsVector3F)
            Else
                newpnt = PuntiIncidenzaX.First.Value.Subtracted(p1)
                t.DeltaEx2 = newpnt.ScalarProduct2D(t.GetVersor.GetAsVector3F)
            End If
        Else
            If _isCs1 Then
                t.DeltaEx1 = 0
            Else
                t.DeltaEx2 = 0
            End If
        End If
    End Sub
    Private Shared Function IsOnLeft(_t As Trace, _t_ As Trace, _isCs1 As Boolean, _isCs1_ As Boolean) As Boolean
        Dim _vers As TDBPoint = _t.GetVersor
        If Not _isCs1 Then _vers.MultiplyBy(-1)
        Dim _vers_ As TDBPoint = _t_.GetVersor
        If Not _isCs1_ Then _vers_.MultiplyBy(-1)
        Dim PV As New Vector3F
        PV.CrossProduct(_vers.GetAsVector3F, _vers_.GetAsVector3F)
        Return PV.z < 0
    End Function
    ''' <summary>
    ''' Returns the angle at the shared node between t1 and t2, measured from t1's far end to t2's
    ''' far end through the three-point GetAlfa, with the node as vertex. t1_isCs1 places the node
    ''' at t1's cs1. t2_isCs1_ says the node is t2's cs1, so t2's cs2 is its far end.
    ''' </summary>
    Private Shared Function GetAlfa(ByRef t1 As Trace, ByRef t2 As Trace, t1_isCs1 As Boolean, t2_isCs1_ As Boolean)
        'restituisce l'angolo fra le due tracce
        '   T1
        '   |
        '   | alfa
        '   O__________T2
        '
        Dim p1, p2 As TDBPoint
        ' With the node at t1's cs1, p1 is t1's far end cs2 and p2 is the vertex.
        If t1_isCs1 Then
            p1 = t1.cs2.Point
            p2 = t1.cs1.Point
        Else
            p1 = t1.cs1.Point
            p2 = t1.cs2.Point
        End If
        Dim p0 As TDBPoint
        If t2_isCs1_ Then
            p0 = t2.cs2.Point
        Else
            p0 = t2.cs1.Point
        End If
        Return (GetAlfa(p1, p2, p0))
    End Function
    Private Shared Function GetAlfa(p2 As TDBPoint, p1 As TDBPoint) As Single
        Dim _alfa As Single = 0
        If Not p2.x - p1.x = 0 Then
            _alfa = Math.Atan((p2.y - p1.y) / (p2.x - p1.x))
            If p2.x - p1.x < 0 Then
                _alfa = Math.PI + _alfa
            Else
                If p2.y < p1.y Then
                    _alfa = Math.PI * 2 + _alfa
                End If
            End If
        Else
            If p2.y - p1.y > 0 Then
                _alfa = Math.PI / 2
            Else
                _alfa = Math.PI * 3 / 2
            End If
        End If
        Return _alfa
    End Function
    ''' <summary>
    ''' Returns the angle at p2 from the direction p2→p1 to the direction p2→p3, in [0, 2π). The dot
    ''' product of the unit vectors, held in sin, is the cosine, so Acos gives 0 to π. A negative z
    ''' of the cross product turns the result into 2π minus that. With p2 at the origin and p1 at
    ''' (100,0), p3 at (0,100) gives π/2 and p3 at (0,-100) gives 3π/2.
    ''' </summary>
    Private Shared Function GetAlfa(p1 As TDBPoint, p2 As TDBPoint, p3 As TDBPoint) As Single
        Dim _alfa As Single = 0
        Dim p1p2 As TDBPoint = p1.Subtracted(p2)
        Dim p3p2 As TDBPoint = p3.Subtracted(p2)
        p1p2.Normalize()
        p3p2.Normalize()
        Dim sin As Single = p1p2.ScalarProduct(p3p2)
        Dim v As Single = p1p2.GetAsVector3F.CrossProduct(p3p2.GetAsVector3F).z

        _alfa = Math.Acos(sin)
        If v < 0 Then
            _alfa = Math.PI * 2 - _alfa
        End If

        Return _alfa
    End Function
    ''' <summary>
    ''' Draws a trace in the section view as the filled local rectangle from GetPointsInWB. The fill
    ''' is pink when selected, yellow when highlighted and beige otherwise, and the highlight pen is
    ''' always set to black.
    ''' </summary>
    Private Shared Sub DrawWB(ByRef gr As Graphics, ByRef model As Model, ByRef trace As Trace, ByRef ScaleFactor As Single, ViewingXMin As Single, ViewingXMax As Single, ViewingYMin As Single, ViewingYMax As Single)

        Dim pt1 As New Vector3F
        Dim pt2 As New Vector3F
        'calcolo i punti del piano A (cs1) e del piano B (cs2)

        Dim pt(3) As PointF
        GetPointsInWB(trace, pt, pt1, pt2)
        trace.pen.Width = trace.penReferenceWidth / ScaleFactor
        trace.hpen.Width = trace.hpenReferenceWidth / ScaleFactor
        trace.penSlaveLevel.Width = trace.penSlaveLevelReferenceWidth / ScaleFactor
        Dim brushes0 As Brush
        ' Trace pen widths are rescaled by ScaleFactor as in DrawPB before any stroke.
        If trace.Selected = True Then
            brushes0 = Brushes.Pink
            trace.hpen.Color = Color.Black
        ElseIf trace.Highlighted = True Then
            brushes0 = Brushes.Yellow
            trace.hpen.Color = Color.Black
        Else
            trace.hpen.Color = Color.Black
            brushes0 = Brushes.Beige
        End If
        ' A trace without an upper limit is outlined from point 0 through point 3, leaving the
        ' edge from point 3 back to 0 open. It uses the highlight pen when highlighted and the
        ' normal pen otherwise. Any other trace is fully outlined with the highlight pen.
        If trace.NoUpperLimit Then
            If trace.Highlighted Then
                gr.FillPolygon(brushes0, pt)
                For i As Integer = 0 To 2
                    gr.DrawLine(trace.hpen, pt(i), pt(i + 1))
                Next
            Else
                gr.FillPolygon(brushes0, pt)
                For i As Integer = 0 To 2
                    gr.DrawLine(trace.pen, pt(i), pt(i + 1))
                Next
            End If
        Else
            gr.FillPolygon(brushes0, pt)
            gr.DrawPolygon(trace.hpen, pt)
        End If
        Return
    End Sub
    ''' <summary>
    ''' Returns the traces under a point. In the plan context it scans the walls with nonzero Id and
    ''' their traces whose upper level equals uplev's, and gathers rough hits from FindTrace. After
    ''' each hit, the result is refiltered from all hits with isTraceAtPoint at tolerance 1, so the
    ''' final list is the refined subset of every rough hit. In the section context only the traces
    ''' of w are scanned, so w must be given there. Other contexts, or no hits, give an empty list.
    ''' </summary>
    Public Shared Function FindTraceAtPoint(model As Model, point As TDBPoint, uplev As TDBFloorLevel, _PreFilterContext As BaseMain.PreFilterContextEnum,
                                            Optional _modeOfUseCurrent As ModeOfUseEnum = ModeOfUseEnum.SelectByClick,
                                            Optional excludeBorder As Boolean = False,
                                            Optional onlyLineadiPianta As Boolean = False,
                                            Optional w As Wall = Nothing) As List(Of Trace)
        Dim allPoint As New List(Of Trace)
        Dim filteredPoints As New List(Of Trace)
        If _PreFilterContext = BaseMain.PreFilterContextEnum.MODEL Then
            For Each wall As Wall In model.Elements.Walls
                If Not wall.Id = 0 Then
                    For Each tr As Trace In wall.Traces
                        ' Levels are compared by value here, unlike the reference test in
                        ' DrawTraceWN.
                        If tr.UpLevel.Level = uplev.Level Then
                            If FindTrace(tr, point, allPoint, _PreFilterContext) Then
                                filteredPoints = (From t As Trace In allPoint
                                 Where isTraceAtPoint(t, point, _PreFilterContext,
                                                      excludeBorder, onlyLineadiPianta, 1)
                                 Select t).ToList
                            End If
                        End If
                    Next
                End If
            Next
            Return filteredPoints
        End If
        If _PreFilterContext = BaseMain.PreFilterContextEnum.SECTIONwb Then
            For Each tr As Trace In w.Traces
                If FindTrace(tr, point, allPoint, _PreFilterContext) Then
                    filteredPoints = (From t As Trace In allPoint
                                      Where isTraceAtPoint(t, point, _PreFilterContext,
                                                           excludeBorder, onlyLineadiPianta, 1)
                                      Select t).ToList
                End If
            Next
            Return filteredPoints
        End If
        Return filteredPoints
    End Function
    ''' <summary>
    ''' This rough hit test appends t to elementFounded on success. In the plan context,
    ''' UtilBase.IsAlignedWith must return code 1 for the point against the cs1-cs2 segment within 1
    ''' unit. In the section context, the point must lie in the local rectangle, border included,
    ''' within 1 unit.
    ''' </summary>
    Friend Shared Function FindTrace(ByRef t As Trace, ByRef p As TDBPoint, ByRef elementFounded As List(Of Trace), _PreFilterContext As BaseMain.PreFilterContextEnum) As Boolean
        Dim _p1 As New Vector3F
        Dim _p2 As New Vector3F
        Dim pt(3) As PointF
        Select Case _PreFilterContext
            Case BaseMain.PreFilterContextEnum.MODEL
                If UtilBase.IsAlignedWith(p.GetAsVector2F, t.cs1.Point.GetAsVector2F, t.cs2.Point.GetAsVector2F, 1) = 1 Then
                    elementFounded.Add(t)
                    Return True
                End If
            Case BaseMain.PreFilterContextEnum.SECTIONwb
                GetPointsInWB(t, pt, _p1, _p2)
                If UtilBase.IsInteriorIncludeBorder(pt, p.GetAsPointF, 1) Then
                    elementFounded.Add(t)
                    Return True
                End If
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Ritorna true se trova un piano alla quota level che risulta allineato alla traccia parametro
    ''' </summary>
    ''' <param name="model"></param>
    ''' <param name="p1"></param>
    ''' <param name="p2"></param>
    ''' <param name="level"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CheckTraceSuperposition(model As Model, p1 As TDBPoint, p2 As TDBPoint, level As Single,
                                                   Optional FromEditing As Boolean = False,
                                                   Optional ByRef Tympanum As Boolean = False,
                                                   Optional ByRef trFound As Trace = Nothing) As Boolean
        ' Looks for a trace at floor level level that lies along p1-p2: it must overlap the
        ' segment and have both p1 and p2 aligned with its line within 1 unit. The search runs
        ' only when Tympanum is passed as True; otherwise the function returns False at once. With
        ' FromEditing, the first selected element is excluded, so a trace being edited does not
        ' match itself. trFound receives the first match.
        If Tympanum = True Then
            For Each wall As Wall In model.Elements.Walls
                If wall.Id = 0 Then Continue For
                For Each tr As Trace In wall.Traces
                    Dim _EsclusaTraceElem As Boolean = False
                    'esclude la traccia da escludere (es quella su cui mi trovo in edit)
                    If FromEditing AndAlso ModelSelector.ElementsSelected.Count > 0 AndAlso ModelSelector.ElementsSelected.Item(0) Is tr Then
                        _EsclusaTraceElem = True
                    End If
                    If tr.UpLevel.Level = level And Not _EsclusaTraceElem _
                        AndAlso Not UtilBase.LinesSuperposition(p1.GetAsVector2F, p2.GetAsVector2F,
                    tr.cs1.Point.GetAsVector2F, tr.cs2.Point.GetAsVector2F, 1) = UtilBase.LinesSuperpositionCode.NoSuperposition _
                        AndAlso UtilBase.IsAlignedWith(p1.GetAsVector2F, tr.cs1.Point.GetAsVector2F,
                                               tr.cs2.Point.GetAsVector2F, 1) _
                        AndAlso UtilBase.IsAlignedWith(p2.GetAsVector2F, tr.cs1.Point.GetAsVector2F,
                                               tr.cs2.Point.GetAsVector2F, 1) Then

                        trFound = tr
                        Return True
                    End If
                Next
            Next
            Return False
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Ritorna true se trova una traccia sovrapposta alla tr1
    ''' </summary>
    ''' <param name="tr1"></param>
    ''' <param name="tr2"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CheckTraceSuperposition(tr1 As Trace, tr2 As Trace) As Boolean
        ' True when the two trace lines overlap within 1 unit, that is, when
        ' UtilBase.LinesSuperposition returns any code other than NoSuperposition.
        If Not UtilBase.LinesSuperposition(tr1.cs1.Point.GetAsVector2F, tr1.cs2.Point.GetAsVector2F,
                tr2.cs1.Point.GetAsVector2F, tr2.cs2.Point.GetAsVector2F, 1) = UtilBase.LinesSuperpositionCode.NoSuperposition Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Finds what the new segment p1-p2 at height level crosses. Frames come from the first trace
    ''' of the wall with Id 0, and traces come from every other wall at that upper level. Each point
    ''' found is appended to an out list, with its frame or trace at the same index in the matching
    ''' list.
    ''' </summary>
    Public Shared Function CheckElementCrossing(model As Model, p1 As TDBPoint, p2 As TDBPoint,
                                                level As Single, ByRef outTrPoints As List(Of TDBPoint),
                                                ByRef outTraces As List(Of Trace),
                                                ByRef outGfPoints As List(Of TDBPoint),
                                                ByRef outGFrames As List(Of TDBGeometryFrame)) As Boolean
        'outPoints conterrà l'elenco dei punti che incidono la traccia p1 p2
        Dim _toll_ As Single = 1
        For Each wall As Wall In model.Elements.Walls
            If wall.Id = 0 Then
                'Conctrolla che non ci siano attraversamenti dovuto a fili fissi situati sotto il solaio dell'appartamento
                For Each _gFr As TDBGeometryFrame In wall.Traces.TraceCollection(0).GFrames
                    ' A standard frame that is not a column counts when it intersects p1-p2. A
                    ' column frame counts when one of its two vertices lies on the segment, and
                    ' that vertex is the point recorded.
                    If _gFr.FrameFunction = Frame.FrameFunctionEnum.Standard AndAlso Not _gFr.Column _
                        AndAlso _gFr.Level = level Then
                        ' A frame that shares an end with p1 or p2 within 1 unit is not counted as
                        ' crossed.
                        If Not (p1.IsCoincidentSpeedy(_gFr.V0.GetAsVector2F, _toll_) _
                      Or p1.IsCoincidentSpeedy(_gFr.V1.GetAsVector2F, _toll_) _
                      Or p2.IsCoincidentSpeedy(_gFr.V0.GetAsVector2F, _toll_) _
                      Or p2.IsCoincidentSpeedy(_gFr.V1.GetAsVector2F, _toll_)) Then
                            Dim _interP As Vector2F = _
                      UtilBase.Intersection(p1.Point, p2.Point, _gFr.V0.GetAsVector2F, _gFr.V1.GetAsVector2F,
                                            Nothing, _toll_)
                            ' When no intersection point comes back, Continue For moves on to the
                            ' next frame.
                            If _interP Is Nothing Then Continue For
                            outGfPoints.Add(New TDBPoint(_interP))
                            outGFrames.Add(_gFr)
                        End If
                    ElseIf _gFr.Column Then
                        If _gFr.Level = level Then
                            If Not (p1.IsCoincidentSpeedy(_gFr.V0.GetAsVector2F, _toll_) _
                          Or p1.IsCoincidentSpeedy(_gFr.V1.GetAsVector2F, _toll_) _
                          Or p2.IsCoincidentSpeedy(_gFr.V0.GetAsVector2F, _toll_) _
                          Or p2.IsCoincidentSpeedy(_gFr.V1.GetAsVector2F, _toll_)) Then

                                ' The test compares 3D points at z = level for both the column
                                ' vertex and the segment.
                                If UtilBase.IsAlignedWith(_gFr.V0, New Vector3F(p1.GetAsVector2F, level),
                                        New Vector3F(p2.GetAsVector2F, level), _toll_) = 1 Then
                                    'vertice gfr0
                                    outGfPoints.Add(New TDBPoint(_gFr.V0))
                                    outGFrames.Add(_gFr)
                                ElseIf UtilBase.IsAlignedWith(_gFr.V1, New Vector3F(p1.GetAsVector2F, level),
                                        New Vector3F(p2.GetAsVector2F, level), _toll_) = 1 Then
                                    outGfPoints.Add(New TDBPoint(_gFr.V1))
                                    outGFrames.Add(_gFr)
                                End If
                            End If
                        End If
                    End If
                Next
                Continue For
            End If
            For Each tr As Trace In wall.Traces
                If tr.UpLevel.Level = level Then
                    If Not (p1.IsCoincidentSpeedy(tr.cs1.Point, _toll_) Or
                    p1.IsCoincidentSpeedy(tr.cs2.Point, _toll_) Or
                    p2.IsCoincidentSpeedy(tr.cs1.Point, _toll_) Or
                    p2.IsCoincidentSpeedy(tr.cs2.Point, _toll_)) Then
                        'verifica incrocio segmenti completo escludendo gli estremi 
                        Dim _nonparallel As Boolean = False
                        Dim _interP As Vector2F = UtilBase.Intersection(p1.Point, p2.Point, tr.cs1.Point.Point, tr.cs2.Point.Point, _nonparallel, _toll_)
                        ' With the _nonparallel flag False and a point returned, the crossing
                        ' point itself is recorded. With the flag True, the trace counts only if
                        ' one of its ends lies on p1-p2, and that end is recorded. A trace that
                        ' shares an end with p1 or p2 is instead tested with
                        ' UtilBase.IsAlignedWithEx on its ends.
                        If _nonparallel = False And Not _interP Is Nothing Then
                            'incrocio trovato
                            outTrPoints.Add(New TDBPoint(_interP))
                            outTraces.Add(tr)
                        ElseIf _nonparallel Then
                            If UtilBase.IsAlignedWith(tr.cs1.Point.Point, p1.Point, p2.Point, _toll_) = 1 Then
                                outTrPoints.Add(tr.cs1.Point)
                                outTraces.Add(tr)
                            ElseIf UtilBase.IsAlignedWith(tr.cs2.Point.Point, p1.Point, p2.Point, _toll_) = 1 Then
                                outTrPoints.Add(tr.cs2.Point)
                                outTraces.Add(tr)
                            End If
                        End If
                    Else
                        If UtilBase.IsAlignedWithEx(tr.cs1.Point.Point, p1.Point, p2.Point, _toll_) = 1 Then
                            outTrPoints.Add(tr.cs1.Point)
                            outTraces.Add(tr)
                        ElseIf UtilBase.IsAlignedWithEx(tr.cs2.Point.Point, p1.Point, p2.Point, _toll_) = 1 Then
                            outTrPoints.Add(tr.cs2.Point)
                            outTraces.Add(tr)
                        End If
                    End If
                End If
            Next
        Next
        ' Or combines an Integer with a Boolean here, because > binds tighter than Or. Two trace
        ' points and no frame points give 2 Or 0 = 2; no trace points and one frame point give 0
        ' Or True = -1. Both convert to True, so the result is True whenever either list has
        ' points.
        Dim _result As Boolean = (outTrPoints.Count Or outGfPoints.Count > 0)
        ' When the model does not auto-cut, no crossing is reported and both point lists are
        ' emptied.
        If _result AndAlso Not model.AutoCuttingElement Then
            _result = False
            outTrPoints.Clear()
            outGfPoints.Clear()
        End If
        Return _result
    End Function
    ''' <summary>
    ''' Splits each trace in OutTraces at the matching point in OutPoints; the two lists are
    ''' parallel. The ends and the cut point are converted to the wall's local frame at the trace's
    ''' bottom level. A trace is split only when the cut lies more than 0.01 from both ends along
    ''' local x. Ends at 0 and 600 with a cut at 250 give the pieces 0–250 and 250–600, while a cut
    ''' at 0.005 leaves the trace whole. Returns True when at least one trace was split.
    ''' </summary>
    Public Shared Function CutFoundedTrace(model As Model, OutTraces As List(Of Trace), OutPoints As List(Of TDBPoint), Optional silent As Boolean = False) As Boolean
        Dim resultFounded As Boolean = False
        Dim temptraces As New List(Of Trace)
        'OutTraces e OutPoints avranno la stessa dimensione
        For i As Integer = 0 To OutTraces.Count - 1
            Dim level As Single = OutTraces(i).GetMinimumLevel
            Dim UpdLev As TDBFloorLevel = OutTraces(i).UpLevel
            Dim DwnLev As TDBFloorLevel = OutTraces(i).DownLevel
            Dim _wall As Wall = OutTraces(i).wall
            Dim p(2) As Vector3F
            p(0) = OutTraces(i).cs1.Point.GetAsVector3F
            p(0).z = level
            p(0) = _wall.MainReferenceSystem.ConvertFromGlobal(p(0))
            p(1) = OutPoints(i).GetAsVector3F
            p(1).z = level
            p(1) = _wall.MainReferenceSystem.ConvertFromGlobal(p(1))
            p(2) = OutTraces(i).cs2.Point.GetAsVector3F
            p(2).z = level
            p(2) = _wall.MainReferenceSystem.ConvertFromGlobal(p(2))
            If Math.Abs(p(0).x - p(1).x) > 0.01 AndAlso Math.Abs(p(1).x - p(2).x) > 0.01 Then
                'eliminiamo la traccia
                Dim null As New Trace(OutTraces(i))
                ' The Trace built from the original just before this Delete supplies the format
                ' and plumbing that ModelDesigner.AddTraces receives below.
                Delete(OutTraces(i))
                'salviamo l'indice
                Dim _LastIndex As Integer = _wall.Traces.GetLastIndex
                ' The last index is read after the original is deleted and before the pieces are
                ' added, and AddTraces receives it.
                temptraces.Clear()
                'la creiamo nuova
                temptraces.Add(_wall.AddTrace(p(0).x, p(1).x, level, UpdLev.Level, DwnLev, UpdLev, False))
                CarryGuideLinesToSlave(temptraces.Last, UpdLev, New TDBPoint(p(0).x, p(0).y))
                CarryGuideLinesToSlave(temptraces.Last, UpdLev, New TDBPoint(p(1).x, p(0).y))
                SetPointToAllGuideLinesOfWall(UpdLev, _wall, New TDBPoint(p(0).x, p(0).y))
                SetPointToAllGuideLinesOfWall(UpdLev, _wall, New TDBPoint(p(1).x, p(0).y))

                ' Corner stones sit at global points: cs1 and the cut point for the first piece,
                ' then the cut point and cs2 for the second.
                Dim s1 As CornerStone = model.Elements.AddCornerStone(OutTraces(i).cs1.Point)
                Dim s2 As CornerStone = model.Elements.AddCornerStone(OutPoints(i))
                temptraces.Last.SetCornerStones(s1, s2, False)
                'la creiamo nuova
                temptraces.Add(_wall.AddTrace(p(1).x, p(2).x, level, UpdLev.Level, DwnLev, UpdLev, False))
                CarryGuideLinesToSlave(temptraces.Last, UpdLev, New TDBPoint(p(1).x, p(1).y))
                CarryGuideLinesToSlave(temptraces.Last, UpdLev, New TDBPoint(p(2).x, p(2).y))
                SetPointToAllGuideLinesOfWall(UpdLev, _wall, New TDBPoint(p(1).x, p(1).y))
                SetPointToAllGuideLinesOfWall(UpdLev, _wall, New TDBPoint(p(2).x, p(2).y))

                s1 = model.Elements.AddCornerStone(OutPoints(i))
                s2 = model.Elements.AddCornerStone(OutTraces(i).cs2.Point)
                temptraces.Last.SetCornerStones(s1, s2, False)

                'creo le tracce collegate tenendo conto del tympanum 
                ModelDesigner.AddTraces(model, temptraces, _wall, UpdLev, null.Format,
                                        null.Plumbing, _LastIndex, False, level, null)
                resultFounded = True
            End If
        Next
        If model.AutoCuttingElement AndAlso Not silent Then
            If resultFounded Then
                Dim TrList As String = GetWallTracesId(OutTraces)
                ' The message is singular or plural depending on whether the list from
                ' GetWallTracesId contains a comma, that is, more than one wall Id. It is shown
                ' only when the model auto-cuts and silent is False.
                If Not TrList.Contains(",") Then MsgBox("La parete " & TrList & " verrà spezzata perché si interseca con un elemento appena inserito.",
                                                    vbExclamation + vbOKOnly, "3DMacro")
                If TrList.Contains(",") Then MsgBox("Le pareti " & TrList & " verranno spezzate perché si intersecano con un elemento appena inserito.",
                                                    vbExclamation + vbOKOnly, "3DMacro")

            End If
        End If
        Return resultFounded
    End Function
    ''' <summary>
    ''' Splits a trace that was just added at the crossing points found for it. Its ends and the
    ''' crossings go to the wall's local frame at height lowQ, and crossings within 0.001 of an end
    ''' are dropped. If any remain, the trace is deleted and the points are sorted by local x. A
    ''' piece is added between each consecutive pair more than 0.001 apart, so duplicate crossings
    ''' yield no zero-length piece. Ends 0 and 500 with crossings 200, 200 and 350 give 0–200,
    ''' 200–350 and 350–500.
    ''' </summary>
    Public Shared Sub CutAddedTrace(model As Model, AddedTrace As Trace, _level As TDBFloorLevel,
                                    ByRef OutPoints As List(Of TDBPoint), lowQ As Single)
        Dim _wall As Wall = AddedTrace.wall
        Dim _format As PastableFormat = AddedTrace.Format
        Dim _plumbing As BaseLyr.PlumbingType = AddedTrace.Plumbing_
        Dim tr As New List(Of Trace)
        Dim _templateorganizer As PastableFormat = Nothing
        If Not AddedTrace.Foundation Is Nothing Then _templateorganizer = AddedTrace.Foundation.Format
        'copio la traccia e la rielaboro per trovare gli incroci
        Dim p As New List(Of Vector3F)
        ' Format, plumbing and foundation format were read before Delete and are passed to
        ' ModelDesigner.AddTraces with the index read after deletion.
        p.Add(AddedTrace.cs1.Point.GetAsVector3F(lowQ))
        p(p.Count - 1) = _wall.MainReferenceSystem.ConvertFromGlobal(p.Last)
        p.Add(AddedTrace.cs2.Point.GetAsVector3F(lowQ))
        p(p.Count - 1) = _wall.MainReferenceSystem.ConvertFromGlobal(p.Last)
        'aggiungo i punti d'incrocio
        For i As Integer = 0 To OutPoints.Count - 1
            Dim tp As Vector3F = OutPoints(i).GetAsVector3F(lowQ)
            tp = _wall.MainReferenceSystem.ConvertFromGlobal(tp)
            'verifico che nin sia stato ancora inserito
            If p(0).IsCoincidentWith(tp, 0.001) OrElse p(1).IsCoincidentWith(tp, 0.001) Then Continue For
            p.Add(tp)
        Next

        ' More than two points means at least one crossing survived the end test.
        If Not p.Count = 2 Then 'siano diversi quindi si taglia in almeno un punto 
            Delete(AddedTrace)
            Dim _LastIndex As Integer = _wall.Traces.GetLastIndex
            Dim UL As List(Of Vector3F) = (From tp As Vector3F In p
                                Order By tp.x
                                Select tp).ToList
            'loopo sui punti inserendo gli elementi convenientemente
            Dim _elem1, _elem2 As TDBPoint
            For i As Integer = 0 To UL.Count - 2
                If Math.Abs(UL(i).x - UL(i + 1).x) > 0.001 Then
                    'inserisco un elemento dal punto UL(i) al punto UL(i+1)
                    'NOTA: un elemento può incontrare degli altri elementi al suo estremo
                    tr.Add(_wall.AddTrace(UL(i).x, UL(i + 1).x, lowQ, _level.Level, _level.LevelDown, _level, False))
                    _elem1 = New TDBPoint(_wall.MainReferenceSystem.ConvertToGlobal(UL(i)).x, _wall.MainReferenceSystem.ConvertToGlobal(UL(i)).y)
                    _elem2 = New TDBPoint(_wall.MainReferenceSystem.ConvertToGlobal(UL(i + 1)).x, _wall.MainReferenceSystem.ConvertToGlobal(UL(i + 1)).y)
                    Dim s1 As CornerStone = model.Elements.AddCornerStone(_elem1)
                    Dim s2 As CornerStone = model.Elements.AddCornerStone(_elem2)
                    tr.Last.SetCornerStones(s1, s2, False)
                End If
            Next
            'posso avere degli elementi uguali (mettiamo solo quelli validi)
            If tr.Count > 0 Then
                ModelDesigner.AddTraces(model, tr, _wall, _level, _format, _plumbing, _LastIndex, False, lowQ, Nothing, Nothing, _templateorganizer)
            End If
        End If
        p = Nothing
        tr = Nothing

    End Sub
    ''' <summary>
    ''' This hover test for plan lines runs only when the model both shows plan lines and allows
    ''' selecting them. The point hits when it lies inside the trace outline (plan band or section
    ''' rectangle) within 1 unit, or when ModelOperations.AlignNodes gives a positive code against
    ''' the line ends. A hit sets Highlighted and returns the trace in elementSelectable.
    ''' </summary>
    Friend Shared Function FindElementsSelectable(ByRef model As Model, ByRef t As Trace, ByRef p As TDBPoint,
                                                  ByRef elementSelectable As Object, _PreFilterContext As BaseMain.PreFilterContextEnum) As Boolean
        elementSelectable = Nothing
        If model.ShowLineeDiPianta AndAlso model.SelectLineeDiPianta Then
            Dim temp1 As New Vector3F
            Dim temp2 As New Vector3F
            Dim ptsWin(3) As PointF
            Select Case _PreFilterContext
                Case BaseMain.PreFilterContextEnum.MODEL
                    GetPointsInPB(t, ptsWin, temp1, temp2)
                Case BaseMain.PreFilterContextEnum.SECTIONwb
                    GetPointsInWB(t, ptsWin, temp1, temp2)
            End Select
            If UtilBase.IsInteriorIncludeBorder(ptsWin, p.GetAsPointF, 1) Then
                t.Highlighted = True
                elementSelectable = t
                Return True
            ElseIf ModelOperations.AlignNodes(p.GetAsVector3F, temp1, temp2, 1, Nothing) > 0 Then
                t.Highlighted = True
                elementSelectable = t
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' This is the precise hit test. In the plan context, the point is tested against the segment
    ''' between the trace ends at z 0 with ModelOperations.AlignNodes: any positive code passes, but
    ''' with excludeBorder only code 1 does. In the section context the local rectangle is used,
    ''' border included within tol, or strictly inside with excludeBorder. Other contexts return
    ''' False.
    ''' </summary>
    Friend Shared Function isTraceAtPoint(ByRef t As Trace, ByRef p As TDBPoint, _PreFilterContext As BaseMain.PreFilterContextEnum,
                     Optional excludeBorder As Boolean = False,
                     Optional onlyLineadipianta As Boolean = False,
                     Optional tol As Single = 1) As Boolean
        Dim temp1 As New Vector3F
        Dim temp2 As New Vector3F
        Dim ptsWin(3) As PointF
        Select Case _PreFilterContext
            Case BaseMain.PreFilterContextEnum.MODEL
                ' onlyLineadipianta only swaps the outline builder. The plan test below reads only
                ' the ends, and both builders give the same ends.
                If onlyLineadipianta Then
                    GetLineaDiPiantaPointsInPB(t, ptsWin, temp1, temp2)
                Else
                    GetPointsInPB(t, ptsWin, temp1, temp2)
                End If
            Case BaseMain.PreFilterContextEnum.SECTIONwb
                GetPointsInWB(t, ptsWin, temp1, temp2)
        End Select
        Select Case _PreFilterContext
            Case BaseMain.PreFilterContextEnum.MODEL
                If Not excludeBorder Then
                    If ModelOperations.AlignNodes(p.GetAsVector3F, New Vector3F(temp1.x, temp1.y, 0),
                          New Vector3F(temp2.x, temp2.y, 0), _
                                  tol, Nothing) > 0 Then
                        Return True
                    End If
                Else
                    If ModelOperations.AlignNodes(p.GetAsVector3F, New Vector3F(temp1.x, temp1.y, 0),
                  New Vector3F(temp2.x, temp2.y, 0), _
                          tol, Nothing) = 1 Then
                        Return True
                    End If
                End If

            Case BaseMain.PreFilterContextEnum.SECTIONwb
                If Not excludeBorder Then
                    If UtilBase.IsInteriorIncludeBorder(ptsWin, p.GetAsPointF, tol) Then
                        Return True
                    End If
                Else
                    If UtilBase.IsInteriorExcludeBorder(ptsWin, p.GetAsPointF) Then
                        Return True
                    End If
                End If
        End Select
        Return False
    End Function
    ''' <summary>
    ''' Adds the trace to _elementsSelectable when the private overload finds it in the selection
    ''' window, and marks it selected.
    ''' </summary>
    Friend Shared Sub FindElementsSelectableInRectSelection(ByRef model As Model, t As Trace, ptsWin() As PointF, intersectMode As Boolean,
                                                        ByRef _elementsSelectable As List(Of Object), _PreFilterContext As BaseMain.PreFilterContextEnum)
        Dim _element As Object = Nothing
        If model.ShowLineeDiPianta AndAlso model.SelectLineeDiPianta Then
            If FindElementsSelectableInRectSelection(t, ptsWin, intersectMode, _element, _PreFilterContext) Then
                t.Selected = True
                ' The foundation is selected and added only the first time the trace joins the
                ' list, and only when the model allows selecting foundations.
                If Not _elementsSelectable.Contains(_element) Then
                    _elementsSelectable.Add(_element)
                    If Not t.Foundation Is Nothing AndAlso model.SelectFondazioni Then
                        t.Foundation.Selected = True
                        _elementsSelectable.Add(t.Foundation)
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Tests the trace outline against a selection rectangle; the function name serves as the
    ''' running result.
    ''' </summary>
    Private Shared Function FindElementsSelectableInRectSelection(t As Trace, ptsWin() As PointF, intersectMode As Boolean,
                                                         ByRef elementSelectable As Object, _PreFilterContext As BaseMain.PreFilterContextEnum) As Boolean
        FindElementsSelectableInRectSelection = False
        elementSelectable = Nothing
        Dim temp1 As New Vector3F
        Dim temp2 As New Vector3F
        Dim ptsLdP(3) As PointF
        Select Case _PreFilterContext
            Case BaseMain.PreFilterContextEnum.MODEL
                GetPointsInPB(t, ptsLdP, temp1, temp2)
            Case BaseMain.PreFilterContextEnum.SECTIONwb
                GetPointsInWB(t, ptsLdP, temp1, temp2)
        End Select
        If intersectMode Then
            FindElementsSelectableInRectSelection = False
            ' In crossing mode, the trace is taken if any of its four edges meets the window,
            ' including the closing edge from point 3 to point 0, or if any corner lies inside the
            ' window.
            For i As Integer = 0 To ptsLdP.Count - 1
                If i < ptsLdP.Count - 1 Then
                    FindElementsSelectableInRectSelection = FindElementsSelectableInRectSelection _
                OrElse UtilBase.InsideLineRectangle(ptsWin, New Vector2F(ptsLdP(i)), New Vector2F(ptsLdP(i + 1)))
                Else
                    FindElementsSelectableInRectSelection = FindElementsSelectableInRectSelection _
                OrElse UtilBase.InsideLineRectangle(ptsWin, New Vector2F(ptsLdP(i)), New Vector2F(ptsLdP(0)))
                End If
            Next
            For Each p As PointF In ptsLdP
                FindElementsSelectableInRectSelection = FindElementsSelectableInRectSelection _
                OrElse UtilBase.IsInterior(ptsWin, p)
            Next
        Else
            'code for completely internal to window
            FindElementsSelectableInRectSelection = True
            ' Window mode starts at True and ANDs in each corner, so a single corner outside the
            ' window rejects the trace.
            For Each p As PointF In ptsLdP
                FindElementsSelectableInRectSelection = FindElementsSelectableInRectSelection _
                AndAlso UtilBase.IsInterior(ptsWin, p)
            Next
        End If
        elementSelectable = Nothing
        If FindElementsSelectableInRectSelection Then
            elementSelectable = t
        End If
    End Function
    ''' <summary>
    ''' Snaps p to the trace and reports the kind of snap in snap. The first candidate within toll
    ''' wins, not the nearest: endpoints, then midpoints, then the nearest point on an edge, each
    ''' only if enabled in ModelDesigner.SnapSetting. With toll 10, a point 6 from an end and 3 from
    ''' the midpoint snaps to the end. Endpoint and midpoint cases update p and the existing snap in
    ''' place, so the caller must pass a snap object. The near case replaces snap with a new object
    ''' and leaves p unchanged.
    ''' </summary>
    Public Shared Function FindSnap(t As Trace, ByRef p As TDBPoint, toll As Single, ByRef snap As SnapPoint, _PreFilteringContext As BaseMain.PreFilterContextEnum) As Boolean
        If _PreFilteringContext = BaseMain.PreFilterContextEnum.MODEL Then
            Dim _downlev As Single
            If t.DownLevel Is Nothing Then
                _downlev = t.model.BaseLevel
            Else
                _downlev = t.DownLevel.Level
            End If
            ' In the plan context all points share z, the trace's down level (or the model base
            ' level when it has none), so distances are measured in plan.
            Dim pnt0 As New Vector3F(p.x, p.y, _downlev)
            Dim pntPa1 As New Vector3F
            Dim pntPa2 As New Vector3F
            Dim pts(3) As PointF
            ' Only pt1 and pt2, the global ends of the trace line, are used; the band corners play
            ' no part in snapping.
            GetPointsInPB(t, pts, pntPa1, pntPa2)
            pntPa2.z = _downlev
            pntPa1.z = _downlev

            If ModelDesigner.SnapSetting.EndPoint Then
                If pntPa1.Subtracted(pnt0).Abs < toll Then
                    p.Assign(pntPa1.x, pntPa1.y)
                    snap.SetSnap(SnapTypeEnum.EndPoint, p)
                    Return True
                ElseIf pntPa2.Subtracted(pnt0).Abs < toll Then
                    p.Assign(pntPa2.x, pntPa2.y)
                    snap.SetSnap(SnapTypeEnum.EndPoint, p)
                    Return True
                End If
            End If
            ' The midpoint of the two line ends, at the same down level.
            Dim pntMP As Vector3F = pntPa1.SummedWith(pntPa2).MultipliedBy(0.5)
            If ModelDesigner.SnapSetting.MidlePoint Then
                If pntMP.Subtracted(pnt0).Abs < toll Then
                    p.Assign(pntMP.x, pntMP.y)
                    snap.SetSnap(SnapTypeEnum.MidlePoint, p)
                    Return True
                End If
            End If
            Dim ip As New Vector3F
            If ModelDesigner.SnapSetting.NearOrIntersect AndAlso ModelOperations.IsNear(pntPa1, pntPa2, pnt0, ip, toll) Then
                snap = New SnapPoint
                snap.SetSnap(SnapTypeEnum.IntersectionPoint, New TDBPoint(ip), New TDBPoint(pntPa1), New TDBPoint(pntPa2))
                Return True
            End If
        ElseIf _PreFilteringContext = BaseMain.PreFilterContextEnum.SECTIONwb Then
            ' In the section context, the four rectangle corners are tried first, then the
            ' midpoints of its four edges, then each edge for a near point.
            Dim ptsWin(3) As PointF
            GetPointsInWB(t, ptsWin)
            Dim pnt0 As New Vector2F(p.x, p.y, 0, False)
            Dim PntWin0 As New Vector2F(ptsWin(0).X, ptsWin(0).Y, 0, False) 'mygeom
            If ModelDesigner.SnapSetting.EndPoint Then
                If PntWin0.Subtracted(pnt0).Abs < toll Then
                    p.Assign(PntWin0.x, PntWin0.y)
                    snap.SetSnap(SnapTypeEnum.EndPoint, p)
                    Return True
                End If
            End If
            Dim PntWin1 As New Vector2F(ptsWin(1).X, ptsWin(1).Y, 0, False) 'mygeom
            If ModelDesigner.SnapSetting.EndPoint Then
                If PntWin1.Subtracted(pnt0).Abs < toll Then
                    p.Assign(PntWin1.x, PntWin1.y)
                    snap.SetSnap(SnapTypeEnum.EndPoint, p)
                    Return True
                End If
            End If
            Dim PntWin2 As New Vector2F(ptsWin(2).X, ptsWin(2).Y, 0, False) 'mygeom
            If ModelDesigner.SnapSetting.EndPoint Then
                If PntWin2.Subtracted(pnt0).Abs < toll Then
                    p.Assign(PntWin2.x, PntWin2.y)
                    snap.SetSnap(SnapTypeEnum.EndPoint, p)
                    Return True
                End If
            End If
            Dim PntWin3 As New Vector2F(ptsWin(3).X, ptsWin(3).Y, 0, False) 'mygeom
            If ModelDesigner.SnapSetting.EndPoint Then
                If PntWin3.Subtracted(pnt0).Abs < toll Then
                    p.Assign(PntWin3.x, PntWin3.y)
                    snap.SetSnap(SnapTypeEnum.EndPoint, p)
                    Return True
                End If
            End If
            Dim pntMP01 As Vector2F = PntWin0.Summed(PntWin1).MultipliedBy(0.5)
            If ModelDesigner.SnapSetting.MidlePoint Then
                If pntMP01.Subtracted(pnt0).Abs < toll Then
                    p.Assign(pntMP01.x, pntMP01.y)
                    snap.SetSnap(SnapTypeEnum.MidlePoint, p)
                    Return True
                End If
            End If
            Dim pntMP12 As Vector2F = PntWin1.Summed(PntWin2).MultipliedBy(0.5)
            If ModelDesigner.SnapSetting.MidlePoint Then
                If pntMP12.Subtracted(pnt0).Abs < toll Then
                    p.Assign(pntMP12.x, pntMP12.y)
                    snap.SetSnap(SnapTypeEnum.MidlePoint, p)
                    Return True
                End If
            End If
            Dim pntMP23 As Vector2F = PntWin2.Summed(PntWin3).MultipliedBy(0.5)
            If ModelDesigner.SnapSetting.MidlePoint Then
                If pntMP23.Subtracted(pnt0).Abs < toll Then
                    p.Assign(pntMP23.x, pntMP23.y)
                    snap.SetSnap(SnapTypeEnum.MidlePoint, p)
                    Return True
                End If
            End If
            Dim pntMP30 As Vector2F = PntWin3.Summed(PntWin0).MultipliedBy(0.5)
            If ModelDesigner.SnapSetting.MidlePoint Then
                If pntMP30.Subtracted(pnt0).Abs < toll Then
                    p.Assign(pntMP30.x, pntMP30.y)
                    snap.SetSnap(SnapTypeEnum.MidlePoint, p)
                    Return True
                End If
            End If
            Dim ip As New Vector2F
            If ModelDesigner.SnapSetting.NearOrIntersect AndAlso ModelOperations.IsNear(PntWin0, PntWin1, pnt0, ip, toll) Then
                snap = New SnapPoint
                snap.SetSnap(SnapTypeEnum.IntersectionPoint, New TDBPoint(ip), New TDBPoint(PntWin0), New TDBPoint(PntWin1))
                Return True
            ElseIf ModelDesigner.SnapSetting.NearOrIntersect AndAlso ModelOperations.IsNear(PntWin1, PntWin2, pnt0, ip, toll) Then
                snap = New SnapPoint
                snap.SetSnap(SnapTypeEnum.IntersectionPoint, New TDBPoint(ip), New TDBPoint(PntWin1), New TDBPoint(PntWin2))
                Return True
            ElseIf ModelDesigner.SnapSetting.NearOrIntersect AndAlso ModelOperations.IsNear(PntWin2, PntWin3, pnt0, ip, toll) Then
                snap = New SnapPoint
                snap.SetSnap(SnapTypeEnum.IntersectionPoint, New TDBPoint(ip), New TDBPoint(PntWin2), New TDBPoint(PntWin3))
                Return True
            ElseIf ModelDesigner.SnapSetting.NearOrIntersect AndAlso ModelOperations.IsNear(PntWin3, PntWin0, pnt0, ip, toll) Then
                snap = New SnapPoint
                snap.SetSnap(SnapTypeEnum.IntersectionPoint, New TDBPoint(ip), New TDBPoint(PntWin3), New TDBPoint(PntWin0))
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Removes a trace and everything attached to it, in this order: its undo entries; its regions
    ''' unless preserveRegion is set, with openings first getting an undo entry for deletion; its
    ''' elements; its place in the wall; then the wall's geometric nodes and its line foundation.
    ''' With removewall and no traces left, the wall itself is removed from the model. If that
    ''' succeeds, concurrent walls and frame afference are updated. The wall is flagged for update
    ''' at the end in every case.
    ''' </summary>
    Shared Sub Delete(trace As Trace, Optional preserveRegion As Boolean = False, Optional removewall As Boolean = True)
        UndoAndRedoOperations.RemoveFromUndoList(trace)
        If Not preserveRegion Then
            ' Iterating from the last index keeps the indexes still to visit valid if each delete
            ' shrinks the collection. Missing regions are skipped.
            For i As Integer = trace.Regions.Count - 1 To 0 Step -1
                Dim geomR As TDBGeometryRegion = trace.Regions.WBRegionCollection(i)
                If geomR Is Nothing Then Continue For
                If geomR.IsOpening Then UndoAndRedoOperations.AddUndoForDelete(geomR, BaseMain.PreFilterContextEnum.MODEL)
                RegionOperations.Delete(trace, geomR)
            Next
        End If
        trace.RemoveAllElements()
        trace.wall.Traces.Remove(trace)
        SetGeometricNodes(trace.wall)
        'rimuove dalla linea di pianta le autoquotature di solaio ed in vista lo spostamento del CoG del solaio
        'QUESTA RIGA NON SERVE SE SI RIMUOVE IL PIANO (RIMANGONO LE OPERM CON LE AUTOQUOTATURE
        LineFoundationOperations.Delete(trace)
        If removewall AndAlso trace.wall.Traces.Count = 0 Then
            If trace.model.Elements.RemoveWall(trace.wall) Then
                WallOperations.SetToUpdateConcurrentWalls(trace.wall)
                GFrameOperations.UpdateAfferenceWall(trace.model)
            End If
        End If
        trace.wall.IsToUpdate = True
    End Sub
    ''' <summary>
    ''' Applies the wall template to every selected trace that has regions. The trace, its regions
    ''' and their mesh panels take the format. Fibre-draped panels are then rechecked, the wall is
    ''' flagged for update, and ModelMesher.UpdateDeltaModelAndArretramenti runs for the model.
    ''' </summary>
    Public Shared Sub ApplyTemplate(temp As WallTemplate)
        For i As Integer = 0 To ModelSelector.ElementsSelected.Count - 1
            If TypeOf ModelSelector.ElementsSelected.Item(i) Is Trace Then
                Dim t As Trace = CType(ModelSelector.ElementsSelected.Item(i), Trace)
                If t.Regions.Count > 0 Then
                    ' For the SOLAIO_LATERO_CEMENTIZIO format type, a region that overrides CAM or
                    ' fibres stops the whole routine with a message. Traces earlier in the
                    ' selection keep the new template, and later ones are left as they were.
                    If (CType(temp, PastableFormat)).FormatType = formatType.SOLAIO_LATERO_CEMENTIZIO Then
                        For Each r As TDBGeometryRegion In t.Regions
                            If Not r.OverridingFeatures Is Nothing Then
                                If r.OverridingFeatures.OverrideCAM OrElse r.OverridingFeatures.OverrideFibers Then
                                    If r.OverridingFeatures.OverrideCAM Then _
                                        MsgBox("Impossibile applicare il formato Setto in CA in presenza di rinforzi CAM.", vbExclamation + vbOKOnly, "3DMacro")
                                    If r.OverridingFeatures.OverrideFibers Then _
                               MsgBox("Impossibile applicare il formato Setto in CA in presenza di rinforzi a Fibre.", vbExclamation + vbOKOnly, "3DMacro")
                                    Return
                                End If
                            End If
                        Next
                    End If
                    t.Format = temp
                    t.Format.Thickness = temp.Thickness
                    For Each r As TDBGeometryRegion In t.Regions
                        r.Format = t.Format
                        For Each mp As TDBMeshRegion In r.Mesh
                            If Not mp.Panel Is Nothing Then mp.Panel.Format = t.Format
                        Next
                    Next
                    FBNetReinfPanelAfterChangeRegion(t)
                    t.wall.IsToUpdate = True 'meshino
                    ModelMesher.UpdateDeltaModelAndArretramenti(t.model, False, True)
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Sets plumbing on the selected traces after asking whether it should apply to every trace of
    ''' their walls; the question text differs for one or several selected traces. With Yes, each
    ''' wall is handled once and tracked in lstOfWall. With No, only the selected traces change.
    ''' Geometric nodes are recomputed and the wall is flagged for update either way. An empty
    ''' selection returns before any question is asked.
    ''' </summary>
    Public Shared Sub ApplyPlumbing(plumbing As TDBDrawingTool.PlumbingType)
        Dim ApplyToAllTraces As Boolean = False
        Dim listOftraces As TraceCollection = ModelSelector.GetSelectedTraces()
        If listOftraces.Count = 0 Then Return
        'effettuo il controllo solo se le tracce selezionate sono più di una
        Dim msg As String = If(listOftraces.Count > 1, Language.GetFromDictionary("Trace", "Trace_Msg007"),
            lang3dm.Language.GetFromDictionary("Trace", "Trace_Msg008"))
        ApplyToAllTraces = (ShowMessage.ShowMsg(msg, vbYesNo, "3DMacro") = vbYes)
        Dim lstOfWall As New List(Of Wall)
        Dim msgWall As String = lang3dm.Language.GetFromDictionary("Trace", "Trace_Msg001")
        For Each t As Trace In listOftraces
            If ApplyToAllTraces Then
                If Not lstOfWall.Contains(t.wall) Then
                    For Each tr As Trace In t.wall.Traces
                        tr.Plumbing = plumbing
                        SetGeometricNodes(t.wall)
                    Next
                    lstOfWall.Add(t.wall)
                End If
            Else
                t.Plumbing = plumbing
                SetGeometricNodes(t.wall)
            End If
            t.wall.IsToUpdate = True 'meshino
        Next
        lstOfWall.Clear()
    End Sub
    ''' <summary>
    ''' With the default tol of 0, the ends must have exactly the same y. IsVertical below applies
    ''' the same rule to x.
    ''' </summary>
    Public Shared Function IsHorizontal(trace As Trace, Optional ByVal tol As Single = 0) As Boolean
        If Math.Abs(trace.cs1.Point.y - trace.cs2.Point.y) <= tol Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Shared Function IsVertical(trace As Trace, Optional ByVal tol As Single = 0) As Boolean
        If Math.Abs(trace.cs1.Point.x - trace.cs2.Point.x) <= tol Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Shared Function GetDeltaX(trace As Trace) As Single
        Return trace.cs2.Point.x - trace.cs1.Point.x
    End Function
    Public Shared Function GetDeltaY(trace As Trace) As Single
        Return trace.cs2.Point.y - trace.cs1.Point.y
    End Function
    ''' <summary>
    ''' Sets the top corners of a fill-regular region from the trace's tympanum line. After
    ''' SortPoints, the corner whose x equals the line's p0.x takes p0.y and the other takes p2.y.
    ''' Global points are then refreshed, the three tympanum heights are copied from p0, p1 and p2,
    ''' and the region is marked as a tympanum. Other regions are left untouched.
    ''' </summary>
    Public Shared Sub UpdateTympanumRegion(r As TDBGeometryRegion)
        If r.IsFillRegular Then
            r.SortPoints()
            ' The x comparison is exact, with no tolerance, so a corner that differs from p0.x by
            ' rounding gets p2.y.
            If r.Points(2).x = r.Trace.TympanumLine.p0.x Then
                r.Points(2).y = r.Trace.TympanumLine.p0.y
                r.Points(3).y = r.Trace.TympanumLine.p2.y
            Else
                r.Points(3).y = r.Trace.TympanumLine.p0.y
                r.Points(2).y = r.Trace.TympanumLine.p2.y
            End If
            RegionOperations.UpdateGlobalPoint(r)

            r.TympanumGeometry.Heigth1 = r.Trace.TympanumLine.p0.y
            r.TympanumGeometry.Heigth2 = r.Trace.TympanumLine.p1.y
            r.TympanumGeometry.Heigth3 = r.Trace.TympanumLine.p2.y

            r.IsTympanum = True
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the trace's tympanum line from its fill-regular regions. Both ends start at the
    ''' floor below. Each end then rises to the highest region top corner that lies within tol of it
    ''' in x and is not tol or more above currentlevel. With down level 0, currentlevel 300, and top
    ''' corners of 280 and 320 at the left end, p0.y becomes 280, because 320 − 0.1 is not below
    ''' 300. A currentlevel of −1 means the trace's upper level. Without regions the line is not
    ''' rebuilt.
    ''' </summary>
    Public Shared Sub UpdateTympanumLine(tr As Trace, Optional tol As Single = 0.1, Optional currentlevel As Single = -1)
        If currentlevel = -1 Then currentlevel = tr.UpLevel.Level
        If tr.Regions.Count > 0 Then
            tr.TympanumLine = New TDBTympanumLine(Nothing, tr)
            ' On the first floor (index 0), or for a trace with no down level, both ends start at
            ' the model base level.
            If tr.model.Levels.FindLevel(currentlevel) = 0 OrElse tr.DownLevel Is Nothing Then
                tr.TympanumLine.p0.y = tr.model.BaseLevel
                tr.TympanumLine.p2.y = tr.model.BaseLevel
            Else
                tr.TympanumLine.p0.y = tr.DownLevel.Level
                tr.TympanumLine.p2.y = tr.DownLevel.Level
            End If
        End If

        For Each r As TDBGeometryRegion In tr.Regions
            If r.IsFillRegular Then
                r.SortPoints()
                'a sinistra
                If Math.Abs(tr.TympanumLine.p0.x - r.Points(2).x) < tol _
                        AndAlso tr.TympanumLine.p0.y < r.Points(2).y Then
                    If r.Points(2).y - tol < currentlevel Then
                        tr.TympanumLine.p0.y = r.Points(2).y
                    End If
                End If
                'a destra
                If Math.Abs(tr.TympanumLine.p2.x - r.Points(2).x) < tol _
                        AndAlso tr.TympanumLine.p2.y < r.Points(2).y Then
                    If r.Points(2).y - tol < currentlevel Then
                        tr.TympanumLine.p2.y = r.Points(2).y
                    End If

                End If
                'a sinistra
                If Math.Abs(tr.TympanumLine.p0.x - r.Points(3).x) < tol _
                        AndAlso tr.TympanumLine.p0.y < r.Points(3).y Then
                    If r.Points(3).y - tol < currentlevel Then
                        tr.TympanumLine.p0.y = r.Points(3).y
                    End If

                End If
                'a destra
                If Math.Abs(tr.TympanumLine.p2.x - r.Points(3).x) < tol _
                        AndAlso tr.TympanumLine.p2.y < r.Points(3).y Then
                    If r.Points(3).y - tol < currentlevel Then
                        tr.TympanumLine.p2.y = r.Points(3).y
                    End If

                End If

                ' Every fill-regular region receives the line's current end heights. A region
                ' handled early may get values that later regions raise further.
                r.TympanumGeometry.Heigth1 = tr.TympanumLine.p0.y
                r.TympanumGeometry.Heigth3 = tr.TympanumLine.p2.y
            End If
        Next
    End Sub
    ''' <summary>
    ''' Draws the level markers at both ends of a trace that has a format and a fill-regular region.
    ''' It first refreshes MidPlanePoint0 and MidPlanePoint1, the mid-plane ends extended by
    ''' DeltaEx1 and DeltaEx2, which DrawPBTraceLine and DrawTraceWN read later. The markers sit one
    ''' tenth of the trace length inside each end along the mid-plane; for length 500 that is 50 in.
    ''' The heights shown are those of the tympanum line's ends.
    ''' </summary>
    Public Shared Sub DrawPointLevel(gr As Graphics, trace As Trace, ScaleFactor As Single)
        Dim lev0 As Single
        Dim lev1 As Single
        If Not trace.Format Is Nothing AndAlso trace.Regions.Count <> 0 AndAlso Not trace.Regions.FindFillRegular Is Nothing Then
            If Not trace Is Nothing Then
                lev0 = trace.TympanumLine.p0.y
                lev1 = trace.TympanumLine.p2.y
            End If

            If trace.MidPlanePoint0 Is Nothing Then trace.MidPlanePoint0 = New TDBPoint
            If trace.MidPlanePoint1 Is Nothing Then trace.MidPlanePoint1 = New TDBPoint
            'coordinate locali tenendo conto dei punti geometrici calcolati sulla traccia
            Dim deltaModelTraccia As Single = CalculateDeltaModelForThisTrace(trace)
            trace.MidPlanePoint0.x = trace.cs1.Point.x + deltaModelTraccia * trace.GetNormal.x - trace.GetVersor.x * trace.DeltaEx1
            trace.MidPlanePoint0.y = trace.cs1.Point.y + deltaModelTraccia * trace.GetNormal.y - trace.GetVersor.y * trace.DeltaEx1
            trace.MidPlanePoint1.x = trace.cs2.Point.x + deltaModelTraccia * trace.GetNormal.x + trace.GetVersor.x * trace.DeltaEx2
            trace.MidPlanePoint1.y = trace.cs2.Point.y + deltaModelTraccia * trace.GetNormal.y + trace.GetVersor.y * trace.DeltaEx2

            Dim Versore As TDBPoint = trace.MidPlanePoint1.Subtracted(trace.MidPlanePoint0)
            Versore.Normalize()
            Dim _lunghezza As Single = trace.Len / 10
            Dim pB0x As Single = trace.MidPlanePoint0.x + _lunghezza * Versore.x
            Dim pB0y As Single = trace.MidPlanePoint0.y + _lunghezza * Versore.y
            Dim pB1x As Single = trace.MidPlanePoint1.x - _lunghezza * Versore.x
            Dim pB1y As Single = trace.MidPlanePoint1.y - _lunghezza * Versore.y
            DrawLevel(gr, pB0x, pB0y, lev0, trace, ScaleFactor)
            DrawLevel(gr, pB1x, pB1y, lev1, trace, ScaleFactor)
        End If
    End Sub
    ''' <summary>
    ''' Draws one height marker: a circle quartered in black and white, a vertical bar, and the
    ''' height in cm with a white outline, underlined from the circle to the end of the text.
    ''' Nothing is drawn when lev0 is more than 1 outside the trace's span, when it is more than 1
    ''' from the top and the tympanum is not editable, or when the tympanum is not editable and the
    ''' marker is not on a column.
    ''' </summary>
    Private Shared Sub DrawLevel(gr As Graphics, x0 As Single, y0 As Single, lev0 As Single, _
                       tr As Trace, ScaleFactor As Single, _
                           Optional IsOnColumn As Boolean = False)
        Dim tolerance As Single = 1
        Dim basequota As Single = tr.model.BaseLevel
        Dim downquota As Single
        If Not tr.DownLevel Is Nothing Then
            downquota = tr.DownLevel.Level
        Else
            downquota = basequota
        End If

        Dim _Pen As New Pen(Brushes.Black, 1 / ScaleFactor)
        Dim _Brush As Brush = Brushes.Black
        Dim font As New Font("Segoe UI", 14, FontStyle.Bold, GraphicsUnit.Pixel, 0)
        Dim font2 As New Font("Segoe UI", 12, FontStyle.Bold, GraphicsUnit.Pixel, 0)

        If lev0 > tr.GetMaximumLevel + tolerance Then Exit Sub
        If lev0 < tr.GetMinimumLevel - tolerance Then Exit Sub 'la traccia non è di confine
        If (lev0 < tr.GetMaximumLevel - tolerance Or lev0 > tr.GetMaximumLevel + tolerance) Then If Not tr.IsTympanumEditable Then Exit Sub
        If Not tr Is Nothing Then
            If Not tr.IsTympanumEditable Then
                If Not IsOnColumn Then Exit Sub 'non è in edit e neanche è una colonna
            End If
        End If
        ' r is passed as both width and height to FillPie, so it is the circle's diameter:
        ' 25/ScaleFactor, or half that on columns.
        Dim r As Single = 25 / ScaleFactor
        If IsOnColumn Then r = 0.5 * r
        gr.FillPie(Brushes.White, CSng(x0 - r / 2), CSng(y0 - r / 2), r, r, 90, 90)
        gr.FillPie(Brushes.White, CSng(x0 - r / 2), CSng(y0 - r / 2), r, r, 270, 90)
        gr.FillPie(_Brush, CSng(x0 - r / 2), CSng(y0 - r / 2), r, r, 0, 90)
        gr.FillPie(_Brush, CSng(x0 - r / 2), CSng(y0 - r / 2), r, r, 180, 90)
        gr.DrawEllipse(_Pen, CSng(x0 - r / 2), CSng(y0 - r / 2), r, r)
        gr.DrawLine(_Pen, x0, y0 - r / 2, x0, y0 + r / 2)
        Dim _str As String = Trim(UtilBase.FormatStd(lev0)) & " cm"
        Dim deltax As Single = x0 + r / 2 + r * 0.1
        ' This is the same transform swap as in DrawWN: the text is drawn at pixel scale with y
        ' flipped back, then the matrix is restored.
        Dim sav As Drawing2D.Matrix = gr.Transform.Clone
        gr.ScaleTransform(1 / ScaleFactor, -1 / ScaleFactor, Drawing2D.MatrixOrder.Prepend)
        Dim strA As SizeF = gr.MeasureString(_str, font, New PointF(ScaleFactor * deltax, ScaleFactor * y0), BaseMain.sfLeftDown)
        ' The four copies, each offset one pixel diagonally, form a white outline under the black
        ' text drawn last.
        gr.DrawString(_str, font2, Brushes.White, ScaleFactor * deltax + 1, -ScaleFactor * y0 + 1, BaseMain.sfLeftDown)
        gr.DrawString(_str, font2, Brushes.White, ScaleFactor * deltax + 1, -ScaleFactor * y0 - 1, BaseMain.sfLeftDown)
        gr.DrawString(_str, font2, Brushes.White, ScaleFactor * deltax - 1, -ScaleFactor * y0 + 1, BaseMain.sfLeftDown)
        gr.DrawString(_str, font2, Brushes.White, ScaleFactor * deltax - 1, -ScaleFactor * y0 - 1, BaseMain.sfLeftDown)
        gr.DrawString(_str, font2, _Brush, ScaleFactor * deltax, -ScaleFactor * y0, BaseMain.sfLeftDown)
        gr.Transform = sav
        ' The underline converts the measured text width back to model units by dividing by
        ' ScaleFactor.
        gr.DrawLine(_Pen, x0 - r / 2, y0, deltax + strA.Width / ScaleFactor, y0)

    End Sub
    ''' <summary>
    ''' Tests a trace being resized to _nodeLast in the section view for overlap. The bounding box
    ''' of the trace's local ends and the node, with its bottom and top widened to floor levels, is
    ''' compared with each other trace of the same wall. The comparison is done separately on the x
    ''' and y spans, with ModelOperations.AlignNodes giving position codes. The result is True on
    ''' the first trace that overlaps in both spans.
    ''' </summary>
    Public Shared Function CheckTraceSuperposition(Trace As Trace, _nodeLast As SnapPoint) As Boolean
        Dim model As Model = Trace.model
        Dim _result As Boolean = False
        Dim level0UpAlte As Single = Math.Max(Math.Max(Trace.pt1.y, Trace.pt2.y), _nodeLast.Point.y)
        Dim level0Downalte As Single = Math.Min(Math.Min(Trace.pt1.y, Trace.pt2.y), _nodeLast.Point.y)
        Dim level0DownX As Single = Math.Min(Math.Min(Trace.pt1.x, Trace.pt2.x), _nodeLast.Point.x)
        Dim level0UpX As Single = Math.Max(Math.Max(Trace.pt1.x, Trace.pt2.x), _nodeLast.Point.x)
        'trova il livello inferiore maggiore (se presenti piu livelli assieme è importante)
        Dim index As Integer = model.Levels.FindLevel(level0Downalte + 2)
        Dim level0DownQuota As Single
        ' The bottom is the level before the one FindLevel returns for the lowest y plus 2, or the
        ' model base level when that index is 0. The top is the level FindLevel returns for the
        ' highest y.
        If index = 0 Then
            level0DownQuota = model.BaseLevel
        Else
            level0DownQuota = model.Levels.TDBFloorLevelCollection(index - 1).Level
        End If
        'trova il livello piu altro della traccia
        index = model.Levels.FindLevel(level0UpAlte)
        Dim level0Upquota As Single = model.Levels.TDBFloorLevelCollection(index).Level

        ' Spans are encoded as points on one axis, y spans as (0, y) and x spans as (x, 0), so
        ' AlignNodes compares one coordinate at a time.
        Dim pLev0pu1 As New Vector3F(0, level0DownQuota, 0)
        Dim pLev1pu1 As New Vector3F(0, level0Upquota, 0)
        Dim pLev0pu2 As New Vector3F(level0DownX, 0, 0)
        Dim pLev1pu2 As New Vector3F(level0UpX, 0, 0)
        For Each t As Trace In Trace.wall.Traces
            If Not t Is Trace Then
                Dim pAx1 As Vector3F = t.pt1.GetAsVector3F
                pAx1.y = 0
                Dim pAx2 As Vector3F = t.pt2.GetAsVector3F
                pAx2.y = 0
                Dim pAy1 As Vector3F = t.pt1.GetAsVector3F
                pAy1.x = 0
                Dim pAy2 As Vector3F = t.pt2.GetAsVector3F
                pAy2.x = 0
                ' Three overlap patterns are tested, each needing a match on both y and x. A box
                ' bound lies on the other trace's span (code 1). An end of the other trace lies on
                ' the box span. Or the other trace's ends give codes 2 and 3, in either order,
                ' against the box span.
                If ModelOperations.AlignNodes(pLev0pu1, pAy1, pAy2, 1, Nothing) = 1 OrElse
                        ModelOperations.AlignNodes(pLev1pu1, pAy1, pAy2, 1, Nothing) = 1 Then
                    If ModelOperations.AlignNodes(pLev0pu2, pAx1, pAx2, 1, Nothing) = 1 OrElse
                                            ModelOperations.AlignNodes(pLev1pu2, pAx1, pAx2, 1, Nothing) = 1 Then
                        _result = True
                        Exit For
                    End If
                End If
                'angolo sovrapposizione
                If ModelOperations.AlignNodes(pAy1, pLev0pu1, pLev1pu1, 1, Nothing) = 1 OrElse
                    ModelOperations.AlignNodes(pAy2, pLev0pu1, pLev1pu1, 1, Nothing) = 1 Then
                    If ModelOperations.AlignNodes(pAx1, pLev0pu2, pLev1pu2, 1, Nothing) = 1 OrElse
                                            ModelOperations.AlignNodes(pAx2, pLev0pu2, pLev1pu2, 1, Nothing) = 1 Then
                        _result = True
                        Exit For
                    End If
                End If
                If ModelOperations.AlignNodes(pAy1, pLev0pu1, pLev1pu1, 1, Nothing) = 2 AndAlso
                        ModelOperations.AlignNodes(pAy2, pLev0pu1, pLev1pu1, 1, Nothing) = 3 OrElse
                        ModelOperations.AlignNodes(pAy1, pLev0pu1, pLev1pu1, 1, Nothing) = 3 AndAlso
                        ModelOperations.AlignNodes(pAy2, pLev0pu1, pLev1pu1, 1, Nothing) = 2 Then
                    If ModelOperations.AlignNodes(pAx1, pLev0pu2, pLev1pu2, 1, Nothing) = 2 AndAlso
                       ModelOperations.AlignNodes(pAx2, pLev0pu2, pLev1pu2, 1, Nothing) = 3 OrElse
                       ModelOperations.AlignNodes(pAx1, pLev0pu2, pLev1pu2, 1, Nothing) = 3 AndAlso
                        ModelOperations.AlignNodes(pAx2, pLev0pu2, pLev1pu2, 1, Nothing) = 2 Then
                        _result = True
                        Exit For
                    End If
                End If
            End If
        Next
        Return _result
    End Function
    ''' <summary>
    ''' Stretches a plan trace by moving one end of its line from piniz to pfin while the other end
    ''' stays fixed. It works only in the plan context and only when piniz lies within 0.1 of an
    ''' end. The new trace comes from ModelDesigner.TryAddLineaDiPianta. Regions are then rebuilt on
    ''' it, scaled by the length ratio, the tympanum data is copied, the old trace is deleted and
    ''' the selection moves to the new one. Returns False when nothing changed.
    ''' </summary>
    Public Shared Function Strech(ByRef tr As Trace, piniz As SnapPoint, pfin As SnapPoint, prefilterContext As BaseMain.PreFilterContextEnum) As Boolean
        Dim pt1 As New Vector3F
        Dim pt2 As New Vector3F
        Dim found As Boolean = False
        Dim newtr As Trace = Nothing
        Dim pts(3) As PointF
        GetPointsInPB(tr, pts, pt1, pt2)
        If prefilterContext = BaseMain.PreFilterContextEnum.MODEL Then
            Dim pointA As New TDBPoint(pt1.x, pt1.y, 0, False)
            Dim pointB As New TDBPoint(pt2.x, pt2.y, 0, False)
            Dim p3 As New Vector3F(
                            pfin.Point.x,
                            pfin.Point.y, 0)
            'pt1 e pt2 sono i punti del piano geometrico
            Dim p1 As Vector2F = Nothing
            Dim _templateorganizer As PastableFormat = Nothing
            If Not tr.Foundation Is Nothing Then _templateorganizer = tr.Foundation.Format

            'cerco se la prima traccia in pt1 o in pt2 ha un punto coincidente al punto piniz 
            If pointA.IsCoincidentWith(piniz.Point, 0.1) Then
                p1 = pointB.GetAsVector2F
                found = ModelDesigner.TryAddLineaDiPianta(tr.model, tr.UpLevel, tr.Format, tr.Plumbing_, pfin.Point, pointB, newtr, True, _templateorganizer)
            ElseIf pointB.IsCoincidentWith(piniz.Point, 0.1) Then
                p1 = pointA.GetAsVector2F
                found = ModelDesigner.TryAddLineaDiPianta(tr.model, tr.UpLevel, tr.Format, tr.Plumbing_, pointA, pfin.Point, newtr, True, _templateorganizer)
            End If

            If found Then
                Dim versor As Vector2F = New Vector2F(
                            pfin.Point.x - p1.x,
                            pfin.Point.y - p1.y, 0, False)
                versor.Normalize()
                ' Each region corner is placed along the new direction from the fixed end, at its
                ' old distance times this ratio. An old length of 400 and a new length of 600 give
                ' 1.5, so a corner 100 from the fixed end lands at 150. Each corner keeps its own
                ' z.
                Dim _lentScale As Single = newtr.Len / tr.Len
                'ribalto le regioni sulla nuova traccia
                For Each r As TDBGeometryRegion In tr.Regions
                    ' Frames of region finishments are flagged IsInEdit before the regions are
                    ' rebuilt.
                    If Not r.Finishment Is Nothing AndAlso Not r.Finishment.gframes Is Nothing Then
                        For Each gfr As TDBGeometryFrame In r.Finishment.gframes
                            'assegna la gframe alla nuova traccia
                            gfr.IsInEdit = True 'fa in modo di risolvere in automatico l'infissione
                        Next
                    End If
                Next
                newtr.Regions.Clear()
                ' Only fill-regular regions, openings, and mesh conditioners that are not arches
                ' are carried over; any other region is dropped. A rebuilt region that overlaps
                ' existing ones on the new trace is skipped.
                For Each r As TDBGeometryRegion In tr.Regions
                    Dim R2 As TDBGeometryRegion = Nothing
                    If r.FillRegular Then
                        R2 = New TDBGeometryRegion(tr.model, newtr, newtr.wall.ElementName(False), Nothing, True, False)
                    ElseIf r.IsOpening Then
                        R2 = New TDBGeometryRegion(tr.model, newtr, "Opening", Nothing, False, False)
                    ElseIf r.IsMeshConditioner AndAlso Not r.IsArch Then
                        R2 = New TDBGeometryRegion(tr.model, newtr, "ReinforceDamage", Nothing, False, True)
                    End If
                    'assegna la regione alla nuova traccia
                    If Not R2 Is Nothing Then
                        R2.Points.Clear()
                        'punti globali
                        For i As Integer = 0 To 3
                            Dim pntA As Vector2F = r.GlobalPoints(i).GetAsVector2F
                            Dim deltaA As New Vector2F(pntA.x - p1.x, pntA.y - p1.y, 0, False)
                            Dim modulo As Double = Math.Sqrt(deltaA.x ^ 2 + deltaA.y ^ 2)
                            pntA = versor.MultipliedBy(modulo * _lentScale)
                            pntA.Sum(p1)
                            R2.GlobalPoints(i) = New Vector3F(pntA.x, pntA.y, r.GlobalPoints(i).z)
                            R2.Points.Add(New TDBPoint(newtr.wall.MainReferenceSystem.ConvertFromGlobal(R2.GlobalPoints(i))))
                        Next
                        'aggiunge nel caso ci fosse una geometryframe in editing
                        Dim listofRegioni As New List(Of TDBWallRegion)
                        For Each rr As TDBWallRegion In tr.Regions
                            listofRegioni.Add(rr)
                        Next

                        If Not RegionOperations.IsRegionsSuperposition(R2, newtr, listofRegioni) Then
                            CType(R2, TDBObject).Format = CType(r, TDBObject).Format
                            newtr.Regions.Add(R2)
                            R2.DoMeshOne()
                            R2.OverridingFeatures = New PanelOverridingFeatures(r.OverridingFeatures)
                            If r.IsOpening Then
                                If Not r.Finishment Is Nothing Then
                                    Dim finishml As New OpeningFinishment(r.Finishment)
                                    ' Finishments are rebuilt on the new opening. An architrave
                                    ' first deletes the old opening's frame. A surround deletes
                                    ' the old frames only when there is more than one.
                                    Select Case r.Finishment.Finishment
                                        Case OpeningFinishment.FinishmentEnum.Architrave
                                            If Not r.Finishment.gframes Is Nothing AndAlso Not r.Finishment.gframes(0) Is Nothing Then
                                                GFrameOperations.Delete(r.Finishment.gframes(0), False, r, Nothing, prefilterContext)
                                            End If
                                            OpeningOperations.CreateArchitraveOnOpening(R2, finishml.ArchitraveAmmorsLeft, finishml.ArchitraveAmmorsRight, finishml.FrameFormat, False)
                                        Case OpeningFinishment.FinishmentEnum.Surrounding
                                            If r.Finishment.gframes.Count > 1 Then
                                                For i = r.Finishment.gframes.Count - 1 To 0 Step -1
                                                    GFrameOperations.Delete(r.Finishment.gframes(i), False, r, Nothing, prefilterContext)
                                                Next
                                            End If
                                            OpeningOperations.CreateFrameSurroundingOpening(R2, finishml.FrameFormat, finishml.SurroundingDoor, False, False)
                                    End Select
                                End If
                                If Not r.Finishment2 Is Nothing Then
                                    Dim archd As New ArchData
                                    archd.Thickness = r.Finishment2.ArchThickness
                                    archd.ForceOnRegionTop = False
                                    OpeningOperations.CreateArchOnTop(R2, archd, 9)
                                End If
                            End If
                            newtr.wall.IsToUpdate = True 'meshino
                            ModelDesigner.AddGuideLineFromRegion(tr.model, R2)
                        End If
                    End If

                Next
                ' The tympanum data is copied before Delete removes the old trace, because the
                ' copy reads the old trace's regions.
                CopyTympanumProperty(tr, newtr)
                'cancellazione di tutti gli elementi collegati alla traccia
                Delete(tr, False, True)
                ModelSelector.ElementsSelected.Remove(tr) : tr = Nothing
                If Not newtr Is Nothing Then
                    newtr.Selected = True
                    ModelSelector.ElementsSelected.Add(newtr)
                    ModelSelector.SetElementInEdit()
                End If
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Moves a plan trace by the vector from piniz to pfin when piniz lies within 0.1 of one of its
    ''' line ends. A translated trace is created, regions are copied with the same vector, the
    ''' tympanum data is copied, the old trace is deleted and the selection moves to the new one. It
    ''' works only in the plan context and returns False when nothing moved.
    ''' </summary>
    Public Shared Function Move(ByRef tr As Trace, piniz As SnapPoint, pfin As SnapPoint, prefilterContext As BaseMain.PreFilterContextEnum) As Boolean
        Dim pt1 As New Vector3F
        Dim pt2 As New Vector3F
        Dim found As Boolean = False
        Dim newtr As Trace = Nothing
        Dim pts(3) As PointF
        GetPointsInPB(tr, pts, pt1, pt2)
        If prefilterContext = BaseMain.PreFilterContextEnum.MODEL Then
            Dim pointA As New TDBPoint(pt1.x, pt1.y, 0, False)
            Dim pointB As New TDBPoint(pt2.x, pt2.y, 0, False)
            Dim p3 As New Vector3F(
                            pfin.Point.x,
                            pfin.Point.y, 0)
            Dim deltaX As Single = pfin.Point.x - piniz.Point.x
            Dim deltaY As Single = pfin.Point.y - piniz.Point.y
            'cerco se la prima traccia in pt1 o in pt2 ha un punto coincidente al punto piniz 
            'if found allora raccordo questo punto al punto pfin
            If pointA.IsCoincidentWith(piniz.Point, 0.1) Or pointB.IsCoincidentWith(piniz.Point, 0.1) Then
                pointA.x = pointA.x + deltaX
                pointA.y = pointA.y + deltaY
                pointB.x = pointB.x + deltaX
                pointB.y = pointB.y + deltaY
                Dim _foundatio As PastableFormat = Nothing
                If Not tr.Foundation Is Nothing Then _foundatio = tr.Foundation.Format
                found = ModelDesigner.TryAddLineaDiPianta(tr.model, tr.UpLevel, tr.Format, tr.Plumbing_, pointA, pointB, newtr, True, _foundatio)
            End If

            If found Then
                CopyRegionsProperty(tr.Regions, newtr, deltaX, deltaY)
                CopyTympanumProperty(tr, newtr)
                'cancellazione di tutti gli elementi collegati alla traccia
                Delete(tr, False, True)
                ModelSelector.ElementsSelected.Remove(tr)
                If Not newtr Is Nothing Then
                    newtr.Selected = True
                    ModelSelector.ElementsSelected.Add(newtr)
                    ModelSelector.SetElementInEdit()
                End If
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Copies the tympanum state only when source and target each have exactly one fill-regular
    ''' region. It copies the flag and the heights of top corners 2 and 3, then refreshes global
    ''' points and rebuilds the target's tympanum line.
    ''' </summary>
    Public Shared Sub CopyTympanumProperty(sourceTr As Trace, tr As Trace)
        'copiato tympanumLine
        If sourceTr.Regions.CountFillRegulars() = 1 Then
            Dim r As TDBGeometryRegion = sourceTr.Regions.FindFillRegular
            If tr.Regions.CountFillRegulars() = 1 Then
                Dim rt As TDBGeometryRegion = tr.Regions.FindFillRegular
                rt.IsTympanum = r.IsTympanum
                rt.Points(2).y = r.Points(2).y
                rt.Points(3).y = r.Points(3).y

                'Parte della riscrittura della Funzione Update Global point per adattarla ai nuovi delle intercapedini e relativi slidermodelandslave
                RegionOperations.UpdateGlobalPoint(rt)
                UpdateTympanumLine(rt.Trace)

            End If
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds tr's regions from the source regions shifted by (deltax, deltay). Each region is
    ''' described by its opposite corners 0 and 2, converted to tr's wall-local frame and passed as
    ''' two snap nodes. Openings and non-arch mesh conditioners receive the nodes directly. Other
    ''' region kinds are not copied.
    ''' </summary>
    Public Shared Sub CopyRegionsProperty(regions As TDBWallRegionCollection, tr As Trace, deltax As Single, deltay As Single)
        ' tr.Regions is cleared first, so any regions tr already had are replaced, not merged.
        tr.Regions.Clear()

        Dim pt0 As New Vector3F
        Dim pt1 As New Vector3F
        For Each r As TDBGeometryRegion In regions
            pt0.x = r.GlobalPoints(0).x + deltax
            pt0.y = r.GlobalPoints(0).y + deltay
            pt0.z = r.GlobalPoints(0).z
            pt1.x = r.GlobalPoints(2).x + deltax
            pt1.y = r.GlobalPoints(2).y + deltay
            pt1.z = r.GlobalPoints(2).z
            pt0 = tr.wall.MainReferenceSystem.ConvertFromGlobal(pt0)
            pt1 = tr.wall.MainReferenceSystem.ConvertFromGlobal(pt1)
            Dim Nodes As New List(Of SnapPoint)
            Dim snap0 As New SnapPoint
            Dim snap1 As New SnapPoint
            snap0.SetSnap(SnapTypeEnum.MidlePoint, New TDBPoint(pt0))
            snap1.SetSnap(SnapTypeEnum.MidlePoint, New TDBPoint(pt1))
            Nodes.Add(snap0)
            Nodes.Add(snap1)
            If r.FillRegular Then
                ' ModelDesigner.TryAddTraceWB reads its nodes from the shared
                ' ModelDesigner._nodes, so that field must be set right before the call.
                ModelDesigner._nodes = Nodes
                If ModelDesigner.TryAddTraceWB(tr.model, CType(tr.wall, Wall), (CType(r, TDBObject)).Format, tr.Plumbing, False) Then
                    ' The region just added is taken to be the last one in tr.Regions, and
                    ' overrides and finishments are applied to it.
                    CType(tr.Regions(tr.Regions.Count - 1), TDBGeometryRegion).OverridingFeatures = New PanelOverridingFeatures(r.OverridingFeatures)
                End If
            ElseIf r.IsOpening Then
                If ModelDesigner.TryAddOpening(tr.model, tr.UpLevel, CType(tr.wall, Wall),
                    BaseMain.PreFilterContextEnum.MODEL, Nodes, False, Nothing, False,
                    Nothing, Nothing, True) Then
                    If Not r.Finishment Is Nothing Then
                        Dim _tipoFinitura As OpeningFinishment.FinishmentEnum = r.Finishment.Finishment
                        Select Case _tipoFinitura
                            Case OpeningFinishment.FinishmentEnum.Architrave
                                OpeningOperations.CreateArchitraveOnOpening(CType(tr.Regions(tr.Regions.Count - 1), TDBGeometryRegion), r.Finishment.ArchitraveAmmorsLeft, r.Finishment.ArchitraveAmmorsRight, r.Finishment.FrameFormat, False)
                            Case OpeningFinishment.FinishmentEnum.Surrounding
                                OpeningOperations.CreateFrameSurroundingOpening(CType(tr.Regions(tr.Regions.Count - 1), TDBGeometryRegion), r.Finishment.FrameFormat, r.Finishment.SurroundingDoor, False, False)
                        End Select
                    End If
                    If Not r.Finishment2 Is Nothing Then
                        Dim archd As New ArchData
                        archd.Thickness = r.Finishment2.ArchThickness
                        archd.ForceOnRegionTop = False
                        OpeningOperations.CreateArchOnTop(CType(tr.Regions(tr.Regions.Count - 1), TDBGeometryRegion), archd, 9)
                    End If
                End If
            ElseIf r.IsMeshConditioner AndAlso Not r.IsArch Then
                ModelDesigner.TryAddReinforceDamage(tr.model, tr.UpLevel, CType(tr.wall, Wall),
                    BaseMain.PreFilterContextEnum.MODEL, r.OverridingFeatures, Nodes, False, Nothing,
                    False, False, ElementGroup.TypeGroupEnum.NotSpecified, False)
            End If

        Next

    End Sub
    ''' <summary>
    ''' True as soon as one trace of a wall with nonzero Id spans the model's current draw level,
    ''' that is, when obtainLevel classes it as middle.
    ''' </summary>
    Public Shared Function LevelContainsElements(model As Model, level As Single) As Boolean
        For Each w As Wall In model.Elements.Walls
            If w.Id = 0 Then Continue For
            For Each t As Trace In w.Traces
                If obtainLevel(t, model.DrawLevel) = BaseLyr.DrawLevelEnum.middle Then Return True
            Next
        Next
        Return False
    End Function
    ''' <summary>
    ''' Ritorna true se ogni parete è paratta con un'altra
    ''' </summary>
    ''' <param name="tr1"></param>
    ''' <param name="tr2"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function AreContiguos(tr1 As List(Of Trace), tr2 As List(Of Trace)) As Boolean
        ' True when the lists share a trace, or when any corner of one trace's section rectangle
        ' lies within 1 unit of an edge of a rectangle from the other list. The test runs both
        ' ways and includes the closing edge from corner 3 to corner 0.
        If (From x As Trace In tr1 Where tr2.Contains(x) Select x).Count > 0 Then
            Return True
        End If
        Dim temp1 As New Vector3F
        Dim temp2 As New Vector3F
        Dim pt1(3) As PointF
        Dim pt2(3) As PointF
        For Each t1 As Trace In tr1
            GetPointsInWB(t1, pt1, temp1, temp2)
            For Each t2 As Trace In tr2
                GetPointsInWB(t2, pt2, temp1, temp2)
                Dim p As Vector2F
                Dim pa As Vector2F
                Dim pb As Vector2F
                Dim _k As Integer
                For i As Integer = 0 To 3
                    p = New Vector2F(pt1(i))
                    For j As Integer = 0 To 3
                        If j < 3 Then
                            _k = j + 1
                        Else
                            _k = 0
                        End If
                        pa = New Vector2F(pt2(j))
                        pb = New Vector2F(pt2(_k))
                        If UtilBase.IsAlignedWith(p, pa, pb, 1) = 1 Then Return True
                    Next
                Next
                For i As Integer = 0 To 3
                    p = New Vector2F(pt2(i))
                    For j As Integer = 0 To 3
                        If j < 3 Then
                            _k = j + 1
                        Else
                            _k = 0
                        End If
                        pa = New Vector2F(pt1(j))
                        pb = New Vector2F(pt1(_k))
                        If UtilBase.IsAlignedWith(p, pa, pb, 1) = 1 Then Return True
                    Next
                Next
            Next
        Next
        Return False
    End Function
    ''' <summary>
    ''' Zeroes the face offsets and all end extensions of every trace in walls with nonzero Id.
    ''' DeltaModel is left unchanged, and the ImpostaArretramenti routines set these values again.
    ''' </summary>
    Public Shared Sub ResetAllDeltaTrace(model As Model)
        For Each wall As Wall In model.Elements.Walls
            If wall.Id = 0 Then Continue For
            For Each t As Trace In wall.Traces
                t.DeltaA = 0
                t.DeltaB = 0
                t.DeltaEx1 = 0
                t.DeltaEx1A = 0
                t.DeltaEx1B = 0
                t.DeltaEx2 = 0
                t.DeltaEx2A = 0
                t.DeltaEx2B = 0
            Next
        Next
    End Sub
    ''' <summary>
    ''' Rechecks the panels of t's wall that belong to t and carry draped fibre overrides. A
    ''' temporary copy of each such panel's region, with those fibres forced on, is passed to
    ''' RegionOperations.CheckMasonryMaterialDalteRen. Returns True in every case.
    ''' </summary>
    Public Shared Function FBNetReinfPanelAfterChangeRegion(t As Trace) As Boolean
        For Each r As _3DMCore.Panel In From x As _3DMCore.Panel In t.wall.Elements.Panels Where x.Region.Trace Is t
            If Not r.OverridingFeatures Is Nothing AndAlso r.OverridingFeatures.OverrideFibers AndAlso
                r.OverridingFeatures.Fibers.ReinforceType = FibersTemplate.ReinforceTypeEnum.Drape Then

                Dim rTemp As New TDBGeometryRegion(Nothing, r.Region)
                rTemp.OverridingFeatures = New PanelOverridingFeatures(r.Region.OverridingFeatures)
                rTemp.OverridingFeatures.Fibers = r.OverridingFeatures.Fibers
                rTemp.OverridingFeatures.OverrideFibers = True
                Dim OkToReplace As Boolean = True
                Dim RefusedFromUser As Boolean = False
                RegionOperations.CheckMasonryMaterialDalteRen(rTemp, OkToReplace, RefusedFromUser)
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Removes floor anchorage entries that no longer match. An entry stays when its floor body
    ''' has, on some edge, an element of this trace in a position other than Same. Entries are
    ''' checked only when the body is flagged for update or UpdateAll is set. Any exception stops
    ''' the scan and is only logged.
    ''' </summary>
    Public Shared Sub UpdateTraceFloorAmmors(model As Model, UpdateAll As Boolean)
        Try
            For Each w As Wall In model.Elements.Walls
                If w.Id = 0 Then Continue For
                For Each tr As Trace In w.Traces
                    ' Walking from the last index lets RemoveAt drop the current entry without
                    ' shifting the entries still to visit.
                    For i As Integer = tr.FloorAmmors.Count - 1 To 0 Step -1
                        Dim _found As Boolean = False
                        Dim floorinfo As TDBFloorOutOfPlaneItem = CType(tr.FloorAmmors(i), TDBFloorOutOfPlaneItem)
                        If Not floorinfo.SimpleBody Is Nothing Then
                            If floorinfo.SimpleBody.IsToUpdate OrElse UpdateAll Then
                                For ii As Integer = 0 To floorinfo.SimpleBody.Edge.Count - 1
                                    If floorinfo.SimpleBody.Edge(ii).ec.Count > 0 Then
                                        For Each f As ElementOnCE In floorinfo.SimpleBody.Edge(ii).ec
                                            If f.Element.Trace Is tr AndAlso Not f.Position = ElementOnCE.CEPositionType.Same Then
                                                _found = True
                                                Exit For
                                            End If
                                        Next
                                    End If
                                Next
                            End If
                        End If
                        ' AndAlso binds tighter than OrElse, so the entry is skipped when there is
                        ' no body, or when the body is not flagged and UpdateAll is False.
                        If floorinfo.SimpleBody Is Nothing OrElse floorinfo.SimpleBody.IsToUpdate = False AndAlso
                        UpdateAll = False Then Continue For
                        If Not _found Then
                            Dim _txt1 As String = "-SOLAIO ASSENTE-"
                            If Not CType(tr.FloorAmmors(i), TDBFloorOutOfPlaneItem).SimpleBody Is Nothing Then
                                _txt1 = CType(CType(tr.FloorAmmors(i), TDBFloorOutOfPlaneItem).SimpleBody, StructuralElement).Id.ToString
                            End If
                            tr.FloorAmmors.RemoveAt(i)
                            Logger.Log("Rilevato ed eliminato floorammors in una traccia della parete " & tr.wall.Id.ToString & " relativo al solaio " & _txt1 & ".", DebugLevel.MINIMAL)
                        End If
                    Next
                Next
            Next

        Catch ex As Exception
            Logger.Log(ex.ToString, DebugLevel.MINIMAL)
        End Try
    End Sub
    ''' <summary>
    ''' Offers to delete a plan trace that has no fill-regular region left; in the section context
    ''' nothing happens. A second question is asked when openings or mesh conditioners would be
    ''' deleted too.
    ''' </summary>
    Public Shared Sub RemoveEmptyTrace(tr As Trace, prefilterContext As BaseMain.PreFilterContextEnum)
        If prefilterContext = BaseMain.PreFilterContextEnum.SECTIONwb Then Exit Sub
        Dim CountWallRegion As Integer = 0
        For Each reg As TDBGeometryRegion In tr.Regions
            If reg.IsFillRegular Then CountWallRegion += 1
        Next
        If CountWallRegion = 0 Then
            Dim msg As String = "La linea di pianta è stata svuotata di tutte le sue regioni murarie. Vuoi eliminare la linea di pianta vuota?"
            If ShowMessage.ShowMsg(msg, vbYesNo, "3DMacro") = vbYes Then
                If tr.Regions.HasOpeningsOrMeshConditioners Then
                    Dim msg1 As String = "Eliminando la linea di pianta verranno eliminate anche le aperture" +
                        " e le aree di rinforzo/ammaloramento presenti in essa. Vuoi procedere?"
                    If ShowMessage.ShowMsg(msg1, vbYesNo, "3DMacro") = vbNo Then Exit Sub
                End If
                ' Delete runs with preserveRegion set to True. The remaining regions are then
                ' deleted afterwards, without the undo entries Delete adds for openings.
                Delete(tr, True, True)
                For i As Integer = tr.Regions.Count - 1 To 0 Step -1
                    RegionOperations.Delete(tr, tr.Regions.WBRegionCollection(i))
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Batch form of RemoveEmptyTrace for traces already known to be empty. It asks one question
    ''' for all of them, plus one more if any has openings or mesh conditioners. Nothing happens in
    ''' the section context or for an empty or Nothing list.
    ''' </summary>
    Public Shared Sub RemoveEmptyTraces(trs As List(Of Trace), prefilterContext As BaseMain.PreFilterContextEnum)
        If prefilterContext = BaseMain.PreFilterContextEnum.SECTIONwb Then Exit Sub
        If trs Is Nothing OrElse trs.Count = 0 Then Exit Sub
        Dim HasOpeningsOrMeshConditioners As Boolean = False
        For Each t As Trace In trs
            If t.Regions.HasOpeningsOrMeshConditioners Then
                HasOpeningsOrMeshConditioners = True
                Exit For
            End If
        Next
        Dim msg As String = "Sono state rilevate " & trs.Count.ToString & " linee di pianta svuotate di tutte le loro regioni murarie. Vuoi eliminare le linea di pianta vuote?"
        If ShowMessage.ShowMsg(msg, vbYesNo, "3DMacro") = vbYes Then
            If HasOpeningsOrMeshConditioners Then
                Dim msg1 As String = "Eliminando le linee di pianta verranno eliminate anche le aperture" +
                    " e le aree di rinforzo/ammaloramento presenti in esse. Vuoi procedere comunque?"
                If ShowMessage.ShowMsg(msg1, vbYesNo, "3DMacro") = vbNo Then Exit Sub
            End If
            For Each t As Trace In trs
                Delete(t, True, True)
                For i As Integer = t.Regions.Count - 1 To 0 Step -1
                    RegionOperations.Delete(t, t.Regions.WBRegionCollection(i))
                Next
            Next
        End If
    End Sub
    ''' <summary>
    ''' Runs the first and third phases of ImpostaArretramenti_old. After setting DeltaA and DeltaB,
    ''' it sets DeltaEx1 and DeltaEx2 from traces on any wall that meet t's ends. Where more than
    ''' one crossing was found, it falls back to overlapping traces of t's own wall. Face extensions
    ''' are not touched.
    ''' </summary>
    Public Shared Sub ImpostaArretramentiPianoC(t As Trace)
        'Programma attivato dalla resize della traccia
        Dim tol As Integer = 1
        Dim tollgradi As Double = 0.001

        t.DeltaA = GetOffset(t, True)
        t.DeltaB = GetOffset(t, False)
        Dim tr1 As New List(Of Trace) 'lista delle tracce che incidono su cs1 della traccia trace
        Dim tr2 As New List(Of Trace) 'lista delle tracce che incidono su cs2 della traccia trace
        '##################################
        'PIANO COMPUTAZIONALE
        '##################################
        For Each wall As Wall In t.model.Elements.Walls
            If wall.Id = 0 Then Continue For
            For Each tr As Trace In wall.Traces
                If tr.Regions.Count <= 0 Then Continue For
                If tr Is t Then
                    'la traccia testata è quella in oggetto
                    tr1.Add(tr)
                    tr2.Add(tr)
                Else
                    If tr.cs1.Point.IsCoincidentWith(t.cs1.Point, tol) Then
                        tr1.Add(tr)
                    ElseIf tr.cs2.Point.IsCoincidentWith(t.cs1.Point, tol) Then
                        tr1.Add(tr)
                    ElseIf tr.cs1.Point.IsCoincidentWith(t.cs2.Point, tol) Then
                        tr2.Add(tr)
                    ElseIf tr.cs2.Point.IsCoincidentWith(t.cs2.Point, tol) Then
                        tr2.Add(tr)
                    End If
                End If
            Next
        Next
        'verifico la lista di punti esistenti nella cs1 tenendo conto di tutte le linee che concorrono a quel punto
        Dim leftpressent As Boolean = ImpostaArretramenti(tr1, t, t.cs1.Point, True, tol, tollgradi, True, False)
        'verifico la lista di punti esistenti nella cs2 tenendo conto di tutte le linee che concorrono a quel punto
        Dim rightpressent As Boolean = ImpostaArretramenti(tr2, t, t.cs2.Point, False, tol, tollgradi, True, False)
        tr1.Clear()
        tr2.Clear()
        '##################################
        'PIANO GEOMETRICO
        '##################################
        'memorizza le posizioni dei pianigeometrici
        For Each tr As Trace In t.wall.Traces
            'matching sul piano computazionale inferiore (tollgrad gradi minori)
            If tr.Regions.Count <= 0 Then Continue For
            If tr Is t Then
                'la traccia testata è quella in oggetto, devo verificare che non ci sono altre linee di pianta sulle quali sposto gli inizi
                tr1.Add(tr)
                tr2.Add(tr)
            ElseIf CheckTraceSuperposition(t, tr) Then
                'la traccia testata è allineata alla traccia in oggetto
                If tr.cs1.Point.IsCoincidentWith(t.cs1.Point, tol) Then
                    tr1.Add(tr)
                End If
                If tr.cs2.Point.IsCoincidentWith(t.cs1.Point, tol) Then
                    tr1.Add(tr)
                End If
                If tr.cs1.Point.IsCoincidentWith(t.cs2.Point, tol) Then
                    tr2.Add(tr)
                End If
                If tr.cs2.Point.IsCoincidentWith(t.cs2.Point, tol) Then
                    tr2.Add(tr)
                End If
            End If
        Next
        'verifico la lista di punti esistenti nella cs1 di T
        'calcolo il punto geometrico della nuova traccia inserita
        'verifico la lista di punti esistenti nella cs2 di T
        'calcolo il punto geometrico della nuova traccia inserita
        If Not leftpressent Then SetArretramentiComputationalModel(tr1, t, True, tol)
        If Not rightpressent Then SetArretramentiComputationalModel(tr2, t, False, tol)
        tr1 = Nothing
        tr2 = Nothing
    End Sub
    ''' <summary>
    ''' Runs the second phase of ImpostaArretramenti_old. After setting DeltaA and DeltaB, it
    ''' recomputes only the face extensions DeltaEx1A, DeltaEx1B, DeltaEx2A and DeltaEx2B, from
    ''' traces that meet t's ends and whose span lies within t's.
    ''' </summary>
    Public Shared Sub ImpostaArretramentiPianiG(t As Trace)
        Dim tol As Integer = 1
        Dim tollgradi As Double = 0.001

        t.DeltaA = GetOffset(t, True)
        t.DeltaB = GetOffset(t, False)
        Dim tr1 As New List(Of Trace) 'lista delle tracce che incidono su cs1 della traccia trace
        Dim tr2 As New List(Of Trace) 'lista delle tracce che incidono su cs2 della traccia trace
        '##################################
        'PIANI GEOMETRICI
        '##################################
        tr1.Clear()
        tr2.Clear()
        Dim maxlevel As Single = t.GetMaximumLevel
        Dim minlevel As Single = t.GetMinimumLevel
        For Each wall As Wall In t.model.Elements.Walls
            If wall.Id = 0 Then Continue For
            For Each tr As Trace In wall.Traces
                If tr.Regions.Count <= 0 Then Continue For
                If tr Is t Then
                    'la traccia testata è quella in oggetto
                    tr1.Add(tr)
                    tr2.Add(tr)
                Else
                    If tr.GetMinimumLevel >= minlevel AndAlso tr.GetMaximumLevel <= maxlevel Then
                        If tr.cs1.Point.IsCoincidentWith(t.cs1.Point, tol) Then
                            tr1.Add(tr)
                        ElseIf tr.cs2.Point.IsCoincidentWith(t.cs1.Point, tol) Then
                            tr1.Add(tr)
                        ElseIf tr.cs1.Point.IsCoincidentWith(t.cs2.Point, tol) Then
                            tr2.Add(tr)
                        ElseIf tr.cs2.Point.IsCoincidentWith(t.cs2.Point, tol) Then
                            tr2.Add(tr)
                        End If
                    End If
                End If
            Next
        Next

        'verifico la lista dei punti esistenti nella cs1 di droite (+ 1,5 gradi)tenendo conto di tutte le linee che concorrono a quel punto
        ImpostaArretramenti(tr1, t, t.cs1.Point, True, tol, tollgradi, False, True)
        'verifico la lista dei punti esistenti nella cs2 di droite (+ 1,5 gradi)tenendo conto di tutte le linee che concorrono a quel punto
        ImpostaArretramenti(tr2, t, t.cs2.Point, False, tol, tollgradi, False, True)
        tr1 = Nothing
        tr2 = Nothing

    End Sub
    ''' <summary>
    ''' Lists the distinct wall Ids of the traces, comma-separated in first-seen order; walls 3, 3
    ''' and 7 give "3, 7". CutFoundedTrace uses the comma to choose between the singular and plural
    ''' message.
    ''' </summary>
    Private Shared Function GetWallTracesId(OutTraces As List(Of Trace)) As String
        Dim result As String = ""
        Dim wte As New List(Of Integer)
        For i As Integer = 0 To OutTraces.Count - 1
            Dim _wall As Trace = OutTraces(i)
            If Not wte.Contains(_wall.wall.Id) Then
                ' i = 0 marks the first trace, whose wall is always new, so no separator leads the
                ' string.
                result &= If(i = 0, _wall.wall.Id.ToString, ", " & _wall.wall.Id.ToString)
                wte.Add(_wall.wall.Id)
            End If
        Next
        Return result
    End Function

End Class
