' TDBPoint wraps a Vector2F and exposes its coordinates and flags through properties. It hands
' arithmetic, geometric tests and formatting to that vector. On top of it, the class adds a list
' of linked points, tolerance-based coincidence and containment tests, and on-screen marker
' drawing. Each constructor builds a new Vector2F and calls Unlink, so a new point starts with no
' links. Sum, Subtr, MultiplyBy and Normalize change this instance; Summed, Subtracted and
' Normalized work on a copy made by the copy constructor.
Option Explicit On

Imports BaseLyr

Imports BaseLyr.UtilBase
Imports BaseLyr.Model
Imports BaseLyr.Sirio.Geometry.Planar


Public Class TDBPoint
    Public Point As Vector2F
    ''' <summary>
    ''' Nothing until the first LinkPoint call and again after each Unlink, so readers must handle
    ''' Nothing.
    ''' </summary>
    Public LinkedPoints As TDBPointCollection
    ''' <summary>
    ''' Holds a clone of the parent's pen only while Draw runs; the clone is disposed at the end of
    ''' each branch.
    ''' </summary>
    Dim Pen As Drawing.Pen
    Dim Brush As Drawing.SolidBrush
    Public IntersectionType As TDBPlan.IntersectionTypeEnum
    Public singles As TDBPlanLineCollection
    Public couples As TDBWallCoupleCollection

    ''' <summary>
    ''' Data is carried over only when the source's IsfromfrmPLT flag is set; otherwise it is
    ''' zeroed. The boolData reset goes through the property setter, which does nothing when the
    ''' wrapped point's flag is set.
    ''' </summary>
    Public Sub New(ByVal point_ As Vector2F)
        Point = New Vector2F(point_)
        If point_.IsfromfrmPLT Then
            data = point_.data
        Else
            data = 0.0
        End If

        boolData = False

        Unlink()

    End Sub
    ''' <summary>
    ''' IsFromfrmPLT is assigned last, so the boolData reset above is checked against the flag as
    ''' the new Vector2F left it, not against the caller's value.
    ''' </summary>
    Public Sub New(ByVal x_ As Single, ByVal y_ As Single, Optional ByVal data_ As Single = 0.0, Optional ByVal IsFromfrmPLT_ As Boolean = False)
        Point = New Vector2F(x_, y_, data_, False)
        boolData = False
        Unlink()

        IsFromfrmPLT = IsFromfrmPLT_
    End Sub
    Public Sub New(ByVal p As Drawing.PointF)
        Point = New Vector2F(p.X, p.Y, 0.0, False)
        boolData = False
        Unlink()
        IsFromfrmPLT = False
    End Sub
    ''' <summary>
    ''' Copies x, y, data, boolData and the flag, but not Active, links, IntersectionType, singles
    ''' or couples. boolData is copied before the flag is set, so the setter's guard cannot block
    ''' it.
    ''' </summary>
    Public Sub New(ByVal p As TDBPoint)
        Point = New Vector2F(p.x, p.y, 0.0, False)
        data = p.data
        boolData = p.boolData
        Unlink()
        IsFromfrmPLT = p.IsFromfrmPLT
    End Sub
    Public Sub New(ByVal v As Vector3F)
        Point = New Vector2F(v)
        boolData = False
        Unlink()
        IsFromfrmPLT = False
    End Sub
    Public Sub New(ByVal p1 As Vector2F, ByVal p0 As Vector2F)
        Point = New Vector2F(p1, p0)
        boolData = False
        Unlink()
        IsFromfrmPLT = False
    End Sub
    Public Sub New(ByVal p1 As TDBPoint, ByVal p0 As TDBPoint)
        Point = New Vector2F(p1.Point, p0.Point)
        boolData = False
        Unlink()
        IsFromfrmPLT = False
    End Sub
    ''' <summary>
    ''' Stores the component difference p1 - p0, e.g. p1=(5,3) and p0=(2,1) give (3,2).
    ''' </summary>
    Public Sub New(ByVal p1 As Drawing.PointF, ByVal p0 As Drawing.PointF)
        Point = New Vector2F
        x = p1.X - p0.X
        y = p1.Y - p0.Y
        data = 0.0
        boolData = False
        Unlink()
        IsFromfrmPLT = False
    End Sub
    Public Sub New(ByVal p1 As Vector3F, ByVal p0 As Vector3F)
        Point = New Vector2F(p1, p0)
        boolData = False
        Unlink()
        IsFromfrmPLT = False
    End Sub
    Public Sub New()
        Point = New Vector2F
        boolData = False
        Unlink()
        IsFromfrmPLT = False
    End Sub
    Public Sub New(ByVal base As Vector2F, ByVal radius As Single, ByVal theta As Single)
        Point = New Vector2F(base, radius, theta)
        boolData = False
        Unlink()
        IsFromfrmPLT = False
    End Sub
    Public Sub New(ByVal base As TDBPoint, ByVal radius As Single, ByVal theta As Single)
        Point = New Vector2F(base.Point, radius, theta)
        boolData = False
        Unlink()
        IsFromfrmPLT = False
    End Sub

    Sub Assign(ByVal x_ As Single, ByVal y_ As Single)
        Point.Assign(x_, y_)
    End Sub
    Sub Assign(ByVal p As Vector2F)
        Point.Assign(p.x, p.y)
    End Sub

    Sub Assign(ByVal p As TDBPoint)
        Point.Assign(p.x, p.y)
    End Sub

    ''' <summary>
    ''' Like data, IsFromfrmPLT and Active, this property reads and writes straight through to the
    ''' wrapped Vector2F, so replacing Point replaces all of them.
    ''' </summary>
    Public Property x() As Single
        Get
            Return Point.x
        End Get
        Set(ByVal value As Single)
            Point.x = value
        End Set
    End Property
    Public Property y() As Single
        Get
            Return Point.y
        End Get
        Set(ByVal value As Single)
            Point.y = value
        End Set
    End Property
    Public Property data() As Single
        Get
            Return Point.data
        End Get
        Set(ByVal value As Single)
            Point.data = value
        End Set
    End Property
    ''' <summary>
    ''' Writes are ignored while the wrapped point's IsfromfrmPLT flag is set; reads always pass
    ''' through.
    ''' </summary>
    Public Property boolData() As Boolean
        Get
            Return Point.boolData
        End Get
        Set(ByVal value As Boolean)
            If Point.IsfromfrmPLT Then
            Else
                Point.boolData = value
            End If

        End Set
    End Property
    Public Property IsFromfrmPLT() As Boolean
        Get
            Return Point.IsfromfrmPLT
        End Get
        Set(ByVal value As Boolean)
            Point.IsfromfrmPLT = value
        End Set
    End Property
    Public Property Active() As Boolean
        Get
            Return Point.Active
        End Get
        Set(ByVal value As Boolean)
            Point.Active = value
        End Set
    End Property

    ''' <summary>
    ''' Creates the collection on first use; no check for an existing entry is made here.
    ''' </summary>
    Public Sub LinkPoint(ByVal p As TDBPoint)
        If LinkedPoints Is Nothing Then LinkedPoints = New TDBPointCollection
        LinkedPoints.Add(p)
    End Sub
    Public Sub Unlink()
        LinkedPoints = Nothing
    End Sub
    ''' <summary>
    ''' Treats the region's points 0 and 2 as opposite corners, so the region needs at least three
    ''' points.
    ''' </summary>
    Public Function IsInRectangle(ByVal r As TDBObjectRegion, Optional ByVal tol As Single = 0) As Boolean
        Return Point.IsInRectangle(r.Points.Item(0).Point, r.Points.Item(2).Point, tol)
    End Function
    ''' <summary>
    ''' Returns a boxed Boolean. With NoUpperLimit, x must lie in [pt1.x - tol, pt2.x + tol] and y
    ''' only needs y &gt;= pt1.y - tol. For example, with pt1=(0,0), pt2=(10,5) and tol 1, the point
    ''' (5,100) is inside.
    ''' </summary>
    Public Function IsIn(ByVal tr As Trace, Optional ByVal tol As Single = 1.0) As Object
        If tr.NoUpperLimit Then
            If x + tol >= tr.pt1.x And x - tol <= tr.pt2.x And y + tol >= tr.pt1.y Then
                Return True
            Else
                Return False
            End If
        Else
            Return Point.IsInRectangle(tr.pt1.Point, tr.pt2.Point, tol)
        End If

    End Function


    ''' <summary>
    ''' Compares squared distance with tol squared to avoid a square root, and the boundary counts.
    ''' With tol 0.5, points (0,0) and (0.3,0.4) give 0.09+0.16 = 0.25 &lt;= 0.25, so the result is
    ''' True.
    ''' </summary>
    Public Function IsCoincidentWith(ByVal p As TDBSnapPoint, ByVal tol As Single) As Boolean
        If SquaredDistanceBetween(Point.x, Point.y, p.x, p.y) <= tol ^ 2 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function IsCoincidentWith(ByVal p As Drawing.PointF, ByVal tol As Single) As Boolean
        If SquaredDistanceBetween(Point.x, Point.y, p.X, p.Y) <= tol ^ 2 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function IsCoincidentWith(ByVal p As TDBPoint, ByVal tol As Single) As Boolean
        If SquaredDistanceBetween(Point, p.Point) <= tol ^ 2 Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function IsCoincidentWith(ByVal p As Vector2F, ByVal tol As Single) As Boolean
        If SquaredDistanceBetween(Point, p) <= tol ^ 2 Then
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Tests an axis-aligned square of half-side tol instead of a circle, using only subtractions.
    ''' It accepts corner cases the circular test rejects: an offset of (0.4,0.4) with tol 0.5
    ''' passes here, but its squared distance 0.32 exceeds 0.25.
    ''' </summary>
    Public Function IsCoincidentSpeedy(ByVal p As Vector2F, ByVal tol As Single) As Boolean


        If Point.x - p.x > tol Then
            Return False
        ElseIf -Point.x + p.x > tol Then
            Return False
        ElseIf Point.y - p.y > tol Then
            Return False
        ElseIf -Point.y + p.y > tol Then
            Return False
        End If
        Return True
    End Function
    Public Function IsCoincidentSpeedy(ByVal p As TDBPoint, ByVal tol As Single) As Boolean


        If Point.x - p.x > tol Then
            Return False
        ElseIf -Point.x + p.x > tol Then
            Return False
        ElseIf Point.y - p.y > tol Then
            Return False
        ElseIf -Point.y + p.y > tol Then
            Return False
        End If
        Return True
    End Function
    Public Function IsCoincidentSpeedy(ByVal p As TDBSnapPoint, ByVal tol As Single) As Boolean


        If Point.x - p.x > tol Then
            Return False
        ElseIf -Point.x + p.x > tol Then
            Return False
        ElseIf Point.y - p.y > tol Then
            Return False
        ElseIf -Point.y + p.y > tol Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Only a result of exactly 1 from IsAlignedWith counts as lying on the line.
    ''' </summary>
    Public Function IsOn(ByVal l As TDBObjectLine, Optional ByVal tol As Single = 0.00001) As Boolean
        If IsAlignedWith(Point, l.p0.Point, l.p1.Point, tol) = 1 Then Return True Else Return False
    End Function
    Public Function IsOn(ByVal l As TDBEdge, Optional ByVal tol As Single = 0.00001) As Boolean
        If IsAlignedWith(Point, l.p0.Point, l.p1.Point, tol) = 1 Then Return True Else Return False
    End Function
    Enum DrawType
        Standard
        ClipBoardBasePoint
    End Enum
    ''' <summary>
    ''' The marker side is 10 divided by the view's ScaleFactor and the pen width is divided the
    ''' same way, so both stay constant as the view scale changes. With ScaleFactor 2 the square has
    ''' side 5 and starts at x-2.5, y-2.5. The pen is cloned so that changing its width leaves the
    ''' parent's shared pen untouched.
    ''' </summary>
    Public Sub Draw(ByVal gr As System.Drawing.Graphics, ByVal Parent As TDB, ByVal DrawType As DrawType)
        Select Case DrawType
            Case DrawType.Standard

                Dim scale As Single = 10 / Parent.PictureBox.View.ScaleFactor
                Brush = Parent.PointNormalBrush
                Pen = Parent.PointNormalPen.Clone
                Pen.Width /= Parent.PictureBox.View.ScaleFactor
                gr.FillRectangle(Brush, x - scale / 2, y - scale / 2, scale, scale)
                gr.DrawRectangle(Pen, x - scale / 2, y - scale / 2, scale, scale)
                Pen.Dispose()

            Case DrawType.ClipBoardBasePoint

                Dim scale As Single = 10 / Parent.PictureBox.View.ScaleFactor
                Brush = Parent.ClipboardBasePointNormalBrush
                Pen = Parent.ClipboardBasePointNormalPen.Clone
                Pen.Width /= Parent.PictureBox.View.ScaleFactor
                gr.FillRectangle(Brush, x - scale / 2, y - scale / 2, scale, scale)
                gr.DrawRectangle(Pen, x - scale / 2, y - scale / 2, scale, scale)
                ' The two diagonals draw an X across the square, which sets the clipboard base
                ' point apart from a standard point.
                gr.DrawLine(Pen, x - scale / 2, y - scale / 2, x + scale / 2, y + scale / 2)
                gr.DrawLine(Pen, x - scale / 2, y + scale / 2, x + scale / 2, y - scale / 2)
                Pen.Dispose()

        End Select

    End Sub

    ''' <summary>
    ''' z defaults to 0.
    ''' </summary>
    Public Function GetAsVector3F() As Vector3F
        Return New Vector3F(x, y, 0.0)
    End Function
    Public Function GetAsVector3F(ByVal z As Single) As Vector3F
        Return New Vector3F(x, y, z)
    End Function

    ''' <summary>
    ''' Only x and y are copied; v's z is discarded.
    ''' </summary>
    Public Function SetFromVector3F(ByVal v As Vector3F)
        x = v.x
        y = v.y
    End Function

    ''' <summary>
    ''' Passes data as 0, so this point's data is not carried into the result.
    ''' </summary>
    Public Function GetAsVector2F() As Vector2F
        Return New Vector2F(x, y, 0.0, False)
    End Function

    Public Function GetAsPointF() As Drawing.PointF
        Return New Drawing.PointF(x, y)
    End Function

    Public Function GetAsString() As String
        Return Point.GetAsString
    End Function
    Public Function GetAsString(ByVal units As UnitSet) As String
        Return Point.GetAsString(units)
    End Function
    Public Overrides Function ToString() As String
        Return Point.ToString
    End Function

    Public Sub Sum(ByVal p As TDBPoint)
        Point.Sum(p.Point)
    End Sub
    Public Sub Sum(ByVal p As Vector2F)
        Point.Sum(p)
    End Sub
    Public Sub Subtr(ByVal p As TDBPoint)
        Point.Subtr(p.Point)
    End Sub

    Public Sub Subtr(ByVal p As Vector2F)
        Point.Subtr(p)
    End Sub
    ''' <summary>
    ''' Works on a copy made by the copy constructor, so this point is unchanged and the result has
    ''' no links.
    ''' </summary>
    Public Function Summed(ByVal p As TDBPoint) As TDBPoint
        Summed = New TDBPoint(Me)
        Summed.Sum(p)
    End Function
    Public Function Subtracted(ByVal p As TDBPoint) As TDBPoint
        Subtracted = New TDBPoint(Me)
        Subtracted.Subtr(p)
    End Function
    Public Function Subtracted(ByVal p As Drawing.PointF) As TDBPoint
        Subtracted = New TDBPoint(Me)
        Subtracted.x -= p.X
        Subtracted.y -= p.Y
    End Function
    ''' <summary>
    ''' Mutates this point and returns Me so calls can be chained.
    ''' </summary>
    Public Function MultiplyBy(ByVal a As Single) As TDBPoint
        Point.MultiplyBy(a)
        Return Me
    End Function
    ''' <summary>
    ''' Builds the result through the Vector2F constructor, so data survives only when the product
    ''' carries the IsfromfrmPLT flag.
    ''' </summary>
    Public Function MultipliedBy(ByVal a As Single) As TDBPoint
        Return New TDBPoint(Point.MultipliedBy(a))
    End Function
    Public Sub AssignToMidPoint(ByVal p1 As TDBPoint, ByVal p2 As TDBPoint, Optional ByVal bias As Single = 0.5)
        Point.AssignToMidPoint(p1.Point, p2.Point, bias)
    End Sub
    Public Function ScalarProduct(ByVal v As TDBPoint) As Single
        Return Point.ScalarProduct(v.Point)
    End Function
    Public Function ScalarProduct(ByVal v As Vector2F) As Single
        Return Point.ScalarProduct(v)
    End Function
    Public Sub Normalize()
        Point.Normalize()
    End Sub
    ''' <summary>
    ''' Copies first, so this point keeps its length.
    ''' </summary>
    Public Function Normalized() As TDBPoint
        Normalized = New TDBPoint(Me)
        Normalized.Point.Normalize()
    End Function
    Public Function IsOn(ByVal p As TDBPoint, ByVal q As TDBPoint, Optional ByVal tol As Single = 0.00001) As Boolean
        Return Point.IsOn(p.Point, q.Point, tol)
    End Function

    ''' <summary>
    ''' Uses the copy constructor, so Active, links and the intersection fields are not copied.
    ''' </summary>
    Public Function Clone() As TDBPoint
        Return New TDBPoint(Me)
    End Function

    Public Function Abs() As Single
        Return Point.Abs()
    End Function

End Class
