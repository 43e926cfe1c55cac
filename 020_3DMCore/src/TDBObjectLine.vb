' Models a straight 2D segment between endpoints p0 and p1 that can be drawn on a plan and carried
' into and out of a wall's coordinate system, with an optional 3D copy kept in V0 and V1. The line
' class holds the geometry queries: hit testing, intersections, projections, extents and
' orientation checks. It also provides the conversions that move the endpoints between plan, wall
' and global coordinates. The collection class holds these lines and uses each line's Level and
' Ignore fields to hand them out one at a time: GetLowest walks them in ascending Level, GetSame
' matches an exact Level, and Reset clears the Ignore marks. The collection also tracks selection
' and checks whether the lines form a closed outline.
Imports BaseLyr
Imports Res3dm
Imports lang3dm
Imports ThemeManagementUI

Public Class TDBObjectLine
    Inherits TDBObject
    ''' <summary>
    ''' shift is subtracted from the query point in IsOn before the hit test, so a cursor offset is
    ''' undone when the line is picked.
    ''' </summary>
    Public p0 As TDBPoint, p1 As TDBPoint, shift As TDBPoint 'this allows to shift the cursor in order to give more precision when inserting lines on the Plan
    ''' <summary>
    ''' Level is the key GetLowest and GetSame read on the collection; Ignore is the mark they set
    ''' so a line is handed out only once until Reset.
    ''' </summary>
    Public Level As Single, EffectiveLevel As Single
    Public Ignore As Boolean
    Public PBWall As PBWall 'used within GetPerimeters
    Public WallToCreate As Integer 'used within GetPerimeters
    ''' <summary>
    ''' V0 and V1 are Nothing until ConvertToGlobal or SetGlobalPoint fills them; once V0 is set,
    ''' IsHorizontal and IsVertical test these 3D points instead of p0 and p1.
    ''' </summary>
    Public V0 As Vector3F, V1 As Vector3F 'these points are a more precise version of p0 and p1
    Public Enum LinePointSpecification
        p0 = 0
        p1 = 1
        both = -1
    End Enum
    Sub New(parent_ As TDB, x0 As Single, y0 As Single, x1 As Single, y1 As Single)
        MyBase.New(parent_)
        p0 = New TDBPoint(x0, y0)
        p1 = New TDBPoint(x1, y1)
        Selected = False
        Highlighted = False
        shift = New TDBPoint(0.0, 0.0)
    End Sub
    Sub New(m As Model, x0 As Single, y0 As Single, x1 As Single, y1 As Single)
        MyBase.New(m)
        p0 = New TDBPoint(x0, y0)
        p1 = New TDBPoint(x1, y1)
        Selected = False
        Highlighted = False
        shift = New TDBPoint(0.0, 0.0)
    End Sub
    ''' <summary>
    ''' p0 and p1 stay Nothing here, so SetFrom or the caller must assign them before any geometry
    ''' method runs.
    ''' </summary>
    Sub New(model_ As Model)
        MyBase.New(model_)
        shift = New TDBPoint(0.0, 0.0)
    End Sub
    Public Overrides Function Type() As TDBObject.TDBObjectType
        Return TDBObject.TDBObjectType.ObjectLine
    End Function
    ''' <summary>
    ''' When tol is negative it becomes 10 divided by the view scale factor, so the pick width is
    ''' fixed on screen; a scale factor of 2 gives a tolerance of 5 plan units. Only an alignment
    ''' result of 1 counts as a hit. Any exception is logged, and the function then ends without a
    ''' Return, so it yields False.
    ''' </summary>
    Public Overridable Function IsOn(p As TDBPoint, Optional tol As Single = -1, Optional tdbwall As Object = Nothing) As Boolean
        Dim s As String = ""
        Try
            ' Parent is taken from tdbwall only when it is unset, because the default tolerance
            ' needs Parent.PictureBox.
            If Parent Is Nothing Then Parent = tdbwall
            If tol < 0 Then tol = 10 / Parent.PictureBox.View.ScaleFactor
            If UtilBase.IsAlignedWith(New TDBPoint(p.x - shift.x, p.y - shift.y).Point, p0.Point, p1.Point, tol) = 1 Then Return True

            Return False 'p is not on the cluster
        Catch ex As Exception
            Logger.Log(ex, "", DebugLevel.Level2, False)
            If p Is Nothing Then s = Language.GetFromDictionary("TDBObjectLine", "TDBObjectLine_Msg001")
            If tdbwall Is Nothing Then s = Language.GetFromDictionary("TDBObjectLine", "TDBObjectLine_Msg002") 'It's not ok, Parent has not been assigned yet!
            If shift Is Nothing Then s += Language.GetFromDictionary("TDBObjectLine", "TDBObjectLine_Msg003")
        End Try
    End Function
    ''' <summary>
    ''' True only when both of this line's endpoints lie on l, so this line must fall within l. On
    ''' an exception it logs and yields False.
    ''' </summary>
    Public Function IsOn(l As TDBPlanLine, Optional tol As Single = -1) As Boolean
        Try
            If p0.IsOn(l, tol) And p1.IsOn(l, tol) Then Return True
            Return False 'p is not on the cluster
        Catch ex As Exception
            Logger.Log(ex, "", DebugLevel.Level2, False)
            Dim s = ""
            If l Is Nothing Then s = Language.GetFromDictionary("TDBObjectLine", "TDBObjectLine_Msg004")
        End Try
    End Function
    ''' <summary>
    ''' Matches in either direction: p0 to l.p0 with p1 to l.p1, or the two ends crossed. If neither
    ''' pair coincides, the function ends without a Return and yields False.
    ''' </summary>
    Public Function CorrespondsWith(l As TDBPlanLine, Optional tol As Single = -1) As Boolean
        If p0.Point.IsCoincidentWith(l.p0.Point, tol) And p1.Point.IsCoincidentWith(l.p1.Point, tol) Then
            Return True
        ElseIf p1.Point.IsCoincidentWith(l.p0.Point, tol) And p0.Point.IsCoincidentWith(l.p1.Point, tol) Then
            Return True
        End If
    End Function
    Public Function Intersects(s1 As TDBPoint, s2 As TDBPoint) As TDBPoint
        Dim res As Boolean
        Intersects = UtilModel.SafeTDBPoint(UtilBase.Intersection(p0.Point, p1.Point, s1.Point, s2.Point, res))
    End Function
    ''' <summary>
    ''' Unlike the other overloads, this one returns Nothing directly when UtilBase gives no
    ''' intersection vector, instead of passing the result through SafeTDBPoint.
    ''' </summary>
    Public Function Intersects(l As TDBObjectLine) As TDBPoint
        Dim res As Boolean
        Dim v As Vector2F = UtilBase.Intersection(p0.Point, p1.Point, l.p0.Point, l.p1.Point, res)
        If v Is Nothing Then Return Nothing
        Return New TDBPoint(v)
    End Function
    ''' <summary>
    ''' Undefined is passed by reference to UtilBase.Intersection, so the caller reads back the flag
    ''' that the helper sets.
    ''' </summary>
    Public Function Intersects(l As TDBObjectLine, ByRef Undefined As Boolean) As TDBPoint
        Return UtilModel.SafeTDBPoint(UtilBase.Intersection(p0.Point, p1.Point, l.p0.Point, l.p1.Point, Undefined))
    End Function
    Public Function IntersectsEx(s1 As TDBPoint, s2 As TDBPoint) As TDBPoint
        IntersectsEx = UtilModel.SafeTDBPoint(UtilBase.IntersectionEx(p0.Point, p1.Point, s1.Point, s2.Point))
    End Function
    Public Function IntersectsEx(l As TDBObjectLine) As TDBPoint
        Return UtilModel.SafeTDBPoint(UtilBase.IntersectionEx(p0.Point, p1.Point, l.p0.Point, l.p1.Point))
    End Function
    Public Function IntersectionCase(l As TDBObjectLine, ByRef IntCase As UtilBase.IntersectionCaseEnum) As TDBPoint
        Return UtilModel.SafeTDBPoint(UtilBase.IntersectionCase(p0.Point, p1.Point, l.p0.Point, l.p1.Point, IntCase))
    End Function
    ''' <summary>
    ''' This is the reverse of IsOn(TDBPlanLine): l is asked whether it contains both of this line's
    ''' endpoints.
    ''' </summary>
    Public Function IsIncludedIn(l As TDBObjectLine, Optional tol As Single = -1) As Boolean
        If l.IsOn(p0, tol) And l.IsOn(p1, tol) Then Return True
        Return False
    End Function
    ''' <summary>
    ''' The comparisons are strict, so a guideline passing exactly through an endpoint, or a line
    ''' parallel to the guide, yields Nothing. For p0=(0,0), p1=(10,20) and a horizontal guide at 5,
    ''' x = 0 + 10*(5-0)/20 = 2.5, giving (2.5, 5).
    ''' </summary>
    Public Function Intersects(gl As TDBGuideLine) As TDBPoint

        ' The same interpolation formula serves both endpoint orders; the branch only decides
        ' whether the guide lies strictly between the two y values.
        If gl.Horizontal Then
            If p0.y = p1.y Then Return Nothing
            If p0.y < p1.y Then
                If p0.y < gl.Position And p1.y > gl.Position Then
                    Intersects = New TDBPoint(p0.x + (p1.x - p0.x) * (gl.Position - p0.y) / (p1.y - p0.y), gl.Position)
                End If
            Else
                If p1.y < gl.Position And p0.y > gl.Position Then
                    Intersects = New TDBPoint(p0.x + (p1.x - p0.x) * (gl.Position - p0.y) / (p1.y - p0.y), gl.Position)
                End If
            End If
        Else
            If p0.x = p1.x Then Return Nothing
            If p0.x < p1.x Then
                If p0.x < gl.Position And p1.x > gl.Position Then
                    Intersects = New TDBPoint(gl.Position, p0.y + (p1.y - p0.y) * (gl.Position - p0.x) / (p1.x - p0.x))
                End If
            Else
                If p1.x < gl.Position And p0.x > gl.Position Then
                    Intersects = New TDBPoint(gl.Position, p0.y + (p1.y - p0.y) * (gl.Position - p0.x) / (p1.x - p0.x))
                End If
            End If
        End If

    End Function
    ''' <summary>
    ''' Any superposition code other than NF counts as overlap, which includes partial as well as
    ''' full overlap, with a tolerance of 0.01.
    ''' </summary>
    Public Function Overlap(l As TDBPlanLine) As Boolean
        If UtilModel.LineSegmentSuperposition(l, p0, p1, 0.01) = UtilBase.LinesSuperpositionCode.NF Then
            Overlap = False
        Else
            Overlap = True
        End If
    End Function
    Function GetLength() As Single
        GetLength = UtilBase.DistanceBetween(p0.Point, p1.Point)
    End Function
    Public Function GetPerpTo(p As TDBPoint) As Vector2F
        Dim q As TDBPoint = New TDBPoint(p1, p0)
        Dim v As TDBPoint = New TDBPoint()
        v.Point.SetPerp(q.Point)
        GetPerpTo = p.Point.Summed(v.Point)
    End Function
    ''' <summary>
    ''' The vector is built from the unit direction, so it has unit length; on a zero-length line
    ''' its components come out as NaN.
    ''' </summary>
    Public Function GetPerp() As Vector2F
        Dim q As Vector2F
        q = GetVersor()
        Dim v As New Vector2F
        v.SetPerp(q)
        Return v
    End Function
    ''' <summary>
    ''' Both endpoints' y must lie within 0.01 of level, so the line must be horizontal at that
    ''' height.
    ''' </summary>
    Public Function IsAtLevel(level As Single) As Boolean
        Dim EPS As Single = 0.01
        If Math.Abs(p0.y - level) < EPS And Math.Abs(p1.y - level) < EPS Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' The argument order sets the direction: (plan, surface) converts into wall coordinates and
    ''' (surface, plan) converts back. Both endpoints are converted before either is written, so the
    ''' second conversion still sees the original p0.
    ''' </summary>
    Public Sub Convert(plan As TDBPlan, w As Surface)
        Dim pp0 As TDBPoint = plan.ConvertToWB(p0, w)
        Dim pp1 As TDBPoint = plan.ConvertToWB(p1, w)
        p0.Assign(pp0)
        p1.Assign(pp1)
    End Sub
    Public Sub Convert(plan As TDBPlan, trace_ As Trace, w As Surface)
        Dim pp0 As TDBPoint = plan.ConvertToWB(p0, trace_, w)
        Dim pp1 As TDBPoint = plan.ConvertToWB(p1, trace_, w)
        p0.Assign(pp0)
        p1.Assign(pp1)
    End Sub
    ''' <summary>
    ''' For a tympanum trace the endpoints are converted as usual, and then their y values are
    ''' replaced by the tympanum line's p0.y and p2.y. Any other trace falls back to the plain trace
    ''' conversion.
    ''' </summary>
    Public Sub ConvertTy(plan As TDBPlan, trace_ As Trace, w As Surface)
        If trace_.IsTympanum Then
            Dim pp0 As TDBPoint = plan.ConvertToWB(p0, trace_, w)
            Dim pp1 As TDBPoint = plan.ConvertToWB(p1, trace_, w)
            pp0.y = trace_.TympanumLine.p0.y
            pp1.y = trace_.TympanumLine.p2.y
            p0.Assign(pp0)
            p1.Assign(pp1)
        Else
            Convert(plan, trace_, w)
        End If
    End Sub
    Public Sub Convert(w As Surface, plan As TDBPlan)
        Dim pp0 As TDBPoint = plan.ConvertFromWB(p0, w)
        Dim pp1 As TDBPoint = plan.ConvertFromWB(p1, w)
        p0.Assign(pp0)
        p1.Assign(pp1)
    End Sub
    Public Sub Convert(w As Surface, trace_ As Trace, plan As TDBPlan)
        Dim pp0 As TDBPoint = plan.ConvertFromWB(p0, trace_, w)
        Dim pp1 As TDBPoint = plan.ConvertFromWB(p1, trace_, w)
        p0.Assign(pp0)
        p1.Assign(pp1)
    End Sub
    ''' <summary>
    ''' Divides the direction vector by its length. A zero-length line divides by zero, and because
    ''' this is Single arithmetic the result is NaN, not an exception.
    ''' </summary>
    Public Function GetVersor() As Vector2F
        Dim q As Vector2F
        q = GetVector
        Dim m As Single = Math.Sqrt(Math.Pow(q.x, 2) + Math.Pow(q.y, 2))
        q.x /= m
        q.y /= m
        Return q
    End Function
    Public Function GetVector() As Vector2F
        Return New Vector2F(p1.x - p0.x, p1.y - p0.y)
    End Function
    Public Overrides Sub CopyPointsTo(pc As TDBPointCollection)
        pc.Add(New TDBPoint(p0))
        pc.Add(New TDBPoint(p1))
    End Sub
    ''' <summary>
    ''' Error 200 raises a runtime error unless exactly two points are supplied. New TDBPoint
    ''' objects replace the old endpoints instead of updating them.
    ''' </summary>
    Public Overrides Sub SetFrom(pc As Vector2FCollection)
        If pc.Count <> 2 Then Error 200
        p0 = New TDBPoint(pc.Vector2FCollection(0))
        p1 = New TDBPoint(pc.Vector2FCollection(1))
    End Sub
    ''' <summary>
    ''' Negates x, which mirrors the line about the vertical axis x=0. MirrorH and reflect both
    ''' negate y.
    ''' </summary>
    Public Sub MirrorV()
        p0.x = -p0.x
        p1.x = -p1.x
    End Sub
    Public Sub MirrorH()
        p0.y = -p0.y
        p1.y = -p1.y
    End Sub
    ''' <summary>
    ''' Without global points it compares the y values of p0 and p1. With global points it compares
    ''' only the z difference, so height in 3D is what decides. The default tolerance of 0 requires
    ''' exact equality.
    ''' </summary>
    Public Function IsHorizontal(Optional tol As Single = 0) As Boolean
        If V0 Is Nothing Then
            If Math.Abs(p0.y - p1.y) <= tol Then
                Return True
            Else
                Return False
            End If
        Else
            If Math.Abs(V0.Subtracted(V1).z) <= tol Then
                Return True
            Else
                Return False
            End If
        End If
    End Function
    ''' <summary>
    ''' With global points it uses the length of the horizontal (x,y) part of V0-V1, so the line
    ''' counts as vertical when its ends differ only in z.
    ''' </summary>
    Public Function IsVertical(Optional tol As Single = 0.01) As Boolean
        If V0 Is Nothing Then
            If Math.Abs(p0.x - p1.x) <= tol Then
                Return True
            Else
                Return False
            End If
        Else
            If V0.Subtracted(V1).GetAsVector2F.Abs() <= tol Then
                Return True
            Else
                Return False
            End If
        End If
    End Function
    ''' <summary>
    ''' On a tie, MaxX through MinY all return p1's value. LeftPoint and its siblings likewise
    ''' return p1 for a tie, so on a vertical line LeftPoint and RightPoint are both p1.
    ''' </summary>
    Public Function MaxX() As Single
        If p0.x > p1.x Then
            MaxX = p0.x
        Else
            MaxX = p1.x
        End If
    End Function
    Public Function MaxY() As Single
        If p0.y > p1.y Then
            MaxY = p0.y
        Else
            MaxY = p1.y
        End If
    End Function
    Public Function MinX() As Single
        If p0.x < p1.x Then
            MinX = p0.x
        Else
            MinX = p1.x
        End If
    End Function
    Public Function MinY() As Single
        If p0.y < p1.y Then
            MinY = p0.y
        Else
            MinY = p1.y
        End If
    End Function
    ''' <summary>
    ''' Returns the endpoint object itself, so a change made through the result moves this line.
    ''' </summary>
    Public Function LeftPoint() As TDBPoint
        If p0.x < p1.x Then
            LeftPoint = p0
        Else
            LeftPoint = p1
        End If
    End Function
    Public Function RightPoint() As TDBPoint
        If p0.x > p1.x Then
            RightPoint = p0
        Else
            RightPoint = p1
        End If
    End Function
    Public Function DownPoint() As TDBPoint
        If p0.y < p1.y Then
            DownPoint = p0
        Else
            DownPoint = p1
        End If
    End Function
    Public Function UpPoint() As TDBPoint
        If p0.y > p1.y Then
            UpPoint = p0
        Else
            UpPoint = p1
        End If
    End Function
    ''' <summary>
    ''' Lifts each 2D endpoint to z=0 in the wall's reference system. ConvertFromGlobal reads V0 and
    ''' V1, so this or SetGlobalPoint must run first.
    ''' </summary>
    Public Overloads Sub ConvertToGlobal(Wall As Surface)
        V0 = Wall.GetReferenceSystem.ConvertToGlobal(New Vector3F(p0.x, p0.y, 0))
        V1 = Wall.GetReferenceSystem.ConvertToGlobal(New Vector3F(p1.x, p1.y, 0))
    End Sub
    ''' <summary>
    ''' Drops the local z that the reference system returns; only x and y are written back into the
    ''' existing endpoints.
    ''' </summary>
    Public Overloads Sub ConvertFromGlobal(wall As Surface)
        Dim xyz0 As Vector3F, xyz1 As Vector3F
        xyz0 = wall.GetReferenceSystem.ConvertFromGlobal(V0)
        xyz1 = wall.GetReferenceSystem.ConvertFromGlobal(V1)
        p0.x = xyz0.x
        p0.y = xyz0.y
        p1.x = xyz1.x
        p1.y = xyz1.y
    End Sub
    Public Sub reflect() 'inverte y
        p0.y = -p0.y
        p1.y = -p1.y
    End Sub
    ''' <summary>
    ''' Only p0 and p1 move; V0 and V1 keep their old global values.
    ''' </summary>
    Public Overridable Sub Offset(dx As Single, dy As Single)
        p0.x += dx
        p0.y += dy
        p1.x += dx
        p1.y += dy
    End Sub
    ''' <summary>
    ''' Registers three snap points with Parent: the two vertices and the midpoint. Parent must
    ''' already be set.
    ''' </summary>
    Public Sub CreateSnaps()
        Dim sp As TDBSnapPoint
        sp = New TDBSnapPoint(Parent, p0.x, p0.y, TDBSnapPoint.SnapPointTypes.Vertex, Me)
        Parent.SnapPoints.Add(sp)
        sp = New TDBSnapPoint(Parent, p1.x, p1.y, TDBSnapPoint.SnapPointTypes.Vertex, Me)
        Parent.SnapPoints.Add(sp)
        sp = New TDBSnapPoint(Parent, 0.5 * (p0.x + p1.x), 0.5 * (p0.y + p1.y), TDBSnapPoint.SnapPointTypes.MidPoint, Me)
        Parent.SnapPoints.Add(sp)
    End Sub
    ''' <summary>
    ''' For each endpoint, adds one guideline with the flag True and one with False, and registers
    ''' the temporary snap points of each guideline right after adding it.
    ''' </summary>
    Public Overrides Sub AddTempGuidelines()
        Dim gl As TDBGuideLine
        gl = New TDBGuideLine(Parent, True, p0, Language.GetFromDictionary("TDBObjectLine", "TDBObjectLine_Msg005"), True)
        Parent.GuideLines.Add(gl)
        Parent.AddTempSnapPoints(gl)
        gl = New TDBGuideLine(Parent, False, p0, Language.GetFromDictionary("TDBObjectLine", "TDBObjectLine_Msg006"), True)
        Parent.GuideLines.Add(gl)
        Parent.AddTempSnapPoints(gl)
        gl = New TDBGuideLine(Parent, True, p1, Language.GetFromDictionary("TDBObjectLine", "TDBObjectLine_Msg007"), True)
        Parent.GuideLines.Add(gl)
        Parent.AddTempSnapPoints(gl)
        gl = New TDBGuideLine(Parent, False, p1, Language.GetFromDictionary("TDBObjectLine", "TDBObjectLine_Msg008"), True)
        Parent.GuideLines.Add(gl)
        Parent.AddTempSnapPoints(gl)
    End Sub
    ''' <summary>
    ''' Endpoints closer than 0.01 make the line degenerate.
    ''' </summary>
    Public Overrides Function HasValidShape() As Boolean
        Dim EPS As Single = 0.01
        If p0.IsCoincidentWith(p1, EPS) Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary> ritorna il coefficiente angolare della retta </summary>
    Function m() As Single
        ' A vertical line divides by zero here, which gives infinity, or NaN if both deltas are
        ' zero.
        Return (p1.y - p0.y) / (p1.x - p0.x)
    End Function
    ''' <summary> ritorna il coseno dell'angolo che forma il lato col semiasse orizzontale </summary>    
    ''' <remarks>può valere (+/-) 1 se il lato è verticale, 0 se orizzontale, qualunque cosa in mezzo se obliquo</remarks>
    Function CosA() As Single
        ' For p0=(0,0) and p1=(3,4) this gives 3/5 = 0.6; a negative value means p1 lies to the
        ' left of p0.
        Return (p1.x - p0.x) / GetLength()
    End Function
    ''' <summary>Fa in modo che gli estremi coincidenti con il lato massimo siano riportati alla quota y</summary>
    Public Sub StretchUp(y As Single)
        ' Every endpoint within 0.01 of the maximum y moves, so on a horizontal line both ends
        ' move. For y values 3 and 3.005, StretchUp(10) sets both to 10.
        Dim EPS As Single = 0.01, yMax As Single = MaxY()
        If Math.Abs(p0.y - yMax) <= EPS Then p0.y = y
        If Math.Abs(p1.y - yMax) <= EPS Then p1.y = y
    End Sub
    ''' <summary>Stretches the line from nodeindex to be at Y. </summary>
    ''' <param name="nodeindex">Index for the line. If the index == 0, p0 will be used, otherwise p1 will be used instead.</param>
    ''' <param name="y">Y-coordinate to transform to.</param>
    ''' <remarks>The X-coordinate will stay the same.</remarks>
    Public Sub Stretch(nodeindex As Integer, y As Single)
        If nodeindex = 0 Then
            p0.y = y
        Else
            p1.y = y
        End If
    End Sub
    ''' <summary>Fa in modo che gli estremi coincidenti con il lato minimo siano riportati alla quota y</summary>
    Public Sub StretchDown(y As Single)
        ' This mirrors StretchUp: every endpoint within 0.01 of the minimum y moves, so on a
        ' horizontal line both ends move.
        Dim EPS As Single = 0.01, yMin As Single = MinY()
        If Math.Abs(p0.y - yMin) <= EPS Then p0.y = y
        If Math.Abs(p1.y - yMin) <= EPS Then p1.y = y
    End Sub
    Function GetDeltaX() As Single
        Return p1.x - p0.x
    End Function
    Function GetDeltaY() As Single
        Return p1.y - p0.y
    End Function
    ''' <summary> ritorna l'ascissa del punto p proiettato sul lato (l'origine dell'ascisse è nel punto p0: p0 = 0, p1 = lunghezza del lato )</summary>            
    Function ProjectPoint(x As Single, y As Single) As Single
        Return ProjectPoint(New Vector2F(x, y))
    End Function
    ''' <summary> ritorna l'ascissa del punto p proiettato sul lato (l'origine dell'ascisse è nel punto p0: p0 = 0, p1 = lunghezza del lato )</summary>            
    Function ProjectPoint(p As Vector2F) As Single
        ' The result is a signed scalar projection onto the unit direction. With p0=(0,0),
        ' p1=(10,0) and p=(4,3) it is 4; points behind p0 give negative values.
        Dim v0 As Vector2F = New Vector2F(p, p0.Point)
        Dim v1 As Vector2F = New Vector2F(p1.Point, p0.Point)
        v1.Normalize()
        Return v1.ScalarProduct(v0)
    End Function
    ''' <summary> ritorna il punto proiezione del punto p sulla retta del mioLato </summary>
    Public Function pointProjectPoint(p As Vector2F) As Vector2F
        ' Scales the unit direction by the scalar projection and adds it to p0, giving the foot of
        ' the perpendicular. With p0=(0,0), p1=(10,0) and p=(4,3) the result is (4,0). The point
        ' can fall outside the segment.
        Dim v0 As Vector2F = New Vector2F(p, p0.Point)
        Dim v1 As Vector2F = New Vector2F(p1.Point, p0.Point)
        v1.Normalize()
        v1.MultiplyBy(v1.ScalarProduct(v0))
        Return p0.Point.Summed(v1)
    End Function
    ''' <summary>Ritorna true se il {punto p} è nel quadrante definito dai {punti p0, p1} del miolato, ovvero si può tracciare un rettangolo che usa il miolato come diagonale e che contiene il punto p </summary>
    Public Function PointInQuadrant(p As Vector2F) As Boolean
        ' The box test is inclusive, so a point on the box edge, or anywhere along a horizontal or
        ' vertical line itself, passes.
        If p.x < p0.x And p.x < p1.x Then Return False
        If p.x > p0.x And p.x > p1.x Then Return False
        If p.y < p0.y And p.y < p1.y Then Return False
        If p.y > p0.y And p.y > p1.y Then Return False
        Return True
    End Function
    Public Function MidPoint() As Vector2F
        Return New Vector2F(0.5 * (p0.x + p1.x), 0.5 * (p0.y + p1.y))
    End Function
    Public Function GetNormal() As Vector2F
        Dim v1 As New Vector2F(p1.Point, p0.Point)
        Dim v2 As New Vector2F
        v2.SetPerp(v1)
        v2.Normalize()
        Return v2
    End Function
    ''' <summary>
    ''' The default tolerance is 1 plan unit. Only the Inside alignment counts, unlike IsOn, which
    ''' compares the result with 1.
    ''' </summary>
    Public Function Contains(p As Vector2F, Optional tol As Single = 1) As Boolean
        If UtilBase.IsAlignedWith(p, p0.Point, p1.Point, tol) = UtilBase.PointAlignment.Inside Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' The dot product is positive only when the directions are less than 90 degrees apart;
    ''' perpendicular or opposite lines give False.
    ''' </summary>
    Public Function SameVerse(line As TDBObjectLine) As Boolean
        If GetVersor.ScalarProduct(line.GetVector) > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub SetGlobalPoint(_v0 As Vector3F, _v1 As Vector3F)
        V0 = _v0
        V1 = _v1
    End Sub
    Public Sub GetGlobalPoint(ByRef _v0 As Vector3F, ByRef _v1 As Vector3F)
        _v0 = V0
        _v1 = V1
    End Sub
    ''' <summary>
    ''' Update Point In Plane
    ''' </summary>
    Public Sub UpdateTDBPoint()
        ' Writes the 3D distance between V0 and V1 into p1.y and leaves p0 and p1.x as they are.
        p1.y = UtilBase.DistanceBetween(V1, V0)
    End Sub

