' Renders the model and live editing feedback onto a Graphics surface for the two views chosen by
' PreFilterContext, PlanBuild and WallBuild. Draw is the entry point. It paints background bands
' and reference lines, then either the computational model or the regular traces, openings,
' foundations, guide lines and selection. After that it paints a preview of the element being
' drawn and the snap marker. The previews read shared editor state: ModelDesigner.Nodes holds the
' points clicked so far, ModelDesigner.SnapFounded holds the current cursor snap, and
' ModelSelector.ElementInEdit holds the element being edited. Each later call paints over earlier
' ones, so the order of calls in Draw decides what ends up on top.
Imports BaseLyr
Imports lang3dm
Imports _3DMCore
Imports System.Drawing.Drawing2D
Imports _3DMCore.Deck
Imports _3DMCore.Miscellaneous
Imports _3DMCore.Model
Imports _3DMCore.StructuralElement
Imports _3DMCore.TDBSection
Imports _3DMCore.Tool

''' <summary>
''' Every member is Shared and the class keeps no fields of its own. Its inputs come from parameters
''' or from the shared ModelDesigner, ModelSelector and ModelMesher state. Most pen widths and
''' marker sizes are a pixel count divided by ScaleFactor, so they stay the same size on screen at
''' any zoom.
''' </summary>
Public NotInheritable Class ModelDrawer

    ''' <summary>
    ''' disegna wn
    ''' </summary>
    Public Shared Sub DrawWN(gr As Graphics, ByRef model As _3DMCore.Model,
                       ScaleFactor As Single)
        'draw frame
        GFrameOperations.DrawFrameWN(gr, model, ScaleFactor)
        'draw traces
        TraceOperations.DrawTraceWN(gr, model, ScaleFactor)
    End Sub

    ''' <summary>
    ''' Paints one full frame. Only level.Level, an elevation, reaches the helpers, and wall may be
    ''' Nothing; the helpers that need a wall then skip their part. p is handed unchanged to
    ''' DrawElementInDrawing, whose modes each expect their own layout of values.
    ''' </summary>
    Public Shared Sub Draw(gr As Graphics, ByRef model As _3DMCore.Model, ModeOfUse As ModeOfUseEnum,
                       PreFilterContext As BaseMain.PreFilterContextEnum, ByRef level As TDBFloorLevel,
                       ByRef wall As Wall, ViewingXMin As Single, ViewingXMax As Single, ViewingYMin As Single,
                       ViewingYMax As Single, ScaleFactor As Single, ShowLevels As Boolean, ShowWallID As Boolean,
                       showunderLayer As Boolean, colorCriteria As TDB.ColorCriteria, ParamArray p() As Object)

        ' Paints the band above the top level first, so everything later covers it. The helper
        ' only draws in WallBuild.
        If model.ShowUpperLimit Then
            'draw limite superiore
            DrawLimiteSuperiore(gr, model, PreFilterContext, ScaleFactor, ViewingXMin, ViewingXMax, ViewingYMin,
                                ViewingYMax)
        End If

        ' With RefLinesOnTop off, reference lines go under everything else. Otherwise they are
        ' painted last, near the end of this method. DrawReferenceLines also returns at once when
        ' ShowRefLines is off, so both paths honour that flag.
        If Not model.RefLinesOnTop Then
            'draw reference line
            DrawReferenceLines(gr, model, ScaleFactor, PreFilterContext, level.Level, wall, ViewingXMax, ViewingYMax)
        End If

        ' The ground band is drawn before any element so walls and openings appear over it. It is
        ' drawn only in WallBuild.
        DrawGround(gr, model, PreFilterContext, ScaleFactor, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax)

        '2020.04.29
        If model.ShowComputationalModel AndAlso PreFilterContext = BaseMain.PreFilterContextEnum.WallBuild Then

            ' The computational model replaces the regular drawing only in the wall view. In that
            ' case traces, guide lines, levels, wall IDs, point loads, edit handles and the
            ' selection highlight are not painted at all.
            DrawPanel(gr, model, ScaleFactor, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax, PreFilterContext,
                      level.Level, wall, ShowWallID)

            DrawVertex(gr, model, ScaleFactor, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax, PreFilterContext,
                       level.Level, wall, ShowWallID)

            'draw elementgroup
            DrawElementGroup(gr, model, wall, ScaleFactor)

            DrawFrame(gr, model, ScaleFactor, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax, PreFilterContext,
                      level.Level, wall, ShowWallID)

            ' Here mesh links go down before mesh dividers, so dividers cover links. The other
            ' branch uses the reverse order.
            DrawMeshLink(gr, wall, ScaleFactor, PreFilterContext)
            DrawMeshDividers(gr, wall, ScaleFactor, PreFilterContext)
        Else

            'draw traces and openings
            DrawTracesAndOpeningsAndLineFoundations(gr, model, ScaleFactor, ViewingXMin, ViewingXMax, ViewingYMin,
                                                    ViewingYMax, PreFilterContext, level.Level, wall, ShowLevels,
                                                    colorCriteria,
                                                    showunderLayer)

            'draw guide line
            DrawGuideLines(gr, model, level, wall, ScaleFactor, PreFilterContext, ViewingXMin, ViewingXMax, ViewingYMin,
                           ViewingYMax)

            ' In the regular branch dividers are painted first and links over them. Point loads
            ' are drawn only in this branch.
            DrawMeshDividers(gr, wall, ScaleFactor, PreFilterContext)
            DrawMeshLink(gr, wall, ScaleFactor, PreFilterContext)
            DrawPointLoad(gr, wall, ScaleFactor, PreFilterContext)

            If ShowLevels Then
                'draw level
                DrawLevels(gr, model, level.Level, wall, ScaleFactor, PreFilterContext, ViewingXMin, ViewingXMax,
                           ViewingYMin, ViewingYMax)
            End If

            If ShowWallID Then
                'draw wallid
                DrawWallID(gr, model, ScaleFactor, PreFilterContext, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax)
            End If

            ' The stretch, trace and break modes show the draggable handles of the element being
            ' edited. Every other mode shows the highlight of selected simple bodies instead.
            If ModeOfUse = ModeOfUseEnum.StrechObject Or
               ModeOfUse = ModeOfUseEnum.StrechObjectRect Or
               ModeOfUse = ModeOfUseEnum.StrechPolyObject Or
               ModeOfUse = ModeOfUseEnum.DesignTraceWB Or ModeOfUse = ModeOfUseEnum.BreakObject Then
                DrawEditPoints(gr, ScaleFactor, wall, ModelSelector.ElementInEdit, PreFilterContext)
            Else
                ' This helper only draws in PlanBuild, so in WallBuild this call paints nothing.
                DrawSimpleBody_Selected(gr, model, ScaleFactor, PreFilterContext, level.Level, wall)
            End If

        End If

        ' The in-progress preview comes after the model so the rubber-band shape stays visible
        ' over existing elements.
        DrawElementInDrawing(gr, ScaleFactor, PreFilterContext, ModeOfUse, wall, p)


        ' In SelectByClick the snap marker appears only for snap types other than NEARPOINT and
        ' ORTHO. In every other mode it always appears. For example, SelectByClick with an
        ' ENDPOINT snap draws the red square, while SelectByClick with a NEARPOINT snap draws
        ' nothing.
        If ModeOfUse = ModeOfUseEnum.SelectByClick _
            AndAlso ModelDesigner.SnapFounded.SnapType <> SnapTypeEnum.NEARPOINT _
            AndAlso ModelDesigner.SnapFounded.SnapType <> SnapTypeEnum.ORTHO Then

            DrawSnap(gr, ScaleFactor, PreFilterContext)
        Else
            If Not ModeOfUse = ModeOfUseEnum.SelectByClick Then

                DrawSnap(gr, ScaleFactor, PreFilterContext)
            End If
        End If

        ' Second position for reference lines, painted over everything when RefLinesOnTop is set.
        If model.RefLinesOnTop AndAlso model.ShowRefLines Then
            'draw reference line
            DrawReferenceLines(gr, model, ScaleFactor, PreFilterContext, level.Level, wall, ViewingXMax, ViewingYMax)
        End If
    End Sub

    ''' <summary>
    ''' Chooses the preview routine by view and then by mode. The meaning of p depends on the mode.
    ''' For DesignLineaDiPianta and PasteFormat in plan, p(0) is the format and p(1) the plumbing.
    ''' For DesignColumn, p(0) is a FrameTemplate and p(1) the plumbing. For DesignRectangle, p(0)
    ''' is a WallTemplate and p(1) the plumbing. For DesignFrame, see that case.
    ''' </summary>
    Private Shared Sub DrawElementInDrawing(gr As Graphics, ScaleFactor As Single,
                                            PreFilterContext As BaseMain.PreFilterContextEnum, ModeOfUse As ModeOfUseEnum,
                                            ByRef wall As Wall, ParamArray p() As Object)

        Select Case PreFilterContext

            Case BaseMain.PreFilterContextEnum.PlanBuild

                ' This Try covers the whole plan dispatch. A failing preview, such as a bad cast
                ' of p or an index past its end, is logged, and the rest of Draw still runs and
                ' paints the snap marker.
                Try
                    Select Case ModeOfUse

                        ' The format in p(0) must be a WallTemplate here, because
                        ' DrawPolylineInDrawing reads its Thickness for this mode.
                        Case ModeOfUseEnum.DesignLineaDiPianta

                            If p IsNot Nothing Then

                                DrawPolylineInDrawing(gr, ScaleFactor, PreFilterContext, ModeOfUse,
                                                      CType(p(0), PastableFormat), CType(p(1), TDBDrawingTool.PlumbingType))
                            End If

                        Case ModeOfUseEnum.DesignCorner

                            DrawPolylineInDrawing(gr, ScaleFactor)

                        Case ModeOfUseEnum.DesignPiers

                            DrawPolylineInDrawing(gr, ScaleFactor)

                        ' Both rectangle modes share one routine. Only DesignRectangle reads p to
                        ' draw the thickened wall; the other mode gets a plain red rectangle.
                        Case ModeOfUseEnum.DesignRectangle,
                             ModeOfUseEnum.DesignSolaioRect

                            DrawPlanLineRectangle(gr, ScaleFactor, ModeOfUse, p)

                        Case ModeOfUseEnum.DesignColumn

                            If p IsNot Nothing Then
                                ' The sprite is drawn only when p(0) really is a FrameTemplate.
                                ' Any other value leaves the column preview empty without raising.
                                If TypeOf (p(0)) Is FrameTemplate Then
                                    DrawSprite(gr, CType(p(0), FrameTemplate), CType(p(1), TDBDrawingTool.PlumbingType))
                                End If
                            End If

                        Case ModeOfUseEnum.RotateObject

                            Try
                                ' Draws a corner marker at the current snap point. Its own Try
                                ' logs a failure here, so the outer handler is not reached.
                                DrawCornerSprite(gr, Nothing, ScaleFactor)

                            Catch ex As Exception

                                Logger.Log(ex)
                            End Try

                        Case ModeOfUseEnum.PasteFormat

                            If p IsNot Nothing Then

                                DrawPolylineInDrawing(gr, ScaleFactor, PreFilterContext, ModeOfUse,
                                                      CType(p(0), PastableFormat), CType(p(1), TDBDrawingTool.PlumbingType))
                            End If
                            '------------------------------
                        Case ModeOfUseEnum.DesignFrame

                            ' DesignFrame uses four values. p(1) is the FrameTemplate and p(3) the
                            ' plumbing for the section sprite at the cursor. p(0) is the format
                            ' and p(2) the plumbing for the thickened polyline.
                            If p IsNot Nothing Then

                                DrawSprite(gr, CType(p(1), FrameTemplate), CType(p(3), TDBDrawingTool.PlumbingType))

                                DrawPolylineInDrawing(gr, ScaleFactor, PreFilterContext, ModeOfUse,
                                                      CType(p(0), PastableFormat), CType(p(2), TDBDrawingTool.PlumbingType))
                            End If
                            '-------------------------------
                        Case ModeOfUseEnum.StrechObject

                            DrawEditLineInDrawing(gr, ScaleFactor, PreFilterContext)

                        Case ModeOfUseEnum.StrechObjectRect

                            DrawEditRectInDrawing(gr, ScaleFactor, PreFilterContext)

                        Case ModeOfUseEnum.StrechPolyObject

                            DrawEditPolyInDrawing(gr, ScaleFactor, PreFilterContext)

                        ' In plan no wall is passed, so the hot points are looked up without one.
                        Case ModeOfUseEnum.DesignTraceWB, ModeOfUseEnum.BreakObject

                            DrawLine(gr, ScaleFactor, PreFilterContext, Nothing)
                        Case ModeOfUseEnum.MisureDistance
                            DrawMisureInDrawing(gr, ScaleFactor)
                        Case ModeOfUseEnum.DesignReferenceLine
                            DrawPolylineInDrawing(gr, ScaleFactor)
                        Case ModeOfUseEnum.DesignSolaioPoligonale
                            DrawPolylineInDrawing(gr, ScaleFactor)
                        ' The modes listed here have nothing to preview and leave at once.
                        Case ModeOfUseEnum.DesignLineLoad, ModeOfUseEnum.DesignMeshLink, ModeOfUseEnum.SelectByClick, ModeOfUseEnum.RotateObject, ModeOfUseEnum.MisureDistance, ModeOfUseEnum.Wallnavigator
                            Exit Sub

                    End Select
                Catch ex As Exception

                    Logger.Log(ex)
                End Try

            ' Unlike the plan branch, this branch has no Try around the whole dispatch. Only the
            ' DesignColumn case catches and logs its own failures.
            Case BaseMain.PreFilterContextEnum.WallBuild

                Select Case ModeOfUse

                    ' These modes draw an axis-aligned rectangle between the first clicked node
                    ' and the cursor. Select Case takes the first matching case, so DesignTraceWB
                    ' is handled here in this view.
                    Case ModeOfUseEnum.DesignPointLoad, ModeOfUseEnum.DesignOpening, ModeOfUseEnum.DesignReinforcementDamage, ModeOfUseEnum.DesignTraceWB

                        DrawRegionOrTraceWB(gr, ScaleFactor)

                    Case ModeOfUseEnum.DesignReferenceLine

                        DrawPolylineInDrawing(gr, ScaleFactor)

                    Case ModeOfUseEnum.DesignSolaioPoligonale

                        DrawPolylineInDrawing(gr, ScaleFactor)

                    Case ModeOfUseEnum.DesignSolaioPoligonale

                        DrawPolylineInDrawing(gr, ScaleFactor)

                    Case ModeOfUseEnum.PasteFormat

                        ' No format or plumbing is given, so the plan-only thickened branch of
                        ' DrawPolylineInDrawing is not used and only the red outline appears.
                        DrawPolylineInDrawing(gr, ScaleFactor, PreFilterContext, ModeOfUse)

                    Case ModeOfUseEnum.StrechObject

                        ' The current wall is passed so the hot points of the edited element are
                        ' computed in this wall's frame.
                        DrawEditLineInDrawing(gr, ScaleFactor, PreFilterContext, wall)

                    Case ModeOfUseEnum.StrechObjectRect

                        DrawEditRectInDrawing(gr, ScaleFactor, PreFilterContext)
                    Case ModeOfUseEnum.EditObject, ModeOfUseEnum.EditObject

                        DrawPolylineInDrawing(gr, ScaleFactor)
                    Case ModeOfUseEnum.StrechPolyObject

                        DrawEditPolyInDrawing(gr, ScaleFactor, PreFilterContext)

                    Case ModeOfUseEnum.DesignTraceWB, ModeOfUseEnum.BreakObject

                        ' Moves the whole element by the drag offset. The hot points are computed
                        ' against the current wall.
                        DrawLine(gr, ScaleFactor, PreFilterContext, wall)

                    Case ModeOfUseEnum.DesignColumn

                        Try
                            If p IsNot Nothing Then
                                ' p(0) is the FrameTemplate and p(1) the plumbing. A template with
                                ' no section returns before anything is drawn.
                                DrawColumnInDrawing(gr, ScaleFactor, CType(p(0), FrameTemplate), CType(p(1), TDBDrawingTool.PlumbingType))
                            End If
                        Catch ex As Exception

                            Logger.Log(ex)
                        End Try
                    Case ModeOfUseEnum.MisureDistance
                        DrawMisureInDrawing(gr, ScaleFactor)
                    Case ModeOfUseEnum.DesignPiers

                        DrawPolylineInDrawing(gr, ScaleFactor)

                    ' The listed modes draw no preview in the wall view.
                    Case ModeOfUseEnum.DesignFrame, ModeOfUseEnum.DesignLineaDiPianta, ModeOfUseEnum.DesignCorner, ModeOfUseEnum.DesignPiers, ModeOfUseEnum.DesignRectangle,
                         ModeOfUseEnum.SelectByRect, ModeOfUseEnum.DesignReinforcementDamage, ModeOfUseEnum.EditObject, ModeOfUseEnum.StrechObject, ModeOfUseEnum.StrechObjectRect, ModeOfUseEnum.StrechPolyObject,
                         ModeOfUseEnum.DesignLineLoad, ModeOfUseEnum.RotateObject, ModeOfUseEnum.DesignColumn, ModeOfUseEnum.DesignLineaDiPianta, ModeOfUseEnum.DesignCorner,
                         ModeOfUseEnum.DesignPiers, ModeOfUseEnum.DesignRectangle, ModeOfUseEnum.DesignSolaioPoligonale,
                         ModeOfUseEnum.RotateObject,
                         ModeOfUseEnum.RotateObject
                        Exit Sub
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Draws the rubber-band polyline through the clicked nodes, ending at the current snap. When
    ''' pfc is PlanBuild and mode is DesignLineaDiPianta, DesignFrame or PasteFormat, it draws a
    ''' filled strip as thick as the element instead. Format and plumbing are read only in that
    ''' case.
    ''' </summary>
    Private Shared Sub DrawPolylineInDrawing(gr As Graphics, ScaleFactor As Single,
                                             Optional pfc As BaseMain.PreFilterContextEnum = CType(-1, BaseMain.PreFilterContextEnum),
                                             Optional mode As ModeOfUseEnum = ModeOfUseEnum.SelectByClick,
                                             Optional format As PastableFormat = Nothing,
                                             Optional plumbing As TDBDrawingTool.PlumbingType = CType(-2, TDBDrawingTool.PlumbingType))
        Dim node As SnapPoint
        ' The pen is 5 pixels wide at any zoom. For example, ScaleFactor 50 gives a width of 0.1
        ' model units.
        Dim lineWall As Single = 5 / ScaleFactor
        Dim pts() As PointF
        Dim snap1 As Vector2F
        Dim snap2 As Vector2F
        Dim i As Integer
        Dim line1 As Pen

        ' Nothing is drawn before the first click.
        If ModelDesigner.Nodes.Count <= 0 Then Exit Sub

        ' There is one slot per node plus a last slot for the cursor, so 2 nodes give 3 points.
        ReDim pts(0 To ModelDesigner.Nodes.Count)

        line1 = New Pen(Brushes.Red, lineWall)

        For i = 0 To ModelDesigner.Nodes.Count - 1

            node = ModelDesigner.Nodes(i)
            pts(i) = node.Point.GetAsPointF
        Next

        ' The current snap is the moving end of the shape and follows the cursor on every repaint.
        node = ModelDesigner.SnapFounded

        pts(ModelDesigner.Nodes.Count) = node.Point.GetAsPointF

        If pfc = BaseMain.PreFilterContextEnum.PlanBuild Then
            Select Case mode
                Case ModeOfUseEnum.DesignLineaDiPianta, ModeOfUseEnum.DesignFrame, ModeOfUseEnum.PasteFormat
                    Dim sb As New SolidBrush(Color.FromArgb(60, Color.Gray))
                    Dim planThickness As Single
                    Dim penZ As New Pen(Brushes.Gray, 1 / ScaleFactor)
                    Dim penAssi As New Pen(Brushes.Gray, lineWall)
                    If mode = ModeOfUseEnum.DesignLineaDiPianta Then
                        ' DesignLineaDiPianta takes the thickness from a WallTemplate. DesignFrame
                        ' and PasteFormat take the section's B from a FrameTemplate, so in this
                        ' branch PasteFormat must also carry a FrameTemplate or the cast fails.
                        planThickness = CType(format, WallTemplate).Thickness
                    Else
                        planThickness = CType(format, FrameTemplate).GetSection().GetB()
                    End If

                    ' The strip is offset along the unit normal of the first segment only. That
                    ' segment runs from the first node to the second point, which is the cursor
                    ' when only one node exists.
                    Dim perp As Vector2F = New Vector2F(pts(1), pts(0)).Perpendicular().Normalized()

                    ' Only the first two points are kept. Slots 2 and 3 are refilled with the
                    ' offset corners to make a four-sided strip.
                    ReDim Preserve pts(0 To 3)

                    ' RightOrExternal and LeftOrInternal offset the far edge by +thickness or
                    ' -thickness from the axis. Middle moves both edges by half the thickness to
                    ' each side. For example, a thickness of 0.30 gives edges 0.15 either side of
                    ' the line from the first node to the cursor.
                    Select Case plumbing
                        Case TDBDrawingTool.PlumbingType.RightOrExternal
                            snap1 = ModelDesigner.Nodes(0).Point.GetAsVector2F().Summed(perp.MultipliedBy(planThickness))
                            snap2 = node.Point.GetAsVector2F().Summed(perp.MultipliedBy(planThickness))
                        Case TDBDrawingTool.PlumbingType.LeftOrInternal
                            snap1 = ModelDesigner.Nodes(0).Point.GetAsVector2F().Summed(perp.MultipliedBy(-(planThickness)))
                            snap2 = node.Point.GetAsVector2F().Summed(perp.MultipliedBy(-(planThickness)))
                        Case TDBDrawingTool.PlumbingType.Middle
                            Dim midPoint1 As Vector2F = ModelDesigner.Nodes(0).Point.GetAsVector2F().Summed(perp.MultipliedBy(-(planThickness / 2)))
                            Dim midPoint2 As Vector2F = node.Point.GetAsVector2F().Summed(perp.MultipliedBy(-(planThickness / 2)))
                            snap1 = ModelDesigner.Nodes(0).Point.GetAsVector2F().Summed(perp.MultipliedBy(planThickness / 2))
                            snap2 = node.Point.GetAsVector2F().Summed(perp.MultipliedBy(planThickness / 2))
                            ' In Middle the near edge itself moves to -thickness/2, so pts(0) and
                            ' pts(1) no longer lie on the axis. That is why the axis pen is
                            ' thinned to one pixel for that edge.
                            pts(0) = New PointF(midPoint1.x, midPoint1.y)
                            pts(1) = New PointF(midPoint2.x, midPoint2.y)
                            penAssi.Width = 1 / ScaleFactor
                    End Select
                    pts(2) = New PointF(snap2.x, snap2.y)
                    pts(3) = New PointF(snap1.x, snap1.y)

                    ' The fill is translucent gray with alpha 60 out of 255, so existing elements
                    ' stay visible under the preview.
                    gr.FillPolygon(sb, pts)

                    ' pts(0)–pts(1) is the near edge, drawn in the 5-pixel axis pen unless the
                    ' mode is Middle. pts(2)–pts(3) is the far face, drawn in a 1-pixel pen.
                    gr.DrawLine(penAssi, pts(0), pts(1))
                    gr.DrawLine(penZ, pts(2), pts(3))

                    ' With Middle the true axis runs through the middle of the strip, so it is
                    ' drawn separately in gray from the first node to the cursor.
                    If plumbing = TDBDrawingTool.PlumbingType.Middle Then
                        Dim pt(0 To 1) As PointF
                        line1.Color = Color.Gray
                        pt(0) = ModelDesigner.Nodes(0).Point.GetAsPointF()
                        pt(1) = node.Point.GetAsPointF()
                        ' A two-point polygon draws the same segment there and back, which looks
                        ' like a single line.
                        gr.DrawPolygon(line1, pt)
                    End If
                Case Else
                    ' DrawPolygon closes the shape, so the cursor point also joins back to the
                    ' first node.
                    gr.DrawPolygon(line1, pts)
            End Select
        Else
            gr.DrawPolygon(line1, pts)
        End If

        pts = Nothing
    End Sub

    ''' <summary>
    ''' Measuring preview: a red line from the single clicked node to the cursor, labelled at the
    ''' cursor with the 2D distance.
    ''' </summary>
    Private Shared Sub DrawMisureInDrawing(gr As Graphics, ScaleFactor As Single)
        Dim lineWall As Single = 2 / ScaleFactor
        Dim dimensioni As Single = 10 / ScaleFactor
        Dim pts() As PointF
        Dim snap2 As Vector3F
        Dim line1 As Pen
        Dim testoMisura As Font
        Dim dist As Single

        ' The preview shows only while exactly one node exists. Before the first click there is
        ' nothing to measure, and once a second node is placed it stops.
        If ModelDesigner.Nodes.Count <> 1 Then Exit Sub

        ReDim pts(0 To ModelDesigner.Nodes.Count)

        snap2 = ModelDesigner.SnapFounded.Point.GetAsVector3F
        ' The label shows the 2D distance between the cursor and the clicked node. For example, a
        ' node at 0,0 and the cursor at 3,4 give 5.00.
        dist = UtilBase.DistanceBetween2D(snap2, ModelDesigner.Nodes(0).Point.GetAsVector3F)
        pts(0).X = ModelDesigner.Nodes(0).Point.x
        pts(0).Y = ModelDesigner.Nodes(0).Point.y
        pts(1).X = snap2.x
        pts(1).Y = snap2.y

        line1 = New Pen(Brushes.Red, lineWall)
        ' The font size of 10/ScaleFactor is in model units, so the text stays roughly the same
        ' screen size at every zoom.
        testoMisura = New Font("Tahoma", dimensioni)

        gr.DrawPolygon(line1, pts)
        ' The label sits at the cursor end with two decimals (3.14159 shows as 3.14) and is drawn
        ' with y mirrored. x and y are Integer parameters, so the graphics are moved to the cursor
        ' first and the label is drawn at 0,0 to keep the fractional position.
        Dim labelState As Drawing2D.GraphicsState = gr.Save()
        gr.TranslateTransform(pts(1).X, pts(1).Y)
        ' The Integer arguments 0 and 1 convert to False and True for flip_x and flip_y.
        DrawFlippedText(gr, testoMisura, Brushes.Black, 0, 0, String.Format("{0:0.00}", dist), 0, 1, ScaleFactor)
        gr.Restore(labelState)

        pts = Nothing
        testoMisura = Nothing
    End Sub

    ''' <summary>
    ''' Draws text mirrored on the chosen axes by scaling by -1, then moving the start point back by
    ''' the measured text size so the text still occupies the region starting at x,y. Under a
    ''' transform that already mirrors y, flipping y makes the text read upright. The caller's
    ''' transform is restored before returning.
    ''' </summary>
    Public Shared Sub DrawFlippedText(gr As Graphics, the_font As Font,
           the_brush As Brush, x As Integer, y As Integer,
           ByVal txt As String, flip_x As Boolean, flip_y As Boolean, scalefactor As Single)
        ' Save the graphics state.
        Dim gr_state As Drawing2D.GraphicsState =
            gr.Save()

        ' Translate the drawing area accordingly.
        Dim x1, y1 As Integer
        ' IIf returns Object, so CInt converts the result to the Integer factor 1 or -1.
        x1 = CInt(IIf(flip_x, -1, 1))
        y1 = CInt(IIf(flip_y, -1, 1))
        ' ScaleTransform prepends by default, so the flip works in local coordinates before the
        ' caller's existing transform.
        gr.ScaleTransform(x1, y1)

        ' The size is measured under the flipped transform, in the same units as x and y.
        Dim sz As SizeF = gr.MeasureString(txt, the_font)
        If flip_x Then x = CInt(-x - sz.Width) Else x = x
        ' For example, with y 0 and a measured height of 12, y becomes -12. After the -1 scale,
        ' the text then covers the band from 0 to 12 instead of ending at 0.
        If flip_y Then y = CInt(-y - sz.Height) Else y = y
        gr.DrawString(txt, the_font, the_brush, x, y)
        gr.Restore(gr_state)

    End Sub

    ''' <summary>
    ''' Draws the red polyline through the clicked nodes to the cursor, but only while an element is
    ''' being edited. The obj argument is not read.
    ''' </summary>
    Private Shared Sub DrawRectangleInDrawing(gr As Graphics, ScaleFactor As Single, obj As Object)
        Dim node As SnapPoint
        Dim lineWall As Single = 5 / ScaleFactor
        Dim pts() As PointF
        Dim line1 As Pen
        Dim i As Integer

        ' Both a first node and an element in edit are required; without either, nothing is drawn.
        If ModelDesigner.Nodes.Count <= 0 OrElse ModelSelector.ElementInEdit Is Nothing Then Exit Sub

        ReDim pts(0 To ModelDesigner.Nodes.Count)

        For i = 0 To ModelDesigner.Nodes.Count - 1

            node = ModelDesigner.Nodes(i)
            pts(i) = node.Point.GetAsPointF
        Next

        node = ModelDesigner.SnapFounded

        pts(ModelDesigner.Nodes.Count) = node.Point.GetAsPointF

        line1 = New Pen(Brushes.Red, lineWall)

        gr.DrawPolygon(line1, pts)

        pts = Nothing
    End Sub

    ''' <summary>
    ''' Wall-view column preview. The cursor's x is aligned to the first node to form a vertical
    ''' axis. A rectangle as wide as the section's B is drawn around that axis, split left and right
    ''' by plumbing, together with the black axis line.
    ''' </summary>
    Private Shared Sub DrawColumnInDrawing(gr As Graphics, ScaleFactor As Single, Format As FrameTemplate, Plumbing As TDBDrawingTool.PlumbingType)
        Dim node As SnapPoint
        Dim lineWall As Single = 5 / ScaleFactor
        Dim pts() As PointF
        Dim linePoints() As PointF
        Dim snap1 As SnapPoint
        Dim i As Integer
        Dim line1, line2 As Pen
        Dim BPlanThickness As Single
        Dim versoreSnap_Direz As Vector2F
        Dim versorePerp_VersoreSnap_Direz As Vector2F
        Dim baseLeft As Single
        Dim baseRight As Single
        Dim section As _3DMCore.Section

        ' Nothing is drawn before the first click.
        If ModelDesigner.Nodes.Count <= 0 Then Exit Sub

        ReDim pts(0 To 3)

        For i = 0 To ModelDesigner.Nodes.Count - 1
            node = ModelDesigner.Nodes(i)
            pts(i) = node.Point.GetAsPointF
        Next

        snap1 = ModelDesigner.SnapFounded
        ' Forcing the cursor's x to the first node's x keeps the axis line vertical whatever the
        ' horizontal mouse offset is.
        snap1.Point.x = ModelDesigner.Nodes(0).Point.x

        ' The direction always points from the lower point to the upper one. This keeps the left
        ' and right sides from swapping when the user drags below the first node.
        If snap1.Point.y >= ModelDesigner.Nodes(0).Point.y Then
            versoreSnap_Direz = snap1.Point.GetAsVector2F.Subtracted(ModelDesigner.Nodes(0).Point.GetAsVector2F) 'versore snap direzione
        Else
            versoreSnap_Direz = ModelDesigner.Nodes(0).Point.GetAsVector2F.Subtracted(snap1.Point.GetAsVector2F)
        End If

        versoreSnap_Direz.Normalize()

        versorePerp_VersoreSnap_Direz = versoreSnap_Direz.Perpendicular
        ' With no template or no section, the method returns before drawing anything, even the
        ' axis.
        If Format Is Nothing Then Exit Sub
        section = Format.GetSection()

        If section Is Nothing Then Exit Sub

        BPlanThickness = section.GetB()

        baseLeft = 0
        baseRight = 0

        'definisco il valore della base posizionata a sinistra e a destra
        Dim snapVector As Vector2F = ModelDesigner.SnapFounded.Point.GetAsVector2F
        ReDim linePoints(0 To 1)

        linePoints(0) = New PointF(ModelDesigner.Nodes(0).Point.x, ModelDesigner.Nodes(0).Point.y)

        linePoints(1) = New PointF(snap1.Point.x, snap1.Point.y)

        ' Fills baseLeft and baseRight, both reset to 0 just above, as the parts of B on each side
        ' of the axis for the chosen plumbing.
        GFrameOperations.GetBaseFromPlumbingWB(Plumbing, BPlanThickness, baseLeft, baseRight)

        ' The corners are the two ends of the axis pushed by -baseLeft and +baseRight along the
        ' unit normal. The top pair is taken from SnapFounded's point.
        pts(0) = ModelDesigner.Nodes(0).Point.GetAsVector2F.Subtracted(versorePerp_VersoreSnap_Direz.MultipliedBy(baseLeft)).GetAsPointF
        pts(1) = ModelDesigner.Nodes(0).Point.GetAsVector2F.Summed(versorePerp_VersoreSnap_Direz.MultipliedBy(baseRight)).GetAsPointF
        pts(2) = snapVector.Summed(versorePerp_VersoreSnap_Direz.MultipliedBy(baseRight)).GetAsPointF
        pts(3) = snapVector.Subtracted(versorePerp_VersoreSnap_Direz.MultipliedBy(baseLeft)).GetAsPointF

        line1 = New Pen(Brushes.Red, lineWall)
        line2 = New Pen(Brushes.Black, lineWall)

        ' The red outline is drawn first and the black axis line over it.
        gr.DrawPolygon(line1, pts)
        gr.DrawLine(line2, linePoints(0), linePoints(1))

        pts = Nothing
    End Sub

    ''' <summary>
    ''' Axis-aligned rectangle preview between the first node and the cursor. In DesignRectangle it
    ''' also shows a wall band as thick as the WallTemplate, placed by plumbing, and the outer face
    ''' line. Other modes get a plain red outline.
    ''' </summary>
    Private Shared Sub DrawPlanLineRectangle(gr As Graphics, ScaleFactor As Single, modeofuse As ModeOfUseEnum, ParamArray p() As Object)
        Dim node As SnapPoint
        Dim lineWall As Single = 5 / ScaleFactor
        Dim dimensioni As Single = 10 / ScaleFactor
        Dim pts() As PointF
        Dim snap1 As SnapPoint
        Dim line1 As Pen
        Dim dx, dy As Single
        Dim i As Integer
        Dim planRect, Pl As PointF()

        If ModelDesigner.Nodes.Count <= 0 Then Exit Sub

        ReDim pts(0 To ModelDesigner.Nodes.Count)

        For i = 0 To ModelDesigner.Nodes.Count - 1

            node = ModelDesigner.Nodes(i)
            pts(i) = node.Point.GetAsPointF
        Next

        snap1 = ModelDesigner.SnapFounded

        pts(ModelDesigner.Nodes.Count) = snap1.Point.GetAsPointF

        line1 = New Pen(Brushes.Red, lineWall)

        ' dx and dy are computed but not used afterwards; the rectangle comes only from the corner
        ' points below.
        dx = Math.Abs(snap1.Point.x - pts(0).X)
        dy = Math.Abs(snap1.Point.y - pts(0).Y)
        ' The corners are the node, the node with the cursor's y, the cursor, and the cursor with
        ' the node's y. For example, a node at 0,0 and the cursor at 4,3 give 0,0 / 0,3 / 4,3 /
        ' 4,0.
        ReDim planRect(0 To 3)
        ReDim Pl(0 To 3)
        planRect(0) = pts(0)
        planRect(1) = pts(0)
        planRect(1).Y = snap1.Point.y
        planRect(2) = snap1.Point.GetAsPointF()
        planRect(3) = snap1.Point.GetAsPointF
        planRect(3).Y = pts(0).Y
        If modeofuse = ModeOfUseEnum.DesignRectangle Then
            Dim penZ As New Pen(Brushes.Gray, 1 / ScaleFactor)
            Dim penAssi As New Pen(Brushes.Gray, lineWall)
            Dim sbZ As New Pen(Color.FromArgb(60, Color.Gray), 1)

            ' bpoints holds the four corners so the offsets below can pick them through GetMinMin,
            ' GetMinMax, GetMaxMax and GetMaxMin. With a positive offset, each of those corners
            ' moves away from the rectangle's centre in x and y.
            Dim bpoints As New TDBPointCollection
            For i = 0 To 3
                bpoints.Add(New TDBPoint(planRect(i).X, planRect(i).Y, 0, False))
            Next

            ' p(0) must be a WallTemplate and p(1) the plumbing value. A wrong type raises inside
            ' the caller's Try.
            Dim spessore As Single = CType(p(0), WallTemplate).Thickness
            Dim piano As TDBDrawingTool.PlumbingType = CInt(p(1))
            ' This pen strokes a band as wide as the wall, in model units, centred on whatever
            ' polygon it draws.
            sbZ.Width = spessore
            ' RightOrExternal negates the thickness, so the band centre sits half a thickness
            ' inside the axis and the band spans from the axis inward. LeftOrInternal keeps it
            ' positive, so the band spans outward. For example, a thickness of 0.3 fills 0 to 0.3
            ' inside or 0 to 0.3 outside the axis rectangle.
            Select Case piano
                Case TDBDrawingTool.PlumbingType.RightOrExternal
                    spessore *= -1
                    gr.DrawPolygon(penAssi, planRect)
                    Pl(0) = New PointF(bpoints.GetMinMin().x - spessore / 2, bpoints.GetMinMin().y - spessore / 2)
                    Pl(1) = New PointF(bpoints.GetMinMax().x - spessore / 2, bpoints.GetMinMax().y + spessore / 2)
                    Pl(2) = New PointF(bpoints.GetMaxMax().x + spessore / 2, bpoints.GetMaxMax().y + spessore / 2)
                    Pl(3) = New PointF(bpoints.GetMaxMin().x + spessore / 2, bpoints.GetMaxMin().y - spessore / 2)
                    gr.DrawPolygon(sbZ, Pl)

                Case TDBDrawingTool.PlumbingType.LeftOrInternal

                    gr.DrawPolygon(penAssi, planRect)
                    Pl(0) = New PointF(bpoints.GetMinMin().x - spessore / 2, bpoints.GetMinMin().y - spessore / 2)
                    Pl(1) = New PointF(bpoints.GetMinMax().x - spessore / 2, bpoints.GetMinMax().y + spessore / 2)
                    Pl(2) = New PointF(bpoints.GetMaxMax().x + spessore / 2, bpoints.GetMaxMax().y + spessore / 2)
                    Pl(3) = New PointF(bpoints.GetMaxMin().x + spessore / 2, bpoints.GetMaxMin().y - spessore / 2)
                    gr.DrawPolygon(sbZ, Pl)
                ' Middle strokes the band on the axis itself, so it extends half a thickness each
                ' way. It then draws the outer face at +half, and the shared step after the Select
                ' draws the inner face at -half.
                Case TDBDrawingTool.PlumbingType.Middle
                    gr.DrawPolygon(penAssi, planRect)
                    gr.DrawPolygon(sbZ, planRect)

                    ' spessore = CSng(spessore * 0.5) sets half the thickness. Through the end of
                    ' Middle its sign is flipped, so the shared face drawing after the Select
                    ' produces the opposite side.
                    spessore = CSng(spessore * 0.5)

                    planRect(0) = New PointF(bpoints.GetMinMin().x - spessore, bpoints.GetMinMin().y - spessore)
                    planRect(1) = New PointF(bpoints.GetMinMax().x - spessore, bpoints.GetMinMax().y + spessore)
                    planRect(2) = New PointF(bpoints.GetMaxMax().x + spessore, bpoints.GetMaxMax().y + spessore)
                    planRect(3) = New PointF(bpoints.GetMaxMin().x + spessore, bpoints.GetMaxMin().y - spessore)
                    gr.DrawPolygon(penZ, planRect)
                    spessore *= -1
            End Select

            ' This shared step draws the far face using the spessore left by the chosen case. That
            ' is -t for RightOrExternal, +t for LeftOrInternal, and -t/2 for Middle. With t 0.3
            ' the faces end up 0.3 inside, 0.3 outside, or 0.15 either side of the axis.
            planRect(0) = New PointF(bpoints.GetMinMin().x - spessore, bpoints.GetMinMin().y - spessore)
            planRect(1) = New PointF(bpoints.GetMinMax().x - spessore, bpoints.GetMinMax().y + spessore)
            planRect(2) = New PointF(bpoints.GetMaxMax().x + spessore, bpoints.GetMaxMax().y + spessore)
            planRect(3) = New PointF(bpoints.GetMaxMin().x + spessore, bpoints.GetMaxMin().y - spessore)
            gr.DrawPolygon(penZ, planRect)
        Else
            gr.DrawPolygon(line1, planRect)
        End If

        pts = Nothing
        planRect = Nothing
    End Sub

    ''' <summary>
    ''' Draws a red axis-aligned rectangle from the first node to the cursor, the same shape as
    ''' DrawRegionOrTraceWB.
    ''' </summary>
    Private Shared Sub DrawReinforcementDamage(gr As Graphics, ScaleFactor As Single)
        Dim node As SnapPoint
        Dim lineWall As Single = 5 / ScaleFactor
        Dim pts() As PointF
        Dim snap1 As SnapPoint
        Dim line1 As Pen
        Dim dx, dy As Single
        Dim i As Integer
        Dim planRect() As PointF

        ' Nothing is drawn before the first click.
        If ModelDesigner.Nodes.Count <= 0 Then Exit Sub

        ReDim pts(0 To ModelDesigner.Nodes.Count)

        For i = 0 To ModelDesigner.Nodes.Count - 1

            node = ModelDesigner.Nodes(i)
            pts(i) = node.Point.GetAsPointF
        Next

        snap1 = ModelDesigner.SnapFounded

        pts(ModelDesigner.Nodes.Count) = snap1.Point.GetAsPointF

        line1 = New Pen(Brushes.Red, lineWall)

        dx = Math.Abs(snap1.Point.x - pts(0).X)
        dy = Math.Abs(snap1.Point.y - pts(0).Y)
        ReDim planRect(0 To 3)
        planRect(0) = pts(0)
        planRect(1) = pts(0)
        planRect(1).Y = snap1.Point.y
        planRect(2) = snap1.Point.GetAsPointF()
        planRect(3) = snap1.Point.GetAsPointF
        planRect(3).Y = pts(0).Y

        gr.DrawPolygon(line1, planRect)

        pts = Nothing
        planRect = Nothing
    End Sub

    ''' <summary>
    ''' Draws a red axis-aligned rectangle from the first node to the cursor. It is the wall-view
    ''' preview for point loads, openings, reinforcement damage and traces.
    ''' </summary>
    Private Shared Sub DrawRegionOrTraceWB(gr As Graphics, ScaleFactor As Single)
        Dim node As SnapPoint
        Dim lineWall As Single = 5 / ScaleFactor
        Dim dimensioni As Single = 10 / ScaleFactor
        Dim pts() As PointF
        Dim snap1 As SnapPoint
        Dim line1 As Pen
        Dim dx, dy As Single
        Dim i As Integer
        Dim planRect() As PointF

        If ModelDesigner.Nodes.Count <= 0 Then Exit Sub

        ReDim pts(0 To ModelDesigner.Nodes.Count)

        For i = 0 To ModelDesigner.Nodes.Count - 1

            node = ModelDesigner.Nodes(i)
            pts(i) = node.Point.GetAsPointF
        Next

        snap1 = ModelDesigner.SnapFounded

        pts(ModelDesigner.Nodes.Count) = snap1.Point.GetAsPointF

        line1 = New Pen(Brushes.Red, lineWall)

        dx = Math.Abs(snap1.Point.x - pts(0).X)
        dy = Math.Abs(snap1.Point.y - pts(0).Y)
        ReDim planRect(0 To 3)
        ' The corners go node, node with the cursor's y, cursor, cursor with the node's y.
        ' Dragging in any direction therefore still gives a closed rectangle.
        planRect(0) = pts(0)
        planRect(1) = pts(0)
        planRect(1).Y = snap1.Point.y
        planRect(2) = snap1.Point.GetAsPointF()
        planRect(3) = snap1.Point.GetAsPointF
        planRect(3).Y = pts(0).Y
        gr.DrawPolygon(line1, planRect)
        pts = Nothing
        planRect = Nothing
    End Sub

    ''' <summary>
    ''' Preview for stretching a two-point element. The end that lies on the first clicked node,
    ''' within MinTolerance, follows the cursor while the other end stays fixed. Edit handles are
    ''' drawn at both ends.
    ''' </summary>
    Private Shared Sub DrawEditLineInDrawing(gr As Graphics, ScaleFactor As Single,
                                             ByRef prefilterContext As BaseMain.PreFilterContextEnum,
                                             Optional ByVal selectedWall As Wall = Nothing)

        Dim obj As Object
        Dim lineWall As Single = 5 / ScaleFactor
        Dim dimensioni As Single = 10 / ScaleFactor
        Dim editHotPoint As List(Of PointF)

        If ModelDesigner.Nodes.Count <= 0 OrElse ModelSelector.ElementInEdit Is Nothing Then Exit Sub

        obj = ModelSelector.ElementInEdit

        ' A geometry region takes its wall from its own trace, found by late binding. Every other
        ' element uses the wall passed in.
        If TypeOf (obj) Is TDBGeometryRegion Then
            editHotPoint = ModelOperations.GetEditHotPoint(obj, obj.Trace.wall, prefilterContext)
        Else
            editHotPoint = ModelOperations.GetEditHotPoint(obj, selectedWall, prefilterContext)
        End If

        ' Only elements with exactly two hot points get a preview; every other count draws
        ' nothing.
        If editHotPoint.Count = 2 Then

            Dim line1 = New Pen(Brushes.Red, lineWall)
            Dim pointEditRegion() As PointF
            Dim snapVector As PointF = ModelDesigner.SnapFounded.Point.GetAsPointF

            pointEditRegion = New PointF(1) {}

            Dim nodo0 As New TDBPoint(editHotPoint(0).X, editHotPoint(0).Y, 0, False)
            Dim nodo1 As New TDBPoint(editHotPoint(1).X, editHotPoint(1).Y, 0, False)

            ' For example, with hot points 0,0 and 5,0, a click at 0,0 and the cursor at 1,2, the
            ' line drawn runs from 1,2 to 5,0.
            If nodo0.IsCoincidentWith(ModelDesigner.Nodes(0).Point, ModelElementFinder.MinTolerance) Then
                pointEditRegion(0) = snapVector
                pointEditRegion(1).X = nodo1.x
                pointEditRegion(1).Y = nodo1.y
            End If

            If nodo1.IsCoincidentWith(ModelDesigner.Nodes(0).Point, ModelElementFinder.MinTolerance) Then
                pointEditRegion(0).X = nodo0.x
                pointEditRegion(0).Y = nodo0.y
                pointEditRegion(1) = snapVector
            End If

            gr.DrawPolygon(line1, pointEditRegion)

            For index As Integer = 0 To pointEditRegion.Count - 1
                DrawEditPoint(gr, New TDBPoint(pointEditRegion(index)), ScaleFactor)
            Next

            pointEditRegion = Nothing
            nodo0 = Nothing
            nodo1 = Nothing
            editHotPoint = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Preview for stretching a four-corner rectangle. The corner on the first clicked node moves
    ''' to the cursor, and its two neighbours copy the cursor's y or x so the shape stays
    ''' axis-aligned. The opposite corner stays fixed. The updates assume the edges 0–1 and 2–3 are
    ''' horizontal and 1–2 and 3–0 are vertical.
    ''' </summary>
    Private Shared Sub DrawEditRectInDrawing(gr As Graphics, ScaleFactor As Single, ByRef prefilterContext As BaseMain.PreFilterContextEnum)
        Dim obj As Object
        Dim lineWall As Single = 5 / ScaleFactor
        Dim dimensioni As Single = 10 / ScaleFactor
        Dim editHotPoint As List(Of PointF)

        If ModelDesigner.Nodes.Count <= 0 OrElse ModelSelector.ElementInEdit Is Nothing Then Exit Sub

        obj = ModelSelector.ElementInEdit
        Dim wall As Wall = Nothing
        ' trace is read by late binding. An element without a trace is looked up with no wall.
        If obj.trace IsNot Nothing Then
            wall = obj.trace.wall
        End If
        editHotPoint = ModelOperations.GetEditHotPoint(obj, wall, prefilterContext)

        ' Only elements with exactly four hot points get this preview.
        If editHotPoint.Count = 4 Then
            Dim line1 = New Pen(Brushes.Red, lineWall)
            Dim linea = New Pen(Brushes.White, lineWall / 4)
            Dim pointEditRegion(editHotPoint.Count - 1) As PointF


            Dim nodo0 As New TDBPoint(editHotPoint(0).X, editHotPoint(0).Y, 0, False)
            Dim nodo1 As New TDBPoint(editHotPoint(1).X, editHotPoint(1).Y, 0, False)
            Dim nodo2 As New TDBPoint(editHotPoint(2).X, editHotPoint(2).Y, 0, False)
            Dim nodo3 As New TDBPoint(editHotPoint(3).X, editHotPoint(3).Y, 0, False)
            Dim snapVector As PointF = ModelDesigner.SnapFounded.Point.GetAsPointF

            ' For example, corners 0,0 / 4,0 / 4,3 / 0,3 with corner 0 dragged to 1,1 give 1,1 /
            ' 4,1 / 4,3 / 1,3.
            If nodo0.IsCoincidentWith(ModelDesigner.Nodes(0).Point, ModelElementFinder.MinTolerance) Then
                pointEditRegion(0) = snapVector
                pointEditRegion(1).X = nodo1.x
                pointEditRegion(1).Y = snapVector.Y
                pointEditRegion(2).X = nodo2.x
                pointEditRegion(2).Y = nodo2.y
                pointEditRegion(3).X = snapVector.X
                pointEditRegion(3).Y = nodo3.y
            End If

            If nodo1.IsCoincidentWith(ModelDesigner.Nodes(0).Point, ModelElementFinder.MinTolerance) Then
                pointEditRegion(0).X = nodo0.x
                pointEditRegion(0).Y = snapVector.Y
                pointEditRegion(1) = snapVector
                pointEditRegion(2).X = snapVector.X
                pointEditRegion(2).Y = nodo2.y
                pointEditRegion(3).X = nodo3.x
                pointEditRegion(3).Y = nodo3.y
            End If

            If nodo2.IsCoincidentWith(ModelDesigner.Nodes(0).Point, ModelElementFinder.MinTolerance) Then
                pointEditRegion(0).X = nodo0.x
                pointEditRegion(0).Y = nodo0.y
                pointEditRegion(1).X = snapVector.X
                pointEditRegion(1).Y = nodo1.y
                pointEditRegion(2) = snapVector
                pointEditRegion(3).X = nodo3.x
                pointEditRegion(3).Y = snapVector.Y
            End If

            If nodo3.IsCoincidentWith(ModelDesigner.Nodes(0).Point, ModelElementFinder.MinTolerance) Then
                pointEditRegion(0).X = snapVector.X
                pointEditRegion(0).Y = nodo0.y
                pointEditRegion(1).X = nodo1.x
                pointEditRegion(1).Y = nodo1.y
                pointEditRegion(2).X = nodo2.x
                pointEditRegion(2).Y = snapVector.Y
                pointEditRegion(3) = snapVector
            End If

            ' The wide red stroke, then a white stroke a quarter as wide, give a two-tone outline
            ' that stands out on both dark and light fills.
            gr.DrawPolygon(line1, pointEditRegion)
            gr.DrawPolygon(linea, pointEditRegion)

            pointEditRegion = Nothing
            nodo0 = Nothing
            nodo1 = Nothing
            nodo2 = Nothing
            nodo3 = Nothing
            editHotPoint = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Preview for stretching a polygon with any number of hot points. Each hot point lying on the
    ''' first clicked node, within MinTolerance, is replaced by the cursor; the rest stay put.
    ''' </summary>
    Private Shared Sub DrawEditPolyInDrawing(gr As Graphics, ScaleFactor As Single, ByRef prefilterContext As BaseMain.PreFilterContextEnum)
        Dim obj As Object
        Dim lineWall As Single = 5 / ScaleFactor
        Dim dimensioni As Single = 10 / ScaleFactor
        Dim editHotPoint As List(Of PointF)

        If ModelDesigner.Nodes.Count <= 0 OrElse ModelSelector.ElementInEdit Is Nothing Then Exit Sub

        obj = ModelSelector.ElementInEdit

        Dim line1 = New Pen(Brushes.Red, lineWall)
        Dim linea = New Pen(Brushes.White, lineWall / 4)
        Dim trace As Wall = Nothing
        ' Elements lacking a trace member make late binding throw. The empty Catch turns that into
        ' a lookup with no wall.
        Try
            If obj.trace IsNot Nothing Then
                trace = obj.trace.wall
            End If
        Catch
        End Try

        If trace Is Nothing Then
            editHotPoint = ModelOperations.GetEditHotPoint(obj, Nothing, prefilterContext)
        Else
            editHotPoint = ModelOperations.GetEditHotPoint(obj, trace, prefilterContext)
        End If


        Dim nodes As New List(Of TDBPoint)
        Dim snapVector As PointF = ModelDesigner.SnapFounded.Point.GetAsPointF
        Dim edit As New List(Of PointF)

        For i As Integer = 0 To editHotPoint.Count - 1

            nodes.Add(New TDBPoint(editHotPoint(i).X, editHotPoint(i).Y, 0, False))
        Next

        ' More than one hot point can match the first node; every match moves to the cursor.
        For i As Integer = 0 To editHotPoint.Count - 1

            edit.Add(New PointF(nodes(i).x, nodes(i).y))

            If nodes(i).IsCoincidentWith(ModelDesigner.Nodes(0).Point, ModelElementFinder.MinTolerance) Then
                edit(i) = snapVector
            End If
        Next

        ' The same red-then-white two-tone outline as the rectangle preview.
        gr.DrawPolygon(line1, edit.ToArray)
        gr.DrawPolygon(linea, edit.ToArray)

        edit = Nothing
        nodes = Nothing
        editHotPoint = Nothing
    End Sub

    ''' <summary>
    ''' Move preview. If any hot point lies within 0.1 of the first clicked node, every hot point
    ''' shifts by the cursor minus that node; otherwise the element is drawn where it is. For
    ''' example, a node at 2,2 with the cursor at 3,5 shifts every point by 1,3.
    ''' </summary>
    Private Shared Sub DrawLine(gr As Graphics, ScaleFactor As Single,
                                ByRef prefilterContext As BaseMain.PreFilterContextEnum,
                                ByRef selectedWall As Wall)
        Dim obj As Object
        Dim lineWall As Single = 5 / ScaleFactor
        Dim dimensioni As Single = 10 / ScaleFactor
        Dim editHotPoint As List(Of PointF)

        If ModelDesigner.Nodes.Count <= 0 OrElse ModelSelector.ElementInEdit Is Nothing Then Exit Sub

        obj = ModelSelector.ElementInEdit

        editHotPoint = ModelOperations.GetEditHotPoint(obj, selectedWall, prefilterContext)

        Dim line1 = New Pen(Brushes.Red, lineWall)
        Dim pointEdit() As PointF
        Dim snapVector As PointF = ModelDesigner.SnapFounded.Point.GetAsPointF
        Dim isCoincidentNode As Boolean = False
        ReDim pointEdit(0 To editHotPoint.Count - 1)
        For index As Integer = 0 To editHotPoint.Count - 1
            Dim nodoPassato As New TDBPoint(editHotPoint(index).X, editHotPoint(index).Y, 0, False)
            ' The tolerance here is a fixed 0.1, not ModelElementFinder.MinTolerance as in the
            ' stretch previews.
            If nodoPassato.IsCoincidentWith(ModelDesigner.Nodes(0).Point, 0.1) Then
                isCoincidentNode = True
            End If
        Next
        If isCoincidentNode Then
            Dim dx As Single = (snapVector.X - ModelDesigner.Nodes(0).Point.x)
            Dim dy As Single = (snapVector.Y - ModelDesigner.Nodes(0).Point.y)
            For index As Integer = 0 To editHotPoint.Count - 1
                pointEdit(index).X = editHotPoint(index).X + dx
                pointEdit(index).Y = editHotPoint(index).Y + dy
            Next

        Else
            pointEdit = editHotPoint.ToArray()
        End If
        ' The outline is drawn first, then an edit handle at every moved point.
        gr.DrawPolygon(line1, pointEdit)

        For index As Integer = 0 To pointEdit.Count - 1
            DrawEditPoint(gr, New TDBPoint(pointEdit(index)), ScaleFactor)
        Next

        pointEdit = Nothing
        editHotPoint = Nothing
    End Sub

    ''' <summary>
    ''' Fills the ground as the band between model.BaseLevel and ViewingYMax across the visible
    ''' width. It is drawn only in the wall view.
    ''' </summary>
    Private Shared Sub DrawGround(gr As Graphics, ByRef model As _3DMCore.Model, PreFilterContext As BaseMain.PreFilterContextEnum, ScaleFactor As Single,
                                  ViewingXMin As Single, ViewingXMax As Single, ViewingYMin As Single, ViewingYMax As Single)
        Dim pontiTerra() As PointF
        Dim brushTerra As Brush

        If Not PreFilterContext = BaseMain.PreFilterContextEnum.WallBuild Then Exit Sub
        ReDim pontiTerra(0 To 3)

        'disegno terreno------------------------------------------------------------------------------------------------------
        brushTerra = Brushes.DarkKhaki

        ReDim pontiTerra(0 To 3)

        ' The band is stretched to the view edges so it always fills the whole visible width.
        pontiTerra(0) = (New PointF(ViewingXMin, model.BaseLevel))
        pontiTerra(1) = (New PointF(ViewingXMax, model.BaseLevel))
        pontiTerra(2) = (New PointF(ViewingXMax, ViewingYMax))
        pontiTerra(3) = (New PointF(ViewingXMin, ViewingYMax))
        gr.FillPolygon(brushTerra, pontiTerra)


    End Sub

    ''' <summary>
    ''' Fills the band between the elevation that Levels.GetMaxLevel returns and ViewingYMin, on the
    ''' opposite side of the view from the ground band. It is drawn only in the wall view.
    ''' </summary>
    Private Shared Sub DrawLimiteSuperiore(gr As Graphics, ByRef model As _3DMCore.Model, PreFilterContext As BaseMain.PreFilterContextEnum, ScaleFactor As Single,
                                  ViewingXMin As Single, ViewingXMax As Single, ViewingYMin As Single, ViewingYMax As Single)
        Dim pontiLS(0 To 3) As PointF
        Dim brushTerra = Brushes.LightGray
        Dim pontiTerra(0 To 3) As PointF

        If Not PreFilterContext = BaseMain.PreFilterContextEnum.WallBuild Then Exit Sub

        pontiTerra(0) = (New PointF(ViewingXMin, model.Levels.GetMaxLevel(model.BaseLevel)))
        pontiTerra(1) = (New PointF(ViewingXMax, model.Levels.GetMaxLevel(model.BaseLevel)))
        pontiTerra(2) = (New PointF(ViewingXMax, ViewingYMin))
        pontiTerra(3) = (New PointF(ViewingXMin, ViewingYMin))
        gr.FillPolygon(brushTerra, pontiTerra)
    End Sub


    ''' <summary>
    ''' Draws each entry of ModelSelector.ElementsSelectable highlighted, with the routine for its
    ''' type and view. Simple bodies, geometry regions and guide lines are handled; any other type
    ''' is skipped.
    ''' </summary>
    Private Shared Sub DrawElementSelectable(gr As Graphics,
                                              model As _3DMCore.Model,
                                              level As TDBFloorLevel,
                                              wall As Wall,
                                              PreFilterContext As BaseMain.PreFilterContextEnum,
                                              ScaleFactor As Single,
                                              ViewingXMin As Single,
                                              ViewingXMax As Single,
                                              ViewingYMin As Single,
                                              ViewingYMax As Single,
                                              colorCriteria As TDB.ColorCriteria)
        Dim i As Integer

        ' An empty selectable list draws nothing.
        If ModelSelector.ElementsSelectable.Count <= 0 Then Exit Sub

        For i = 0 To ModelSelector.ElementsSelectable.Count - 1

            If TypeOf (ModelSelector.ElementsSelectable(i)) Is _3DMCore.SimpleBody Then

                Select Case PreFilterContext

                    Case BaseMain.PreFilterContextEnum.PlanBuild

                        SimpleBodyOperations.DrawPB(gr, model, CType(ModelSelector.ElementsSelectable(i), _3DMCore.SimpleBody), True, ScaleFactor, colorCriteria)

                    Case BaseMain.PreFilterContextEnum.WallBuild

                        SimpleBodyOperations.DrawWB(gr, model, CType(ModelSelector.ElementsSelectable(i), _3DMCore.SimpleBody), True, ScaleFactor, wall, colorCriteria)
                End Select


            ElseIf TypeOf (ModelSelector.ElementsSelectable(i)) Is TDBGeometryRegion Then
                'vuol dire che siamo in creazione opening, si devono visualizzare tutte le aperture di area opening selezionabili piu la corrente 

                Select Case PreFilterContext

                    Case BaseMain.PreFilterContextEnum.PlanBuild

                        OpeningOperations.DrawPB(gr, model, CType(ModelSelector.ElementsSelectable(i), _3DMCore.TDBGeometryRegion), True, ScaleFactor, DrawLevelEnum.middle)

                    Case BaseMain.PreFilterContextEnum.WallBuild

                        OpeningOperations.DrawWB(gr, model, CType(ModelSelector.ElementsSelectable(i), _3DMCore.TDBGeometryRegion), True, ScaleFactor)
                End Select

            ElseIf TypeOf (ModelSelector.ElementsSelectable(i)) Is TDBGuideLine Then
                Select Case PreFilterContext
                    Case BaseMain.PreFilterContextEnum.PlanBuild
                        ' Guide lines use the same call in both views; only the element drawing
                        ' differs by view.
                        GuideLineOperations.Draw(gr,
                       CType(ModelSelector.ElementsSelectable(i), _3DMCore.TDBGuideLine),
                       True,
                       ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax, ScaleFactor)
                    Case BaseMain.PreFilterContextEnum.WallBuild
                        GuideLineOperations.Draw(gr,
                       CType(ModelSelector.ElementsSelectable(i), _3DMCore.TDBGuideLine),
                       True,
                       ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax, ScaleFactor)
                End Select

            End If
        Next
    End Sub

    ''' <summary>
    ''' Visualizza lo snap trovato
    ''' </summary>
    Private Shared Sub DrawSnap(gr As Graphics,
                                ScaleFactor As Single, PreFilterContext As BaseMain.PreFilterContextEnum)
        ' Each snap type has its own marker. PerpendicularPoint and any unlisted type draw nothing
        ' here.
        Select Case ModelDesigner.SnapFounded.SnapType

            Case BaseLyr.SnapTypeEnum.ENDPOINT
                DrawEndPointSnap(gr, ModelDesigner.SnapFounded.Point, ScaleFactor)

            Case BaseLyr.SnapTypeEnum.MidlePoint
                DrawMidlePointSnap(gr, ModelDesigner.SnapFounded.Point, ScaleFactor)
            Case BaseLyr.SnapTypeEnum.IntersectionPoint
                DrawIntersectionPointSnap(gr, ModelDesigner.SnapFounded.Point, ScaleFactor)

            Case BaseLyr.SnapTypeEnum.NEARPOINT
                DrawNearPointSnap(gr, ModelDesigner.SnapFounded.Point, ScaleFactor)

            Case BaseLyr.SnapTypeEnum.PerpendicularPoint

            Case BaseLyr.SnapTypeEnum.ORTHO
                DrawOrthoPointSnap(gr, ModelDesigner.SnapFounded.Point, ScaleFactor)

        End Select
    End Sub

    ''' <summary>
    ''' Draws a handle at every hot point of obj. Regions with FillRegular always get the default
    ''' 7-pixel blue handle. Other elements use the given size and brush, so a call passing 8 and
    ''' green gives 8-pixel green handles.
    ''' </summary>
    Private Shared Sub DrawEditPoints(gr As Graphics, ScaleFactor As Single, ByRef wall As Wall, ByRef obj As Object, ByRef PreFilterContext As BaseMain.PreFilterContextEnum, Optional ByVal dimension As Integer = 7, Optional ByVal color As Brush = Nothing)
        Dim editHotPoint As List(Of PointF)
        Dim region As TDBGeometryRegion

        editHotPoint = ModelOperations.GetEditHotPoint(obj, wall, PreFilterContext)

        ' A Nothing hot-point list draws nothing.
        If editHotPoint Is Nothing Then Exit Sub

        If TypeOf obj Is TDBGeometryRegion AndAlso CType(obj, TDBGeometryRegion).FillRegular Then
            region = CType(obj, TDBGeometryRegion)
        End If

        For index As Integer = 0 To editHotPoint.Count - 1

            If Not region Is Nothing Then

                DrawEditPoint(gr, New TDBPoint(editHotPoint(index)), ScaleFactor)

            Else
                If region Is Nothing Then
                    DrawEditPoint(gr, New TDBPoint(editHotPoint(index)), ScaleFactor, dimension, color)
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' Two filled squares: red with a half-size of 7 pixels, then white with a half-size of 3
    ''' pixels on top. The result looks like a thick red frame. At ScaleFactor 1 these are 14 and 6
    ''' units across.
    ''' </summary>
    Friend Shared Sub DrawEndPointSnap(gr As Graphics, p As TDBPoint, ScaleFactor As Single)
        Dim pts() As PointF
        Dim lineWall As Single = 7 / ScaleFactor
        Dim cothe As Integer
        Dim codePen As Brush

        ReDim pts(0 To 3)
        codePen = Brushes.Red

        For cothe = 0 To 1
            'condizioni
            If cothe = 1 Then
                lineWall = 3 / ScaleFactor
                codePen = Brushes.White
            End If

            pts(0).X = p.x - lineWall
            pts(0).Y = p.y - lineWall
            pts(1).X = p.x + lineWall
            pts(1).Y = p.y - lineWall
            pts(2).X = p.x + lineWall
            pts(2).Y = p.y + lineWall
            pts(3).X = p.x - lineWall
            pts(3).Y = p.y + lineWall

            gr.FillPolygon(codePen, pts)
        Next

        pts = Nothing
    End Sub

    ''' <summary>
    ''' Filled square centred on p with a half-size of dimension/ScaleFactor. With the defaults it
    ''' is blue and 14 pixels across. For example, dimension 7 at ScaleFactor 2 gives a 7-unit
    ''' square.
    ''' </summary>
    Friend Shared Sub DrawEditPoint(gr As Graphics, p As TDBPoint, ScaleFactor As Single, Optional ByVal dimension As Integer = 7, Optional ByVal color As Brush = Nothing)
        Dim pts() As PointF
        Dim lineWall As Single = dimension / ScaleFactor
        Dim codePen As Brush

        ReDim pts(0 To 3)
        If color Is Nothing Then
            codePen = Brushes.Blue
        Else
            codePen = color
        End If

        pts(0).X = p.x - lineWall
        pts(0).Y = p.y - lineWall
        pts(1).X = p.x + lineWall
        pts(1).Y = p.y - lineWall
        pts(2).X = p.x + lineWall
        pts(2).Y = p.y + lineWall
        pts(3).X = p.x - lineWall
        pts(3).Y = p.y + lineWall

        gr.FillPolygon(codePen, pts)

        pts = Nothing
    End Sub

    ''' <summary>
    ''' Red X with arm reach 7 pixels and stroke 5 pixels, then a white X with reach 5 and stroke 2
    ''' over it, giving a red-edged cross.
    ''' </summary>
    Private Shared Sub DrawIntersectionPointSnap(gr As Graphics, p As TDBPoint, ScaleFactor As Single)
        Dim pts() As PointF
        Dim lineWall As Single = 7 / ScaleFactor
        Dim lineSnap As Single = 5 / ScaleFactor

        Dim cothe As Integer
        Dim codePen As Brush

        ReDim pts(0 To 3)
        codePen = Brushes.Red

        For cothe = 0 To 1
            'condizioni
            If cothe = 1 Then
                lineWall = 5 / ScaleFactor
                lineSnap = 2 / ScaleFactor

                codePen = Brushes.White
            End If

            pts(0).X = p.x - lineWall
            pts(0).Y = p.y - lineWall
            pts(1).X = p.x + lineWall
            pts(1).Y = p.y - lineWall
            pts(2).X = p.x + lineWall
            pts(2).Y = p.y + lineWall
            pts(3).X = p.x - lineWall
            pts(3).Y = p.y + lineWall

            Dim line1 As New Pen(codePen, lineSnap)

            gr.DrawLine(line1, pts(0), pts(2))
            gr.DrawLine(line1, pts(1), pts(3))
        Next

        pts = Nothing
    End Sub

    ''' <summary>
    ''' Filled triangle with its base on y minus half-size, from x minus to x plus half-size, and
    ''' its tip at y plus half-size. It is drawn red at half-size 7 pixels, then white at 2.
    ''' </summary>
    Private Shared Sub DrawMidlePointSnap(gr As Graphics, p As TDBPoint, ScaleFactor As Single)
        Dim pts() As PointF
        Dim lineWall As Single = 7 / ScaleFactor
        Dim cothe As Integer
        Dim codePen As Brush

        ReDim pts(0 To 2)
        codePen = Brushes.Red

        For cothe = 0 To 1
            'condizioni
            If cothe = 1 Then
                lineWall = 2 / ScaleFactor

                codePen = Brushes.White
            End If

            pts(0).X = p.x - lineWall
            pts(0).Y = p.y - lineWall
            pts(1).X = p.x + lineWall
            pts(1).Y = p.y - lineWall
            pts(2).X = p.x
            pts(2).Y = p.y + lineWall
            gr.FillPolygon(codePen, pts)
        Next

        pts = Nothing
    End Sub

    ''' <summary>
    ''' Two red triangles share a tip at p, one with its base below and one above, forming an
    ''' hourglass 14 pixels across.
    ''' </summary>
    Private Shared Sub DrawNearPointSnap(gr As Graphics, p As TDBPoint, ScaleFactor As Single)
        Dim pts() As PointF
        Dim lineWall As Single = 7 / ScaleFactor
        Dim codePen As Brush

        ReDim pts(0 To 2)
        codePen = Brushes.Red

        pts(0).X = p.x - lineWall
        pts(0).Y = p.y - lineWall
        pts(1).X = p.x + lineWall
        pts(1).Y = p.y - lineWall
        pts(2).X = p.x
        pts(2).Y = p.y

        gr.FillPolygon(codePen, pts)

        ' Only the base corners change; pts(2) still holds p, so the second triangle meets the
        ' first at its tip.
        pts(0).X = p.x + lineWall
        pts(0).Y = p.y + lineWall
        pts(1).X = p.x - lineWall
        pts(1).Y = p.y + lineWall

        gr.FillPolygon(codePen, pts)

        pts = Nothing
    End Sub

    ''' <summary>
    ''' The hourglass marker plus a horizontal red bar through p. The bar reaches 1.4 × 6 = 8.4
    ''' pixels each side with a stroke of 3 pixels.
    ''' </summary>
    Friend Shared Sub DrawOrthoPointSnap(gr As Graphics, p As TDBPoint, ScaleFactor As Single)
        Dim pts() As PointF
        Dim lineWall As Single
        Dim line1 As Pen

        DrawNearPointSnap(gr, p, ScaleFactor)

        ReDim pts(0 To 3)

        lineWall = 6 / ScaleFactor

        line1 = New Pen(Brushes.Red, 3 / ScaleFactor)

        pts(0).X = CType(p.x - 1.4 * lineWall, Single)
        pts(0).Y = p.y
        pts(1).X = CType(p.x + 1.4 * lineWall, Single)
        pts(1).Y = p.y
        gr.DrawLine(line1, pts(0), pts(1))

        pts = Nothing
    End Sub

    ''' <summary>
    ''' A horizontal bar 14 pixels each side of p and a stroke from p to 28 pixels along y, both 5
    ''' pixels wide.
    ''' </summary>
    Friend Shared Sub DrawPerpendicularPointSnap(gr As Graphics, p As TDBPoint, ScaleFactor As Single)
        Dim pts() As PointF
        Dim lineWall As Single = 7 / ScaleFactor
        Dim pen1 As New Pen(Brushes.Red, 5 / ScaleFactor)

        ReDim pts(0 To 3)

        pts(0).X = p.x - 2 * lineWall
        pts(0).Y = p.y
        pts(1).X = p.x + 2 * lineWall
        pts(1).Y = p.y

        gr.DrawLine(pen1, pts(0), pts(1))

        pts(0).X = p.x
        pts(0).Y = p.y
        pts(3).X = p.x
        pts(3).Y = p.y + 4 * lineWall

        gr.DrawLine(pen1, pts(0), pts(3))
        pts = Nothing
    End Sub

    Private Shared Sub DrawGuideLines(gr As Graphics,
                                      model As _3DMCore.Model,
                                      ByRef level As TDBFloorLevel,
                                      ByRef wall As Wall,
                                      ScaleFactor As Single, PreFilterContext As BaseMain.PreFilterContextEnum,
                                      ViewingXMin As Single, ViewingXMax As Single, ViewingYMin As Single, ViewingYMax As Single)

        ' When guide lines are hidden, nothing is drawn in either view.
        If Not model.ShowGuideLines Then Exit Sub

        Select Case PreFilterContext
            Case BaseMain.PreFilterContextEnum.PlanBuild

                For Each o As TDBGuideLine In model.Elements.PBGuidelines

                    ' The level is compared by reference with Is, so a guide line matches only the
                    ' very same TDBFloorLevel object. A global line shows on every level.
                    If o.Level Is level Or o.GlobalLine Then
                        GuideLineOperations.Draw(gr, o, o.Highlighted, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax, ScaleFactor)
                    End If
                Next

                ' Axis guide lines use the same level filter but are never drawn highlighted.
                For Each o As TDBGuideLine In model.XGuideLines

                    If o.Level Is level Or o.GlobalLine Then
                        GuideLineOperations.Draw(gr, o, False, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax, ScaleFactor)
                    End If
                Next

                For Each o As TDBGuideLine In model.YGuideLines

                    If o.Level Is level Or o.GlobalLine Then
                        GuideLineOperations.Draw(gr, o, False, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax, ScaleFactor)
                    End If
                Next

            Case BaseMain.PreFilterContextEnum.WallBuild

                For Each o As TDBGuideLine In model.Elements.WBGuidelines

                    ' Is binds tighter than Not, and And binds tighter than Or. The test is
                    ' therefore: the line belongs to this wall and a wall exists, or the line is
                    ' global. With no wall, only global lines show.
                    If o.Wall Is wall And Not wall Is Nothing Or o.GlobalLine Then

                        GuideLineOperations.Draw(gr, o, o.Highlighted, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax, ScaleFactor)
                    End If
                Next

        End Select
    End Sub

    ''' <summary>
    ''' Wall view only, and only with a wall: draws the base level line, then one line per floor
    ''' level. The level argument is not read.
    ''' </summary>
    Private Shared Sub DrawLevels(gr As Graphics,
                                  model As _3DMCore.Model,
                                  level As Single,
                                  wall As Wall,
                                  ScaleFactor As Single, PreFilterContext As BaseMain.PreFilterContextEnum,
                                  ViewingXMin As Single,
                                  ViewingXMax As Single,
                                  ViewingYMin As Single,
                                  ViewingYMax As Single)


        Select Case PreFilterContext

            Case BaseMain.PreFilterContextEnum.WallBuild

                If Not wall Is Nothing Then
                    'draw base level
                    LevelOperations.DrawBaseLevel(gr, model, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax, ScaleFactor)
                End If

                For Each o As TDBFloorLevel In model.Levels

                    If Not wall Is Nothing Then
                        LevelOperations.Draw(gr, o, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax, ScaleFactor)
                    End If
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Plan view only. Walls are labelled when their Id is positive and entries of Telai when their
    ''' Id is negative. Id 0 is never labelled, and a Nothing Telai list is skipped.
    ''' </summary>
    Private Shared Sub DrawWallID(gr As Graphics,
                                  model As _3DMCore.Model,
                                  ScaleFactor As Single, PreFilterContext As BaseMain.PreFilterContextEnum, ViewingXMin As Single, ViewingXMax As Single,
                                  ViewingYMin As Single, ViewingYMax As Single)

        Select Case PreFilterContext

            Case BaseMain.PreFilterContextEnum.PlanBuild

                For Each o In model.Elements.Walls

                    If Not o Is Nothing Then
                        If o.Id > 0 Then
                            WallOperations.DrawWallIds(gr, o, ScaleFactor)
                        End If
                    End If
                Next

                If model.Elements.Telai IsNot Nothing Then
                    For Each o In model.Elements.Telai

                        If o IsNot Nothing Then
                            If o.Id < 0 Then
                                WallOperations.DrawWallIds(gr, o, ScaleFactor)
                            End If
                        End If
                    Next
                End If
        End Select
    End Sub

    ''' <summary>
    ''' level is an elevation. FindLevel turns it into an index, and an index out of range draws
    ''' nothing. In the wall view, a missing wall draws nothing.
    ''' </summary>
    Private Shared Sub DrawReferenceLines(gr As Graphics,
                                          model As _3DMCore.Model,
                                          ScaleFactor As Single, PreFilterContext As BaseMain.PreFilterContextEnum,
                                          level As Single,
                                          wall As Wall,
                                          ViewingXMax As Single,
                                          ViewingYMax As Single)

        ' Both views return at once when reference lines are hidden.
        If Not model.ShowRefLines Then Exit Sub

        Select Case PreFilterContext

            Case BaseMain.PreFilterContextEnum.PlanBuild

                Dim index As Integer = model.Levels.FindLevel(level, False)

                If index < 0 OrElse index >= model.Levels.Count Then

                    Exit Sub
                End If

                Dim LevelS = model.Levels.TDBFloorLevelCollection(index)

                If LevelS Is Nothing Then

                    Exit Sub
                End If

                'draw reference lines
                For Each o As TDBReferenceLine In LevelS.ReferenceLines

                    ReferenceLineOperations.Draw(gr, o, ScaleFactor, ViewingXMax, ViewingYMax)
                Next

            Case BaseMain.PreFilterContextEnum.WallBuild

                ' A wall whose ReferenceLines list is Nothing also draws nothing.
                If wall Is Nothing OrElse wall.ReferenceLines Is Nothing Then

                    Exit Sub
                End If

                'draw reference lines
                For Each o As TDBReferenceLine In wall.ReferenceLines

                    ReferenceLineOperations.Draw(gr, o, ScaleFactor, ViewingXMax, ViewingYMax)
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Draws the regular layers. In plan view the current level's foundations, traces, frames and
    ''' slabs come first, then the same layers classified down, then corners. Items drawn later
    ''' cover earlier ones. In wall view it draws the wall's traces, regions, foundations, openings
    ''' and reinforcements, plus an optional mesh debug overlay.
    ''' </summary>
    Private Shared Sub DrawTracesAndOpeningsAndLineFoundations(ByRef gr As Graphics,
                                                              ByRef model As _3DMCore.Model,
                                                              ScaleFactor As Single,
                                                              ViewingXMin As Single, ViewingXMax As Single, ViewingYMin As Single,
                                                              ViewingYMax As Single, PreFilterContext As BaseMain.PreFilterContextEnum,
                                                              level As Single,
                                                              ByRef wall As Wall,
                                                              ShowLevels As Boolean,
                                                              colorCriteria As TDB.ColorCriteria,
                                                              Optional drawunderLevel As Boolean = False)

        Select Case PreFilterContext

            Case BaseMain.PreFilterContextEnum.PlanBuild
                'draw Traccia della fondazioni al tratto corrente
                'aggiorna la lista degli elementi selezionabili, lineeFondazione,lineeTratto (lineeSx,Dx e assi),lineedestinazione (assi e fori), bodyposati,traccia e apertura della parete corrente
                'draw foundationlines
                If model.ShowFondazioni Then
                    ' Foundations classified middle come first, so the down pass and the later
                    ' layers cover them.
                    LineFoundationOperations.Draw(gr, model, level, ScaleFactor, PreFilterContext, DrawLevelEnum.middle, colorCriteria, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax)
                End If

                If model.ShowLineeDiPianta Then
                    'draw traces
                    TraceOperations.DrawTrace(gr, model, ScaleFactor, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax, PreFilterContext, drawunderLevel, DrawLevelEnum.middle, ShowLevels, colorCriteria:=colorCriteria)
                End If

                'draw frame
                GFrameOperations.Draw(gr, model, wall, ScaleFactor, PreFilterContext, level, DrawLevelEnum.middle, drawunderLevel, ShowLevels, colorCriteria, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax)

                ' Slabs are drawn after the frames of the current level and before any down layer.
                If model.ShowSolai Then
                    'draw simplebody
                    DrawSimpleBody(gr, model, ScaleFactor, PreFilterContext, level, wall, colorCriteria, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax)
                End If

                'draw Traccia della fondazioni al tratto subposto
                If model.ShowFondazioni Then
                    LineFoundationOperations.Draw(gr, model, level, ScaleFactor, PreFilterContext, DrawLevelEnum.down, colorCriteria, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax)
                End If

                '30/07/2012
                If model.ShowLineeDiPianta Then
                    'draw traces
                    TraceOperations.DrawTrace(gr, model, ScaleFactor, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax, PreFilterContext, drawunderLevel, DrawLevelEnum.down, ShowLevels, colorCriteria)
                End If

                If model.ShowLineeDiPianta Then
                    'draw trace opening (sottolevel)
                    For Each o As _3DMCore.Wall In model.Elements.Walls

                        ' Only walls with a positive Id carry traces whose openings are drawn
                        ' here.
                        If (o.Id > 0) Then

                            For Each t As _3DMCore.Trace In CType(o, Surface).Traces

                                ' Traces outside the visible rectangle are skipped before any work
                                ' on their openings.
                                If TraceOperations.CheckInclusionInView(t, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax) Then
                                    '28-03-2018
                                    Dim dy As Single = (model.DrawLevel)
                                    Dim cl As Boolean = False
                                    ' obtainLevel classifies each trace against model.DrawLevel.
                                    ' Only traces classified down get their openings drawn in this
                                    ' pass.
                                    Dim objlevel As DrawLevelEnum = TraceOperations.obtainLevel(t, dy, cl)

                                    If objlevel = DrawLevelEnum.down Then
                                        If drawunderLevel Or objlevel = DrawLevelEnum.down Then
                                            OpeningOperations.Draw(gr, model, t, ScaleFactor, PreFilterContext, DrawLevelEnum.down)
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    Next
                End If

                'draw frame
                GFrameOperations.Draw(gr, model, wall, ScaleFactor, PreFilterContext, level, DrawLevelEnum.down, drawunderLevel, ShowLevels, colorCriteria, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax)

                ' Corners are the last plan layer, so they sit over every trace and frame.
                If model.ShowAmmorsamenti Then
                    'draw corners
                    CornerOperations.Draw(gr, model, ScaleFactor, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax)
                End If

            ' Every step below needs the wall, so a missing wall leaves the wall view without
            ' traces, openings or foundations.
            Case BaseMain.PreFilterContextEnum.WallBuild
                'draw traces openings and reinforcementDamage 

                If wall Is Nothing Then Exit Sub
                '30 - 07 - 2012
                For Each o As _3DMCore.Trace In CType(wall, Surface).Traces

                    If model.ShowLineeDiPianta Then
                        'draw traces
                        TraceOperations.Draw(gr, model, o, ScaleFactor, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax, PreFilterContext, DrawLevelEnum.middle, colorCriteria:=colorCriteria)
                        'draw region
                        RegionOperations.Draw(gr, model, o, ScaleFactor, PreFilterContext, colorCriteria:=colorCriteria)

                    End If

                    If model.ShowFondazioni Then
                        ' A trace without a foundation is skipped even when foundations are shown.
                        If o.Foundation IsNot Nothing Then
                            'draw linefoundation
                            LineFoundationOperations.DrawWB(gr, model, o, o.Foundation.Highlighted, ScaleFactor, colorCriteria:=colorCriteria)
                        End If
                    End If
                Next

                If model.ShowLineeDiPianta Then

                    For Each o As _3DMCore.Trace In CType(wall, Surface).Traces

                        'definizione della parola chiave rinforzo Wn
                        ReinforceDamageOperations.Draw(gr, model, o, ScaleFactor, PreFilterContext)

                        'definizione della parola chiave apertura Wn
                        OpeningOperations.Draw(gr, model, o, ScaleFactor, PreFilterContext, DrawLevelEnum.None)

                        RegionOperations.DrawPointDisp(gr, model, o, ScaleFactor, PreFilterContext)
                    Next
                End If

                ' Element groups are drawn here only when the wall's AutomaticGroups flag is off.
                If Not CType(wall, Surface).AutomaticGroups Then
                    'draw elementgroup
                    DrawElementGroup(gr, model, wall, ScaleFactor)
                End If

                'draw frame
                GFrameOperations.Draw(gr, model, wall, ScaleFactor, PreFilterContext, level, DrawLevelEnum.down, drawunderLevel, ShowLevels, colorCriteria, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax)

                'draw Traccia della fondazione al tratto corrente
                If model.ShowFondazioni Then

                    ' One call is made for each point foundation whose first node lies inside the
                    ' wall. The call receives the wall and level, not the foundation.
                    For Each o As PointFoundation In model.Elements.PointFoundations

                        If CType(wall, Surface).Contains(o.Node(0)) Then

                            'draw linefoundation
                            PointFoundationOperations.Draw(gr, model, wall, level, ScaleFactor, PreFilterContext)
                        End If
                    Next
                End If

                If model.ShowLineeDiPianta Then
                    ' Intersecting walls are added only when the underlayer is requested.
                    If drawunderLevel Then WallOperations.DrawIntersectingWalls(gr, wall)
                End If

                'disegno i nodi della mesh
                If ModelMesher.showNodiText Then
                    If ModelMesher.nodiShared IsNot Nothing Then
                        For i As Integer = 0 To ModelMesher.nodiShared.Count - 1

                            DrawString(gr, i.ToString, ModelMesher.nodiShared(i).x, ModelMesher.nodiShared(i).y, Brushes.Black)
                        Next
                    End If

                    If ModelMesher.orizzontaliShared IsNot Nothing Then
                        For i As Integer = 0 To ModelMesher.orizzontaliShared.Count - 1
                            Dim t = ModelMesher.orizzontaliShared(i)
                            DrawLine(gr, Pens.Red, ModelMesher.nodiShared(t.NodeI), ModelMesher.nodiShared(t.NodeJ))
                            Dim centX As Single = (ModelMesher.nodiShared(t.NodeI).x + ModelMesher.nodiShared(t.NodeJ).x) * 0.5
                            Dim centy As Single = (ModelMesher.nodiShared(t.NodeI).y + ModelMesher.nodiShared(t.NodeJ).y) * 0.5

                            DrawString(gr, "o(" + i.ToString + ")", centX, centy, Brushes.Red)
                        Next
                    End If

                    If ModelMesher.verticaliShared IsNot Nothing Then
                        For i As Integer = 0 To ModelMesher.verticaliShared.Count - 1
                            Dim t = ModelMesher.verticaliShared(i)
                            DrawLine(gr, Pens.Blue, ModelMesher.nodiShared(t.NodeI), ModelMesher.nodiShared(t.NodeJ))
                            Dim centX As Single = (ModelMesher.nodiShared(t.NodeI).x + ModelMesher.nodiShared(t.NodeJ).x) * 0.5
                            Dim centy As Single = (ModelMesher.nodiShared(t.NodeI).y + ModelMesher.nodiShared(t.NodeJ).y) * 0.5

                            DrawString(gr, "v(" + i.ToString + ")", centX, centy, Brushes.Blue)
                        Next
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Draws every panel of the wall. It needs a wall and ShowLineeDiPianta on.
    ''' </summary>
    Private Shared Sub DrawPanel(ByRef gr As Graphics,
                               ByRef model As _3DMCore.Model,
                               ScaleFactor As Single, ViewingXMin As Single, ViewingXMax As Single, ViewingYMin As Single,
                               ViewingYMax As Single, PreFilterContext As BaseMain.PreFilterContextEnum,
                               level As Single,
                               ByRef wall As Wall,
                               showId As Boolean)

        If wall Is Nothing Then Exit Sub
        If Not model.ShowLineeDiPianta Then Exit Sub

        'draw panel
        For Each o As _3DMCore.Panel In CType(wall, Surface).Elements.Panels

            PanelOperations.Draw(gr, model, o, ScaleFactor, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax, PreFilterContext, showId)
        Next
    End Sub
    ''' <summary>
    ''' Draws the wall's vertices and then its bodies, so bodies cover vertices. It needs a wall and
    ''' ShowLineeDiPianta on.
    ''' </summary>
    Private Shared Sub DrawVertex(ByRef gr As Graphics,
                                 ByRef model As _3DMCore.Model,
                                 ScaleFactor As Single, ViewingXMin As Single, ViewingXMax As Single, ViewingYMin As Single,
                                 ViewingYMax As Single, PreFilterContext As BaseMain.PreFilterContextEnum,
                                 level As Single,
                                 ByRef wall As Wall,
                                 showId As Boolean)

        If wall Is Nothing Then Exit Sub
        If Not model.ShowLineeDiPianta Then Exit Sub

        For Each o As _3DMCore.Vertex In CType(wall, Surface).Elements.Vertexes

            VertexOperations.Draw(gr, model, o, ScaleFactor, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax, PreFilterContext)
        Next


        'aperture puntuali
        For Each o As _3DMCore.Body In CType(wall, Surface).Elements.Bodies

            BodyOperations.Draw(gr, model, o, ScaleFactor, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax, PreFilterContext, showId)
        Next

    End Sub
    ''' <summary>
    ''' Delegates to FrameOperations.Draw with the selected wall, level and ID flag.
    ''' </summary>
    Private Shared Sub DrawFrame(ByRef gr As Graphics,
                           ByRef model As _3DMCore.Model,
                           ScaleFactor As Single, ViewingXMin As Single, ViewingXMax As Single, ViewingYMin As Single,
                           ViewingYMax As Single, PreFilterContext As BaseMain.PreFilterContextEnum,
                           level As Single,
                           ByRef wallSelected As Wall,
                           ByVal showId As Boolean)


        FrameOperations.Draw(gr, model, wallSelected, ScaleFactor, PreFilterContext, level, showId)

    End Sub

    ''' <summary>
    ''' All compound bodies are read from the first wall in model.Elements.Walls. Only those whose
    ''' floor level elevation equals level exactly are drawn, each simple body with the routine for
    ''' the view and no highlight.
    ''' </summary>
    Private Shared Sub DrawSimpleBody(gr As Graphics,
                                    model As _3DMCore.Model,
                                    ScaleFactor As Single, PreFilterContext As BaseMain.PreFilterContextEnum,
                                    level As Single,
                                    wall As Wall,
                                    colorCriteria As TDB.ColorCriteria,
                                    ViewingXMin As Single, ViewingXMax As Single, ViewingYMin As Single,
                                 ViewingYMax As Single)

        Dim wall0 As _3DMCore.Wall = model.Elements.Walls(0)

        For Each cpb As _3DMCore.CompoundBody In CType(wall0, Surface).Elements.CBodies

            'at call of drawPB and drawWB functions it is drawn and spot the element on solid
            'solaquel level
            If cpb.FloorLevel.Level = level Then

                For Each o As _3DMCore.SimpleBody In cpb.Elements

                    Select Case PreFilterContext

                        Case BaseMain.PreFilterContextEnum.PlanBuild

                            SimpleBodyOperations.DrawPB(gr, model, o, False, ScaleFactor, colorCriteria, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax)

                        Case BaseMain.PreFilterContextEnum.WallBuild

                            SimpleBodyOperations.DrawWB(gr, model, o, False, ScaleFactor, wall, colorCriteria)
                    End Select
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Plan view only. Each simple body on the level gets its selected-state drawing, and bodies
    ''' whose Selected flag is set also get green 8-pixel edit handles. The wall view draws nothing.
    ''' </summary>
    Private Shared Sub DrawSimpleBody_Selected(gr As Graphics,
                                    model As _3DMCore.Model,
                                    ScaleFactor As Single, PreFilterContext As BaseMain.PreFilterContextEnum,
                                    level As Single,
                                    wall As Wall)
        Dim wall0 As Wall


        Select Case PreFilterContext

            Case BaseMain.PreFilterContextEnum.PlanBuild

                'ho solo la wall 0 per quanto riguarda soli
                wall0 = model.Elements.Walls(0)

                For Each cpb As CompoundBody In CType(wall0, Surface).Elements.CBodies

                    'at call of drawPB and drawWB functions it is drawn and spot the element on solid
                    'solaquel level
                    If cpb.FloorLevel.Level = level Then

                        For Each o As SimpleBody In cpb.Elements

                            SimpleBodyOperations.DrawPB_Selected(gr, model, CType(o, _3DMCore.SimpleBody), ScaleFactor)

                            If o.Selected Then
                                DrawEditPoints(gr, ScaleFactor, wall0, o, PreFilterContext, 8, Brushes.Green)
                            End If
                        Next
                    End If
                Next

            Case BaseMain.PreFilterContextEnum.WallBuild


        End Select
    End Sub

    ''' <summary>
    ''' Wall view only, and only with a wall. The computational-model flag is read through
    ''' wall.model, not passed in.
    ''' </summary>
    Private Shared Sub DrawMeshDividers(gr As Graphics, wall As Wall, ScaleFactor As Single,
                                   PreFilterContext As BaseMain.PreFilterContextEnum)

        Select Case PreFilterContext

            Case BaseMain.PreFilterContextEnum.PlanBuild

            Case BaseMain.PreFilterContextEnum.WallBuild

                'draw model
                If wall IsNot Nothing Then

                    For Each o As _3DMCore.TDBMeshDividerLine In CType(wall, Surface).MeshDividerLines
                        '23/05/2012
                        MeshDividerLineOperations.Draw(gr, o, ScaleFactor, wall.model.ShowComputationalModel)
                    Next
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Wall view only, and only with a wall. Draws every mesh link of the wall.
    ''' </summary>
    Private Shared Sub DrawMeshLink(gr As Graphics, wall As Wall, ScaleFactor As Single,
                               PreFilterContext As BaseMain.PreFilterContextEnum)

        Select Case PreFilterContext

            Case BaseMain.PreFilterContextEnum.PlanBuild

            Case BaseMain.PreFilterContextEnum.WallBuild

                'draw model
                If wall IsNot Nothing Then

                    For Each o As _3DMCore.TDBMeshLink In CType(wall, Surface).MeshLinks
                        '23/05/2012
                        MeshLinkLineOperations.Draw(gr, o, ScaleFactor)
                    Next
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Wall view only. A wall with a negative Id takes the point-load list of the first wall in the
    ''' model. Each load is kept only if IsInWall accepts the wall being shown. For example, a wall
    ''' with Id -3 draws just the first wall's loads that lie in it.
    ''' </summary>
    Private Shared Sub DrawPointLoad(gr As Graphics, wall As Wall, ScaleFactor As Single,
                                    PreFilterContext As BaseMain.PreFilterContextEnum)
        Dim wall0 As Wall

        Select Case PreFilterContext

            Case BaseMain.PreFilterContextEnum.PlanBuild

            Case BaseMain.PreFilterContextEnum.WallBuild

                If wall Is Nothing Then Exit Sub

                wall0 = wall

                If wall0.Id < 0 Then
                    wall0 = wall.model.Elements.Walls(0)
                End If

                For Each pl As TDBPointLoad In CType(wall0, Surface).PointLoads

                    If pl.IsInWall(wall) Then

                        'draw model
                        PointLoadOperations.Draw(gr, pl, ScaleFactor)
                    End If
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Draws the element groups whose parent is this same wall instance. It draws the
    ''' MaschioMurario pass first and the FasciaMuraria pass over it, each under its own show flag
    ''' and both under ShowLineeDiPianta.
    ''' </summary>
    Private Shared Sub DrawElementGroup(ByRef gr As Graphics, ByRef model As _3DMCore.Model, wall As Wall, scalefactor As Single)
        '17/07/2012 - solo per i gruppi automatici, il mesher manuale non può generarli
        If wall Is Nothing Then Exit Sub


        If model.ShowLineeDiPianta Then

            If model.ShowMaschi Then
                'disegna i maschi
                For Each g As ElementGroup In model.Elements.ElementGroups

                    If wall Is g.GetWallParent() AndAlso g.TypeGroup = ElementGroup.TypeGroupEnum.MaschioMurario Then

                        ElementGroup.Draw(gr, g, model.ShowPiersID, scalefactor)
                    End If
                Next
            End If

            If model.ShowFasce Then
                'disegna le fasce
                For Each g As ElementGroup In model.Elements.ElementGroups

                    If wall Is g.GetWallParent() AndAlso g.TypeGroup = ElementGroup.TypeGroupEnum.FasciaMuraria Then

                        ElementGroup.Draw(gr, g, model.ShowPiersID, scalefactor)
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws the section outline at the cursor with a translucent gray fill. It is shifted by
    ''' GetDeltaPlumbing so the plumbing reference point sits under the cursor. For example, a delta
    ''' of 0.15,0 with the cursor at 2,1 draws at 1.85,1. The Using block disposes the brush.
    ''' </summary>
    Private Shared Sub DrawSprite(gr As Graphics,
                                  Format As FrameTemplate,
                                  Plumbing As TDBDrawingTool.PlumbingType)
        Dim deltaPlumbing As TDBPoint
        Dim snap1 As Vector2F
        Dim section As _3DMCore.Section

        If Format Is Nothing Then Exit Sub

        section = Format.GetSection()

        If section Is Nothing Then Exit Sub

        deltaPlumbing = section.GetDeltaPlumbing(Plumbing)

        snap1 = ModelDesigner.SnapFounded.Point.GetAsVector2F()
        Using spriteBrush As New SolidBrush(Color.FromArgb(60, Color.Gray))
            section.DrawSimple(gr, Pens.Gray, spriteBrush, snap1.x - deltaPlumbing.x, snap1.y - deltaPlumbing.y, 0, False, 1)
        End Using
    End Sub

    ''' <summary>
    ''' Builds intersection info at the current snap point, refreshes its points, and draws the
    ''' corner marker highlighted.
    ''' </summary>
    Private Shared Sub DrawCornerSprite(gr As Graphics, model As _3DMCore.Model, scalefactor As Single)
        Dim cornerInfo As New TDBIntersectionInfo(model)

        cornerInfo.Point = ModelDesigner.SnapFounded.Point
        cornerInfo.UpdatePoints()

        CornerOperations.DrawPB(gr, cornerInfo, scalefactor, True)
    End Sub

    ''' <summary>
    ''' Draws text at model point x,y in fixed 14-pixel bold type. It prepends a scale of
    ''' 1/ScaleFactor and -1/ScaleFactor so glyphs are measured in pixels and appear upright, then
    ''' multiplies the position back. For example, ScaleFactor 20 and x 1.5 draw at 30, which the
    ''' prepended scale maps to 1.5.
    ''' </summary>
    Public Shared Sub DrawString(ByRef gr As Graphics, ByVal txt As String, ByVal x As Single, ByVal y As Single, Brush As System.Drawing.Brush,
                          Optional ByVal allign As System.Drawing.StringFormat = Nothing,
                          Optional ByVal ScaleFactor As Single = 1, Optional ByVal B As Single = 1)

        ' The transform is cloned first so it can be restored exactly after the temporary scale.
        Dim m As Drawing2D.Matrix = gr.Transform.Clone
        gr.ScaleTransform(1 / ScaleFactor, -1 / ScaleFactor, MatrixOrder.Prepend)
        Dim h As Integer = 14


        If h = 0 Then
            h = 1
        End If
        Dim M_font As New System.Drawing.Font("Segoe UI", h, FontStyle.Bold, GraphicsUnit.Pixel, 0)

        ' Without an alignment, the shared default sfLeftDown is used.
        If allign Is Nothing Then allign = BaseLyr.BaseMain.sfLeftDown

        gr.DrawString(txt, M_font, Brush, ScaleFactor * (x), (-ScaleFactor * (y)), allign)

        ' Restoring the clone leaves the caller's transform as it was, so later drawing is not
        ' scaled.
        gr.Transform = m
    End Sub

    ''' <summary>
    ''' Draws a line between the x,y of two Vector3F points, ignoring z. The mesh debug overlay uses
    ''' it.
    ''' </summary>
    Private Shared Sub DrawLine(ByRef gr As Graphics, ByVal pen As Pen, ByVal pt1 As Vector3F, ByVal pt2 As Vector3F)

        Dim M_font As New System.Drawing.Font("Segoe UI", 14, FontStyle.Bold, GraphicsUnit.Pixel)

        gr.DrawLine(pen, pt1.x, pt1.y, pt2.x, pt2.y)

    End Sub

End Class
