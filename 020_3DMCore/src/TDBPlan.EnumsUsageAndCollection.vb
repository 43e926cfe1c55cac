' Declares the codes and option sets used by a plan, plus queries that scan the plan's Lines,
' Columns and Floors to tell whether a given format, or any format of a kind, is assigned. Each
' query is a linear scan that stops at the first match, so its answer reflects the collections at
' the moment of the call. ColumnConcurrentPLineList links a column to the plan lines whose wall is
' one of the column's afference walls and that end at the column's insertion point.
' TDBPlanCollection keeps plans in insertion order and finds one by level, by lower level or by
' reference.
Imports Sirio.Geometry
Imports Sirio.Collections.ObjectModel
Imports Sirio
Imports System.Collections.Generic
Imports Microsoft.DirectX
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6
Imports ThemeManagementUI
Imports Sirio.Geometry.Graph

Partial Public Class TDBPlan
    Inherits TDB

    '*** ENUMERAZIONI Pubbliche ***

    ''' <summary>
    ''' Codici di errore della classe TDBPlan
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum ErrorCode As Integer
        ''' <summary>
        ''' Plan line problems use codes 1 to 3 and floor problems codes 10 and 11, so the two
        ''' groups stay apart.
        ''' </summary>
        NoError = 0
        PlanLineNotValid = 1
        PlanLineSuperposition = 2
        PlanLineNotOnLowerPlan = 3
        FloorNotValid = 10
        FloorSuperposition = 11
    End Enum

    ''' <summary>
    ''' Azioni di correzione che rimuovono l'intersezione tra due PlanLine
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum IntersectionErrorRemedy As Integer
        NoError = 0
        ''' <summary>
        ''' Each value is a distinct power of two, so several moves can be summed into one Integer;
        ''' for example 5 means moving point 1 of both lines.
        ''' </summary>
        MoveLine1Point1 = 1
        MoveLine1Point2 = 2
        MoveLine2Point1 = 4
        MoveLine2Point2 = 8
    End Enum

    Public Enum IntersectionTypeEnum
        NoIntersection = 0
        Simple = 1
        Multiple = 2
        OneWall = 10
        OneWallPlus1 = 11
        OneWallPlus2 = 12
        TwoWalls = 20
        TwoWallsPlus = 21
        Other = 100 'errore
    End Enum

    Public Enum PlanPurpose
        PlanBuilder
        WallNavigator
        FromLines
        CommonElements
    End Enum

    '*** PROPRIETA PUBBLICHE ***

    Public Function MasonryUsed(ByVal f As PastableFormat) As Boolean
        ' Format is compared by reference, so an equal but distinct PastableFormat instance is not
        ' counted as used.
        For Each p As TDBPlanLine In Lines
            If p.Format Is f Then Return True
        Next
        Return False
    End Function

    Public Function RCWallUsed(ByVal f As PastableFormat) As Boolean
        For Each p As TDBPlanLine In Lines
            If p.Format Is f Then Return True
        Next
        Return False
    End Function

    Public Function FrameUsed(ByVal f As PastableFormat) As Boolean
        For Each p As TDBPlanLine In Lines
            ' Checks FormatFrame rather than Format, so a line counts when its frame uses f.
            If p.FormatFrame Is f Then Return True
        Next
        Return False
    End Function

    Public Function ColumnUsed(ByVal f As PastableFormat) As Boolean
        For Each p As TDBColumn In Columns
            If p.Format Is f Then Return True
        Next
        Return False
    End Function

    Public Function FoundationUsed(ByVal f As PastableFormat) As Boolean
        For Each p As TDBPlanLine In Lines
            If p.Foundation Is f Then Return True
        Next
        Return False
    End Function

    Public Function SomeFloorUsed() As Boolean
        For Each p As TDBFloor In Floors
            If p.Format IsNot Nothing Then Return True
        Next
        Return False
    End Function

    Public Function SomeMasonryUsed() As Boolean
        For Each p As TDBPlanLine In Lines
            ' TypeOf is False when Format is Nothing, so lines with no format are skipped.
            If TypeOf (p.Format) Is MasonryWallTemplate Then Return True
        Next
        Return False
    End Function

    Public Function SomeRCWallUsed() As Boolean
        For Each p As TDBPlanLine In Lines
            If TypeOf (p.Format) Is RCWallTemplate Then Return True
        Next
        Return False
    End Function

    Public Function SomeFoundationUsed() As Boolean
        For Each p As TDBPlanLine In Lines
            If p.Foundation IsNot Nothing Then Return True
        Next
        Return False
    End Function

    Public Function SomeFrameUsed() As Boolean
        For Each p As TDBPlanLine In Lines
            If p.FormatFrame IsNot Nothing Then Return True
        Next
        Return False
    End Function

    Public Function SomeColumnUsed() As Boolean
        For Each p As TDBColumn In Columns
            If p.Format IsNot Nothing Then Return True
        Next
        Return False
    End Function

    Public Function GetIntersections() As TDBIntersectionInfoCollection

    End Function

    Public Function ColumnConcurrentPLineList(ByVal c As TDBColumn) As TDBPlanLineCollection
        Dim lcol As New TDBPlanLineCollection
        ' Exit Function here returns Nothing, not the empty lcol, so callers get Nothing when the
        ' column has no afference walls.
        If c.AfferenceWalls Is Nothing OrElse c.AfferenceWalls.Count = 0 Then Exit Function
        For Each x As Surface In c.AfferenceWalls
            For Each l As TDBPlanLine In Lines
                ' Walls are matched by reference, and the earlier checks keep lines without a
                ' PBWall or Wall from throwing.
                If l.PBWall IsNot Nothing AndAlso l.PBWall.Wall IsNot Nothing AndAlso l.PBWall.Wall Is x Then
                    ' A line qualifies only if one of its endpoints lies within 0.0001 of the
                    ' insertion point, so a wall passing the column mid-span is left out.
                    If l.p0.IsCoincidentWith(c.InsertionPoint, 0.0001F) OrElse l.p1.IsCoincidentWith(c.InsertionPoint, 0.0001F) Then
                        lcol.Add(l)
                    End If
                End If
            Next
        Next
        Return lcol
    End Function