End Class
''' <summary>
''' Each line's Ignore flag acts as a cursor: GetLowest and GetSame set it, and Reset clears it for
''' another pass.
''' </summary>
Public Class TDBObjectLineCollection
    Inherits CollectionBase
    Public Sub Add(TDBObjectLine As TDBObjectLine)
        List.Add(TDBObjectLine)
    End Sub
    ''' <summary>
    ''' An out-of-range index shows a message box instead of throwing, and nothing is removed.
    ''' </summary>
    Public Sub Remove(index As Integer)
        If index > Count() - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("TDBObjectLineCollection", "TDBObjectLineCollection_Msg001"),
                                         "3DMacro")
        Else
            List.RemoveAt(index)
        End If
    End Sub
    Public Default Property TDBObjectLineCollection(index As Integer) As TDBObjectLine
        Get
            Return CType(List(index), TDBObjectLine)
        End Get
        Set(Value As TDBObjectLine)
            List(index) = Value
        End Set
    End Property
    Public Sub Reset()
        Dim L1 As TDBObjectLine
        For Each L1 In List
            L1.Ignore = False
        Next
    End Sub
    ''' <summary>
    ''' Skips ignored lines and keeps the first line with the smallest Level, since a tie does not
    ''' replace it. The chosen line is marked Ignore, so repeated calls return lines in ascending
    ''' Level. When every line is ignored, a message is shown and Nothing is returned.
    ''' </summary>
    Public Function GetLowest() As TDBObjectLine
        Dim q As TDBObjectLine = Nothing, i As Integer
        If List.Count = 0 Then Return Nothing
        For i = 0 To List.Count - 1
            Dim l As TDBObjectLine = CType(List(i), TDBObjectLine)
            If l.Ignore Then GoTo aa
            If q Is Nothing Then q = l : GoTo aa
            If q.Level > l.Level Then q = l
