' Builds the 3D solid of a frame member by sweeping its cross-section along the sampled centreline
' pii, and fills chart data for the frame's force diagrams. For each pair of consecutive path
' points the shared routine emits one four-corner side face per section edge. It then emits one
' cap polygon per section region at the first point and another at the last point. Every face is
' written in place into PreviewPolygons or AttachedDrawings.Polygon through one running index that
' starts at StartPolygon and advances by exactly (nPoints-1)*nVertices + 2*nRegions. The
' PrepareDiagramData overloads copy the frame's current force arrays into a Diagram's abscissa and
' data lists and then rebuild its points.
Imports BaseLyr
Imports dxi
Imports BaseLyr.BaseMain

Partial Public Class Frame
    Inherits WallElement

    'prop

    'internal


    'experimental

    Private Shared Sub UpdatePolygons_core_shared(ByVal Node0 As Vector3F, ByVal Node1 As Vector3F, ByVal ShowComputationalModel As Boolean, ByVal Format As FrameTemplate, ByVal Section As Section, ByVal Column As Boolean, ByVal Modeler3D As Boolean, ByVal FoundationBeam As Boolean, ByVal Plumbing As TDBDrawingTool.PlumbingType, ByVal DeltaColumn As TDBPoint, ByVal Undeformed As Boolean, ByVal FrameTexture As TextureWithScale, ByVal MaterialIndex As Integer, ByVal FrameFunction As FrameFunctionEnum, ByVal x As Vector3F, ByVal y As Vector3F, ByVal z As Vector3F, ByVal nVertices As Integer, ByVal nRegions As Integer, ByVal nPoints As Integer, ByVal pii() As Vector3F, ByVal phiyii() As Single, ByVal phizii() As Single, ByVal pSegi() As Vector3F, ByVal ctpSegi As Integer, ByVal pSegiSegment() As Integer, ByVal pSegiLast As Vector3F, ByVal pSegiSegmentLast As Integer, ByVal SegmentIndex() As Integer, ByVal NoThickShape As Boolean, ByVal DefaultShape As Boolean, ByVal GeometryFillet As Boolean, ByVal Trace As Trace, ByVal Wall As Wall, ByVal SectionPointYmin() As Vector3F, ByVal SectionPointYmax() As Vector3F, ByVal SectionPointZmin() As Vector3F, ByVal SectionPointZmax() As Vector3F, ByVal axial() As Single, ByVal yShearing() As Single, ByVal zShearing() As Single, ByVal rotz() As Single, ByVal roty() As Single, ByVal AttachedDrawings As ElementAttachedDrawings, ByVal model As Model, Optional ByVal StartPolygon As Integer = 0, Optional ByVal Delta3 As Single = 0, Optional ByVal Delta2 As Single = 0, Optional Mirror3 As Boolean = False, Optional Mirror2 As Boolean = False, Optional ByVal PreviewPolygons() As Polygon = Nothing)


        ' dimx and dimy size the fallback rectangle used for the computational model and for
        ' NoThickShape or DefaultShape; its corners sit at plus or minus half of each, so 5 and 5
        ' with these starting values.
        Dim dimx As Single = 10.0!
        Dim dimy As Single = 10.0!
        ' deltazero is added to the section x coordinate, which is laid out along the z axis
        ' vector. deltaz is added to the section y coordinate, laid out along the y axis vector.
        ' Both shift the whole section off the centreline.
        Dim deltazero As Single
        Dim deltaz As Single

        ' bCalcY3 multiplies section x coordinates and bCalcY2 multiplies section y coordinates.
        ' When exactly one mirror is on, their product is -1 and every face winding test below is
        ' reversed; with both mirrors on, the product is +1 again.
        Dim bCalcY3 As Single
        If Mirror3 Then bCalcY3 = -1 Else bCalcY3 = 1
        Dim bCalcY2 As Single
        If Mirror2 Then bCalcY2 = -1 Else bCalcY2 = 1


        'deltaz is the offset for disegning the wall in the correct
        'position
        Dim LineVerse As New Vector3F(Node0, Node1)
        ' LineVerse is the unit direction from Node0 to Node1. It is the normal passed for both
        ' end caps, and its sign against x decides cap winding for real sections.
        LineVerse.Normalize()

        Dim p As Integer
        Dim v As Integer
        Dim vsuccs As Integer
        Dim r As Integer
        Dim pPolygon As Polygon

        Dim ypolzero(3) As Single
        Dim zpolzero(3) As Single
        Dim xpolzero(3) As Single

        Dim isFirstPoint As Boolean

        Dim NVertex As New Vector3F

        Dim nPlanePoints As Integer

        Dim yf As Single
        Dim zf As Single
        Dim ymin As Single
        Dim zmin As Single
        Dim ymax As Single
        Dim zmax As Single


        ' Columns and SurroundSide frames take their offset from the section's plumbing shift. All
        ' other frames get deltazero from ComputeSectionPolygons.
        If Column Or FrameFunction = FrameFunctionEnum.SurroundSide Then

            Dim DeltaPlumbing As TDBPoint = Section.GetDeltaPlumbing(Plumbing)

            ' ColumnOrFlip is the sign applied to the horizontal plumbing shift: -1 for a column,
            ' otherwise 1 unless the SurroundSide rules below change it.
            Dim ColumnOrFlip As Integer = If(Column, -1, 1)

            'SurroundColumn the "Plumbing" of SurroundColumn and firts trace
            'could be different.

            If FrameFunction = FrameFunctionEnum.SurroundSide Then

                ' For SurroundSide the sign depends on whether this frame's plumbing matches the
                ' wall's first trace. A match gives -1 and a mismatch gives 1, for both
                ' LeftOrInternal and RightOrExternal. Any other plumbing value leaves the initial
                ' sign. Wall and Wall.Traces(0) must exist on this path.
                If Plumbing = Wall.Traces(0).Plumbing AndAlso Plumbing = TDBDrawingTool.PlumbingType.LeftOrInternal Then

                    ColumnOrFlip = -1

                ElseIf Plumbing <> Wall.Traces(0).Plumbing AndAlso Plumbing = TDBDrawingTool.PlumbingType.LeftOrInternal Then

                    ColumnOrFlip = 1

                ElseIf Plumbing <> Wall.Traces(0).Plumbing AndAlso Plumbing = TDBDrawingTool.PlumbingType.RightOrExternal Then

                    ColumnOrFlip = 1


                ElseIf Plumbing = Wall.Traces(0).Plumbing AndAlso Plumbing = TDBDrawingTool.PlumbingType.RightOrExternal Then

                    ColumnOrFlip = -1

                End If

            End If

            ' Example for a column with DeltaPlumbing = (2, 3): without DeltaColumn, deltaz = -3
            ' and deltazero = -2. With DeltaColumn = (1, 1), deltaz = -4 and deltazero = -3,
            ' because the column shift takes the same sign as the plumbing shift.
            If DeltaColumn Is Nothing Then

                deltaz = -DeltaPlumbing.y
                deltazero = ColumnOrFlip * DeltaPlumbing.x

            Else

                deltaz = -DeltaPlumbing.y - DeltaColumn.y
                deltazero = ColumnOrFlip * DeltaPlumbing.x + ColumnOrFlip * DeltaColumn.x


            End If

            ' Refreshes Section.Vertices, which the side-face loop reads vertex by vertex.
            If Section IsNot Nothing Then
                Section.UpdateVertices()
            End If

        Else


            ' The literal True and Plumbing are passed along with the current dimy, dimx and
            ' deltazero.
            ComputeSectionPolygons(Section, NoThickShape, DefaultShape, ShowComputationalModel, Trace,
                                   Column, Modeler3D, dimy, dimx, deltazero, True, Plumbing)

            ' Z_x is x flattened onto the horizontal plane. If a saved wall's DirX does not point
            ' the same way within a 0.01 tolerance, deltazero is negated so that the offset lands
            ' on the same side of the wall whichever way the frame was drawn.
            Dim Z_x As Vector3F = New Vector3F(x.GetAsVector2F, 0.0!)


            'Se siamo in sweep sia di Trace che di Wall il delta e il segno della
            'variabile deltazero vengono calcolati non considerando eventuali 
            'retrogradazioni provocate dalla sharing Non dimenticare ....

            If Wall IsNot Nothing AndAlso Wall.Id <> 0 AndAlso Not _
                Wall.GetReferenceSystem.DirX.HasSameVerse(Z_x, 0.01F) Then
                deltazero *= -1
            End If


        End If


        'fine di deltaz
        deltaz += Delta2
        ' Delta2 and Delta3 are added after every plumbing and sweep adjustment, so they always
        ' shift the final section; both default to 0.
        deltazero += Delta3

        ' FoundationBeam_0 and deltaZBottom stay False and 0 in the computational model, so the
        ' later subtractions of deltaZBottom do nothing there.
        Dim FoundationBeam_0 As Boolean = False
        Dim deltaZBottom As Single = 0

        If Not ShowComputationalModel Then
