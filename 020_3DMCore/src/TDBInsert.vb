' Represents a wall link segment from p0 to p1 that is drawn as a filled quadrilateral around the
' segment, with an outline along it. PointModified turns the endpoints into the four corners and
' their integer polygon, so it must run again whenever the endpoints move. Draw takes brushes and
' pens from ParentWall according to Orientation, Highlighted and Selected, or from Format when one
' is assigned. SetGlobalPoints stores the endpoints in global coordinates, and TDBNLinkCollection
' keeps the objects in a typed list.
Imports BaseLyr
Public Class TDBNLink
    Inherits TDBObjectLine
    Const BFILE_POINT0_X As Byte = 1
    Const BFILE_POINT0_Y As Byte = 2
    Const BFILE_POINT1_X As Byte = 3
    Const BFILE_POINT1_Y As Byte = 4
    Const BFILE_FORMAT As Byte = 5
    ''' <summary>
    ''' The offset corners beside each endpoint are recomputed by PointModified.
    ''' </summary>
    Public p0a, p0b, p1a, p1b As TDBPoint
    ''' <summary>
    ''' Holds four elements (indices 0 to 3) in the order p0a, p0b, p1b, p1a, so the filled polygon
    ''' goes round the rectangle instead of crossing itself.
    ''' </summary>
    Public points(3) As Point
    Public ToBeRemoved As Boolean
    Public ParentWall As Object
    Public NLink As NLink
    Public RefNode As Vector3F
    Public Orientation As NLinkOrientationType
    Enum NLinkOrientationType
        XYPlaneOnThisWall = 0
        XZPlaneOnThisWall = 1
        Other = -1
    End Enum

    ''' <summary>
    ''' Holds the endpoints in global coordinates and is filled only by SetGlobalPoints.
    ''' </summary>
    Public gp1, gp2 As Vector3F
    Private Color3D As dxi.RGBAColor
    Sub New(ByVal parent_ As TDB, ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single)
        MyBase.New(parent_, x0, y0, x1, y1)
        Me.ParentWall = Parent 'parent muri
        Me.NLink = Nothing
        Me.Orientation = NLinkOrientationType.XYPlaneOnThisWall
        Me.Color3D = New dxi.RGBAColor(1, 0, 1, 1)
        Me.PointModified()
    End Sub
    ''' <summary>
    ''' This constructor does not call PointModified, so points keeps default values until it is
    ''' called. Orientation keeps its default of 0, which is XYPlaneOnThisWall.
    ''' </summary>
    Sub New(ByVal model_ As Model)
        MyBase.New(model_)
        Me.ParentWall = Parent
        Me.NLink = Nothing
        Me.Color3D = New dxi.RGBAColor(1, 0, 1, 1)
    End Sub
    ''' <summary>
    ''' The copy takes the geometry, Format and Orientation of the source but leaves ParentWall as
    ''' Nothing, and Draw needs ParentWall, so it must be assigned before drawing.
    ''' </summary>
    Sub New(ByVal source As TDBNLink)
        MyBase.New(source.model, source.p0.x, source.p0.y, source.p1.x, source.p1.y)
        Me.model = source.model
        Me.ParentWall = Nothing
        Me.NLink = Nothing
        Me.Format = source.Format
        Me.Orientation = source.Orientation
        Me.PointModified()
        Me.Color3D = New dxi.RGBAColor(1, 0, 1, 1)
    End Sub

    ''' <summary>
    ''' The fill brush depends only on Orientation. Highlighted adds an extra line. The outline pen
    ''' is chosen in priority order: selected pen, then the Format pen, then the wall default.
    ''' </summary>
    Sub Draw(ByVal gr As Graphics)
        If Visible Then
            Select Case Orientation
                Case NLinkOrientationType.XYPlaneOnThisWall
                    Adopt(ParentWall.NLinkNormalLiesBrush)
                Case NLinkOrientationType.XZPlaneOnThisWall
                    Adopt(ParentWall.NLinkNormalOrthoBrush)
                Case Else
                    Adopt(ParentWall.NLinkNormalBrush)
            End Select
            gr.FillPolygon(Me.Brush, points)
            If Me.Highlighted Then
                Adopt(ParentWall.NLinkHighlightedPen, ParentWall.NLinkHighlightedPenRW)
                gr.DrawLine(Me.Pen, Me.p0.x, Me.p0.y, Me.p1.x, Me.p1.y)
            End If
            If Me.Selected Then
                Adopt(ParentWall.NLinkSelectedPen, ParentWall.NLinkSelectedPenRW)
            Else
                If Me.Format IsNot Nothing Then
                    Adopt(Me.Format.ObjectPen, Me.Format.ObjectPenRW)
                Else
                    Adopt(ParentWall.NLinkNormalPen, ParentWall.NLinkNormalPenRW)
                End If
            End If
            If Me.Pen IsNot Nothing Then
                gr.DrawLine(Me.Pen, Me.p0.x, Me.p0.y, Me.p1.x, Me.p1.y)
            End If
        End If
    End Sub
    Public Overrides Function Type() As TDBObject.TDBObjectType
        Return TDBObject.TDBObjectType.NLink
    End Function
    ''' <summary>
    ''' r must not be Nothing, because its Format is read straight away.
    ''' </summary>
    Public Sub SetNLink(ByVal r As NLink)
        Me.NLink = r
        Me.Format = r.Format
    End Sub
    Public Sub SetGlobalPoints(ByVal w As Surface)
        Me.gp1 = w.ConvertFromWBToGlobal(p0)
        Me.gp2 = w.ConvertFromWBToGlobal(p1)
    End Sub
    ''' <summary>
    ''' The corners sit at one eighth of the length on each side of the segment, along its
    ''' perpendicular. For example, with p0=(0,0) and p1=(80,0) the versor is (1,0), v1 is (0,1) and
    ''' d is 10, which gives a polygon of (0,10), (0,-10), (80,-10), (80,10).
    ''' </summary>
    Sub PointModified()
        Dim v As Vector2F = Me.GetVersor
        Dim v1 As New TDBPoint(-v.y, v.x, 0, False)
        Dim d As Single = Me.GetLength / 8
        p0a = New TDBPoint(p0)
        p0a.Sum(v1.MultipliedBy(d))
        p0b = New TDBPoint(p0)
        p0b.Sum(v1.MultipliedBy(-d))
        p1a = New TDBPoint(p1)
        p1a.Sum(v1.MultipliedBy(d))
        p1b = New TDBPoint(p1)
        p1b.Sum(v1.MultipliedBy(-d))
        ' CInt rounds the single-precision corners to the nearest integer for GDI drawing.
        Me.points(0) = New Point(CInt(Me.p0a.x), CInt(Me.p0a.y))
        Me.points(1) = New Point(CInt(Me.p0b.x), CInt(Me.p0b.y))
        Me.points(2) = New Point(CInt(Me.p1b.x), CInt(Me.p1b.y))
        Me.points(3) = New Point(CInt(Me.p1a.x), CInt(Me.p1a.y))
    End Sub
End Class
Public Class TDBNLinkCollection
    Inherits TDBObjectLineCollection
    Public Sub Add(ByVal TDBNLink As TDBNLink)
        List.Add(TDBNLink)
    End Sub
    Public Default ReadOnly Property Item(ByVal index As Integer) As TDBNLink
        Get
            Return CType(List(index), TDBNLink)
        End Get
    End Property
    ''' <summary>
    ''' Same as the default Item, but this property can also be written.
    ''' </summary>
    Public Property TDBNLinkCollection(ByVal index As Integer) As TDBNLink
        Get
            Return Me.Item(index)
        End Get
        Set(ByVal Value As TDBNLink)
            List(index) = Value
        End Set
    End Property
End Class
