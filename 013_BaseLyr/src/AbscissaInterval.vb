''' <summary>
''' Holds a closed interval on one axis as two public Single endpoints. Setting it from two values,
''' through the constructor or Assign, keeps x0 ≤ x1. Copying from another interval takes its
''' endpoints as they are, without reordering. Sum and MultiplyBy shift or scale both ends in place,
''' and Contains and IsCloserToBeginning only query the interval.
''' </summary>
Public Class AbscissaInterval
    Public x0 As Single
    Public x1 As Single
    '-----------------------------------------------------------------------------------------------------------
    Public Sub New(ByVal x0_ As Single, ByVal x1_ As Single)
        Me.Assign(x0_, x1_)
    End Sub
    '-----------------------------------------------------------------------------------------------------------
    Public Sub New(ByVal Other As AbscissaInterval)
        Me.CopyFrom(Other)
    End Sub
    '-----------------------------------------------------------------------------------------------------------
    Public Sub Assign(ByVal x0_ As Single, ByVal x1_ As Single)
        ' The endpoints are reordered, so Assign(5, 2) gives x0 = 2 and x1 = 5.
        Me.x0 = BaseLyr.UtilBase.Min(x0_, x1_)
        Me.x1 = BaseLyr.UtilBase.Max(x0_, x1_)
    End Sub
    '-----------------------------------------------------------------------------------------------------------
    Public Sub Assign(ByVal Other As AbscissaInterval)
        Me.CopyFrom(Other)
    End Sub
    '-----------------------------------------------------------------------------------------------------------
    Public Sub CopyFrom(ByVal Other As AbscissaInterval)
        Me.x0 = Other.x0
        Me.x1 = Other.x1
    End Sub
    '-----------------------------------------------------------------------------------------------------------
    Public Function IsCloserToBeginning(ByVal largeInterval As AbscissaInterval) As Boolean
        ' Each end is measured against the matching end of the larger interval. For [3, 4] inside
        ' [0, 10] the distances are 3 and 6, so the result is True; equal distances give False.
        Dim dist_0 As Single = Math.Abs(x0 - largeInterval.x0)
        Dim dist_1 As Single = Math.Abs(x1 - largeInterval.x1)
        Return dist_0 < dist_1
    End Function
    '-----------------------------------------------------------------------------------------------------------
    Public Sub Sum(ByVal s As Single)
        x0 += s
        x1 += s
    End Sub
    '-----------------------------------------------------------------------------------------------------------
    Public Sub MultiplyBy(ByVal a As Single)
        x0 *= a
        x1 *= a
    End Sub
    '-----------------------------------------------------------------------------------------------------------
    Public Function Contains(ByVal x As Single) As Boolean
        ' Both endpoints count as inside.
        If x >= x0 And x <= x1 Then Return True
        Return False
    End Function
End Class
