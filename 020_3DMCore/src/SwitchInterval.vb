''' <summary>
''' Holds a z range from zStart to zEnd, optionally tied to a Panel and an item index, with Included
''' starting False. Intersects reports strict overlap and which interval starts lower: FirstSecond
''' or SecondFirst. Equal starts, or one ending exactly where the other starts, give NoIntersection.
''' </summary>
Public Class SwitchInterval

#Region "attributi e tipi"
    Public zStart As Single
    Public zEnd As Single
    Public Panel As Panel
    Public ItemIndex As Integer
    Public Included As Boolean
#End Region

#Region "costruttori"
    Public Sub New(ByVal a As Single, ByVal b As Single, Optional ByVal Panel_ As Panel = Nothing, Optional ByVal Index As Integer = 0)
        zStart = a
        zEnd = b
        Me.Panel = Panel_
        ItemIndex = Index
        Included = False
    End Sub
#End Region

#Region "determinazione intersezione"
    Enum IntersectionType
        NoIntersection = 0
        FirstSecond = 1
        SecondFirst = 2
    End Enum

    Public Function Intersects(ByVal other As SwitchInterval) As IntersectionType
        If zStart < other.zStart And zEnd > other.zStart Then
            Return IntersectionType.FirstSecond
        ElseIf other.zStart < zStart And other.zEnd > zStart Then
            Return IntersectionType.SecondFirst
        Else
            Return IntersectionType.NoIntersection
        End If
    End Function
#End Region


End Class
