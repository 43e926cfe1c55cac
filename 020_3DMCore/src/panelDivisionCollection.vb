' Keeps the positions at which a panel is divided. Each panelDivision holds an id, a position, a
' comment, an inactive flag and a link to its collection. The collection belongs to one Panel,
' carries a display color, issues ids from NextId, can insert divisions sorted by position, finds
' a division's index by id and purges inactive entries.
Imports dxi

Public Class panelDivision

    Public Id As Integer
    Public Comment As String
    Private Position As Single
    Public Inactive As Boolean
    Public Parent As panelDivisionCollection

    Public Sub New(ByVal idd As Integer, ByVal pos As Single, ByVal inact As Boolean, ByVal collect As panelDivisionCollection,
                   Optional com As String = "")
        Id = idd
        Position = pos
        Dim app As Single = Position
        Comment = com
        Inactive = inact
        Parent = collect
    End Sub

    Public Sub SetPosition(ByVal p As Single)
        Position = p
    End Sub

    Public Function GetPosition() As Single
        GetPosition = Position
    End Function

End Class

Public Class panelDivisionCollection
    Inherits ElementCollectionBase

    Public Panel As Panel
    Public color As New RGBAColor(0.0F, 0.0F, 1.0F, 0.7F)

    Public Sub New(p As Panel)
        Me.Panel = p
    End Sub

    Public Sub Add(ByVal panelDivision As panelDivision)
        List.Add(panelDivision)
    End Sub

    ''' <summary>
    ''' NextId is the id given to the next division built from a position. It rises by one on each
    ''' call, even when AddInOrder merges the new division into an existing one, so ids can skip.
    ''' </summary>
    Public NextId As Integer
    Public Sub Add(ByVal pos As Single, inact As Boolean, Optional com As String = "")
        Add(New panelDivision(NextId, pos, inact, Me, com))
        NextId = NextId + 1
    End Sub

    ''' <summary>
    ''' Keeps positions ascending, assuming the list is already sorted. An equal position only
    ''' appends the new comment to the existing entry; otherwise the division goes before the first
    ''' larger position. For positions 1, 3, 5, adding 4 stops at i = 2, while adding 6 ends the
    ''' loop with i = 3, the end of the list.
    ''' </summary>
    Public Sub AddInOrder(ByVal panelDivision As panelDivision)
        Dim i As Integer
        For i = 0 To List.Count - 1
            If Me.panelDivisionCollection(i).GetPosition = panelDivision.GetPosition Then
                'aggiunge soltano il commento
                Me.panelDivisionCollection(i).Comment = Me.panelDivisionCollection(i).Comment & " " & panelDivision.Comment
                Exit Sub
            ElseIf Me.panelDivisionCollection(i).GetPosition > panelDivision.GetPosition Then
                Exit For
            End If
        Next
        List.Insert(i, panelDivision)
    End Sub

    Public Sub AddInOrder(ByVal pos As Single, inact As Boolean, Optional com As String = "")
        AddInOrder(New panelDivision(NextId, pos, inact, Me, com))
        NextId = NextId + 1
    End Sub

    Public Sub Remove(ByVal index As Integer)
        If (index > Count - 1) Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("panelDivisionCollection", "panelDivisionCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property panelDivisionCollection(ByVal index As Integer) As panelDivision
        Get
            Return CType(List(index), panelDivision)
        End Get
        Set(ByVal Value As panelDivision)
            List(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the list index of the first division with the given id, or -1 if there is none.
    ''' </summary>
    Public Function Find(id As Integer) As Integer

        Dim i As Integer
        For i = 0 To List.Count - 1
            If Me.panelDivisionCollection(i).Id = id Then
                Find = i
                Exit Function
            End If
        Next
        Find = -1
    End Function

    ''' <summary>
    ''' Purge the panelDivisionCollection deleting Inactive panelDivision
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Purge()
        ' Walks backwards so that removing an entry does not shift the indices still to be
        ' visited.
        For i = List.Count - 1 To 0 Step -1
            If Me.panelDivisionCollection(i).Inactive = True Then
                Me.RemoveAt(i)
            End If
        Next
    End Sub

End Class
