Imports _3DMCore
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI

Public Class GFrameOperations

#Region "CostantsDefinition"

    Private Shared toll As Single = 1.0
    ''' <summary>
    ''' Set from the ShowLevels_ argument on every Draw call and read by draw_core and
    ''' DrawPBFrameLine to decide whether level labels are painted; being Shared, the last value
    ''' persists until the next Draw.
    ''' </summary>
    Private Shared ShowLevels As Boolean = False

    ''' <summary>
    ''' Zoom factor stored by Draw and read by DrawLevel, which divides pen width and marker size by
    ''' it, e.g. factor 2 gives a 6.25-unit marker instead of 12.5. DrawWB, DrawPB and several other
    ''' methods take their own ScaleFactor parameter, which hides this field inside them. Before the
    ''' first Draw it is 1.0.
    ''' </summary>
    Private Shared ScaleFactor As Single = 1.0
#End Region

    ''' <summary>
    ''' True when both ends sit within ModelMesher.Tollerance of the given height, i.e. the frame is
    ''' horizontal at that level. For level 300, V0.z = 300 and V1.z = 300 give True, while V1.z =
    ''' 280 gives False for any tolerance below 20.
    ''' </summary>
    Public Shared Function isCordolo(ByRef gframe As TDBGeometryFrame, level As Single) As Boolean
        If Math.Abs(gframe.V0.z - level) < ModelMesher.Tollerance AndAlso Math.Abs(gframe.V1.z - level) < ModelMesher.Tollerance Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Tests whether both ends of the frame lie on the wall's plane: each end is converted to the
    ''' wall's local system and its local z, the distance off the plane, must not exceed 1.0. A
    ''' passing wall with Id above 0 is added to the frame's AfferenceWalls, so later calls for the
    ''' same wall take the shortcut below; ToDrawWB and wall-view rectangle selection go through
    ''' this test.
    ''' </summary>
    Public Shared Function GFrameIsInPlane(ByRef model As Model, ByRef frame As TDBGeometryFrame, ByRef wall As Wall)
        ' Shortcut: a real wall the frame already lists as afference is accepted without
        ' re-running the plane test.
        If wall.Id > 0 AndAlso frame.AfferenceWalls.Contains(wall) Then
            GFrameIsInPlane = True 'l'asta è stata gia controllata,inoltre può esserci qualche problema con l'afference wall
            Exit Function
        End If
        ' The tests below need V0 and V1 in global coordinates; a frame that has not built them
        ' yet gets them from the wall first.
        If frame.V0 Is Nothing Then
            frame.ConvertToGlobal(wall)
        End If
        ' Example: an end with local z 0.6 passes, one at 1.2 returns False at once; the same
        ' bound is applied to V1 on the next line.
        If Math.Abs(wall.ConvertToLocal(frame.V0).z) > 1.0 Then GFrameIsInPlane = False : Exit Function
        If Math.Abs(wall.ConvertToLocal(frame.V1).z) > 1.0 Then GFrameIsInPlane = False : Exit Function
        If wall.Id > 0 Then frame.AfferenceWalls.AddIfNotPresent(wall) 'in alcuni casi viene aggiornato il groundbody e quindi posso verificare che l'asta appartenga ad un oggetto di fondazione
        GFrameIsInPlane = True
    End Function

    ''' <summary>
    ''' Viene verificato se se l'inserimento di un trave su una muratura produce dei nodi nel modello. Questa funzione serve
    ''' ad evitare quest'evenienza in fase di inserimento.
    ''' </summary>
    ''' <param name="model"></param>
    ''' <param name="Gframe"></param>
    ''' <param name="wall"></param>
    ''' <returns></returns>
    Public Shared Function GFrameIsNotInPlaneButOnlyOneNode(ByRef model As Model, ByRef Gframe As TDBGeometryFrame, ByRef wall As Wall, ByRef pout As TDBPoint)
        ' Reset first so callers see Nothing whenever the function returns False.
        pout = Nothing
        ' Ends not yet in global form are built here: columns use the first wall in the model's
        ' collection as reference, other frames the wall under test.
        If Gframe.V0 Is Nothing Then
            If Gframe.Column Then
                Gframe.ConvertToGlobal(model.Elements.Walls.WallCollection(0))
            Else
                Gframe.ConvertToGlobal(wall)
            End If
        End If

        'cerco se nel modello esiste già un nodo corrispondente ai vertici del trave: se esiste un criticità dovuta alla vicinanza dei nodi
        Dim CorrespondentNodeStart As Node = model.Elements.CatchComputationalNode(1, Gframe.V0.x, Gframe.V0.y, Gframe.V0.z, ModelElementFinder.ToleranceType.Minimum)
        ' Both ends are first matched against computational nodes with the minimum tolerance;
        ' either match can be Nothing when no computational node lies there.
        Dim CorrespondentNodeEnd As Node = model.Elements.CatchComputationalNode(1, Gframe.V1.x, Gframe.V1.y, Gframe.V1.z, ModelElementFinder.ToleranceType.Minimum)

        'se il nodo fisico non esiste, verifico sul modello solutore
        Dim fnodes1 As Node = model.Finder.FindNode(CorrespondentNodeStart)
        ' FindNode maps a computational node to its physical node; when that yields Nothing the
        ' raw end coordinates are matched directly against model nodes instead, just below.
        Dim fnodes2 As Node = model.Finder.FindNode(CorrespondentNodeEnd)

        If fnodes1 Is Nothing Then
            fnodes1 = model.Elements.CatchNode(1, Gframe.V0.x, Gframe.V0.y, Gframe.V0.z, ModelElementFinder.ToleranceType.Minimum, False)
        End If
        If fnodes2 Is Nothing Then
            fnodes2 = model.Elements.CatchNode(1, Gframe.V1.x, Gframe.V1.y, Gframe.V1.z, ModelElementFinder.ToleranceType.Minimum, False)
        End If

        ' Default result: both ends inside the wall, both outside, or nodes not found all leave
        ' False with pout Nothing.
        GFrameIsNotInPlaneButOnlyOneNode = False
        ' Exactly one end resolves to a node the wall contains. pout is then set to the wall-view
        ' position of that end, taken from the two-point list of GetPointsAsListInWB whose first
        ' item belongs to V0 and second to V1.
        If wall.Contains(fnodes1) And Not wall.Contains(fnodes2) Then
            GFrameIsNotInPlaneButOnlyOneNode = True
            Dim ptsInWB As List(Of PointF) = GetPointsAsListInWB(Gframe, wall)
            pout = New TDBPoint(ptsInWB(0)) 'V0 è sempre il primo

        ElseIf wall.Contains(fnodes2) And Not wall.Contains(fnodes1) Then
            GFrameIsNotInPlaneButOnlyOneNode = True
            Dim ptsInWB As List(Of PointF) = GetPointsAsListInWB(Gframe, wall)
            pout = New TDBPoint(ptsInWB(1)) 'V1 è sempre il secondo
        End If
    End Function

    ''' <summary>
    ''' Builds the list of distinct model nodes at the ends of Standard-function frames of the
    ''' container trace, plus a parallel wallsId list: the entry at index i is the Id of the first
    ''' afference wall of the frame that first contributed node i, or -1 if that frame has none.
    ''' wallsId is replaced by a new list, so whatever the caller passed in is dropped.
    ''' </summary>
    Public Shared Function KeepListOfGframesNodes(ByRef model As Model, ByRef wallsId As List(Of Integer)) As List(Of Node)
        Dim res As New List(Of Node)
        wallsId = New List(Of Integer)
        For Each Gframe As TDBGeometryFrame In model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0).GFrames
            If (Gframe.FrameFunction = Frame.FrameFunctionEnum.Standard) Then
                'For multistorey mehtodology
                Dim CorrespondentNodeStart As Node = model.Finder.InspectComputationalNode(Gframe.V0.x, Gframe.V0.y, Gframe.V0.z, ModelElementFinder.ToleranceType.Minimum)
                Dim CorrespondentNodeEnd As Node = model.Finder.InspectComputationalNode(Gframe.V1.x, Gframe.V1.y, Gframe.V1.z, ModelElementFinder.ToleranceType.Minimum)


                Dim fnode1 As Node = Nothing
                ' The computational lookup may fail; FindNode is called only on a found node.
                If CorrespondentNodeStart IsNot Nothing Then
                    fnode1 = model.Finder.FindNode(CorrespondentNodeStart)
                End If
                ' Fallback when no computational node is found or it maps to no physical node: the
                ' start coordinates are caught directly among model nodes.
                If fnode1 Is Nothing Then
                    fnode1 = model.Elements.CatchNode(1,
                                                       Gframe.V0.x,
                                                       Gframe.V0.y,
                                                       Gframe.V0.z,
                                                       ModelElementFinder.ToleranceType.Minimum,
                                                       False)
                End If

                Dim fnode2 As Node = Nothing
                If CorrespondentNodeEnd IsNot Nothing Then
                    fnode2 = model.Finder.FindNode(CorrespondentNodeEnd)
                End If
                If fnode2 Is Nothing Then
                    fnode2 = model.Elements.CatchNode(1,
                                                       Gframe.V1.x,
                                                       Gframe.V1.y,
                                                       Gframe.V1.z,
                                                       ModelElementFinder.ToleranceType.Minimum,
                                                       False)
                End If
                ' -1 marks a frame with no afference wall; with several walls only the first one
                ' in the collection is reported.
                Dim IdAfferenceWall As Integer = -1
                If Gframe.AfferenceWalls IsNot Nothing AndAlso Gframe.AfferenceWalls.Count > 0 Then
                    IdAfferenceWall = Gframe.AfferenceWalls.WallCollection(0).Id
                End If
                ' Node and wall Id are appended together or not at all, which keeps res and
                ' wallsId index-aligned; a node shared by two frames keeps the Id of the frame met
                ' first.
                If Not res.Contains(fnode1) Then
                    res.Add(fnode1)
                    wallsId.Add(IdAfferenceWall)
                End If
                If Not res.Contains(fnode2) Then
                    res.Add(fnode2)
                    wallsId.Add(IdAfferenceWall)
                End If
            End If
        Next
        Return res
    End Function

    ''' <summary>
    ''' Returns only the two axis ends of the frame in wall-view local coordinates, V0's end first;
    ''' GetPointsInWB also fills polygon corners into vts, which are discarded here.
    ''' </summary>
    Public Shared Function GetPointsAsListInWB(ByRef rg As TDBGeometryFrame, ByRef wall As Wall) As List(Of PointF)
        Dim pts As New List(Of PointF)
        Dim vts As New List(Of PointF)
        Dim p1loc As Vector3F = New Vector3F
        Dim p2loc As Vector3F = New Vector3F
        GetPointsInWB(rg, vts, wall, p1loc, p2loc)
        pts.Add(p1loc.GetAsPointF)
        pts.Add(p2loc.GetAsPointF)
        Return pts
    End Function

    ''' <summary>
    ''' Plan projection of the frame axis: V0 and V1 with z dropped, in that order. V0 and V1 must
    ''' already exist.
    ''' </summary>
    Public Shared Function GetPointsAsListInPB(ByRef rg As TDBGeometryFrame) As List(Of PointF)
        Dim pts As New List(Of PointF)
        Dim p1loc As New PointF(rg.V0.x, rg.V0.y)
        Dim p2loc As New PointF(rg.V1.x, rg.V1.y)
        pts.Add(p1loc)
        pts.Add(p2loc)
        Return pts
    End Function

#Region "Drawing"

    ''' <summary>
    ''' Entry point for painting frames. The context picks the view: ActivePlan paints the plan
    ''' through DrawPB, WallSelected paints the shown wall through DrawWB, and any other context
    ''' paints nothing. ShowedWall is used only by the wall view; level, drawunderLevel,
    ''' DrawLevelEnum and the viewing rectangle only by the plan view.
    ''' </summary>
    Friend Shared Sub Draw(ByVal gr As Graphics,
                           ByVal model As Model,
                           ByVal ShowedWall As Wall,
                           ByVal ScaleFactor_ As Single,
                           PreFilterContext As BaseMain.PreFilterContextEnum,
                           ByVal level As Single,
                           ByVal DrawLevelEnum As DrawLevelEnum,
                           ByVal drawunderLevel As Boolean,
                           ByVal ShowLevels_ As Boolean,
                           ByVal colorCriteria As TDB.ColorCriteria,
                           ByVal ViewingXMin As Single,
                           ByVal ViewingXMax As Single,
                           ByVal ViewingYMin As Single,
                           ByVal ViewingYMax As Single)

        ' Stored before dispatch because draw_core, DrawPBFrameLine and DrawLevel read the shared
        ' fields rather than parameters.
        ShowLevels = ShowLevels_
        ScaleFactor = ScaleFactor_

        Select Case PreFilterContext
            Case BaseMain.PreFilterContextEnum.ActivePlan
                DrawPB(gr, model, colorCriteria, level, drawunderLevel, DrawLevelEnum, ScaleFactor, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax)
            Case BaseMain.PreFilterContextEnum.WallSelected
                DrawWB(gr, model, colorCriteria, ShowedWall, ScaleFactor)
        End Select
    End Sub

    ''' <summary>
    ''' Paints the frames of every trace of every wall in the coordinates of ShowedWall, filtered by
    ''' each frame's IsToDraw flag and the model's show options. Per trace it makes a fill pass and
    ''' then an overlay pass for selected or highlighted frames, so overlays cover the normal fills
    ''' of that trace. Pen widths are divided by ScaleFactor, e.g. 3 / 2 = 1.5 units at factor 2.
    ''' </summary>
    Friend Shared Sub DrawWB(ByVal gr As Graphics,
                             ByVal model As Model,
                             ByVal colorCritera As TDB.ColorCriteria,
                             ByRef ShowedWall As Wall,
                             ByVal ScaleFactor As Single)

        Dim Pts As List(Of PointF) = New List(Of PointF)
        Dim p1Loc As Vector3F = New Vector3F
        Dim p2Loc As Vector3F = New Vector3F

        'Disegno le aste in muratura
        Dim Pen As Pen = New Pen(Brushes.Black, 3 / ScaleFactor)
        Dim TranspPen As Pen = New Pen(Brushes.Black, 1.5 / ScaleFactor)
        Dim HighlightPen As Pen = New Pen(Brushes.Yellow, 3 / ScaleFactor)
        Dim objbrush As Brush
        For Each wall As Wall In model.Elements.Walls
            For Each trace As Trace In wall.Traces
                ' Two sub-passes: j = 0 paints non-column frames, j = 1 columns and frames
                ' vertical within 0.1, so columns end up over the beams that meet them. A
                ' non-column vertical frame satisfies both tests and is painted in both
                ' sub-passes.
                For j As Integer = 0 To 1
                    For Each gframe As TDBGeometryFrame In trace.GFrames
                        If (gframe.Column AndAlso model.ShowPilastri) OrElse (Not gframe.Column AndAlso model.ShowTravi) Then
                            'tutte le travi perpendicolari al pilastro devono essere disegnate dopo per ovrlappargli
                            If (j = 0 And Not gframe.Column) OrElse
                               (j = 1 And (gframe.Column Or gframe.IsVertical(0.1))) Then
                                ' IsToDraw is set by ToDrawWB; frames outside the shown wall's
                                ' plane are skipped here.
                                If Not gframe.IsToDraw Then Continue For
                                ' Fills Pts with four corner points and returns the axis ends in
                                ' p1Loc and p2Loc; Pts must be empty beforehand because
                                ' GetPointsInWB appends.
                                GetPointsInWB(gframe, Pts, ShowedWall, p1Loc, p2Loc)
                                ' Fill colour: the Format criterion uses the format's brush; the
                                ' Load criterion the load's colour, or gray when the frame has no
                                ' load; any other criterion paints Standard frames light blue and
                                ' other functions black.
                                If (colorCritera = TDB.ColorCriteria.Format) Then
                                    objbrush = gframe.Format.ObjectBrush
                                ElseIf (colorCritera = TDB.ColorCriteria.Load) Then
                                    If Not gframe.Load Is Nothing Then
                                        objbrush = New SolidBrush(gframe.Load.my_color)
                                    Else
                                        objbrush = New SolidBrush(Color.Gray)
                                    End If
                                Else
                                    objbrush = Brushes.LightBlue
                                    If Not gframe.FrameFunction = Frame.FrameFunctionEnum.Standard Then
                                        objbrush = Brushes.Black
                                    End If
                                End If
                                gr.FillPolygon(objbrush, Pts.ToArray)
                                ' Only the Load branch created a new brush; the other branches
                                ' reuse stock brushes or the format's brush, which this method
                                ' does not create and does not dispose.
                                If colorCritera = TDB.ColorCriteria.Load Then objbrush.Dispose()
                                gr.DrawPolygon(TranspPen, Pts.ToArray)

                                'Disegno gli assi
                                gr.DrawLine(Pen, p1Loc.GetAsVector2F.GetAsPointF, p2Loc.GetAsVector2F.GetAsPointF)
                                ' Axis ends as 2D points with z 0 for the attach, release and
                                ' arrow symbols.
                                Dim delta1 As TDBPoint = New TDBPoint(p1Loc.x, p1Loc.y, 0.0, False)
                                Dim delta2 As TDBPoint = New TDBPoint(p2Loc.x, p2Loc.y, 0.0, False)


                                'Disegno rilascio e attach
                                GFrameOperations.DrawAttachAndRelease(gr, gframe, delta1, delta2)

                                ' Cleared so the next frame's corners are not appended after this
                                ' one's.
                                Pts.Clear()

                            End If
                        End If
                    Next
                Next

                ' Overlay pass with the same column-after-beam ordering: selected or highlighted
                ' frames are repainted yellow with axis, arrow and attach symbols over what the
                ' first pass drew for this trace.
                For k As Integer = 0 To 1
                    For Each gframe As TDBGeometryFrame In trace.GFrames
                        If (gframe.Column AndAlso model.ShowPilastri) OrElse (Not gframe.Column AndAlso model.ShowTravi) Then
                            If (k = 0 And Not gframe.Column) OrElse
                            (k = 1 And (gframe.Column Or gframe.IsVertical(0.1))) Then
                                If gframe.IsToDraw Then
                                    ' Frames that are neither selected nor highlighted were
                                    ' already painted in the fill pass and get no overlay.
                                    If gframe.Selected = True Or gframe.Highlighted = True Then
                                        GetPointsInWB(gframe, Pts, ShowedWall, p1Loc, p2Loc)
                                        gr.FillPolygon(Brushes.Yellow, Pts.ToArray)
                                        gr.DrawPolygon(TranspPen, Pts.ToArray)

                                        'Disegno gli assi
                                        gr.DrawLine(Pen, p1Loc.GetAsVector2F.GetAsPointF, p2Loc.GetAsVector2F.GetAsPointF)


                                        Dim delta1 As TDBPoint = New TDBPoint(p1Loc.x, p1Loc.y, 0.0, False)
                                        Dim delta2 As TDBPoint = New TDBPoint(p2Loc.x, p2Loc.y, 0.0, False)

                                        ' The direction arrow is drawn only for selected frames
                                        ' that own an Arrow, with its origin at the first axis
                                        ' end.
                                        If gframe.Selected AndAlso Not gframe.Arrow Is Nothing Then
                                            gframe.Arrow.SetDirection(delta2, delta1)
                                            gframe.Arrow.SetOrigin(delta1)
                                            gframe.Arrow.Draw(gr)
                                        End If


                                        DrawAttachAndRelease(gr, gframe, delta1, delta2)
                                        Pts.Clear()
                                    End If
                                End If
                            End If
                        End If
                    Next
                Next

            Next
        Next
        ' Releases the pens created above; stock brushes are shared and are not disposed.
        Pen.Dispose()
        TranspPen.Dispose()
        HighlightPen.Dispose()
    End Sub

    ''' <summary>
    ''' Array form of the plan outline: pts needs at least four slots. The wall's DirZ is returned
    ''' in normal; points 0 and 1 are the axis ends shifted by the non-left offset of GetOffset,
    ''' points 2 and 3 by the left offset, giving a closed band. Example: Middle plumbing with width
    ''' 30 shifts by +15 and -15, a 30-wide band centred on the axis.
    ''' </summary>
    Private Shared Sub GetPointsInPB(ByVal gf As TDBGeometryFrame, ByRef pts() As PointF, ByRef normal As Vector3F)

        Dim p1Loc As Vector3F = gf.p0.GetAsVector3F
        Dim p2Loc As Vector3F = gf.p1.GetAsVector3F
        ' The trace's wall DirZ, the same axis GFrameIsInPlane measures off-plane distance along,
        ' gives the plan direction of the offsets, so the band widens across the wall.
        normal = gf.Trace.wall.GetReferenceSystem.DirZ

        pts(0) = New PointF(p1Loc.x, p1Loc.y)
        pts(0).X += normal.x * GetOffset(gf, gf.Trace, False)
        pts(0).Y += normal.y * GetOffset(gf, gf.Trace, False)
        pts(1) = New PointF(p2Loc.x, p2Loc.y)
        pts(1).X += normal.x * GetOffset(gf, gf.Trace, False)
        pts(1).Y += normal.y * GetOffset(gf, gf.Trace, False)
        pts(2) = New PointF(p2Loc.x, p2Loc.y)
        pts(2).X += normal.x * GetOffset(gf, gf.Trace, True)
        pts(2).Y += normal.y * GetOffset(gf, gf.Trace, True)
        pts(3) = New PointF(p1Loc.x, p1Loc.y)
        pts(3).X += normal.x * GetOffset(gf, gf.Trace, True)
        pts(3).Y += normal.y * GetOffset(gf, gf.Trace, True)
    End Sub

    ''' <summary>
    ''' Occupertarsi di ritornare le points nella sequenza giusta prima p0 poi p1
    ''' </summary>
    ''' <param name="gf"></param>
    ''' <param name="pts"></param>
    ''' <param name="wall"></param>
    ''' <param name="p1Loc">Grazie con codice le point sono fornite in sequenza giusta come in global</param>
    ''' <param name="p2Loc"></param>
    Private Shared Sub GetPointsInWB(ByVal gf As TDBGeometryFrame,
                                     ByRef pts As List(Of PointF),
                                     ByRef wall As Wall,
                                     ByRef p1Loc As Vector3F,
                                     ByRef p2Loc As Vector3F)

        Dim vx As New Vector3F 'spenderlo meglio
        Dim vy As New Vector3F
        'se 2D il valore deve essere prima trasformato in valore 3D, poi va riportato sulI'xy plane della WB

        gf.GetGlobalPoint(p1Loc, p2Loc)
        ' The frame's reference system in the given wall; converting both global ends into it
        ' makes x and y the wall-view drawing coordinates.
        Dim S As ReferenceSystem = gf.GetReferenceSystemInWb(wall, False)
        p1Loc = S.ConvertFromGlobal(p1Loc)
        p2Loc = S.ConvertFromGlobal(p2Loc)

        ' vx points toward larger local x whichever end comes first (for equal x it runs from p1
        ' to p2), so the side chosen for vy below does not depend on how the frame was drawn; e.g.
        ' p1.x = 500, p2.x = 0 gives vx = p1 - p2.
        If p2Loc.x >= p1Loc.x Then
            vx = p2Loc.Subtracted(p1Loc)
        Else
            vx = p1Loc.Subtracted(p2Loc)
        End If

        vx.Normalize()
        ' vy = vx × (0,0,1): for vx = (1,0,0) this gives (0,-1,0), so for a horizontal frame vy
        ' points down the wall view.
        vy = vx.CrossProduct(New Vector3F(0, 0, 1))

        ' Band width: section H for beams; columns start from the mean of H and B and then pick B
        ' or H from their orientation and the wall's direction.
        Dim gfbase As Single = gf.GetSection.GetH
        If gf.Column Then
            gfbase = (gf.GetSection.GetH + gf.GetSection.GetB) / 2
            ' Axis2 columns show B in walls whose local x is parallel to global Y and H in walls
            ' parallel to global X; Axis3 is the reverse; other orientations compare the section
            ' direction (cos Bias, sin Bias, 0), e.g. Bias 0 gives (1,0,0), with the wall's DirX
            ' (B) and DirZ (H) within tolerance 0.1. If no test matches, the mean is kept.
            If gf.Orientation = Frame.SectionOrientationEnum.Axis2 Then
                If S.DirX.IsParallel(New Vector3F(0, 1, 0)) Then
                    gfbase = gf.GetSection.GetB
                End If
                If S.DirX.IsParallel(New Vector3F(1, 0, 0)) Then
                    gfbase = gf.GetSection.GetH
                End If
            ElseIf gf.Orientation = Frame.SectionOrientationEnum.Axis3 Then
                If S.DirX.IsParallel(New Vector3F(0, 1, 0)) Then
                    gfbase = gf.GetSection.GetH
                End If
                If S.DirX.IsParallel(New Vector3F(1, 0, 0)) Then
                    gfbase = gf.GetSection.GetB
                End If
            Else
                Dim dirSection As Vector3F = New Vector3F(Math.Cos(gf.Bias / 180 * Math.PI), Math.Sin(gf.Bias / 180 * Math.PI), 0)
                If S.DirX.IsParallel(dirSection, 0.1) Then
                    gfbase = gf.GetSection.GetB
                End If
                If S.DirZ.IsParallel(dirSection, 0.1) Then
                    gfbase = gf.GetSection.GetH
                End If
            End If
        End If

        Dim xdplus As Single
        Dim ydplus As Single
        Dim xdminus As Single
        Dim ydminus As Single

        ' Columns: the centred plumbing kinds offset both long edges by half the width on either
        ' side of the axis; MidLeft puts the whole width on the +vy side, MidRight on the -vy
        ' side. A plumbing value outside these cases leaves all four offsets at zero, so the
        ' polygon lies on the axis.
        If gf.Column Then
            Select Case gf.Plumbing
                Case TDBDrawingTool.PlumbingType.ColCentre, _
                     TDBDrawingTool.PlumbingType.LeftOrInternal, _
                     TDBDrawingTool.PlumbingType.RightOrExternal, _
                     TDBDrawingTool.PlumbingType.ColCentre, _
                     TDBDrawingTool.PlumbingType.ColCentre, _
                     TDBDrawingTool.PlumbingType.ColCentre
                    vy.Multiply(gfbase / 2)
                    xdplus = vy.x
                    ydplus = vy.y
                    xdminus = -vy.x
                    ydminus = -vy.y

                Case TDBDrawingTool.PlumbingType.MidLeft, _
                     TDBDrawingTool.PlumbingType.MidLeft, _
                     TDBDrawingTool.PlumbingType.MidLeft
                    vy.Multiply(gfbase)
                    xdplus = vy.x
                    ydplus = vy.y
                    xdminus = 0
                    ydminus = 0

                Case TDBDrawingTool.PlumbingType.MidRight, _
                    TDBDrawingTool.PlumbingType.MidRight, _
                TDBDrawingTool.PlumbingType.MidRight
                    vy.Multiply(-gfbase)
                    xdplus = vy.x
                    ydplus = vy.y
                    xdminus = 0
                    ydminus = 0
            End Select
        Else
            ' Non-column vertical frames are centred on their axis like centred columns.
            If gf.IsVertical(0.01) Then
                vy.Multiply(gfbase / 2)
                xdplus = vy.x
                ydplus = vy.y
                xdminus = -vy.x
                ydminus = -vy.y
            Else
                'sono orizzontali (in pianta)
                vy.Multiply(gfbase)
                ' Horizontal beams keep one long edge on the axis and offset the other by the full
                ' H. With vy = (0,-1,0) and H = 40 the offset is (0,-40); Standard frames flip the
                ' y component to +40, so their band lies above the axis and other functions' below
                ' it.
                xdplus = 0
                ydplus = 0
                xdminus = vy.x
                ydminus = vy.y
                If gf.FrameFunction = Frame.FrameFunctionEnum.Standard Then
                    ydminus *= -1
                End If
            End If
        End If


        ' Corner order p1 side A, p2 side A, p2 side B, p1 side B walks the rectangle without
        ' crossing, so FillPolygon and the point-in-polygon tests see a simple quadrilateral.
        pts.Add(New PointF(p1Loc.x + xdplus, p1Loc.y + ydplus))
        pts.Add(New PointF(p2Loc.x + xdplus, p2Loc.y + ydplus))
        pts.Add(New PointF(p2Loc.x + xdminus, p2Loc.y + ydminus))
        pts.Add(New PointF(p1Loc.x + xdminus, p1Loc.y + ydminus))
    End Sub

    ''' <summary>
    ''' Calcola la base delle Gframe con pianificazioni in Wall Surface
    ''' </summary>
    ''' <param name="gf"></param>
    ''' <param name="b"></param>
    ''' <param name="b1"></param>
    ''' <param name="b2"></param>
    ''' <remarks></remarks>
    Public Shared Sub GetBaseFromPlumbingWB(ByRef gf As TDBDrawingTool.PlumbingType, _
                                            b As Single, _
                                            ByRef b1 As Single, _
                                            ByRef b2 As Single)
        ' Splits a base width b into b1 and b2 from the plumbing: centred gives b/2 and b/2 (b =
        ' 30 gives 15 and 15), MidLeft gives b and 0, MidRight -b and 0. For any other plumbing b1
        ' and b2 keep the caller's values.
        Select Case gf
            Case TDBDrawingTool.PlumbingType.ColCentre, _
                 TDBDrawingTool.PlumbingType.ColCentre, _
                 TDBDrawingTool.PlumbingType.ColCentre, _
                 TDBDrawingTool.PlumbingType.ColCentre
                b1 = b / 2
                b2 = b / 2
            Case TDBDrawingTool.PlumbingType.MidLeft, _
                 TDBDrawingTool.PlumbingType.MidLeft, _
                 TDBDrawingTool.PlumbingType.MidLeft
                b1 = b
                b2 = 0
            Case TDBDrawingTool.PlumbingType.MidRight, _
                 TDBDrawingTool.PlumbingType.MidRight, _
                 TDBDrawingTool.PlumbingType.MidRight
                b1 = -b
                b2 = 0
        End Select
    End Sub

    ''' <summary>
    ''' Signed offset of one long edge of a beam from the trace axis. Width is the section B capped
    ''' at 80% of the trace thickness, e.g. B 40 on a 30-thick trace becomes 24. Left edges:
    ''' LeftOrInternal 0, Middle -w/2, RightOrExternal -w; the other edge: w, w/2, 0. Each plumbing
    ''' thus spans a band of width w: [0, w], [-w/2, w/2] or [-w, 0]. Other plumbing values give 0
    ''' for both edges.
    ''' </summary>
    Friend Shared Function GetOffset(gf As TDBGeometryFrame, t As Trace, isLeft As Boolean) As Single
        Dim res As Single
        Dim pl As TDBDrawingTool.PlumbingType = t.Plumbing
        Dim sectionWidth As Single = CType(gf.Format, FrameTemplate).Section.GetB
        If sectionWidth > (t.Format.Thickness * 0.8) Then
            sectionWidth = t.Format.Thickness * 0.8
        End If
        If isLeft Then
            Select Case pl
                Case TDBDrawingTool.PlumbingType.LeftOrInternal
                    res = 0
                Case TDBDrawingTool.PlumbingType.Middle
                    res = -(sectionWidth / 2)
                Case TDBDrawingTool.PlumbingType.RightOrExternal
                    res = -sectionWidth
                Case Else
                    res = 0
            End Select
        Else
            Select Case pl
                Case TDBDrawingTool.PlumbingType.LeftOrInternal
                    res = sectionWidth
                Case TDBDrawingTool.PlumbingType.Middle
                    res = sectionWidth / 2
                Case TDBDrawingTool.PlumbingType.RightOrExternal
                    res = 0
                Case Else
                    res = 0
            End Select
        End If
        Return res
    End Function

    ''' <summary>
    ''' Picks pen and brush for a column in plan and draws it through draw_core. Lower-floor columns
    ''' are gray on light gray; otherwise inactive columns use the format brush under the Format
    ''' criterion or, under other criteria, a black-on-gray hatch when a point foundation is
    ''' attached and plain gray if not; active columns turn magenta when selected and yellow when
    ''' highlighted.
    ''' </summary>
    Public Shared Sub DrawColumn(ByVal gr As Graphics, gf As TDBGeometryFrame, ByVal colorCriteria As TDB.ColorCriteria, ByVal showAxes As Boolean, Active As Boolean, ByVal downlevel As Boolean, ByVal scalefactor As Single)
        Dim objbrush As Brush = Brushes.Gray
        Dim objpen As Pen
        If downlevel Then
            objpen = New Pen(Brushes.Gray)
            objbrush = Brushes.LightGray
        Else
            objpen = Pens.Black
            If Not Active Then
                Select Case colorCriteria
                    Case TDB.ColorCriteria.Format
                        objbrush = gf.Format.ObjectBrush
                    Case Else
                        If Not gf.PointFoundation Is Nothing Then
                            objbrush = New System.Drawing.Drawing2D.HatchBrush(Drawing2D.HatchStyle.ForwardDiagonal, Color.Black, Color.Gray)
                        End If
                End Select
            Else 'ACTIVE
                If gf.Selected Then
                    objbrush = Brushes.Magenta
                    objpen = Pens.Magenta
                ElseIf gf.Highlighted Then
                    objbrush = Brushes.Yellow
                    objpen = Pens.Yellow
                End If

                ' A highlighted active column goes through draw_core here and once more after the
                ' branches.
                If gf.Highlighted Then
                    draw_core(gr, gf, showAxes, objbrush, objpen, scalefactor)
                End If
            End If
        End If
        draw_core(gr, gf, showAxes, objbrush, objpen, scalefactor)
    End Sub

    ''' <summary>
    ''' Draws one column's section at its first end: the transform is saved, moved to V0 and rotated
    ''' by the orientation (Axis2 90 degrees, Biased by Bias degrees, others unrotated), the section
    ''' is drawn shifted by the negated plumbing delta, and the transform is restored. A square
    ''' marker and, when ShowLevels is set, a level label follow. Any exception is shown in a
    ''' message box instead of propagating to the paint code.
    ''' </summary>
    Private Shared Sub draw_core(ByVal gr As Graphics, gf As TDBGeometryFrame, ByVal showAxes As Boolean, ByVal PointBrush As Brush, ByVal PointPen As Pen, scalefactor As Single)
        Try

            ' No format or no section means nothing to draw; the method returns before touching
            ' the transform.
            If gf.Format Is Nothing Then Return
            Dim section As Section = CType(gf.Format, FrameTemplate).GetSection

            If section Is Nothing Then Return

            ' The transform at entry, put back after the rotated drawing and again after the level
            ' label.
            Dim _Mat As Drawing2D.Matrix = gr.Transform

            ' Plumbing shifts the section relative to the node; it is subtracted below so the
            ' section outline moves off the node point.
            Dim delta As TDBPoint = section.GetDeltaPlumbing(gf.Plumbing)

            Dim V0 As Vector3F = New Vector3F()
            Dim V1 As Vector3F = New Vector3F()
            gf.GetGlobalPoint(V0, V1)
            gr.TranslateTransform(V0.x, V0.y)

            ' Rotation comes after the translation, so the section turns about the column's node.
            Select Case gf.Orientation
                Case Frame.SectionOrientationEnum.Axis2
                    gr.RotateTransform(90)
                Case Frame.SectionOrientationEnum.Biased
                    ' A NaN or infinite Bias is drawn unrotated and written back as 0, so painting
                    ' changes the frame itself.
                    If Single.IsNaN(gf.Bias) = True Or Single.IsInfinity(gf.Bias) Then
                        gr.RotateTransform(0)
                        gf.Bias = 0
                    Else
                        gr.RotateTransform(gf.Bias)
                    End If
                Case Else

            End Select
            Dim Pen As Pen = PointPen
            Dim objbrush As Brush = PointBrush

            section.DrawSimple(gr, Pen, objbrush, -delta.x, -delta.y, 0, showAxes, 1.0)

            gr.Transform = _Mat

            ' Marker side is 10 divided by the zoom factor, e.g. 5 units at factor 2; its colour
            ' follows the pen, or red when highlighted.
            Dim SizeRect As Single = 10.0 / scalefactor
            Dim Brush As New SolidBrush(PointPen.Color)
            If gf.Highlighted = True Then
                Brush.Color = Color.Red
            End If

            gr.FillRectangle(Brush, V0.x - SizeRect / 2, V0.y - SizeRect / 2, SizeRect, SizeRect)

            ' Translated to V0 again so DrawLevel's offsets, the negated plumbing delta, are
            ' measured from the column's node.
            gr.TranslateTransform(V0.x, V0.y)

            If ShowLevels = True Then
                Dim levelstart As Single = gf.GetMaximumLevel
                Dim locxstart As Single = V0.x
                Dim locystart As Single = V0.y
                DrawLevel(gr, -delta.x, -delta.y, levelstart, gf)
            End If
            gr.Transform = _Mat
        Catch ex As Exception
            ShowMessage.ShowMsg(ex.ToString(), MsgBoxStyle.OkOnly, "3DMacro")
        End Try
    End Sub

    ''' <summary>
    ''' Decides whether a frame belongs to the drawing at currentlevel and reports in downlevel
    ''' whether it belongs to the floor just below. Floors are compared by the index FindLevel
    ''' returns. On the same floor the frame counts only when its minimum level is at or below the
    ''' model's DrawLevel, with 0.01 tolerance. A frame one floor below is accepted with downlevel
    ''' True; frames two or more floors below, or on higher floors, give False.
    ''' </summary>
    Public Shared Function CheckLevel(ByVal gframe As TDBGeometryFrame, ByRef downlevel As Boolean, ByVal currentlevel As Single) As Boolean
        downlevel = False
        Dim ik As Integer = gframe.model.Levels.FindLevel(gframe.Level, False)
        Dim ikactfloor As Integer = gframe.model.Levels.FindLevel(currentlevel, False)

        If ik = ikactfloor Then
            'Se la mesh active è visibile, solo i livelli entro il delta devono essere considerati
            If Math.Abs(gframe.GetMinimumLevel - gframe.model.DrawLevel) < 0.01 OrElse gframe.GetMinimumLevel < gframe.model.DrawLevel Then
                Return True
            End If
        Else
            ' Example: frame on floor index 2 and current floor 3 gives delta -1, accepted as
            ' lower floor; floor index 1 gives -2 and is rejected.
            Dim delta As Integer = ik - ikactfloor
            If delta < 0 AndAlso ik = (ikactfloor - 1) Then
                downlevel = True
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Plan view painting from the container trace: each frame's IsInview flag is refreshed against
    ''' the viewing rectangle, then beam fills are drawn, then beam axis lines over the fills, and
    ''' columns last so they sit on top. Lower-floor frames pass only when drawunderLevel is True
    ''' and DrawLevel is down; current-floor frames accepted by CheckLevel pass regardless of those
    ''' two arguments.
    ''' </summary>
    Public Shared Sub DrawPB(ByVal gr As Graphics,
                             ByRef model As Model,
                             ByVal colorCritera As TDB.ColorCriteria,
                             ByVal currentlevel As Single,
                             ByVal drawunderLevel As Boolean,
                             ByVal DrawLevel As DrawLevelEnum,
                             ByVal ScaleFactor As Single,
                             ByVal ViewingXMin As Single,
                             ByVal ViewingXMax As Single,
                             ByVal ViewingYMin As Single,
                             ByVal ViewingYMax As Single)

        Dim downlevel As Boolean
        ' Plan painting reads only the container trace, so only frames held there appear.
        Dim trace As Trace = model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0)


        For Each gf As TDBGeometryFrame In trace.GFrames
            gf.IsInview = CheckInclusionInView(gf, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax)
        Next

        'Disegno prima le travi interagenti con le pareti poi quelle indipendenti
        If model.ShowTravi Then
            For Each gframe As TDBGeometryFrame In trace.GFrames
                ' The order of the AndAlso terms matters: CheckLevel sets downlevel before the
                ' last term reads it.
                If gframe.IsInview AndAlso Not gframe.Column AndAlso
                    CheckLevel(gframe, downlevel, currentlevel) AndAlso
                    (((downlevel = drawunderLevel And DrawLevel = DrawLevelEnum.down)) Or (Not downlevel)) Then
                    DrawFrame(gr, gframe, colorCritera, downlevel)
                End If
            Next

            For Each gframe As TDBGeometryFrame In trace.GFrames
                If gframe.IsInview AndAlso Not gframe.Column AndAlso
                    CheckLevel(gframe, downlevel, currentlevel) AndAlso
                    (((downlevel = drawunderLevel And DrawLevel = DrawLevelEnum.down)) Or (Not downlevel)) Then
                    DrawPBFrameLine(gr, gframe, colorCritera, ScaleFactor, downlevel)
                End If
            Next
        End If

        ' Columns are painted last so their section symbols cover the beams meeting them.
        If model.ShowPilastri Then
            For Each gframe As TDBGeometryFrame In trace.GFrames
                If gframe.IsInview AndAlso gframe.Column AndAlso
                    CheckLevel(gframe, downlevel, currentlevel) AndAlso
                    (((downlevel = drawunderLevel And DrawLevel = DrawLevelEnum.down)) Or (Not downlevel)) Then
                    ' Active is true for selected or highlighted frames and for frames whose own
                    ' ColorCriterion is Format, which changes the colour branch taken in
                    ' DrawColumn.
                    DrawColumn(gr, gframe, colorCritera, False, gframe.Selected Or gframe.Highlighted Or gframe.ColorCriterion = TDB.ColorCriteria.Format, downlevel, ScaleFactor)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Fills and outlines a beam's plan polygon. Alpha is 180 for frames with afference walls and
    ''' 255, fully opaque, for frames without any. Lower-floor frames are gray; otherwise selection
    ''' (hot pink), highlight (yellow), then the colour criterion decide the fill: format brush,
    ''' load colour or gray without a load, and aqua for other criteria.
    ''' </summary>
    Public Shared Sub DrawFrame(ByVal gr As Graphics, ByVal gf As TDBGeometryFrame, ByVal colorCritera As TDB.ColorCriteria, ByVal _downlevel As Boolean)
        Dim transpval As Integer = 180
        If gf.AfferenceWalls Is Nothing OrElse gf.AfferenceWalls.Count = 0 Then
            transpval = 255 'Put transparent the color of frames without afference walls. 
        End If
        Dim objbrush As SolidBrush
        Dim objpen As Pen
        If _downlevel Then
            objpen = New Pen(Brushes.Gray)
            objbrush = New SolidBrush(Color.FromArgb(transpval, Color.LightGray))
        Else
            objpen = Pens.Black
            If gf.Selected Then
                objbrush = New SolidBrush(Color.FromArgb(transpval, Color.HotPink))
            Else
                If gf.Highlighted Then
                    objbrush = Brushes.Yellow
                Else
                    If colorCritera = TDB.ColorCriteria.Format Then
                        objbrush = gf.Format.ObjectBrush
                    Else

                        If colorCritera = TDB.ColorCriteria.Load Then
                            If Not gf.Load Is Nothing Then
                                objbrush = New SolidBrush(Color.FromArgb(transpval, gf.Load.my_color))
                            Else
                                objbrush = New SolidBrush(Color.FromArgb(transpval, Color.Gray))
                            End If
                        Else
                            objbrush = New SolidBrush(Color.FromArgb(transpval, Color.Aqua))
                        End If
                    End If
                End If
            End If
        End If

        ' The list overload of GetPointsInPB gives the plan outline; it stays empty for a vertical
        ' frame without section or a frame shorter than 0.0001, and then nothing is drawn.
        Dim pts As List(Of PointF) = New List(Of PointF)
        GetPointsInPB(gf, pts)
        If pts.Count > 0 Then
            Dim arrPts() As PointF = pts.ToArray
            gr.FillPolygon(objbrush, arrPts)
            gr.DrawPolygon(objpen, arrPts)
        End If


    End Sub

    ''' <summary>
    ''' Draws the beam axis in plan with a 4 / ScaleFactor pen, gray for the floor below, plus the
    ''' direction arrow when selected. With ShowLevels set, frames without afference walls get a
    ''' level label near each end, one tenth of the length inward: for V0 = (0,0) and V1 = (500,0)
    ''' the labels sit at x = 50 and x = 450, showing V0.z and V1.z.
    ''' </summary>
    Public Shared Sub DrawPBFrameLine(ByVal gr As Graphics, _
                               ByVal gf As TDBGeometryFrame, _
                               ByVal colorCritera As TDB.ColorCriteria, _
                               ByVal ScaleFactor As Single, _
                               ByVal downlevel As Boolean)
        ' The pen is created per call and disposed right after the axis line.
        Dim TranspPen As Pen
        If downlevel Then
            TranspPen = New Pen(Brushes.Gray, 4 / ScaleFactor)
        Else
            TranspPen = New Pen(Brushes.Black, 4 / ScaleFactor)
        End If

        Dim p0 As Vector3F = New Vector3F()
        Dim p1 As Vector3F = New Vector3F()
        gf.GetGlobalPoint(p0, p1)
        gr.DrawLine(TranspPen, p0.x, p0.y, p1.x, p1.y)
        TranspPen.Dispose()

        If gf.Selected AndAlso Not gf.Arrow Is Nothing Then
            gf.Arrow.SetDirection(New TDBPoint(p1), New TDBPoint(p0))
            gf.Arrow.SetOrigin(New TDBPoint(p0))
            gf.Arrow.Draw(gr)
        End If


        If ShowLevels = True Then
            If gf.AfferenceWalls Is Nothing OrElse gf.AfferenceWalls.Count = 0 Then
                Dim x1 As Single = gf.V1.x - gf.V0.x
                Dim y1 As Single = gf.V1.y - gf.V0.y
                GFrameOperations.DrawLevel(gr, gf.V0.x + x1 / 10, gf.V0.y + y1 / 10, gf.V0.z, gf)
                GFrameOperations.DrawLevel(gr, gf.V1.x - x1 / 10, gf.V1.y - y1 / 10, gf.V1.z, gf)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Visibility test against the view rectangle. When the model paints to a bitmap every frame
    ''' counts as visible. A column counts when its first end is inside; a beam when its axis
    ''' crosses the rectangle or either end lies inside.
    ''' </summary>
    Friend Shared Function CheckInclusionInView(gs As TDBGeometryFrame, _
                                                      ByVal ViewingXMin As Single, _
                                                      ByVal ViewingXMax As Single, _
                                                      ByVal ViewingYMin As Single, _
                                                      ByVal ViewingYMax As Single) As Boolean
        If gs.model.IsPaintOnBmp = True Then
            Return True
        End If

        Dim IsInsideLocal As Boolean = False
        Dim RectPointsloc(3) As PointF
        RectPointsloc(0) = New PointF(ViewingXMin, ViewingYMin)
        RectPointsloc(1) = New PointF(ViewingXMax, ViewingYMin)
        RectPointsloc(2) = New PointF(ViewingXMax, ViewingYMax)
        RectPointsloc(3) = New PointF(ViewingXMin, ViewingYMax)
        If gs.Column Then
            IsInsideLocal = (UtilBase.IsInterior(RectPointsloc, gs.V0.GetAsVector2F))
        Else
            IsInsideLocal = UtilBase.InsideLineRectangle(RectPointsloc, gs.V0.GetAsVector2F, gs.V1.GetAsVector2F)
            IsInsideLocal = IsInsideLocal OrElse UtilBase.IsInterior(RectPointsloc, gs.V0.GetAsVector2F)
            IsInsideLocal = IsInsideLocal OrElse UtilBase.IsInterior(RectPointsloc, gs.V1.GetAsVector2F)
        End If

        Return IsInsideLocal
    End Function
#End Region


#Region "Selection"

    ''' <summary>
    ''' Point pick for a single frame. It fails when frames of that kind are hidden or not
    ''' selectable. In plan, a frame on the same floor is tested only when its minimum level is at
    ''' or below DrawLevel, frames on lower floors are tested, frames on higher floors are rejected;
    ''' in the wall view both ends must be in the wall. A hit marks the frame Highlighted and
    ''' returns it through elementSelectable.
    ''' </summary>
    Friend Shared Function FindElementsSelectable(ByRef model As Model,
                                                  ByRef gf As TDBGeometryFrame,
                                                  ByRef p As TDBPoint,
                                                  ByRef elementSelectable As Object,
                                                  _PreFilterContext As BaseMain.PreFilterContextEnum,
                                                  ByVal level As TDBFloorLevel,
                                                  ByVal Wall As Wall) As Boolean

        ' Cleared first so a failed pick never leaves an earlier result behind.
        elementSelectable = Nothing
        'verifico se le travi sono visibili
        Dim showgfs As Boolean
        Dim selectgfs As Boolean
        ' Columns follow the column show and select switches, beams the beam switches.
        If gf.Column Then
            showgfs = model.ShowPilastri
            selectgfs = model.SelectPilastri
        Else
            showgfs = model.ShowTravi
            selectgfs = model.SelectTravi
        End If

        If Not showgfs Then Return False
        If Not selectgfs Then Return False

        Dim pts As List(Of PointF) = New List(Of PointF)

        Select Case _PreFilterContext
            Case BaseMain.PreFilterContextEnum.ActivePlan 'In pianta a piano solo un solido ben disegnato deve esser selezionabile. va verificata
                ' Floors are compared by index; the trailing Else rejects frames on higher floors.
                If gf.model.Levels.FindLevel(gf.Level, False) = gf.model.Levels.FindLevel(level.Level, False) Then
                    If gf.GetMinimumLevel <= gf.model.DrawLevel Then GetPointsInPB(gf, pts) Else Return False 'andrà la min level quando dal driver cambia la currentfoor
                ElseIf gf.model.Levels.FindLevel(gf.Level, False) < gf.model.Levels.FindLevel(level.Level, False) Then
                    GetPointsInPB(gf, pts)
                Else
                    Return False
                End If
            Case BaseMain.PreFilterContextEnum.WallSelected
                If Not gf.V0 Is Nothing AndAlso Not gf.V1 Is Nothing AndAlso Not Wall Is Nothing Then
                    If (Wall.Contains(gf.V0) AndAlso Wall.Contains(gf.V1)) Then
                        GetPointsInWB(gf, pts, Wall, New Vector3F, New Vector3F)
                    Else
                        Return False
                    End If
                End If

        End Select


        ' More than four points only comes from a vertical frame's section outline. Instead of
        ' that outline the pick uses the section's extent box, unrotated and placed with its
        ' origin at V0, as four corners.
        If _PreFilterContext = BaseMain.PreFilterContextEnum.ActivePlan AndAlso pts.Count > 4 Then 'faccio solo la bbox
            Dim section As Section = CType(gf.Format, FrameTemplate).GetSection
            pts.Clear()
            Dim vx As Single = section.GetMinX + gf.V0.x
            Dim vy As Single = section.GetMinY + gf.V0.y
            pts.Add(New PointF(vx, vy))
            vx = section.GetMaxX + gf.V0.x
            vy = section.GetMinY + gf.V0.y
            pts.Add(New PointF(vx, vy))
            vx = section.GetMaxX + gf.V0.x
            vy = section.GetMaxY + gf.V0.y
            pts.Add(New PointF(vx, vy))
            vx = section.GetMinX + gf.V0.x
            vy = section.GetMaxY + gf.V0.y
            pts.Add(New PointF(vx, vy))

            If Not UtilBase.IsInterior(pts.ToArray, p.GetAsPointF) Then Return False

            gf.Highlighted = True
            elementSelectable = gf
            Return True
        End If

        Dim ptsArr As PointF() = pts.ToArray
        If UtilBase.IsInterior(ptsArr, 4, p.GetAsPointF) = True Then
            gf.Highlighted = True
            elementSelectable = gf
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Plan outline as a list. Vertical frames (tolerance 0.1) give the section's region points
    ''' placed at the frame's first end and rotated; other frames give a four-corner band along the
    ''' axis whose width is the section B, or 20 when no section is set, shifted by the plumbing.
    ''' </summary>
    Private Shared Sub GetPointsInPB(ByVal gf As TDBGeometryFrame, ByRef pts As List(Of PointF))
        If gf.IsVertical(0.1) Then

            Dim section As Section = CType(gf.Format, FrameTemplate).GetSection

            If section Is Nothing Then Return

            Dim angle As Single
            'ANGLE: angolo fra Y di pianta e dir.trave (in radianti)
            Dim orient = gf.Orientation
            ' Rotation angle in radians: Axis2 gives pi/2, Biased converts Bias from degrees (90
            ' gives pi/2), and other orientations keep the default 0.
            Select Case orient
                Case Frame.SectionOrientationEnum.Axis2
                    angle = Math.PI / 2
                Case Frame.SectionOrientationEnum.Axis2
                    angle = 0.0
                Case Frame.SectionOrientationEnum.Biased
                    angle = gf.Bias / 180 * Math.PI
            End Select

            'Gestione pianificazione cross e accorcia aste.
            Dim op As TDBGeometryRegion = GetOpening(gf)
            If Not op Is Nothing Then
                Dim dp As Vector2F = op.Trace.cs2.Point.GetAsVector2F.Subtracted(op.Trace.cs1.Point.GetAsVector2F).Normalized

                Dim aa As Single = (Math.Acos(dp.x))
                If (dp.x > 0 And dp.y > 0) OrElse (dp.x < 0 And dp.y < 0) Then
                    If aa - Math.PI / 2 > 0.001 Then
                        angle = Math.PI - aa + angle
                    Else
                        angle = aa + angle
                    End If
                Else
                    If aa - Math.PI / 2 > 0.001 Then
                        angle = aa - angle
                    Else
                        angle = angle - aa
                    End If
                End If
            End If

            ' Plumbing delta of the section, subtracted from every outline point so the outline
            ' moves with the plumbing.
            Dim Basedelta As TDBPoint = section.GetDeltaPlumbing(gf.Plumbing)
            Dim v0 As Vector3F = New Vector3F
            Dim v1 As Vector3F = New Vector3F
            gf.GetGlobalPoint(v0, v1)
            Dim _varx As Single
            Dim _vary As Single
            For Each sr As SectionRegion In section.Regions
                For k = 0 To sr.Points.Count - 1
                    ' Each section point (a, b) becomes V0 minus (a, b) minus the plumbing delta
                    ' before rotation; e.g. with zero delta, point (10, 5) at V0 = (100, 200) maps
                    ' to (90, 195).
                    _varx = -sr.Points.Vector2FCollection(k).x - Basedelta.x + v0.x
                    _vary = -sr.Points.Vector2FCollection(k).y - Basedelta.y + v0.y

                    ' Rotation about V0 by the chosen angle turns the section outline into its
                    ' plan orientation.
                    UtilDrawing.RotateZ(_varx, _vary, angle, v0.x, v0.y)
                    pts.Add(New PointF(_varx, _vary))
                Next
            Next

        Else
            Dim p0 As Vector3F = New Vector3F()
            Dim p1 As Vector3F = New Vector3F()
            gf.GetGlobalPoint(p0, p1)
            If Not p0 Is Nothing And Not p1 Is Nothing Then
                Dim va As New TDBPoint(p0)
                Dim vb As New TDBPoint(p1)
                Dim vc As New TDBPoint(vb, va)
                ' A zero-length frame yields no outline.
                If vc.Abs < 0.0001 Then Exit Sub
                vc.Normalize()

                Dim b As Single
                ' A frame without format or section is drawn 20 units wide.
                If gf.Format Is Nothing OrElse CType(gf.Format, FrameTemplate).Section Is Nothing Then
                    b = 20
                Else
                    b = CType(gf.Format, FrameTemplate).Section.GetB
                End If

                ' Band limits around the axis: bu = b/2 and bd = -b/2, both shifted by dpunto, so
                ' LeftOrInternal spans [-b, 0], RightOrExternal [0, b] and other plumbing the
                ' centred [-b/2, b/2]; b = 30 with LeftOrInternal gives bu 0 and bd -30.
                Dim bu As Single = b / 2
                Dim bd As Single = -b / 2
                Dim dpunto As Single = 0
                Select Case gf.Plumbing
                    Case TDBDrawingTool.PlumbingType.LeftOrInternal
                        dpunto = -b / 2
                    Case TDBDrawingTool.PlumbingType.RightOrExternal
                        dpunto = b / 2
                End Select
                bu += dpunto : bd += dpunto
                ' vup is the unit perpendicular to the axis; scaled by bu and bd it yields the
                ' offsets added to both ends.
                Dim vup As New TDBPoint(vc.Point.Perpendicular)
                Dim vdwn As New TDBPoint(vup)
                vup.MultiplyBy(bu)
                vdwn.MultiplyBy(bd)
                Dim ParPointUp0 As New TDBPoint(va)
                ParPointUp0.Sum(vup)
                Dim ParPointDwn0 As New TDBPoint(va)
                ParPointDwn0.Sum(vdwn)
                Dim ParPointUp1 As New TDBPoint(vb)
                ParPointUp1.Sum(vup)
                Dim ParPointDw1 As New TDBPoint(vb)
                ParPointDw1.Sum(vdwn)

                Dim ParSectionUp As New TDBPoint(0.5 * (ParPointUp0.x + ParPointDwn0.x), 0.5 * (ParPointUp0.y + ParPointDwn0.y), 0.0, False)
                Dim ParSectionDown As New TDBPoint(0.5 * (ParPointUp1.x + ParPointDw1.x), 0.5 * (ParPointUp1.y + ParPointDw1.y), 0.0, False)

                ' Corners Up0, Up1, Dw1, Dwn0 run round the band without crossing.
                pts.Add(New PointF(ParPointUp0.x, ParPointUp0.y))
                pts.Add(New PointF(ParPointUp1.x, ParPointUp1.y))
                pts.Add(New PointF(ParPointDw1.x, ParPointDw1.y))
                pts.Add(New PointF(ParPointDwn0.x, ParPointDwn0.y))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Window or crossing selection in the wall view. Nothing is selected when the selected wall
    ''' has Id 0. A visible, selectable frame must lie in the wall's plane and pass the rectangle
    ''' test; it is then marked Selected and appended, without a duplicate check against the list.
    ''' </summary>
    Friend Shared Sub FindElementsSelectableInRectSelectionInWB(ByRef model As Model,
                                                                t As Trace,
                                                                ptsWin() As PointF,
                                                                intersectMode As Boolean,
                                                                ByRef _elementsSelectable As List(Of Object),
                                                                WallSelected As Wall)
        If WallSelected.Id = 0 Then Return
        Dim elementSelectable As Object = Nothing
        For Each gf As TDBGeometryFrame In t.GFrames
            'verifico se le travi sono visibili
            Dim showgfs As Boolean
            Dim selectgfs As Boolean
            If gf.Column Then
                showgfs = model.ShowPilastri
                selectgfs = model.SelectPilastri
            Else
                showgfs = model.ShowTravi
                selectgfs = model.SelectTravi
            End If

            If Not showgfs Then Continue For
            If Not selectgfs Then Continue For

            ' GFrameIsInPlane runs first, so the outline is computed only for frames on the wall;
            ' it may also add the wall to the frame's afference walls.
            If GFrameIsInPlane(gf.model, gf, WallSelected) _
                AndAlso FindElementsSelectableInRectSelection(gf, ptsWin, intersectMode, elementSelectable, BaseMain.PreFilterContextEnum.WallSelected, WallSelected) Then
                gf.Selected = True
                _elementsSelectable.Add(elementSelectable)
            End If
        Next
    End Sub

    Friend Shared Sub FindElementsSelectableInRectSelectionInPB(ByRef model As Model,
                                                                t As Trace,
                                                                ptsWin() As PointF,
                                                                intersectMode As Boolean,
                                                                ByRef _elementsSelectable As List(Of Object),
                                                                level As TDBFloorLevel)
        ' Plan counterpart: only frames on the same floor index as level are considered, and a
        ' frame already in the list is not added twice.
        Dim elementSelectable As Object = Nothing
        For Each gf As TDBGeometryFrame In t.GFrames
            'verifico se le travi sono visibili
            Dim showgfs As Boolean
            Dim selectgfs As Boolean
            If gf.Column Then
                showgfs = model.ShowPilastri
                selectgfs = model.SelectPilastri
            Else
                showgfs = model.ShowTravi
                selectgfs = model.SelectTravi
            End If

            If Not showgfs Then Continue For
            If Not selectgfs Then Continue For

            If t.model.Levels.FindLevel(gf.Level, False) <> t.model.Levels.FindLevel(level.Level, False) Then Continue For

            If FindElementsSelectableInRectSelection(gf, ptsWin, intersectMode, elementSelectable, BaseMain.PreFilterContextEnum.ActivePlan, Nothing) Then
                gf.Selected = True  'frames
                If Not _elementsSelectable.Contains(elementSelectable) Then
                    _elementsSelectable.Add(elementSelectable)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rectangle test on the frame's outline. Crossing mode (intersectMode) accepts when any
    ''' outline edge, including the closing edge from last to first point, crosses the window or any
    ''' corner lies inside it; window mode requires every corner inside. With an empty outline,
    ''' window mode accepts and crossing mode rejects. In plan, frames above DrawLevel are rejected
    ''' before the outline is built.
    ''' </summary>
    Private Shared Function FindElementsSelectableInRectSelection(gf As TDBGeometryFrame, _
                                                                  ptsWin() As PointF, _
                                                                  intersectMode As Boolean, _
                                                                  ByRef elementSelectable As Object, _
                                                                  _PreFilterContext As BaseMain.PreFilterContextEnum, ByVal wall As Wall) As Boolean
        Dim inside As Boolean = False
        elementSelectable = Nothing
        Dim pts As List(Of PointF) = New List(Of PointF)

        If _PreFilterContext = BaseMain.PreFilterContextEnum.ActivePlan Then
            If gf.GetMinimumLevel <= gf.model.DrawLevel Then GetPointsInPB(gf, pts) Else Return False
        Else
            GetPointsInWB(gf, pts, wall, New Vector3F, New Vector3F)
        End If

        If intersectMode Then
            inside = False
            For k = 0 To pts.Count - 1
                If k < pts.Count - 1 Then
                    inside = inside OrElse UtilBase.InsideLineRectangle(ptsWin, New Vector2F(pts(k)), New Vector2F(pts(k + 1)))
                Else
                    inside = inside OrElse UtilBase.InsideLineRectangle(ptsWin, New Vector2F(pts(k)), New Vector2F(pts(0)))
                End If
            Next

            For Each p As PointF In pts
                inside = inside OrElse UtilBase.IsInterior(ptsWin, p)
            Next
        Else
            inside = True
            For Each p As PointF In pts
                inside = inside AndAlso UtilBase.IsInterior(ptsWin, p)
            Next
        End If
        elementSelectable = Nothing
        If inside Then
            elementSelectable = gf
        End If
        Return inside

    End Function
#End Region

#Region "Operation"

    ''' <summary>
    ''' Delete a geometry frame and the eventually presence of a foundation structure.b
    ''' </summary>
    ''' <param name="gf"></param>
    ''' <remarks></remarks>
    Public Shared Sub Delete(gf As TDBGeometryFrame,
                             Optional IsColumn As Boolean = False,
                             Optional opening As TDBGeometryRegion = Nothing,
                             Optional currentWall As Wall = Nothing,
                             Optional prefiltercontex As BaseMain.PreFilterContextEnum = BaseMain.PreFilterContextEnum.WallSelected)

        ' Order: the frame leaves the undo list, then floor bodies loading its mesh are flagged
        ' while gf.Mesh still lists its mesh frames, then opening finishments and the mesh are
        ' handled, and finally the afference walls or the whole model are flagged for update.
        UndoAndRedoOperations.RemoveFromUndoList(gf)

        'foundation BLOCK--------------------------------------------------
        SetFloorToUpdateAfterDelete(gf)

        ' The caller may pass the opening; otherwise the first region whose finishment lists this
        ' frame is searched.
        If opening Is Nothing Then
            opening = GetOpening(gf)
        End If

        ' A finishment that lists only this frame is removed from the opening; one that lists
        ' several just drops this frame.
        If Not opening Is Nothing AndAlso Not opening.Finishment Is Nothing AndAlso Not opening.Finishment.gframes Is Nothing AndAlso opening.Finishment.gframes.Count = 1 Then
            opening.Finishment = Nothing
        ElseIf Not opening Is Nothing AndAlso Not opening.Finishment Is Nothing AndAlso Not opening.Finishment.gframes Is Nothing AndAlso opening.Finishment.gframes.Count > 1 Then
            If opening.Finishment.gframes.Contains(gf) Then opening.Finishment.gframes.Remove(gf)
        End If
        '------------------------------------------------------------------

        If gf.Column = IsColumn Then
            ' Runs only when the frame's column flag equals IsColumn. A frame without mesh is
            ' removed from its trace; a meshed frame instead has each mesh frame's analysis Frame
            ' removed, last first, and stays in the trace list here.
            If gf.Mesh.Count = 0 Then
                gf.Trace.GFrames.RemoveObj(gf)
            Else
                For i As Integer = (gf.Mesh.Count - 1) To 0 Step -1
                    PointFoundationOperations.Remove(Nothing)
                    If Not gf.Mesh.TDBMeshFrameCollection(i).Frame Is Nothing Then
                        gf.Mesh.TDBMeshFrameCollection(i).Frame.Remove(True)
                    End If
                Next

            End If

        End If

        '------------------------------------------------------------------
        If prefiltercontex = BaseMain.PreFilterContextEnum.ActivePlan AndAlso currentWall IsNot Nothing Then
            ' In plan context with a known wall, the wall-view visibility flags are recomputed.
            GFrameOperations.ToDrawWB(currentWall)
        End If
        '------------------------------------------------------------------

        If Not GFrameOperations.SetAfferenceWallToUpdate(gf, gf.model) Then
            ' No afference wall was found to flag, so the whole model is marked as needing an
            ' update.
            gf.model.SomeToUpdate = True
        End If
    End Sub


    ''' <summary>
    ''' Finds the region whose finishment lists the frame by scanning every region of every trace of
    ''' every wall; the first match is returned, Nothing when none.
    ''' </summary>
    Public Shared Function GetOpening(ByVal gf As TDBGeometryFrame) As TDBGeometryRegion
        For Each wall As Wall In gf.model.Elements.Walls
            For Each trace As Trace In wall.Traces
                For Each ta As TDBGeometryRegion In trace.Regions
                    If Not ta.Finishment Is Nothing AndAlso
                        Not ta.Finishment.gframes Is Nothing AndAlso
                        ta.Finishment.gframes.Contains(gf) Then
                        Return ta
                    End If
                Next
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Applies a format to each selected geometry frame: the frame, its mesh frames and their
    ''' analysis frames take the template; a bordering opening's finishment takes it as FrameFormat;
    ''' afference walls are flagged; column templates clear both attach types; the frame is flagged
    ''' for update. Selections of other types are skipped. Each mesh frame must already have its
    ''' Frame set.
    ''' </summary>
    Public Shared Sub ApplyTemplate(temp As PastableFormat)
        For i = 0 To ModelSelector.ElementsSelected.Count - 1
            If TypeOf (ModelSelector.ElementsSelected(i)) Is TDBGeometryFrame Then
                Dim gf As TDBGeometryFrame = ModelSelector.ElementsSelected(i)
                gf.Format = temp

                For Each m As TDBMeshFrame In gf.Mesh
                    m.Format = temp
                    m.Frame.Format = temp
                Next
                Dim opening As TDBGeometryRegion = GetOpening(gf) 'se sto cambiando la travi può avere cambiao il tipo e quindi il gruppo del bordo
                If Not opening Is Nothing AndAlso Not opening.Finishment Is Nothing Then 'può succedere che le travi annegate siano in opening e solo una sia piente congelate....
                    opening.Finishment.FrameFormat = temp
                    'invece le finishmnet devono aggiornare la region
                End If
                GFrameOperations.SetAfferenceWallToUpdate(gf, gf.model)
                '--------------------------------------------------

                If CType(temp, FrameTemplate).FrameType = FrameTemplate.FrameTypeEnum.Column Then
                    gf.AttachTypeNode0 = Frame.AttachType.None
                    gf.AttachTypeNode1 = Frame.AttachType.None
                End If

                gf.IsToUpdate = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Single-frame form; unlike the selection form it leaves openings and afference walls
    ''' untouched.
    ''' </summary>
    Public Shared Sub ApplyTemplate(temp As PastableFormat, gf As TDBGeometryFrame)
        gf.Format = temp
        For Each m As TDBMeshFrame In gf.Mesh
            m.Format = temp
            m.Frame.Format = temp
        Next

        '--------------------------------------------------

        If CType(temp, FrameTemplate).FrameType = FrameTemplate.FrameTypeEnum.Column Then
            gf.AttachTypeNode0 = Frame.AttachType.None
            gf.AttachTypeNode1 = Frame.AttachType.None
        End If

        gf.IsToUpdate = True
    End Sub

    ''' <summary>
    ''' Sets the plumbing on each selected geometry frame and on its mesh frames' analysis frames,
    ''' then flags afference walls and the frame for update.
    ''' </summary>
    Public Shared Sub ApplyPlumbing(plumbing As TDBDrawingTool.PlumbingType)
        For i = 0 To ModelSelector.ElementsSelected.Count - 1
            If TypeOf (ModelSelector.ElementsSelected(i)) Is TDBGeometryFrame Then
                Dim gf As TDBGeometryFrame = ModelSelector.ElementsSelected(i)
                gf.Plumbing = plumbing
                For Each m As TDBMeshFrame In gf.Mesh
                    m.Frame.Plumbing = plumbing
                Next
                GFrameOperations.SetAfferenceWallToUpdate(gf, gf.model)
                gf.IsToUpdate = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the mesh of every frame in the container trace. Computational nodes are cleared and
    ''' the JustProcessed flags of the first wall's frames reset first. Columns are meshed first,
    ''' after their ends are put top first, with the extra nodes list; then beams held by a
    ''' non-empty afference wall; then the other beams; finally each real wall (Id not 0) recomputes
    ''' computational nodes of its frames. singlewall limits meshing to frames on that wall. ndone
    ''' only drives the progress text.
    ''' </summary>
    Public Shared Sub UpdateMeshGframes(model As Model,
                                        nodes As List(Of Node),
                                        ByRef _frmwait As frmWait,
                                        showfrmwait As Boolean,
                                        ByRef ncurr As Integer,
                                        Optional singlewall As Wall = Nothing)


        model.Keeper.ClearComputationalNodes(False, False)

        ' Frames of the first wall start the rebuild unprocessed.
        For Each frame As Frame In model.Elements.Walls.WallCollection(0).Elements.Frames
            frame.JustProcessed = False
        Next
        Dim ndone As Integer = 0
        If model.Elements.Walls.Count > 0 Then
            If model.Elements.Walls.WallCollection(0).Traces.Count > 0 Then
                For Each gframe As TDBGeometryFrame In model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0).GFrames
                    ' The column flag is re-derived from the template's frame type before any test
                    ' reads it.
                    gframe.Column = (CType(gframe.Format, FrameTemplate).FrameType = FrameTemplate.FrameTypeEnum.Column)
                    If showfrmwait Then _frmwait.SetString(Language.GetFromDictionary("frmWait", "Aggiornamentopilastri"), ndone, model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0).GFrames.Count)

                    If gframe.Column Then
                        ' Columns are turned so V0 is the upper end before meshing.
                        GFrameOperations.InvertDirectionColumn(gframe)
                        'update delle mesh
                        GFrameOperations.UpdateMeshGframe(gframe, False, True, nodes, singlewall)
                        ndone += 1
                    End If

                Next

                For Each gframe As TDBGeometryFrame In model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0).GFrames
                    If showfrmwait Then _frmwait.SetString(Language.GetFromDictionary("frmWait", "Aggiornamentotraviinteragenti"), ndone, model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0).GFrames.Count)
                    ' checkAfference True and withAfference True: only beams for which some
                    ' afference wall is not empty reach the mesh builder in this pass.
                    If Not gframe.Column Then
                        'update delle mesh
                        GFrameOperations.UpdateMeshGframe(gframe, True, True, Nothing, singlewall)
                        If gframe.AfferenceWalls.Count > 0 Then
                            ndone += 1
                        End If
                    End If

                Next

                For Each gframe As TDBGeometryFrame In model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0).GFrames
                    If showfrmwait Then _frmwait.SetString(Language.GetFromDictionary("frmWait", "Aggiornamentotravinoninteragenti"), ndone, model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0).GFrames.Count)

                    ' withAfference False: this pass meshes beams without afference walls or whose
                    ' afference walls are all empty, the case complementary to the previous pass.
                    If Not gframe.Column Then
                        GFrameOperations.UpdateMeshGframe(gframe, True, False, Nothing, singlewall)
                        If gframe.AfferenceWalls.Count = 0 Then
                            ndone += 1
                        End If
                    End If

                Next
            End If
            ' The progress counter restarts for the last stage, which counts walls.
            ndone = 0
            For Each wall As Wall In model.Elements.Walls
                ' The container wall (Id 0) is skipped; frames of real walls get their
                ' computational nodes recomputed.
                If wall.Id <> 0 Then
                    For Each fr As Frame In wall.Elements.Frames
                        fr.setComputationalNodes2()
                    Next

                    If showfrmwait Then _frmwait.SetString(Language.GetFromDictionary("frmWait", "Aggiornamentotravidifondazione"), ndone, model.Elements.Walls.Count)
                End If
                ndone += 1
            Next
            ' The caller's progress position advances by 4 once the stages are done.
            ncurr += 4
        End If
    End Sub

    ''' <summary>
    ''' Aggiorna la mesh di un'asta
    ''' </summary>
    ''' <param name="gf"></param>
    ''' <param name="checkAfference">Dice se fare verifiche sulla presenza delle afferenze wall</param>
    Public Shared Sub UpdateMeshGframe(ByVal gf As TDBGeometryFrame,
                                        Optional ByVal checkAfference As Boolean = False,
                                        Optional ByVal withAfference As Boolean = True,
                                        Optional ByVal nodes As List(Of Node) = Nothing,
                                        Optional ByVal singlewall As Wall = Nothing)

        ' Single-frame mesh update. It refreshes the frame's points, recomputes its afference
        ' walls and end nodes, and calls the builder overload with the end nodes. checkAfference
        ' selects between the two beam passes of UpdateMeshGframes, withAfference choosing which;
        ' without it the builder is called with nodes. With singlewall set, frames not on that
        ' wall are left untouched.
        Dim n1 As Vector3F = New Vector3F()
        Dim n2 As Vector3F = New Vector3F()

        gf.GetGlobalPoint(n1, n2)

        gf.UpdateTDBPoint()

        If Not n1 Is Nothing AndAlso Not n2 Is Nothing Then
            Dim np1Computational As Node
            Dim np2Computational As Node
            Dim ww As Wall = Nothing  'non migliorare trova solo il primo dove c'è cmq una finishment
            ' The afference search also returns the model nodes caught at both ends, used below as
            ' mesh ends.
            gf.AfferenceWalls = GFrameOperations.FindAfferenceWalls(gf, np1Computational, np2Computational)

            If singlewall IsNot Nothing Then 'se viene specificata un muro allora le modifiche vanno fatte solo se l'acste appartiene a quel muro (pensiamo a copia e incolla)
                If Not gf.AfferenceWalls.Contains(singlewall) Then Exit Sub
            End If

            ' Straight distance between the end nodes; the builder removes the mesh when it is 0.
            Dim dist As Single = UtilBase.DistanceBetween(np1Computational.GetAsVector3F, np2Computational.GetAsVector3F)
            If checkAfference Then
                ' A horizontal beam on exactly one afference wall may be reversed so its direction
                ' follows that wall's x axis; the end nodes are swapped with it.
                If withAfference And gf.AfferenceWalls.Count = 1 Then
                    InvertDirectionBeam(gf, gf.AfferenceWalls.WallCollection(0), np1Computational, np2Computational)
                End If

                'Bisogna aggiornare le gframes solo se hanno solo un'afference wall
                If withAfference And gf.AfferenceWalls.Count > 0 Then

                    ' JustOneAfferenceWNotEmpty returns True as soon as one afference wall is not
                    ' empty.
                    If JustOneAfferenceWNotEmpty(gf.AfferenceWalls, ww) Then
                        UpdateMeshGframe(gf, np1Computational, np2Computational, np1Computational, dist, gf.model, Nothing)
                    End If
                End If
                If Not withAfference And (gf.AfferenceWalls.Count = 0 OrElse Not JustOneAfferenceWNotEmpty(gf.AfferenceWalls, ww)) Then
                    UpdateMeshGframe(gf, np1Computational, np2Computational, np1Computational, dist, gf.model, Nothing)
                End If

            Else
                UpdateMeshGframe(gf, np1Computational, np2Computational, np1Computational, dist, gf.model, nodes)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds the mesh of one frame between nodes n1 and n2. It decides whether the frame needs an
    ''' update, collects split stations as distances from n1, replaces the old mesh with one segment
    ''' per station interval, creates an analysis Frame for each segment, and finally copies loads,
    ''' attach types and releases to them.
    ''' </summary>
    Public Shared Sub UpdateMeshGframe(gframe As TDBGeometryFrame,
                                       n1 As Node,
                                       n2 As Node,
                                       n1Computational As Node,
                                       dist As Single,
                                       model As Model,
                                       Optional nodes As List(Of Node) = Nothing)

        ' Coincident end nodes: the mesh is removed and nothing is rebuilt.
        If dist = 0 Then
            gframe.RemoveMesh(model, ModelMesher.UserControlNodeTemp)
            Return
        End If

        Dim pts As New Vector2FCollection
        Dim p As Vector2F

        Dim potDimension As List(Of Single) = New List(Of Single)
        Dim sectionDimension As List(Of Single) = New List(Of Single)

        ' A frame with no afference walls needs an update; in a prefilter context other than None
        ' it must also be marked IsToDraw. Any afference wall flagged IsToUpdate then forces the
        ' update too.
        gframe.IsToUpdate = (gframe.AfferenceWalls.Count = 0)
        If Not BaseMain.PreFilteringContext = BaseMain.PreFilterContextEnum.None Then
            gframe.IsToUpdate = (gframe.AfferenceWalls.Count = 0) And gframe.IsToDraw
        End If

        For Each w As Wall In gframe.AfferenceWalls
            If w.IsToUpdate Then
                gframe.IsToUpdate = True
                Exit For
            End If
        Next

        ' When no update is needed all remeshing below is skipped and the current mesh stays.
        If gframe.IsToUpdate Then


            ' Split stations from walls, loads and nodes are collected only for non-column frames;
            ' columns get just the two end stations.
            If Not CType(gframe.Format, FrameTemplate).FrameType = FrameTemplate.FrameTypeEnum.Column Then
                'per i pilastri non determino i bordi di piano ma solo le caratteristiche della trave
                For Each w As Wall In gframe.AfferenceWalls
                    ' Panel and body nodes of the wall lying on the frame's line (IsAlignedWith
                    ' result 1) contribute their distance from n1, each distance once.
                    For Each pan As Panel In w.Elements.Panels
                        For Each nodo As Node In pan.Node
                            'Controllare che il nodo in questione sia una points della muratura e abbia la giacitura della trave
                            If nodo.IsAlignedWith(n1, n2) = 1 Then
                                Dim norm As Single = UtilBase.DistanceBetween(nodo.GetAsVector3F, n1.GetAsVector3F)
                                If Not potDimension.Contains(norm) Then
                                    potDimension.Add(norm)
                                End If
                            End If
                        Next
                    Next
                    For Each body As Body In w.Elements.Bodies
                        For Each nodo As Node In body.Node
                            'Controllare che il nodo in questione sia una points della muratura e abbia la giacitura della trave
                            If nodo.IsAlignedWith(n1, n2) = 1 Then
                                Dim norm As Single = UtilBase.DistanceBetween(nodo.GetAsVector3F, n1.GetAsVector3F)
                                If Not potDimension.Contains(norm) Then
                                    potDimension.Add(norm)
                                End If
                            End If
                        Next
                    Next
                    ' Point loads of each afference wall and, below, of the first wall in the
                    ' collection, lying on the frame's line within 1.0, add stations too.
                    For Each pl As TDBPointLoad In w.PointLoads
                        If UtilBase.IsAlignedWith(pl.GlobalPoint, n1.GetAsVector3F, n2.GetAsVector3F, 1.0) = 1 Then
                            Dim norm As Single = UtilBase.DistanceBetween(pl.GlobalPoint, n1.GetAsVector3F)
                            If Not potDimension.Contains(norm) Then
                                potDimension.Add(norm)
                            End If
                        End If
                    Next
                Next

                For Each pl As TDBPointLoad In model.Elements.Walls.WallCollection(0).PointLoads
                    If UtilBase.IsAlignedWith(pl.GlobalPoint, n1.GetAsVector3F, n2.GetAsVector3F, 1.0) = 1 Then
                        Dim norm As Single = UtilBase.DistanceBetween(pl.GlobalPoint, n1.GetAsVector3F)
                        If Not potDimension.Contains(norm) Then
                            potDimension.Add(norm)
                        End If
                    End If
                Next
                ' Extra nodes from the caller add stations when aligned with the frame line within
                ' 1.0.
                If Not nodes Is Nothing Then
                    For Each nn As Node In nodes
                        If UtilBase.IsAlignedWithEx(nn.GetAsVector3F, n1.GetAsVector3F, n2.GetAsVector3F, 1.0) = 1 Then
                            Dim norm As Single = UtilBase.DistanceBetween(nn.GetAsVector3F, n1.GetAsVector3F)
                            If Not potDimension.Contains(norm) Then
                                potDimension.Add(norm)
                            End If
                        End If
                    Next
                End If
            End If

            ' 0 and the full length are always stations, so the mesh covers the whole frame even
            ' without split points.
            If Not potDimension.Contains(0) Then
                potDimension.Add(0)
            End If
            If Not potDimension.Contains(dist) Then
                potDimension.Add(dist)
            End If
            ' Sorted ascending; lastvalue -1 lets station 0 through and the strict test skips
            ' repeats. Example: length 600 with an aligned panel node at 250 gives stations 0,
            ' 250, 600 and two segments, [0, 250] and [250, 600]. Stations are stored as points
            ' (0, s) and merged within 0.1.
            potDimension.Sort()
            Dim lastvalue As Single = -1
            For i = 0 To potDimension.Count - 1
                If potDimension(i) - lastvalue > 0 Then
                    p = New Vector2F(0, potDimension(i), 0, False)
                    pts.AddIfNotPresent(p, 0.1)
                    lastvalue = potDimension(i)
                End If
            Next
            ' Unit direction from n1 to n2; a station s maps to n1 + s·dr, e.g. n1 = (0,0,300), dr
            ' = (1,0,0), s = 250 gives (250,0,300).
            Dim dr = (n2.GetAsVector3F.Subtracted(n1.GetAsVector3F))
            dr = dr.Normalize
            ' The shared ModelMesher.UserControlNodeTemp list is created or emptied, then passed
            ' to RemoveMesh and later to UpdateUserControlNode for each new analysis frame.
            If ModelMesher.UserControlNodeTemp Is Nothing Then ModelMesher.UserControlNodeTemp = New List(Of Node) Else ModelMesher.UserControlNodeTemp.Clear()
            gframe.RemoveMesh(model, ModelMesher.UserControlNodeTemp)
            gframe.AddMesh(pts)

            ' Reused two-slot array for the end nodes of each segment.
            Dim meshNodes() As Node = New Node(1) {}
            Dim p0 As Vector3F = New Vector3F(0, 0, 0)
            Dim p1 As Vector3F = New Vector3F(0, 0, 0)

            ' Backward loop so removing a mesh frame does not shift the ones still to visit.
            For i = gframe.Mesh.Count - 1 To 0 Step -1
                Dim gf As TDBMeshFrame = gframe.Mesh.TDBMeshFrameCollection(i)
                ' Mesh frame ends store their station in the y component; p0 and p1 are the 3D
                ' points at those stations.
                p0.Assign(n1.x + gf.p0.y * dr.x, n1.y + gf.p0.y * dr.y, n1.z + gf.p0.y * dr.z)
                p1.Assign(n1.x + gf.p1.y * dr.x, n1.y + gf.p1.y * dr.y, n1.z + gf.p1.y * dr.z)

                ' Segment ends are caught against existing model nodes with the minimum tolerance;
                ' when both ends hit the same node the mesh frame is dropped instead of getting an
                ' analysis Frame.
                meshNodes(0) = model.Elements.CatchNode(1, p0, ModelElementFinder.ToleranceType.Minimum)
                meshNodes(1) = model.Elements.CatchNode(1, p1, ModelElementFinder.ToleranceType.Minimum)


                If Not meshNodes(0) Is meshNodes(1) Then
                    Dim tempTr As Trace = Nothing
                    ' Beams pass the first trace of their first afference wall to the new Frame;
                    ' columns pass Nothing.
                    If Not gframe.Column AndAlso
                        Not gframe.AfferenceWalls.WallCollection(0) Is Nothing AndAlso
                        gframe.AfferenceWalls.WallCollection(0).Traces.Count > 0 Then
                        tempTr = gframe.AfferenceWalls.WallCollection(0).Traces.TraceCollection(0)
                    End If

                    ' The analysis Frame is created in the first wall with the next frame Id and
                    ' the geometry frame's format, orientation, bias, function, column flag and
                    ' plumbing; the lines below link it back to its geometry frame and trace.
                    gf.Frame = model.Elements.Walls.WallCollection(0).AddFrame(model.Numberer.GenerateNextFrameId, meshNodes(0), meshNodes(1), Nothing, Nothing,
                                                gframe.Format, -1, 0, 0, tempTr, gframe.Orientation, gframe.Bias, gframe.FrameFunction, gframe.Column, gframe.Plumbing, Nothing, False, False)
                    'analogamente alle gframes anche le meshframes vanno memorizzate nel proprio geometry frame
                    gf.Frame.GeometryFrame = gframe
                    ' The mesh frame takes the format the analysis Frame ended up with.
                    gf.Format = gf.Frame.Format
                    gf.Frame.Trace = gframe.Trace
                    gf.Frame.SectionBiasAngle = gframe.Bias
                    gf.Frame.SectionOrientation = gframe.Orientation
                    gf.Frame.setComputationalNodes2()
                    Dim tempWall As Wall = Nothing
                    If tempTr IsNot Nothing Then
                        tempWall = tempTr.wall
                    End If
                    ' Direction is computed against the beam's wall, or with Nothing for columns.
                    gf.Frame.CalculateDirection(tempWall)
                    'Gestione pianificazione fondazione(sovrapposizione)
                    If Not gframe.PointFoundation Is Nothing Then
                        'questo nodo va fisso perche la trave va in appoggio su delle fondazioni
                        Dim ni As Integer = 0
                        Dim nj As Integer = 0
                        ' With a point foundation each frame end that matches a mesh node and is
                        ' still free is restrained; Exit For leaves only the inner loop, so both
                        ' mesh nodes are checked.
                        For ni = 0 To 1
                            For nj = 0 To 1
                                If meshNodes(ni).Id = (gf.Frame.Node(nj).Id) AndAlso Not gf.Frame.NodeRestrained(nj) Then
                                    gf.Frame.NodeRestrained(nj) = True
                                    Exit For
                                End If
                            Next
                        Next
                    End If
                    ' Each new analysis Frame is registered on its nodes after the user-control
                    ' nodes are updated from the shared list.
                    gframe.UpdateUserControlNode(gf.Frame, ModelMesher.UserControlNodeTemp)
                    gf.Frame.AddElementToNode(True, True)
                Else
                    gframe.Mesh.RemoveObj(gf)
                End If


            Next
            ' Loads, attach types, releases and NodeToGeometry are copied once every segment
            ' exists.
            SetFrameLoad(gframe)

        End If

    End Sub

    ''' <summary>
    ''' Copies onto each analysis Frame the load of its geometry and the attach type, release and
    ''' NodeToGeometry values the mesh frame reports for its two ends. Every mesh frame must have
    ''' its Frame set.
    ''' </summary>
    Public Shared Sub SetFrameLoad(ByRef gframe As TDBGeometryFrame)
        'mettere qui il carico
        For Each gf As TDBMeshFrame In gframe.Mesh
            Dim frame As Frame = gf.Frame
            frame.Load = gf.Geometry.Load
            frame.SearchAttachType(0) = gf.GetAttachTypeNode(0)
            frame.SearchAttachType(1) = gf.GetAttachTypeNode(1)

            frame.Releases(0) = gf.GetReleaseTypeNode(0)
            frame.Releases(1) = gf.GetReleaseTypeNode(1)

            frame.NodeToGeometry = gf.GetNodeToGeometry
        Next
    End Sub

    ''' <summary>
    ''' Afference walls of a frame: walls with Id above 0 containing both end nodes. The result
    ''' lists first the walls whose traces span the frame, then the remaining candidates, so
    ''' WallCollection(0) of the result prefers a wall with a matching trace. Example: candidates A
    ''' without and B with a matching trace give [B, A].
    ''' </summary>
    Public Shared Function FindAfferenceWalls(ByVal n1 As Node, ByVal n2 As Node, ByVal gf As TDBGeometryFrame) As WallCollection
        Dim walls As New WallCollection()
        Dim wl As WallCollection 'inizializza
        For Each w As Wall In gf.model.Elements.Walls
            'la parete provvisoria non è afferente del geometry frame, va ignorata
            If w.Id > 0 AndAlso (w.Contains(n1) AndAlso w.Contains(n2)) Then
                walls.Add(w)
            End If
        Next

        wl = New WallCollection()

        For Each w As Wall In walls
            If IsIncludeInWallExtension(gf, w) Then
                wl.Add(w)
            End If
        Next

        For Each w As Wall In walls
            wl.AddIfNotPresent(w)
        Next

        Return wl
    End Function

    ''' <summary>
    ''' Catches model nodes at the frame's global ends, returns them through n1 and n2, and finds
    ''' the afference walls from them.
    ''' </summary>
    Public Shared Function FindAfferenceWalls(gf As TDBGeometryFrame, ByRef n1 As Node, ByRef n2 As Node) As WallCollection
        Dim p1Loc As Vector3F = New Vector3F
        Dim p2Loc As Vector3F = New Vector3F()

        gf.GetGlobalPoint(p1Loc, p2Loc)

        n1 = gf.model.Elements.CatchNode(1, p1Loc, ModelElementFinder.ToleranceType.Minimum)
        n2 = gf.model.Elements.CatchNode(1, p2Loc, ModelElementFinder.ToleranceType.Minimum)
        Return FindAfferenceWalls(n1, n2, gf)
    End Function

    ''' <summary>
    ''' True when at least one trace of the wall spans both frame ends.
    ''' </summary>
    Private Shared Function IsIncludeInWallExtension(gf As TDBGeometryFrame, w As Wall) As Boolean
        Dim lt As List(Of Trace) = FindAfferenceTraces(gf, w)
        If Not lt Is Nothing AndAlso lt.Count > 0 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="gf"></param>
    ''' <param name="w"></param>
    ''' <returns>Una list di trace che corrispondono alla gf,la collection può essere vuota</returns>
    ''' <remarks></remarks>
    Public Shared Function FindAfferenceTraces(gf As TDBGeometryFrame, w As Wall) As List(Of Trace)
        ' Traces of one wall that have regions and contain both frame ends within 0.5; the list
        ' may be empty.
        Dim lt As New List(Of Trace)

        For Each t As Trace In w.Traces
            If t.Regions.Count > 0 AndAlso
                t.Contains(gf.V0, w, 0.5) AndAlso
                t.Contains(gf.V1, w, 0.5) Then
                lt.Add(t)
            End If
        Next

        Return lt
    End Function

    ''' <summary>
    ''' Across all afference walls, traces containing both ends within 0.5, without the regions
    ''' condition; a frame with no afference collection gives an empty list.
    ''' </summary>
    Public Shared Function FindAfferenceTraces(gf As TDBGeometryFrame) As List(Of Trace)
        Dim lt As New List(Of Trace)
        If gf.AfferenceWalls Is Nothing Then Return lt

        For Each w As Wall In gf.AfferenceWalls
            For Each t As Trace In w.Traces
                If t.Contains(gf.V0, w, 0.5) AndAlso
                t.Contains(gf.V1, w, 0.5) Then
                    lt.Add(t)
                End If
            Next
        Next

        Return lt
    End Function
    ''' <summary>
    ''' Compares an existing mesh with a station list: n segments need n + 1 stations, each segment
    ''' start must equal the station at its index and the last segment's end the last station,
    ''' compared exactly. Segments [0,250] and [250,600] match stations 0, 250, 600.
    ''' </summary>
    Private Shared Function CheckCoincidentMesh(ByVal gf As TDBGeometryFrame, ByVal pt As Vector2FCollection) As Boolean
        If gf.Mesh.Count + 1 <> pt.Count Then Return False
        For i = 0 To gf.Mesh.Count - 1
            If gf.Mesh.TDBMeshFrameCollection(i).p0.y <> pt.Vector2FCollection(i).y Then
                Return False
            ElseIf i = gf.Mesh.Count - 1 AndAlso gf.Mesh.TDBMeshFrameCollection(i).p1.y <> pt.Vector2FCollection(i + 1).y Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Adds a head frame on each selected trace; other selected objects are skipped.
    ''' </summary>
    Public Shared Sub AddGFrameOnHeadTraceSelected(ByVal Model As Model,
                                                   ByVal level As Single,
                                                   ByVal template As FrameTemplate)
        For i = 0 To ModelSelector.ElementsSelected.Count - 1
            If TypeOf (ModelSelector.ElementsSelected(i)) Is Trace Then
                AddGFrameOnHeadTrace(ModelSelector.ElementsSelected(i), Model, level, template)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Tries to add a frame along the head of trace t at the given height. Nothing happens when the
    ''' trace does not contain that level. Tympanum traces take their end heights from the tympanum
    ''' line instead. A new frame goes to the undo list; when adding fails, an existing head frame
    ''' is looked up and gets the template. The wall is flagged for update either way.
    ''' </summary>
    Public Shared Sub AddGFrameOnHeadTrace(t As Trace,
                                           Model As Model,
                                           ByVal level As Single,
                                           template As FrameTemplate)

        If Not t.ContainsLevel2(level) Then Return
        Dim Points(1) As Vector3F
        Points(0) = t.cs1.Point.GetAsVector3F
        Points(1) = t.cs2.Point.GetAsVector3F
        Points(0).z = level
        Points(1).z = level

        If t.IsTympanum Then
            Points(0).z = t.TympanumLine.p0.y
            Points(1).z = t.TympanumLine.p2.y
        End If

        'provo ad aggiungere il trave sulla testata
        Dim res As TDBGeometryFrame = ModelDesigner.TryAddGFrame(Model, Points, template, t.Plumbing, False, Nothing, -1, False, True)
        If Not res Is Nothing Then
            UndoAndRedoOperations.UndoAddedObj.Add(res)
        Else
            'non sono riuscito perche esiste già e devo andare in update
            res = findGFrameOnHeadTrace(Model, t)
            If Not res Is Nothing Then
                ApplyTemplate(template, res)
            End If
        End If

        t.wall.IsToUpdate = True



    End Sub

    ''' <summary>
    ''' Finds a container frame whose ends match the trace's ends at the trace's upper level, or the
    ''' tympanum heights, within 1.0 in either direction. The height comes from UpLevel, not from a
    ''' level argument.
    ''' </summary>
    Public Shared Function findGFrameOnHeadTrace(model As Model, tr As Trace) As TDBGeometryFrame
        Dim Points(1) As Vector3F
        Points(0) = tr.cs1.Point.GetAsVector3F
        Points(1) = tr.cs2.Point.GetAsVector3F
        Points(0).z = tr.UpLevel.Level
        Points(1).z = tr.UpLevel.Level
        If tr.IsTympanum Then
            Points(0).z = tr.TympanumLine.p0.y
            Points(1).z = tr.TympanumLine.p2.y
        End If

        For Each gframe As TDBGeometryFrame In model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0).GFrames
            If (gframe.V0.IsCoincidentWith(Points(0), 1.0) AndAlso gframe.V1.IsCoincidentWith(Points(1), 1.0)) Or (gframe.V1.IsCoincidentWith(Points(0), 1.0) AndAlso gframe.V0.IsCoincidentWith(Points(1), 1.0)) Then
                Return gframe
            End If
        Next
        Return Nothing
    End Function
