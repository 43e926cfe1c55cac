' Defines a 3D plot axis that stores limits on x, y and z and picks one pair of them as its scale.
' The constructor sets the limits first, then the axis flags, the grid and the label style. It
' then passes the limits that match the axis type to the base SetScale.
Imports BaseLyr

Public Class PlotAxis3D
    Inherits BaseLyr.PlotAxis

    Public z0 As Single 'lower limit of the axis
    Public z1 As Single  'upper limit of the axis
    Public Material As dxi.DXiView.MaterialEnum

    Public Sub New(ByVal x0a As Single, ByVal y0a As Single, ByVal z0a As Single, ByVal x1a As Single, ByVal y1a As Single, ByVal z1a As Single, ByVal ax_type As AxisTypeEnum,
                   ByVal myLabel As String, ByVal myColor As System.Drawing.Color, ByVal myMaterial As dxi.DXiView.MaterialEnum)
        ' The limits must be set before the Select below, because SetScale reads x0 and x1, y0 and
        ' y1, or z0 and z1.
        SetSize(x0a, y0a, z0a, x1a, y1a, z1a)
        Me.NoExponent = True
        Me.AxisType = ax_type
        ' A Y axis leaves both XAxis and ZAxis False.
        Select Case Me.AxisType
            Case AxisTypeEnum.X
                XAxis = True
                ZAxis = False
            Case AxisTypeEnum.Y
                XAxis = False
                ZAxis = False
            Case AxisTypeEnum.Z
                XAxis = False
                ZAxis = True
        End Select
        Me.area = Nothing
        markd = 10
        Me.Grid = True
        Me.CircularGrid = False
        Me.FontSize = 10
        label = myLabel
        Color = myColor
        Material = myMaterial
        Select Case Me.AxisType
            Case PlotAxis.AxisTypeEnum.X
                MyBase.SetScale(x0, x1)
            Case PlotAxis.AxisTypeEnum.Y
                MyBase.SetScale(y0, y1)
            Case PlotAxis.AxisTypeEnum.Z
                MyBase.SetScale(z0, z1)
        End Select
    End Sub

    Public Sub SetSize(ByVal x0a As Single, ByVal y0a As Single, ByVal z0a As Single, ByVal x1a As Single, ByVal y1a As Single, ByVal z1a As Single)
        x0 = x0a
        y0 = y0a
        x1 = x1a
        y1 = y1a
        z0 = z0a
        z1 = z1a
        ' The tick is recomputed from the base min and max each time the size changes.
        tick = AutoTick(min, max)
    End Sub

End Class
