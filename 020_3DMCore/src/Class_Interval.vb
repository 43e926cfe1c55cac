' Stores a closed range of Single values together with a Body held in Floor, plus a typed list of
' such ranges. Contains tests whether a value falls in the range, and the collection adds, removes
' and indexes ranges.
Imports System.Windows.Forms
Imports lang3dm

Public Class Interval
    Public min As Single
    Public max As Single
    Public Floor As Body
    Sub New(ByVal a As Single, ByVal b As Single, ByVal fl As Body)
        ' The endpoints may arrive in either order and are swapped so that min <= max after
        ' construction; for example, New Interval(5, 2, b) gives min 2 and max 5.
        If a < b Then
            min = a
            max = b
        Else
            min = b
            max = a
        End If
        Floor = fl
    End Sub
    Public Function Contains(ByVal x As Single, Optional ByVal tol As Single = 0) As Boolean
        ' Both bounds are inclusive, and tol widens each side. For [2, 5] with tol 0.1, x = 5.05
        ' is inside but x = 5.2 is not.
        If x <= Me.max + tol And x >= Me.min - tol Then
            Contains = True
        Else
            Contains = False
        End If
    End Function
End Class
Public Class IntervalCollection
    Inherits System.Collections.CollectionBase
    Public Sub Add(ByVal group As Interval)
        List.Add(group)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Verifica se l'indice dell'elemento è valido 
        If (index > Count - 1 Or index < 0) Then
            ThemeManagementUI.ShowMessage.MessageBox(Language.GetFromDictionary("IntervalCollection", "IntervalCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Exit Sub
        Else
            List.RemoveAt(index)
        End If
    End Sub
    Default Public Property IntervalCollection(ByVal index As Integer) As Interval
        Get
            Return CType(List.Item(index), Interval)
        End Get
        Set(ByVal Value As Interval)
            List.Item(index) = Value
        End Set
    End Property

End Class
