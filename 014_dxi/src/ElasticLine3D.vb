Imports BaseLyr
Imports Microsoft.DirectX.Direct3D

''' <summary>
''' The rubber-band polyline of the 3D modeller: the points entered so far plus the current point,
''' which follows the (snapped) mouse. A left click or a typed point adds the current point.
''' </summary>
Public Class ElasticLine3D
    Public Modeller As Modeller
    Public Enabled As Boolean
    Public Points As New Vector3FCollection
    Public Current As New Vector3F

    Sub New(ByVal mdl As Modeller)
        Modeller = mdl
        Enabled = False
    End Sub

    Public Function GetX(ByVal i As Integer) As Single
        Return Points(i).x
    End Function
    Public Function GetY(ByVal i As Integer) As Single
        Return Points(i).y
    End Function
    Public Function GetZ(ByVal i As Integer) As Single
        Return Points(i).z
    End Function
    Public Function GetCurrentX() As Single
        Return Current.x
    End Function
    Public Function GetCurrentY() As Single
        Return Current.y
    End Function
    Public Function GetCurrentZ() As Single
        Return Current.z
    End Function

    Public Sub MouseMove(ByVal x As Single, ByVal y As Single, ByVal z As Single)
        Current.Assign(x, y, z)
    End Sub

    ''' <summary>
    ''' Only the left button adds a point; the right button is left to the modeller's menu.
    ''' </summary>
    Public Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = MouseButtons.Left Then PointInput(Current.x, Current.y, Current.z)
    End Sub

    Public Sub PointInput(ByVal x As Single, ByVal y As Single, ByVal z As Single)
        Points.Add(New Vector3F(x, y, z))
        Current.Assign(x, y, z)
    End Sub

    Public Sub UndoPoint()
        If Points.Count > 0 Then Points.Remove(Points.Count - 1)
    End Sub

    ''' <summary>
    ''' Draws the entered segments and the last one up to the current point.
    ''' </summary>
    Public Sub Draw()
        If Points.Count = 0 Then Exit Sub
        Dim mat As DXiView.MaterialEnum = DXiView.GetLineMaterial(DXiView.LineColor.Red)
        For i As Integer = 0 To Points.Count - 1
            Dim q As Vector3F = If(i < Points.Count - 1, Points(i + 1), Current)
            Modeller.DxView.drawLine(New CustomVertex.PositionOnly(Points(i).x, Points(i).y, Points(i).z), New CustomVertex.PositionOnly(q.x, q.y, q.z), mat)
        Next
    End Sub
End Class
