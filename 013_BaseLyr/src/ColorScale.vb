''' <summary>
''' Maps numeric values to colors through an index from 0 to ColorResolution - 1. ColorIndex turns a
''' value into that index by its linear position between Min and Max. iColor turns the index into a
''' color, either by blending two base colors or, for the multi-linear strategy, by handing off to
''' one of the Linear sub-scales built between each pair of consecutive colors. vColor and Brush
''' chain the two steps.
''' </summary>
Public Class ColorScale
    'ho l'array, ho l'intervallo di valori
    'assegno i colori
    Public Enum ColorScaleStrategy
        Linear
        MultiLinear
    End Enum
    Public Name As String
    Public Min, Max As Single
    Public ColorResolution As Integer
    Public Strategy As ColorScaleStrategy
    Public BaseColors() As Color
    Private SimpleScales() As ColorScale
    Public Sub New()

    End Sub
    Public Sub SetLinear(ByVal str As String, ByVal minValue As Single, ByVal maxValue As Single, ByVal colorRes As Integer, ByVal colMin As Color, ByVal colMax As Color)
        'Set the scale from minValue to maxValue with the specified resolution and the gradient from colMin to colMax
        Me.Name = str
        Me.SetNumericScale(minValue, maxValue)
        Me.ColorResolution = colorRes
        Me.Strategy = ColorScaleStrategy.Linear
        ReDim Me.BaseColors(1)
        Me.BaseColors(0) = colMin
        Me.BaseColors(1) = colMax
    End Sub
    Public Sub SetMultiLinear(ByVal str As String, ByVal minValue As Single, ByVal maxValue As Single, ByVal colorRes As Integer, ByVal cols() As Color)
        Dim i As Integer
        Dim ncol As Integer
        Dim DeltaV, v As Single
        Me.Name = str
        Me.SetNumericScale(minValue, maxValue)
        Me.ColorResolution = colorRes
        Me.Strategy = ColorScaleStrategy.MultiLinear
        ReDim Me.BaseColors(cols.Length - 1)
        For i = 0 To cols.Length - 1
            Me.BaseColors(i) = cols(i)
        Next
        ncol = cols.Length
        ' n colors give n - 1 sub-scales, each with an equal share of the range and of the
        ' resolution. Three colors over 0 to 10 at resolution 100 give [0, 5] and [5, 10], with 50
        ' steps each.
        DeltaV = (maxValue - minValue) / (ncol - 1)
        v = minValue
        ReDim Me.SimpleScales(ncol - 2)
        For i = 0 To ncol - 2
            Me.SimpleScales(i) = New ColorScale
            Me.SimpleScales(i).SetLinear("", v, v + DeltaV, colorRes / (ncol - 1), Me.BaseColors(i), Me.BaseColors(i + 1))
            v += DeltaV
        Next i
    End Sub
    Public Sub SetNumericScale(ByVal min_ As Single, ByVal max_ As Single)
        Me.Min = min_
        Me.Max = max_
        ' Max is forced above Min, so (5, 3) becomes Min = 5, Max = 6, and ColorIndex never
        ' divides by zero for scales set this way.
        If Me.Min >= Me.Max Then Me.Max = Me.Min + 1
    End Sub
    Public Function iColor(ByVal i As Integer) As Color
        'Returns the "i-esimo" height's color
        Select Case Me.Strategy
            Case ColorScaleStrategy.Linear
                ' The two weights sum to 1, so index 0 yields the first base color and index
                ' ColorResolution - 1 yields the second.
                Dim p1 As Single = (Me.ColorResolution - 1 - i) / (Me.ColorResolution - 1)
                Dim p2 As Single = i / (Me.ColorResolution - 1)
                Dim r As Integer = Int(Me.BaseColors(0).R * p1 + Me.BaseColors(1).R * p2)
                Dim g As Integer = Int(Me.BaseColors(0).G * p1 + Me.BaseColors(1).G * p2)
                Dim b As Integer = Int(Me.BaseColors(0).B * p1 + Me.BaseColors(1).B * p2)
                If r < 0 Then r = 0
                If r > 255 Then r = 255
                If g < 0 Then g = 0
                If g > 255 Then g = 255
                If b < 0 Then b = 0
                If b > 255 Then b = 255
                Return Color.FromArgb(255, r, g, b)
            Case ColorScaleStrategy.MultiLinear
                Dim n As Integer
                ' n picks the sub-scale. The index inside that sub-scale is i modulo the sub-scale
                ' size, capped at the sub-scale's last step.
                n = Int(i / Me.ColorResolution * Me.SimpleScales.Length)
                Return Me.SimpleScales(n).iColor(Math.Min(i Mod (Me.ColorResolution / Me.SimpleScales.Length), Me.SimpleScales(n).ColorResolution - 1))
            Case Else
                Return Color.Black
        End Select
    End Function
    Public Function vColor(ByVal value As Single) As Color
        'Return the color associated with the value
        Return Me.iColor(Me.ColorIndex(value))
    End Function
    Public Function Brush(ByVal value As Single) As SolidBrush
        'Return the color associated with the value
        Return New SolidBrush(Me.iColor(Me.ColorIndex(value)))
    End Function
    Public Function ColorIndex(ByVal value As Single) As Integer
        If Me.Max = Me.Min Then Return 0
        If value <= Me.Min Then Return 0
        If value >= Me.Max Then Return Me.ColorResolution - 1
        ' Values at or beyond either end clamp to the first or last index. With Min 0, Max 10 and
        ' resolution 11, the value 2.5 gives Int(2.5) = 2.
        Return Int((value - Me.Min) * (Me.ColorResolution - 1) / (Me.Max - Me.Min))
    End Function
End Class
