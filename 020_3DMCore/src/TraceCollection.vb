Imports System.Windows.Forms
Imports ThemeManagementUI
Imports lang3dm

''' <summary>
''' Ordered list of traces. Membership checks use reference identity rather than Equals.
''' </summary>
Public Class TraceCollection
    Inherits CollectionBase

    Public Sub Add(ByVal trace As Trace)
        List.Add(trace)
    End Sub

    ''' <summary>
    ''' Skips the add when this exact instance is already in the list, even if another trace
    ''' compares equal.
    ''' </summary>
    Public Sub AddIfNotPresent(trace As Trace)
        For Each tr As Trace In List
            If tr Is trace Then
                Return
            End If
        Next
        Add(trace)
    End Sub

    ''' <summary>
    ''' An out-of-range index shows a localized message box instead of throwing, and the list is
    ''' left unchanged.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            Call ShowMessage.MessageBox(Language.GetFromDictionary("TraceCollection", "TraceCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    ''' <summary>
    ''' List.Contains and List.Remove compare with Equals, while Find compares references.
    ''' </summary>
    Public Sub Remove(ByRef trace As Trace)
        If List.Contains(trace) Then
            List.Remove(trace)
        End If
    End Sub

    ''' <summary>
    ''' Out-of-range indexes are not intercepted here; they go straight to the underlying list.
    ''' </summary>
    Default Public Property TraceCollection(ByVal index As Integer) As Trace
        Get
            Return List.Item(index)
        End Get
        Set(ByVal Value As Trace)
            List.Item(index) = Value
        End Set
    End Property

    Public Sub ResetTraces()
        For Each item As Trace In List
            item.IsNew = False
        Next
    End Sub

    ''' <summary>
    ''' Add or delete the selected trace. If the trace is not selected it will be added-> toglle() returns true. 
    ''' If the trace is selected it will be deleted and toggle function will return false 
    ''' </summary>
    ''' <param name="tr"> The selected trace </param>
    ''' <returns>Return wheter the trace has been added or deleted</returns>
    Public Function Toggle(ByVal tr As Trace) As Boolean
        ' The list and the TympanumLine selection flag are kept in step: a selected line is in the
        ' list and an unselected one is not.
        Dim result As Boolean

        ' A trace without a TympanumLine cannot be toggled and is never added.
        If tr.TympanumLine Is Nothing Then Return False

        If tr.TympanumLine.Selected Then
            ' If the line is flagged selected but the trace is not in the list, nothing changes
            ' and the result is still False.
            Dim i As Integer = Find(tr)
            If i >= 0 Then
                tr.TympanumLine.Selected = False
                Remove(i)
            End If
            result = False
        Else
            ' Adds without checking for an existing entry.
            Add(tr)
            tr.TympanumLine.Selected = True
            result = True
        End If

        Return result

    End Function

    ''' <summary>
    ''' If the trace is present, it's index is returned; other wise -1 is returned.
    ''' </summary>
    ''' <param name="tr"></param>
    ''' <returns></returns>
    Public Function Find(ByVal tr As Trace) As Integer
        For i As Integer = 0 To List.Count - 1
            If List(i) Is tr Then Return i
        Next

        Return -1
    End Function

    Public Function Contains(ByVal tr As Trace) As Boolean
        If Find(tr) < 0 Then Return False
        Return True
    End Function

    Public Function GetLastIndex() As Integer
        If List.Count > 0 Then
            ' Returns the Index property of the last trace, not its position in the list; -1 when
            ' empty.
            Return CType(List(List.Count - 1), Trace).Index
        Else
            Return -1
        End If
    End Function

    Public Function GetFoundation() As LineFoundation
        Dim tr As Trace
        ' The first trace in list order that has a foundation wins.
        For Each tr In List
            If Not tr.Foundation Is Nothing Then Return tr.Foundation
        Next

        Return Nothing
    End Function

End Class
