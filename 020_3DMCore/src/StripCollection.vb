' Holds an ordered list of strips and answers queries over it. It checks membership by reference,
' by trace or by a plan line's trace, counts strips and finds the highest group number per wall,
' and lists the user labels in a group. Calling UnmarkAll and then GetLeft repeatedly hands out
' the strips that have traces from left to right by mean x. This works because each call marks the
' strip it returns, and later calls skip marked strips.
Option Strict Off
Option Explicit On

Imports BaseLyr
Imports ThemeManagementUI

Public Class StripCollection
    Inherits System.Collections.CollectionBase

    '----------------------------------------------------------
    'contructors
    Public Sub New()
        MyBase.New()
    End Sub

    '----------------------------------------------------------
    'membership

    Public Sub Add(ByVal Strip As Strip)
        List.Add(Strip)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a message box and leaves the list unchanged instead of
        ' throwing.
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("StripCollection", "StripCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Exit Sub
        End If
        List.RemoveAt(index)
    End Sub

    '----------------------------------------------------------
    'access
    Default Public Property StripCollection(ByVal index As Integer) As Strip
        Get
            Return CType(List.Item(index), Strip)
        End Get
        Set(ByVal Value As Strip)
            List.Item(index) = Value
        End Set
    End Property

    '----------------------------------------------------------
    'set
    Public Sub UnmarkAll()
        Dim pl As Strip
        For Each pl In List
            pl.Marked = False
        Next pl
    End Sub
    ''' <summary>
    ''' Scans the unmarked strips that have traces and keeps the one with the smallest mean x. The
    ''' first such strip starts the comparison, and because the test is strict, ties keep the
    ''' earlier strip: unmarked means of 5, 2 and 2 return the second strip.
    ''' </summary>
    Public Function GetLeft() As Strip
        Dim i As Integer
        Dim fr As Boolean = True
        Dim top As Strip = Nothing
        For i = 0 To List.Count - 1
            If Not Me(i).Marked Then
                If fr Then
                    If Me(i).Traces.Count > 0 Then
                        top = Me(i)
                        fr = False
                    End If
                Else
                    If Me(i).Traces.Count > 0 AndAlso Me(i).GetXMean < top.GetXMean Then
                        top = Me(i)
                    End If
                End If
            End If
        Next i

        ' No candidate means every strip was marked or had no traces, so Nothing is returned and
        ' no flag changes.
        If fr Then
            Return Nothing
        Else
            top.Marked = True
            Return top
        End If

    End Function

    Public Function GetGroupList(ByVal GroupID As Integer) As String
        Dim St As String = ""
        Dim pl As Strip
        For Each pl In List
            ' Labels A and B build "A-B-", and the trailing dash is then cut to give "A-B".
            If pl.GroupID = GroupID Then St = St & pl.UserID & "-"
        Next
        ' When no strip is in the group, a dictionary message is returned in place of the list.
        If Len(St) = 0 Then
            St = lang3dm.Language.GetFromDictionary("StripCollection", "StripCollection_Msg002")
        Else
            St = Left(St, Len(St) - 1)
        End If

        Return St

    End Function

    Public Function GetGroupCollection(ByVal GroupID As Integer) As StringCollection

        Dim SC As StringCollection
        SC = New StringCollection
        Dim pl As Strip
        For Each pl In List
            ' Unlike GetGroupList, an empty group gives an empty collection.
            If pl.GroupID = GroupID Then SC.Add(pl.UserID)
        Next

        Return SC

    End Function


    Public Function Contains(ByVal strip As Strip) As Boolean

        Dim pl As Strip
        For Each pl In List
            If pl Is strip Then Return True
        Next pl

        Return False

    End Function

    Public Function Contains(ByVal pl As TDBPlanLine) As Boolean

        Dim t As Strip
        For Each t In List
            ' Matches a plan line through the trace it refers to.
            If t.Traces.Contains(pl.Trace) Then Return True
        Next t

        Return False

    End Function

    Public Function Contains(ByVal pl As Trace) As Boolean

        Dim str As Strip
        For Each str In List
            If str.Traces.Contains(pl) Then Return True
        Next str

        Return False

    End Function

    Public Function CountWall(ByVal w As Surface)

        Dim i As Integer = 0
        Dim str As Strip
        For Each str In List
            ' Walls are compared by reference, not by content.
            If str.Wall Is w Then i = i + 1
        Next str

        Return i

    End Function

    Public Function MaxGroupID(ByVal w As Surface)

        ' Starts from 0, so a wall with no strips, or with only non-positive group numbers, gives
        ' 0.
        Dim i As Integer = 0
        Dim str As Strip
        For Each str In List
            If str.Wall Is w Then
                If str.GroupID > i Then i = str.GroupID
            End If
        Next str

        Return i

    End Function

End Class
