' Provides 2D point and vector arithmetic on single-precision x and y, plus a typed collection of
' such points. Vector2F mixes methods that change the instance (Normalize, Sum, TransformRotate,
' ScaleTo) with methods that return new objects (Normalized, Summed, Rotated), so callers must
' know which kind they call when points are shared. Vector2FCollection stores references to the
' points it is given, not copies. It uses each point's Active flag as shared scan state: Reset
' marks every point active, and GetNearest and GetMinAbscissa each consume one point by clearing
' its flag. Every angle argument and result is in degrees.
Imports lang3dm
Imports ThemeManagementUI

Public Class Vector2F
    Public x As Single
    Public y As Single
    ''' <summary>
    ''' Backing store for the data property; none of the arithmetic in this class reads or writes
    ''' it.
    ''' </summary>
    Private data_ As Single
    Public boolData As Boolean
    Public IsfromfrmPLT As Boolean
    ''' <summary>
    ''' No constructor sets Active, so every new point starts False and is skipped by
    ''' Vector2FCollection.GetNearest and GetMinAbscissa until the collection's Reset marks it True.
    ''' </summary>
    Public Active As Boolean

    Public Sub New(ByVal x_ As Single, ByVal y_ As Single, Optional ByVal data_ As Single = 0.0, Optional ByVal IsfromfrmPLT_ As Boolean = False)
        x = x_
        y = y_
        ' The parameter data_ hides the private field of the same name inside this constructor, so
        ' the value is stored through the data property instead.
        Me.data = data_
        boolData = False

        Me.IsfromfrmPLT = IsfromfrmPLT_
    End Sub

    Public Sub New(ByVal p As Drawing.PointF)
        x = p.X
        y = p.Y
        data = 0.0
        boolData = False

        IsfromfrmPLT = False
    End Sub

    ''' <summary>
    ''' Copies x, y, data, boolData and IsfromfrmPLT from p; Active is not copied and stays False on
    ''' the new point.
    ''' </summary>
    Public Sub New(ByVal p As Vector2F)
        x = p.x
        y = p.y
        data = p.data
        boolData = p.boolData
        IsfromfrmPLT = p.IsfromfrmPLT

    End Sub

    Public Sub New(ByVal v As Vector3F)
        x = v.x
        y = v.y
        data = 0.0
        boolData = False

        IsfromfrmPLT = False
    End Sub

    ''' <summary>
    ''' Builds the vector from p0 to p1; for example p1 = (5, 3) and p0 = (2, 1) give (3, 2).
    ''' </summary>
    Public Sub New(ByVal p1 As Vector2F, ByVal p0 As Vector2F)
        ' by convention p1-p0
        x = p1.x - p0.x
        y = p1.y - p0.y

        data = 0.0
        boolData = False

        IsfromfrmPLT = False
    End Sub

    Public Sub New(ByVal p1 As PointF, ByVal p0 As PointF)
        ' by convention p1-p0
        x = p1.X - p0.X
        y = p1.Y - p0.Y

        data = 0.0
        boolData = False

        IsfromfrmPLT = False
    End Sub

    Public Sub New(ByVal p1 As Vector3F, ByVal p0 As Vector3F)
        ' by convention p1-p0
        x = p1.x - p0.x
        y = p1.y - p0.y

        data = 0.0
        boolData = False

        IsfromfrmPLT = False
    End Sub

    Public Sub New()
        x = 0.0
        y = 0.0
        data = 0.0
        boolData = False

        IsfromfrmPLT = False
    End Sub

    ''' <summary>
    ''' Places the point at distance radius from base along angle theta in degrees, through
    ''' SetPolar.
    ''' </summary>
    Public Sub New(
       ByVal base As Vector2F,
       ByVal radius As Single,
       ByVal theta As Single)

        SetPolar(base, radius, theta)
    End Sub

    Public Sub Assign(ByVal x_ As Single, ByVal y_ As Single)
        x = x_
        y = y_
    End Sub

    Public Sub Assign(ByVal p As Vector2F)
        x = p.x
        y = p.y
    End Sub

    Public Function Dot(ByVal b As Vector2F) As Single
        Return x * b.x + y * b.y
    End Function

    ''' <summary>
    ''' Gives the same value as CrossProductZ, the z component of the 2D cross product of this with
    ''' b; it is positive when b lies counterclockwise from this, e.g. (1, 0) with (0, 1) gives 1.
    ''' </summary>
    Public Function PerpDot(ByVal b As Vector2F) As Single
        Return -y * b.x + x * b.y
    End Function

    ''' <summary>
    ''' Overwrites this with b turned 90 degrees counterclockwise, so b = (1, 0) makes this (0, 1).
    ''' </summary>
    Public Sub SetPerp(ByVal b As Vector2F)
        x = -b.y
        y = b.x
    End Sub

    ''' <summary>
    ''' Sorts the two corners so they may be given in any order, then widens the box by tol on every
    ''' side. For p1 = (4, 1) and p2 = (0, 3) the box is x 0..4, y 1..3, and the point (5, 2) with
    ''' tol 1 passes because 5 - 1 &lt;= 4. A missing corner gives False.
    ''' </summary>
    Public Function IsInRectangle(ByVal p1 As Vector2F, ByVal p2 As Vector2F, Optional ByVal tol As Single = 0.0) As Boolean
        Dim xm, ym, xMx, yMx As Single
        If p1 Is Nothing Or p2 Is Nothing Then Return False

        xm = p1.x 'xm = min x
        ym = p1.y 'ym = min y
        xMx = p2.x 'xMx = max x
        yMx = p2.y 'yMx = max y

        If p2.x < xm Then
            xm = p2.x
            xMx = p1.x
        End If

        If p2.y < ym Then
            ym = p2.y
            yMx = p1.y
        End If

        If x - tol <= xMx And x + tol >= xm And y - tol <= yMx And y + tol >= ym Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function GetAsString() As String
        Return "(" + FormatStd(x) + ", " + FormatStd(y) + ")"
    End Function

    ''' <summary>
    ''' Converts both coordinates out of base units with units.ConvertFromBase and dfLen, then
    ''' appends the length symbol of units.
    ''' </summary>
    Public Function GetAsString(ByVal units As UnitSet) As String
        Return "(" + FormatStd(units.ConvertFromBase(x, dfLen)) + ", " + FormatStd(units.ConvertFromBase(y, dfLen)) + ") " + units.Len.Symbol
    End Function

    Public Function Abs() As Single
        Return CSng(Math.Sqrt(x ^ 2 + y ^ 2))
    End Function

    ''' <summary>
    ''' Leaves a zero vector as (0, 0) instead of dividing by zero.
    ''' </summary>
    Public Sub Normalize()
        Dim A As Single
        A = CSng(Math.Sqrt(x ^ 2 + y ^ 2))

        If A > 0 Then
            x /= A
            y /= A
        End If
    End Sub

    ''' <summary>
    ''' Returns a normalized copy made with the copy constructor, leaving this unchanged.
    ''' </summary>
    Public Function Normalized() As Vector2F
        Normalized = New Vector2F(Me)
        Normalized.Normalize()
    End Function

    Public Sub SetDifference(ByVal a As Vector2F, ByVal b As Vector2F)
        x = a.x - b.x
        y = a.y - b.y
    End Sub

    Public Sub SetPolar(
        ByVal base As Vector2F,
        ByVal radius As Single,
        ByVal theta As Single
     )

        ' theta is in degrees measured counterclockwise from the positive x axis; base (1, 1),
        ' radius 2 and theta 90 give about (1, 3), with a tiny x error from the cosine.
        x = CSng(base.x + radius * Math.Cos(theta * Math.PI / 180))
        y = CSng(base.y + radius * Math.Sin(theta * Math.PI / 180))
    End Sub

    ''' <summary>
    ''' Copies only x and y; data, boolData and IsfromfrmPLT return to their defaults, unlike the
    ''' copy constructor.
    ''' </summary>
    Public Function Clone() As Vector2F
        Clone = New Vector2F(x, y)
    End Function

    ''' <summary>
    ''' Linear interpolation: bias 0 gives v1 and bias 1 gives v2, while v1 = (0, 0), v2 = (10, 0)
    ''' and bias 0.25 give (2.5, 0). This point is overwritten and returned for chaining.
    ''' </summary>
    Public Function AssignToMidPoint(ByVal v1 As Vector2F, ByVal v2 As Vector2F, Optional ByVal bias As Single = 0.5) As Vector2F
        x = bias * v2.x + (1 - bias) * v1.x
        y = bias * v2.y + (1 - bias) * v1.y
        Return Me
    End Function

    Public Sub Sum(ByVal p As Vector2F)
        x += p.x
        y += p.y
    End Sub

    Public Sub Subtr(ByVal p As Vector2F)
        x -= p.x
        y -= p.y
    End Sub

    Public Function Summed(ByVal to_be_summed As Vector2F) As Vector2F
        Return New Vector2F(x + to_be_summed.x, y + to_be_summed.y)
    End Function

    Public Function Subtracted(ByVal to_be_subracted As Vector2F) As Vector2F
        Return New Vector2F(x - to_be_subracted.x, y - to_be_subracted.y)
    End Function

    Public Sub Sum(ByVal p As Vector3F)
        x += p.x
        y += p.y
    End Sub

    Public Sub Subtr(ByVal p As Vector3F)
        x -= p.x
        y -= p.y
    End Sub

    Public Function MultipliedBy(ByVal a As Single) As Vector2F
        Return New Vector2F(x * a, y * a)
    End Function

    Public Sub MultiplyBy(ByVal a As Single)
        x *= a
        y *= a
    End Sub

    ''' <summary>
    ''' Compares SquaredDistanceBetween with tol squared; a result exactly at the limit still counts
    ''' as coincident.
    ''' </summary>
    Public Function IsCoincidentWith(ByVal p As Vector2F, ByVal tol As Single) As Boolean
        If SquaredDistanceBetween(Me, p) <= tol ^ 2 Then Return True

        Return False
    End Function

    ''' <summary>
    ''' Accepts only the result code 1 from IsAlignedWith, whereas IsOnEx accepts any positive code.
    ''' </summary>
    Public Function IsOn(
        ByVal p0 As Vector2F,
        ByVal p1 As Vector2F,
        Optional ByVal tol As Single = 0.00001) As Boolean

        If IsAlignedWith(Me, p0, p1, tol) = 1 Then Return True
        Return False
    End Function

    Public Function IsOnEx(
        ByVal p0 As Vector2F,
        ByVal p1 As Vector2F,
        Optional ByVal tol As Single = 0.00001) As Boolean

        If IsAlignedWith(Me, p0, p1, tol) > 0 Then Return True
        Return False
    End Function

    Public Function ScalarProduct(ByVal other As Vector2F) As Single

        Return x * other.x + y * other.y
    End Function


    Public Function CrossProductZ(ByVal other As Vector2F) As Single
        ' returns z component

        Return x * other.y - y * other.x
    End Function

    ''' <summary>
    ''' Returns a new vector turned 90 degrees counterclockwise; TransformPerpendicular applies the
    ''' same turn in place.
    ''' </summary>
    Public Function Perpendicular() As Vector2F
        Return New Vector2F(-y, x)
    End Function

    Public Sub TransformPerpendicular()
        Dim t As Single = x
        x = -y
        y = t
    End Sub

    Public Function Rotated(ByVal angle As Single) As Vector2F
        Rotated = New Vector2F(Me)
        Rotated.TransformRotate(angle)
    End Function

    ''' <summary>
    ''' Rotates about the origin, not about any other point; Rotated does the same on a copy.
    ''' </summary>
    Public Sub TransformRotate(ByVal angle As Single)
        ' angle in degree, CClockwise +
        Dim theta As Single = CSng(angle * Math.PI / 180)

        Dim CosTheta As Double = Math.Cos(theta)
        Dim SinTheta As Double = Math.Sin(theta)
        ' The original components are saved first because x is overwritten before y is computed;
        ' (1, 0) rotated by 90 becomes about (0, 1).
        Dim vx As Single = x
        Dim vy As Single = y

        x = CSng(vx * CosTheta - vy * SinTheta)
        y = CSng(vx * SinTheta + vy * CosTheta)
    End Sub

    Public Function GetAsPointF() As Drawing.PointF
        Return New Drawing.PointF(x, y)
    End Function

    Public Function GetAsVector3F() As Vector3F
        Return New Vector3F(x, y, 0)
    End Function

    ''' <summary>
    ''' Atan2 gives the direction in degrees in the range -180 to 180; (0, -1) gives -90 and (-1, 0)
    ''' gives 180.
    ''' </summary>
    Public Function GetAngleX() As Single
        Return CSng(Math.Atan2(y, x) * 180 / Math.PI)
    End Function

    ''' <summary>
    ''' Projects this minus p0 onto dir, so the result equals the signed distance along the line
    ''' only when dir has length 1; p0 = (0, 0), dir = (2, 0) and this = (3, 5) give 6.
    ''' </summary>
    Public Function GetAbscissa(ByVal p0 As Vector2F, ByVal dir As Vector2F) As Single
        ' dir is a line with direction dir, passing through p0
        ' the abscissa of "this" along dir, is computed

        Dim u As New Vector2F(Me, p0)
        Return u.ScalarProduct(dir)

    End Function

    Public Overrides Function ToString() As String
        Return GetAsString()
    End Function

    '-------------POINTER WITH C++ KIND EXTERNAL DATA
    Public Property data() As Single
        Get
            Return data_
        End Get
        Set(ByVal Value As Single)
            data_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Changes this point in place and returns it; a zero vector stays (0, 0) because Normalize
    ''' skips it, so the length m is not reached.
    ''' </summary>
    Public Function ScaleTo(ByVal m As Single) As Vector2F

        Me.Normalize()
        Me.MultiplyBy(m)

        Return Me
    End Function

    ''' <summary>
    ''' Each coordinate is tested separately, so the tolerance region is a square of half-side tol,
    ''' not a circle.
    ''' </summary>
    Public Function IsEqual(ByVal v As Vector2F, ByVal tol As Single) As Boolean
        If v Is Nothing Then Return False
        If Math.Abs(x - v.x) > tol Then Return False
        If Math.Abs(y - v.y) > tol Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Scales a copy of v to this vector's length and compares it in both directions; with this =
    ''' (2, 0) and v = (-3, 0), w becomes (-2, 0) and fails, then after negation (2, 0) matches. tol
    ''' is absolute per coordinate, so longer vectors need a larger tol for the same angular
    ''' allowance.
    ''' </summary>
    Public Function IsParallel(ByVal v As Vector2F, ByVal tol As Single) As Boolean
        Dim w As New Vector2F(v)

        w.ScaleTo(Me.Abs)

        If Me.IsEqual(w, tol) = True Then Return True

        w.MultiplyBy(-1)

        If Me.IsEqual(w, tol) = True Then Return True

        Return False

    End Function

    Public Sub SwapXY()
        Dim tmp As Single
        tmp = x
        x = y
        y = tmp
    End Sub

End Class

''' <summary>
''' Typed list of Vector2F that keeps references to the added points, so changing a point after
''' adding it changes the stored one.
''' </summary>
Public Class Vector2FCollection
    Inherits CollectionBase
    Public Sub Add(ByVal pt As Vector2F)
        MyBase.List.Add(pt)
    End Sub

    Public Sub Add(ByVal x As Single, ByVal y As Single)
        MyBase.List.Add(New Vector2F(x, y))
    End Sub

    ''' <summary>
    ''' Scans every point through Exists before adding, so cost grows with the collection size; the
    ''' default tol here is 0.1 while Exists alone defaults to 0.
    ''' </summary>
    Public Sub AddIfNotPresent(ByVal p As Vector2F, Optional ByVal tol As Single = 0.1)
        If Not Me.Exists(p, tol) Then MyBase.List.Add(p)
    End Sub

    ''' <summary>
    ''' Only the last stored point is checked, so consecutive near-duplicates are dropped but a
    ''' point equal to an earlier one is still added.
    ''' </summary>
    Public Sub AddIfNotLast(ByVal p As Vector2F, Optional ByVal tol As Single = 0.1)
        If MyBase.List.Count = 0 Then
            MyBase.List.Add(p)
            Exit Sub
        End If

        If Not p.IsCoincidentWith(CType(MyBase.List.Item(MyBase.List.Count - 1), Vector2F), tol) Then MyBase.List.Add(p)
    End Sub

    ''' <summary>
    ''' An index outside 0..Count-1 shows a localized message box instead of raising an error, and
    ''' nothing is removed.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is a point at the supplied index.
        If index > (Count - 1) Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("Vector2FCollection", "Vector2FCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            MyBase.List.RemoveAt(index)
        End If
    End Sub

    Default Public Property Vector2FCollection(ByVal index As Integer) As Vector2F
        Get
            Return (CType(MyBase.List.Item(index), Vector2F))
        End Get
        Set(ByVal Value As Vector2F)
            MyBase.List.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Needed before GetNearest or GetMinAbscissa, since each point starts with Active False.
    ''' </summary>
    Public Sub Reset()
        ' Maj di tutti i punti come attivi
        Dim p As Vector2F

        For Each p In Me.List
            p.Active = True
        Next p
    End Sub

    ''' <summary>
    ''' Returns the active point closest to p0, keeping the first one found on ties, and clears its
    ''' Active flag so repeated calls after Reset return the points in order of distance. At least
    ''' one point must be active when this is called.
    ''' </summary>
    Public Function GetNearest(ByVal p0 As Vector2F) As Vector2F
        Dim dd As Single
        Dim p As Vector2F = Nothing
        Dim v As Vector2F

        For Each v In Me.List
            If v.Active = True Then
                If p Is Nothing Then
                    p = v
                    dd = DistanceBetween(p0, v)
                Else
                    Dim d As Single = DistanceBetween(p0, v)

                    If d < dd Then
                        dd = d
                        p = v
                    End If
                End If
            End If
        Next v

        p.Active = False

        Return p
    End Function

    ''' <summary>
    ''' Works like GetNearest but picks the active point with the smallest GetAbscissa along dir
    ''' from p0, which may be negative; repeated calls after Reset yield the points sorted along
    ''' dir.
    ''' </summary>
    Public Function GetMinAbscissa(ByVal p0 As Vector2F, ByVal dir As Vector2F) As Vector2F
        Dim dd As Single
        Dim p As Vector2F = Nothing
        Dim v As Vector2F

        For Each v In Me.List
            If v.Active = True Then
                If p Is Nothing Then
                    p = v
                    dd = v.GetAbscissa(p0, dir)
                Else
                    Dim d As Single = v.GetAbscissa(p0, dir)
                    If d < dd Then
                        dd = d
                        p = v
                    End If
                End If
            End If
        Next v

        p.Active = False

        Return p
    End Function

    ''' <summary>
    ''' With the default tol of 0 only exactly coincident points match.
    ''' </summary>
    Public Function Exists(ByVal p0 As Vector2F, Optional ByVal tol As Single = 0.0) As Boolean
        Dim v As Vector2F

        For Each v In Me.List
            If v.IsCoincidentWith(p0, tol) Then Return True
        Next v

        Return False
    End Function

    ''' <summary>
    ''' For exactly four points, finds the first point in list order lying at or below the centroid
    ''' in both x and y; other counts fall back to OldGetMinMin. For the rectangle (0, 0), (4, 0),
    ''' (4, 2), (0, 2) the centroid is (2, 1) and (0, 0) is returned. If no point qualifies, Nothing
    ''' is returned.
    ''' </summary>
    Public Function GetMinMin() As Vector2F
        Dim i As Integer

        If MyBase.List.Count = 0 Then Return Nothing
        'se numero di vertici diverso da 4 , senno quasi rettangolo metto cosi
        If MyBase.List.Count <> 4 Then Return OldGetMinMin()

        'nuovo modo di prendere punto min_min
        'devo capire se di questo quadrilo va preso minmin
        'bisogna trovare baricentro poi x e y minori di baric
        Dim xb As Single = 0
        Dim yb As Single = 0
        ' Sums the coordinates to form the centroid of the four points.
        For i = 0 To MyBase.List.Count - 1
            xb += MyBase.List.Item(i).x
            yb += MyBase.List.Item(i).y
        Next
        xb = xb / MyBase.List.Count
        yb = yb / MyBase.List.Count
        For i = 0 To MyBase.List.Count - 1
            If CType(MyBase.List.Item(i), Vector2F).x <= xb And CType(MyBase.List.Item(i), Vector2F).y <= yb Then '<
                Return CType(MyBase.List.Item(i), Vector2F)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Same centroid test as GetMinMin but keeps the first point at or above the centroid in both x
    ''' and y; on the rectangle above it returns (4, 2).
    ''' </summary>
    Public Function GetMaxMax() As Vector2F
        Dim i As Integer

        If MyBase.List.Count = 0 Then Return Nothing
        If MyBase.List.Count <> 4 Then Return OldGetMaxMax()

        Dim xb As Single = 0
        Dim yb As Single = 0
        For i = 0 To MyBase.List.Count - 1
            xb += MyBase.List.Item(i).x
            yb += MyBase.List.Item(i).y
        Next
        xb = xb / MyBase.List.Count
        yb = yb / MyBase.List.Count
        For i = 0 To MyBase.List.Count - 1
            If CType(MyBase.List.Item(i), Vector2F).x >= xb And CType(MyBase.List.Item(i), Vector2F).y >= yb Then
                Return CType(MyBase.List.Item(i), Vector2F)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Picks the first point with x at or below and y at or above the centroid; on the same
    ''' rectangle that is (0, 2).
    ''' </summary>
    Public Function GetMinMax() As Vector2F
        ' trova il punto sulla linea di massimo Y che ha la X minima

        Dim i As Integer
        Dim mnx, mxy As Single

        If MyBase.List.Count = 0 Then Return Nothing
        If MyBase.List.Count <> 4 Then Return OldGetMinMax()

        mnx = CType(MyBase.List.Item(0), Vector2F).x
        mxy = CType(MyBase.List.Item(0), Vector2F).y

        Dim xb As Single = 0
        Dim yb As Single = 0
        For i = 0 To MyBase.List.Count - 1
            xb += MyBase.List.Item(i).x
            yb += MyBase.List.Item(i).y
        Next
        xb = xb / MyBase.List.Count
        yb = yb / MyBase.List.Count
        For i = 0 To MyBase.List.Count - 1
            If CType(MyBase.List.Item(i), Vector2F).x <= xb And CType(MyBase.List.Item(i), Vector2F).y >= yb Then '<>
                Return CType(MyBase.List.Item(i), Vector2F)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Picks the first point with x at or above and y at or below the centroid; on the same
    ''' rectangle that is (4, 0).
    ''' </summary>
    Public Function GetMaxMin() As Vector2F
        ' trova il punto sulla linea di MinY che ha la X Max

        Dim i As Integer

        If MyBase.List.Count = 0 Then Return Nothing

        If MyBase.List.Count <> 4 Then Return OldGetMaxMin()
        Dim xb As Single = 0
        Dim yb As Single = 0
        For i = 0 To MyBase.List.Count - 1
            xb += MyBase.List.Item(i).x
            yb += MyBase.List.Item(i).y
        Next
        xb = xb / MyBase.List.Count
        yb = yb / MyBase.List.Count
        For i = 0 To MyBase.List.Count - 1
            If CType(MyBase.List.Item(i), Vector2F).x >= xb And CType(MyBase.List.Item(i), Vector2F).y <= yb Then '>< 
                Return CType(MyBase.List.Item(i), Vector2F)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Starts from the first point and moves only to a point that is no larger in both x and y, so
    ''' the result depends on order: for (1, 0), (0, 1) neither dominates and (1, 0) is returned.
    ''' </summary>
    Public Function OldGetMinMin() As Vector2F
        Dim mnx, mny As Single
        Dim p As Vector2F
        Dim i As Integer

        If MyBase.List.Count = 0 Then Return Nothing

        mnx = CType(MyBase.List.Item(0), Vector2F).x
        mny = CType(MyBase.List.Item(0), Vector2F).y
        Dim ret As Vector2F = CType(MyBase.List.Item(0), Vector2F)

        For i = 1 To MyBase.List.Count - 1
            p = CType(MyBase.List.Item(i), Vector2F)

            If p.x <= mnx And p.y <= mny Then
                mnx = p.x
                mny = p.y
                ret = p
            End If
        Next i

        Return ret
    End Function

    ''' <summary>
    ''' Same scan as OldGetMinMin with both comparisons reversed, moving only to a point no smaller
    ''' in both coordinates.
    ''' </summary>
    Public Function OldGetMaxMax() As Vector2F
        Dim mnx, mny As Single
        Dim p As Vector2F
        Dim i As Integer

        If MyBase.List.Count = 0 Then Return Nothing

        mnx = CType(MyBase.List.Item(0), Vector2F).x
        mny = CType(MyBase.List.Item(0), Vector2F).y
        Dim ret As Vector2F = CType(MyBase.List.Item(0), Vector2F)

        For i = 1 To MyBase.List.Count - 1
            p = CType(MyBase.List.Item(i), Vector2F)
            If p.x >= mnx And p.y >= mny Then
                mnx = p.x
                mny = p.y
                ret = p
            End If
        Next i

        Return ret
    End Function

    ''' <summary>
    ''' Moves only to a point with smaller or equal x and larger or equal y.
    ''' </summary>
    Public Function OldGetMinMax() As Vector2F
        Dim mnx, mny As Single
        Dim p As Vector2F
        Dim i As Integer

        If MyBase.List.Count = 0 Then Return Nothing

        mnx = CType(MyBase.List.Item(0), Vector2F).x
        mny = CType(MyBase.List.Item(0), Vector2F).y
        Dim ret As Vector2F = CType(MyBase.List.Item(0), Vector2F)

        For i = 1 To MyBase.List.Count - 1
            p = CType(MyBase.List.Item(i), Vector2F)
            If p.x <= mnx And p.y >= mny Then
                mnx = p.x
                mny = p.y
                ret = p
            End If
        Next i

        Return ret
    End Function

    ''' <summary>
    ''' Moves only to a point with larger or equal x and smaller or equal y.
    ''' </summary>
    Public Function OldGetMaxMin() As Vector2F
        Dim mnx, mny As Single
        Dim p As Vector2F
        Dim i As Integer

        If MyBase.List.Count = 0 Then Return Nothing

        mnx = CType(MyBase.List.Item(0), Vector2F).x
        mny = CType(MyBase.List.Item(0), Vector2F).y
        Dim ret As Vector2F = CType(MyBase.List.Item(0), Vector2F)

        For i = 1 To MyBase.List.Count - 1
            p = CType(MyBase.List.Item(i), Vector2F)
            If p.x >= mnx And p.y <= mny Then
                mnx = p.x
                mny = p.y
                ret = p
            End If
        Next i

        Return ret
    End Function

    ''' <summary>
    ''' Builds new points from x and y only, so the copy shares no points with this collection but
    ''' resets data, the flags and Active.
    ''' </summary>
    Public Function Clone() As Vector2FCollection
        Dim p1 As Vector2F
        Dim p2 As Vector2F
        Dim pp As New Vector2FCollection

        For Each p1 In Me.List
            p2 = New Vector2F(p1.x, p1.y)
            pp.Add(p2)
        Next

        Return pp
    End Function

    ''' <summary>
    ''' Checks for an axis-aligned rectangle using exact coordinate equality, so points that differ
    ''' by rounding fail. Four points, or five with the last exactly repeating the first, are
    ''' accepted. (0, 0), (0, 2), (3, 2), (3, 0) passes: side 0-1 is vertical, side 2-3 is vertical
    ''' with distinct ends, and x differs between points 1 and 2 and between points 0 and 3.
    ''' </summary>
    Public Function IsRealRectangle() As Boolean
        ' Valuta che il quadrilatero sia un rettangolo non degenere
        ' dx/sx o su/giu non gradino ma linea retta o crescente/decresante

        If Me.Count <> 4 And Me.Count <> 5 Then Return False

        If Me.Count = 5 Then
            ' Primo e ultimo punto coincidenti
            If Me.Vector2FCollection(0).x <> Me.Vector2FCollection(4).x Then Return False
            If Me.Vector2FCollection(0).y <> Me.Vector2FCollection(4).y Then Return False
        End If

        ' Adesso nei primi 4 lati cerco due adiacenti non coincidenti e 2 opposti
        ' da 0 a 3 lato 1
        If Me.Vector2FCollection(0).x = Me.Vector2FCollection(1).x Then
            ' Lato 0/1 verticale il lato 1/2 orizzontale             '      2__3
            If Me.Vector2FCollection(0).y = Me.Vector2FCollection(1).y Then Return False '            Y /1'0  while here 0 and 1 point coincide. 

            '   /0 __ 1 without colinearity. Y 2 __ 3 with 0 and 1 not coincident
            If Me.Vector2FCollection(2).x <> Me.Vector2FCollection(3).x Then Return False
            If Me.Vector2FCollection(2).y = Me.Vector2FCollection(3).y Then Return False

            'And finally these 3 points cannot be colinear 
            If Me.Vector2FCollection(1).x = Me.Vector2FCollection(2).x Then Return False
            ' Points 1 and 2, and points 0 and 3, must differ in x so the two vertical sides do
            ' not lie on the same line.
            If Me.Vector2FCollection(0).x = Me.Vector2FCollection(3).x Then Return False
        Else
            ' Lato 0/1 orizzontale il lato 1/2 verticale
            If Me.Vector2FCollection(0).y <> Me.Vector2FCollection(1).y Then Return False

            ' Mirror case with side 0-1 horizontal: side 2-3 must be horizontal with distinct
            ' ends, and the two sides must lie at different y.
            If Me.Vector2FCollection(2).y <> Me.Vector2FCollection(3).y Then Return False
            If Me.Vector2FCollection(2).x = Me.Vector2FCollection(3).x Then Return False

            If Me.Vector2FCollection(1).y = Me.Vector2FCollection(2).y Then Return False
            If Me.Vector2FCollection(0).y = Me.Vector2FCollection(3).y Then Return False
        End If

        Return True

    End Function

    Public Function GetYMin() As Single
        Dim i As Integer
        Dim ym As Single

        ' An empty collection returns 0, which cannot be told apart from a real minimum of 0;
        ' GetYMax, GetXMin and GetXMax do the same.
        If Me.Count = 0 Then Return 0

        ym = Me.Vector2FCollection(0).y

        For i = 1 To Me.Count - 1
            If Me.Vector2FCollection(i).y < ym Then
                ym = Me.Vector2FCollection(i).y
            End If
        Next i

        Return ym
    End Function

    Public Function GetYMax() As Single
        Dim i As Integer
        Dim ym As Single

        If Me.Count = 0 Then Return 0

        ym = Me.Vector2FCollection(0).y

        For i = 1 To Me.Count - 1
            If Me.Vector2FCollection(i).y > ym Then
                ym = Me.Vector2FCollection(i).y
            End If
        Next i

        Return ym
    End Function

    Public Function GetXMin() As Single
        Dim i As Integer
        Dim xm As Single

        If Me.Count = 0 Then Return 0

        xm = Me.Vector2FCollection(0).x

        For i = 1 To Me.Count - 1
            If Me.Vector2FCollection(i).x < xm Then
                xm = Me.Vector2FCollection(i).x
            End If
        Next i

        Return xm
    End Function

    Public Function GetXMax() As Single
        Dim i As Integer
        Dim xm As Single

        If Me.Count = 0 Then Return 0

        xm = Me.Vector2FCollection(0).x

        For i = 1 To Me.Count - 1
            If Me.Vector2FCollection(i).x > xm Then
                xm = Me.Vector2FCollection(i).x
            End If
        Next i

        Return xm
    End Function

    ''' <summary>
    ''' Returns Nothing when the collection is empty, as GetLast does.
    ''' </summary>
    Public Function GetFirst() As Vector2F
        If Me.Count > 0 Then
            Return Me.Vector2FCollection(0)
        Else
            Return Nothing
        End If
    End Function

    Public Function GetLast() As Vector2F
        If Me.Count > 0 Then
            Return Me.Vector2FCollection(Me.Count - 1)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Builds a new generic list holding the same point references, so edits to the points show in
    ''' both.
    ''' </summary>
    Public Function ToList() As Generic.List(Of Vector2F)
        Dim vList As New Generic.List(Of Vector2F)
        For Each v As Vector2F In Me.List
            vList.Add(v)
        Next
        Return vList
    End Function

End Class
