Imports BaseLyr
''' <summary>
''' Holds one floor level of a wall, with the intervals along the wall where that level occurs.
''' Each constructor starts with exactly one interval, so Intervals is never empty unless items
''' are later removed from it.
''' </summary>
Public Class FloorLevel
    Public Wall As _3DMCore.Surface
    Public Level As Single
    Public Intervals As _3DMCore.IntervalCollection

    ' CLASS INITIALISATION
    ' WAL: _3DMCore.Surface --> First Panel on which the level is identified
    Public Sub New(ByVal w As Surface, ByVal lev As Single, ByVal a As Single, ByVal b As Single)
        Me.Wall = w
        Me.Level = lev
        Me.Intervals = New IntervalCollection
        ' This interval has no floor body. Lookups through it return Nothing, as if no floor
        ' were found.
        Dim intv As New Interval(a, b, Nothing)
        Me.Intervals.Add(intv)
    End Sub

    ' CLASS INITIALISATION
    ' WAL: _3DMCore.Surface --> First panel on which the level is identified
    Public Sub New(ByVal w As Surface, ByVal lev As Single, ByVal diaph As Body, ByVal a As Single, ByVal b As Single)
        Me.Wall = w
        Me.Level = lev
        Me.Intervals = New IntervalCollection
        Dim intv As New Interval(a, b, diaph)
        Me.Intervals.Add(intv)
    End Sub

    ' ADD
    ' AGGIUNGI INTERVALLO
    Public Sub Add(ByVal a As Single, ByVal b As Single)
        Dim intv As New Interval(a, b, Nothing)
        Me.Intervals.Add(intv)
    End Sub

    ' ADD
    ' AGGIUNGI INTERVALLO
    Public Sub Add(ByVal a As Single, ByVal b As Single, ByVal diaph As Body)
        Dim intv As New Interval(a, b, diaph)
        Me.Intervals.Add(intv)
    End Sub

    ' GET FLOOR TO WHICH THE INTERVAL BELONGS
    Public Function GetFloor(ByRef Various As Integer) As Body
        ' Various is -1 when there are no intervals, 0 when all intervals share the first
        ' interval's floor, and 1 as soon as one differs. The first interval's floor is still
        ' returned when Various is 1.
        If Me.Intervals.Count = 0 Then
            Various = -1
            Return Nothing
        End If
        Dim firstfloor As Body
        firstfloor = Me.Intervals(0).Floor
        Dim intv As Interval
        For Each intv In Me.Intervals
            ' Floors are compared by reference. Two intervals with Nothing count as the same
            ' floor.
            If intv.Floor IsNot firstfloor Then
                Various = 1
                Return firstfloor
            End If
        Next
        Various = 0
        Return firstfloor
    End Function

    ' GET FLOOR
    Public Function GetFloor(ByVal x As Single, ByRef Found As Boolean, Optional ByVal tol As Single = 0) As Body
        If Me.Intervals.Count = 0 Then
            Found = False
            Return Nothing
        End If
        Dim intv As Interval
        For Each intv In Me.Intervals
            ' The first interval containing x wins, so where intervals overlap the order of
            ' addition decides the result.
            If intv.Contains(x, tol) Then
                Found = True
                Return intv.Floor
            End If
        Next
        Found = False
        Return Nothing
    End Function

End Class

' FLOORLEVELCOLLECTION CLASS (implements Ilist)
Public Class FloorLevelCollection
    Inherits CollectionBase
    ' ADD
    ' AGGIUNGI OGGETTO FLOORLEVEL
    ' fLEVEL: _3DMCore.FloorLevel --> Element to be added
    Public Sub Add(ByVal FloorLevel As FloorLevel)
        Me.List.Add(FloorLevel)
    End Sub

    ' REMOVE
    ' CANCELLA OGGETTO FLOORLEVEL
    ' index: int --> object index to be removed
    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index only shows a message. Nothing is removed and no exception is
        ' raised.
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("FloorLevelCollection", "FloorLevelCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    ' ITEM
    ' RICHIAMAZIONE POSIZIONALE
    ' index: int --> index of level to be returned
    ' Return: _3DMCore.FloorLevel
    Default Public Property FloorLevelCollection(ByVal index As Integer) As FloorLevel
        Get
            Return CType(List.Item(index), FloorLevel)
        End Get
        Set(ByVal Value As FloorLevel)
            List.Item(index) = Value
        End Set
    End Property

    ' FIND LEVEL
    ' q: Single --> level to be found
    ' Ritorno: _3DMCore.FloorLevel
    Public Function FindLevel(ByVal q As Single) As FloorLevel
        Dim Floor As FloorLevel
        For Each Floor In List
            ' This is an exact Single comparison with no tolerance. Levels computed by
            ' different arithmetic may not match. The first match is returned.
            If Floor.Level = q Then
                Return Floor
            End If
        Next
        Return Nothing
    End Function
End Class