aa:     Next
        If q Is Nothing Then ShowMessage.ShowMsg(Language.GetFromDictionary("TDBObjectLineCollection", "TDBObjectLineCollection_Msg002"), MsgBoxStyle.Exclamation, "3DMacro - Debug") : Return Nothing
        q.Ignore = True
        Return q
    End Function
    ''' <summary>
    ''' Level is compared with exact equality. The first unignored match is marked Ignore and
    ''' returned; when there is no match the function yields Nothing.
    ''' </summary>
    Public Function GetSame(q As Single) As TDBObjectLine
        If List.Count = 0 Then Return Nothing
        Dim i As Integer
        For i = 0 To List.Count - 1
            Dim l As TDBObjectLine = CType(List(i), TDBObjectLine)
            If l.Ignore Then GoTo aa
            If l.Level <> q Then GoTo aa
            l.Ignore = True
            Return l
aa:     Next
    End Function
    ''' <summary>
    ''' Lines are chosen by reference identity of NaviWall. SetSelected can only set Selected to
    ''' True; it never clears a line's selection.
    ''' </summary>
    Public Sub AddNaviWallLines(c As TDBPlanLineCollection, w As Surface, Optional SetSelected As Boolean = False)
        Dim l As TDBPlanLine
        For Each l In c
            If l.NaviWall Is w Then
                List.Add(l)
                If SetSelected Then l.Selected = SetSelected
            End If
        Next
    End Sub

    ''' <summary>
    ''' Compares by reference, not by coordinates, and returns -1 when the line is absent.
    ''' </summary>
    Public Function Find(L As TDBObjectLine) As Integer
        For i = 0 To List.Count - 1
            If List.Item(i) Is L Then Return i
        Next
        Return -1
    End Function
    Public Function Count() As Integer
        Return List.Count
    End Function
    ''' <summary>
    ''' A selected line that is not in the list stays selected and the call returns False. The
    ''' return value is the selection state after the call.
    ''' </summary>
    Public Function Toggle(L As TDBObjectLine) As Boolean
        If L.Selected Then
            Dim i As Integer
            i = Find(L)
            If i >= 0 Then
                L.Selected = False
                Remove(i)
            End If
            Return False
        Else
            Add(L)
            L.Selected = True
            Return True
        End If
    End Function
    ''' <summary>
    ''' Every element is read as a TDBPlanLine. Each endpoint of each line must lie within 2 units
    ''' of some endpoint of another line. Only these local joins are checked, so two separate closed
    ''' loops also pass.
    ''' </summary>
    Public Function IsClosed() As Boolean
        If List.Count < 3 Then Return False
        For Each L As TDBPlanLine In List
            Dim ok_p0 As Boolean = False, ok_p1 As Boolean = False
            For Each l2 As TDBPlanLine In List
                If l2 Is L Then GoTo aa
                If l2.p0.IsCoincidentWith(L.p0, 2) Then ok_p0 = True
                If l2.p1.IsCoincidentWith(L.p0, 2) Then ok_p0 = True
                If l2.p0.IsCoincidentWith(L.p1, 2) Then ok_p1 = True
                If l2.p1.IsCoincidentWith(L.p1, 2) Then ok_p1 = True
aa:         Next

            If Not (ok_p0 And ok_p1) Then Return False
        Next
        Return True
    End Function
End Class
