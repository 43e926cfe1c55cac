' Edits, draws, hit-tests and validates the four-point regions inside a wall trace, all through
' Shared helpers that keep no state of their own. Each region holds four local wall-box points
' (indexed 0 to 3 round the outline) beside a GlobalPoints array. ModifyRegionGeometry and
' StrechPoly refresh GlobalPoints from the local points after an edit, and StrechRectangular calls
' UpdateAfterPoints. Drawing, picking and snapping take a PreFilterContext: WallBox works on the
' local points, while PlateBox uses a plan footprint built from global corners and the trace
' offsets. ApplyTemplate and Delete also change the owning trace and flag its wall with
' IsToUpdate.
Imports BaseLyr
Imports _3DMCore
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports ThemeManagementUI
Imports lang3dm

Public Class RegionOperations


    ''' <summary>
    ''' Applies a wall template to every selected geometry region that is FillRegular, then to that
    ''' region's mesh panels and, when the rule below allows it, to the owning trace; other selected
    ''' objects are ignored. e is reassigned to the trace of each region that qualifies.
    ''' </summary>
    Public Shared Sub ApplyTemplate(ByVal temp As WallTemplate)
        Dim e As Trace

        For i As Integer = 0 To ModelSelector.ElementsSelected.Count - 1
            Dim r As TDBObject = ModelSelector.ElementsSelected(i)
            If TypeOf r Is TDBGeometryRegion Then
                If CType(r, TDBGeometryRegion).FillRegular Then
                    e = CType(r, TDBGeometryRegion).Trace

                    Dim b As TDBGeometryRegion = r
                    ' A Setto template is refused for a region with a CAM or fibre override. One
                    ' message is shown for each override present, then Exit Sub ends the whole
                    ' loop, so selected regions handled before this one keep the new format and
                    ' the rest stay untouched.
                    If temp.FormatType = formatType.Setto Then
                        If b.OverridingFeatures IsNot Nothing Then
                            If b.OverridingFeatures.OverrideCAM OrElse b.OverridingFeatures.OverrideFibers Then

                                If b.OverridingFeatures.OverrideCAM Then
                                    ShowMsg("Impossibile applicare il formato Setto in CA in presenza di rinforzi CAM.",
                                    MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
                                End If
                                If b.OverridingFeatures.OverrideFibers Then
                                    ShowMsg("Impossibile applicare il formato Setto in CA in presenza di rinforzi a Fibre.",
                                    MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
                                End If
                                Exit Sub
                            End If
                        End If
                    End If

                    ' The region's own format is set first, so the same-format test below already
                    ' sees this region as matching temp.
                    CType(r, TDBObject).Format = temp

                    ' Every mesh region of this geometry region that has a panel gets the same
                    ' template reference, which keeps panel formats in step with the region.
                    For Each obj In CType(r, TDBGeometryRegion).Mesh
                        Dim m As TDBMeshRegion = CType(obj, TDBMeshRegion)
                        If m.Panel IsNot Nothing Then m.Panel.Format = temp
                    Next


                    ' With a single region the trace just takes the template. With several, the
                    ' trace format changes only when every FillRegular region of the trace already
                    ' references this very template object; the comparison is by reference through
                    ' IsNot, not by value. Example: two regions, both selected: after the first is
                    ' handled, the second still has its old format and the trace is left alone;
                    ' after the second, both match and the trace is updated.
                    If e.Regions.Count = 1 Then
                        e.Format = temp
                        e.Format.Thickness = temp.Thickness

                        ' Called only after the trace format has changed, so this TraceOperations
                        ' step sees the new trace format.
                        TraceOperations.FBNetReinfPanelAfterChangeRegion(e)
                    Else
                        Dim areAllRegionsOfTraceWithSameFormat As Boolean = True
                        ' se esistono regioni della traccia con formato diverso da quello applicato
                        For Each reg As TDBGeometryRegion In e.Regions
                            ' Regions that are not FillRegular are left out of the decision, so
                            ' they never block the trace update.
                            If reg.FillRegular AndAlso
                                    reg.Format IsNot temp Then
                                areAllRegionsOfTraceWithSameFormat = False
                                Exit For
                            End If
                        Next
                        If areAllRegionsOfTraceWithSameFormat Then
                            e.Format = temp
                            e.Format.Thickness = temp.Thickness
                            TraceOperations.FBNetReinfPanelAfterChangeRegion(e)
                        End If
                    End If

                    ' Runs for each qualifying region even when the trace format was left
                    ' unchanged. It flags the wall for rebuilding and runs
                    ' ModelMesher.UpdateDeltaModelAndArretramenti on the trace's model.
                    e.wall.IsToUpdate = True
                    ModelMesher.UpdateDeltaModelAndArretramenti(e.model, False, True)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns True when the four nodes form a rectangle aligned with the wall's horizontal axis
    ''' and the vertical z axis, using exact float equality. An X wall is checked on x and z, and a
    ''' Y wall on y and z. A wall that is neither, or a node count other than four, gives False.
    ''' </summary>
    Public Shared Function IsRectangol(region As TDBGeometryRegion, node() As Node) As Boolean
        If node.Count <> 4 Then
            Return False
        End If

        ' Two vertex orders are accepted: sides 0-1 and 2-3 horizontal, or sides 0-1 and 2-3
        ' vertical. Example for an X wall: nodes (x,z) = (0,0),(2,0),(2,3),(0,3) pass the first
        ' test, since node0.x = node3.x = 0, node1.x = node2.x = 2, node0.z = node1.z = 0 and
        ' node2.z = node3.z = 3.
        If (region.Trace.wall.IsXWall(0.0001F)) Then ' se è una muratura in X
            ' cerco quella che termina un allineamento in X
            If node(0).x = node(3).x AndAlso node(1).x = node(2).x AndAlso
                                    node(0).z = node(1).z AndAlso node(2).z = node(3).z Then
                Return True
            End If
            ' cerco quella che termina un allineamento in Y
            If node(0).z = node(3).z AndAlso node(1).z = node(2).z AndAlso
                                    node(0).x = node(1).x AndAlso node(2).x = node(3).x Then
                Return True
            End If
        ElseIf (region.Trace.wall.IsYWall(0.0001F)) Then ' se è una muratura in Y
            ' cerco quella che termina un allineamento in X
            If node(0).y = node(3).y AndAlso node(1).y = node(2).y AndAlso
                                    node(0).z = node(1).z AndAlso node(2).z = node(3).z Then
                Return True
            End If
            ' cerco quella che termina un allineamento in Y
            If node(0).z = node(3).z AndAlso node(1).z = node(2).z AndAlso
                                    node(0).y = node(1).y AndAlso node(2).y = node(3).y Then
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Rebuilds a FillRegular or opening region as an axis-aligned rectangle measured from the
    ''' trace's first point, and leaves any other region unchanged. Dist and B give the horizontal
    ''' start offset and width; Hbot and Htop give the bottom and top heights. Example: pt1 =
    ''' (10,0), Dist = 2, B = 3, Hbot = 1, Htop = 4 give points (12,1), (15,1), (15,4), (12,4). The
    ''' order is 0 bottom-left, 1 bottom-right, 2 top-right, 3 top-left when B is positive and Htop
    ''' exceeds Hbot.
    ''' </summary>
    Public Shared Sub ModifyRegionGeometry(ByVal r As TDBGeometryRegion, ByVal Hbot As Single, ByVal Htop As Single, ByVal Dist As Single, ByVal B As Single)
        If r.IsFillRegular() Or r.IsOpening Then
            Dim tmp1 As New TDBPoint(r.Trace.pt1)
            Dim tmp2 As New TDBPoint
            tmp1.x += Dist
            tmp2.x = tmp1.x + B
            tmp1.y = Hbot + r.Trace.pt1.y
            tmp2.y = Htop + r.Trace.pt1.y

            ' Writes into the existing point objects, so all four must already exist. The corner
            ' order matches the one StrechRectangular relies on.
            CType(r, TDBObjectRegion).Points(0).x = tmp1.x
            CType(r, TDBObjectRegion).Points(0).y = tmp1.y

            CType(r, TDBObjectRegion).Points(1).x = tmp2.x
            CType(r, TDBObjectRegion).Points(1).y = tmp1.y

            CType(r, TDBObjectRegion).Points(2).x = tmp2.x
            CType(r, TDBObjectRegion).Points(2).y = tmp2.y

            CType(r, TDBObjectRegion).Points(3).x = tmp1.x
            CType(r, TDBObjectRegion).Points(3).y = tmp2.y

            ' GlobalPoints is rebuilt right after the local edit. Without this, plan drawing
            ' through GetGlobalPoints would keep reading the old cached corners.
            r.GlobalPoints(0) = New Vector3F(r.Trace.wall.MainReferenceSystem.ConvertToGlobal(CType(r, TDBObjectRegion).Points(0).GetAsVector3F))
            r.GlobalPoints(1) = New Vector3F(r.Trace.wall.MainReferenceSystem.ConvertToGlobal(CType(r, TDBObjectRegion).Points(1).GetAsVector3F))
            r.GlobalPoints(2) = New Vector3F(r.Trace.wall.MainReferenceSystem.ConvertToGlobal(CType(r, TDBObjectRegion).Points(2).GetAsVector3F))
            r.GlobalPoints(3) = New Vector3F(r.Trace.wall.MainReferenceSystem.ConvertToGlobal(CType(r, TDBObjectRegion).Points(3).GetAsVector3F))
        End If
    End Sub


    ''' <summary>
    ''' Moves the single vertex that lies within 0.1 of piniz to pfin without adjusting its
    ''' neighbours, so the region may stop being a rectangle. Only WallBox is handled; any other
    ''' context returns False with no message.
    ''' </summary>
    Public Shared Function StrechPoly(ByRef r As TDBGeometryRegion, ByVal piniz As SnapPoint, ByVal pfin As SnapPoint,
                                      prefilterContext As BaseMain.PreFilterContextEnum) As Boolean
        If prefilterContext = BaseMain.PreFilterContextEnum.WallBox Then
            Dim pointsWall() As PointF = New PointF(3) {}
            Dim pta As Vector3F = r.Trace.pt1.GetAsVector3F
            Dim ptb As Vector3F = r.Trace.pt2.GetAsVector3F
            TraceOperations.GetPointsInWB(r.Trace, pointsWall, pta, ptb)
            ' The target point must fall inside the wall-box outline of the trace, or within 1 of
            ' its border. If it does not, or if no vertex matches piniz, the error message is
            ' shown and False is returned.
            Dim clicked As New PointF(pfin.Point.x, pfin.Point.y)
            If BaseLyr.UtilBase.IsInteriorIncludeBorder(pointsWall, clicked, 1.0F) Then
                For i As Integer = 0 To 3
                    If CType(r, TDBObjectRegion).Points(i).IsCoincidentWith(piniz.Point, 0.1F) Then
                        CType(r, TDBObjectRegion).Points(i) = pfin.Point
                        ' Recomputes all four global corners from the local points after the move.
                        UpdateGlobalPoint(r)
                        Return True
                    End If
                Next
            End If
            ShowMsg(Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg067"),
                    MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
        End If
        Return False
    End Function

    ''' <summary>
    ''' Drags one corner of a rectangular region and moves its two neighbours so the shape stays
    ''' axis-aligned, with corners 0 bottom-left, 1 bottom-right, 2 top-right, 3 top-left. The
    ''' neighbour on the shared vertical side takes the new x, and the one on the shared horizontal
    ''' side takes the new y. Example: (0,0),(4,0),(4,3),(0,3) with corner 0 dragged to (1,-1) gives
    ''' (1,-1),(4,-1),(4,3),(1,3).
    ''' </summary>
    Public Shared Function StrechRectangular(ByRef r As TDBGeometryRegion, ByVal piniz As SnapPoint, ByVal pfin As SnapPoint,
                                     prefilterContext As BaseMain.PreFilterContextEnum) As Boolean
        If prefilterContext = BaseMain.PreFilterContextEnum.WallBox Then
            For i As Integer = 0 To 3
                If CType(r, TDBObjectRegion).Points(i).IsCoincidentWith(piniz.Point, 0.1F) Then
                    If i = 0 Then
                        CType(r, TDBObjectRegion).Points(3).x = pfin.Point.x
                        CType(r, TDBObjectRegion).Points(1).y = pfin.Point.y
                    ElseIf i = 1 Then
                        CType(r, TDBObjectRegion).Points(2).x = pfin.Point.x
                        CType(r, TDBObjectRegion).Points(0).y = pfin.Point.y
                    ElseIf i = 2 Then
                        CType(r, TDBObjectRegion).Points(1).x = pfin.Point.x
                        CType(r, TDBObjectRegion).Points(3).y = pfin.Point.y
                    ElseIf i = 3 Then
                        CType(r, TDBObjectRegion).Points(0).x = pfin.Point.x
                        CType(r, TDBObjectRegion).Points(2).y = pfin.Point.y
                    End If

                    ' The dragged corner is assigned last, after both neighbours have been aligned
                    ' to pfin.
                    CType(r, TDBObjectRegion).Points(i) = pfin.Point

                    ' The region recomputes what depends on its points, then guide lines for the
                    ' new outline are added to the model. Only the first corner that matches piniz
                    ' is moved.
                    CType(r, TDBObjectRegion).UpdateAfterPoints()
                    ModelDesigner.AddGuideLineFromRegion(r.model, r)
                    Return True
                End If
            Next
        End If
        Return False
    End Function


    ''' <summary>
    ''' Recomputes the four global corners from the local wall-box points through
    ''' wall.ConvertFromWBToGlobal. GlobalPoints must already have four slots.
    ''' </summary>
    Public Shared Sub UpdateGlobalPoint(ByVal r As TDBGeometryRegion)
        If r.GlobalPoints(0) Is Nothing Then r.GlobalPoints(0) = New Vector3F
        If r.GlobalPoints(1) Is Nothing Then r.GlobalPoints(1) = New Vector3F
        If r.GlobalPoints(2) Is Nothing Then r.GlobalPoints(2) = New Vector3F
        If r.GlobalPoints(3) Is Nothing Then r.GlobalPoints(3) = New Vector3F
        r.GlobalPoints(0) = r.Trace.wall.ConvertFromWBToGlobal(CType(r, TDBObjectRegion).Points(0))
        r.GlobalPoints(1) = r.Trace.wall.ConvertFromWBToGlobal(CType(r, TDBObjectRegion).Points(1))
        r.GlobalPoints(2) = r.Trace.wall.ConvertFromWBToGlobal(CType(r, TDBObjectRegion).Points(2))
        r.GlobalPoints(3) = r.Trace.wall.ConvertFromWBToGlobal(CType(r, TDBObjectRegion).Points(3))


    End Sub

    ''' <summary>
    ''' Builds a vertical rectangle in global space from two opposite local corners. pt1 and pt2 are
    ''' ByRef and are replaced by their global conversions, so the caller sees the converted values.
    ''' Corners 1 and 3 mix the xy of one point with the z of the other: global pt1 = (0,0,0) and
    ''' pt2 = (5,0,3) give (0,0,0), (5,0,0), (5,0,3), (0,0,3).
    ''' </summary>
    Public Shared Sub SetGlobalPoint(ByRef r As TDBGeometryRegion, ByRef pt1 As Vector3F, ByRef pt2 As Vector3F)
        pt1 = r.Trace.wall.MainReferenceSystem.ConvertToGlobal(pt1)
        pt2 = r.Trace.wall.MainReferenceSystem.ConvertToGlobal(pt2)

        r.GlobalPoints(0) = New Vector3F(pt1.x, pt1.y, pt1.z)
        r.GlobalPoints(1) = New Vector3F(pt2.x, pt2.y, pt1.z)
        r.GlobalPoints(2) = New Vector3F(pt2.x, pt2.y, pt2.z)
        r.GlobalPoints(3) = New Vector3F(pt1.x, pt1.y, pt2.z)
    End Sub

    ''' <summary>
    ''' Converts four corners in place the same way and copies them in order without reshaping, so
    ''' any quadrilateral is kept as given.
    ''' </summary>
    Public Shared Sub SetGlobalPoint(ByRef r As TDBGeometryRegion, ByRef pt1 As Vector3F, ByRef pt2 As Vector3F, ByRef pt3 As Vector3F, ByRef pt4 As Vector3F)
        pt1 = r.Trace.wall.MainReferenceSystem.ConvertToGlobal(pt1)
        pt2 = r.Trace.wall.MainReferenceSystem.ConvertToGlobal(pt2)
        pt3 = r.Trace.wall.MainReferenceSystem.ConvertToGlobal(pt3)
        pt4 = r.Trace.wall.MainReferenceSystem.ConvertToGlobal(pt4)

        r.GlobalPoints(0) = New Vector3F(pt1.x, pt1.y, pt1.z)
        r.GlobalPoints(1) = New Vector3F(pt2.x, pt2.y, pt2.z)
        r.GlobalPoints(2) = New Vector3F(pt3.x, pt3.y, pt3.z)
        r.GlobalPoints(3) = New Vector3F(pt4.x, pt4.y, pt4.z)
    End Sub

    ''' <summary>
    ''' Draws every geometry region of the trace: in plan through DrawPB for PlateBox, or in
    ''' elevation through DrawWB for WallBox. Other contexts draw nothing, and non-geometry regions
    ''' are skipped.
    ''' </summary>
    Friend Shared Sub Draw(ByVal gr As Graphics, ByRef model As Model, ByRef trace As Trace,
                           ScaleFactor As Single, ByVal PreFilterContext As BaseMain.PreFilterContextEnum,
                           colorCriteria As TDB.ColorCriteria)
        Select Case PreFilterContext
            Case BaseMain.PreFilterContextEnum.PlateBox
                For Each r1 As TDBWallRegion In trace.Regions
                    If TypeOf (r1) Is TDBGeometryRegion Then
                        Dim r As TDBGeometryRegion = CType(r1, TDBGeometryRegion)
                        DrawPB(gr, model, r, ScaleFactor, colorCriteria)
                    End If
                Next
            Case BaseMain.PreFilterContextEnum.WallBox
                For Each r1 As TDBWallRegion In trace.Regions
                    If TypeOf (r1) Is TDBGeometryRegion Then
                        Dim r As TDBGeometryRegion = CType(r1, TDBGeometryRegion)
                        DrawWB(gr, model, r, ScaleFactor, colorCriteria)
                    End If
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Builds the plan footprint of a region from the xy of global corners 0 and 1, each shifted
    ''' along the wall's DirZ. Points 0 and 1 use GetOffset(trace, False) and points 2 and 3 use
    ''' GetOffset(trace, True); points 2 and 3 reuse corners 1 and 0 in reverse, so the four points
    ''' run round the outline. Example: normal (0,1), offsets -15 and 15, corners (0,0) and (4,0)
    ''' give (0,-15),(4,-15),(4,15),(0,15).
    ''' </summary>
    Private Shared Sub GetPointsInPB(ByVal rg As TDBGeometryRegion, ByRef pts() As PointF, ByRef normal As Vector3F)
        ' Uses cached global corners where present, and otherwise converts the local points.
        Dim pinp As Vector3F = GetGlobalPoints(rg)(0)
        Dim pcls As Vector3F = GetGlobalPoints(rg)(1)

        normal = rg.Trace.wall.GetReferenceSystem.DirZ
        Dim dirX As Vector3F = rg.Trace.wall.GetReferenceSystem.DirX

        pts(0) = New PointF(pinp.x, pinp.y)
        pts(0).X += normal.x * TraceOperations.GetOffset(rg.Trace, False)
        pts(0).Y += normal.y * TraceOperations.GetOffset(rg.Trace, False)

        pts(1) = New PointF(pcls.x, pcls.y)
        pts(1).X += normal.x * TraceOperations.GetOffset(rg.Trace, False)
        pts(1).Y += normal.y * TraceOperations.GetOffset(rg.Trace, False)

        pts(2) = New PointF(pcls.x, pcls.y)
        pts(2).X += normal.x * TraceOperations.GetOffset(rg.Trace, True)
        pts(2).Y += normal.y * TraceOperations.GetOffset(rg.Trace, True)

        pts(3) = New PointF(pinp.x, pinp.y)
        pts(3).X += normal.x * TraceOperations.GetOffset(rg.Trace, True)
        pts(3).Y += normal.y * TraceOperations.GetOffset(rg.Trace, True)
    End Sub

    ''' <summary>
    ''' Returns the four local wall-box corners as a new list, in point order 0 to 3.
    ''' </summary>
    Public Shared Function GetPointsAsListInWB(ByRef rg As TDBGeometryRegion) As List(Of PointF)
        Dim lst As New List(Of PointF)
        Dim pts(3) As PointF
        Dim normal As Vector3F = Nothing
        GetPointsInWB(rg, pts, normal)

        For i = 0 To pts.Count - 1
            lst.Add(pts(i))
        Next

        Return lst
    End Function

    ''' <summary>
    ''' Drops z from the local corners. The wall normal is filled in as in GetPointsInPB but is not
    ''' used to place the points.
    ''' </summary>
    Private Shared Sub GetPointsInWB(ByVal rg As TDBGeometryRegion, ByRef pts() As PointF, ByRef normal As Vector3F)
        Dim p1 As Vector3F = CType(rg, TDBObjectRegion).Points(0).GetAsVector3F
        Dim p2 As Vector3F = CType(rg, TDBObjectRegion).Points(1).GetAsVector3F
        Dim p3 As Vector3F = CType(rg, TDBObjectRegion).Points(2).GetAsVector3F
        Dim p4 As Vector3F = CType(rg, TDBObjectRegion).Points(3).GetAsVector3F

        normal = rg.Trace.wall.GetReferenceSystem.DirZ
        pts(0) = New PointF(p1.x, p1.y)
        pts(1) = New PointF(p2.x, p2.y)
        pts(2) = New PointF(p3.x, p3.y)
        pts(3) = New PointF(p4.x, p4.y)
    End Sub

    ''' <summary>
    ''' Draws a FillRegular region in plan. It fills the footprint, strokes its two ends across the
    ''' thickness, and adds two thin lines either side of the centre line. The brush depends on
    ''' selection and highlight, and colouring by wall replaces it with the trace format's alternate
    ''' brush.
    ''' </summary>
    Friend Shared Sub DrawPB(gr As Graphics, model As Model, rg As TDBGeometryRegion,
                            ScaleFactor As Single, colorCriteria As TDB.ColorCriteria)

        If rg.IsFillRegular Then

            Dim pts(3) As PointF
            Dim normal As Vector3F = Nothing
            GetPointsInPB(rg, pts, normal)

            Dim pen_w_Black As New Pen(Brushes.Black, 4 / ScaleFactor)
            Dim pen_Black As New Pen(Brushes.Black, 1.5F / ScaleFactor)
            Dim pen_w_Yellow As New Pen(Brushes.Yellow, 3 / ScaleFactor)

            ' c4 is the per-channel average of light gray and orange. The sum is taken in Integer
            ' before dividing so that adding two bytes cannot overflow, and CByte rounds the
            ' halved value.
            Dim c1 As Color = Color.LightGray
            Dim c2 As Color = Color.Orange
            Dim c4 As Color = Color.FromArgb(255,
                  CByte((CInt(c1.R) + c2.R) / 2), CByte((CInt(c1.G) + c2.G) / 2), CByte((CInt(c1.B) + c2.B) / 2))

            Dim br As Brush

            ' Selection takes precedence over highlight, which takes precedence over the default
            ' hatch.
            If rg.Selected Then
                pen_Black = New Pen(Brushes.Pink, 2 / ScaleFactor)
                br = New HatchBrush(HatchStyle.ForwardDiagonal, Color.DarkGoldenrod, Color.LightYellow)
            ElseIf rg.Highlighted Then
                pen_Black = New Pen(Brushes.Yellow, 2 / ScaleFactor)

                Dim c44 = Color.FromArgb(255, 253, 179, 148)
                br = New SolidBrush(c44)
            Else
                pen_Black = New Pen(Brushes.Black, 2 / ScaleFactor)
                br = New HatchBrush(HatchStyle.ForwardDiagonal, Color.DarkOrange, c4)
            End If

            If colorCriteria = TDB.ColorCriteria.Wall Then
                br = CType(rg.Trace.Format, PastableFormat).ObjectBrushAlt
            End If

            gr.FillPolygon(br, pts)
            ' Only sides 1-2 and 0-3 are stroked, which are the two ends across the wall
            ' thickness; the long faces are left to the fill.
            gr.DrawLine(pen_Black, pts(1), pts(2))
            gr.DrawLine(pen_Black, pts(0), pts(3))

            ' Tperimetrale is 5% of the trace thickness. The first line joins the midpoints of the
            ' two ends, shifted by +5% along the normal; after doubling, the second copy is
            ' shifted back by 10% and lands at -5%. Example: a thickness of 30 gives lines at +1.5
            ' and -1.5 from the centre line.
            Dim Tperimetrale As Single = rg.Trace.Format.Thickness * 0.05

            ' pts is reused from here on, so the footprint corners are no longer available below.
            pts(0) = New PointF((pts(0).X + pts(3).X) * 0.5F, (pts(0).Y + pts(3).Y) * 0.5F)
            pts(0).X += normal.x * Tperimetrale
            pts(0).Y += normal.y * Tperimetrale

            pts(1) = New PointF((pts(1).X + pts(2).X) * 0.5F, (pts(1).Y + pts(2).Y) * 0.5F)
            pts(1).X += normal.x * Tperimetrale
            pts(1).Y += normal.y * Tperimetrale

            gr.DrawLine(pen_Black, pts(0), pts(1))

            Tperimetrale = Tperimetrale * 2

            pts(2) = pts(0)
            pts(2).X -= normal.x * Tperimetrale
            pts(2).Y -= normal.y * Tperimetrale
            pts(3) = pts(1)
            pts(3).X -= normal.x * Tperimetrale
            pts(3).Y -= normal.y * Tperimetrale
            gr.DrawLine(pen_Black, pts(2), pts(3))

            pts = Nothing

        End If
    End Sub

    ''' <summary>
    ''' Draws a FillRegular region in the wall elevation: fill, full outline, then markers for
    ''' overriding features and lateral loads stacked from the top-left corner. The fill depends on
    ''' selection, highlight, format type and any fibre override. Colouring by wall uses the
    ''' region's alternate brush instead, or the trace's when the region has no format.
    ''' </summary>
    Friend Shared Sub DrawWB(gr As Graphics, model As Model, rg As TDBGeometryRegion,
                            ScaleFactor As Single, colorCriterion As TDB.ColorCriteria)

        If rg.IsFillRegular Then

            Dim pts(3) As PointF
            Dim normal As Vector3F = Nothing
            GetPointsInWB(rg, pts, normal)

            Dim pen_w_Black As New Pen(Brushes.Black, 4 / ScaleFactor)
            Dim pen_Black As New Pen(Brushes.Black, 2 / ScaleFactor)
            Dim pen_w_Yellow As New Pen(Brushes.Yellow, 3 / ScaleFactor)

            Dim c1 As Color = Color.LightGray
            Dim c2 As Color = Color.Orange
            Dim c4 As Color = Color.FromArgb(255,
                  CByte((CInt(c1.R) + c2.R) / 2), CByte((CInt(c1.G) + c2.G) / 2), CByte((CInt(c1.B) + c2.B) / 2))

            Dim br As Brush

            If rg.Selected Then
                pen_Black = New Pen(Brushes.Pink, 2 / ScaleFactor)

                br = New HatchBrush(HatchStyle.ForwardDiagonal, Color.DarkGoldenrod, Color.LightYellow)

                ' A fibre override turns the selected diagonal hatch into a cross hatch.
                If rg.OverridingFeatures IsNot Nothing AndAlso rg.OverridingFeatures.OverrideFibers Then
                    br = New HatchBrush(HatchStyle.Cross, Color.DarkGoldenrod, Color.LightYellow)
                End If


            ElseIf rg.Highlighted Then
                pen_Black = New Pen(Brushes.Yellow, 2 / ScaleFactor)

                Dim c44 = Color.FromArgb(255, 253, 179, 148)
                br = New SolidBrush(c44)
            Else
                pen_Black = New Pen(Brushes.Black, 2 / ScaleFactor)

                ' Triproeteti regions get the orange diagonal hatch, or a cross hatch in the fibre
                ' template's colour when fibres override. Setto regions get a gray hatch over
                ' light gray.
                If rg.Format.FormatType = formatType.Triproeteti Then
                    br = New HatchBrush(HatchStyle.ForwardDiagonal, Color.DarkOrange, c4)

                    If rg.OverridingFeatures IsNot Nothing AndAlso rg.OverridingFeatures.OverrideFibers Then
                        br = New HatchBrush(HatchStyle.Cross, CType(rg.OverridingFeatures.Fibers, PastableFormatBase).my_color, c4)
                    End If
                End If
                If rg.Format.FormatType = formatType.Setto Then _
                    br = New HatchBrush(HatchStyle.ForwardDiagonal, Color.DarkGray, c1)
            End If

            If colorCriterion = TDB.ColorCriteria.Wall Then
                If rg.Format IsNot Nothing Then
                    br = rg.Format.ObjectBrushAlt
                Else
                    br = CType(rg.Trace.Format, PastableFormat).ObjectBrushAlt
                End If

            End If

            Dim lenTr = rg.Trace.Len / 10.0F

            gr.FillPolygon(br, pts)

            gr.DrawLine(pen_Black, pts(0), pts(1))
            gr.DrawLine(pen_Black, pts(1), pts(2))
            gr.DrawLine(pen_Black, pts(2), pts(3))
            gr.DrawLine(pen_Black, pts(3), pts(0))

            ' NaN tells DrawLaterlLoads to start its marker column at its default place next to
            ' the region's top-left corner. The value is handed to DrawOverridingFtsMarker first,
            ' and DrawLaterlLoads then updates it by reference as it stacks rows.
            Dim accumulatedPosition As Single = Single.NaN

            If rg.OverridingFeatures IsNot Nothing Then
                ReinforceDamageOperations.DrawOverridingFtsMarker(gr, model, rg, ScaleFactor, accumulatedPosition)
            End If

            DrawLaterlLoads(rg, gr, ScaleFactor, accumulatedPosition)

            pts = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Draws the point loads of a region as arrows at its corners: semi-transparent (alpha 100) red
    ''' for forces and green for imposed displacements. Each load is taken in the wall's local axes
    ''' and passed through ScaledTo(100). The in-plane arrow ends at the corner, with its tail at
    ''' the corner minus the vector, and a non-zero z component becomes a z arrow pointing by
    ''' -sign(z).
    ''' </summary>
    Public Shared Sub DrawPointDisp(ByVal gr As Graphics, ByVal Region As TDBGeometryRegion, ByVal ScaleFactor As Single)
        Dim brLoad As New SolidBrush(Color.FromArgb(100, Color.Red))
        Dim brDisp As New SolidBrush(Color.FromArgb(100, Color.Green))

        For i As Integer = 0 To Region.PointLoad.Count - 1
            If Region.PointLoad(i) IsNot Nothing Then
                Dim br As SolidBrush
                Dim ptHead, ptTail As Vector2F
                Dim vLoad As Vector3F = Region.PointLoad(i).GetLocal(Region.Trace.wall).ScaledTo(100)
                Dim ptLoad As New TDBPoint(vLoad)

                ' Displacements are anchored to the region's Edge rather than to index i. Slot 0
                ' uses the corner at Edge, and any other slot uses the next corner, wrapping from
                ' 3 back to 0. Example: Edge = 3 puts slot 0 on corner 3 and the other slot on
                ' corner 0.
                If Region.PointLoad(i).Displacement Then
                    If i = 0 Then
                        ptTail = CType(Region, TDBObjectRegion).Points(Region.Edge).Point.Subtracted(ptLoad.Point)
                        ptHead = CType(Region, TDBObjectRegion).Points(Region.Edge).Point
                    ElseIf Region.Edge < 3 Then
                        ptTail = CType(Region, TDBObjectRegion).Points(Region.Edge + 1).Point.Subtracted(ptLoad.Point)
                        ptHead = CType(Region, TDBObjectRegion).Points(Region.Edge + 1).Point
                    Else
                        ptTail = CType(Region, TDBObjectRegion).Points(0).Point.Subtracted(ptLoad.Point)
                        ptHead = CType(Region, TDBObjectRegion).Points(0).Point
                    End If

                    br = brDisp
                    ' The in-plane arrow is drawn only when the scaled vector has an x or y
                    ' component, so a pure z load gets only the z arrow.
                    If ptLoad.x <> 0 Or ptLoad.y <> 0 Then
                        UtilDrawing.DrawArrow(gr, ptTail, ptHead, 0.3F, -0.3F, -0.1F, br, Nothing)
                    End If
                    If vLoad.z <> 0 Then
                        UtilDrawing.DrawZArrow(gr, ptHead, 20, -Math.Sign(vLoad.z), br)
                    End If
                Else
                    ' Forces sit on corner i, so PointLoad must not have more entries than the
                    ' region has points.
                    br = brLoad
                    If ptLoad.x <> 0 Or ptLoad.y <> 0 Then
                        UtilDrawing.DrawArrow(gr, CType(Region, TDBObjectRegion).Points(i).Point.Subtracted(ptLoad.Point),
                                              CType(Region, TDBObjectRegion).Points(i).Point, 0.3F, -0.3F, -0.1F, br, Nothing)
                    End If
                    If vLoad.z <> 0 Then
                        UtilDrawing.DrawZArrow(gr, CType(Region, TDBObjectRegion).Points(i).Point, 15, -Math.Sign(vLoad.z), br)
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Draws point loads only in the wall-box view, and only for FillRegular geometry regions of
    ''' the trace.
    ''' </summary>
    Public Shared Sub DrawPointDisp(ByVal gr As Graphics, ByRef model As Model, ByRef trace As Trace,
                                    ByVal ScaleFactor As Single, ByVal PreFilterContext As BaseMain.PreFilterContextEnum)
        If PreFilterContext = BaseMain.PreFilterContextEnum.WallBox Then
            For Each r1 As TDBWallRegion In trace.Regions
                If TypeOf (r1) Is TDBGeometryRegion Then
                    Dim r As TDBGeometryRegion = CType(r1, TDBGeometryRegion)
                    If r.FillRegular Then
                        DrawPointDisp(gr, r, ScaleFactor)
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Picks the first FillRegular region of the trace whose outline in the current context
    ''' contains p. That region is marked Highlighted, returned through elementSelectable, and the
    ''' search stops. Nothing is tested unless the model both shows and allows selecting
    ''' LineeDiPianta. elementSelectable is reset to Nothing first, so a miss leaves no stale
    ''' result.
    ''' </summary>
    Friend Shared Function FindElementsSelectable(ByRef model As Model, ByVal t As Trace, ByVal p As TDBPoint,
                                                  ByRef elementSelectable As Object,
                                                  ByVal _PreFilterContext As BaseMain.PreFilterContextEnum) As Boolean
        elementSelectable = Nothing

        If model.ShowLineeDiPianta AndAlso model.SelectLineeDiPianta Then
            For Each r1 As TDBWallRegion In t.Regions
                If TypeOf (r1) Is TDBGeometryRegion Then
                    Dim r As TDBGeometryRegion = CType(r1, TDBGeometryRegion)
                    If r.IsFillRegular() Then
                        Dim pts(3) As PointF
                        Dim normal As Vector3F = Nothing
                        Select Case _PreFilterContext
                            Case BaseMain.PreFilterContextEnum.PlateBox
                                GetPointsInPB(r, pts, normal)
                            Case BaseMain.PreFilterContextEnum.WallBox
                                GetPointsInWB(r, pts, normal)
                        End Select

                        If UtilBase.IsInterior(pts, p.GetAsPointF()) Then
                            r.Highlighted = True
                            elementSelectable = r
                            Return True
                        End If
                    End If
                End If
            Next
        End If

        Return False
    End Function

    ''' <summary>
    ''' Collects the regions matched by a window or crossing selection, marks each one Selected and
    ''' appends it to _elementsSelectable without clearing the list, so results from several traces
    ''' build up in one list. The same ShowLineeDiPianta and SelectLineeDiPianta gate applies.
    ''' </summary>
    Friend Shared Sub FindElementsSelectableInRectSelection(ByRef model As Model, ByVal t As Trace, ByVal ptsWin() As PointF,
                                                            ByVal intersectMode As Boolean, ByRef _elementsSelectable As List(Of Object),
                                                            ByVal _PreFilterContext As BaseMain.PreFilterContextEnum)
        Dim lst As New List(Of Object)
        If model.ShowLineeDiPianta AndAlso model.SelectLineeDiPianta AndAlso
                FindElementSelectableInRectSelection(t, ptsWin, intersectMode, lst, _PreFilterContext) Then
            For Each r As TDBGeometryRegion In lst
                r.Selected = True
                _elementsSelectable.Add(r)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Clears elementsSelectable, then adds every FillRegular geometry region that matches ptsWin
    ''' and returns whether any was found.
    ''' </summary>
    Private Shared Function FindElementSelectableInRectSelection(ByVal t As Trace, ByVal ptsWin() As PointF, ByVal intersectMode As Boolean,
                                                                 ByRef elementsSelectable As List(Of Object),
                                                                 ByVal _PreFilterContext As BaseMain.PreFilterContextEnum) As Boolean
        Dim isSelectable As Boolean = False
        elementsSelectable.Clear()

        For Each r1 As TDBWallRegion In t.Regions
            If TypeOf (r1) Is TDBGeometryRegion Then
                Dim r As TDBGeometryRegion = CType(r1, TDBGeometryRegion)
                If r.IsFillRegular() Then
                    Dim pts(3) As PointF
                    Dim normal As Vector3F = Nothing
                    Select Case _PreFilterContext
                        Case BaseMain.PreFilterContextEnum.PlateBox
                            GetPointsInPB(r, pts, normal)
                        Case BaseMain.PreFilterContextEnum.WallBox
                            GetPointsInWB(r, pts, normal)
                    End Select

                    ' Crossing mode: the region qualifies when any of its four edges, including
                    ' the closing edge 3-0, meets the window as judged by InsideLineRectangle, or
                    ' when any corner lies inside the window.
                    If intersectMode Then
                        isSelectable = False
                        For i As Integer = 0 To pts.Count - 1
                            If i < pts.Count - 1 Then
                                isSelectable = isSelectable OrElse UtilBase.InsideLineRectangle(ptsWin, New Vector2F(pts(i)), New Vector2F(pts(i + 1)))
                            Else
                                isSelectable = isSelectable OrElse UtilBase.InsideLineRectangle(ptsWin, New Vector2F(pts(i)), New Vector2F(pts(0)))
                            End If
                        Next
                        For Each pt As PointF In pts
                            isSelectable = isSelectable OrElse UtilBase.IsInterior(ptsWin, pt)
                        Next
                    Else
                        ' Window mode: every corner must lie inside ptsWin, and a single corner
                        ' outside makes the result False.
                        isSelectable = True
                        For Each pt As PointF In pts
                            isSelectable = isSelectable AndAlso UtilBase.IsInterior(ptsWin, pt)
                        Next
                    End If

                    If isSelectable Then
                        elementsSelectable.Add(r1)
                    End If
                End If
            End If
        Next

        Return elementsSelectable.Count > 0
    End Function

    ''' <summary>
    ''' Returns a new array of the four global corners. Any corner missing from the cache is filled
    ''' by converting its local point through MainReferenceSystem, and the converted values are not
    ''' stored back on the region.
    ''' </summary>
    Private Shared Function GetGlobalPoints(ByVal rg As TDBGeometryRegion) As Vector3F()
        Dim pts(3) As Vector3F
        For i As Integer = 0 To 3
            pts(i) = rg.GlobalPoints(i)
            If pts(i) Is Nothing Then
                pts(i) = CType(rg, TDBObjectRegion).Points(i).GetAsVector3F
                pts(i) = rg.Trace.wall.MainReferenceSystem.ConvertToGlobal(pts(i))
            End If
        Next
        Return pts
    End Function

    ''' <summary>
    ''' Snaps p to the first feature of a FillRegular region within toll. Regions are scanned in
    ''' trace order; within each region it tries corners, then edge midpoints, then the nearest
    ''' point on an edge, each only when that snap type is enabled. The first hit wins, so a corner
    ''' of an earlier region beats a closer feature of a later one. The probe point is built with z
    ''' = 0.
    ''' </summary>
    Public Shared Function FindSnap(ByVal t As Trace, ByRef p As TDBPoint, ByVal toll As Single, ByRef snap As SnapPoint,
                                    ByVal _PreFilteringContext As BaseMain.PreFilterContextEnum) As Boolean
        If _PreFilteringContext = BaseMain.PreFilterContextEnum.WallBox Then
            Dim pt As New Vector3F(p.x, p.y, 0)

            For Each r As TDBGeometryRegion In t.Regions
                If r.IsFillRegular() Then
                    Dim pt1 As Vector3F = CType(r, TDBObjectRegion).Points(0).GetAsVector3F
                    If ModelDesigner.SnapSetting.EndPoint AndAlso pt1.Subtracted(pt).Abs < toll Then
                        ' Corner and midpoint hits move p onto the feature and fill the caller's
                        ' snap instance, which therefore must not be Nothing.
                        p.Assign(pt1.x, pt1.y)
                        snap.SetSnap(SnapTypeEnum.EndPoint, p)
                        Return True
                    End If
                    Dim pt2 As Vector3F = CType(r, TDBObjectRegion).Points(1).GetAsVector3F
                    If ModelDesigner.SnapSetting.EndPoint AndAlso pt2.Subtracted(pt).Abs < toll Then
                        p.Assign(pt2.x, pt2.y)
                        snap.SetSnap(SnapTypeEnum.EndPoint, p)
                        Return True
                    End If
                    Dim pt3 As Vector3F = CType(r, TDBObjectRegion).Points(2).GetAsVector3F
                    If ModelDesigner.SnapSetting.EndPoint AndAlso pt3.Subtracted(pt).Abs < toll Then
                        p.Assign(pt3.x, pt3.y)
                        snap.SetSnap(SnapTypeEnum.EndPoint, p)
                        Return True
                    End If
                    Dim pt4 As Vector3F = CType(r, TDBObjectRegion).Points(3).GetAsVector3F
                    If ModelDesigner.SnapSetting.EndPoint AndAlso pt4.Subtracted(pt).Abs < toll Then
                        p.Assign(pt4.x, pt4.y)
                        snap.SetSnap(SnapTypeEnum.EndPoint, p)
                        Return True
                    End If

                    ' Midpoints follow the same edge order as the corners: 0-1, 1-2, 2-3, 3-0.
                    ' Example: corners (0,0) and (4,0) give mid12 = (2,0), which is snapped to
                    ' when the probe lies within toll of it.
                    Dim mid12 As Vector3F = pt1.SummedWith(pt2).MultipliedBy(0.5F)
                    If ModelDesigner.SnapSetting.MidlePoint AndAlso mid12.Subtracted(pt).Abs < toll Then
                        p.Assign(mid12.x, mid12.y)
                        snap.SetSnap(SnapTypeEnum.MidlePoint, p)
                        Return True
                    End If
                    Dim mid23 As Vector3F = pt2.SummedWith(pt3).MultipliedBy(0.5F)
                    If ModelDesigner.SnapSetting.MidlePoint AndAlso mid23.Subtracted(pt).Abs < toll Then
                        p.Assign(mid23.x, mid23.y)
                        snap.SetSnap(SnapTypeEnum.MidlePoint, p)
                        Return True
                    End If
                    Dim mid34 As Vector3F = pt3.SummedWith(pt4).MultipliedBy(0.5F)
                    If ModelDesigner.SnapSetting.MidlePoint AndAlso mid34.Subtracted(pt).Abs < toll Then
                        p.Assign(mid34.x, mid34.y)
                        snap.SetSnap(SnapTypeEnum.MidlePoint, p)
                        Return True
                    End If
                    Dim mid41 As Vector3F = pt4.SummedWith(pt1).MultipliedBy(0.5F)
                    If ModelDesigner.SnapSetting.MidlePoint AndAlso mid41.Subtracted(pt).Abs < toll Then
                        p.Assign(mid41.x, mid41.y)
                        snap.SetSnap(SnapTypeEnum.MidlePoint, p)
                        Return True
                    End If

                    ' A near snap replaces snap with a new SnapPoint that also records the edge's
                    ' two corners, and it leaves p unchanged.
                    Dim ptNear As New Vector3F
                    If ModelDesigner.SnapSetting.NearOrIntersect() AndAlso ModelOperations.IsNear(pt1, pt2, pt, ptNear, toll) Then
                        snap = New SnapPoint
                        snap.SetSnap(SnapTypeEnum.NearPoint, New TDBPoint(ptNear), New TDBPoint(pt1), New TDBPoint(pt2))
                        Return True
                    End If
                    If ModelDesigner.SnapSetting.NearOrIntersect() AndAlso ModelOperations.IsNear(pt2, pt3, pt, ptNear, toll) Then
                        snap = New SnapPoint
                        snap.SetSnap(SnapTypeEnum.NearPoint, New TDBPoint(ptNear), New TDBPoint(pt2), New TDBPoint(pt3))
                        Return True
                    End If
                    If ModelDesigner.SnapSetting.NearOrIntersect() AndAlso ModelOperations.IsNear(pt3, pt4, pt, ptNear, toll) Then
                        snap = New SnapPoint
                        snap.SetSnap(SnapTypeEnum.NearPoint, New TDBPoint(ptNear), New TDBPoint(pt3), New TDBPoint(pt4))
                        Return True
                    End If
                    If ModelDesigner.SnapSetting.NearOrIntersect() AndAlso ModelOperations.IsNear(pt4, pt1, pt, ptNear, toll) Then
                        snap = New SnapPoint
                        snap.SetSnap(SnapTypeEnum.NearPoint, New TDBPoint(ptNear), New TDBPoint(pt4), New TDBPoint(pt1))
                        Return True
                    End If
                End If
            Next
        End If

        Return False
    End Function

    ''' <summary>
    ''' Draws a column of labelled markers, one row each for wind, for terrain thrust and for every
    ''' lateral load that has a Load. It starts at position and moves one row lower after each
    ''' marker. Each row is an inward or outward force icon in a framed square at the region's left
    ''' edge, with its name to the right.
    ''' </summary>
    Private Shared Sub DrawLaterlLoads(rg As TDBGeometryRegion, gr As Graphics, ScaleFactor As Single, ByRef position As Single)

        Dim pen As Pen = New Pen(Color.Black, 1 / ScaleFactor)
        Dim font As Font = New Font("Segoe UI", 10)
        Dim br As Brush = New SolidBrush(Color.Black)
        Dim widths As Brush = New SolidBrush(Color.White)
        Dim isReversed As Single = 1

        Dim height As Single = font.Height / ScaleFactor
        Dim width As Single = height
        ' The box is fixed at 23 screen pixels by dividing by ScaleFactor. Example: a ScaleFactor
        ' of 2 gives an 11.5 box and, with the margin of 4, a row step of 15.5.
        height = 23 / ScaleFactor
        width = 23 / ScaleFactor


        Dim marginBetweenMarker As Single = 4


        Dim rgUpLeftPt As TDBPoint = rg.UpLeft


        ' With no earlier markers, the first row is placed at UpLeft.y minus one margin and one
        ' box height. Each later row sits one box plus one margin lower in y.
        If Single.IsNaN(position) Then position = rgUpLeftPt.y - marginBetweenMarker - height

        Dim sf As StringFormat = BaseLyr.BaseMain.sfLeftCenter

        ' The current transform is saved so that each label can be drawn under a temporary scale
        ' and restored straight afterwards.
        Dim tmp_m_t As Drawing2D.Matrix = gr.Transform

        If rg.EnableWind AndAlso rg.model.WindSettings.Enabled Then
            ' The prepended scale of (1/ScaleFactor, -1/ScaleFactor) flips y and shrinks the
            ' glyphs to screen size. Multiplying the coordinates by ScaleFactor and negating y
            ' brings the anchor back to the world point (UpLeft.x + margin + width, position +
            ' height/2), so the text appears upright and centred on the row.
            gr.ScaleTransform(isReversed * 1.0F / ScaleFactor, -1 / ScaleFactor, MatrixOrder.Prepend)
            gr.DrawString(Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg002"),
                          font, br, isReversed * ScaleFactor * (rgUpLeftPt.x + marginBetweenMarker + width),
                          -ScaleFactor * (position + (height) / 2), sf)
            gr.Transform = tmp_m_t

            ' With automatic exposition, IsUpperWind shows the inward icon; with manual exposition
            ' the choice is reversed and it shows the outward icon.
            If rg.Trace.AutoWindExposition Then
                If rg.IsUpperWind Then
                    gr.DrawImage(My.Resources.Resources.sm_force_inward, rgUpLeftPt.x + marginBetweenMarker, position, width, height)
                Else
                    gr.DrawImage(My.Resources.Resources.sm_force_outward, rgUpLeftPt.x + marginBetweenMarker, position, width, height)
                End If
            Else
                If rg.IsUpperWind Then
                    gr.DrawImage(My.Resources.Resources.sm_force_outward, rgUpLeftPt.x + marginBetweenMarker, position, width, height)
                Else
                    gr.DrawImage(My.Resources.Resources.sm_force_inward, rgUpLeftPt.x + marginBetweenMarker, position, width, height)
                End If
            End If

            gr.DrawRectangle(pen, rgUpLeftPt.x + marginBetweenMarker, position, width, height)
            position -= (height + marginBetweenMarker)
        End If


        ' Terrain thrust needs both a load and a format. The label is the dictionary text followed
        ' by the format name and a closing parenthesis, and the icon is outward only when
        ' Stabilizer is set.
        If rg.TerrainThrustLoad IsNot Nothing AndAlso rg.TerrainThrustLoad.Format IsNot Nothing Then
            gr.ScaleTransform(isReversed * 1.0F / ScaleFactor, -1 / ScaleFactor, MatrixOrder.Prepend)
            gr.DrawString(Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg003") & rg.TerrainThrustLoad.Format.Name & ")",
                          font, br, isReversed * ScaleFactor * (rgUpLeftPt.x + marginBetweenMarker + width),
                          -ScaleFactor * (position + (height) / 2), sf)
            gr.Transform = tmp_m_t

            If Not rg.TerrainThrustLoad.Stabilizer Then
                gr.DrawImage(My.Resources.Resources.sm_force_inward, rgUpLeftPt.x + marginBetweenMarker, position, width, height)
            Else
                gr.DrawImage(My.Resources.Resources.sm_force_outward, rgUpLeftPt.x + marginBetweenMarker, position, width, height)
            End If

            gr.DrawRectangle(pen, rgUpLeftPt.x + marginBetweenMarker, position, width, height)
            position -= (height + marginBetweenMarker)
        End If

        ' Lateral loads without a Load are skipped and take no row. Verse selects the outward
        ' icon.
        If rg.LateralLoads IsNot Nothing Then
            For Each c As TDBLateralLoad In rg.LateralLoads
                If c.Load IsNot Nothing Then
                    gr.ScaleTransform(isReversed * 1.0F / ScaleFactor, -1 / ScaleFactor, MatrixOrder.Prepend)
                    gr.DrawString(c.Load.Name, font, br, isReversed * ScaleFactor * (rgUpLeftPt.x + marginBetweenMarker + width),
                              -ScaleFactor * (position + (height) / 2), sf)
                    gr.Transform = tmp_m_t
                    If c.Verse Then
                        gr.DrawImage(My.Resources.Resources.sm_force_outward, rgUpLeftPt.x + marginBetweenMarker, position, width, height)

                    Else
                        gr.DrawImage(My.Resources.Resources.sm_force_inward, rgUpLeftPt.x + marginBetweenMarker, position, width, height)

                    End If
                    gr.DrawRectangle(pen, rgUpLeftPt.x + marginBetweenMarker, position, width, height)
                    position -= (height + marginBetweenMarker)
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Searches every trace of the wall for the region whose Finishment2.Arch is reg, and returns
    ''' the first one found or Nothing. Delete uses it to unlink an opening from a mesh conditioner.
    ''' </summary>
    Public Shared Function GetOpening(ByVal reg As TDBGeometryRegion) As TDBGeometryRegion
        For Each t As Trace In reg.Trace.wall.Traces
            For Each r As TDBGeometryRegion In t.Regions
                If r.Finishment2 IsNot Nothing AndAlso r.Finishment2.Arch Is reg Then
                    Return r
                End If
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Removes a region from the undo list and from its trace, handling linked objects first. It
    ''' then updates the tympanum line and flags the wall for rebuilding.
    ''' </summary>
    Public Shared Sub Delete(ByVal trace As Trace, ByVal reg As TDBGeometryRegion)
        UndoAndRedoOperations.RemoveFromUndoList(reg)

        ' For an opening, frames are deleted only when it has a finishment other than None and a
        ' gframes list. The loop runs from last to first, which keeps the remaining indices valid
        ' if each delete removes its frame from that list. The region linked through
        ' Finishment2.Arch is also removed from this trace.
        If reg.IsOpening() Then ' è un arco
            If reg.Finishment IsNot Nothing Then
                If reg.Finishment.Finishment <> OpeningFinishment.FinishmentEnum.None AndAlso
                                        reg.Finishment.gframes IsNot Nothing Then
                    ' cancello la serramento associato all'arco
                    For i As Integer = reg.Finishment.gframes.Count - 1 To 0 Step -1
                        GFrameOperations.Delete(reg.Finishment.gframes(i), False, reg, Nothing, BaseMain.PreFilterContextEnum.WallBox)
                    Next
                End If
            End If

            If reg.Finishment2 IsNot Nothing Then
                trace.Regions.RemoveObj(reg.Finishment2.Arch)
            End If
        ElseIf reg.IsMeshConditioner Then
            Dim op As TDBGeometryRegion = GetOpening(reg)
            If op IsNot Nothing AndAlso op.Finishment2 IsNot Nothing Then
                op.Finishment2 = Nothing
            End If
        End If

        trace.Regions.RemoveObj(reg)

        TraceOperations.UpdateTympanumLine(trace, 0.1F, -1.0F)

        trace.wall.IsToUpdate = True
    End Sub

    ''' <summary>
    ''' Single-region form: wraps regToEdit in a list and delegates. When regToEdit is omitted the
    ''' list holds Nothing, which excludes no real region.
    ''' </summary>
    Public Shared Function IsRegionSuperposition(reg As TDBGeometryRegion, tr As Trace, Optional ByVal regToEdit As TDBGeometryRegion = Nothing,
                                         Optional ByRef IsOpening As Boolean = True) As Boolean
        Dim regsToEdit As New List(Of TDBWallRegion)
        regsToEdit.Add(regToEdit)
        Return IsRegionsSuperposition(reg, tr, regsToEdit, IsOpening)
    End Function
    ''' <summary>
    ''' Returns True when reg overlaps any region of any trace on the same wall that has the same
    ''' FillRegular flag, skipping reg itself and regsToEdit. IsOpening is overwritten with the
    ''' IsOpening of each region compared. After a True result it describes the overlapping region;
    ''' after False it describes the last region checked, or keeps its passed value if none was
    ''' checked.
    ''' </summary>
    Public Shared Function IsRegionsSuperposition(reg As TDBGeometryRegion, tr As Trace,
                                  Optional ByVal regsToEdit As List(Of TDBWallRegion) = Nothing,
                                  Optional ByRef IsOpening As Boolean = True) As Boolean
        Dim lstReg As New List(Of Vector2F)
        Dim lstMid As New List(Of Vector2F)
        For Each p1 As TDBPoint In CType(reg, TDBObjectRegion).Points
            lstReg.Add(p1.GetAsVector2F)
        Next
        ' lstMid holds edge midpoints in edge order 0-1, 1-2, 2-3, 3-0, and the closing edge is
        ' added at the last index.
        For i As Integer = 0 To CType(reg, TDBObjectRegion).Points.Count - 1
            If i < CType(reg, TDBObjectRegion).Points.Count - 1 Then
                lstMid.Add(UtilBase.Midpoint(lstReg(i), lstReg(i + 1)))
            End If
            If i = CType(reg, TDBObjectRegion).Points.Count - 1 Then
                lstMid.Add(UtilBase.Midpoint(lstReg(i), lstReg(0)))
            End If
        Next
        ' GCentre is refreshed before the centroid tests read it.
        CType(reg, TDBObjectRegion).UpdateGCentre()

        Dim lstPoint As New List(Of Vector2F)
        Dim lstMidReg As New List(Of Vector2F)
        For Each t As Trace In tr.wall.Traces
            For Each r As TDBGeometryRegion In t.Regions
                ' condizione per escludere dai controlli le regioni in modifica
                If r IsNot reg AndAlso (regsToEdit Is Nothing OrElse Not regsToEdit.Contains(r)) AndAlso r.FillRegular = reg.FillRegular Then
                    IsOpening = r.IsOpening()

                    lstPoint.Clear()
                    lstMidReg.Clear()
                    For Each p1 As TDBPoint In CType(r, TDBObjectRegion).Points
                        lstPoint.Add(p1.GetAsVector2F)
                    Next
                    For i As Integer = 0 To CType(r, TDBObjectRegion).Points.Count - 1
                        If i < CType(r, TDBObjectRegion).Points.Count - 1 Then
                            lstMidReg.Add(UtilBase.Midpoint(lstPoint(i), lstPoint(i + 1)))
                        End If
                        If i = CType(r, TDBObjectRegion).Points.Count - 1 Then
                            lstMidReg.Add(UtilBase.Midpoint(lstPoint(i), lstPoint(0)))
                        End If
                    Next
                    CType(r, TDBObjectRegion).UpdateGCentre()

                    ' Overlap is found when any test point of one region lies inside the other
                    ' according to IsInteriorExcludeBorder. The test points are the centroid,
                    ' every vertex and every edge midpoint, checked in both directions.
                    If UtilBase.IsInteriorExcludeBorder(lstPoint.ToArray, lstPoint.Count, CType(reg, TDBObjectRegion).GCentre.GetAsVector2F) Then Return True
                    If UtilBase.IsInteriorExcludeBorder(lstReg.ToArray, lstReg.Count, CType(r, TDBObjectRegion).GCentre.GetAsVector2F) Then Return True

                    For Each p As Vector2F In lstReg
                        If UtilBase.IsInteriorExcludeBorder(lstPoint.ToArray, lstPoint.Count, p) Then Return True
                    Next
                    For Each p As Vector2F In lstPoint
                        If UtilBase.IsInteriorExcludeBorder(lstReg.ToArray, lstReg.Count, p) Then Return True
                    Next
                    For Each p As Vector2F In lstMid
                        If UtilBase.IsInteriorExcludeBorder(lstPoint.ToArray, lstPoint.Count, p) Then Return True
                    Next
                    For Each p As Vector2F In lstMidReg
                        If UtilBase.IsInteriorExcludeBorder(lstReg.ToArray, lstReg.Count, p) Then Return True
                    Next

                    ' Two rectangles crossing like a plus sign can pass every point test, so the
                    ' centre segments are intersected: lstMid(0)-lstMid(2) against
                    ' lstMidReg(1)-lstMidReg(3), and lstMid(1)-lstMid(3) against
                    ' lstMidReg(0)-lstMidReg(2). A result counts when isOK comes back False
                    ' together with a point. Example: A (0,1),(10,1),(10,2),(0,2) and B
                    ' (2,0),(3,0),(3,10),(2,10) fail every point test, while A's segment
                    ' (10,1.5)-(0,1.5) crosses B's (2.5,0)-(2.5,10) at (2.5,1.5). These indices
                    ' need four-point regions.
                    Dim isOK As Boolean = False
                    Dim pint As Vector2F = UtilBase.Intersection(lstMid(0), lstMid(2), lstMidReg(1), lstMidReg(3), isOK, 0.001F)
                    If Not isOK Then
                        If pint IsNot Nothing Then Return True
                    End If
                    pint = UtilBase.Intersection(lstMid(1), lstMid(3), lstMidReg(0), lstMidReg(2), isOK, 0.001F)
                    If Not isOK Then
                        If pint IsNot Nothing Then Return True
                    End If
                End If
            Next
        Next

        Return False
    End Function

    ''' <summary>
    ''' Pairwise overlap test with the same point checks as IsRegionsSuperposition but without the
    ''' centre-segment intersection, so the plus-shaped example above returns False here. With
    ''' CheckOnlyReg2OverReg1, only reg2's centroid, vertices and edge midpoints are tested against
    ''' reg1. Passing the same region twice returns False.
    ''' </summary>
    Public Shared Function IsRegionSuperposition(reg1 As TDBGeometryRegion, reg2 As TDBGeometryRegion, Optional ByVal CheckOnlyReg2OverReg1 As Boolean = False) As Boolean
        Dim lstReg As New List(Of Vector2F)
        Dim lstMid As New List(Of Vector2F)
        For Each p1 As TDBPoint In CType(reg1, TDBObjectRegion).Points
            lstReg.Add(p1.GetAsVector2F)
        Next
        For i As Integer = 0 To CType(reg1, TDBObjectRegion).Points.Count - 1
            If i < CType(reg1, TDBObjectRegion).Points.Count - 1 Then
                lstMid.Add(UtilBase.Midpoint(lstReg(i), lstReg(i + 1)))
            End If
            If i = CType(reg1, TDBObjectRegion).Points.Count - 1 Then
                lstMid.Add(UtilBase.Midpoint(lstReg(i), lstReg(0)))
            End If
        Next
        ' Both centroids are refreshed before either one is read.
        CType(reg1, TDBObjectRegion).UpdateGCentre()
        CType(reg2, TDBObjectRegion).UpdateGCentre()


        Dim lstPoint As New List(Of Vector2F)
        Dim lstMidReg As New List(Of Vector2F)
        If reg2 IsNot reg1 Then

            lstPoint.Clear()
            lstMidReg.Clear()
            For Each p1 As TDBPoint In CType(reg2, TDBObjectRegion).Points
                lstPoint.Add(p1.GetAsVector2F)
            Next
            For i As Integer = 0 To CType(reg2, TDBObjectRegion).Points.Count - 1
                If i < CType(reg2, TDBObjectRegion).Points.Count - 1 Then
                    lstMidReg.Add(UtilBase.Midpoint(lstPoint(i), lstPoint(i + 1)))
                End If
                If i = CType(reg2, TDBObjectRegion).Points.Count - 1 Then
                    lstMidReg.Add(UtilBase.Midpoint(lstPoint(i), lstPoint(0)))
                End If
            Next

            If CheckOnlyReg2OverReg1 Then
                If UtilBase.IsInteriorExcludeBorder(lstReg.ToArray, lstReg.Count, CType(reg2, TDBObjectRegion).GCentre.GetAsVector2F) Then Return True
                For Each p As Vector2F In lstPoint
                    If UtilBase.IsInteriorExcludeBorder(lstReg.ToArray, lstReg.Count, p) Then Return True
                Next
                For Each p As Vector2F In lstMidReg
                    If UtilBase.IsInteriorExcludeBorder(lstReg.ToArray, lstReg.Count, p) Then Return True
                Next
            Else
                If UtilBase.IsInteriorExcludeBorder(lstPoint.ToArray, lstPoint.Count, CType(reg1, TDBObjectRegion).GCentre.GetAsVector2F) Then Return True
                If UtilBase.IsInteriorExcludeBorder(lstReg.ToArray, lstReg.Count, CType(reg2, TDBObjectRegion).GCentre.GetAsVector2F) Then Return True

                For Each p As Vector2F In lstReg
                    If UtilBase.IsInteriorExcludeBorder(lstPoint.ToArray, lstPoint.Count, p) Then Return True
                Next
                For Each p As Vector2F In lstPoint
                    If UtilBase.IsInteriorExcludeBorder(lstReg.ToArray, lstReg.Count, p) Then Return True
                Next
                For Each p As Vector2F In lstMid
                    If UtilBase.IsInteriorExcludeBorder(lstPoint.ToArray, lstPoint.Count, p) Then Return True
                Next
                For Each p As Vector2F In lstMidReg
                    If UtilBase.IsInteriorExcludeBorder(lstReg.ToArray, lstReg.Count, p) Then Return True
                Next
            End If
        End If

        Return False

    End Function

    ''' <summary>
    ''' Returns True when any corner of reg lies on exactly one trace of the same wall and level
    ''' that is not reg's own trace. Corners where no trace, or several traces, are found do not
    ''' count.
    ''' </summary>
    Public Shared Function HasOtherTrace(ByVal reg As TDBGeometryRegion) As Boolean
        For Each p As TDBPoint In CType(reg, TDBObjectRegion).Points
            Dim lst As List(Of Trace) = TraceOperations.FindTraceAtPoint(reg.model, p, reg.Trace.UpLevel, BaseMain.PreFilterContextEnum.WallBox,
                                                                     ModeOfUseEnum.MoveObject, True, False, reg.Trace.wall)
            If lst IsNot Nothing AndAlso lst.Count = 1 AndAlso lst(0) IsNot reg.Trace Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Replaces OffsetPts with an axis-aligned rectangle built from the region's bounding box,
    ''' inset by offset on every side; a negative offset enlarges it. Example: bounds x 0 to 4 and y
    ''' 0 to 3 with offset 0.5 give (0.5,0.5), (3.5,0.5), (3.5,2.5), (0.5,2.5).
    ''' </summary>
    Public Shared Sub SetOffsetPoints(ByVal op As TDBGeometryRegion, Optional ByVal offset As Single = 0)
        CType(op, TDBObjectRegion).OffsetPts = New TDBPointCollection
        CType(op, TDBObjectRegion).OffsetPts.Add(New TDBPoint(CType(op, TDBObjectRegion).MinX + offset, CType(op, TDBObjectRegion).MinY + offset, 0, False))
        CType(op, TDBObjectRegion).OffsetPts.Add(New TDBPoint(CType(op, TDBObjectRegion).MaxX - offset, CType(op, TDBObjectRegion).MinY + offset, 0, False))
        CType(op, TDBObjectRegion).OffsetPts.Add(New TDBPoint(CType(op, TDBObjectRegion).MaxX - offset, CType(op, TDBObjectRegion).MaxY - offset, 0, False))
        CType(op, TDBObjectRegion).OffsetPts.Add(New TDBPoint(CType(op, TDBObjectRegion).MinX + offset, CType(op, TDBObjectRegion).MaxY - offset, 0, False))
    End Sub

    ''' <summary>
    ''' Warns about the masonry material when the region's fibre override is of type
    ''' DalterenIntonacoArmato. It returns False only when the user cancels one of the threshold
    ''' warnings. Every other path returns True, including a region without that override and a
    ''' missing preview material. OverridingFeatures must not be Nothing, since it is read without a
    ''' check.
    ''' </summary>
    Public Shared Function CheckMasonryMaterialDalteRen(ByVal r As TDBGeometryRegion,
                            Optional ByVal TraceOrRegionChange As Boolean = False, Optional ByRef dsa As Boolean = False) As Boolean
        If r.OverridingFeatures.OverrideFibers AndAlso
                            r.OverridingFeatures.Fibers.ReinforceType = FibersTemplate.ReinforceTypeEnum.DalterenIntonacoArmato Then
            Dim D1, D2 As Single
            Dim mat As MasonryMaterial = Nothing
            ' D1 and D2 are read after this call, and the thresholds below compare them.
            mat = r.model.Elements.preview_MasonryMaterial(Nothing, mat, D1, D2, r)

            Dim msg As String = Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg068") &
                Chr(34) & r.OverridingFeatures.Fibers.Name & Chr(34) & Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg069")

            If mat IsNot Nothing Then
                Dim D1_D2str As String
                Dim D1str As String
                Dim D2str As String
                Dim D1_over_D2str As String
                Dim D2_over_D1str As String
                Dim Qstr As String
                Dim butt As MsgBoxStyle
                Dim att As MsgBoxStyle

                ' A direct edit uses OK/Cancel critical prompts that end with a question. A change
                ' of trace or region uses information-only messages prefixed by Comstr and no
                ' question, so Cancel cannot be returned in that mode.
                If Not TraceOrRegionChange Then
                    D1_D2str = Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_D1D2str")

                    D1str = Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_D1str")

                    D2str = Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_D2str")

                    D1_over_D2str = Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_D1_D2str")

                    D2_over_D1str = Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_D2_D1str")

                    Qstr = Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Qst")

                    butt = MsgBoxStyle.OkCancel + MsgBoxStyle.Critical
                    att = MsgBoxStyle.Information
                Else
                    Dim Comstr As String = Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Com")

                    D1_D2str = Comstr & Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_D1D2str2")

                    D1str = Comstr & Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_D1str2")

                    D2str = Comstr & Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_D2str2")

                    D1_over_D2str = Comstr & Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_D1_D2str2")

                    D2_over_D1str = Comstr & Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_D2_D1str2")

                    Qstr = ""

                    butt = MsgBoxStyle.Information
                    att = MsgBoxStyle.Information
                End If

                ' Nothing is shown when dsa is already True on entry. The thresholds are strict,
                ' so a value of exactly 0.6 triggers none of the three warnings. Example: D1 = 0.5
                ' and D2 = 0.8 show the D1str warning; then |0.5 - 0.8| / 0.8 = 0.375 is not below
                ' 0.1, so the D1_over_D2str message follows and True is returned.
                If Not dsa Then
                    If D1 < 0.6 And D2 < 0.6 Then
                        If ShowMsg(D1_D2str & msg & Qstr, butt,
                                    "3Dmacro", dsa, True, -1) = MsgBoxResult.Cancel Then Return False
                    End If
                    If D1 < 0.6 And D2 > 0.6 Then
                        If ShowMsg(D1str & msg & Qstr, butt,
                                   "3Dmacro", dsa, True, -1) = MsgBoxResult.Cancel Then Return False
                    End If
                    If D2 < 0.6 And D1 > 0.6 Then
                        If ShowMsg(D2str & msg & Qstr, butt,
                                   "3Dmacro", dsa, True, -1) = MsgBoxResult.Cancel Then Return False
                    End If
                    ' Values within 10% of D2 end the check with True and no comparison message.
                    If Math.Abs(D1 - D2) / D2 < 0.1 Then
                        Return True
                    End If
                    If D1 < D2 Then
                        ShowMsg(D1_over_D2str & msg, att, "3DMacro", dsa, True, -1)
                    Else
                        ShowMsg(D2_over_D1str & msg, att, "3DMacro", dsa, True, -1)
                    End If
                End If
            End If


        End If

        Return True

    End Function

End Class
