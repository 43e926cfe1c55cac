' Draws, hit-tests, snaps to and deletes frame elements in two views: a plan view in global x,y,
' and a wall elevation view in the wall's local reference system. Draw walks every frame of every
' wall and sends each one to DrawPB or DrawWB according to the pre-filter context. The same
' polygon builders feed both the renderers and the selection tests, so a frame is picked where it
' is drawn. For non-column frames, GetPointsInPB reads the four-corner band that
' SetFramePointsForDraw leaves in the shared points array, so that array must be filled just
' before it is read. Pen widths and marker sizes are divided by the scale factor so they stay the
' same size on screen.
Imports System.Drawing.Drawing2D
Imports _3DMCore
Imports BaseLyr
Imports ThemeManagementUI
Imports System.Linq

Public Class FrameOperations
    ''' <summary>
    ''' Four corners of the plan band for one frame, in the order ip1Max, ip2Max, ip2min, ip1min.
    ''' Each SetFramePointsForDraw call overwrites it, so it only holds the corners of the last
    ''' frame processed.
    ''' </summary>
    Private Shared points(3) As PointF
#Region "Drawing Functions"

    Public Shared Sub DrawColumn(ByVal gr As Graphics, ByVal fr As Frame, ByVal showAxes As Boolean, Optional ByVal Active As Boolean = True)


    End Sub
    ''' <summary>
    ''' Draws a frame's section at node 0, shifted by the plumbing offset, after rotating the
    ''' Graphics to match the section orientation. Any exception is shown in a message box instead
    ''' of being passed up.
    ''' </summary>
    Private Shared Sub draw_core(gr As Graphics, ByVal fr As Frame, showAxes As Boolean,
                                     ByVal PointBrush As SolidBrush, ByVal PointPen As Pen,
                                     Optional ByVal active As Boolean = True)
        Try
            If fr.Format Is Nothing Then Exit Sub
            Dim sec As Section = fr.Format.GetSection
            If sec Is Nothing Then Exit Sub

            Const UseTransformation As Boolean = True
            ' The transform is saved before rotating so it can be restored after drawing, keeping
            ' later drawing unaffected by this frame's rotation.
            Dim oldTransform As Drawing2D.Matrix = gr.Transform

            If UseTransformation Then
                Select Case fr.SectionOrientation
                    Case Frame.SectionOrientationEnum.Axis2
                        gr.RotateTransform(90)
                    Case Frame.SectionOrientationEnum.Axis3
                        ' A NaN or infinite bias angle is reset to 0 on the frame itself, so the
                        ' bad value does not reach RotateTransform now or on later draws.
                        If Single.IsNaN(fr.SectionBiasAngle) Or Single.IsInfinity(fr.SectionBiasAngle) Then
                            gr.RotateTransform(0)
                            fr.SectionBiasAngle = 0
                        Else
                            gr.RotateTransform(fr.SectionBiasAngle)
                        End If
                End Select
            End If
            Dim PointPenLF As Pen = PointPen
            Dim PointBrushLF As SolidBrush = PointBrush

            Dim deltaPlumbing As TDBPoint = sec.GetDeltaPlumbing(fr.Plumbing)
            sec.DrawSimple(gr, PointPenLF, PointBrushLF,
                           fr.Node(0).x - deltaPlumbing.x,
                           fr.Node(0).y - deltaPlumbing.y, 0, showAxes, 1)
            If UseTransformation Then gr.Transform = oldTransform
        Catch ex As Exception
            ShowMessage.ShowMsg(ex.ToString, MsgBoxStyle.OkOnly, "3DMacro")
        End Try
    End Sub
    ''' <summary>
    ''' Marks a highlighted column with a red square. T = 5 / scalefactor keeps the square about 10
    ''' pixels wide at any zoom; with scalefactor 2, T is 2.5 model units and the side is 5 units.
    ''' </summary>
    Public Shared Sub DrawInsertionPointColumn(ByVal gr As Graphics, ByVal fr As Frame, scalefactor As Single)
        If fr.Highlighted AndAlso fr.Column Then
            Dim T As Single = 5 / scalefactor
            Dim PointPenHL As New Pen(Color.CadetBlue)
            PointPenHL.Width = 1 / scalefactor
            gr.FillRectangle(New SolidBrush(Color.Red), fr.Node(0).x - T, fr.Node(0).y - T, 2 * T, 2 * T)
            gr.DrawRectangle(PointPenHL, fr.Node(0).x - T, fr.Node(0).y - T, 2 * T, 2 * T)
        End If
    End Sub
    Public Shared Sub DrawFrame(ByVal gr As Graphics, ByVal fr As Frame,
                                Optional ByVal AttachTypeNode0 As Frame.AttachType = Frame.AttachType.None,
                                Optional ByVal AttachTypeNode1 As Frame.AttachType = Frame.AttachType.None,
                                Optional ByVal OnlyAttaches As Boolean = False)
    End Sub
