' Records where another element meets a segment: the element, its sub-element index, the edge
' number and the two end points. Len and MidPoint measure that segment, and Interaction classifies
' by element type how the element acts on it.
Imports BaseLyr
Imports BaseLyr.UtilBase

Public Class Intersection
    Public Element As WallElement
    Public Elementary As Integer
    Public Edge As Integer 'LEFT EDGE NUMBER 
    Public Point(1) As Vector3F
    Sub New(ByVal el As [Element], ByVal ed As Integer, ByVal p0 As Vector3F, ByVal p1 As Vector3F)
        Element = el
        Elementary = 0
        Edge = ed
        Point(0) = New Vector3F(p0)
        Point(1) = New Vector3F(p1)
    End Sub
    Sub New(ByVal el As [Element], ByVal subel As Integer, ByVal ed As Integer, ByVal p0 As Vector3F, ByVal p1 As Vector3F)
        Element = el
        Elementary = subel
        Edge = ed
        Point(0) = New Vector3F(p0)
        Point(1) = New Vector3F(p1)
    End Sub
    Public Function Len() As Single
        Len = DistanceBetween(Point(0), Point(1))
    End Function
    Public Function MidPoint() As Vector3F
        Dim vUtil As New Vector3F
        ' Mean fills vUtil with the average of the two end points, and vUtil is then returned.
        vUtil.Mean(Point(0), Point(1))
        MidPoint = vUtil
        vUtil = Nothing
    End Function
    Public Enum InteractionType
        P = 2 ' pressure
        F = 1 ' full interaction
        N = 0 ' no interaction
    End Enum
    ''' <summary>
    ''' A frame gives full interaction or none, depending on Frame.GetInteraction. Panels, bodies
    ''' and restraints always give pressure, and any other element type raises runtime error 200
    ''' through the Error statement.
    ''' </summary>
    Public Function Interaction() As InteractionType
        If Element.Type = Model.elemFrame Then
            If CType(Element, Frame).GetInteraction() Then
                Interaction = InteractionType.F
            Else
                Interaction = InteractionType.N
            End If
        ElseIf Element.Type = Model.elemPanel Then
            Interaction = InteractionType.P
        ElseIf Element.Type = Model.elemBody Then
            Interaction = InteractionType.P
        ElseIf Element.Type = Model.elemRestraint Then
            Interaction = InteractionType.P
        Else
            Error 200  ' error 200 undefined
        End If
    End Function
End Class
