' Writes values to a file stream as raw bytes with no type tags. Integers take the four
' BitConverter bytes, singles take eight bytes when BinRead.ReadDoubleFile is set and four
' otherwise, and strings take one byte per character.
Imports System.IO


Public Module BinWrite
    Public Sub Put(ByVal br As FileStream, ByVal value As Byte)
        br.WriteByte(value)
    End Sub
    Public Sub Put(ByVal br As FileStream, ByVal value As Integer)
        Dim valueBytes As Byte()
        valueBytes = BitConverter.GetBytes(value)
        br.Write(valueBytes, 0, valueBytes.GetLength(0))
    End Sub
    Public Sub Put(ByVal br As FileStream, ByVal value As Single)
        Dim valueBytes As Byte()
        If BinRead.ReadDoubleFile Then
            valueBytes = BitConverter.GetBytes(CDbl(value))
            br.Write(valueBytes, 0, valueBytes.GetLength(0))
        Else
            valueBytes = BitConverter.GetBytes(value)
            br.Write(valueBytes, 0, valueBytes.GetLength(0))
        End If
    End Sub
    Public Sub Put(ByVal br As FileStream, ByVal value As String)
        ' No length or terminator is written, so the reader must already know how many bytes to
        ' take.
        For i As Integer = 1 To Len(value)
            br.WriteByte(CByte(Asc(Mid(value, i, 1))))
        Next
    End Sub

End Module