#End Region
#Region "Draw"
    ''' <summary>
    ''' In plan context, only frames at the given level are drawn. In bidim context, only frames
    ''' lying in ShowedWall are drawn, and only when ShowedWall.Id is nonzero. Frames without
    ''' GeometryFrame are skipped.
    ''' </summary>
    Friend Shared Sub Draw(gr As Graphics, model As Model, ShowedWall As Wall, ScaleFactor As Single, _
                           PreFilterContext As BaseLyr.BaseMain.PreFilterContextEnum, level As Single, showId As Boolean)
        For Each wall As Wall In model.Elements.Walls
            For Each f As Frame In wall.Elements.Frames
                If f.GeometryFrame IsNot Nothing Then
                    ' AndAlso binds tighter than OrElse, so this reads: (column and columns shown)
                    ' or (not column and beams shown).
                    If f.GeometryFrame.Column AndAlso model.ShowPilastri OrElse Not f.GeometryFrame.Column AndAlso model.ShowTravi Then
                        Select Case PreFilterContext
                            Case BaseLyr.BaseMain.PreFilterContextEnum.plan
                                If Not f.GeometryFrame.IsAtLevel(level) Then
                                    ' This skips to the next frame of the inner loop.
                                    Continue For
                                End If
                                DrawPB(gr, model, f, f.Highlighted, ScaleFactor)
                            Case BaseLyr.BaseMain.PreFilterContextEnum.bidim
                                If ShowedWall.Id <> 0 AndAlso FrameIsInPlane(model, f, ShowedWall) Then
                                    DrawWB(gr, model, ShowedWall, f, f.Highlighted, ScaleFactor, showId)
                                End If
                        End Select
                    End If
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Fills and outlines the plan polygon of a frame: yellow when selected or highlighted, light
    ''' gray otherwise.
    ''' </summary>
    Friend Shared Sub DrawPB(gr As Graphics, model As Model, f As Frame, highlighted As Boolean, ScaleFactor As Single)
        Dim points As New List(Of PointF)
        GetPointsInPB(f, points)
        ' Dividing by ScaleFactor keeps the outline about 1.5 pixels wide when the Graphics scales
        ' model units by ScaleFactor.
        Dim pnFr As New Pen(Brushes.Black, 1.5 / ScaleFactor)
        Dim pnL As New Pen(Brushes.Yellow, 3 / ScaleFactor)

        Dim brush As Brush
        If f.Selected Or highlighted Then
            brush = Brushes.Yellow
        Else
            brush = New SolidBrush(Color.LightGray)
        End If

        gr.FillPolygon(brush, points.ToArray)
        gr.DrawPolygon(pnFr, points.ToArray)
        points = Nothing
    End Sub

    ''' <summary>
    ''' Draws a frame as a 10-unit-wide band in the wall's local coordinates. The fill colour comes
    ''' from the frame type, or is magenta when the frame is selected or highlighted.
    ''' </summary>
    Friend Shared Sub DrawWB(gr As Graphics, model As Model, wall As Wall, f As Frame, highlighted As Boolean, ScaleFactor As Single, showId As Boolean)
        Dim points As New List(Of PointF)
        GetPointsInWB(f, wall, points)
        Dim pnFr As New Pen(Brushes.Black, 1.5 / ScaleFactor)
        Dim pnL As New Pen(Brushes.Yellow, 3 / ScaleFactor)

        Dim brush As Brush
        If f.Selected Or highlighted Then
            brush = Brushes.Magenta
        Else
            If f.Format IsNot Nothing Then
                ' Tie and unknown frame types share the 1D colour. A frame with no Format uses the
                ' 2D colour.
                Select Case f.Format.FrameType
                    Case FrameTemplate.FrameTypeEnum.Beam3D
                        brush = New SolidBrush(model.ColorFrame3D)
                    Case FrameTemplate.FrameTypeEnum.Beam2D
                        brush = New SolidBrush(model.ColorFrame2D)
                    Case FrameTemplate.FrameTypeEnum.column
                        brush = New SolidBrush(model.ColorFrameColumn)
                    Case FrameTemplate.FrameTypeEnum.Tie
                        brush = New SolidBrush(model.ColorFrame1D)
                    Case Else
                        brush = New SolidBrush(model.ColorFrame1D)

                End Select
            Else
                brush = New SolidBrush(model.ColorFrame2D)
            End If
        End If

        gr.FillPolygon(brush, points.ToArray)
        gr.DrawPolygon(pnFr, points.ToArray)
        ' The polygon is copied into a Vector2FCollection only so GCentre can find its centre,
        ' where the Id label is placed. The label size scales with the frame length (Len / 5).
        Dim ptsFP As New Vector2FCollection

        For Each p As PointF In points
            ptsFP.Add(p.X, p.Y)
        Next

        If showId Then ModelDrawer.DrawString(gr, f.Id.ToString, UtilBase.GCentre(ptsFP).x, UtilBase.GCentre(ptsFP).y, Brushes.Black, BaseMain.sfCenter, ScaleFactor, f.Len / 5)
        points = Nothing
    End Sub

    ''' <summary>
    ''' Tests whether point p, in wall-local coordinates, falls inside the frame's band in that
    ''' wall. On a hit it marks the frame highlighted and returns it through elementSelectable;
    ''' elementSelectable is Nothing on a miss.
    ''' </summary>
    Friend Shared Function FindElementsSelectable(f As Frame,
                                          wall As Wall,
                                          p As TDBPoint,
                                          ByRef elementSelectable As Object) As Boolean
        elementSelectable = Nothing
        Dim points As New List(Of PointF)
        GetPointsInWB(f, wall, points)

        If UtilBase.IsInterior(points.ToArray, p.GetAsPointF) Then
            f.Highlighted = True
            elementSelectable = f
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' For a column, this appends every vertex of every section region, mirrored through the origin
    ''' and placed at node 0 minus the plumbing offset, into one list. For other frames, it replaces
    ''' pts with a copy of the shared four-corner array. pts is ByRef because that branch assigns a
    ''' new list.
    ''' </summary>
    Private Shared Sub GetPointsInPB(fr As Frame, ByRef pts As List(Of PointF))
        If fr.Column Then

            Dim sec As Section = fr.Format.GetSection
            If sec IsNot Nothing Then
                Dim deltaPlumbing As TDBPoint = sec.GetDeltaPlumbing(fr.Plumbing)
                For Each R As SectionRegion In sec.Regions
                    For i As Integer = 0 To R.Points.Count - 1
                        pts.Add(New PointF(-R.Points.Vector2FCollection(i).x + fr.Node(0).x - deltaPlumbing.x, -R.Points.Vector2FCollection(i).y + fr.Node(0).y - deltaPlumbing.y))
                    Next
                Next
            End If

        Else
            SetFramePointsForDraw(fr)
            pts = points.ToList
        End If
    End Sub

    ''' <summary>
    ''' Builds a four-point band around the frame axis in wall-local coordinates. Computational
    ''' nodes are used when at least two exist; otherwise geometric nodes 0 and 1 are used.
    ''' </summary>
    Private Shared Sub GetPointsInWB(f As Frame, wall As Wall, ByRef pts As List(Of PointF))
        Dim p0 As New Vector3F
        Dim p1 As New Vector3F
        Dim delta As New Vector3F

        If f.ComputationalNode Is Nothing OrElse f.ComputationalNode.Count < 2 Then
            p0 = wall.GetReferenceSystem.ConvertFromGlobal(f.Node(0).GetAsVector3F)
            p1 = wall.GetReferenceSystem.ConvertFromGlobal(f.Node(1).GetAsVector3F)
        Else
            p0 = wall.GetReferenceSystem.ConvertFromGlobal(f.ComputationalNode(0).GetAsVector3F)
            p1 = wall.GetReferenceSystem.ConvertFromGlobal(f.ComputationalNode(1).GetAsVector3F)
        End If

        ' Crossing the unit axis direction with +z gives an in-plane perpendicular; scaling by
        ' -W/2 gives a half-width of 5. For example, p0=(0,0) and p1=(100,0) give delta=(0,5), so
        ' the corners are (0,5), (100,5), (100,-5), (0,-5).
        delta = p1.Subtracted(p0)
        delta.Normalize()
        delta = delta.CrossProduct(New Vector3F(0, 0, 1))
        Dim W As Single = 10
        delta.Multiply(-W / 2)

        pts.Add(New PointF(p0.x + delta.x, p0.y + delta.y))
        pts.Add(New PointF(p1.x + delta.x, p1.y + delta.y))
        pts.Add(New PointF(p1.x - delta.x, p1.y - delta.y))
        pts.Add(New PointF(p0.x - delta.x, p0.y - delta.y))

    End Sub
    ''' <summary>
    ''' Removes the frame from the given wall and from the wall the frame records as its own, which
    ''' may be a different wall. It then removes the meshes of its GeometryFrame that belong to this
    ''' frame's Id.
    ''' </summary>
    Friend Shared Sub Delete(Wall As Wall, fr As Frame)
        Wall.Elements.Frames.RemoveObj(fr)

        If fr.Wall IsNot Nothing Then fr.Wall.Elements.Frames.RemoveObj(fr)
        If fr.GeometryFrame IsNot Nothing AndAlso fr.GeometryFrame.Mesh.Count() > 0 Then
            ' Iterating backwards keeps the indices not yet visited valid while items are removed.
            For i As Integer = fr.GeometryFrame.Mesh.Count() - 1 To 0 Step -1
                Dim msh As TDBMeshFrame = fr.GeometryFrame.Mesh.TDBMeshFrameCollection(i)
                If msh.Frame.Id = fr.Id Then
                    fr.GeometryFrame.Mesh.RemoveObj(msh)
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Rectangle selection on the plan polygon. In intersect mode, any vertex inside the window
    ''' selects the frame. Otherwise, every vertex must be inside. An empty polygon therefore
    ''' returns False in intersect mode and True otherwise.
    ''' </summary>
    Friend Shared Function FindElementsSelectableInRectSelection(fr As Frame,
                                                    ptsWin() As PointF,
                                                    intersectMode As Boolean,
                                                    ByRef elementSelectable As Object) As Boolean
        Dim ret As Boolean = False
        elementSelectable = Nothing
        Dim points As New List(Of PointF)
        GetPointsInPB(fr, points)


        If intersectMode Then
            ret = False
            For Each p As PointF In points
                ret = ret OrElse UtilBase.IsInterior(ptsWin, p)
            Next
        Else
            ret = True
            For Each p As PointF In points
                ret = ret AndAlso UtilBase.IsInterior(ptsWin, p)
            Next
        End If

        elementSelectable = Nothing

        If ret Then
            elementSelectable = fr
        End If

        Return ret

    End Function

    ''' <summary>
    ''' Computes the plan band corners for a non-column frame into the shared points array. A frame
    ''' shorter than 0.0001 leaves the array unchanged.
    ''' </summary>
    Public Shared Sub SetFramePointsForDraw(fr As Frame)
        'Parametri giometrici
        Dim l1 As New TDBPoint(fr.Node(0).GetAsVector3F)
        Dim l2 As New TDBPoint(fr.Node(1).GetAsVector3F)
        Dim v As New TDBPoint(l2, l1)
        Dim length As Single = v.Abs

        If length < 0.0001 Then Exit Sub

        v.Normalize()
        Dim B As Single
        ' Width B comes from the section, or defaults to 20 when there is no format or section.
        If fr.Format Is Nothing OrElse fr.Format.Section Is Nothing Then
            B = 20
        Else
            B = fr.Format.Section.GetB
        End If
        Dim hmax As Single = B / 2
        Dim hmin As Single = -B / 2
        Dim ht As Single = 0
        Dim h0 As Single = 0
        ' Plumbing shifts the band off the axis. With B = 30, UpMid gives h0 = -15 so the band
        ' spans -30..0, DownMid spans 0..30, and any other value stays centred at -15..15.
        Select Case fr.Plumbing
            Case TDBDrawingTool.PlumbingType.UpMid
                h0 = -(B - ht) / 2
            Case TDBDrawingTool.PlumbingType.DownMid
                h0 = (B - ht) / 2
        End Select
        hmax += h0
        hmin += h0
        ' Adding vPerp scaled by hmax and hmin to both nodes gives the two long edges. The corner
        ' order below walks around the band so the polygon does not cross itself.
        Dim vPerp As New TDBPoint(v.Point.Perpendicular)

        Dim vmax As New TDBPoint(vPerp)
        vmax.MultiplyBy(hmax)
        Dim vmin As New TDBPoint(vPerp)
        vmin.MultiplyBy(hmin)
        Dim ip1Max As New TDBPoint(l1)
        ip1Max.Sum(vmax)
        Dim ip1min As New TDBPoint(l1)
        ip1min.Sum(vmin)

        Dim ip2Max As New TDBPoint(l2)
        ip2Max.Sum(vmax)
        Dim ip2min As New TDBPoint(l2)
        ip2min.Sum(vmin)

        Dim pcentral1 As New TDBPoint(0.5 * (ip1Max.x + ip1min.x),
                                      0.5 * (ip1Max.y + ip1min.y), , False)

        Dim pcentral2 As New TDBPoint(0.5 * (ip2Max.x + ip2min.x),
                                      0.5 * (ip2Max.y + ip2min.y), , False)

        points(0) = New PointF(ip1Max.x, ip1Max.y)
        points(1) = New PointF(ip2Max.x, ip2Max.y)
        points(2) = New PointF(ip2min.x, ip2min.y)
        points(3) = New PointF(ip1min.x, ip1min.y)

    End Sub

    ''' <summary>
    ''' Tries snaps in a fixed priority: node 0, node 1, midpoint, then nearest point on the
    ''' segment. Each is gated by its ModelDesigner.SnapSetting flag and the tolerance toll. On
    ''' endpoint and midpoint snaps, p is moved onto the snap point. On the near snap, p is left as
    ''' is, and a new SnapPoint carries the found point and both segment ends.
    ''' </summary>
    Public Shared Function FindSnap(f As Frame,
                                    ByRef wall As Wall,
                                    ByRef p As TDBPoint,
                                    ByVal toll As Single,
                                    ByRef snap As SnapPoint,
                                    PreFilterContext As BaseLyr.BaseMain.PreFilterContextEnum) As Boolean
        ' All points are flattened to the frame's MinZ, so distances compare only x and y (plan)
        ' or the wall-local in-plane coordinates (bidim).
        Dim level As Single = f.MinZ
        Dim pointnode As New Vector3F(p.x, p.y, level)
        Dim n0 As New Vector3F
        Dim n1 As New Vector3F

        If PreFilterContext = BaseLyr.BaseMain.PreFilterContextEnum.plan Then
            n0 = New Vector3F(f.Node(0).GetAsVector3F.x, f.Node(0).GetAsVector3F.y, level)
            n1 = New Vector3F(f.Node(1).GetAsVector3F.x, f.Node(1).GetAsVector3F.y, level)
        Else
            If wall IsNot Nothing Then
                n0 = wall.GetReferenceSystem().ConvertFromGlobal(f.Node(0).GetAsVector3F)
                n1 = wall.GetReferenceSystem().ConvertFromGlobal(f.Node(1).GetAsVector3F)
                n0.z = level
                n1.z = level
            End If
        End If

        If ModelDesigner.SnapSetting.EndPoint AndAlso (n0.Subtracted(pointnode)).Abs < toll Then
            p.Assign(n0.x, n0.y)
            snap.SetSnap(SnapTypeEnum.EndPoint, p)
            Return True
        Else
            ' In plan view a column is a single point, so only node 0 can snap. Other frames, and
            ' any frame in bidim, go on to the remaining checks.
            If (Not f.Column OrElse PreFilterContext = BaseLyr.BaseMain.PreFilterContextEnum.bidim) Then
                If ModelDesigner.SnapSetting.EndPoint AndAlso (n1.Subtracted(pointnode)).Abs < toll Then
                    p.Assign(n1.x, n1.y)
                    snap.SetSnap(SnapTypeEnum.EndPoint, p)
                    Return True
                Else

                    ' Example: n0=(0,0), n1=(100,0) gives mp=(50,0). A cursor at (52,1) with toll
                    ' 5 is about 48 or more from both ends but about 2.24 from mp, so it snaps to
                    ' the midpoint.
                    Dim mp As Vector3F = n0.SummedWith(n1).MultipliedBy(0.5)
                    If ModelDesigner.SnapSetting.MidlePoint AndAlso (mp.Subtracted(pointnode)).Abs < toll Then
                        p.Assign(mp.x, mp.y)
                        snap.SetSnap(SnapTypeEnum.MidlePoint, p)
                        Return True
                    Else
                        Dim inter As New Vector3F
                        If ModelDesigner.SnapSetting.NearOrIntersect AndAlso ModelOperations.IsNear(n0, n1, pointnode, inter, toll) Then
                            snap = New SnapPoint
                            snap.SetSnap(SnapTypeEnum.IntersectionPoint, New TDBPoint(inter), New TDBPoint(n0), New TDBPoint(n1))
                            Return True

                        End If
                    End If
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Draws the frame axis between nodes 0 and 1 about 4 pixels wide, in global x,y.
    ''' </summary>
    Public Shared Sub DrawPBFrameLine(gr As Graphics, fr As Frame, ScaleFactor As Single)
        Dim pnFr As New Pen(Brushes.Black, (4) / ScaleFactor)
        Dim n0 As Vector3F = fr.Node(0).GetAsVector3F
        Dim n1 As Vector3F = fr.Node(1).GetAsVector3F
        gr.DrawLine(pnFr, n0.x, n0.y, n1.x, n1.y)
    End Sub

    ''' <summary>
    ''' Delegates entirely to Frame.IsInWall.
    ''' </summary>
    Public Shared Function FrameIsInPlane(ByRef model As Model, ByRef frame As Frame, ByRef wall As Wall)
        Return frame.IsInWall(wall)
    End Function
    ''' <summary>
    ''' Returns True when there are fewer than two computational nodes, when either of the first two
    ''' is Nothing, or when any of their six coordinates is NaN.
    ''' </summary>
    Public Shared Function SomeComputationalNodeIsNaN(frame As Frame) As Boolean
        If frame.ComputationalNode.Count() < 2 Then Return True
        If (frame.ComputationalNode(0) Is Nothing) OrElse (frame.ComputationalNode(1) Is Nothing) Then Return True
        If Single.IsNaN(frame.ComputationalNode(0).x) _
        Or Single.IsNaN(frame.ComputationalNode(0).y) _
        Or Single.IsNaN(frame.ComputationalNode(0).z) _
        Or Single.IsNaN(frame.ComputationalNode(1).x) _
        Or Single.IsNaN(frame.ComputationalNode(1).y) _
        Or Single.IsNaN(frame.ComputationalNode(1).z) Then Return True
        Return False
    End Function
#End Region



End Class
