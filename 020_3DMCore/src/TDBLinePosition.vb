''' <summary>
''' Copies a line's two endpoints into new points and keeps the source line.
''' </summary>
Public Class TDBLinePosition

    Public SourceLine As TDBObjectLine
    Public p0 As TDBPoint
    Public p1 As TDBPoint

    Sub New(ByVal line As TDBObjectLine)
        SourceLine = line
        p0 = New TDBPoint(line.p0.Point)
        p1 = New TDBPoint(line.p1.Point)
    End Sub

End Class
