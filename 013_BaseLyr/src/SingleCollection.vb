' Stores SinglePlus values in a CollectionBase list, with additions that can skip near-duplicates
' and a GetMin that hands out the unmarked values one at a time. Each GetMin call marks the value
' it returns, so repeated calls yield the values in ascending order, and Reset clears the marks to
' start the sequence again.
Imports System.Windows.Forms
Imports ThemeManagementUI

Public Class SingleCollection
    Inherits CollectionBase
    ''' <summary>
    ''' Classe collezione per componenti di tipo SinglePlus
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
    End Sub
    Public Sub Add(s As SinglePlus)
        Me.List.Add(s)
    End Sub
    Public Sub Add(s As Single)
        Me.List.Add(New BaseLyr.SinglePlus(s))
    End Sub

    Public Sub Add(s As Single, comment As String)
        Me.List.Add(New BaseLyr.SinglePlus(s, comment))
    End Sub
    ''' <summary>
    ''' Skips s when any stored value lies within tol inclusive: with 1.0 stored and tol 0.01, 1.005
    ''' is skipped and 1.02 is added; tol 0 drops only exact repeats.
    ''' </summary>
    Public Sub AddIfNotPresent(s As Single, tol As Single)
        For Each x As BaseLyr.SinglePlus In Me.List
            If Math.Abs(x.Value - s) <= tol Then Exit Sub
        Next
        Me.List.Add(New BaseLyr.SinglePlus(s))
    End Sub
    Public Sub AddIfNotPresent(s As Single, tol As Single, comment As String)
        For Each x As BaseLyr.SinglePlus In Me.List
            If Math.Abs(x.Value - s) <= tol Then Exit Sub
        Next
        Me.List.Add(New BaseLyr.SinglePlus(s, comment))
    End Sub
    ''' <summary>
    ''' An out-of-range index shows a localized message box instead of raising an error, and the
    ''' list is left unchanged.
    ''' </summary>
    Public Sub Remove(index As Int32)
        ' check index to see if within bounds 
        '   of the collection, then remove if
        '   it is. 
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("SingleCollection", "SingleCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            Me.List.RemoveAt(index)
        End If
    End Sub

    ' Default Public readonly Property to 
    '   return Single values from this type of
    '   collection. 
    Default Public ReadOnly Property ItemValue(index As Int32) As Single
        Get
            Return CType(Me.List(index), BaseLyr.SinglePlus).Value
        End Get
    End Property
    ''' <summary>
    ''' Returns the stored object itself, so changes to its Marked or Value show in the collection.
    ''' </summary>
    Public ReadOnly Property Item(index As Int32) As SinglePlus
        Get
            Return CType(Me.List(index), BaseLyr.SinglePlus)
        End Get
    End Property
    ' Public Property to get and set values 
    '   from this type of collection. 
    Public Property SingleCollection(index As Int32) As SinglePlus
        Get
            Return Me.Item(index)
        End Get
        Set(Value As SinglePlus)
            Me.List(index) = Value
        End Set
    End Property
    Public Sub Reset()
        For Each sinpl As SinglePlus In Me.List
            sinpl.Marked = False
        Next
    End Sub
    ''' <summary>
    ''' An empty list returns 0 and marks nothing; otherwise the first unmarked smallest value wins
    ''' on ties and gets marked, so {3,1,2} gives 1, 2, 3 over three calls.
    ''' </summary>
    Public Function GetMin() As Single
        If Me.List.Count = 0 Then Return 0
        Dim xMin As Single, argmin As BaseLyr.SinglePlus = Nothing
        Dim notExists As Boolean = True
        For Each obj As BaseLyr.SinglePlus In Me.List
            If obj.Marked = False Then
                If notExists = True Then
                    xMin = obj.Value
                    argmin = obj
                    notExists = False
                Else
                    If obj.Value < xMin Then
                        xMin = obj.Value
                        argmin = obj
                    End If
                End If
            End If
        Next
        argmin.Marked = True
        Return xMin
    End Function
End Class
Public Class SinglePlus
    Public Value As Single
    ''' <summary>
    ''' Set by GetMin once the value has been returned, cleared by Reset.
    ''' </summary>
    Public Marked As Boolean
    Public Comment As String
    Public Sub New(v As Single)
        Value = v
        Marked = False
        Comment = Nothing
    End Sub
    Public Sub New(v As Single, Comment_ As String)
        Value = v
        Marked = False
        Comment = Comment_
    End Sub
End Class
