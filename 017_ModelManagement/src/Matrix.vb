''' <summary>
''' Holds sixteen Single values in public fields M11 through M44, named by row then column.
''' Transpose reads twelve of them into locals before writing any, so every write uses the values
''' from before the call. The four diagonal fields are never written.
''' </summary>
Public Class Matrix
    Public M11 As Single
    Public M12 As Single
    Public M13 As Single
    Public M14 As Single
    Public M21 As Single
    Public M22 As Single
    Public M23 As Single
    Public M24 As Single
    Public M31 As Single
    Public M32 As Single
    Public M33 As Single
    Public M34 As Single
    Public M41 As Single
    Public M42 As Single
    Public M43 As Single
    Public M44 As Single

    Public Sub Transpose()
        Dim m11_ As Single = M12
        Dim m12_ As Single = M13
        Dim m13_ As Single = M14
        Dim m21_ As Single = M21
        Dim m22_ As Single = M23
        Dim m23_ As Single = M24
        Dim m31_ As Single = M31
        Dim m32_ As Single = M32
        Dim m33_ As Single = M34

        Dim m41_ As Single = M41
        Dim m42_ As Single = M42
        Dim m43_ As Single = M43

        Me.M21 = m11_
        Me.M31 = m12_
        Me.M41 = m13_

        Me.M12 = m21_
        Me.M32 = m22_
        Me.M42 = m23_

        Me.M13 = m31_
        Me.M23 = m32_
        Me.M43 = m33_

        Me.M14 = m41_
        Me.M24 = m42_
        Me.M34 = m43_
    End Sub
End Class
