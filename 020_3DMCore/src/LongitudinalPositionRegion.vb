''' <summary>
''' Holds a vertical band y0 to y1, a counter and two highlight flags; DrawExploded scales y0 and y1
''' to place bars inside the band.
''' </summary>
Public Class LongitudinalPositionRegion
    Public y0, y1 As Single
    Public Counter As Integer
    Public Highlighted As Boolean
    Public ButtonHighlighted As Boolean
    Public Sub New(ByVal y0_ As Single, ByVal y1_ As Single)
        Me.y0 = y0_
        Me.y1 = y1_
        Me.Counter = 0
        Me.Highlighted = False
        Me.ButtonHighlighted = False
    End Sub
End Class
