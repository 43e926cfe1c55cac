' Models one straight edge of a floor outline in the TDB plan and draws it. TDBEdge keeps the two
' end points inherited from its line base, gathers the snap points, mesh points, panels and beams
' attached to it, and chooses a pen from the parent by highlight, bold and wall-contact state
' before drawing. Slope m and intercept q give the line equation y = m x + q used for guide
' intersections, while the edge-to-edge case delegates to UtilBase.Intersection. DrawAmmors draws
' a zig-zag restraint marker beside the edge when the single plan line it lies on carries a
' matching floor item. TDBEdgeCollection is a typed list of edges.
Imports _3DM
Imports System.Drawing.Drawing2D
Imports System.Math
Imports lang3dm.Language
Imports BaseLyr

''' <summary>
''' Edge of a floor; its coordinates live in the TDBObjectLine base as p0 and p1.
''' </summary>
Public Class TDBEdge : Inherits TDBObjectLine
    Public Bold As Boolean = False
    ''' <summary>
    ''' Collections start empty rather than Nothing, so they can be counted or iterated right after
    ''' construction; HasDownloadElement reads four of them directly.
    ''' </summary>
    Public SnapPoints As New TDBSnapPointCollection
    Public BodyEdge As SimpleBodyEdge = Nothing
    Public IsOnPlanLines As New TDBPlanLineCollection
    Public MeshPoints As New TDBPointCollection
    Public PanelsUp As New TDBMeshLineCollection
    Public PanelsDown As New TDBMeshLineCollection
    Public PanelsDownFullLines As New TDBPlanLineCollection
    Public FloorBeams As New TDBGeometryFrameCollection
    Public FloorBeamsFullLines As New TDBPlanLineCollection
    ''' <summary>
    ''' Starts at 0 and is not changed anywhere in this class.
    ''' </summary>
    Public DownloadCoefficient As Single = 0
    ''' <summary>
    ''' Chooses the pen in Draw when the edge is not highlighted.
    ''' </summary>
    Public Enum EdgeContactType
        NoContact = 0
        UnloadedContact = 1
        LoadedContact = 2
    End Enum

    ''' <summary>
    ''' Only the x and y of the two points reach the base; the TDBPoint objects themselves are not
    ''' kept by this constructor.
    ''' </summary>
    Public Sub New(ByVal parent_ As TDB, ByVal p1_ As TDBPoint, ByVal p2_ As TDBPoint)
        MyBase.New(parent_, p1_.x, p1_.y, p2_.x, p2_.y)
    End Sub

    ''' <summary>
    ''' Highlight wins over contact: a highlighted edge uses the highlighted pen pair, bold or not,
    ''' whatever OnWall says. Otherwise NoContact picks the bold or normal pen and the two contact
    ''' values pick the on-wall pens regardless of Bold. Each branch calls Adopt before DrawLine
    ''' reads Me.Pen, passing PenScaleFactor through unchanged.
    ''' </summary>
    Public Sub Draw(ByVal gr As Graphics,
                    ByVal OnWall As EdgeContactType,
                    Optional ByVal PenScaleFactor As Single = -1)
        If Me.Highlighted Then
            If Bold Then
                Adopt(Me.Parent.EdgeHighlightedBoldPen, _
                      Me.Parent.EdgeHighlightedBoldPenRW, _
                      False, PenScaleFactor)
            Else
                Adopt(Me.Parent.EdgeHighlightedPen, _
                      Me.Parent.EdgeHighlightedPenRW, _
                      False, PenScaleFactor)

            End If
            gr.DrawLine(Me.Pen, CSng(Me.p0.x), CSng(Me.p0.y), CSng(Me.p1.x), CSng(Me.p1.y))
        Else
            Select Case OnWall
                Case TDBEdge.EdgeContactType.NoContact
                    If Bold Then
                        Adopt(Me.Parent.EdgeBoldPen, _
                              Me.Parent.EdgeBoldPenRW, _
                              False, PenScaleFactor)
                    Else
                        Adopt(Me.Parent.EdgeNormalPen, _
                              Me.Parent.EdgeNormalPenRW, _
                              False, PenScaleFactor)
                    End If
                Case TDBEdge.EdgeContactType.UnloadedContact
                    Adopt(Me.Parent.EdgeOnWallPen, _
                          Me.Parent.EdgeOnWallPenRW, _
                          False, PenScaleFactor)
                Case TDBEdge.EdgeContactType.LoadedContact
                    Adopt(Me.Parent.EdgeOnWallLoadedPen, _
                          Me.Parent.EdgeOnWallLoadedPenRW, _
                          False, PenScaleFactor)
            End Select
            gr.DrawLine(Me.Pen, CSng(Me.p0.x), CSng(Me.p0.y), CSng(Me.p1.x), CSng(Me.p1.y))
        End If
    End Sub

    Public Function dx() As Single
        Return Me.p1.x - Me.p0.x
    End Function

    Public Function dy() As Single
        Return Me.p1.y - Me.p0.y
    End Function

    ''' <summary>
    ''' Slope dy/dx; for a vertical edge dx is 0 and Single division gives infinity, or NaN when
    ''' both ends coincide, rather than an exception.
    ''' </summary>
    Public Function m() As Single
        Return dy() / dx()
    End Function

    ''' <summary>
    ''' Intercept of y = m x + q, derived from the two end points. Example: p0 = (0,2), p1 = (4,10)
    ''' gives dx 4, m 2 and q = (4*2 - 0*10)/4 = 2. Vertical edges return 0, since they have no
    ''' intercept.
    ''' </summary>
    Public Function q() As Single
        If dx() = 0 Then Return 0
        Return (Me.p1.x * Me.p0.y - Me.p0.x * Me.p1.y) / dx()
    End Function

    'ritorna il punto di intersezione tra questo spigolo e un'altro
    Public Function CheckIntersection(ByVal e As TDBEdge) As TDBSnapPoint
        ' Outofrange is set by UtilBase.Intersection; a missing point and an out-of-range one both
        ' mean no snap point. The new snap point records the other edge e.
        Dim Outofrange As Boolean
        Dim p As Vector2F = UtilBase.Intersection(Me.p0.Point, Me.p1.Point, e.p0.Point, e.p1.Point, Outofrange)
        If p Is Nothing Or Outofrange Then
            Return Nothing
        Else
            Return New TDBSnapPoint(Me.Parent, p.x, p.y, TDBSnapPoint.SnapPointTypes.Intersection, e)
        End If
    End Function

    'ritorna il punto di intersezione tra questo spigolo e una guida
    Public Function CheckIntersection(ByVal g As TDBGuideLine) As TDBSnapPoint
        ' Comparisons are strict, so a crossing exactly at an end point returns Nothing. In each
        ' condition And binds tighter than Or, giving (between p0 and p1) Or (between p1 and p0).
        Dim newx As Single
        Dim newy As Single

        If g.Horizontal Then
            ' A horizontal edge is parallel to a horizontal guide. A vertical edge has an infinite
            ' or NaN slope, which is not 0, so it goes on to the dx = 0 branch and meets the guide
            ' at x = p0.X.
            If Me.m() = 0 Then
                Return Nothing
            Else
                If Me.dx() = 0 Then
                    newx = Me.p0.X
                    newy = g.Position
                    If newy < Me.p1.Y And newy > Me.p0.Y Or
                        newy < Me.p0.Y And newy > Me.p1.Y Then
                        Return New TDBSnapPoint(Me.Parent, newx, newy, TDBSnapPoint.SnapPointTypes.Intersection, Me)
                    End If
                Else
                    ' Solves y = m x + q for x. With the example edge above and a guide at y 6: x
                    ' = (6 - 2)/2 = 2, which lies between 0 and 4, so the snap point is (2, 6).
                    newx = (g.Position - Me.q) / Me.m
                    If newx < Me.p1.X And newx > Me.p0.X Or
                        newx < Me.p0.X And newx > Me.p1.X Then
                        newy = g.Position
                        Return New TDBSnapPoint(Me.Parent, newx, newy, TDBSnapPoint.SnapPointTypes.Intersection, Me)
                    End If
                End If
                Return Nothing
            End If
        Else
            ' Vertical guide: a vertical edge is parallel to it and is never reported as
            ' intersecting.
            If Me.dx = 0 Then
                Return Nothing
            Else
                If Me.dy = 0 Then
                    newy = Me.p0.Y
                    newx = g.Position
                    If newx < Me.p1.X And newx > Me.p0.X Or
                        newx < Me.p0.X And newx > Me.p1.X Then
                        Return New TDBSnapPoint(Me.Parent, newx, newy, TDBSnapPoint.SnapPointTypes.Intersection, Me)
                    End If
                Else
                    ' Evaluates the line at the guide's x. Example edge, guide at x 1: y = 2*1 + 2
                    ' = 4, between 2 and 10, so the snap point is (1, 4).
                    newy = Me.m * g.Position + Me.q
                    If newy < Me.p1.Y And newy > Me.p0.Y Or
                        newy < Me.p0.Y And newy > Me.p1.Y Then
                        newx = g.Position
                        Return New TDBSnapPoint(Me.Parent, newx, newy, TDBSnapPoint.SnapPointTypes.Intersection, Me)
                    End If
                End If

                Return Nothing
            End If
        End If
    End Function

    Public Function Len() As Single
        Return DistanceBetween(Me.p0.Point, Me.p1.Point)
    End Function

    ''' <summary>
    ''' Average of the ends, with z 0; the point is newly built, so changing it does not move the
    ''' edge.
    ''' </summary>
    Public Function MidPoint() As TDBPoint
        Return New TDBPoint(CSng(0.5 * (Me.p0.x + Me.p1.x)), _
                 CSng(0.5 * (Me.p0.y + Me.p1.y)), 0, False)
    End Function

    ''' <summary>
    ''' True when any floor beam or downward panel is attached, either as geometry or as full plan
    ''' lines.
    ''' </summary>
    Public Function HasDownloadElement() As Boolean
        If Me.FloorBeams.Count() > 0 Then
            Return True
        ElseIf Me.FloorBeamsFullLines.Count > 0 Then
            Return True
        ElseIf Me.PanelsDown.Count() > 0 Then
            Return True
        ElseIf Me.PanelsDownFullLines.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Default tol 0 requires exact equality. Example: tol 0.5 with x values 3 and 3.4 counts as
    ''' vertical.
    ''' </summary>
    Public Function IsVertical(Optional ByVal tol As Single = 0) As Boolean
        If Abs(Me.p0.x - Me.p1.x) <= tol Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Function IsHorizontal(Optional ByVal tol As Single = 0) As Boolean
        If Abs(Me.p0.y - Me.p1.y) <= tol Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Both ends must lie on pl within a tolerance of 0.1, checked separately for each point.
    ''' </summary>
    Public Overloads Function IsOn(ByVal pl As TDBPlanLine) As Boolean
        If Me.p0.IsOn(pl, 0.1) And Me.p1.IsOn(pl, 0.1) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Builds p0, then each mesh point in stored order, then p1, each with its formatted data value
    ''' and a Model_Msg label, separated by commas and ending with a period.
    ''' </summary>
    Public Function EdgeString() As String
        Dim s As String
        s = Me.p0.GetAsString & model.Model_Msg(20) & UtilBase.FormatStd(Me.p0.data) & ", "
        For i = 0 To MeshPoints.Count - 1

            s = s & Me.MeshPoints(i).GetAsString & model.Model_Msg(21) & _
                    UtilBase.FormatStd(Me.MeshPoints(i).data) & ", "
        Next
        s = s & Me.p1.GetAsString & model.Model_Msg(22) & UtilBase.FormatStd(Me.p1.data) & "."
        Return s
    End Function


    ''' <summary>
    ''' Draws at most one restraint marker: only when the edge lies on exactly one plan line, and
    ''' only for the first floor item whose Floor is this floor and whose Edge index refers to this
    ''' very edge object.
    ''' </summary>
    Public Sub DrawAmmors(gr As Drawing.Graphics, Floor As TDBFloor)
        Try
            If Me.IsOnPlanLines Is Nothing Then Return
            If Me.IsOnPlanLines.Count <> 1 Then Return
            If Me.IsOnPlanLines(0) Is Nothing Then Return
            If Me.IsOnPlanLines(0).FloorAmmors Is Nothing Then Return

            Dim Ammor As TDBFloorOutOfPlaneItem
            Dim f As TDBFloorOutOfPlaneItem.RestraintEnum
            Dim Side As TDBFloorOutOfPlaneItem.RestraintSideEnum
            For Each Ammor In Me.IsOnPlanLines(0).FloorAmmors
                If Ammor.Floor Is Floor Then

                    ' Bounds check before indexing Floor.Edges with the stored index; the Is test
                    ' then compares object identity, not geometry.
                    If Floor.Edges.Count > Ammor.Edge Then
                        If Floor.Edges(Ammor.Edge) Is Me Then
                            ' Auto items compute their restraint through GetAutoRestraint, passing
                            ' Side; others use the stored RestraintType. Values other than Rigid
                            ' and Friction draw nothing.
                            If Ammor.AutoRestraint Then
                                f = Ammor.GetAutoRestraint(Side)
                            Else
                                f = Ammor.RestraintType
                            End If

                            Select Case f
                                Case TDBFloorOutOfPlaneItem.RestraintEnum.Rigid
                                    Adopt(Floor.ParentPlan.FloorAmmorsFixed, Floor.ParentPlan.FloorAmmorsFixedRW, False)

                                    ' The perpendicular unit vector is flipped whenever it
                                    ' projects positively on vp, the vector built from p0 and the
                                    ' floor centre, so the 35-unit offset falls on the side
                                    ' opposite to vp's direction. The zig-zag then runs parallel
                                    ' to the edge between the two shifted ends.
                                    Dim nvector As TDBPoint
                                    Dim versor As TDBPoint
                                    nvector = New TDBPoint(Me.p1, Me.p0)
                                    nvector.Normalize()
                                    versor = New TDBPoint(nvector.Point.Perpendicular)
                                    Dim vp As New TDBPoint(Me.p0, Floor.GCentre)
                                    If vp.ScalarProduct(versor) > 0 Then versor.MultiplyBy(-1)
                                    Dim disp As Single = 35

                                    Dim ps As TDBPoint = New TDBPoint(Me.p0.x + disp * versor.x, Me.p0.y + disp * versor.y, 0)
                                    Dim pe As TDBPoint = New TDBPoint(Me.p1.x + disp * versor.x, Me.p1.y + disp * versor.y, 0)
                                    DrawZigZag(gr, Me.Pen, ps.Point, pe.Point, 10)

                                ' Friction repeats the Rigid construction; only the pen pair
                                ' passed to Adopt differs.
                                Case TDBFloorOutOfPlaneItem.RestraintEnum.Friction
                                    Adopt(Floor.ParentPlan.FloorAmmorsFriction, Floor.ParentPlan.FloorAmmorsFrictionRW, False)

                                    Dim nvector As TDBPoint
                                    Dim versor As TDBPoint
                                    nvector = New TDBPoint(Me.p1, Me.p0)
                                    nvector.Normalize()
                                    versor = New TDBPoint(nvector.Point.Perpendicular)
                                    Dim vp As New TDBPoint(Me.p0, Floor.GCentre)
                                    If vp.ScalarProduct(versor) > 0 Then versor.MultiplyBy(-1)
                                    Dim disp As Single = 35

                                    Dim ps As TDBPoint = New TDBPoint(Me.p0.x + disp * versor.x, Me.p0.y + disp * versor.y, 0)
                                    Dim pe As TDBPoint = New TDBPoint(Me.p1.x + disp * versor.x, Me.p1.y + disp * versor.y, 0)
                                    ' Same geometry as Rigid, but with its own pen.
                                    DrawZigZag(gr, Me.Pen, ps.Point, pe.Point, 10)

                            End Select
                            ' Stops after the first matching item, so an edge gets a single marker
                            ' even if several items refer to it.
                            Exit For
                        End If
                    End If
                End If
            Next


        Catch ex As Exception
            ' Any exception while drawing is logged at Info level and not rethrown, so it does not
            ' reach the caller.
            Logger.Log(ex, "", DebugLevel.Info)
        End Try


    End Sub
End Class

''' <summary>
''' Typed wrapper over CollectionBase for edges; Remove with a bad index shows a localized message
''' instead of throwing.
''' </summary>
Public Class TDBEdgeCollection : Inherits CollectionBase
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub Add(ByVal TDBEdge As TDBEdge)
        List.Add(TDBEdge)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(GetFromDictionary("TDBEdgeCollection", "TDBEdgeCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As TDBEdge
        Get
            Return CType(List(index), TDBEdge)
        End Get
    End Property

    ''' <summary>
    ''' Indexed get/set alias of Item; the setter replaces the edge at that position in place.
    ''' </summary>
    Public Property TDBSnapPointCollection(ByVal index As Integer) As TDBEdge
        Get
            Return Me.Item(index)
        End Get
        Set(ByVal Value As TDBEdge)
            List(index) = Value
        End Set
    End Property

End Class