Problem:        'occorre distinguere tra pressostruttura e tensostruttura'

            If FoundationBeam Then
                FoundationBeam_0 = True
            Else
                ' Any non-column template that is no steeper than it is long is treated as a
                ' foundation beam. Example: Node0 = (0,0,0) and Node1 = (3,0,2) gives |dz| = 2 <=
                ' |dx|+|dy| = 3, so the rule applies; a rise of 4 over the same run would not.
                If Format.FrameType <> FrameTemplate.FrameTypeEnum.Column And
                    (Math.Abs(Node0.z - Node1.z) <= Math.Abs(Node0.x - Node1.x) + Math.Abs(Node0.y - Node1.y)) Then
                    FoundationBeam_0 = True
                End If
            End If


            ' A foundation beam is moved vertically by the section's minimum Y for SurroundDown,
            ' or by its maximum Y otherwise. The value is subtracted from the z of every generated
            ' vertex.
            If FoundationBeam_0 Then
                If FrameFunction = FrameFunctionEnum.SurroundDown Then
                    deltaZBottom = Section.GetMinY
                Else
                    deltaZBottom = Section.GetMaxY
                End If

            End If

        End If

        Dim y0temp As Vector3F = New Vector3F()
        Dim y1temp As Vector3F = New Vector3F()
        Dim z0temp As Vector3F = New Vector3F()
        Dim z1temp As Vector3F = New Vector3F()
        Dim NormalTemp As Vector3F = New Vector3F()
        Dim NormalTemp_1 As Vector3F = New Vector3F()
        Dim NormalTemp1 As Vector3F = New Vector3F()
        Dim NormalTemp_11 As Vector3F = New Vector3F()
        ' vsuccs is the index of the next output polygon. It is shared by the side faces, the
        ' start caps and the end caps, in that order.
        vsuccs = StartPolygon

        Dim PointDiagramLeft As New TDBPoint


        ' Without attached drawings, the section axes are the same y and z at every path point.
        ' With attached drawings, they are rebuilt per point from the twist angles below.
        If AttachedDrawings Is Nothing Then
            y0temp.Assign(y)
            y1temp.Assign(y)
            z0temp.Assign(z)
            z1temp.Assign(z)

        End If

        'Plane u=0, Points 0...n
        p = 0

        ' Each pass covers the segment from pii(p) to pii(p+1). Fewer than two points produce no
        ' side faces, but the caps still read pii(0) and pii(nPoints-1).
        While p <= nPoints - 2

            If AttachedDrawings IsNot Nothing Then
                ' y0temp is (0, cos phiz, sin phiz) and z0temp is (0, sin phiy, cos phiy), taken
                ' in the x, y, z basis and normalised. The 0 and 1 suffixes hold the axes at the
                ' segment's start and end points.
                y0temp.Assign(0, Math.Cos(phizii(p)), Math.Sin(phizii(p))).ConvertDispTo(x, y, z).Normalize()

                y1temp.Assign(0, Math.Cos(phizii(p + 1)), Math.Sin(phizii(p + 1))).ConvertDispTo(x, y, z).Normalize()
                z0temp.Assign(0, Math.Sin(phiyii(p)), Math.Cos(phiyii(p))).ConvertDispTo(x, y, z).Normalize()

                z1temp.Assign(0, Math.Sin(phiyii(p + 1)), Math.Cos(phiyii(p + 1))).ConvertDispTo(x, y, z).Normalize()
            End If

            r = 0

            ' Each pass builds the face over the section edge from vertex r to vertex v. v wraps
            ' to 0 after the last vertex, so four vertices give edges 0-1, 1-2, 2-3 and 3-0,
            ' closing the outline.
            While r <= nVertices - 1

                If r < nVertices - 1 Then
                    v = r + 1
                Else
                    v = 0
                End If


                ' The computational model draws a fixed square centred on the axis, with no
                ' offsets. ymax and zmax hold the edge's start vertex r and ymin and zmin its end
                ' vertex v; they are not extremes. The cases cover vertex indices 0 to 3 only.
                If ShowComputationalModel Then

                    'scegliere
                    Select Case r
                        Case 0
                            zmax = dimy / 2
                            ymax = dimx / 2
                        Case 1
                            zmax = dimy / 2
                            ymax = -dimx / 2
                        Case 2
                            zmax = -dimy / 2
                            ymax = -dimx / 2
                        Case 3
                            zmax = -dimy / 2
                            ymax = dimx / 2

                    End Select
                    Select Case v
                        Case 0
                            zmin = dimy / 2
                            ymin = dimx / 2
                        Case 1
                            zmin = dimy / 2
                            ymin = -dimx / 2
                        Case 2
                            zmin = -dimy / 2
                            ymin = -dimx / 2
                        Case 3
                            zmin = -dimy / 2
                            ymin = dimx / 2

                    End Select

                ElseIf NoThickShape Or DefaultShape Then

                    Select Case r
                        Case 0
                            zmax = dimy / 2 + deltazero
                            ymax = dimx / 2 + deltaz
                        Case 1
                            zmax = dimy / 2 + deltazero
                            ymax = -dimx / 2 + deltaz
                        Case 2
                            zmax = -dimy / 2 + deltazero
                            ymax = -dimx / 2 + deltaz
                        Case 3
                            zmax = -dimy / 2 + deltazero
                            ymax = dimx / 2 + deltaz
                    End Select
                    Select Case v
                        Case 0
                            zmin = dimy / 2 + deltazero
                            ymin = dimx / 2 + deltaz
                        Case 1
                            zmin = dimy / 2 + deltazero
                            ymin = -dimx / 2 + deltaz
                        Case 2
                            zmin = -dimy / 2 + deltazero
                            ymin = -dimx / 2 + deltaz
                        Case 3
                            zmin = -dimy / 2 + deltazero
                            ymin = dimx / 2 + deltaz
                    End Select

                Else


                    ' Real section: each vertex's x goes to the z axis and its y to the y axis,
                    ' with mirror signs applied before the offsets.
                    zmax = bCalcY3 * Section.Vertices(r).x + deltazero
                    ymax = bCalcY2 * Section.Vertices(r).y + deltaz
                    zmin = bCalcY3 * Section.Vertices(v).x + deltazero
                    ymin = bCalcY2 * Section.Vertices(v).y + deltaz

                End If

                'Left diagram
                PointDiagramLeft.Assign(ymax - ymin, -(zmax - zmin))

                Dim RectOrDisp As Vector3F = ConvertDispFrom(x, y, z, New Vector3F(0, PointDiagramLeft.y, PointDiagramLeft.x))
                'occhio all'orientazione dell'asse y , quella del disegno e quella dagli assi utente, per la connsistenza al 100% delle valvole

                RectOrDisp.Normalize()

                ' The four quad corners are: NormalTemp at vertex r of point p, NormalTemp_1 at
                ' vertex v of point p, NormalTemp1 at vertex r of point p+1, and NormalTemp_11 at
                ' vertex v of point p+1. Each is lowered by deltaZBottom.
                NormalTemp.Assign(pii(p))
                NormalTemp.Sum(y0temp.MultipliedBy(ymax))
                NormalTemp.Sum(z0temp.MultipliedBy(zmax))

                NormalTemp.z = NormalTemp.z - deltaZBottom

                NormalTemp_1.Assign(pii(p))
                NormalTemp_1.Sum(y0temp.MultipliedBy(ymin))
                NormalTemp_1.Sum(z0temp.MultipliedBy(zmin))
                NormalTemp_1.z = NormalTemp_1.z - deltaZBottom

                NormalTemp1.Assign(pii(p + 1))
                NormalTemp1.Sum(y1temp.MultipliedBy(ymax))
                NormalTemp1.Sum(z1temp.MultipliedBy(zmax))

                NormalTemp1.z = NormalTemp1.z - deltaZBottom

                NormalTemp_11.Assign(pii(p + 1))
                NormalTemp_11.Sum(y1temp.MultipliedBy(ymin))
                NormalTemp_11.Sum(z1temp.MultipliedBy(zmin))
                NormalTemp_11.z = NormalTemp_11.z - deltaZBottom

                ' NVertex is the geometric normal of the quad in the order the corners were built.
                ' Its sign against RectOrDisp, corrected by the mirror product, chooses between
                ' the two corner orders below.
                NVertex.CrossProduct(NormalTemp1.Subtracted(NormalTemp), NormalTemp_1.Subtracted(NormalTemp))

                NVertex.Normalize()


                ' A negative result stores the loop P1r, P0r, P0v, P1v. Otherwise the loop is P0r,
                ' P1r, P1v, P0v. Both trace the same quad in opposite directions, so the winding
                ' always agrees with RectOrDisp. The y, z and x arrays receive global x, y and z
                ' respectively.
                If NVertex.ScalarProduct(RectOrDisp) * bCalcY2 * bCalcY3 < 0 Then

                    ypolzero(1) = NormalTemp.x
                    zpolzero(1) = NormalTemp.y
                    xpolzero(1) = NormalTemp.z
                    ypolzero(2) = NormalTemp_1.x
                    zpolzero(2) = NormalTemp_1.y
                    xpolzero(2) = NormalTemp_1.z
                    ypolzero(0) = NormalTemp1.x
                    zpolzero(0) = NormalTemp1.y
                    xpolzero(0) = NormalTemp1.z
                    ypolzero(3) = NormalTemp_11.x
                    zpolzero(3) = NormalTemp_11.y
                    xpolzero(3) = NormalTemp_11.z

                Else

                    ypolzero(0) = NormalTemp.x
                    zpolzero(0) = NormalTemp.y
                    xpolzero(0) = NormalTemp.z
                    ypolzero(3) = NormalTemp_1.x
                    zpolzero(3) = NormalTemp_1.y
                    xpolzero(3) = NormalTemp_1.z
                    ypolzero(1) = NormalTemp1.x
                    zpolzero(1) = NormalTemp1.y
                    xpolzero(1) = NormalTemp1.z
                    ypolzero(2) = NormalTemp_11.x
                    zpolzero(2) = NormalTemp_11.y
                    xpolzero(2) = NormalTemp_11.z

                End If

                ' Without attached drawings the faces go into PreviewPolygons, which must then
                ' hold at least vsuccs + 1 entries. Polygons are updated in place, not created.
                If AttachedDrawings Is Nothing Then
                    pPolygon = PreviewPolygons(vsuccs)
                Else
                    pPolygon = AttachedDrawings.Polygon(vsuccs)
                End If

                ' The two distances are the segment length between the path points and the section
                ' edge length; for the 10 by 10 square every edge gives 10. The computational
                ' model uses MaterialIndex without a texture, and the other modes use FrameTexture
                ' with the Wall material.
                If ShowComputationalModel Then

                    pPolygon.Update(ypolzero, zpolzero, xpolzero, _
                                         DistanceBetween(pii(p), pii(p + 1)), _
                                         DistanceBetween(0, ymax, zmax, 0, ymin, zmin), _
                                         RectOrDisp, Nothing, MaterialIndex, Nothing, False, False, Nothing, False, 100, True, True)

                Else

                    pPolygon.Update(ypolzero, zpolzero, xpolzero, _
                                         DistanceBetween(pii(p), pii(p + 1)), _
                                         DistanceBetween(0, ymax, zmax, 0, ymin, zmin), _
                                         RectOrDisp, FrameTexture, dxi.DXiView.MaterialEnum.Wall, Nothing, False, False, Nothing, False, 100, True, True)
                End If

                vsuccs += 1
                r += 1


            End While
            p += 1
        End While
        'Plane v=0, Points 0... nregions-1
        If AttachedDrawings IsNot Nothing Then
            y0temp.Assign(0, Math.Cos(phizii(0)), Math.Sin(phizii(0))).ConvertDispTo(x, y, z).Normalize()
            z0temp.Assign(0, Math.Sin(phiyii(0)), Math.Cos(phiyii(0))).ConvertDispTo(x, y, z).Normalize()
        End If
        r = 0
        ' Emits one start cap per section region. nPlanePoints is 4 for the fallback square,
        ' otherwise the region's own point count, and it fills the four-slot coordinate arrays.
        While r <= nRegions - 1

            If NoThickShape Or DefaultShape Then
                nPlanePoints = 4
            Else
                nPlanePoints = Section.Regions(r).Points.Count
            End If

            ' isFirstPoint restarts for every region, so the first point of each region reseeds all
            ' four extremes.
            isFirstPoint = True
            ' The computational cap is the bare square at pii(0), with no offsets and no
            ' deltaZBottom.
            If ShowComputationalModel Then

                nPlanePoints = 4
                v = 0
                While v <= nPlanePoints - 1
                    Select Case v
                        Case 0
                            zmax = dimy / 2
                            ymax = dimx / 2
                        Case 1
                            zmax = dimy / 2
                            ymax = -dimx / 2
                        Case 2
                            zmax = -dimy / 2
                            ymax = -dimx / 2
                        Case 3
                            zmax = -dimy / 2
                            ymax = dimx / 2

                    End Select

                    'scegliere
                    NormalTemp.Assign(pii(0))

                    NormalTemp.Sum(y0temp.MultipliedBy(ymax))
                    NormalTemp.Sum(z0temp.MultipliedBy(zmax))
                    ypolzero(v) = NormalTemp.x
                    zpolzero(v) = NormalTemp.y
                    xpolzero(v) = NormalTemp.z

                    v += 1
                End While

            Else

                If NoThickShape Or DefaultShape Then

                    v = 0

                    While v <= nPlanePoints - 1

                        Select Case v
                            Case 0
                                zmax = dimy / 2 + deltazero
                                ymax = dimx / 2 + deltaz
                            Case 1
                                zmax = dimy / 2 + deltazero
                                ymax = -dimx / 2 + deltaz
                            Case 2
                                zmax = -dimy / 2 + deltazero
                                ymax = -dimx / 2 + deltaz
                            Case 3
                                zmax = -dimy / 2 + deltazero
                                ymax = dimx / 2 + deltaz
                        End Select
                        'scegliere

                        NormalTemp.Assign(pii(0))

                        NormalTemp.Sum(y0temp.MultipliedBy(ymax))
                        NormalTemp.Sum(z0temp.MultipliedBy(zmax))

                        'Coordinate riferite al piano inferiore

                        NormalTemp.z = NormalTemp.z - deltaZBottom

                        ypolzero(v) = NormalTemp.x
                        zpolzero(v) = NormalTemp.y
                        xpolzero(v) = NormalTemp.z
                        ' The names are reused with swapped meaning: zf holds the largest ymax,
                        ' zmin the smallest ymax, yf the largest zmax and ymin the smallest zmax.
                        ' The matching global points go into slot 0 of the SectionPoint arrays for
                        ' the start cap. Because the tests are strict, ties keep the earlier
                        ' point. For the centred square, corner 0 sets Ymax and Zmax, corner 1
                        ' sets Ymin and corner 2 sets Zmin.
                        If isFirstPoint Then
                            zf = ymax
                            SectionPointYmax(0).Assign(NormalTemp)
                            zmin = ymax
                            SectionPointYmin(0).Assign(NormalTemp)
                            yf = zmax
                            SectionPointZmax(0).Assign(NormalTemp)
                            ymin = zmax
                            SectionPointZmin(0).Assign(NormalTemp)
                            isFirstPoint = False
                        Else
                            If ymax > zf Then
                                zf = ymax
                                SectionPointYmax(0).Assign(NormalTemp)
                            End If
                            If ymax < zmin Then
                                zmin = ymax
                                SectionPointYmin(0).Assign(NormalTemp)
                            End If
                            If zmax > yf Then
                                yf = zmax
                                SectionPointZmax(0).Assign(NormalTemp)
                            End If
                            If zmax < ymin Then
                                ymin = zmax
                                SectionPointZmin(0).Assign(NormalTemp)
                            End If
                        End If

                        v += 1

                    End While

                Else

                    ' ctx starts from the region's CullingVerse. It flips when the path runs along
                    ' x and once more for each active mirror. Example: CullingVerse True,
                    ' LineVerse·x > 0 and only Mirror2 on gives True, then False, then True, so
                    ' points are stored in order.
                    Dim ctx As Boolean = Section.Regions(r).CullingVerse

                    If LineVerse.ScalarProduct(x) > 0 Then
                        ctx = Not ctx
                    End If

                    If bCalcY2 < 0 Then
                        ctx = Not ctx
                    End If
                    If bCalcY3 < 0 Then
                        ctx = Not ctx
                    End If

                    v = 0
                    While v <= nPlanePoints - 1

                        zmax = bCalcY3 * Section.Regions(r).Points(v).x + deltazero
                        ymax = bCalcY2 * Section.Regions(r).Points(v).y + deltaz

                        NormalTemp.Assign(pii(0))
                        NormalTemp.Sum(y0temp.MultipliedBy(ymax))
                        NormalTemp.Sum(z0temp.MultipliedBy(zmax))

                        'Coordinate riferite al piano inferiore

                        NormalTemp.z = NormalTemp.z - deltaZBottom

                        ' When ctx is False the points are stored from the last slot backwards,
                        ' which reverses the cap's winding.
                        If ctx Then
                            ypolzero(v) = NormalTemp.x
                            zpolzero(v) = NormalTemp.y
                            xpolzero(v) = NormalTemp.z
                        Else
                            ypolzero(nPlanePoints - v - 1) = NormalTemp.x
                            zpolzero(nPlanePoints - v - 1) = NormalTemp.y
                            xpolzero(nPlanePoints - v - 1) = NormalTemp.z
                        End If


                        ' Each new region reseeds the extremes, so after the loop the slot-0
                        ' SectionPoint values describe the last region only.
                        If isFirstPoint Then
                            zf = ymax
                            SectionPointYmax(0).Assign(NormalTemp)
                            zmin = ymax
                            SectionPointYmin(0).Assign(NormalTemp)
                            yf = zmax
                            SectionPointZmax(0).Assign(NormalTemp)
                            ymin = zmax
                            SectionPointZmin(0).Assign(NormalTemp)
                            isFirstPoint = False
                        Else
                            If ymax > zf Then
                                zf = ymax
                                SectionPointYmax(0).Assign(NormalTemp)
                            End If
                            If ymax < zmin Then
                                zmin = ymax
                                SectionPointYmin(0).Assign(NormalTemp)
                            End If
                            If zmax > yf Then
                                yf = zmax
                                SectionPointZmax(0).Assign(NormalTemp)
                            End If
                            If zmax < ymin Then
                                ymin = zmax
                                SectionPointZmin(0).Assign(NormalTemp)
                            End If
                        End If

                        v += 1

                    End While

                End If

            End If

            If AttachedDrawings Is Nothing Then
                pPolygon = PreviewPolygons(vsuccs)
            Else
                pPolygon = AttachedDrawings.Polygon(vsuccs)
            End If

            ' Caps pass 1 for both distances and LineVerse as the normal, so the start and end
            ' caps report the same direction. Their facing comes only from the order of the stored
            ' points.
            If ShowComputationalModel Then

                pPolygon.Update(ypolzero, zpolzero, xpolzero, _
                                        1, 1, _
                                         LineVerse, Nothing, MaterialIndex, Nothing, False, False, Nothing, False, 100, True, True)
            Else
                pPolygon.Update(ypolzero, zpolzero, xpolzero, _
                                     1, 1, _
                                      LineVerse, FrameTexture, dxi.DXiView.MaterialEnum.Wall, Nothing, False, False, Nothing, False, 100, True, True)
            End If


            vsuccs += 1
            r += 1

        End While

        'Plane v=l, Points 0... nregions-1
        r = 0
        ' Emits one end cap per region, built at pii(nPoints-1) and tracked into slot 1 of the
        ' SectionPoint arrays.
        While r <= nRegions - 1
            If NoThickShape Or DefaultShape Then
                nPlanePoints = 4
            Else
                nPlanePoints = Section.Regions(r).Points.Count
            End If

            isFirstPoint = True

            If ShowComputationalModel Then

                nPlanePoints = 4
                v = 0
                While v <= nPlanePoints - 1
                    Select Case v
                        Case 0
                            zmax = dimy / 2
                            ymax = dimx / 2
                        Case 1
                            zmax = dimy / 2
                            ymax = -dimx / 2
                        Case 2
                            zmax = -dimy / 2
                            ymax = -dimx / 2
                        Case 3
                            zmax = -dimy / 2
                            ymax = dimx / 2

                    End Select


                    'scegliere
                    NormalTemp1.Assign(pii(nPoints - 1))

                    NormalTemp1.Sum(y1temp.MultipliedBy(ymax))
                    NormalTemp1.Sum(z1temp.MultipliedBy(zmax))
                    ypolzero(v) = NormalTemp1.x
                    zpolzero(v) = NormalTemp1.y
                    xpolzero(v) = NormalTemp1.z


                    v += 1
                End While
            Else

                If NoThickShape Or DefaultShape Then
                    v = 0

                    While v <= nPlanePoints - 1

                        Select Case v
                            Case 0
                                zmax = dimy / 2 + deltazero
                                ymax = dimx / 2 + deltaz
                            Case 1
                                zmax = dimy / 2 + deltazero
                                ymax = -dimx / 2 + deltaz
                            Case 2
                                zmax = -dimy / 2 + deltazero
                                ymax = -dimx / 2 + deltaz
                            Case 3
                                zmax = -dimy / 2 + deltazero
                                ymax = dimx / 2 + deltaz
                        End Select
                        'scegliere
                        NormalTemp1.Assign(pii(nPoints - 1))

                        NormalTemp1.Sum(y1temp.MultipliedBy(ymax))
                        NormalTemp1.Sum(z1temp.MultipliedBy(zmax))
                        NormalTemp1.z = NormalTemp1.z - deltaZBottom

                        ' For the fallback square the end cap is always stored in reverse, the
                        ' opposite of the start cap, so the two caps wind in opposite directions.
                        ypolzero(nPlanePoints - v - 1) = NormalTemp1.x
                        zpolzero(nPlanePoints - v - 1) = NormalTemp1.y
                        xpolzero(nPlanePoints - v - 1) = NormalTemp1.z
                        If isFirstPoint Then
                            zf = ymax
                            SectionPointYmax(1).Assign(NormalTemp1)
                            zmin = ymax
                            SectionPointYmin(1).Assign(NormalTemp1)
                            yf = zmax
                            SectionPointZmax(1).Assign(NormalTemp1)
                            ymin = zmax
                            SectionPointZmin(1).Assign(NormalTemp1)
                            isFirstPoint = False
                        Else
                            If ymax > zf Then
                                zf = ymax
                                SectionPointYmax(1).Assign(NormalTemp1)
                            End If
                            If ymax < zmin Then
                                zmin = ymax
                                SectionPointYmin(1).Assign(NormalTemp1)
                            End If
                            If zmax > yf Then
                                yf = zmax
                                SectionPointZmax(1).Assign(NormalTemp1)
                            End If
                            If zmax < ymin Then
                                ymin = zmax
                                SectionPointZmin(1).Assign(NormalTemp1)
                            End If
                        End If
                        v += 1
                    End While


                Else

                    Dim ctx As Boolean = Section.Regions(r).CullingVerse
                    If LineVerse.ScalarProduct(x) > 0 Then
                        ctx = Not ctx
                    End If

                    If bCalcY2 < 0 Then
                        ctx = Not ctx
                    End If
                    If bCalcY3 < 0 Then
                        ctx = Not ctx
                    End If

                    v = 0
                    While v <= nPlanePoints - 1

                        zmax = bCalcY3 * Section.Regions(r).Points(v).x + deltazero
                        ymax = bCalcY2 * Section.Regions(r).Points(v).y + deltaz



                        NormalTemp1.Assign(pii(nPoints - 1))


                        NormalTemp1.Sum(y1temp.MultipliedBy(ymax))
                        NormalTemp1.Sum(z1temp.MultipliedBy(zmax))
                        NormalTemp1.z = NormalTemp1.z - deltaZBottom

                        ' Uses the opposite mapping to the start cap for the same ctx value, so
                        ' the end cap winds opposite to the start cap for a real section too.
                        If Not ctx Then
                            ypolzero(v) = NormalTemp1.x
                            zpolzero(v) = NormalTemp1.y
                            xpolzero(v) = NormalTemp1.z
                        Else
                            ypolzero(nPlanePoints - v - 1) = NormalTemp1.x
                            zpolzero(nPlanePoints - v - 1) = NormalTemp1.y
                            xpolzero(nPlanePoints - v - 1) = NormalTemp1.z
                        End If

                        If isFirstPoint Then
                            zf = ymax
                            SectionPointYmax(1).Assign(NormalTemp1)
                            zmin = ymax
                            SectionPointYmin(1).Assign(NormalTemp1)
                            yf = zmax
                            SectionPointZmax(1).Assign(NormalTemp1)
                            ymin = zmax
                            SectionPointZmin(1).Assign(NormalTemp1)
                            isFirstPoint = False
                        Else
                            If ymax > zf Then
                                zf = ymax
                                SectionPointYmax(1).Assign(NormalTemp1)
                            End If
                            If ymax < zmin Then
                                zmin = ymax
                                SectionPointYmin(1).Assign(NormalTemp1)
                            End If
                            If zmax > yf Then
                                yf = zmax
                                SectionPointZmax(1).Assign(NormalTemp1)
                            End If
                            If zmax < ymin Then
                                ymin = zmax
                                SectionPointZmin(1).Assign(NormalTemp1)
                            End If
                        End If


                        v += 1

                    End While

                End If

            End If


            If AttachedDrawings Is Nothing Then
                pPolygon = PreviewPolygons(vsuccs)
            Else
                pPolygon = AttachedDrawings.Polygon(vsuccs)
            End If

            If ShowComputationalModel Then

                pPolygon.Update(ypolzero, zpolzero, xpolzero, _
                                      1, 1, _
                                       LineVerse, Nothing, MaterialIndex, Nothing, False, False, Nothing, False, 100, True, True)
            Else

                pPolygon.Update(ypolzero, zpolzero, xpolzero, _
                                       1, 1, _
                                        LineVerse, FrameTexture, dxi.DXiView.MaterialEnum.Wall, Nothing, False, False, Nothing, False, 100, True, True)

            End If

            vsuccs += 1
            r += 1

        End While

    End Sub

    ''' <summary>
    ''' Forwards to the last diagram in the collection, at index Count - 1, so the collection must
    ''' hold at least one diagram.
    ''' </summary>
    Public Sub PrepareDiagramData(ByVal diac As DiagramCollection, ByVal type As FrameDiagramType, ByVal scale As Single, ByVal scalemode As Integer)
        PrepareDiagramData(diac.DiagramCollection(diac.Count - 1), type, scale, scalemode)
    End Sub

    ''' <summary>
    ''' Same forwarding to the last diagram, carrying the frame history and the step number.
    ''' </summary>
    Public Sub PrepareDiagramData(ByVal diac As DiagramCollection, ByVal type As FrameDiagramType, ByVal scale As Single, ByVal FrameHistory As FrameHistory, nStep As Integer)
        PrepareDiagramData(diac.DiagramCollection(diac.Count - 1), type, scale, FrameHistory, nStep)
    End Sub

    ''' <summary>
    ''' Abscissas run from 0 to 1 along the frame. The end values come from the external arrays at
    ''' index 0 and 1, and interior values come from the internal arrays or the springs.
    ''' </summary>
    Public Sub PrepareDiagramData(ByVal dia As Diagram, ByVal type As FrameDiagramType, ByVal scale As Single, ByVal scalemode As Integer)
        Dim g As Integer

        Select Case type

            ' Axial force is drawn as a straight line between the two end values at abscissas 0
            ' and 1.
            Case FrameDiagramType.XAxial

                dia.Abscissa = New NumericList(2, False)
                dia.Data = New NumericList(2, False)
                dia.Abscissa.Data(0) = 0
                dia.Abscissa.Data(1) = 1
                dia.Data.Data(0) = CurrentXAxialExternal(0)
                dia.Data.Data(1) = CurrentXAxialExternal(1)

            Case FrameDiagramType.YShear

                ' Interior abscissa g+1 is SegEnd(g) - SegLen(g)/Len/2. The last one, at index
                ' nSegment, is then replaced by 1. Example: nSegment = 2 gives abscissas 0,
                ' SegEnd(0) - SegLen(0)/Len/2, 1 and data -external(0), -internal(0),
                ' -external(1). The Y shear is negated; the Z shear and Z bending cases below are
                ' not.
                dia.Abscissa = New NumericList(nSegment + 1, False)
                dia.Data = New NumericList(nSegment + 1, False)
                dia.Abscissa.Data(0) = 0
                For g = 0 To nSegment - 1
                    dia.Abscissa.Data(g + 1) = SegEnd(g) - SegLen(g) / Len / 2
                Next
                dia.Abscissa.Data(nSegment) = 1
                dia.Data.Data(0) = -CurrentYShearingExternal(0)
                For g = 0 To nSegment - 2
                    dia.Data.Data(g + 1) = -CurrentYShearingInternal(g)
                Next
                dia.Data.Data(nSegment) = -CurrentYShearingExternal(1)

            Case FrameDiagramType.ZShear

                dia.Abscissa = New NumericList(nSegment + 1, False)
                dia.Data = New NumericList(nSegment + 1, False)
                dia.Abscissa.Data(0) = 0
                For g = 0 To nSegment - 1
                    dia.Abscissa.Data(g + 1) = SegEnd(g) - SegLen(g) / Len / 2
                Next
                dia.Abscissa.Data(nSegment) = 1
                dia.Data.Data(0) = CurrentZShearingExternal(0)
                For g = 0 To nSegment - 2
                    dia.Data.Data(g + 1) = CurrentZShearingInternal(g)
                Next
                dia.Data.Data(nSegment) = CurrentZShearingExternal(1)

            Case FrameDiagramType.ZBending

                dia.Abscissa = New NumericList(nSegment + 1, False)
                dia.Data = New NumericList(nSegment + 1, False)
                dia.Abscissa.Data(0) = 0
                For g = 0 To nSegment - 1
                    dia.Abscissa.Data(g + 1) = SegEnd(g) - SegLen(g) / Len / 2
                Next
                dia.Abscissa.Data(nSegment) = 1
                dia.Data.Data(0) = CurrentZBendingExternal(0)
                For g = 0 To nSegment - 2
                    dia.Data.Data(g + 1) = CurrentZBendingInternal(g)
                Next
                dia.Data.Data(nSegment) = CurrentZBendingExternal(1)

            ' Shear uses the segment ends themselves as abscissas, with no final override. Its
            ' nSegment + 1 values come straight from CurrentYShear, which must hold that many
            ' entries.
            Case FrameDiagramType.Shear

                dia.Abscissa = New NumericList(nSegment + 1, False)
                dia.Data = New NumericList(nSegment + 1, False)
                dia.Abscissa.Data(0) = 0
                For g = 0 To nSegment - 1
                    dia.Abscissa.Data(g + 1) = SegEnd(g)
                Next
                For g = 0 To nSegment
                    dia.Data.Data(g) = CurrentYShear(g)
                Next

            Case FrameDiagramType.YBending


            ' Uses nSegment + 2 points: the moment at each end, with the far end negated, around
            ' one negated spring force per segment. SpringsFlex1 must hold at least nSegment
            ' springs.
            Case FrameDiagramType.ZYComponent
                dia.Abscissa = New NumericList(nSegment + 2, False)
                dia.Data = New NumericList(nSegment + 2, False)
                dia.Abscissa.Data(0) = 0
                For g = 0 To nSegment - 1
                    dia.Abscissa.Data(g + 1) = SegEnd(g) - SegLen(g) / Len / 2
                Next
                dia.Abscissa.Data(nSegment + 1) = 1
                dia.Data.Data(0) = CurrentMomentZBendingExternal(0)
                For g = 0 To nSegment - 1
                    dia.Data.Data(g + 1) = -SpringsFlex1.SpringCollection(g).CurrentForce
                Next
                dia.Data.Data(nSegment + 1) = -CurrentMomentZBendingExternal(1)

            ' These cases assign nothing, so the diagram keeps whatever lists it already held.
            Case FrameDiagramType.YZComponent

            Case FrameDiagramType.XTorque

            Case FrameDiagramType.XWarping

            Case FrameDiagramType.FiberElements

            Case FrameDiagramType.UserXAxial

            Case FrameDiagramType.Plane 'not necessary

            ' Any other type gets nSegment + 1 zero abscissas and zero values.
            Case Else
                dia.Abscissa = New NumericList(nSegment + 1, False)
                dia.Data = New NumericList(nSegment + 1, False)
                For g = 0 To nSegment
                    dia.Abscissa.Data(g) = 0
                    dia.Data.Data(g) = 0
                Next
        End Select


        ' Runs for every type, so diagrams left untouched above are rebuilt from their existing
        ' lists at the new scale.
        dia.UpdatePoints(scale)

    End Sub

End Class
