' Draws a bar diagram of fibre strain or stress for one section into a Graphics: a red vertical
' axis at Position, then one horizontal bar per fibre at that fibre's y, scaled so the largest
' magnitude reaches MaxLen. Only fibres of Section.Regions are read, in two passes: the first
' finds the peak and the second draws.
Imports System.Drawing
Imports BaseLyr.UtilBase

Public Class SBGraphic
    Public Section As SBSection
    Public Orientation As SBSection.DirectionType
    Public Position As Single
    Public MaxLen As Single
    Public Type As GraphicType

    Private pen As Pen
    Private brusht As Brush
    Private font As Font

    Public Enum GraphicType
        Epsilon = 0
        Sigma = 1
    End Enum

    Public Sub New(ByVal sec As SBSection, ByVal orient As SBSection.DirectionType, ByVal pos As Single, ByVal maxl As Single, ByVal type_ As GraphicType)
        Section = sec
        Orientation = orient
        Position = pos
        MaxLen = maxl
        Type = type_

        pen = New Pen(Color.Red)
        brusht = New SolidBrush(Color.Black)

        font = New Font("Arial", 10)
    End Sub

    Public Sub Draw(ByVal gr As Graphics)

        gr.DrawLine(pen, Position, -1000, Position, +1000)

        Dim ratio As Single
        Dim r As SBRegion
        Dim f As SBFibre
        Dim v As Single
        Dim max As Single = 0

        ' max ends up as the largest absolute value, because v is checked both as it is and
        ' negated.
        For Each r In Section.Regions
            For Each f In r.Fibres
                Select Case Type
                    Case GraphicType.Epsilon
                        v = f.epsilon
                    Case GraphicType.Sigma
                        v = f.sigma
                End Select
                If v > max Then
                    max = v
                End If
                If -v > max Then
                    max = -v
                End If
            Next
        Next

        ' When every value is zero, only the axis is drawn, which also avoids dividing by zero.
        ' Example: MaxLen 100 and a peak of 0.0035 give a ratio of about 28571, so a fibre at
        ' -0.002 draws a bar 57.1 units to the left.
        If max <> 0 Then
            ratio = MaxLen / max
            For Each r In Section.Regions
                For Each f In r.Fibres
                    Select Case Type
                        Case GraphicType.Epsilon
                            v = f.epsilon
                        Case GraphicType.Sigma
                            v = f.sigma
                    End Select
                    gr.DrawLine(pen, Position, f.y, Position + ratio * v, f.y)
                Next
            Next
            gr.DrawString("max=" & FormatStd(max), font, brusht, Position, 50)
        End If

    End Sub

End Class