End Class

''' <summary>
''' Collezione di livelli
''' </summary>
''' <remarks></remarks>
Public Class TDBPlanCollection
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal TDBPlan As TDBPlan)
        List.Add(TDBPlan)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a localized message instead of throwing, and the list is
        ' left unchanged.
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("TDBPlanCollection", "TDBPlanCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property TDBPlanCollection(ByVal index As Integer) As TDBPlan
        Get
            Return List.Item(index)
        End Get
        Set(ByVal Value As TDBPlan)
            List.Item(index) = Value
        End Set
    End Property

    Public Function FindLevel(ByVal q As Single, Optional ByVal tol As Single = 0) As TDBPlan
        For Each p As TDBPlan In List
            ' Returns the first plan whose Level is within tol of q, and with the default tol of 0
            ' only an exact match counts. For Level 3.0, q 3.02 and tol 0.05, the difference 0.02
            ' is accepted.
            If Math.Abs(p.Level - q) <= tol Then Return p
        Next
        Return Nothing
    End Function

    Public Function FindLowerLevel(ByVal q As Single) As TDBPlan
        For Each p As TDBPlan In List
            ' Uses exact Single equality with no tolerance, unlike FindLevel, so a value that
            ' differs only by rounding will not match.
            If p.LowerLevel = q Then Return p
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Trova l'indice del TDBPlan corrispondente
    ''' </summary>
    ''' <param name="p0"></param>
    ''' <returns></returns>
    Public Function FindLevelIndex(ByVal p0 As TDBPlan) As Integer
        Dim p As TDBPlan
        For i As Integer = 0 To List.Count - 1
            p = List.Item(i)
            ' Matches by reference and returns -1 when p0 is not in the list.
            If p0 Is p Then Return i
        Next
        Return -1
    End Function

End Class
