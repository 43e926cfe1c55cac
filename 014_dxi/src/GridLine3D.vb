Imports Microsoft.DirectX.Direct3D

''' <summary>
''' A guide line of the 3D modeller, from p0 to p1. The mouse highlights it when the cursor passes
''' within a few pixels of it on screen; a click then selects it.
''' </summary>
Public Class GridLine3D
    Public Enum DirectionEnum
        Horizontal
        Vertical
        Obligue
    End Enum

    ''' <summary>
    ''' Screen distance, in pixels, within which the cursor highlights the line.
    ''' </summary>
    Public Const PickTolerance As Single = 5

    Public Modeller As Modeller
    Public p0, p1 As CustomVertex.PositionOnly
    ''' <summary>
    ''' Angle of a horizontal line from the x axis, in degrees.
    ''' </summary>
    Public ang As Single
    Public Direction As DirectionEnum
    Public Selected As Boolean
    Public Highlighted As Boolean

    Sub New(ByVal mdl As Modeller, ByVal x0 As Single, ByVal y0 As Single, ByVal z0 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal z1 As Single, ByVal Xangle As Single, ByVal dir As DirectionEnum)
        Modeller = mdl
        p0 = New CustomVertex.PositionOnly(x0, y0, z0)
        p1 = New CustomVertex.PositionOnly(x1, y1, z1)
        ang = Xangle
        Direction = dir
    End Sub

    ''' <summary>
    ''' A copy of other moved by (dx, dy, dz), neither selected nor highlighted.
    ''' </summary>
    Sub New(ByVal mdl As Modeller, ByVal other As GridLine3D, ByVal dx As Single, ByVal dy As Single, ByVal dz As Single)
        Me.New(mdl, other.p0.X + dx, other.p0.Y + dy, other.p0.Z + dz, other.p1.X + dx, other.p1.Y + dy, other.p1.Z + dz, other.ang, other.Direction)
    End Sub

    ''' <summary>
    ''' A selected or highlighted line is drawn with the Selected material instead of the given one.
    ''' </summary>
    Public Sub Draw(ByVal mat As DXiView.MaterialEnum)
        If Selected Or Highlighted Then mat = DXiView.MaterialEnum.Selected
        Modeller.DxView.drawLine(p0, p1, mat)
    End Sub

    ''' <summary>
    ''' Highlights the line when the cursor lies within PickTolerance pixels of its projection.
    ''' </summary>
    Public Sub MouseMove(ByVal XMouse As Single, ByVal YMouse As Single)
        Dim ax, ay, az, bx, by, bz As Single
        Modeller.DxView.Project(p0.X, p0.Y, p0.Z, ax, ay, az)
        Modeller.DxView.Project(p1.X, p1.Y, p1.Z, bx, by, bz)
        Dim dx As Double = bx - ax, dy As Double = by - ay
        Dim l2 As Double = dx * dx + dy * dy
        Dim t As Double = 0
        If l2 > 0 Then t = Math.Max(0, Math.Min(1, ((XMouse - ax) * dx + (YMouse - ay) * dy) / l2))
        Dim ex As Double = ax + t * dx - XMouse, ey As Double = ay + t * dy - YMouse
        Highlighted = Math.Sqrt(ex * ex + ey * ey) < PickTolerance
    End Sub
End Class

Public Class GridLine3DCollection
    Inherits CollectionBase

    Public Sub Add(ByVal g As GridLine3D)
        List.Add(g)
    End Sub

    Public Sub RemoveObj(ByVal g As GridLine3D)
        List.Remove(g)
    End Sub

    Public Sub UnseletAll()
        For Each g As GridLine3D In List
            g.Selected = False
        Next
    End Sub

    ''' <summary>
    ''' The first selected line, or Nothing.
    ''' </summary>
    Public Function IsSelected() As GridLine3D
        For Each g As GridLine3D In List
            If g.Selected Then Return g
        Next
        Return Nothing
    End Function

    Default Public Property GridLine3DCollection(ByVal index As Integer) As GridLine3D
        Get
            Return List.Item(index)
        End Get
        Set(ByVal Value As GridLine3D)
            List.Item(index) = Value
        End Set
    End Property
End Class
