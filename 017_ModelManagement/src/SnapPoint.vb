' Describes a snap target: a snap type, a point, and either a bounded segment Pt1 to Pt2 (Limited)
' or an unbounded guide through Point that runs along x when Horizontal and along y otherwise. The
' SetSnap overloads choose between these two forms. Intersection combines two snap points and
' picks one of four cases from their Limited flags. Copy builds an independent instance with new
' point objects.
Imports BaseLyr
Imports _3DMCore

Public Class SnapPoint
    Private _SnapType As SnapTypeEnum
    Private _Point As TDBPoint
    Private _Horizontal As Boolean
    Private _limited As Boolean
    Private _Pt1 As TDBPoint
    Private _Pt2 As TDBPoint
    Public Property Limited As Boolean
        Get
            Return _limited
        End Get
        Set(value As Boolean)
            _limited = value
        End Set
    End Property

    Public Property Horizontal As Boolean
        Get
            Return _Horizontal
        End Get
        Set(value As Boolean)
            _Horizontal = value
        End Set
    End Property
    Public Property Pt1 As TDBPoint
        Get
            Return _Pt1
        End Get
        Set(value As TDBPoint)
            _Pt1 = value
        End Set
    End Property
    Public Property Pt2 As TDBPoint
        Get
            Return _Pt2
        End Get
        Set(value As TDBPoint)
            _Pt2 = value
        End Set
    End Property
    Property Point As TDBPoint
        Get
            Return _Point
        End Get
        Set(value As TDBPoint)
            _Point = value
        End Set
    End Property
    Property SnapType As SnapTypeEnum
        Get
            Return _SnapType
        End Get
        Set(value As SnapTypeEnum)
            _SnapType = value
        End Set
    End Property

    ''' <summary>
    ''' Unbounded form: clears the segment ends and Limited but leaves Horizontal as it was.
    ''' </summary>
    Public Sub SetSnap(SnapType As SnapTypeEnum, Point As TDBPoint)
        Me._SnapType = SnapType
        Me._Point = Point
        Me._limited = False
        Me._Pt1 = Nothing
        Me._Pt2 = Nothing
    End Sub
    ''' <summary>
    ''' Bounded form: stores the segment ends and sets Limited; Horizontal is left unchanged.
    ''' </summary>
    Public Sub SetSnap(SnapType As SnapTypeEnum, Point As TDBPoint, pt1 As TDBPoint, pt2 As TDBPoint)
        Me._SnapType = SnapType
        Me._Point = Point
        Me._limited = True
        Me._Pt1 = pt1
        Me._Pt2 = pt2
    End Sub

    ''' <summary>
    ''' Returns True and sets p, always with z 0, when the two snap geometries cross. Otherwise p is
    ''' left untouched.
    ''' </summary>
    Public Function Intersection(other As SnapPoint, ByRef p As TDBPoint, toll As Single) As Boolean
        Dim res As Boolean = False
        If Me._limited And other._limited Then
            Dim p_ As New Vector3F
            ' Both segments are tried directly with the flag pattern True, True, False, False and
            ' tolerance toll.
            If ModelOperations.FindIntersectionTwoLines(Me._Pt1.GetAsVector3F, Me._Pt2.GetAsVector3F, other._Pt1.GetAsVector3F, other._Pt2.GetAsVector3F, p_, True, True, False, False, toll) Then
                res = True
                p = New TDBPoint(p_.x, p_.y, 0)
            End If
            If Not res Then
                ' The fallback runs only when either segment is longer than 1000. It rebuilds each
                ' snap as a 200-long segment centred on its Point along its normalized Pt1 to Pt2
                ' direction. Example: a segment from (0,0) to (2000,0) with Point (500,0) becomes
                ' (400,0) to (600,0).
                If (UtilBase.DistanceBetween(Me._Pt1.Point, Me._Pt2.Point) > 1000) OrElse (UtilBase.DistanceBetween(other._Pt1.Point, other._Pt2.Point) > 1000) Then
                    Dim r1 As New Vector2F(Me._Pt2.Point, Me._Pt1.Point)
                    Dim r2 As New Vector2F(other._Pt2.Point, other._Pt1.Point)
                    r1.Normalize()
                    r2.Normalize()
                    If ModelOperations.FindIntersectionTwoLines(Me._Point.GetAsVector2F.Subtracted(r1.MultipliedBy(100)).GetAsVector3F, Me._Point.GetAsVector2F.Summed(r1.MultipliedBy(100)).GetAsVector3F, other._Point.GetAsVector2F.Subtracted(r2.MultipliedBy(100)).GetAsVector3F, other._Point.GetAsVector2F.Summed(r2.MultipliedBy(100)).GetAsVector3F, p_, True, True, False, False, toll) Then
                        res = True
                        p = New TDBPoint(p_.x, p_.y, 0)
                    End If
                End If
            End If

        ElseIf Me._limited And Not other._limited Then
            Dim p_ As New Vector3F
            Dim limOdir As TDBPoint
            ' The unbounded side is modelled as the unit step from other.Point along x or y, and
            ' the second flag is False for it.
            If (other.Horizontal) Then
                limOdir = New TDBPoint(1, 0, 0)
            Else
                limOdir = New TDBPoint(0, 1, 0)
            End If
            If ModelOperations.FindIntersectionTwoLines(Me._Pt1.GetAsVector3F, Me._Pt2.GetAsVector3F, other.Point.GetAsVector3F, other.Point.Summed(limOdir).GetAsVector3F, p_, True, False, False, False, toll) Then
                res = True
                p = New TDBPoint(p_.x, p_.y, 0)
            End If
        ElseIf Not Me._limited And other._limited Then
            Dim p_ As New Vector3F
            Dim limOdir As TDBPoint
            ' Mirror of the previous case, with the roles of Me and other swapped.
            If (Me.Horizontal) Then
                limOdir = New TDBPoint(1, 0, 0)
            Else
                limOdir = New TDBPoint(0, 1, 0)
            End If
            If ModelOperations.FindIntersectionTwoLines(other._Pt1.GetAsVector3F, other._Pt2.GetAsVector3F, Me.Point.GetAsVector3F, Me.Point.Summed(limOdir).GetAsVector3F, p_, True, False, False, False, toll) Then
                res = True
                p = New TDBPoint(p_.x, p_.y, 0)
            End If
        Else
            ' Both unbounded: only a horizontal and a vertical guide meet. The horizontal one
            ' supplies y and the vertical one supplies x, so Me horizontal at (3,7) and other
            ' vertical at (5,2) give (5,7). Two parallel guides return False.
            If (Me.Horizontal) And Not other.Horizontal Then
                res = True
                p = New TDBPoint(other.Point.x, Me.Point.y, 0)
            ElseIf (Not Me.Horizontal) And other.Horizontal Then
                res = True
                p = New TDBPoint(Me.Point.x, other.Point.y, 0)
            End If

        End If
        Return res
    End Function
    Public Sub New()

    End Sub


    ''' <summary>
    ''' No return type is declared, so this returns Object. Point must be set because it is read
    ''' without a check, and all copied points get z 0.
    ''' </summary>
    Public Function Copy()
        Dim res As New SnapPoint
        res.Horizontal = Me.Horizontal
        res.Limited = Me.Limited
        res.Point = New TDBPoint(Me.Point.x, Me.Point.y, 0)
        If Me.Pt1 IsNot Nothing Then res.Pt1 = New TDBPoint(Me.Pt1.x, Me.Pt1.y, 0)
        If Me.Pt2 IsNot Nothing Then res.Pt2 = New TDBPoint(Me.Pt2.x, Me.Pt2.y, 0)
        res.SnapType = Me.SnapType
        Return res
    End Function
End Class
