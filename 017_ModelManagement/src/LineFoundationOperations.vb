' Draws wall foundations in plan, picks them for click and window selection, creates or replaces
' them from a template, deletes them, and finds the analysis node that matches a model node.
' Drawing and selection both use the same four-corner outline, built in the order Ul, Ur, Dr, Dl
' by GetPointsInPB for the pile-base context or GetPointsInWB for the wall-base context. The add,
' apply and delete commands act on what ModelSelector.ElementsSelected holds or on every wall, and
' record new foundations in UndoAndRedoOperations.UndoAddedObj. Foundations that share a
' LineFondationMaster are treated as one group: the user confirms once per master, then every
' member is replaced or removed together.
Imports System.Drawing.Drawing2D
Imports BaseLyr
Imports _3DMCore
Imports System.Drawing
Imports Microsoft.VisualBasic

''' <summary>
''' Holds only Shared members and no fields, so every call gets all of its state through its
''' parameters or through the model objects it is given.
''' </summary>
Public Class LineFoundationOperations


    ''' <summary>
    ''' Visits each wall with a positive Id and each of its traces that has a foundation and passes
    ''' ContainsLevel2 for the given level, then draws it in the layout that PreFilterContext
    ''' selects. The highlight flag passed on is the foundation's own Highlighted state, which
    ''' FindElementsSelectable sets when a point hits.
    ''' </summary>
    Friend Shared Sub Draw(ByVal gr As Graphics,
                ByVal model As Model,
                ByVal level As Single,
                ByVal ScaleFactor As Single,
                PreFilterContext As BaseMain.PreFilterContextEnum,
                DrawLevelEnum As DrawLevelEnum,
                colorCriteria As TDB.ColorCriteria,
                   ByVal ViewingXMin As Single,
                   ByVal ViewingXMax As Single,
                   ByVal ViewingYMin As Single,
                   ByVal ViewingYMax As Single)
        For Each w As Wall In model.Elements.Walls
            If w.Id > 0 Then
                For Each t As Trace In w.Traces
                    If t.Foundation IsNot Nothing AndAlso t.ContainsLevel2(level) Then
                        ' Only the two base contexts draw anything; any other context value skips
                        ' the trace without drawing.
                        Select Case PreFilterContext
                            Case BaseMain.PreFilterContextEnum.PILA_BASE
                                DrawPB(gr, model, t, t.Foundation.Highlighted, ScaleFactor, DrawLevelEnum, colorCriteria, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax)
                            Case BaseMain.PreFilterContextEnum.WALL_BASE
                                DrawWB(gr, model, t, t.Foundation.Highlighted, ScaleFactor, colorCriteria)
                            Case Else

                        End Select
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Plan drawing of one foundation: it is culled against the viewing rectangle, filled with a
    ''' brush chosen by level, selection, highlight and colour criteria, and outlined on its two
    ''' long sides only. The extra pens and brushes made here are collected in owned and disposed
    ''' before returning.
    ''' </summary>
    Friend Shared Sub DrawPB(ByVal gr As Graphics,
                ByVal model As Model,
                ByVal trace As Trace, ByVal highlight As Boolean,
                ByVal ScaleFactor As Single,
                DrawLevelEnum As DrawLevelEnum, colorCriteria As TDB.ColorCriteria,
                ByVal ViewingXMin As Single,
                ByVal ViewingXMax As Single,
                ByVal ViewingYMin As Single,
                ByVal ViewingYMax As Single)

        ' Culling is decided before anything is allocated, so a trace outside the view costs only
        ' this test.
        Dim inView As Boolean = TraceOperations.CheckInclusionInView(trace, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax)

        If trace.Foundation IsNot Nothing Then
            If inView Then
                Dim v0 As New Vector3F
                Dim v1 As New Vector3F

                Dim pts As New List(Of PointF) 'creo una lista di punti p1 cui aggiungerò via via tutti i punti necessari a definire la geometria della fondazione

                ' The list is filled by appending, so it has to be new and empty; after this call
                ' it holds exactly four corners.
                GetPointsInPB(trace.Foundation, pts) 'calcolo la polilinea perimetrale di tracciamento della pianta della fondazione

                'scrittura
                Dim owned As New List(Of IDisposable)
                ' Widths are divided by ScaleFactor, so a higher scale gives thinner strokes in
                ' drawing units: with ScaleFactor 2 the silhouette pen is 0.5 wide.
                Dim pen As New Pen(Brushes.Black, 4 / ScaleFactor)
                Dim penSil As New Pen(Brushes.Black, 1 / ScaleFactor)
                Dim penHigh As New Pen(Brushes.Yellow, 3 / ScaleFactor)
                owned.Add(pen)
                owned.Add(penSil)
                owned.Add(penHigh)
                ' These pens belong to the trace and are shared with its other drawing, so their
                ' widths stay rescaled after this method returns; each width is recomputed from
                ' its reference width, so repeated calls do not build up.
                trace.pen.Width = trace.penReferenceWidth / ScaleFactor
                trace.hpen.Width = trace.hpenReferenceWidth / ScaleFactor
                trace.penSlaveLevel.Width = trace.penSlaveLevelReferenceWidth / ScaleFactor

                ' Opaque dark red is the fallback fill. Only brushes created here go through
                ' Track; stock brushes such as Brushes.LightGray and Brushes.Yellow, and the
                ' format's ObjectBrush, are assigned without tracking because disposing them here
                ' would break later drawing.
                Dim foundBrush As Brush = Track(New SolidBrush(Color.FromArgb(255, 153, 0, 0)), owned)
                ' Foundations drawn for the lower level get a flat light gray and skip the hatch,
                ' selection, highlight and format rules below.
                If DrawLevelEnum = DrawLevelEnum.down Then
                    foundBrush = Brushes.LightGray
                Else
                    ' The master's Id picks the hatch pattern directly, cast to HatchStyle: Id 7
                    ' gives HatchStyle 7, while any Id above 10, for example 15, falls back to
                    ' pattern 2.
                    If Not trace.Foundation.LineFondationMaster Is Nothing Then
                        Dim h As Integer = trace.Foundation.LineFondationMaster.Id
                        If h > 10 Then
                            h = 2
                        End If
                        foundBrush = Track(New HatchBrush(CType(h, HatchStyle), Color.DarkBlue, Color.FromArgb(255, 153, 0, 0)), owned)
                    End If
                    ' Precedence is selection (purple), then highlight (yellow), then the format
                    ' brush when colorCriteria is Format. Only when none of these applies does the
                    ' hatch or the default dark red remain.
                    If trace.Foundation.Selected Then
                        foundBrush = Track(New System.Drawing.SolidBrush(Color.Purple), owned)
                    ElseIf highlight Then
                        foundBrush = Brushes.Yellow
                    Else 'normal
                        If colorCriteria = TDB.ColorCriteria.Format Then
                            foundBrush = trace.Foundation.Format.ObjectBrush
                        End If
                    End If
                End If

                ' The corners come in the order Ul, Ur, Dr, Dl, so the fill is a closed
                ' quadrilateral without self-crossing.
                gr.FillPolygon(foundBrush, pts.ToArray)

                ' Points 0–1 are the Ul–Ur side and points 2–3 the Dr–Dl side; the two short end
                ' sides get no outline.
                gr.DrawLine(penSil, pts(0), pts(1))
                gr.DrawLine(penSil, pts(2), pts(3))

                ' Everything Tracked is disposed here, including the default red brush even when a
                ' later rule replaced it.
                For Each d As IDisposable In owned
                    d.Dispose()
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Wall-base drawing of one foundation: there is no view culling and no lower-level gray, the
    ''' outline comes from GetPointsInWB, and the point loads are drawn on top. The pen rescaling
    ''' and brush precedence work the same way as in DrawPB.
    ''' </summary>
    Friend Shared Sub DrawWB(ByVal gr As Graphics,
                ByVal model As Model,
                ByVal trace As Trace, ByVal highlight As Boolean,
                ByVal ScaleFactor As Single,
                colorCriteria As TDB.ColorCriteria)

        If trace.Foundation IsNot Nothing Then
            Dim v0 As New Vector3F
            Dim v1 As New Vector3F

            'cerco seleziono il rettangolo che identifica la fondzione sotto la parete
            Dim pts As New List(Of PointF) 'creo una lista di punti p1 cui aggiungerò via via tutti i punti necessari a definire la geometria della fondazione
            ' Fills the list with a fixed-height rectangle in the trace's own coordinates, not in
            ' global plan coordinates.
            GetPointsInWB(trace.Foundation, pts) 'calcolo la polilinea perimetrale di tracciamento della pianta della fondazione

            'scrittura
            Dim owned As New List(Of IDisposable)
            Dim pen As New Pen(Brushes.Black, 4 / ScaleFactor)
            Dim penSil As New Pen(Brushes.Black, 1 / ScaleFactor)
            Dim penHigh As New Pen(Brushes.Yellow, 3 / ScaleFactor)
            owned.Add(pen)
            owned.Add(penSil)
            owned.Add(penHigh)
            trace.pen.Width = trace.penReferenceWidth / ScaleFactor
            trace.hpen.Width = trace.hpenReferenceWidth / ScaleFactor
            trace.penSlaveLevel.Width = trace.penSlaveLevelReferenceWidth / ScaleFactor

            ' Only created brushes are Tracked; stock and format brushes assigned below are not
            ' disposed here.
            Dim foundBrush As Brush = Track(New SolidBrush(Color.FromArgb(255, 153, 0, 0)), owned)

            Dim h As Integer = 0
            ' Same hatch mapping as in DrawPB: an Id of 10 or less is used as the HatchStyle, a
            ' larger one becomes 2.
            If Not trace.Foundation.LineFondationMaster Is Nothing Then
                h = trace.Foundation.LineFondationMaster.Id
                If h > 10 Then
                    h = 2
                End If
                foundBrush = Track(New HatchBrush(CType(h, HatchStyle), Color.DarkBlue, Color.FromArgb(255, 153, 0, 0)), owned)
            End If
            ' Selection wins over highlight, and highlight wins over the format brush.
            If trace.Foundation.Selected Then
                foundBrush = Track(New System.Drawing.SolidBrush(Color.Purple), owned)
            ElseIf highlight Then
                foundBrush = Brushes.Yellow
            Else 'normal
                If colorCriteria = TDB.ColorCriteria.Format Then
                    foundBrush = trace.Foundation.Format.ObjectBrush
                End If
            End If

            gr.FillPolygon(foundBrush, pts.ToArray)

            ' Only the two long sides are outlined, as in DrawPB.
            gr.DrawLine(penSil, pts(0), pts(1))
            gr.DrawLine(penSil, pts(2), pts(3))

            'ora disegno la pressione
            DrawDispFoundation(gr, trace)

            ' Load arrows are drawn before disposal, but DrawDispFoundation makes and disposes its
            ' own brushes and uses the stock black pen, so it does not need anything in owned.
            For Each d As IDisposable In owned
                d.Dispose()
            Next

        End If
    End Sub

    ''' <summary>
    ''' Registers a disposable in the caller's list and returns it with its own type, so a brush can
    ''' be created, tracked and assigned in one expression.
    ''' </summary>
    Private Shared Function Track(Of T As IDisposable)(ByVal obj As T, ByVal owned As List(Of IDisposable)) As T
        owned.Add(obj)
        Return obj
    End Function

    ''' <summary>
    ''' Draws one arrow per point load of this foundation, from its anchor on the base line to a tip
    ''' that is scaled by the load's size relative to the wall's most negative load, then draws a
    ''' polyline through the tips ordered by X. Any exception raised on the way is caught and
    ''' discarded, so the arrows drawn before the error stay on the canvas.
    ''' </summary>
    Private Shared Sub DrawDispFoundation(ByVal gr As Graphics, ByVal trace As Trace)
        Try
            ' zNeg starts at 0 and only smaller values replace it, so it ends as the most negative
            ' ZValue over the foundations of every trace of the same wall, or 0 if there is none.
            Dim zNeg As Single = 0
            Dim h As Single
            Dim foundation As LineFoundation = trace.Foundation

            For Each t As Trace In trace.wall.Traces
                If t.Foundation IsNot Nothing Then
                    For i As Integer = 0 To t.Foundation.nPointLoad - 1
                        If t.Foundation.PointLoad(i) IsNot Nothing Then
                            If t.Foundation.PointLoad(i).ZValue < zNeg Then
                                zNeg = t.Foundation.PointLoad(i).ZValue
                            End If
                        End If
                    Next
                End If
            Next

            ' One tip slot per load for profile foundations; the array is later filled through a
            ' clamped index.
            Dim p(foundation.nPointLoad - 1) As PointF

            ' A non-profile foundation, or one with fewer than three loads, keeps only two tip
            ' slots, one for each end.
            If foundation.IsProfile = False Or foundation.nPointLoad < 3 Then
                ReDim p(1)
            End If

            For i As Integer = 0 To foundation.nPointLoad - 1
                ' rho is the load's position as a fraction of the foundation length: a
                ' non-relative position of 150 on a length of 300 gives 0.5, while a relative
                ' position is used as it is.
                Dim support As Single = foundation.GetLength
                Dim rho As Single
                Dim pLoc As Vector3F
                Dim transl1 As Vector2F
                Dim transl0 As Vector2F
                Dim pTDB As TDBPoint

                If foundation.PointLoad(i) IsNot Nothing Then
                    rho = foundation.PointLoad(i).Position
                    If Not foundation.IsRelative Then
                        rho = rho / support
                    End If
                    ' The ratio to the most negative load scales the tip height: with zNeg −50 a
                    ' load of −25 gives h 0.5. When zNeg is still 0 the division yields infinity
                    ' or NaN, and h is reset to 1 so the tip is left unscaled.
                    h = foundation.PointLoad(i).ZValue / zNeg
                    If Single.IsInfinity(h) Or Single.IsNaN(h) Then
                        h = 1
                    End If
                    ' The arrow vector is the load expressed in the wall's local frame and passed
                    ' through ScaledTo(100) before it is added to the anchor.
                    pLoc = foundation.PointLoad(i).GetLocal(trace.wall).ScaledTo(100)
                    pTDB = New TDBPoint(pLoc)
                    'calcolo la posizione dell'estremo della freccia
                    If Not foundation.IsProfile Then
                        If i = 0 Then
                            transl0 = foundation.p0.Point
                            transl1 = foundation.p0.Point.Summed(pTDB.Point)
                        Else
                            transl0 = foundation.p1.Point
                            transl1 = foundation.p1.Point.Summed(pTDB.Point)
                        End If
                        ' The tip's y coordinate is multiplied by h after the vector has been
                        ' added to the anchor.
                        transl1.y *= h
                    Else
                        'Funzionamento su pianta
                        transl0 = foundation.p0.Point.Summed(foundation.p1.Point.Subtracted(foundation.p0.Point).MultipliedBy(rho))
                        transl1 = transl0.Summed(pTDB.Point)
                        transl1.y *= h
                    End If
                    ' The index is clamped to the last slot, so in the two-slot case every load
                    ' after the first overwrites slot 1 and the final one wins.
                    p(Math.Min(i, p.Length - 1)) = transl1.GetAsPointF

                    'calcolo le frecce
                    Dim b As New SolidBrush(Color.FromArgb(100, Color.Black))

                    ' A zero load vector draws no arrow, but its tip is still stored for the
                    ' polyline.
                    If pTDB.x <> 0 Or pTDB.y <> 0 Then
                        UtilDrawing.DrawArrow(gr, transl0, transl1, 0.3, -0.3, -0.1, b, Nothing)
                    End If
                    b.Dispose()
                End If
            Next i

            'il poligono che passa per le freccine non deve essere una nube di punti (ad esempio x un profilo di fondazione a zeta)
            If p.Length > 0 Then
                ' Selection sort by X: each pass copies the point with the smallest remaining X
                ' into Pol2 and marks it used by setting its X to Single.MaxValue. With X values
                ' 30, 10, 20 the polyline order becomes 10, 20, 30, so it runs left to right
                ' instead of zigzagging; on equal X the lower index goes first.
                Dim Pol2(p.Length - 1) As PointF, k As Integer = 0, ind_min As Integer = -1, xmin As Single, count As Integer = 0
                For count = 0 To p.Count - 1
                    xmin = Single.MaxValue
                    For k = 0 To p.Length - 1
                        If p(k).X < xmin Then
                            xmin = p(k).X
                            ind_min = k
                        End If
                    Next k
                    Pol2(count) = p(ind_min)
                    p(ind_min).X = Single.MaxValue
                Next
                gr.DrawLines(Pens.Black, Pol2)
            End If


        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds the plan outline of a foundation in global coordinates. The two trace ends are offset
    ''' sideways along the wall's DirZ by the foundation's left and right offsets, and lengthwise
    ''' along DirX by the trace's end extensions. Each extension is corrected by the end slope times
    ''' the gap between the foundation offset from GetOffset and the trace offset from
    ''' TraceOperations.GetOffset, so the foundation corners follow the skew of a mitred wall end.
    ''' </summary>
    Private Shared Sub GetPointsInPB(ByRef lf As LineFoundation, ByRef pts As List(Of PointF))
        Dim p0 As Vector3F = lf.Trace.ConvertToGlobal(New TDBPoint(lf.p0.x, lf.p0.y, 0, False))
        Dim p1 As Vector3F = lf.Trace.ConvertToGlobal(New TDBPoint(lf.p1.x, lf.p1.y, 0, False))

        Dim normDir As Vector3F = lf.Wall.GetReferenceSystem().DirZ
        Dim tanDir As Vector3F = lf.Wall.GetReferenceSystem().DirX

        ' d1 is the left edge and d2 the right edge of the foundation, measured from the trace
        ' line; d2 − d1 is always the full foundation width.
        Dim d1 As Single = GetOffset(lf.Trace, True)
        Dim d2 As Single = GetOffset(lf.Trace, False)

        Dim Adelta_0 As Single = TraceOperations.GetOffset(lf.Trace, True)
        Dim Bdelta_0 As Single = TraceOperations.GetOffset(lf.Trace, False)

        ' These gaps measure how far each foundation edge lies beyond the matching wall face,
        ' which is the distance along which the end slope has to be extended.
        Dim DAd1 As Single = d1 - Adelta_0
        Dim DBd2 As Single = d2 - Bdelta_0

        ' A thickness of 60 is used when the trace has no format, and it is the denominator of
        ' both slopes.
        Dim thickness As Single = 60
        If lf.Trace.Format IsNot Nothing Then
            thickness = lf.Trace.Format.Thickness
        End If

        ' The slope is the change in end extension across the wall thickness: DeltaEx1A 30 and
        ' DeltaEx1B 10 on a thickness of 60 give 1/3, so with a right-side gap of 30 the Ul corner
        ' moves back by 10 − 30/3 = 0.
        Dim slope1 As Single = (lf.Trace.DeltaEx1A - lf.Trace.DeltaEx1B) / thickness
        Dim slope2 As Single = (lf.Trace.DeltaEx2A - lf.Trace.DeltaEx2B) / thickness

        Dim pt As PointF

        'punto Ul

        pt = New PointF(p0.x, p0.y)

        ' Ul sits at p0 on the right edge (d2) and moves backwards along the tangent, past the
        ' start of the trace.
        pt.X += normDir.x * d2
        pt.Y += normDir.y * d2

        pt.X -= tanDir.x * (lf.Trace.DeltaEx1B - slope1 * DBd2)
        pt.Y -= tanDir.y * (lf.Trace.DeltaEx1B - slope1 * DBd2)

        pts.Add(pt)

        'punto Ur

        pt = New PointF(p1.x, p1.y)

        ' Ur sits at p1 on the right edge and moves forwards along the tangent, past the end of
        ' the trace.
        pt.X += normDir.x * d2
        pt.Y += normDir.y * d2

        pt.X += tanDir.x * (lf.Trace.DeltaEx2B - slope2 * DBd2)
        pt.Y += tanDir.y * (lf.Trace.DeltaEx2B - slope2 * DBd2)

        pts.Add(pt)

        'punto Dr

        pt = New PointF(p1.x, p1.y)

        ' Dr sits at p1 on the left edge (d1), using the A-side extension and the left-side gap.
        pt.X += normDir.x * d1
        pt.Y += normDir.y * d1

        pt.X += tanDir.x * (lf.Trace.DeltaEx2A - slope2 * DAd1)
        pt.Y += tanDir.y * (lf.Trace.DeltaEx2A - slope2 * DAd1)

        pts.Add(pt)

        'punto Dl

        pt = New PointF(p0.x, p0.y)

        ' Dl sits at p0 on the left edge; listing the corners in this order keeps the polygon from
        ' crossing itself.
        pt.X += normDir.x * d1
        pt.Y += normDir.y * d1

        pt.X -= tanDir.x * (lf.Trace.DeltaEx1A - slope1 * DAd1)
        pt.Y -= tanDir.y * (lf.Trace.DeltaEx1A - slope1 * DAd1)

        pts.Add(pt)
    End Sub

    ''' <summary>
    ''' Builds the wall-base outline as an axis-aligned rectangle in trace coordinates: from p0.x to
    ''' p1.x horizontally, with the top edge at p0.y for both ends and a fixed depth of 80 below it.
    ''' The point order Ul, Ur, Dr, Dl is the same as in GetPointsInPB, so the drawing and
    ''' hit-testing code can use either.
    ''' </summary>
    Private Shared Sub GetPointsInWB(ByRef lf As LineFoundation, ByRef pts As List(Of PointF))
        Dim p0 As New Vector3F(lf.p0.x, lf.p0.y, 0)
        Dim p1 As New Vector3F(lf.p1.x, lf.p1.y, 0)

        Dim normDir As Vector3F = lf.Wall.GetReferenceSystem().DirZ
        Dim tanDir As Vector3F = lf.Wall.GetReferenceSystem().DirX

        Dim pt As PointF

        'punto Ul
        pt = New PointF(p0.x, p0.y)
        pts.Add(pt)

        'punto Ur
        pt = New PointF(p1.x, p0.y)
        pts.Add(pt)

        'punto Dr
        pt = New PointF(p1.x, p0.y - 80)
        pts.Add(pt)

        'punto Dl
        pt = New PointF(p0.x, p0.y - 80)
        pts.Add(pt)
    End Sub

    ''' <summary>
    ''' Gives the signed distance from the trace line to one edge of the foundation. The width is
    ''' the contact width plus 40; if that is less than the wall thickness, the width becomes the
    ''' wall plus a 20 overhang on each side. Plumbing decides where the wall sits inside the width.
    ''' Example: wall 30, contact 100 gives width 140, overhang 55, reinfThk 85; the left/right
    ''' offsets are −55/85 for LeftOrInternal, −70/70 for Middle and −85/55 for RightOrExternal, and
    ''' each pair spans 140. The trace must have a foundation.
    ''' </summary>
    Friend Shared Function GetOffset(ByVal t As Trace, ByVal isLeft As Boolean) As Single
        Dim plumbing As TDBDrawingTool.PlumbingType = t.Plumbing

        Dim wallThick As Single = 60
        If t.Format IsNot Nothing Then
            wallThick = t.Format.Thickness
        End If
        Dim foundThick As Single = t.Foundation.GetGeoBContact
        Dim foundOff As Single = 40
        foundThick = foundThick + foundOff
        Dim foundOverhang As Single
        ' Example of the narrow case: wall 60 and contact 10 give 50, which is below 60, so the
        ' width becomes 100 with a 20 overhang on each side.
        If foundThick < wallThick Then
            foundOverhang = 20
            foundThick = wallThick + 2 * foundOverhang
        Else
            foundOverhang = (foundThick - wallThick) / 2
        End If

        ' Wall thickness plus one overhang, the distance from the trace line to the far edge of
        ' the foundation when the wall is against one face.
        Dim reinfThk As Single = wallThick + foundOverhang

        If isLeft Then
            Select Case plumbing
                Case TDBDrawingTool.PlumbingType.LeftOrInternal
                    GetOffset = -foundOverhang
                Case TDBDrawingTool.PlumbingType.Middle
                    GetOffset = -foundThick / 2 'spessore fondazione/2
                Case TDBDrawingTool.PlumbingType.RightOrExternal
                    GetOffset = -reinfThk 'spessore fondazione (compreso eventuale sbalzo)
                Case Else
                    GetOffset = 0
            End Select
        Else 'non è la retta esterna -> nella label delle fondazioni è più comodo avere sempre una direzione positiva
            ' The right-hand offset is positive or zero for the three listed plumbing types, so
            ' the right edge never lies on the negative side of the trace.
            Select Case plumbing
                Case TDBDrawingTool.PlumbingType.LeftOrInternal
                    GetOffset = reinfThk
                Case TDBDrawingTool.PlumbingType.Middle
                    GetOffset = foundThick / 2
                Case TDBDrawingTool.PlumbingType.RightOrExternal
                    GetOffset = foundOverhang
                Case Else
                    GetOffset = 0
            End Select
        End If
    End Function

    ''' <summary>
    ''' Gives each selected trace on the level a foundation made from the template, replacing any
    ''' foundation that uses a different format. Traces whose foundation already uses this template
    ''' are skipped. When a foundation belongs to a group, the user is asked once per master and the
    ''' whole group is replaced on Ok.
    ''' </summary>
    Public Shared Sub AddOrModify(Model As Model, level As TDBFloorLevel, template As FoundationTemplate, Optional ExcludeUndo As Boolean = False)
        If template Is Nothing Then Exit Sub
        ' Unless the level below is the model's base level, creation is refused when that level is
        ' flagged Seismic.
        If Model.BaseLevel <> level.GetLevelDown Then
            If Model.Levels.TDBFloorLevelCollection(Model.Levels.FindLevel(level.GetLevelDown, False)).Seismic Then
                Call ThemeManagementUI.ShowMessage.ShowMsg("Impossibile creare la fondazione alla base perchè la quota inferiore è ralsalix.",
                                   MsgBoxStyle.Critical, "3DMacro", False, False, -1)
                Exit Sub
            End If
        End If

        Dim newfound As LineFoundation
        Dim createdFounds As New List(Of LineFoundation)
        Dim FoundationsMasterDELETED As New List(Of LineFoundation)
        Dim FoundationsMasterNOTDELETED As New List(Of LineFoundation)

        For i As Integer = 0 To ModelSelector.ElementsSelected.Count - 1
            If TypeOf ModelSelector.ElementsSelected(i) Is Trace Then
                Dim trace As Trace = CType(ModelSelector.ElementsSelected(i), Trace)
                If trace.Foundation Is Nothing OrElse trace.Foundation.Format IsNot template Then
                    ' A foundation with no regions cannot take a template whose contact width is
                    ' zero; when WarningTraceFoundationEmpty reports that, the whole command stops
                    ' at this trace.
                    If trace.Foundation IsNot Nothing AndAlso WarningTraceFoundationEmpty(trace.Foundation, True, template) Then
                        Exit Sub
                    Else
                        ' Traces have to lie on the target level and also be selected themselves,
                        ' not only appear in the selection list.
                        If trace.ContainsLevel2(level.Level) AndAlso trace.Selected Then
                            If CanAddLineFoundation(trace) Then
                                If trace.Foundation IsNot Nothing AndAlso trace.Foundation.LineFondationMaster IsNot Nothing Then 'gestito in ricorsione nel richiamo del comando appena seguente
                                    ' The two master lists keep the prompt from repeating: once
                                    ' the user accepts or declines for a master, later selected
                                    ' members of the same group are skipped.
                                    If Not FoundationsMasterDELETED.Contains(trace.Foundation.LineFondationMaster) _
                                    AndAlso Not FoundationsMasterNOTDELETED.Contains(trace.Foundation.LineFondationMaster) Then
                                        Dim msg = "Attenzione: sono state selezionate fondazioni appartenenti ad un gruppo lungo la parete " & trace.wall.Id.ToString & ". Cliccando su Ok il formato selezionato sarà applicato a tutte le fondazioni appartenenti al gruppo. Continuare?"
                                        If ThemeManagementUI.ShowMessage.ShowMsg(msg, MsgBoxStyle.OkCancel Or MsgBoxStyle.Exclamation, "3DMacro", False, False, -1) = MsgBoxResult.Ok Then
                                            Dim FoundationsOfGroup As List(Of LineFoundation) = GetAllFoundationByGroup(trace.Foundation.LineFondationMaster)
                                            'Delete all foundation of group
                                            For Each fondGroup As LineFoundation In FoundationsOfGroup
                                                ' Each group member's tree node is removed before a
                                                ' new foundation from the template is added on that
                                                ' member's own trace and wall.
                                                DirectCast(DirectCast(fondGroup, WallElement).Trace.Foundation, Element).TreeNode.Remove()
                                                newfound = DirectCast(DirectCast(fondGroup, WallElement).Trace.wall, Surface).AddLineFoundation(DirectCast(fondGroup, WallElement).Trace, template, Nothing, Nothing, Nothing)
                                                If newfound IsNot Nothing Then createdFounds.Add(newfound)
                                            Next
                                            FoundationsMasterDELETED.Add(trace.Foundation.LineFondationMaster)
                                        Else
                                            ' Declining leaves every member of the group
                                            ' unchanged.
                                            FoundationsMasterNOTDELETED.Add(trace.Foundation.LineFondationMaster)
                                        End If
                                    End If
                                Else
                                    ' An ungrouped foundation is replaced in place: its old tree
                                    ' node is removed, then the wall creates a new foundation on
                                    ' the same trace.
                                    If trace.Foundation IsNot Nothing Then DirectCast(trace.Foundation, Element).TreeNode.Remove()
                                    newfound = DirectCast(trace.wall, Surface).AddLineFoundation(trace, template, Nothing, Nothing, Nothing)
                                    If newfound IsNot Nothing Then createdFounds.Add(newfound)
                                End If
                            End If
                        End If
                    End If

                End If

            End If
        Next

        ' Every foundation created goes to the undo list. Nothing is added when
        ' ExcludeUndo is set or when nothing was created.
        If Not ExcludeUndo Then
            For Each nf As LineFoundation In createdFounds
                UndoAndRedoOperations.UndoAddedObj.Add(nf)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same replacement as AddOrModify, but it covers every trace of every wall on the level
    ''' without needing a selection, and it does not check for a zero-width template. The seismic
    ''' lower-level rule and the once-per-master group prompt work the same way.
    ''' </summary>
    Public Shared Sub AddToAll(Model As Model, level As TDBFloorLevel, template As FoundationTemplate)
        If Model.BaseLevel <> level.GetLevelDown Then
            If Model.Levels.TDBFloorLevelCollection(Model.Levels.FindLevel(level.GetLevelDown, False)).Seismic Then
                Call ThemeManagementUI.ShowMessage.ShowMsg("Impossibile creare la fondazione alla base perchè la quota inferiore è ralsalix.",
                                   MsgBoxStyle.Critical, "3DMacro", False, False, -1)
                Exit Sub
            End If
        End If

        Dim newfound As LineFoundation
        Dim FoundationsMasterDELETED As New List(Of LineFoundation)
        Dim FoundationsMasterNOTDELETED As New List(Of LineFoundation)

        For Each w As Wall In Model.Elements.Walls
            If w.Id Then
                For Each t As Trace In w.Traces
                    ' Traces with no foundation, or with one in another format, are handled;
                    ' traces already using this template are skipped.
                    If t.Foundation Is Nothing OrElse t.Foundation.Format IsNot template Then
                        'non ha formato oppure il nuovo formato è un altro
                        If t.ContainsLevel2(level.Level) AndAlso CanAddLineFoundation(t) Then
                            If t.Foundation IsNot Nothing AndAlso t.Foundation.LineFondationMaster IsNot Nothing Then 'gestr in ricorsione nel richiamo del comando appena seguente
                                If Not FoundationsMasterDELETED.Contains(t.Foundation.LineFondationMaster) _
                                AndAlso Not FoundationsMasterNOTDELETED.Contains(t.Foundation.LineFondationMaster) Then
                                    Dim msg = "Attenzione: sono state selezionate fondazioni appartenenti ad un gruppo lungo la parete " & t.wall.Id.ToString & ". Cliccando su Ok il formato selezionato sarà applicato a tutte le fondazioni appartenenti al gruppo. Continuare?"
                                    If ThemeManagementUI.ShowMessage.ShowMsg(msg, MsgBoxStyle.OkCancel Or MsgBoxStyle.Exclamation, "3DMacro", False, False, -1) = MsgBoxResult.Ok Then
                                        Dim FoundationsOfGroup As List(Of LineFoundation) = GetAllFoundationByGroup(t.Foundation.LineFondationMaster)
                                        'Delete all foundation of group
                                        For Each fondGroup As LineFoundation In FoundationsOfGroup
                                            DirectCast(DirectCast(fondGroup, WallElement).Trace.Foundation, Element).TreeNode.Remove()
                                            newfound = DirectCast(DirectCast(fondGroup, WallElement).Trace.wall, Surface).AddLineFoundation(DirectCast(fondGroup, WallElement).Trace, template, Nothing, Nothing, Nothing)
                                        Next
                                        FoundationsMasterDELETED.Add(t.Foundation.LineFondationMaster)
                                    Else
                                        FoundationsMasterNOTDELETED.Add(t.Foundation.LineFondationMaster)
                                    End If
                                End If
                            Else
                                If t.Foundation IsNot Nothing Then DirectCast(t.Foundation, Element).TreeNode.Remove()
                                newfound = DirectCast(t.wall, Surface).AddLineFoundation(t, template, Nothing, Nothing, Nothing)
                            End If
                        End If
                    End If
                Next
            End If

            ' After each wall, the foundation held in newfound is registered for undo and then
            ' cleared, so it is not registered again for the next wall.
            If newfound IsNot Nothing Then
                UndoAndRedoOperations.UndoAddedObj.Add(newfound)
                newfound = Nothing
            End If
        Next
    End Sub

    ''' <summary>
    ''' Warns against a base foundation when another trace of the same wall, with a lower upper
    ''' level, has both of its end points (cs1 and cs2) aligned with this trace's segment within a
    ''' tolerance of 1. Each such trace triggers a Yes/No prompt; No makes the result False and Yes
    ''' makes it True again, so the last prompt answered decides. Traces without an upper level
    ''' never match.
    ''' </summary>
    Private Shared Function CanAddLineFoundation(t As Trace) As Boolean
        CanAddLineFoundation = True
        For Each oth As Trace In t.wall.Traces
            ' Comparing upper levels excludes the trace itself and any trace at the same or a
            ' higher level from the test.
            If oth.UpLevel IsNot Nothing AndAlso t.UpLevel IsNot Nothing AndAlso oth.UpLevel.Level < t.UpLevel.Level Then
                Dim point0 As Vector3F = oth.cs1.Point.GetAsVector3F
                Dim point1A As Vector3F = t.cs1.Point.GetAsVector3F
                Dim point1B As Vector3F = t.cs2.Point.GetAsVector3F
                Dim precision As Single = 1.0F
                Dim orthoPt As Vector3F = Nothing
                'Utilizzo Model.AlignNodes perchè ha una tollerenza sufficientemente alta. UtilGeom.IsPointinSegmentWithTol ha una tollenza infinitesimale.
                If ModelOperations.AlignNodes(point0, point1A, point1B, precision, orthoPt) > 0 Then
                    'è stato trovato un punto 0 allineat: queindi esiste un'altra parete sotto la parete trace e si sconsiglia la creazione
                    Dim point1 As Vector3F = oth.cs2.Point.GetAsVector3F
                    Dim point2A As Vector3F = t.cs1.Point.GetAsVector3F
                    Dim point2B As Vector3F = t.cs2.Point.GetAsVector3F
                    Dim precision2 As Single = 1.0F
                    orthoPt = Nothing
                    'Utilizzo Model.AlignNodes perchè ha una tollerenza sufficientemente alta. UtilGeom.IsPointinSegmentWithTol ha una tollenza infinitesimale.
                    If ModelOperations.AlignNodes(point1, point2A, point2B, precision2, orthoPt) > 0 Then

                        ' False is set before asking, so the result stays False unless the user
                        ' answers Yes.
                        CanAddLineFoundation = False
                        'è stato trovato un punto 1 allineato: queindi esiste un'altra parete sotto la parete trace e si sconsiglia la creazione
                        If ThemeManagementUI.ShowMessage.ShowMsg("Attenzione: si sconsiglia di creare la fondazione alla base perchè esistono altre pareti sottostanti a quella selezionata. Vuoi crearla comunque?", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, "3DMacro", False, False, -1) = MsgBoxResult.Yes Then
                            CanAddLineFoundation = True
                        End If
                    End If
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Removes the trace's foundation, or its whole group after confirmation. For each removed
    ''' foundation it takes the foundation off the undo list and the tree, clears its restraint
    ''' segments, detaches it from the wall's collection, clears the trace's foundation and
    ''' third-party data, and rebuilds its custom plane polygons. The wall is flagged for update in
    ''' every case, even when there was nothing to delete.
    ''' </summary>
    Public Shared Sub Delete(ByVal t As Trace, Optional ByRef DontDeleteThese As List(Of LineFoundation) = Nothing)
        'elimino la fondazione
        If t.Foundation IsNot Nothing Then
            If t.Foundation.LineFondationMaster IsNot Nothing Then
                ' When a caller deletes several traces, DontDeleteThese carries the masters the
                ' user declined, so the same group is not asked about twice.
                If DontDeleteThese Is Nothing OrElse Not DontDeleteThese.Contains(t.Foundation.LineFondationMaster) Then
                    Dim FoundationsOfGroup As List(Of LineFoundation) = GetAllFoundationByGroup(t.Foundation.LineFondationMaster)
                    Dim msg = "Attenzione: sono state selezionate fondazioni appartenenti ad un gruppo lungo la parete " & t.wall.Id.ToString & ". Cliccando su Ok tutte le fondazioni appartenenti al gruppo verranno eliminate. Continuare?"
                    If ThemeManagementUI.ShowMessage.ShowMsg(msg, MsgBoxStyle.OkCancel + MsgBoxStyle.Exclamation, "3DMacro", False, False, -1) = MsgBoxResult.Ok Then
                        For Each FondationOfGroup As LineFoundation In FoundationsOfGroup
                            UndoAndRedoOperations.RemoveFromUndoList(FondationOfGroup)
                            DirectCast(FondationOfGroup, Element).TreeNode.Remove()
                            If FondationOfGroup.RestraintSegments IsNot Nothing Then
                                FondationOfGroup.RestraintSegments.Clear()
                            End If
                            ' The wall's collection is searched by reference and the loop stops
                            ' after the first removal, because RemoveLineFoundation changes the
                            ' collection being indexed.
                            For j As Integer = 0 To t.wall.Elements.LineFoundations.Count - 1
                                If t.wall.Elements.LineFoundations.LineFoundationCollection(j) Is FondationOfGroup Then
                                    t.wall.RemoveLineFoundation(t.wall.Elements.LineFoundations.LineFoundationCollection(j), True)
                                    Exit For
                                End If
                            Next
                            ' The link is cleared on each member's own trace, which is not
                            ' necessarily t.
                            DirectCast(FondationOfGroup, WallElement).Trace.Foundation = Nothing
                            DirectCast(FondationOfGroup, WallElement).Trace.ThirdPartyData = Nothing
                            DirectCast(FondationOfGroup, WallElement).Trace.UpdateCustomPlanesPolygons(True)
                        Next
                    Else
                        ' On Cancel the master is remembered and every member of the group is
                        ' deselected, so later selection-based commands do not pick them again.
                        If DontDeleteThese IsNot Nothing Then
                            DontDeleteThese.Add(t.Foundation.LineFondationMaster)
                        End If
                        For Each FondationOfGroup As LineFoundation In FoundationsOfGroup
                            DirectCast(FondationOfGroup, Element).Selected = False
                        Next
                    End If
                End If
            Else
                UndoAndRedoOperations.RemoveFromUndoList(t.Foundation)
                DirectCast(t.Foundation, Element).TreeNode.Remove()
                If t.Foundation.RestraintSegments IsNot Nothing Then
                    t.Foundation.RestraintSegments.Clear()
                End If
                For j As Integer = 0 To t.wall.Elements.LineFoundations.Count - 1
                    If t.wall.Elements.LineFoundations.LineFoundationCollection(j) Is t.Foundation Then
                        t.wall.RemoveLineFoundation(t.wall.Elements.LineFoundations.LineFoundationCollection(j), True)
                        Exit For
                    End If
                Next
                ' The trace's link is cleared only after removal, because the search above
                ' compares entries against t.Foundation.
                t.Foundation = Nothing
                If t.ThirdPartyData IsNot Nothing Then
                    t.ThirdPartyData = Nothing
                End If
                t.UpdateCustomPlanesPolygons(True)
            End If
        End If
        t.wall.IsToUpdate = True
    End Sub

    ''' <summary>
    ''' Sets the template as the format of each selected foundation and flags its wall for update. A
    ''' foundation rejected by WarningTraceFoundationEmpty gets a message and is skipped, and the
    ''' loop goes on with the rest.
    ''' </summary>
    Public Shared Sub ApplyTemplate(temp As FoundationTemplate)
        For i As Integer = 0 To ModelSelector.ElementsSelected.Count - 1
            If TypeOf ModelSelector.ElementsSelected(i) Is LineFoundation Then
                Dim f As LineFoundation = CType(ModelSelector.ElementsSelected(i), LineFoundation)
                If Not WarningTraceFoundationEmpty(f, True, temp) Then
                    f.Format = temp
                    f.Wall.IsToUpdate = True
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Point hit-test for one foundation: it builds the outline in the given context and, when the
    ''' point lies inside, marks the foundation Highlighted and returns it through
    ''' elementSelectable. Nothing is hit while foundations are hidden or not selectable.
    ''' </summary>
    Public Shared Function FindElementsSelectable(ByRef model As Model, ByRef lf As LineFoundation, ByRef p As TDBPoint, ByRef elementSelectable As Object, _PreFilterContext As BaseLyr.BaseMain.PreFilterContextEnum) As Boolean
        ' The output is cleared first, so a miss always returns Nothing as well as False.
        elementSelectable = Nothing

        If model.ShowFondazioni AndAlso model.SelectFondazioni Then
            Dim pts As New List(Of PointF) 'creo una lista di punti p1 cui aggiungerò via via tutti i punti necessari a definire la geometria della fondazione

            Select Case _PreFilterContext
                Case BaseMain.PreFilterContextEnum.PILA_BASE
                    GetPointsInPB(lf, pts) 'calcolo la polilinea perimetrale di tracciamento della pianta della fondazione
                Case BaseMain.PreFilterContextEnum.WALL_BASE
                    GetPointsInWB(lf, pts) 'calcolo la polilinea perimetrale di tracciamento della pianta della fondazione
            End Select

            If UtilBase.IsInterior(pts.ToArray, p.GetAsPointF) Then
                DirectCast(lf, Element).Highlighted = True
                elementSelectable = lf
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Window selection for one trace's foundation: each foundation that passes is marked Selected
    ''' and added to the caller's list, unless that list already holds it.
    ''' </summary>
    Friend Shared Sub FindElementsSelectableInRectSelection(ByRef model As Model, ByVal t As Trace,
                                                       ByVal ptsWin() As PointF,
                                                       ByVal intersectMode As Boolean, ByRef _elementsSelectable As List(Of Object), _PreFilterContext As BaseMain.PreFilterContextEnum)
        ' A separate local list is used because the helper clears the list it is given, which
        ' would otherwise wipe what the caller has already collected.
        Dim elementsSelectable As New List(Of Object)

        If model.ShowFondazioni AndAlso model.SelectFondazioni Then
            If FindElementSelectableInRectSelection(t, ptsWin, intersectMode, elementsSelectable, _PreFilterContext) Then
                For Each elem As LineFoundation In elementsSelectable
                    DirectCast(elem, Element).Selected = True
                    If Not _elementsSelectable.Contains(elem) Then
                        _elementsSelectable.Add(elem)
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Window test against the foundation's corners only. In intersect mode any corner inside the
    ''' window is enough; otherwise all corners must be inside. A window that crosses an edge
    ''' without enclosing a corner does not count in either mode.
    ''' </summary>
    Private Shared Function FindElementSelectableInRectSelection(ByVal t As Trace,
                                                            ByVal ptsWin() As PointF,
                                                            ByVal intersectMode As Boolean, ByRef elementsSelectable As List(Of Object), _PreFilterContext As BaseMain.PreFilterContextEnum) As Boolean
        Dim outputOK As Boolean = False
        elementsSelectable.Clear()
        Dim lf As LineFoundation = t.Foundation

        Dim pts As New List(Of PointF)
        Select Case _PreFilterContext
            Case BaseMain.PreFilterContextEnum.PILA_BASE
                GetPointsInPB(lf, pts) 'calcolo la polilinea perimetrale di tracciamento della pianta della fondazione
            Case BaseMain.PreFilterContextEnum.WALL_BASE
                GetPointsInWB(lf, pts) 'calcolo la polilinea perimetrale di tracciamento della pianta della fondazione
        End Select

        If intersectMode Then
            outputOK = False
            For Each p As PointF In pts
                outputOK = outputOK OrElse (UtilBase.IsInterior(ptsWin, p))
            Next
        Else
            outputOK = True
            For Each p As PointF In pts
                outputOK = outputOK AndAlso (UtilBase.IsInterior(ptsWin, p))
            Next
        End If

        If outputOK Then
            elementsSelectable.Add(lf)
        End If

        Return elementsSelectable.Count > 0
    End Function

    ''' <summary>
    ''' Collects the foundations on the master's own wall whose LineFondationMaster is the master,
    ''' compared by reference. The master is included only if its own LineFondationMaster points
    ''' back to itself.
    ''' </summary>
    Public Shared Function GetAllFoundationByGroup(Master As LineFoundation) As List(Of LineFoundation)
        Dim fondGroupAll As New List(Of LineFoundation)
        For Each f As LineFoundation In DirectCast(Master, WallElement).Wall.Elements.LineFoundations
            If f.LineFondationMaster IsNot Nothing AndAlso f.LineFondationMaster Is Master Then
                fondGroupAll.Add(f)
            End If
        Next
        Return fondGroupAll
    End Function

    ''' <summary>
    ''' Finds the computational node for a model node by searching the panels, bodies and frames of
    ''' every wall for an element that owns that node object. With several corresponding
    ''' computational nodes it takes their centre from GCentre and catches the nearest node with DXF
    ''' tolerance; with one it uses that node. The node's normal and thickness are copied onto the
    ''' result. When no element owns the node, the search falls back to catching at the node's own
    ''' position.
    ''' </summary>
    Public Shared Function getComputationalNode_old(n As Node) As Node
        Dim c As Node
        For Each w As Wall In DirectCast(n, Element).model.Elements.Walls
            For Each p As Panel In w.Elements.Panels
                For k As Integer = 0 To p.nNodes - 1
                    If p.Node(k) Is n Then
                        If p.Node(k).CorrespondingComputationalNodes.Count > 1 Then
                            Dim v As Vector3F = UtilBase.GCentre(p.Node(k).CorrespondingComputationalNodes.Count, p.Node(k).CorrespondingComputationalNodes.ToArray)
                            c = DirectCast(n, Element).model.Elements.CatchComputationalNode(1, v, ModelElementFinder.ToleranceType.DXF)
                        ElseIf p.Node(k).CorrespondingComputationalNodes.Count > 0 Then
                            c = p.Node(k).CorrespondingComputationalNodes.NodeCollection(0)
                        End If
                        If p.Node(k).Normal IsNot Nothing AndAlso c IsNot Nothing Then
                            c.Normal = p.Node(k).Normal
                            c.thickness = p.Node(k).thickness
                        End If
                        Return c
                    End If
                Next
            Next
            For Each body As Body In w.Elements.Bodies
                For k As Integer = 0 To body.nNodes - 1
                    If body.Node(k) Is n Then
                        If body.Node(k).CorrespondingComputationalNodes.Count > 1 Then
                            Dim v As Vector3F = UtilBase.GCentre(body.Node(k).CorrespondingComputationalNodes.Count, body.Node(k).CorrespondingComputationalNodes.ToArray)
                            c = DirectCast(n, Element).model.Elements.CatchComputationalNode(1, v, ModelElementFinder.ToleranceType.DXF)
                        Else
                            c = body.Node(k).CorrespondingComputationalNodes.NodeCollection(0)
                        End If
                        If body.Node(k).Normal IsNot Nothing Then
                            c.Normal = body.Node(k).Normal
                            c.thickness = body.Node(k).thickness
                        End If
                        Return c
                    End If
                Next
            Next
            For Each frame As Frame In w.Elements.Frames
                For k As Integer = 0 To frame.nNodes - 1
                    If frame.Node(k) Is n Then
                        If frame.Node(k).CorrespondingComputationalNodes.Count > 1 Then
                            Dim v As Vector3F = UtilBase.GCentre(frame.Node(k).CorrespondingComputationalNodes.Count, frame.Node(k).CorrespondingComputationalNodes.ToArray)
                            c = DirectCast(n, Element).model.Elements.CatchComputationalNode(1, v, ModelElementFinder.ToleranceType.DXF)
                        Else
                            c = frame.Node(k).CorrespondingComputationalNodes.NodeCollection(0)
                        End If
                        If frame.Node(k).Normal IsNot Nothing Then
                            c.Normal = frame.Node(k).Normal
                            c.thickness = frame.Node(k).thickness
                        End If
                        Return c
                    End If
                Next
            Next
        Next

        c = DirectCast(n, Element).model.Elements.CatchComputationalNode(1, n.GetAsVector3F(), ModelElementFinder.ToleranceType.DXF)

        Return c
    End Function

    ''' <summary>
    ''' Finds the computational node for node n of this foundation. The search order is the frames,
    ''' panels and bodies of the foundation's wall, then the column frames of the first wall in the
    ''' collection, then the panels of every other wall. A match is a computational node that the
    ''' owning element holds and that also appears among n's corresponding nodes, and the first
    ''' match wins. Without a match, it catches a node near a position shifted off the wall, then
    ''' near n itself.
    ''' </summary>
    Public Shared Function getComputationalNode(lf As LineFoundation, n As Node) As Node
        Dim c As Node

        Dim w As Wall = CType(lf.Wall, Wall)

        For Each fr As Frame In w.Elements.Frames
            For k As Integer = 0 To fr.nNodes - 1
                If fr.Node(k) Is n Then
                    If fr.ComputationalNode IsNot Nothing Then
                        For Each compNode In fr.ComputationalNode
                            If fr.Node(k).CorrespondingComputationalNodes.Contains(compNode) Then
                                c = compNode
                                If c IsNot Nothing Then
                                    Return c
                                End If
                            End If
                        Next
                    End If
                End If
            Next
        Next

        For Each p As Panel In w.Elements.Panels
            For k As Integer = 0 To p.nNodes - 1
                If p.Node(k) Is n Then
                    If p.ComputationalNode IsNot Nothing Then
                        For Each compNode In p.ComputationalNode
                            If p.Node(k).CorrespondingComputationalNodes.Contains(compNode) Then
                                c = compNode
                                If c IsNot Nothing Then
                                    Return c
                                End If
                            End If
                        Next
                    End If
                End If
            Next
        Next

        For Each b As Body In w.Elements.Bodies
            For k As Integer = 0 To b.nNodes - 1
                If b.Node(k) Is n Then
                    If b.ComputationalNode IsNot Nothing Then
                        For Each compNode In b.ComputationalNode
                            If b.Node(k).CorrespondingComputationalNodes.Contains(compNode) Then
                                c = compNode
                                If c IsNot Nothing Then
                                    Return c
                                End If
                            End If
                        Next
                    End If
                End If
            Next
        Next

        ' The first entry of the wall collection is searched for column frames only, after the
        ' foundation's own wall.
        Dim w1000 As Surface = lf.model.Elements.Walls.WallCollection(0)
        For Each fr As Frame In w1000.Elements.Frames
            If fr.Column Then
                For k As Integer = 0 To fr.nNodes - 1
                    If fr.Node(k) Is n Then
                        If fr.ComputationalNode IsNot Nothing Then
                            For Each compNode In fr.ComputationalNode
                                If fr.Node(k).CorrespondingComputationalNodes.Contains(compNode) Then
                                    c = compNode
                                    If c IsNot Nothing Then
                                        Return c
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next
            End If
        Next

        ' w1 is typed As Object, so Id and Elements are resolved late at run time; the
        ' foundation's own wall is skipped because its panels were already searched.
        For Each w1 As Object In lf.model.Elements.Walls
            If w.Id <> w1.Id Then
                For Each p As Panel In w1.Elements.Panels
                    For k As Integer = 0 To p.nNodes - 1
                        If p.Node(k) Is n Then
                            If p.ComputationalNode IsNot Nothing Then
                                For Each compNode In p.ComputationalNode
                                    If p.Node(k).CorrespondingComputationalNodes.Contains(compNode) Then
                                        c = compNode
                                        If c IsNot Nothing Then
                                            Return c
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                Next
            End If
        Next

        Dim v1 As New Vector3F
        If Not w.IsEmpty(False) Then
            ' For a wall that is not empty, the search point is moved along the wall's DirZ by the
            ' first trace's DeltaModel, passed through ScaledTo, before n's position is added.
            v1.Sum(w.GetReferenceSystem.DirZ.ScaledTo(w.Traces.TraceCollection(0).DeltaModel))
        End If
        v1.Sum(n.GetAsVector3F)

        c = DirectCast(lf, Element).model.Elements.CatchComputationalNode(1, v1, ModelElementFinder.ToleranceType.DXF)
        ' When nothing lies near the shifted point, a second catch is tried at n's unshifted
        ' position; the result can still be Nothing.
        If c Is Nothing Then
            c = DirectCast(lf, Element).model.Elements.CatchComputationalNode(1, n.GetAsVector3F(), ModelElementFinder.ToleranceType.DXF)
        End If

        Return c
    End Function

    ''' <summary>
    ''' Returns True when the foundation's trace has no regions and the new template has zero
    ''' contact width, which callers treat as a reason not to apply it. With showmsg set it also
    ''' shows a critical message naming the template twice.
    ''' </summary>
    Private Shared Function WarningTraceFoundationEmpty(lf As LineFoundation, showmsg As Boolean, newFormat As FoundationTemplate) As Boolean
        If lf.Trace.Regions.Count = 0 AndAlso newFormat.GetBContact = 0 Then
            If showmsg Then ThemeManagementUI.ShowMessage.ShowMsg("Impossibile modificare la fondazione alla base perché il formato " & newFormat.ToString &
                                                " ha una larghezza nulla. Scegliere un formato differente o definire una larghezza non nulla per il formato " &
                                                newFormat.ToString & ".",
                                               MsgBoxStyle.Critical, "3DMacro", False, False, -1)
            Return True
        Else
            Return False
        End If
    End Function

End Class
