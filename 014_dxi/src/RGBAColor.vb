''' <summary>
''' Holds a colour as four Single channels on a 0 to 1 scale and converts it to and from
''' System.Drawing.Color and a packed DirectX ARGB integer. Highlight moves red, green and blue
''' halfway toward 1, so 0.2 becomes 0.6, and leaves alpha unchanged.
''' </summary>
Public Class RGBAColor
    Public Red As Single
    Public Green As Single
    Public Blue As Single
    Public Alpha As Single
    Sub New(ByVal r As Single, ByVal g As Single, ByVal b As Single, ByVal a As Single)
        Red = r
        Green = g
        Blue = b
        Alpha = a
    End Sub

    Sub New(ByVal r As Single, ByVal g As Single, ByVal b As Single)
        Red = r
        Green = g
        Blue = b
        Alpha = 1
    End Sub

    ''' <summary>
    ''' A negative Alpha_, such as the default -1, takes alpha from the colour itself; any other
    ''' value is used as given, already on the 0 to 1 scale.
    ''' </summary>
    Sub New(ByVal col As System.Drawing.Color, Optional ByVal Alpha_ As Single = -1)
        Red = col.R / 255
        Green = col.G / 255
        Blue = col.B / 255
        If Alpha_ < 0 Then
            Alpha = col.A / 255
        Else
            Alpha = Alpha_
        End If

    End Sub

    Sub Sett(ByVal r As Single, ByVal g As Single, ByVal b As Single)
        Red = r
        Green = g
        Blue = b
        Alpha = 1
    End Sub

    Sub New(ByVal other As RGBAColor)
        CopyFrom(other)
    End Sub

    Sub Highlight()
        Red += (1 - Red) * 0.5
        Green += (1 - Green) * 0.5
        Blue += (1 - Blue) * 0.5
    End Sub

    Sub CopyFrom(ByVal c As RGBAColor)
        Red = c.Red
        Green = c.Green
        Blue = c.Blue
        Alpha = c.Alpha
    End Sub

    ''' <summary>
    ''' Each channel is scaled to 0 to 255 and shifted into its byte: alpha in bits 24 to 31, red 16
    ''' to 23, green 8 to 15 and blue 0 to 7.
    ''' </summary>
    Public Function ToDirectX() As Integer
        Dim c_a As Integer = CInt((Alpha * 255)) << 24
        Dim c_r As Integer = CInt(Red * 255) << 16
        Dim c_g As Integer = CInt(Green * 255) << 8
        Dim c_b As Integer = CInt(Blue * 255)
        Return c_a + c_r + c_g + c_b
    End Function

    Public Function ToSystem() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(CInt(Alpha * 255), CInt(Red * 255), CInt(Green * 255), CInt(Blue * 255))

    End Function

End Class
