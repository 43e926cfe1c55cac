' Holds a list of LinearCondition half-plane tests and checks a point against all of them at once,
' so a region bounded by several lines can be built with Add or AddParallels and tested with one
' Satisfy call.
Imports ThemeManagementUI
Imports lang3dm

Public Class LinearConditionCollection
    Inherits CollectionBase

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub Add(ByVal LinearCondition As LinearCondition)
        List.Add(LinearCondition)
    End Sub

    ''' <summary>
    ''' Adds two conditions: the side of line p0-p1 that contains q0, and the side of line q0-q1
    ''' that contains p0, so together they keep the region between the two lines.
    ''' </summary>
    Public Sub AddParallels(ByVal p0 As Vector2F, ByVal p1 As Vector2F, ByVal q0 As Vector2F, ByVal q1 As Vector2F)
        List.Add(New LinearCondition(p0, p1, q0))
        List.Add(New LinearCondition(q0, q1, p0))
    End Sub

    ''' <summary>
    ''' An out-of-range index shows a localized message and removes nothing.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("LinearConditionCollection", "LinearConditionCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Exit Sub
        End If
        List.RemoveAt(index)
    End Sub

    Default Public Property LinearConditionCollection(ByVal index As Integer) As LinearCondition
        Get
            Return CType(List.Item(index), LinearCondition)
        End Get
        Set(ByVal Value As LinearCondition)
            List.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' True only if every condition holds within tol; an empty collection accepts any point.
    ''' </summary>
    Public Function Satisfy(ByVal p As Vector2F, ByVal tol As Single) As Boolean
        For Each LinearCondition As LinearCondition In List
            If Not LinearCondition.Satisfy(p, tol) Then
                Return False
            End If
        Next
        Return True
    End Function

End Class
