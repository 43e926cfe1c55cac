' Keeps an ordered list of Wall objects in the base class's inner List. Every add goes through the
' single-wall Add, so bulk adds and CopyFromList also skip Nothing and respect the demo limit;
' membership is by reference.
Imports System.Windows.Forms
Imports lang3dm

Public Class WallCollection
    Inherits ElementCollectionBase
    Public Sub Add(ByVal wall As Wall)
        If Not (wall Is Nothing) Then
            ' In demo mode, once 11 walls are held, further walls are refused with a message.
            If BaseLyr.BaseMain.Demo And Me.List.Count >= 11 Then
                ThemeManagementUI.ShowMessage.CustomBoxMsgs("WallCollection_overmaxnumwall", MsgBoxStyle.Exclamation, "3DMacro")
            Else
                Me.List.Add(wall)
            End If
        End If
    End Sub
    Public Sub AddIfNotPresent(wall As Wall)
        ' Contains compares references, so a distinct but equal Wall is still added.
        If Not Me.Contains(wall) Then Me.Add(wall)
    End Sub
    Public Sub Add(ByVal wc As WallCollection)
        For Each w As Wall In wc.List
            Me.Add(w)
        Next
    End Sub
    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a message and leaves the list unchanged instead of throwing.
        If (index > Me.Count - 1) Or (index < 0) Then
            ThemeManagementUI.ShowMessage.MessageBox(Language.GetFromDictionary("WallCollection", "WallCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Exit Sub
        End If
        Me.List.RemoveAt(index)
    End Sub

    Default Public Property WallCollection(ByVal index As Integer) As Wall
        Get
            ' A negative index reads the first wall; an index past the end yields Nothing.
            If (index < 0) Then index = 0
            If Me.List.Count > index Then
                Return DirectCast(Me.List.Item(index), Wall)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Wall)
            Me.List.Item(index) = Value
        End Set
    End Property
    Public Function Contains(ByVal w0 As Wall) As Boolean
        For Each w As Wall In Me.List
            If (CObj(w) Is w0) = True Then
                Return True
            End If
        Next
        Return False
    End Function
    Public Overrides Function ToString() As String
        If Me.List.Count = 0 Then
            Return Language.GetFromDictionary("WallCollection", "WallCollection_Msg002")
        End If
        Dim listaWall As String = ""
        For Each p As Wall In Me.List
            listaWall = listaWall + p.ElementName(False) + ", "
        Next
        ' Drops the trailing ", ", so "A, B, " becomes "A, B".
        listaWall = Left(listaWall, Len(listaWall) - 2)
        Return listaWall
    End Function

    Public Function CopyFromList(ByVal listOf As List(Of Wall))
        ' Clearing first leaves only the given list's distinct walls.
        Me.Clear()
        For Each w As Wall In listOf
            Me.AddIfNotPresent(w)
        Next
    End Function
End Class