#End Region


#Region "MoveResize"

    ''' <summary>
    ''' Stretches one end of a frame from piniz to pfin and returns whether the edit was applied.
    ''' The grabbed end is the one within 0.1 of piniz; if neither, False. In the wall view pfin.y
    ''' is a height that must stay between the base level and the highest level (0.001 slack),
    ''' columns keep their local x so they stay vertical, and a target on an existing end is
    ''' refused. In plan only x and y move and each end keeps its height.
    ''' </summary>
    Public Shared Function Strech(ByRef gf As TDBGeometryFrame,
                                  ByRef wall As Wall,
                                  piniz As SnapPoint,
                                  pfin As SnapPoint,
                                  prefilterContext As BaseMain.PreFilterContextEnum) As Boolean


        Dim Vertex0 As Vector3F = New Vector3F()
        Dim Vertex1 As Vector3F = New Vector3F()


        If prefilterContext = BaseMain.PreFilterContextEnum.WallSelected Then
            If pfin.Point.y - gf.model.Levels.GetMaxLevel(gf.model.BaseLevel) > 0.001 Then Return False
            If pfin.Point.y < gf.model.BaseLevel Then Return False

            Dim S As ReferenceSystem = gf.GetReferenceSystemInWb(wall, False)
            If S Is Nothing Then GoTo skip
            Vertex0 = S.ConvertFromGlobal(gf.V0)
            Vertex1 = S.ConvertFromGlobal(gf.V1)

            Dim pt0 As TDBPoint = New TDBPoint(Vertex0.x, Vertex0.y, 0.0, False)
            Dim pt1 As TDBPoint = New TDBPoint(Vertex1.x, Vertex1.y, 0.0, False)
            If gf.Column Then
                ' The caller's snap point is changed in place.
                pfin.Point.x = Vertex0.x
            End If
            ' Landing on the other end would give a zero-length frame and landing on the same end
            ' changes nothing, so both are refused.
            If pfin.Point.IsCoincidentWith(pt0, 0.01) OrElse pfin.Point.IsCoincidentWith(pt1, 0.01) Then Return False

            Dim p As Vector3F
            ' The wall-view target is turned back into global coordinates before the edit.
            p = S.ConvertToGlobal(New Vector3F(pfin.Point.x, pfin.Point.y, 0.0))

            If pt0.IsCoincidentWith(piniz.Point, 0.1) Then
                Return GFrameOperations.EditGframe(gf, p, gf.V1, prefilterContext)
            ElseIf pt1.IsCoincidentWith(piniz.Point, 0.1) Then
                Return GFrameOperations.EditGframe(gf, gf.V0, p, prefilterContext)
            End If
        ElseIf prefilterContext = BaseMain.PreFilterContextEnum.ActivePlan Then
            ' In plan the global ends are compared with piniz in x and y only.
            gf.GetGlobalPoint(Vertex0, Vertex1)

            Dim pt0 As TDBPoint = New TDBPoint(Vertex0.x, Vertex0.y, 0.0, False)
            Dim pt1 As TDBPoint = New TDBPoint(Vertex1.x, Vertex1.y, 0.0, False)
            If pt0.IsCoincidentWith(piniz.Point, 0.1) Then
                Dim va As Vector3F = New Vector3F(pfin.Point.x, pfin.Point.y, Vertex0.z)
                Dim vb As Vector3F = New Vector3F(Vertex1.x, Vertex1.y, Vertex1.z)
                Return GFrameOperations.EditGframe(gf, va, vb, prefilterContext)
            ElseIf pt1.IsCoincidentWith(piniz.Point, 0.1) Then
                Dim va As Vector3F = New Vector3F(Vertex0.x, Vertex0.y, Vertex0.z)
                Dim vb As Vector3F = New Vector3F(pfin.Point.x, pfin.Point.y, Vertex1.z)
                Return GFrameOperations.EditGframe(gf, va, vb, prefilterContext)
            End If
        End If
skip:
        Return False
    End Function

    ''' <summary>
    ''' Moves, or with copy True duplicates, a frame by the drag vector pfin - piniz when piniz
    ''' grabs either end within 0.1. Example in the wall view: ends (0,300) and (500,300) dragged
    ''' from (0,300) to (100,350) become (100,350) and (600,350). In the wall view both new heights
    ''' must stay between the base level and the highest level; in plan the heights are kept.
    ''' </summary>
    Public Shared Function MoveOrCopy(ByRef Gf As TDBGeometryFrame,
                                      ByRef wall As Wall,
                                      piniz As SnapPoint,
                                      pfin As SnapPoint, prefilterContext As BaseMain.PreFilterContextEnum,
                                      Optional copy As Boolean = False) As Boolean

        Dim Vertex0 As Vector3F = New Vector3F()
        Dim Vertex1 As Vector3F = New Vector3F()

        If prefilterContext = BaseMain.PreFilterContextEnum.WallSelected Then
            If pfin.Point.y > Gf.model.Levels.GetMaxLevel(Gf.model.BaseLevel) Then Return False
            If pfin.Point.y < Gf.model.BaseLevel Then Return False

            Dim S As ReferenceSystem = Gf.GetReferenceSystemInWb(wall, False)
            If S Is Nothing Then GoTo skip
            Vertex0 = S.ConvertFromGlobal(Gf.V0)
            Vertex1 = S.ConvertFromGlobal(Gf.V1)

            Dim pt0 As TDBPoint = New TDBPoint(Vertex0.x, Vertex0.y, 0.0, False)
            Dim pt1 As TDBPoint = New TDBPoint(Vertex1.x, Vertex1.y, 0.0, False)
            ' Drag vector in wall-view coordinates.
            Dim dx As Single = pfin.Point.x - piniz.Point.x
            Dim dy As Single = pfin.Point.y - piniz.Point.y

            If pt0.IsCoincidentWith(piniz.Point, 0.1) Or pt1.IsCoincidentWith(piniz.Point, 0.1) Then
                pt0.x = pt0.x + dx : pt0.y = pt0.y + dy
                pt1.x = pt1.x + dx : pt1.y = pt1.y + dy

                ' Moved ends are converted back to global coordinates; the height checks below use
                ' the local y, the wall-view height.
                Dim vgp0 As Vector3F = S.ConvertToGlobal(New Vector3F(pt0.x, pt0.y, 0.0))
                Dim vgp1 As Vector3F = S.ConvertToGlobal(New Vector3F(pt1.x, pt1.y, 0.0))
                If pt0.y >= Gf.model.BaseLevel And pt1.y >= Gf.model.BaseLevel Then
                    If pt0.y <= Gf.model.Levels.GetMaxLevel(Gf.model.BaseLevel) And pt1.y <= Gf.model.Levels.GetMaxLevel(Gf.model.BaseLevel) Then
                        Return GFrameOperations.EditGframe(Gf, vgp0, vgp1, prefilterContext, copy)
                    End If
                End If
            End If
        ElseIf prefilterContext = BaseMain.PreFilterContextEnum.ActivePlan Then
            Gf.GetGlobalPoint(Vertex0, Vertex1)

            Dim pt0 As TDBPoint = New TDBPoint(Vertex0.x, Vertex0.y, 0.0, False)
            Dim pt1 As TDBPoint = New TDBPoint(Vertex1.x, Vertex1.y, 0.0, False)
            Dim dx As Single = pfin.Point.x - piniz.Point.x
            Dim dy As Single = pfin.Point.y - piniz.Point.y

            If pt0.IsCoincidentWith(piniz.Point, 0.1) Or pt1.IsCoincidentWith(piniz.Point, 0.1) Then
                pt0.x = pt0.x + dx : pt0.y = pt0.y + dy
                pt1.x = pt1.x + dx : pt1.y = pt1.y + dy

                Dim va As Vector3F = New Vector3F(pt0.x, pt0.y, Vertex0.z)
                Dim vb As Vector3F = New Vector3F(pt1.x, pt1.y, Vertex1.z)


                Return GFrameOperations.EditGframe(Gf, va, vb, prefilterContext, copy)
            End If
        End If
skip:
        Return False
    End Function

    ''' <summary>
    ''' Applies new ends. A move first checks a temporary frame: a column may not land on a corner
    ''' intersection, and the new ends must not overlap another frame of the trace in the current
    ''' view; then the frame leaves its nodes, gets the new points, is recorded in AddedGFs and is
    ''' remeshed. A copy is created through TryAddGFrame instead and inherits load, attach types,
    ''' releases and, for columns, orientation and bias. False means nothing changed.
    ''' </summary>
    Private Shared Function EditGframe(ByRef Gf As TDBGeometryFrame,
                                       newpoint1 As Vector3F,
                                       newpoint2 As Vector3F,
                                       prefilterContext As BaseMain.PreFilterContextEnum,
                                       Optional copy As Boolean = False) As Boolean

        If Not copy Then
            Dim newgf As New TDBGeometryFrame(Gf.model)
            newgf.SetGlobalPoint(newpoint1, newpoint2)
            ' Only the first new end is checked against corner intersections.
            If Not CheckSuperpositionCornerColumn(Gf.model, Gf.Column, newpoint1) Then
                Return False
            End If
            If prefilterContext = BaseMain.PreFilterContextEnum.WallSelected Then
                'qui va visto se il nodo è sulla parete. 
                If Not CheckGFrameSuperpositionWB(newgf, Gf.Trace, False, Gf) Then
                    ' The frame is detached from its current nodes before its points change and it
                    ' is remeshed.
                    Gf.RemoveGFrameToNode() 'tolgo il trave discritizato dal nodo.
                    Gf.SetGlobalPoint(newpoint1, newpoint2)
                    ModelDesigner.AddedGFs.Add(Gf)
                    UpdateMeshGframe(Gf)
                    Gf.IsToUpdate = True
                    Return True
                End If
            ElseIf prefilterContext = BaseMain.PreFilterContextEnum.ActivePlan Then 'siamo in piano
                If Not CheckGFrameSuperpositionPB(newgf, Gf.Trace, False, Gf) Then
                    Gf.RemoveGFrameToNode() 'tolgo il trave discritizato dal nodo.
                    Gf.SetGlobalPoint(newpoint1, newpoint2)
                    ModelDesigner.AddedGFs.Add(Gf)
                    UpdateMeshGframe(Gf)
                    Gf.IsToUpdate = True
                    Return True
                End If
            End If
        Else 'copia va in chiamata ad add
            Dim newpoints(1) As Vector3F
            newpoints(0) = New Vector3F(newpoint1)
            newpoints(1) = New Vector3F(newpoint2)
            ' The copy keeps format, plumbing and column flag; when TryAddGFrame returns Nothing
            ' the method returns False.
            Dim copiedgf As TDBGeometryFrame = ModelDesigner.TryAddGFrame(Gf.model, newpoints, Gf.Format, Gf.Plumbing, Gf.Column, Nothing, -1, False, False)

            If Not copiedgf Is Nothing Then
                copiedgf.Load = Gf.Load
                copiedgf.AttachTypeNode0 = Gf.AttachTypeNode0
                copiedgf.AttachTypeNode1 = Gf.AttachTypeNode1
                copiedgf.ReleaseNode0 = Gf.ReleaseNode0
                copiedgf.ReleaseNode1 = Gf.ReleaseNode1
                If Gf.Column Then
                    copiedgf.Orientation = Gf.Orientation
                    copiedgf.Bias = Gf.Bias
                End If
                ModelDesigner.AddedGFs.Add(copiedgf)
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Applies only to InPlane-behaviour models and columns: a point that coincides within 0.01 in
    ''' plan with any plan intersection is refused with a message, which gets extra text when the
    ''' intersection's AutoCorner flag is set. All other cases return True.
    ''' </summary>
    Public Shared Function CheckSuperpositionCornerColumn(ByVal model As Model, ByVal column As Boolean, ByVal pt As Vector3F) As Boolean
        If model.Behaviour = Model.BehaviourType.InPlane Then
            If column Then
                For Each inf As TDBIntersectionInfo In model.PlanIntersections
                    If inf.Point.IsCoincidentWith(pt.GetAsPointF, 0.01) Then
                        Dim msg As String
                        Dim msgcorner As String = If(inf.AutoCorner, Language.GetFromDictionary("Messages", "SuperpositionCornerColumn2b"), ".")
                        msg = Language.GetFromDictionary("Messages", "SuperpositionCornerColumn2") & msgcorner
                        ShowMessage.ShowMsg(msg, MsgBoxStyle.Information, "3DMacro")
                        Return False
                    End If
                Next
            End If
        End If
        Return True
    End Function
#End Region

#Region "Level"

    ''' <summary>
    ''' Draws a level marker at (x0, y0): a circle with black quadrants, a vertical line through it,
    ''' and the level text followed by " cm" to its right above a horizontal line. Uses the shared
    ''' ScaleFactor field, not a parameter.
    ''' </summary>
    Private Shared Sub DrawLevel(gr As Graphics, x0 As Single, y0 As Single, lev0 As Single, gframe As TDBGeometryFrame)
        Dim baselev As Single = gframe.model.BaseLevel
        Dim Pen As Pen = New Pen(Brushes.Black, 1.0 / ScaleFactor)
        Dim objbrush As Brush = Brushes.Black

        Dim font As Font = New Font("Segoe UI", 14, FontStyle.Bold, GraphicsUnit.Pixel, 0)
        Dim font12 As Font = New Font("Segoe UI", 12, FontStyle.Bold, GraphicsUnit.Pixel, 0)
        ' Example: ScaleFactor 2 gives a 6.25-unit circle.
        Dim diamm As Single = 12.5 / ScaleFactor
        ' Quadrant fills: 90-180 and 270-360 white, 0-90 and 180-270 black, giving the alternating
        ' symbol.
        gr.FillPie(Brushes.White, x0 - diamm / 2, y0 - diamm / 2, diamm, diamm, 90, 90)
        gr.FillPie(Brushes.White, x0 - diamm / 2, y0 - diamm / 2, diamm, diamm, 270, 90)
        gr.FillPie(objbrush, x0 - diamm / 2, y0 - diamm / 2, diamm, diamm, 0, 90)
        gr.FillPie(objbrush, x0 - diamm / 2, y0 - diamm / 2, diamm, diamm, 180, 90)
        gr.DrawEllipse(Pen, x0 - diamm / 2, y0 - diamm / 2, diamm, diamm)
        gr.DrawLine(Pen, x0, y0 - diamm / 2, x0, y0 + diamm / 2)

        Dim stringa As String = Trim(UtilBase.FormatStd(lev0)) & " cm"

        Dim linestart As Single = (x0 + diamm / 2 + diamm * 0.1)

        ' Clone of the current transform, restored once the text is drawn.
        Dim matrix As Drawing2D.Matrix = gr.Transform.Clone()
        ' Text space: scale 1/ScaleFactor in x and -1/ScaleFactor in y, prepended, so a point
        ' drawn at (ScaleFactor·x, -ScaleFactor·y) lands on (x, y) of the drawing and the text
        ' appears upright.
        gr.ScaleTransform(1.0 / ScaleFactor, -1.0 / ScaleFactor, Drawing2D.MatrixOrder.Prepend)

        ' Text size is measured in the scaled space; the underline below divides its width by
        ' ScaleFactor to return to drawing units.
        Dim siz As SizeF = gr.MeasureString(stringa, font12, New PointF(ScaleFactor * linestart, ScaleFactor * y0), BaseMain.sfLeftDown)

        ' Four white copies shifted by one unit diagonally form a halo so the black text stays
        ' readable over other drawing.
        gr.DrawString(stringa, font12, Brushes.White, ScaleFactor * linestart + 1, -ScaleFactor * y0 + 1, BaseMain.sfLeftDown)
        gr.DrawString(stringa, font12, Brushes.White, ScaleFactor * linestart + 1, -ScaleFactor * y0 - 1, BaseMain.sfLeftDown)
        gr.DrawString(stringa, font12, Brushes.White, ScaleFactor * linestart - 1, -ScaleFactor * y0 + 1, BaseMain.sfLeftDown)
        gr.DrawString(stringa, font12, Brushes.White, ScaleFactor * linestart - 1, -ScaleFactor * y0 - 1, BaseMain.sfLeftDown)
        gr.DrawString(stringa, font12, objbrush, ScaleFactor * linestart, -ScaleFactor * y0, BaseMain.sfLeftDown)

        gr.Transform = matrix
        ' Back in drawing space the underline runs from the circle's left edge to the end of the
        ' text.
        gr.DrawLine(Pen, x0 - diamm / 2, y0, linestart + siz.Width / ScaleFactor, y0)
        font.Dispose()
        font12.Dispose()
        Pen.Dispose()

    End Sub
