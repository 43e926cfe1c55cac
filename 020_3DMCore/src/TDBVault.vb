' Represents a vault region on a floor plan: it draws a shaded plan symbol, splits the vault's
' load among its edges and reports each edge's mesh. Draw paints the plain fill through a
' recursive call and then overlays the Barrel or Cross pattern built from the four corner points.
' UpdateDownloadCoefficients picks an area rule from the texture type, using EdgeSingleArea,
' EdgeDoubleArea or the texture's edge quotas, and writes a coefficient on each edge. MeshReport
' and the error flag then read those coefficients back. TDBVaultCollection stores vaults and
' builds their edges as they are added.
Imports System.Windows
Imports System.Drawing.Drawing2D
Imports BaseLyr

Public Class TDBVault
    Inherits TDBObjectRegion
    ''' <summary>
    ''' Typed view of Parent, set once in the main constructor; the floor pens and brushes and
    ''' FloorNormalPen used in Draw are read from it.
    ''' </summary>
    Public ParentPlan As TDBPlan

    ''' <summary>
    ''' Puntatore ai dati del vault (geometria, proprietà, ecc)
    ''' </summary>
    ''' <remarks></remarks>
    Public Vault As Vault

    ''' <summary>
    ''' Puntatore alla parametrizzazione di texture
    ''' </summary>
    ''' <remarks></remarks>
    Public Texture As TDBFloorTexture = Nothing


    ''' <summary>
    ''' Parametri geometrici per la rappresentazione dell'oggetto in pianta (4 punti)
    ''' </summary>
    ''' <remarks></remarks>
    Public Properties As VaultProperties
    ''' <summary>
    ''' Carichi applicati
    ''' </summary>
    ''' <remarks></remarks>
    Public VaultLoad As VaultLoad = Nothing

    ''' <summary>
    ''' CType on a reference type throws when Parent is not a TDBPlan, so a vault can only be
    ''' created under a plan.
    ''' </summary>
    Public Sub New(ByVal parent_ As TDB, ByVal n As String)
        MyBase.New(parent_, n)
        ParentPlan = CType(Me.Parent, TDBPlan)


        ' Every drawing style comes from the plan's floor set, so vaults look like floors in the
        ' selected, highlighted, normal and error states.
        Me.SelectedBrush = ParentPlan.FloorSelectedBrush 'Brush
        Me.HighlightedBrush = ParentPlan.FloorHighlightedBrush
        Me.NormalBrush = ParentPlan.FloorNormalBrush

        Me.SelectedPen = ParentPlan.FloorSelectedPen
        Me.HighlightedPen = ParentPlan.FloorHighlightedPen
        Me.NormalPen = ParentPlan.FloorNormalPen

        Me.ErrorPen = ParentPlan.FloorNormalPen
        Me.ErrorBrush = ParentPlan.FloorErrorBrush
        Me.ErrorSelectedBrush = ParentPlan.FloorErrorSelectedBrush
        'quelle in read/write
        Me.SelectedPenRW = ParentPlan.FloorSelectedPenRW 'Pen in edit mode
        Me.HighlightedPenRW = ParentPlan.FloorHighlightedPenRW
        Me.NormalPenRW = ParentPlan.FloorNormalPenRW
        Me.ErrorPenRW = ParentPlan.FloorNormalPenRW
    End Sub

    ''' <summary>
    ''' Only the parent and name are passed to the base; Vault, Texture, Properties, VaultLoad,
    ''' ParentPlan and the pens keep their default values.
    ''' </summary>
    Public Sub New(ByVal source As TDBVault)
        MyBase.New(source.Parent, source.Name())
    End Sub

    ''' <summary>
    ''' Every vault counts as a valid shape, whatever its points.
    ''' </summary>
    Public Overrides Function HasValidShape() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' With shadow False only the inactive fill is painted. With shadow True that fill is painted
    ''' first by a recursive call, then texture, highlight markers and the vault pattern are layered
    ''' on top. Nothing is drawn with two points or fewer.
    ''' </summary>
    Public Overrides Sub Draw(ByVal gr As System.Drawing.Graphics, ByVal shadow As System.Boolean, ByVal shadowbrush As System.Drawing.Brush, Optional ByVal BrushIsNotRectangular As System.Drawing.Brush = Nothing, Optional ByVal CutBorders As Single = -1.0!, Optional ByVal PenScaleFactor As Single = -1.0!, Optional ByVal Inactive As Boolean = False, Optional ByVal Kinematics As Boolean = False)
        ' Fewer than three points cannot form a polygon for FillPolygon.
        If Me.Points.Count > 2 Then
            Dim i As Integer 'nA
            Dim conta As Integer
            Dim bezier() As Drawing.PointF
            ' The outline is copied into a PointF array because GDI+ FillPolygon takes PointF.
            ReDim bezier(Me.Points.Count - 1)
            For conta = 0 To Me.Points.Count - 1

                bezier(conta) = New System.Drawing.PointF(Me.Points.TDBPointCollection(conta).x, Me.Points.TDBPointCollection(conta).y)
            Next

            If shadow Then
                Dim ContactsExist As Boolean = False


                Dim pt As TDBPoint
                Dim tp As TDBEdge.EdgeContactType
                Dim ed As TDBEdge
                Me.Parent.Type()
                ' The recursive call passes shadow False, so it takes the Else branch below and
                ' paints the inactive fill under everything drawn afterwards.
                Me.Draw(gr, False, Nothing, Nothing, -1.0, PenScaleFactor, False, False)
                '................................disegna gli edges a parte
                For i = 0 To Me.Edges.Count - 1
                    If ContactsExist Then 'ci sono contatti da visualizzare
                        tp = TDBEdge.EdgeContactType.NoContact
                        If Me.Edges.TDBSnapPointCollection(i).IsOnPlanLines.Count > 0 Then
                            If Me.Edges.TDBSnapPointCollection(i).DownloadCoefficient > 0 Then
                                tp = TDBEdge.EdgeContactType.LoadedContact
                            Else
                                tp = TDBEdge.EdgeContactType.UnloadedContact
                            End If
                        End If
                        Me.Edges.TDBSnapPointCollection(i).Draw(gr, tp, PenScaleFactor)
                    Else
                        tp = TDBEdge.EdgeContactType.NoContact
                    End If

                Next


                ' disegna la texture
                If Texture IsNot Nothing Then
                    Texture.Draw(gr)
                End If
                ' Each mesh point on each edge gets a filled square with an outline, centred on
                ' the point, while the vault is highlighted.
                If Me.Highlighted Then
                    Dim OffsetDim As Single
                    ' The half side is 5 divided by the view's scale factor, so the marker keeps a
                    ' fixed size on screen while its size in model units changes with zoom.
                    OffsetDim = 5 / Me.Parent.PictureBox.View.ScaleFactor
                    Me.Adopt(Parent.SnapPointNormalBrush)
                    Me.Adopt(Me.Parent.SnapPointNormalPen, Me.Parent.SnapPointNormalPenRW, Nothing, PenScaleFactor)
                    For Each ed In Edges
                        For Each pt In ed.MeshPoints
                            gr.FillRectangle(Brush, CSng(pt.x - OffsetDim), CSng(pt.y - OffsetDim), 2 * OffsetDim, 2 * OffsetDim)
                            gr.DrawRectangle(Pen, CSng(pt.x - OffsetDim), CSng(pt.y - OffsetDim), 2 * OffsetDim, 2 * OffsetDim)
                        Next
                    Next

                End If

                Dim GracedX, GracedY As Single

                ' TIPI VASCA
                Dim DownLeft As TDBPoint = MyBase.DownLeft
                Dim DownRight As TDBPoint = MyBase.DownRight
                Dim UpRight As TDBPoint = MyBase.UpRight
                Dim UpLeft As TDBPoint = MyBase.UpLeft

                Select Case Properties.Vaultshape

                    ' Barrel: 20 lines parallel to the base edge sweep across the vault with
                    ' cosine spacing, and the bands between them are shaded like a cylinder seen
                    ' from above.
                    Case VaultProperties.VaultShapeEnum.Barrel

                        Adopt(ParentPlan.FloorNormalPen, 0.5)

                        Dim NewUpLeft As PointF
                        Dim NewUpRight As PointF
                        Dim NewRecMidPntUpLeft As PointF
                        Dim NSegments As Integer
                        Dim DeltaRad As Single
                        Dim icoeff As Single
                        Dim Index As Integer
                        Dim DX As Single
                        Dim DXm As Single
                        Dim DY As Single
                        Dim DYm As Single

                        ' Orient True keeps DownLeft to DownRight as the generatrix and sweeps
                        ' toward UpLeft; False swaps the roles of the two sides.
                        If Me.Properties.Orient Then 'orientato lungo y
                            'estremi segmento base
                            Dim CentreLeft As PointF = New PointF(DownLeft.x, DownLeft.y)
                            Dim CentreRight As PointF = New PointF(DownRight.x, DownRight.y)

                            ' NewRecMidPntUpLeft holds the previous line's left end, so each
                            ' shaded band spans from the last line to the current one.
                            NewRecMidPntUpLeft = CentreLeft

                            NewUpLeft = New PointF(DownLeft.x, DownLeft.y)
                            NewUpRight = New PointF(DownRight.x, DownRight.y)

                            gr.DrawLine(Pen, NewUpLeft, NewUpRight)

                            ' Step angle is pi/20, so Index 1..20 covers 0 to pi and the offset
                            ' factor 1 - cos runs from 0 to 2, reaching UpLeft on the last step.
                            NSegments = 20
                            DeltaRad = 3.14159265358979 / (NSegments)
                            For Index = 1 To NSegments
                                DX = System.Math.Abs(DownLeft.x - UpLeft.x) / 2
                                DXm = System.Math.Abs(DownLeft.x - DownRight.x) / 2

                                DY = System.Math.Abs(DownLeft.y - UpLeft.y) / 2
                                DYm = System.Math.Abs(DownLeft.y - DownRight.y) / 2

                                ' Worked value: Index 10 gives cos(pi/2) = 0, factor 1, so the
                                ' line sits halfway, DX from DownLeft. Index 1 gives about 0.012,
                                ' so lines crowd near the sides and spread out in the middle.
                                NewUpLeft.X = DownLeft.x + DX * (1 - System.Math.Cos(Index * DeltaRad))
                                NewUpLeft.Y = DownLeft.y + DY * (1 - System.Math.Cos(Index * DeltaRad))
                                NewUpRight.X = DownRight.x + DX * (1 - System.Math.Cos(Index * DeltaRad))
                                NewUpRight.Y = DownRight.y + DY * (1 - System.Math.Cos(Index * DeltaRad))
                                gr.DrawLine(Pen, NewUpLeft, NewUpRight)


                                ' The shade factor is 1 - |cos| at the band's mid-angle: about
                                ' 0.003 for the outer bands and about 0.92 for the two middle
                                ' bands, so the crown gets the strongest value.
                                Using shadeBrush As New SolidBrush(UtilDrawing.GetCosColor(System.Drawing.Color.Pink, CSng(1 - System.Math.Abs(System.Math.Cos((Index - 0.5) * DeltaRad)))))
                                    ' FillRectangle takes an axis-aligned box at the previous left
                                    ' point, so the bands follow the outline only when its sides
                                    ' are parallel to the axes.
                                    gr.FillRectangle(shadeBrush,
                                                 NewRecMidPntUpLeft.X, NewRecMidPntUpLeft.Y, UtilBase.DistanceBetween(NewUpLeft, NewUpRight),
                                                 UtilBase.DistanceBetween(NewUpLeft, NewRecMidPntUpLeft))
                                End Using

                                ' Must run after the fill so the next band starts at this line.
                                NewRecMidPntUpLeft = NewUpLeft

                            Next

                            ' The pies use the side length as their span and a sixth of the base
                            ' length as their thickness.
                            GracedX = UtilBase.DistanceBetween(DownLeft.Point, UpLeft.Point)
                            GracedY = UtilBase.DistanceBetween(DownLeft.Point, DownRight.Point) / 6

                            ' Two half-ellipses at the base ends: start -90 with sweep 180 fills
                            ' the right half, and start 90 fills the left half.
                            gr.FillPie(System.Drawing.Brushes.DarkRed, DownLeft.x - GracedY / 2, DownLeft.y, GracedY, GracedX, -90, 180)
                            gr.FillPie(System.Drawing.Brushes.DarkRed, DownRight.x - GracedY / 2, DownRight.y, GracedY, GracedX, 90, 180)


                        Else 'orientato lungo x


                            Dim CentreLeft As PointF = New PointF(DownLeft.x, DownLeft.y)
                            Dim CentreDown As PointF = New PointF(UpLeft.x, UpLeft.y)

                            ' Same sweep as above, but the base runs DownLeft to UpLeft and the
                            ' offset moves toward DownRight.
                            NewRecMidPntUpLeft = CentreLeft

                            NewUpLeft = New PointF(DownLeft.x, DownLeft.y)
                            NewUpRight = New PointF(UpLeft.x, UpLeft.y)

                            gr.DrawLine(Pen, NewUpLeft, NewUpRight)

                            NSegments = 20
                            DeltaRad = 3.14159265358979 / (NSegments)
                            For Index = 1 To NSegments
                                DX = System.Math.Abs(DownLeft.x - DownRight.x) / 2
                                DXm = System.Math.Abs(DownLeft.x - UpLeft.x) / 2

                                DY = System.Math.Abs(DownLeft.y - DownRight.y) / 2
                                DYm = System.Math.Abs(DownLeft.y - UpLeft.y) / 2

                                NewUpLeft.X = DownLeft.x + DX * (1 - System.Math.Cos(Index * DeltaRad))
                                NewUpLeft.Y = DownLeft.y + DY * (1 - System.Math.Cos(Index * DeltaRad))
                                NewUpRight.X = UpLeft.x + DX * (1 - System.Math.Cos(Index * DeltaRad))
                                NewUpRight.Y = UpLeft.y + DY * (1 - System.Math.Cos(Index * DeltaRad))

                                gr.DrawLine(Pen, NewUpLeft, NewUpRight)

                                Using shadeBrush As New SolidBrush(UtilDrawing.GetCosColor(System.Drawing.Color.Pink, CSng(1 - System.Math.Abs(System.Math.Cos((Index - 0.5) * DeltaRad)))))
                                    ' Band width and height are swapped compared with the other
                                    ' orientation, because here the lines run along the other
                                    ' axis.
                                    gr.FillRectangle(shadeBrush,
                                 NewRecMidPntUpLeft.X, NewRecMidPntUpLeft.Y,
                                 UtilBase.DistanceBetween(NewUpLeft, NewRecMidPntUpLeft),
                                 UtilBase.DistanceBetween(NewUpLeft, NewUpRight))
                                End Using


                                NewRecMidPntUpLeft = NewUpLeft

                            Next

                            ' Both pie sizes use the distance from point 0 to point 3 of the
                            ' outline, the second one divided by 6.
                            GracedX = UtilBase.DistanceBetween(Points.TDBPointCollection(0).Point, Points.TDBPointCollection(3).Point)
                            GracedY = UtilBase.DistanceBetween(Points.TDBPointCollection(0).Point, Points.TDBPointCollection(3).Point) / 6

                            ' The pies sit at the last line drawn, at the far side of the sweep,
                            ' with sweeps 0→180 and 0→-180 for the two ends.
                            gr.FillPie(System.Drawing.Brushes.DarkRed, NewUpLeft.X - GracedX, NewUpLeft.Y - GracedY / 2, GracedX, GracedY, 0, 180)
                            gr.FillPie(System.Drawing.Brushes.DarkRed, NewUpRight.X - GracedX, NewUpRight.Y - GracedY / 2, GracedX, GracedY, 0, -180)

                        End If

                    ' Cross: two barrel sweeps at right angles are drawn on top of each other,
                    ' then a black triangle and four end pies are added.
                    Case VaultProperties.VaultShapeEnum.Cross

                        Adopt(ParentPlan.FloorNormalPen, 0.5)

                        ' The local names do not match the corners: NewUpLeft starts at UpRight
                        ' and NewUpRight at UpLeft.
                        Dim NewCentreLeft As PointF = New PointF(DownLeft.x, DownLeft.y)
                        Dim NewUpLeft As PointF = New PointF(UpRight.x, UpRight.y)
                        Dim NewCentreRight As PointF = New PointF(DownRight.x, DownRight.y)
                        Dim NewUpRight As PointF = New PointF(UpLeft.x, UpLeft.y)
                        Dim NewCentreDown As New PointF
                        Dim NewUpDown As New PointF
                        Dim NewRecMidPntUpLeft As PointF
                        Dim NewRecMidPntUpDown As PointF
                        Dim triangle(2) As PointF
                        Dim triangleinv(2) As PointF
                        Dim rectangle(3) As PointF
                        triangle(0) = NewCentreLeft
                        triangle(1) = NewCentreRight
                        triangle(2).X = (NewCentreRight.X + NewCentreLeft.X) / 2
                        triangle(2).Y = (NewUpRight.Y + NewCentreLeft.Y) / 2

                        ' triangleinv has UpLeft, UpRight and an inner point whose X is the mid X
                        ' of the base and whose Y is the mid Y between UpLeft and DownLeft.
                        triangleinv(0) = NewUpRight
                        triangleinv(1) = NewUpLeft
                        triangleinv(2).X = (NewCentreRight.X + NewCentreLeft.X) / 2
                        triangleinv(2).Y = (NewUpRight.Y + NewCentreLeft.Y) / 2


                        ' PointF is a structure, so triangleinv already holds copies; reusing
                        ' NewUpLeft as the previous-line marker here leaves the triangle
                        ' unchanged.
                        NewUpLeft = NewCentreLeft
                        NewRecMidPntUpDown = NewCentreLeft
                        gr.DrawLine(Pen, NewCentreLeft, NewCentreRight)
                        Dim NSegments As Integer
                        Dim DeltaRad As Single
                        Dim icoeff As Single
                        Dim Index As Integer
                        Dim DX As Single
                        Dim DXm As Single
                        Dim DY As Single
                        Dim DYm As Single

                        NSegments = 20
                        DeltaRad = 3.14159265358979 / (NSegments)
                        ' First sweep: lines parallel to DownLeft–DownRight move toward UpLeft,
                        ' the same as Barrel with Orient True.
                        For Index = 1 To NSegments
                            DX = Math.Abs(DownLeft.x - UpLeft.x) / 2
                            DXm = Math.Abs(DownLeft.x - DownRight.x) / 2

                            DY = Math.Abs(DownLeft.y - UpLeft.y) / 2
                            DYm = Math.Abs(DownLeft.y - DownRight.y) / 2

                            NewCentreLeft.X = DownLeft.x + DX * (1 - Math.Cos(Index * DeltaRad))
                            NewCentreLeft.Y = DownLeft.y + DY * (1 - Math.Cos(Index * DeltaRad))
                            NewCentreRight.X = DownRight.x + DX * (1 - Math.Cos(Index * DeltaRad))
                            NewCentreRight.Y = DownRight.y + DY * (1 - Math.Cos(Index * DeltaRad))


                            Using shadeBrush As New SolidBrush(UtilDrawing.GetCosColor(System.Drawing.Color.Pink, CSng(1 - System.Math.Abs(System.Math.Cos((Index - 0.5) * DeltaRad)))))
                                gr.FillRectangle(shadeBrush,
                             NewUpLeft.X, NewUpLeft.Y,
                             UtilBase.DistanceBetween(NewCentreLeft, NewCentreRight),
                             UtilBase.DistanceBetween(NewCentreLeft, NewUpLeft))
                            End Using
                            ' The previous-line marker advances after each band; NewCentreDown is
                            ' written but not read by either loop.
                            NewUpLeft = NewCentreLeft
                            NewCentreDown = NewCentreRight

                        Next

                        NSegments = 20
                        DeltaRad = 3.14159265358979 / (NSegments)
                        ' Second sweep: lines parallel to DownLeft–UpLeft move toward DownRight,
                        ' and the bands are painted over the first sweep.
                        For Index = 1 To NSegments
                            DX = Math.Abs(DownLeft.x - DownRight.x) / 2
                            DXm = Math.Abs(DownLeft.x - UpLeft.x) / 2

                            DY = Math.Abs(DownLeft.y - DownRight.y) / 2
                            DYm = Math.Abs(DownLeft.y - UpLeft.y) / 2

                            NewCentreLeft.X = DownLeft.x + DX * (1 - Math.Cos(Index * DeltaRad))
                            NewCentreLeft.Y = DownLeft.y + DY * (1 - Math.Cos(Index * DeltaRad))
                            NewCentreRight.X = UpLeft.x + DX * (1 - Math.Cos(Index * DeltaRad))
                            NewCentreRight.Y = UpLeft.y + DY * (1 - Math.Cos(Index * DeltaRad))


                            Using shadeBrush As New SolidBrush(UtilDrawing.GetCosColor(System.Drawing.Color.Pink, CSng(1 - System.Math.Abs(System.Math.Cos((Index - 0.5) * DeltaRad)))))
                                gr.FillRectangle(shadeBrush,
                             NewRecMidPntUpDown.X, NewRecMidPntUpDown.Y,
                             UtilBase.DistanceBetween(NewCentreLeft, NewRecMidPntUpDown),
                             UtilBase.DistanceBetween(NewCentreLeft, NewCentreRight))
                            End Using
                            ' This marker is separate from the first loop's, so the second sweep
                            ' again starts at DownLeft.
                            NewRecMidPntUpDown = NewCentreLeft
                            NewCentreDown = NewCentreRight

                        Next


                        GracedX = UtilBase.DistanceBetween(DownLeft.Point, UpLeft.Point)
                        GracedY = UtilBase.DistanceBetween(DownLeft.Point, DownRight.Point) / 6
                        ' Filled after both sweeps, so the black triangle stays on top of the
                        ' shading.
                        gr.FillPolygon(Brushes.Black, triangleinv)

                        ' Four pies: two at the base ends, as in the Barrel Orient True case, and
                        ' two at DownRight and UpRight, using the other pie orientation.
                        gr.FillPie(System.Drawing.Brushes.DarkRed, DownLeft.x - GracedY / 2, DownLeft.y, GracedY, GracedX, -90, 180)
                        gr.FillPie(System.Drawing.Brushes.DarkRed, DownRight.x - GracedY / 2, DownRight.y, GracedY, GracedX, 90, 180)

                        gr.FillPie(System.Drawing.Brushes.DarkRed, DownRight.x - GracedX, DownRight.y - GracedY / 2, GracedX, GracedY, 0, 180)
                        gr.FillPie(System.Drawing.Brushes.DarkRed, UpRight.x - GracedX, UpRight.y - GracedY / 2, GracedX, GracedY, 0, -180)

                End Select


            Else
                ' The non-shadow path paints the plan's inactive floor brush only; a highlighted
                ' vault gets no fill here, so the shadow pass's markers show over the plain
                ' background.
                Adopt(ParentPlan.InactiveFloorBrush) 'FloorBrush
                '--------------------------------------------
                If Me.Highlighted = False Then gr.FillPolygon(Brush, bezier)

            End If
        End If
    End Sub
    Public Overrides Function Type() As TDBObject.TDBObjectType
        Return TDBObject.TDBObjectType.Vault
    End Function
    ''' <summary>
    ''' Adds nothing after the base update.
    ''' </summary>
    Public Overrides Sub UpdateAfterPoints()
        MyBase.UpdateAfterPoints()

    End Sub
    ''' <summary>
    ''' Returns 0 or 1 by comparing the two centre lines of a four-point outline: the line joining
    ''' the midpoints of edges 0-1 and 2-3, and the one joining the midpoints of edges 1-2 and 3-0.
    ''' At least four points are required.
    ''' </summary>
    Public Function FindNearXAxis() As Integer


        Dim downmidpnt As New TDBPoint
        Dim leftmidpnt As New TDBPoint
        Dim upmidpnt As New TDBPoint
        Dim rightmidpnt As New TDBPoint
        ' The 0.5 factor places each point halfway along its edge.
        downmidpnt.AssignToMidPoint(Points.TDBPointCollection(0), Points.TDBPointCollection(1), 0.5F)
        leftmidpnt.AssignToMidPoint(Points.TDBPointCollection(1), Points.TDBPointCollection(2), 0.5F)

        upmidpnt.AssignToMidPoint(Points.TDBPointCollection(2), Points.TDBPointCollection(3), 0.5F)
        rightmidpnt.AssignToMidPoint(Points.TDBPointCollection(3), Points.TDBPointCollection(0), 0.5F)

        Dim slopedowm As Single
        Dim slopeleft As Single

        ' Only the magnitude of UtilBase.m matters, so the sign of the slope is ignored.
        slopedowm = System.Math.Abs(UtilBase.m(upmidpnt.Point, downmidpnt.Point))
        slopeleft = System.Math.Abs(UtilBase.m(rightmidpnt.Point, leftmidpnt.Point))

        ' An infinite value for the first line wins at once (result 1); if only the second is
        ' infinite, the result is 0. Both are checked before the numeric comparison.
        If Single.IsInfinity(slopedowm) Then
            FindNearXAxis = 1
        Else
            If Single.IsInfinity(slopeleft) Then
                FindNearXAxis = 0
            Else
                ' Worked value: slopedowm 0.2 and slopeleft 5 give 0; equal magnitudes fall to the
                ' Else branch and give 1.
                If slopedowm < slopeleft Then 'Lungo l'asse X
                    FindNearXAxis = 0
                Else
                    FindNearXAxis = 1
                End If

            End If
        End If

    End Function

    ''' <summary>
    ''' Writes each edge's DownloadCoefficient, the share of the vault's load sent to that edge,
    ''' then sets Texture.ErrorState. Texture must be set. A texture type with no matching Case
    ''' leaves the coefficients as they were and only runs the error check.
    ''' </summary>
    Public Sub UpdateDownloadCoefficients()
        Select Case Texture.Type
            Case FloorTexture.TextureTypes.Single02
                ' Outlines that are not four-sided get zero on every edge; the loop indexes Edges
                ' by Points.Count, so there must be one edge per point.
                If Points.Count <> 4 Then
                    For j As Integer = 0 To Points.Count - 1
                        Edges.TDBSnapPointCollection(j).DownloadCoefficient = 0.0!
                    Next
                Else
                    ' Single02: only edges 0 and 2 carry load, split by their strip areas. Worked
                    ' value: dm0 = 6 and dm2 = 4 give 0.6 and 0.4.
                    Dim dm0 As Single = EdgeSingleArea(0)
                    Dim dm2 As Single = EdgeSingleArea(2)
                    Edges.TDBSnapPointCollection(0).DownloadCoefficient = dm0 / (dm0 + dm2)
                    Edges.TDBSnapPointCollection(1).DownloadCoefficient = 0.0!
                    Edges.TDBSnapPointCollection(2).DownloadCoefficient = dm2 / (dm0 + dm2)
                    Edges.TDBSnapPointCollection(3).DownloadCoefficient = 0.0!
                End If
            Case FloorTexture.TextureTypes.Single13
                If Points.Count <> 4 Then
                    For j As Integer = 0 To Points.Count - 1
                        Edges.TDBSnapPointCollection(j).DownloadCoefficient = 0.0!
                    Next
                Else
                    ' Single13 applies the same rule to edges 1 and 3.
                    Dim dm1 As Single = EdgeSingleArea(1)
                    Dim dm3 As Single = EdgeSingleArea(3)
                    Edges.TDBSnapPointCollection(0).DownloadCoefficient = 0.0!
                    Edges.TDBSnapPointCollection(1).DownloadCoefficient = dm1 / (dm1 + dm3)
                    Edges.TDBSnapPointCollection(2).DownloadCoefficient = 0.0!
                    Edges.TDBSnapPointCollection(3).DownloadCoefficient = dm3 / (dm1 + dm3)
                End If
            Case FloorTexture.TextureTypes.Uniform02, FloorTexture.TextureTypes.Uniform13
                If Points.Count <> 4 Then
                    For j As Integer = 0 To Points.Count - 1
                        Edges.TDBSnapPointCollection(j).DownloadCoefficient = 0.0!
                    Next
                Else
                    ' Uniform: each edge takes the area of the triangle it forms with GCentre over
                    ' the sum of the four. A square with a central GCentre gives 0.25 each.
                    Dim a0 As Single = EdgeDoubleArea(0)
                    Dim a1 As Single = EdgeDoubleArea(1)
                    Dim a2 As Single = EdgeDoubleArea(2)
                    Dim a3 As Single = EdgeDoubleArea(3)
                    Dim at As Single = a0 + a1 + a2 + a3
                    Edges.TDBSnapPointCollection(0).DownloadCoefficient = a0 / at
                    Edges.TDBSnapPointCollection(1).DownloadCoefficient = a1 / at
                    Edges.TDBSnapPointCollection(2).DownloadCoefficient = a2 / at
                    Edges.TDBSnapPointCollection(3).DownloadCoefficient = a3 / at
                End If
            Case FloorTexture.TextureTypes.Custom

                ' Custom weights each edge by EdgeQuota times its length, then divides by the
                ' total, so the coefficients add up to 1.
                Dim outarea As Single = 0
                Dim j As Integer
                'qui, con la forma decisa per le aree di scarico, si calcolnoi coefficenti le cui somme è 1 per tutti i custom
                For j = 0 To Edges.Count - 1
                    ' Worked value: quotas 1, 0, 1, 0 on lengths 4, 3, 4, 3 give outarea 8 and
                    ' coefficients 0.5, 0, 0.5, 0.
                    outarea = outarea + Texture.EdgeQuota(j) * Edges.TDBSnapPointCollection(j).Len()
                Next
                For j = 0 To Edges.Count - 1
                    Edges.TDBSnapPointCollection(j).DownloadCoefficient = Texture.EdgeQuota(j) * Edges.TDBSnapPointCollection(j).Len() / outarea

                Next
        End Select

        ' The flag is cleared first, then set when any edge that carries load (coefficient not
        ' zero) has no download element.
        Texture.ErrorState = False
        For Each ed As TDBEdge In Edges
            If ed.DownloadCoefficient <> 0 Then
                If Not ed.HasDownloadElement Then
                    Texture.ErrorState = True
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Area of the strip between edge i and the line joining the midpoints of edges nxt(i) and
    ''' prv(i), found with Brahmagupta's formula for a four-sided figure. It returns 0 unless there
    ''' are four points.
    ''' </summary>
    Public Function EdgeSingleArea(ByVal i As Integer) As Single
        If Points.Count <> 4 Then
            EdgeSingleArea = 0
        Else
            Dim dim1 As Single = Edges.TDBSnapPointCollection(i).Len()
            Dim dimd As Single = Edges.TDBSnapPointCollection(nxt(i)).Len() / 2
            Dim dimn As Single = Edges.TDBSnapPointCollection(prv(i)).Len() / 2
            Dim dim2 As Single = UtilBase.DistanceBetween(Edges.TDBSnapPointCollection(nxt(i)).MidPoint.Point, Edges.TDBSnapPointCollection(prv(i)).MidPoint.Point)
            ' Worked value for a 4 × 3 rectangle and a 4-long edge: sides 4, 1.5, 1.5, 4, s = 5.5,
            ' product 1.5·4·4·1.5 = 36, area 6, which is 4 × 1.5.
            Dim s As Single = (dim1 + dimd + dimn + dim2) / 2
            EdgeSingleArea = Math.Sqrt((s - dim1) * (s - dimd) * (s - dimn) * (s - dim2))
        End If
    End Function
    ''' <summary>
    ''' Area of the triangle formed by edge i and GCentre, using Heron's formula. A non-four-point
    ''' outline shows a localized warning and returns 0.
    ''' </summary>
    Public Function EdgeDoubleArea(ByVal i As Integer) As Single
        If Points.Count <> 4 Then
            ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("TDBVault", "TDBVault_Msg001"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
            EdgeDoubleArea = 0
        Else
            Dim dim1 As Single = Edges.TDBSnapPointCollection(i).Len()
            Dim dimd As Single = UtilBase.DistanceBetween(Points.TDBPointCollection(i).Point, GCentre.Point)
            Dim dimn As Single = UtilBase.DistanceBetween(Points.TDBPointCollection(nxt(i)).Point, GCentre.Point)
            ' Worked value for a square of side 4 with a central GCentre: sides 4, 2.83, 2.83, s ≈
            ' 4.83, s(s−4)(s−2.83)² ≈ 16, area 4.
            Dim s As Single = (dim1 + dimd + dimn) / 2
            EdgeDoubleArea = Math.Sqrt(s * (s - dim1) * (s - dimd) * (s - dimn))
        End If
    End Function

    ''' <summary>
    ''' Builds one localized text line per edge, ending in Chr(13): the 1-based edge number, the
    ''' load share as a percentage, the mesh point count, the panels below (plain plus full-line
    ''' lists), the panels above and the floor beams (plain plus full-line lists).
    ''' </summary>
    Public Function MeshReport() As String

        MeshReport = ""
        For Each ed As TDBEdge In Edges
            ' Str adds a leading space for positive numbers, which Trim removes before
            ' concatenation.
            MeshReport = MeshReport &
                lang3dm.Language.GetFromDictionary("TDBVault", "TDBVault_Msg002") & Trim(Str(CType(Edges, IList).IndexOf(ed) + 1)) & lang3dm.Language.GetFromDictionary("TDBVault", "TDBVault_Msg003") & Trim(Str(ed.DownloadCoefficient * 100)) & "%): " &
                Trim(Str(ed.MeshPoints.Count) & lang3dm.Language.GetFromDictionary("TDBVault", "TDBVault_Msg004")) & ", " & Trim(Str(ed.PanelsDown.Count() + ed.PanelsDownFullLines.Count)) & lang3dm.Language.GetFromDictionary("TDBVault", "TDBVault_Msg005") & Trim(Str(ed.PanelsUp.Count())) & lang3dm.Language.GetFromDictionary("TDBVault", "TDBVault_Msg006") & Trim(Str(ed.FloorBeams.Count() + ed.FloorBeamsFullLines.Count)) & lang3dm.Language.GetFromDictionary("TDBVault", "TDBVault_Msg007") & Chr(13)
        Next

    End Function

    ''' <summary>
    ''' Marks as bold each edge whose texture quota is positive, so the edges that carry load stand
    ''' out; Texture must be set.
    ''' </summary>
    Public Function UpdateEdgesBold()
        For i As Integer = 0 To Edges.Count - 1
            If Texture.EdgeQuota(i) > 0 Then
                Edges.TDBSnapPointCollection(i).Bold = True
            Else
                Edges.TDBSnapPointCollection(i).Bold = False
            End If
        Next i
    End Function

    ''' <summary>
    ''' The base shifts the outline; GCentre and the texture's first-point array are moved here so
    ''' that centre-based areas and the texture drawing stay aligned with it.
    ''' </summary>
    Public Overrides Sub Offset(ByVal dx As Single, ByVal dy As Single)
        MyBase.Offset(dx, dy)
        GCentre.x += dx
        GCentre.y += dy
        If Not (Texture Is Nothing) Then
            Dim i As Integer
            For i = 0 To Texture.Points1st.Length - 1
                Dim v1 As Single = Texture.Points1st(i).X + dx
                Dim v2 As Single = Texture.Points1st(i).Y + dy
                ' A new PointF with the shifted coordinates replaces each array element.
                Texture.Points1st(i) = New System.Drawing.PointF(v1, v2)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Load colouring applies only when the parent's colour criterion is Load.
    ''' </summary>
    Public Overrides Function MustApplyLoadColor() As Boolean
        If Parent.ColorCriterion <> TDB.ColorCriteria.Load Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' VaultLoad must be set; without an overload the parent's no-format brush is used, otherwise
    ''' the overload's own brush.
    ''' </summary>
    Public Overrides Sub AdoptLoadBrush()
        If VaultLoad.OverLoad Is Nothing Then
            Me.Adopt(Parent.NoFormatBrush)
        Else
            Me.Adopt(Me.VaultLoad.OverLoad.ObjectBrush)
        End If


    End Sub
  
    ''' <summary>
    ''' Returns the index of the edge matching plan line pl, or -1. An endpoint match in either
    ''' direction is tried first, and an intersection test is used only when no edge matches that
    ''' way.
    ''' </summary>
    Public Function FindEdgeOn(ByVal pl As TDBPlanLine) As Integer
        ' As the comment says, the tolerance is compared against squared lengths, so 1 here means
        ' a distance of about one unit.
        Const eps As Single = 1 ' tolleranza quadratica sui quadrati delle lunghezze
        For i As Integer = 0 To Edges.Count - 1

            ' Both directions are checked, because a plan line may list its ends in the opposite
            ' order to the edge.
            If Edges.TDBSnapPointCollection(i).p0.IsCoincidentWith(pl.p0, eps) And Edges.TDBSnapPointCollection(i).p1.IsCoincidentWith(pl.p1, eps) Then

                Return i
            End If
            If Edges.TDBSnapPointCollection(i).p1.IsCoincidentWith(pl.p0, eps) And Edges.TDBSnapPointCollection(i).p0.IsCoincidentWith(pl.p1, eps) Then

                Return i
            End If
        Next
        'sono qui se non ho trovato il bordo corrispondente per coincidenza,  devo cercarlo per intersezione
        For i As Integer = 0 To Edges.Count - 1

            ' First intersecting edge wins, so when the line crosses more than one edge the lowest
            ' index is returned.
            If UtilBase.TheyIntersect(Edges.TDBSnapPointCollection(i).p0.Point, Edges.TDBSnapPointCollection(i).p1.Point, pl.p0.Point, pl.p1.Point, eps) Then

                Return i
            End If

        Next i
        Return -1
    End Function
    ''' <summary>
    ''' Compares by reference, so only the same edge object matches; it returns -1 if none does. The
    ''' loop runs to Points.Count, relying on one edge per point.
    ''' </summary>
    Public Function FindEdge(ByVal ed As TDBEdge) As Integer
        For i As Integer = 0 To Points.Count - 1
            If Edges.TDBSnapPointCollection(i) Is ed Then
                Return i
            End If
        Next i

        Return -1
    End Function

End Class

''' <summary>
''' Collection of vaults that returns typed TDBVault items and builds each vault's edges as it is
''' added.
''' </summary>
Public Class TDBVaultCollection
    Inherits TDBObjectRegionCollection

    Public Overloads Sub Add(ByVal TDBVault As TDBVault,
                             Optional ByVal NoEdges As Boolean = False)
        ' NoEdges skips CreateEdges, for vaults whose edges are already built; adding such a vault
        ' again without it would build them a second time.
        If Not NoEdges Then
            TDBVault.CreateEdges()
        End If
        MyBase.List.Add(TDBVault)
    End Sub

    ''' <summary>
    ''' Casts the stored item back to TDBVault; an item of another type placed in the list would
    ''' make the cast throw.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(index As Integer) As TDBVault
        Get
            Return CType(MyBase.List(index), TDBVault)
        End Get
    End Property

    ''' <summary>
    ''' Read and write access by index; the setter writes the list directly, so a replaced vault
    ''' does not get CreateEdges called.
    ''' </summary>
    Public Property TDBVaultCollection(index As Integer) As TDBVault
        Get
            Return Item(index)
        End Get
        Set(Value As TDBVault)
            List(index) = Value
        End Set
    End Property


End Class