#End Region


#Region "Check"

    ''' <summary>
    ''' Overlap check dispatched by view; any other context reports no overlap.
    ''' </summary>
    Public Shared Function CheckGFrameSuperposition(ByVal gf As TDBGeometryFrame, ByVal trace As Trace, ByVal _PreFilterContext As BaseMain.PreFilterContextEnum, ByVal Optional silent As Boolean = False) As Boolean
        Dim found As Boolean = False
        If _PreFilterContext = BaseMain.PreFilterContextEnum.ActivePlan Then
            found = CheckGFrameSuperpositionPB(gf, trace, silent)
        End If
        If _PreFilterContext = BaseMain.PreFilterContextEnum.WallSelected Then
            found = CheckGFrameSuperpositionWB(gf, trace, silent)
        End If
        Return found
    End Function

    ''' <summary>
    ''' Plan overlap: the frame is compared with each other frame of the trace. It clashes when the
    ''' two axes overlap (tolerance 1.0) and both its ends lie on the other axis, or when both are
    ''' vertical at the same Level with both ends aligned. A clash shows a message unless silent and
    ''' returns True.
    ''' </summary>
    Public Shared Function CheckGFrameSuperpositionPB(ByVal gf As TDBGeometryFrame, ByVal trace As Trace, ByVal Optional silent As Boolean = False, Optional ByVal GfInEdit As TDBGeometryFrame = Nothing) As Boolean
        Dim f1LocalP0 As Vector3F = New Vector3F()
        Dim f1LocalP1 As Vector3F = New Vector3F()
        Dim f2LocalP0 As Vector3F = New Vector3F()
        Dim f2LocalP1 As Vector3F = New Vector3F()
        gf.GetGlobalPoint(f1LocalP0, f1LocalP1)

        For Each g2 As TDBGeometryFrame In trace.GFrames
            ' The frame under test, the frame being edited and any frame flagged IsInEdit are
            ' never compared.
            If Not gf.Equals(g2) AndAlso Not g2.Equals(GfInEdit) AndAlso Not g2.IsInEdit Then
                g2.GetGlobalPoint(f2LocalP0, f2LocalP1) 'faccio una copia dell'oggetto al fine di spostarmi senza modificare le global properties dell'asta 
                If Not UtilBase.LinesSuperposition(f1LocalP0, f1LocalP1, f2LocalP0, f2LocalP1, 1.0) = UtilBase.LinesSuperpositionCode.NoSuperposition AndAlso
                        UtilBase.IsAlignedWith(f1LocalP0, f2LocalP0, f2LocalP1, 1.0) AndAlso
                        UtilBase.IsAlignedWith(f1LocalP1, f2LocalP0, f2LocalP1, 1.0) Then
                    If Not silent Then ShowMessage.ShowMsg("Impossibile realizzare l'asta perchè sovrapposta ad una già esistente.", MsgBoxStyle.Information, "3DMacro")
                    Return True
                ElseIf gf.IsVertical(0.01) And g2.IsVertical(0.01) And
                        gf.Level = g2.Level AndAlso
                        UtilBase.IsAlignedWith(f1LocalP0, f2LocalP0, f2LocalP1, 1.0) AndAlso
                        UtilBase.IsAlignedWith(f1LocalP1, f2LocalP0, f2LocalP1, 1.0) Then
                    If Not silent Then ShowMessage.ShowMsg("Impossibile realizzare l'asta perchè sovrapposta ad una già esistente.", MsgBoxStyle.Information, "3DMacro")
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    Public Shared Function CheckGFrameSuperpositionWB(ByVal gf As TDBGeometryFrame, ByVal trace As Trace, ByVal Optional silent As Boolean = False, Optional GfInEdit As TDBGeometryFrame = Nothing) As Boolean
        'è necessario verificare
        Dim f1LocalP0 As Vector3F = New Vector3F()
        Dim f1LocalP1 As Vector3F = New Vector3F()
        Dim f2LocalP0 As Vector3F = New Vector3F()
        Dim f2LocalP1 As Vector3F = New Vector3F()
        Dim v1a As Vector3F = New Vector3F()
        Dim v1b As Vector3F = New Vector3F()
        gf.GetGlobalPoint(f1LocalP0, f1LocalP1)
        ' Unit direction of the new frame; each candidate must be parallel to it, |cos| above
        ' 0.995, i.e. within about 5.7 degrees.
        v1b = f1LocalP1.Subtracted(f1LocalP0).Normalize()

        For Each g2 As TDBGeometryFrame In trace.GFrames
            If Not gf.Equals(g2) AndAlso Not g2.Equals(GfInEdit) AndAlso Not g2.IsInEdit Then
                g2.GetGlobalPoint(f2LocalP0, f2LocalP1)
                v1a = f2LocalP1.Subtracted(f2LocalP0).Normalize()
                If v1b IsNot Nothing AndAlso v1a IsNot Nothing Then
                    If Math.Abs(v1b.ScalarProduct(v1a)) > 0.995 Then
                        ' Parallel axes clash when they overlap and their end heights match
                        ' exactly, in either order.
                        If Not UtilBase.LinesSuperposition(f1LocalP0, f1LocalP1, f2LocalP0, f2LocalP1, 1.0) = UtilBase.LinesSuperpositionCode.NoSuperposition AndAlso
                        ((f1LocalP0.z = f2LocalP0.z And f1LocalP1.z = f2LocalP1.z) Or
                        (f1LocalP0.z = f2LocalP1.z And f1LocalP1.z = f2LocalP0.z)) Then
                            If Not silent Then ShowMessage.ShowMsg("Impossibile realizzare l'asta perchè sovrapposta ad una già esistente.", MsgBoxStyle.Information, "3DMacro")
                            Return True
                        ElseIf gf.IsVertical(0.01) And g2.IsVertical(0.01) Then
                            Dim tp0 = UtilBase.IsAlignedWithEx(f1LocalP0, f2LocalP0, f2LocalP1, 1.0)
                            Dim tp1 = UtilBase.IsAlignedWithEx(f1LocalP1, f2LocalP0, f2LocalP1, 1.0)
                            ' Parallel vertical frames also clash when IsAlignedWithEx returns 1
                            ' for either end, or a value above 2 for both ends.
                            If tp0 = 1 OrElse tp1 = 1 OrElse (tp0 > 2 AndAlso tp1 > 2) Then
                                If Not silent Then ShowMessage.ShowMsg("Impossibile realizzare l'asta perchè sovrapposta ad una già esistente.", MsgBoxStyle.Information, "3DMacro")
                                Return True
                            End If
                        End If
                    End If
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Verifica se la porzione riitorna il risulato della sovrapposizione
    ''' </summary>
    ''' <param name="model"></param>
    ''' <param name="p"></param>
    ''' <param name="lowQ"></param>
    ''' <param name="uplev"></param>
    ''' <param name="silent"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CheckElementCrossing(model As Model, p As TDBPoint, lowQ As Single, uplev As TDBFloorLevel, silent As Boolean) As Boolean
        ' Looks for an element crossed at its interior by point p on the upper level uplev and
        ' splits it there. In real walls the first trace per wall whose upper level matches, whose
        ' ends are not within 0.1 of p, and whose line passes through p is cut by
        ' TraceOperations.CutFoundedTrace. In the container wall the first such non-column frame
        ' at that level is cut by CutFoundedFrame. Returns True when any cut was requested.
        Dim _found As Boolean = False
        Dim tr As New List(Of Trace)
        Dim fr As New List(Of TDBGeometryFrame)
        Dim ins As New List(Of TDBPoint)
        For Each w As Wall In model.Elements.Walls
            If w.Id <> 0 Then
                For Each t As Trace In w.Traces
                    If t.UpLevel.Level = uplev.Level AndAlso
                        Not (p.IsCoincidentSpeedy(t.cs1.Point, 0.1) Or p.IsCoincidentSpeedy(t.cs2.Point, 0.1)) AndAlso
                        UtilBase.IsAlignedWith(p.Point, t.cs1.Point.Point, t.cs2.Point.Point, 1.0) = 1 Then
                        tr.Clear()
                        ins.Clear()
                        tr.Add(t)
                        ins.Add(p)
                        TraceOperations.CutFoundedTrace(model, tr, ins, silent)
                        _found = True
                        ' Exit For stops scanning this wall's traces after the first cut; other
                        ' walls are still visited.
                        Exit For
                    End If
                Next
            Else
                ins.Clear()
                For Each t As TDBGeometryFrame In w.Traces.TraceCollection(0).GFrames
                    If Not t.Column AndAlso
                        t.Level = uplev.Level AndAlso
                        Not (p.IsCoincidentSpeedy(t.V0.GetAsVector2F, 0.1) Or p.IsCoincidentSpeedy(t.V1.GetAsVector2F, 0.1)) AndAlso
                        UtilBase.IsAlignedWith(p.Point, t.V0.GetAsVector2F, t.V1.GetAsVector2F, 1.0) = 1 Then
                        fr.Add(t)
                        ins.Add(p)
                        GFrameOperations.CutFoundedFrame(model, fr, ins)
                        _found = True
                        Exit For
                    End If
                Next
            End If
        Next
        Return _found
    End Function

    ''' <summary>
    ''' Splits a just-added non-vertical frame at the plan points in OutPoints. Each point not on an
    ''' end (0.001) gets a height interpolated along the frame: with V0 = (0,0,300), V1 =
    ''' (400,0,200) and point (100,0), length = 300 / 400 × 100 = 75, so z = 200 + 75 = 275. When
    ''' any point was added, the original frame is deleted and replaced by segments between
    ''' consecutive points; the first segment inherits node-0 attach and release, the last node-1.
    ''' </summary>
    Public Shared Sub CutAddedFrame(ByVal model As Model,
                                    ByVal AddedGFrame As TDBGeometryFrame,
                                    _level As TDBFloorLevel,
                                    ByRef OutPoints As List(Of TDBPoint)) 'è la lista di frames derivanti dallo split degli originali
        'AddedGFRame è già stata inserita nel modello ma non ancora salvata .

        Dim bb As Vector3F
        ' Vertical frames are never split.
        If Not AddedGFrame.IsVertical(0.01) Then

            bb = AddedGFrame.V0
            Dim p As Vector3F = AddedGFrame.V1
            Dim f As PastableFormat = AddedGFrame.Format
            Dim pl As BaseLyr.PlumbingType = AddedGFrame.Plumbing
            Dim lst As List(Of Vector3F) = New List(Of Vector3F)
            lst.Add(bb)
            lst.Add(p)

            For i As Integer = 0 To OutPoints.Count - 1
                If bb.IsCoincidentWith(OutPoints(i).GetAsVector3F(_level.Level), 0.001) OrElse p.IsCoincidentWith(OutPoints(i).GetAsVector3F(_level.Level), 0.001) Then Continue For
                Dim length As Single = p.GetAsVector2F.Subtracted(OutPoints(i).Point).Abs / p.GetAsVector2F.Subtracted(bb.GetAsVector2F).Abs * (bb.z - AddedGFrame.V1.z)
                lst.Add(OutPoints(i).GetAsVector3F(p.z + length))
            Next

            'added gframe will be deleted (if something happened)
            If lst.Count <> 2 Then
                Delete(AddedGFrame)

                ' Points sorted by 3D distance from V0 so consecutive pairs are consecutive pieces
                ' of the axis.
                Dim points = From tp As Vector3F In lst Order By UtilBase.DistanceBetween(bb, tp) Select (tp)
                Dim pointstoadd(1) As Vector3F

                For i = 0 To points.Count - 2
                    ' Coincident neighbours (0.01) produce no segment.
                    If Not points(i).IsCoincidentWith(points(i + 1), 0.01) Then
                        pointstoadd(0) = points(i)
                        pointstoadd(1) = points(i + 1)
                        Dim gf As TDBGeometryFrame = ModelDesigner.TryAddGFrame(model, pointstoadd,
                                                                                 f, pl, False, Nothing, -1, False, False)

                        ' Only the first and last pieces are remeshed here and get the original
                        ' end properties; middle pieces keep what TryAddGFrame gave them.
                        If Not gf Is Nothing AndAlso i = 0 Then
                            UpdateMeshGframe(gf)
                            gf.AttachTypeNode0 = AddedGFrame.AttachTypeNode0
                            gf.ReleaseNode0 = AddedGFrame.ReleaseNode0
                        End If
                        If Not gf Is Nothing AndAlso i = points.Count - 2 Then
                            UpdateMeshGframe(gf)
                            gf.AttachTypeNode1 = AddedGFrame.AttachTypeNode1
                            gf.ReleaseNode1 = AddedGFrame.ReleaseNode1
                        End If
                    End If
                Next


            End If
        End If
    End Sub

    ''' <summary>
    ''' La frame viene tagliata solo se interessata lo spazio del solido.
    ''' </summary>
    ''' <param name="OutGFrames"></param>
    ''' <param name="OutPoints"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CutFoundedFrame(ByVal model As Model,
                                           ByVal OutGFrames As List(Of TDBGeometryFrame),
                                           ByVal OutPoints As List(Of TDBPoint)) As Boolean
        ' OutGFrames and OutPoints are parallel lists: frame i is cut at plan point i. Columns are
        ' skipped. The cut point is the 3D intersection of the frame axis with a vertical segment
        ' through the plan point; when that fails, the plan point at the frame's Level is used. A
        ' cut within 0.1 of an end is skipped; otherwise the frame is deleted and two halves are
        ' added, the first inheriting node-0 attach and release, the second node-1. True when any
        ' half was added.
        Dim foundedframe As Boolean = False
        Dim gflocal As TDBGeometryFrame
        Dim lt As List(Of Trace) = New List(Of Trace)

        For i As Integer = 0 To OutGFrames.Count - 1

            If OutGFrames(i).Column = True Then Continue For

            Dim f As PastableFormat = OutGFrames(i).Format
            Dim pl As BaseLyr.PlumbingType = OutGFrames(i).Plumbing
            Dim cSplits1(1) As Vector3F
            Dim cSplits2(1) As Vector3F
            cSplits1(0) = OutGFrames(i).V0

            'se sono quasi paralleli: questo codice riguarda la sovrapposizione di aste nei casi in cui il taglio avviene quasi nello stesso punto
            Dim u As New Vector3F(OutPoints(i).GetAsVector2F, OutGFrames(i).V0.z)
            Dim v As New Vector3F(OutPoints(i).GetAsVector2F, OutGFrames(i).V1.z)
            ' A near-horizontal frame would give a degenerate vertical segment, so it is stretched
            ' 10 up and 10 down: V0 = (0,0,300), V1 = (600,0,300) cut at (200,0) uses
            ' (200,0,310)-(200,0,290) and meets the axis at (200,0,300).
            If Math.Abs(u.z - v.z) < 0.1 Then u.z += 10 : v.z -= 10
            cSplits1(1) = UtilBase.Intersection3DLines(OutGFrames(i).V0, OutGFrames(i).V1, u, v, 0.1)
            If cSplits1(1) Is Nothing Then
                cSplits1(1) = OutPoints(i).GetAsVector3F
                cSplits1(1).z = OutGFrames(i).Level
            End If

            ' The second half starts where the first ends, sharing the cut point.
            cSplits2(0) = cSplits1(1)
            cSplits2(1) = OutGFrames(i).V1
            If cSplits1(0).IsCoincidentWith(cSplits1(1), 0.1) OrElse cSplits2(0).IsCoincidentWith(cSplits2(1), 0.1) Then Continue For
            Delete(OutGFrames(i))

            gflocal = ModelDesigner.TryAddGFrame(model, cSplits1,
                                                 f, pl, False, Nothing, -1, False, False)

            If Not gflocal Is Nothing Then
                UpdateMeshGframe(gflocal)
                ' Attach and release values are read from the deleted frame object.
                gflocal.AttachTypeNode0 = OutGFrames(i).AttachTypeNode0
                gflocal.ReleaseNode0 = OutGFrames(i).ReleaseNode0
                foundedframe = True

            End If

            gflocal = ModelDesigner.TryAddGFrame(model, cSplits2,
                                                 f, pl, False, Nothing, -1, False, False)

            If Not gflocal Is Nothing Then
                UpdateMeshGframe(gflocal)
                gflocal.AttachTypeNode1 = OutGFrames(i).AttachTypeNode1
                gflocal.ReleaseNode1 = OutGFrames(i).ReleaseNode1
                foundedframe = True
            End If


        Next
        Return foundedframe
    End Function

    ''' <summary>
    ''' Gestione plumbing da trace in geometry frame
    ''' </summary>
    ''' <param name="gf"></param>
    ''' <param name="tr"></param>
    ''' <remarks></remarks>
    Public Shared Function SetPlumbingFromTrace(ByVal gf As TDBGeometryFrame, ByVal tr As Trace) As TDBDrawingTool.PlumbingType
        ' Plumbing for a frame lying on a trace: the trace's value, with LeftOrInternal and
        ' RightOrExternal swapped when the frame runs against the trace in plan (negative dot
        ' product). Example: trace (0,0)→(500,0) LeftOrInternal and frame (500,0)→(0,0) give
        ' RightOrExternal; Middle and other values pass unchanged.
        Dim plumb As TDBDrawingTool.PlumbingType = tr.Plumbing

        Dim v1 As Vector2F = gf.V1.GetAsVector2F.Subtracted(gf.V0.GetAsVector2F).Normalized
        Dim v2 As Vector2F = tr.cs2.Point.GetAsVector2F.Subtracted(tr.cs1.Point.GetAsVector2F).Normalized
        If v1.ScalarProduct(v2) < 0.0 Then
            Select Case tr.Plumbing
                Case TDBDrawingTool.PlumbingType.LeftOrInternal
                    plumb = TDBDrawingTool.PlumbingType.RightOrExternal
                Case TDBDrawingTool.PlumbingType.RightOrExternal
                    plumb = TDBDrawingTool.PlumbingType.LeftOrInternal
            End Select
        End If

        Return plumb
    End Function

#End Region


    ''' <summary>
    ''' Snaps point p to the frame in the current view, in this priority: start end, end end,
    ''' midpoint, nearest point on the axis, each enabled by the snap settings and within toll.
    ''' Heights are forced to the frame's minimum level so distances are measured in the drawing
    ''' plane. Columns outside the wall view can snap only to their start end. Endpoint and midpoint
    ''' snaps overwrite p; the nearest-point snap replaces snap with a new SnapPoint holding the
    ''' found point and both ends.
    ''' </summary>
    Public Shared Function FindSnap(ByVal gf As TDBGeometryFrame, _
                                    ByRef wall As Wall, _
                                    ByRef p As TDBPoint, _
                                    toll As Single,
                                    ByRef snap As SnapPoint, _
                                    PreFilterContext As BaseMain.PreFilterContextEnum) As Boolean

        Dim levelstart As Single = gf.GetMinimumLevel
        Dim p0 As Vector3F = New Vector3F(p.x, p.y, levelstart)
        Dim vstart As Vector3F = New Vector3F()
        Dim vend As Vector3F = New Vector3F()
        If PreFilterContext = BaseMain.PreFilterContextEnum.ActivePlan Then
            vstart = New Vector3F(gf.V0.x, gf.V0.y, levelstart)
            vend = New Vector3F(gf.V1.x, gf.V1.y, levelstart)
        Else
            ' In the wall view the ends are taken into the wall's reference system; without a wall
            ' they keep their initial values.
            If Not wall Is Nothing Then
                vstart = wall.GetReferenceSystem.ConvertFromGlobal(gf.V0)
                vend = wall.GetReferenceSystem.ConvertFromGlobal(gf.V1)

                vstart.z = levelstart
                vend.z = levelstart
            End If
        End If


        If ModelDesigner.SnapSetting.EndPoint AndAlso vstart.Subtracted(p0).Abs < toll Then
            p.Assign(vstart.x, vstart.y)
            snap.SetSnap(SnapTypeEnum.EndPoint, p)
            Return True
        End If

        If gf.Column AndAlso PreFilterContext <> BaseMain.PreFilterContextEnum.WallSelected Then
            Return False
        End If

        If ModelDesigner.SnapSetting.EndPoint AndAlso vend.Subtracted(p0).Abs < toll Then
            p.Assign(vend.x, vend.y)
            snap.SetSnap(SnapTypeEnum.EndPoint, p)
            Return True
        End If

        ' Midpoint of the ends, e.g. (0,0) and (400,0) give (200,0).
        Dim vMiddle As Vector3F = vstart.SummedWith(vend).MultipliedBy(0.5)
        If ModelDesigner.SnapSetting.MidlePoint AndAlso vMiddle.Subtracted(p0).Abs < toll Then
            p.Assign(vMiddle.x, vMiddle.y)
            snap.SetSnap(SnapTypeEnum.MidlePoint, p)
            Return True
        End If

        Dim PointInSegment As Vector3F = New Vector3F()
        If ModelDesigner.SnapSetting.NearOrIntersect AndAlso ModelOperations.IsNear(vstart, vend, p0, PointInSegment, toll) Then
            snap = New SnapPoint
            snap.SetSnap(SnapTypeEnum.NearPoint, New TDBPoint(PointInSegment), New TDBPoint(vstart), New TDBPoint(vend))
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Flags each afference wall of the frame for update, found from nodes caught at V0 and V1, and
    ''' returns whether there was any.
    ''' </summary>
    Public Shared Function SetAfferenceWallToUpdate(gf As TDBGeometryFrame, model As Model) As Boolean
        'le pareti afferenti i pilastri sono sempre sovrapposte a loro stesse
        Dim nn As Node = model.Elements.CatchNode(1, gf.V0, ModelElementFinder.ToleranceType.Minimum)
        Dim n As Node = model.Elements.CatchNode(1, gf.V1, ModelElementFinder.ToleranceType.Minimum)
        Dim walls As WallCollection = GFrameOperations.FindAfferenceWalls(nn, n, gf)
        If Not walls Is Nothing Then
            For Each w As Wall In walls
                w.IsToUpdate = True
            Next
        End If
        Return walls.Count > 0
    End Function

    ''' <summary>
    ''' Recomputes AfferenceWalls of every container frame from nodes caught at its global ends,
    ''' without touching meshes.
    ''' </summary>
    Public Shared Sub UpdateAfferenceWall(model As Model)
        For Each gf As TDBGeometryFrame In model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0).GFrames
            Dim p0 As Vector3F = New Vector3F()
            Dim p1 As Vector3F = New Vector3F()
            gf.GetGlobalPoint(p0, p1)

            Dim nn As Node = gf.model.Elements.CatchNode(1, p0, ModelElementFinder.ToleranceType.Minimum)
            Dim n As Node = gf.model.Elements.CatchNode(1, p1, ModelElementFinder.ToleranceType.Minimum)

            gf.AfferenceWalls = GFrameOperations.FindAfferenceWalls(nn, n, gf)
        Next
    End Sub

    ''' <summary>
    ''' Sets IsToUpdate to the given value on every container frame.
    ''' </summary>
    Public Shared Sub SetAllGFrameIsToUpdate(model As Model, Optional update As Boolean = True)
        For Each gf As TDBGeometryFrame In model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0).GFrames
            gf.IsToUpdate = update
        Next
    End Sub

    ''' <summary>
    ''' Draws attach and release symbols at both axis ends, set R = 8 drawing units inward along the
    ''' axis (not divided by any zoom factor): dx, dy is the unit axis direction times R, added at
    ''' p0 and subtracted at p1. For p0 = (0,0), p1 = (100,0) the node-0 circle centres at (8,0) and
    ''' the node-1 circle at (92,0). InPlane attach draws a filled circle of radius R, OutOfPlane a
    ''' bar 2·R/5 wide and 2R tall, Both draws both.
    ''' </summary>
    Public Shared Sub DrawAttachAndRelease(ByVal gr As System.Drawing.Graphics, _
                                           ByVal gf As TDBGeometryFrame,
                                           ByVal p0 As TDBPoint, _
                                           ByVal p1 As TDBPoint)
        ' Disegno gli attach se ci sono
        Dim R As Single = 8.0
        Dim demiR = R / 5
        Dim dp0p1 As Single = Math.Sqrt((p0.x - p1.x) ^ 2 + (p0.y - p1.y) ^ 2)
        Dim dx As Single = (p1.x - p0.x) * R / dp0p1
        Dim dy As Single = (p1.y - p0.y) * R / dp0p1
        Dim BrushCircleAttach As SolidBrush = New SolidBrush(Color.DarkBlue) 'brush degli attach
        Dim BrushRectAttach As SolidBrush = New SolidBrush(Color.SkyBlue)
        Dim ReleasePen As Pen = New Pen(Color.Gray, 4)
        If gf.AttachTypeNode0 = Frame.AttachType.InPlane Or gf.AttachTypeNode0 = Frame.AttachType.Both Then


            gr.FillEllipse(BrushCircleAttach, p0.x - R + dx, p0.y - R + dy, (2 * R), (2 * R))
        End If

        If gf.AttachTypeNode1 = Frame.AttachType.InPlane Or gf.AttachTypeNode1 = Frame.AttachType.Both Then


            gr.FillEllipse(BrushCircleAttach, p1.x - R - dx, p1.y - R - dy, (2 * R), (2 * R))
        End If

        If gf.AttachTypeNode0 = Frame.AttachType.OutOfPlane Or gf.AttachTypeNode0 = Frame.AttachType.Both Then

            gr.FillRectangle(BrushRectAttach, p0.x - demiR + dx, p0.y - R + dy, 2 * demiR, 2 * R)
        End If

        If gf.AttachTypeNode1 = Frame.AttachType.OutOfPlane Or gf.AttachTypeNode1 = Frame.AttachType.Both Then


            gr.FillRectangle(BrushRectAttach, p1.x - demiR - dx, p1.y - R - dy, 2 * demiR, 2 * R)
        End If
        Dim H As Single
        H = 0
        dx = (p1.x - p0.x) * R / dp0p1
        dy = (p1.y - p0.y) * R / dp0p1
        ' Release symbols use the same inward offsets; H = 0 gives no extra vertical shift.
        DrawRelease(gr, ReleasePen, gf.ReleaseNode0, p0, R, dx, dy, H)
        DrawRelease(gr, ReleasePen, gf.ReleaseNode1, p1, R, -dx, -dy, H)
        BrushCircleAttach.Dispose()
        BrushRectAttach.Dispose()
        ReleasePen.Dispose()
    End Sub

    ''' <summary>
    ''' ReleaseNode is read as bit flags. Bit 2 draws a tall ellipse R wide and 2R high, white with
    ''' a dark gray outline; bit 4 a circle of diameter 2R outlined with the given pen, filled white
    ''' only when bit 2 is clear; bit 8 a 2R square outlined dim gray, filled white only when bits 2
    ''' and 4 are both clear. Example: 6 gives the ellipse plus the circle outline over it. Values
    ''' of 0 or below draw nothing, and bit 1 alone draws nothing.
    ''' </summary>
    Public Shared Sub DrawRelease(ByVal gr As Graphics, ByVal FrameReleasePen As Pen, ByVal ReleaseNode As Integer, ByVal p As TDBPoint, ByVal R As Single, ByVal dx As Single, ByVal dy As Single, ByVal H As Single)
        If ReleaseNode > 0 Then
            If (ReleaseNode And 2) <> 0 Then
                gr.FillEllipse(Brushes.White, p.x - R / 2 + dx, p.y - R + dy - H, R, (2 * R))
                Using DarkGrayPen As New Pen(Color.DarkGray, 4)
                    gr.DrawEllipse(DarkGrayPen, p.x - R / 2 + dx, p.y - R + dy - H, R, (2 * R))
                End Using
            End If

            If (ReleaseNode And 4) <> 0 Then
                If (ReleaseNode And 2) = 0 Then
                    gr.FillEllipse(Brushes.White, p.x - R + dx - H, p.y - R + dy, 2 * R, 2 * R)
                End If
                gr.DrawEllipse(FrameReleasePen, p.x - R + dx, p.y - R + dy - H, 2 * R, 2 * R)
            End If

            If (ReleaseNode And 8) <> 0 Then
                If (ReleaseNode And 2) = 0 AndAlso (ReleaseNode And 4) = 0 Then
                    gr.FillRectangle(Brushes.White, p.x - R + dx, p.y - R + dy - H, 2 * R, 2 * R)
                End If
                Using DimGrayPen As New Pen(Color.DimGray, 4)
                    gr.DrawRectangle(DimGrayPen, p.x - R + dx, p.y - R + dy - H, 2 * R, 2 * R)
                End Using
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves frame ends onto the tympanum heights of the given traces: for each trace, container
    ''' frames at its upper level whose end matches a trace end in plan within 1.0 take the tympanum
    ''' line's p0.y at cs1 or p2.y at cs2 as that end's z. Vertical frames and columns change only
    ''' their higher end; beams may change both. A change that would make the ends coincide is
    ''' refused with a message; otherwise the frame is remeshed.
    ''' </summary>
    Public Shared Sub UpdateNodeLevel(model As Model, trs As TraceCollection)
        ' Local tolerance for the plan match and for the coincident-ends check.
        Dim toll As Single = 1.0
        For Each t As Trace In trs
            For Each gf As TDBGeometryFrame In model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0).GFrames
                Dim p0 As Vector3F = gf.V0
                Dim p1 As Vector3F = gf.V1
                If gf.Level = t.UpLevel.Level Then
                    'cambio p0 e p1 
                    If gf.Column OrElse gf.IsVertical(0.01) Then
                        ' The higher end moves: V0 when it is above V1, otherwise V1.
                        If gf.V0.z > gf.V1.z Then
                            If gf.V0.GetAsVector2F.IsCoincidentWith(t.cs1.Point.Point, toll) Then p0 = New Vector3F(gf.V0.GetAsVector2F, t.TympanumLine.p0.y)
                            If gf.V0.GetAsVector2F.IsCoincidentWith(t.cs2.Point.Point, toll) Then p0 = New Vector3F(gf.V0.GetAsVector2F, t.TympanumLine.p2.y)
                        Else
                            If gf.V1.GetAsVector2F.IsCoincidentWith(t.cs1.Point.Point, toll) Then p1 = New Vector3F(gf.V1.GetAsVector2F, t.TympanumLine.p0.y)
                            If gf.V1.GetAsVector2F.IsCoincidentWith(t.cs2.Point.Point, toll) Then p1 = New Vector3F(gf.V1.GetAsVector2F, t.TympanumLine.p2.y)
                        End If
                    Else
                        ' Beams test both ends against both trace ends.
                        If gf.V0.GetAsVector2F.IsCoincidentWith(t.cs1.Point.Point, toll) Then p0 = New Vector3F(gf.V0.GetAsVector2F, t.TympanumLine.p0.y)
                        If gf.V1.GetAsVector2F.IsCoincidentWith(t.cs1.Point.Point, toll) Then p1 = New Vector3F(gf.V1.GetAsVector2F, t.TympanumLine.p0.y)
                        If gf.V0.GetAsVector2F.IsCoincidentWith(t.cs2.Point.Point, toll) Then p0 = New Vector3F(gf.V0.GetAsVector2F, t.TympanumLine.p2.y)
                        If gf.V1.GetAsVector2F.IsCoincidentWith(t.cs2.Point.Point, toll) Then p1 = New Vector3F(gf.V1.GetAsVector2F, t.TympanumLine.p2.y)

                    End If
                    If Not p0.IsCoincidentWith(p1, toll) Then
                        gf.SetGlobalPoint(p0, p1)
                        ' IsToDraw is raised for the call so that UpdateMeshGframe's IsToDraw
                        ' gate, applied outside PreFilteringContext 0, does not skip the rebuild.
                        ' It is restored afterwards.
                        Dim wasToDraw As Boolean = gf.IsToDraw
                        gf.IsToDraw = True
                        UpdateMeshGframe(gf)
                        gf.IsToDraw = wasToDraw
                    Else
                        ShowMessage.ShowMsg("Attenzione: la modifica delle quote sta cercando di far coincidere i nodi d'estremità di un'asta. L'operazione verrà ignorata.", MsgBoxStyle.Critical, "3Dmacro")
                    End If
                End If
            Next
        Next 'trace

    End Sub

    ''' <summary>
    ''' Asks whether to put attach type AttachType on both ends of a new frame, only when dsa is
    ''' False; dsa is also handed to ShowMessage.ShowMsg. Any answer other than Yes leaves the frame
    ''' unchanged.
    ''' </summary>
    Public Shared Sub SetAutoAttach(ByVal gf As TDBGeometryFrame,
                                    ByRef dsa As Boolean,
                                    Optional AttachType As Frame.AttachType = Frame.AttachType.Both)
        If dsa = False Then
            Dim msgres As MsgBoxResult = ShowMessage.ShowMsg("Vuoi inserire gli attach all'estremità dell'asta appena inserita?", MsgBoxStyle.YesNo, "3DMacro", dsa, True, -1)
            If msgres = MsgBoxResult.Yes Then
                gf.AttachTypeNode0 = AttachType
                gf.AttachTypeNode1 = AttachType
            End If
        End If
    End Sub

    ''' <summary>
    ''' Marks as drawable exactly the container frames lying in the shown wall's plane;
    ''' GFrameIsInPlane may also record the wall as afference.
    ''' </summary>
    Public Shared Sub ToDrawWB(ByVal ShowedWall As Wall)
        For Each gf As TDBGeometryFrame In ShowedWall.model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0).GFrames
            gf.IsToDraw = False
            If GFrameIsInPlane(ShowedWall.model, gf, ShowedWall) Then
                gf.IsToDraw = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Flags for update each simple body of a compound body on the frame's floor level whose edges
    ''' download onto one of the frame's analysis frames.
    ''' </summary>
    Private Shared Sub SetFloorToUpdateAfterDelete(gf As TDBGeometryFrame)
        For Each cb As CompoundBody In gf.model.Elements.Walls.WallCollection(0).Elements.CBodies
            If cb.FloorLevel.Level = gf.Level Then
                For Each sb As SimpleBody In cb.Elements
                    For Each seg As SimpleBodyEdge In sb.Edge
                        For Each de As DownloadElement In seg.DownloadElements
                            For Each mg As TDBMeshFrame In gf.Mesh
                                ' Match by reference between the download element and the mesh
                                ' frame's analysis Frame.
                                If de.Element Is mg.Frame Then
                                    sb.IsToUpdate = True
                                End If
                            Next
                        Next
                    Next
                Next
            End If

        Next
    End Sub

    ''' <summary>
    ''' Returns True, with that wall in _w, at the first afference wall that is not empty; False
    ''' when all are empty or there are none.
    ''' </summary>
    Private Shared Function JustOneAfferenceWNotEmpty(ByVal afferencewalls As WallCollection, ByRef _w As Wall) As Boolean
        For Each w As Wall In afferencewalls
            If w.IsEmpty(True) = False Then
                _w = w
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Draws the beams of the current draw level as dashed lines.
    ''' </summary>
    Public Shared Sub DrawFrameWN(gr As Graphics, ByRef model As Model, Optional _ScaleFactor As Single = 1)
        Dim downlevel As Boolean
        Dim trace As Trace = model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0)

        For Each gframe As TDBGeometryFrame In trace.GFrames
            ' downlevel must be False: frames one floor below are not drawn here.
            If Not gframe.Column AndAlso CheckLevel(gframe, downlevel, model.DrawLevel) AndAlso Not downlevel Then
                DrawWN(gr, gframe, _ScaleFactor)
            End If
        Next
    End Sub

    Public Shared Sub DrawWN(ByVal gr As Graphics,
                             gf As TDBGeometryFrame,
                             _ScaleFactor As Single)
        ' Width 8 / _ScaleFactor; GDI+ dash lengths are multiples of pen width, so 0.5 and 0.25
        ' give dashes of 4 and gaps of 2 units at factor 1.
        Dim TranspPen As Pen = New Pen(Brushes.Black, 8 / _ScaleFactor)

        TranspPen.DashStyle = Drawing2D.DashStyle.Dash
        Dim dashVals(1) As Single
        dashVals(0) = 0.5F
        dashVals(1) = 0.25F
        TranspPen.DashPattern = dashVals

        ' Colours depend on the custom theme: aqua, yellow or white with it, blue, light gray or
        ' gray without it, for selected, highlighted and plain frames.
        If ColorManagement.ApplyCustomTheme Then
            If gf.Selected Then
                TranspPen.Color = Color.Aqua
            ElseIf gf.Highlighted Then
                TranspPen.Color = Color.Yellow
            Else
                TranspPen.Color = Color.White
            End If
        Else
            If gf.Selected Then
                TranspPen.Color = Color.Blue
            ElseIf gf.Highlighted Then
                TranspPen.Color = Color.LightGray
            Else
                TranspPen.Color = Color.Gray
            End If
        End If

        Dim p0 As Vector3F = New Vector3F()
        Dim p1 As Vector3F = New Vector3F()
        gf.GetGlobalPoint(p0, p1)
        gr.DrawLine(TranspPen, p0.x, p0.y, p1.x, p1.y)
    End Sub

    ''' <summary>
    ''' Inverte la direzionr di un pilastro in modo che in 3d max venga modellato dall'intradoise
    ''' </summary>
    ''' <param name="gf"></param>
    ''' <remarks></remarks>
    Private Shared Sub InvertDirectionColumn(gf As TDBGeometryFrame)
        ' A column whose V0 is lower than V1 is reversed so V0 is the top end; attach types and
        ' releases swap with the ends so each stays on the same physical node. Example: V0.z 0,
        ' V1.z 300 becomes V0.z 300, V1.z 0.
        If gf.Column Then
            Dim V0 As Vector3F = New Vector3F(gf.V0)
            Dim V1 As Vector3F = New Vector3F(gf.V1)
            Dim aa0 As Frame.AttachType = gf.AttachTypeNode0
            Dim aa1 As Frame.AttachType = gf.AttachTypeNode1
            Dim rn0 As Integer = gf.ReleaseNode0
            Dim rn1 As Integer = gf.ReleaseNode1
            If V0.z < V1.z Then
                gf.V0 = V1
                gf.V1 = V0
                'devo invertire i rilasci e gli attach
                gf.AttachTypeNode0 = aa1
                gf.AttachTypeNode1 = aa0
                gf.ReleaseNode0 = rn1
                gf.ReleaseNode1 = rn0
            End If
        End If
    End Sub

    Private Shared Sub InvertDirectionBeam(gf As TDBGeometryFrame, w As Wall, ByRef n1 As Node, ByRef n2 As Node)
        ' Only for horizontal beams (0.01). dr is a unit vector built from the two end nodes; when
        ' it differs from the wall's GlobalX by more than 0.01, the nodes returned through n1 and
        ' n2, the ends, attach types and releases are all swapped. The returned nodes are the
        ' objects built with New Node from the originals.
        If Not gf.Column AndAlso gf.IsHorizontal(0.01) Then
            Dim tempn1 As Node = New Node(n1)
            Dim tempn2 As Node = New Node(n2)
            Dim V0 As Vector3F = New Vector3F(gf.V0)
            Dim V1 As Vector3F = New Vector3F(gf.V1)
            Dim aa0 As Frame.AttachType = gf.AttachTypeNode0
            Dim aa1 As Frame.AttachType = gf.AttachTypeNode1
            Dim rn0 As Integer = gf.ReleaseNode0
            Dim rn1 As Integer = gf.ReleaseNode1
            Dim dr As Vector3F = New Vector3F(tempn2.GetAsVector3F, tempn1.GetAsVector3F)
            dr.Normalize()
            If Not dr.IsEqual(w.GetReferenceSystem.GlobalX, 0.01) Then
                n1 = tempn2
                n2 = tempn1
                gf.V0 = V1
                gf.V1 = V0
                'devo invertire i rilasci e gli attach
                gf.AttachTypeNode0 = aa1
                gf.AttachTypeNode1 = aa0
                gf.ReleaseNode0 = rn1
                gf.ReleaseNode1 = rn0
            End If
        End If
    End Sub
End Class
