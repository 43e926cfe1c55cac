' Holds geometry and material helpers for the plan model: mesh divider lines with exact border
' tests, slave levels kept sorted by offset, two plan drawing tools, and a linear elastic section
' material with a tagged binary form. The central piece is contact span bookkeeping. A
' ContactSpanCollection fixes an axis, each ContactSpan stores an interval of abscissas measured
' on that axis, and the collection uses the span methods Intersects and Reduce. It either rejects
' segments that overlap stored ones (Add) or inserts only the uncovered gaps (AddinVoids). SetAxis
' or SetAxisOnX must run before a line is added, since clipping and measuring read the stored
' Origin and Direction.
Option Strict Off
Option Explicit On

Imports BaseLyr
Imports BaseLyr.FileUtilities
Imports ThemeManagementUI

''' <summary>
''' Axis tests use exact Single equality, so a divider counts as horizontal or vertical only when
''' its end coordinates match exactly; a zero-length divider is both.
''' </summary>
Public Class TDBMeshDivider
    Inherits TDBObjectLine

    Private Const BFILE_POINT0_X As Byte = 1
    Private Const BFILE_POINT0_Y As Byte = 2
    Private Const BFILE_POINT1_X As Byte = 3
    Private Const BFILE_POINT1_Y As Byte = 4
    Private Const BFILE_FORMAT As Byte = 5


    Public Sub New(ByVal parent_ As TDB, ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single)
        MyBase.New(parent_, x0, y0, x1, y1)
    End Sub

    Public Overrides Function Type() As TDBObject.TDBObjectType
        Return TDBObject.TDBObjectType.MeshDivider
    End Function

    Public Function IsHorizontal() As Boolean
        If p0.y = p1.y Then Return True
        Return False
    End Function

    Public Function IsVertical() As Boolean
        If p0.x = p1.x Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Each extent function compares the two ends, so the result does not depend on which end is
    ''' p0.
    ''' </summary>
    Public Function MinX() As Single
        If p0.x < p1.x Then Return p0.x
        Return p1.x
    End Function

    Public Function MaxX() As Single
        If p0.x > p1.x Then Return p0.x
        Return p1.x
    End Function

    Public Function MinY() As Single
        If p0.y < p1.y Then Return p0.y
        Return p1.y
    End Function

    Public Function MaxY() As Single
        If p0.y > p1.y Then Return p0.y
        Return p1.y
    End Function

    Enum SideEnum
        Left = 1
        Right = 2
        Up = 3
        Down = 4
    End Enum

    ''' <summary>
    ''' Left and Right accept only horizontal dividers whose min or max x equals the region's
    ''' exactly and whose y lies strictly inside the region. Up and Down accept any non-horizontal
    ''' divider whose max or min y equals the region's, with p0.x strictly inside. A zero-length
    ''' divider counts as horizontal, so it can match only Left or Right. Example: region x 0..10, y
    ''' 0..5; divider (0,2)-(4,2) is at Left, but at y=0 it is not, since the bound is strict.
    ''' </summary>
    Public Function IsAtBorder(ByVal r As TDBWallRegion, ByVal border As SideEnum) As Boolean
        Select Case border
            Case SideEnum.Left
                If IsHorizontal() = True Then
                    If (Me.MinX = r.MinX) And Me.p0.y > r.MinY And Me.p0.y < r.MaxY Then
                        Return True
                    End If
                End If
            Case SideEnum.Right
                If IsHorizontal() Then
                    If (Me.MaxX = r.MaxX) And Me.p0.y > r.MinY And Me.p0.y < r.MaxY Then
                        Return True
                    End If
                End If
            Case SideEnum.Up
                If IsHorizontal() = False Then
                    If (Me.MaxY = r.MaxY) And Me.p0.x > r.MinX And Me.p0.x < r.MaxX Then
                        Return True
                    End If
                End If
            Case SideEnum.Down
                If IsHorizontal() = False Then
                    If (Me.MinY = r.MinY) And Me.p0.x > r.MinX And Me.p0.x < r.MaxX Then
                        Return True
                    End If
                End If
        End Select
        Return False
    End Function
End Class


Public Class TDBMeshDividerCollection
    Inherits TDBObjectLineCollection

    Public Sub Add(ByVal TDBMeshDivider As TDBMeshDivider)
        List.Add(TDBMeshDivider)
    End Sub

    Default Public Property TDBMeshDividerCollection(ByVal index As Integer) As TDBMeshDivider
        Get
            Return CType(List.Item(index), TDBMeshDivider)
        End Get
        Set(ByVal Value As TDBMeshDivider)
            List.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Adds dividers from the argument unless already represented. A vertical one is skipped when
    ''' any stored vertical divider has the same x, and a horizontal one when any stored horizontal
    ''' divider has the same y, whatever their extents. So with vertical x=5 over y 0..3 stored, a
    ''' vertical x=5 over y 4..8 is dropped. Slanted dividers are always added. Accepted ones join
    ''' List before the next is tested, so repeats inside the argument are dropped too.
    ''' </summary>
    Public Sub Union(ByVal TDBMeshDividers As TDBMeshDividerCollection)
        Dim md As TDBMeshDivider
        Dim md2 As TDBMeshDivider
        Dim add_flag As Boolean
        For Each md In TDBMeshDividers
            add_flag = False
            For Each md2 In List
                If (((md.IsVertical() And md2.IsVertical()) And (md.MinX = md2.MinX)) _
                Or ((md.IsHorizontal() And md2.IsHorizontal()) And (md.MinY() = md2.MinY()))) Then
                    add_flag = True
                    Exit For
                End If
            Next
            If add_flag = False Then
                Me.Add(md)
            End If
        Next
    End Sub

End Class


''' <summary>
''' An interval [x1, x2] of abscissas along the axis given by Origin and Direction, as computed by
''' UtilBase.Abscissa, plus the line it came from. Every constructor orders the ends so that x1
''' &lt;= x2, and the other methods rely on that.
''' </summary>
Public Class ContactSpan
    Public Origin As TDBPoint
    Public Direction As TDBPoint
    Public x1 As Single
    Public x2 As Single
    Public Element As TDBObjectLine

    Public Sub New(ByVal x1_ As Single, ByVal x2_ As Single, ByVal origin_ As TDBPoint, ByVal DirectionVersor As TDBPoint, ByVal Element_ As TDBObjectLine)
        Origin = origin_
        Direction = DirectionVersor
        If x1_ < x2_ Then
            x1 = x1_
            x2 = x2_
        Else
            x2 = x1_
            x1 = x2_
        End If
        Element = Element_
    End Sub

    Public Sub New(ByVal l As TDBObjectLine, ByVal origin_ As TDBPoint, ByVal DirectionVersor As TDBPoint)
        Origin = origin_
        Direction = DirectionVersor
        x1 = UtilBase.Abscissa(Origin.Point, Direction.Point, l.p0.Point)
        x2 = UtilBase.Abscissa(Origin.Point, Direction.Point, l.p1.Point)
        If x1 > x2 Then
            UtilBase.Swap(x1, x2)
        End If
        Element = l
    End Sub

    ''' <summary>
    ''' Measures the trimmed points rather than the line's own ends, so the interval covers only the
    ''' clipped part while Element still refers to the whole line l.
    ''' </summary>
    Public Sub New(ByVal l As TDBObjectLine, ByVal trimmed1 As TDBPoint, ByVal trimmed2 As TDBPoint, ByVal origin_ As TDBPoint, ByVal DirectionVersor As TDBPoint)
        Origin = origin_
        Direction = DirectionVersor
        x1 = UtilBase.Abscissa(Origin.Point, Direction.Point, trimmed1.Point)
        x2 = UtilBase.Abscissa(Origin.Point, Direction.Point, trimmed2.Point)
        If x1 > x2 Then
            UtilBase.Swap(x1, x2)
        End If
        Element = l
    End Sub

    ''' <summary>
    ''' Grows the span to the union with [d1, d2] only when the two touch or overlap, with no
    ''' tolerance. With span [2,5]: (4,8) gives [2,8], (5,8) also gives [2,8], and (6,8) leaves it
    ''' unchanged and returns False. A range already inside returns True without change.
    ''' </summary>
    Public Function Extend(ByVal d1 As Single, ByVal d2 As Single) As Boolean
        If d1 > d2 Then UtilBase.Swap(d1, d2)
        'non interseca
        If d2 < x1 Then
            Return False
        ElseIf d1 > x2 Then
            Return False
            'già contenuto nel vuoto
        ElseIf d1 >= x1 And d2 <= x2 Then
            Return True
            'deve estendere
        Else
            If d1 < x1 Then x1 = d1
            If d2 > x2 Then x2 = d2
            Return True
        End If
    End Function

    ''' <summary>
    ''' The line, point and ContactSpan overloads of Extend, Intersects and IntersectionLen project
    ''' onto this span's own Origin and Direction. A ContactSpan argument is taken by its stored x1
    ''' and x2, so it is only comparable when it shares the axis.
    ''' </summary>
    Public Function Extend(ByVal l As TDBObjectLine) As Boolean
        Dim d1 As Single = UtilBase.Abscissa(Origin.Point, Direction.Point, l.p0.Point)
        Dim d2 As Single = UtilBase.Abscissa(Origin.Point, Direction.Point, l.p1.Point)
        Return Extend(d1, d2)
    End Function

    Public Function Extend(ByVal l As ContactSpan) As Boolean
        Return Extend(l.x1, l.x2)
    End Function

    Public Function Intersects(ByVal p As TDBPoint, ByVal q As TDBPoint) As Boolean
        Dim d1 As Single = UtilBase.Abscissa(Origin.Point, Direction.Point, p.Point)
        Dim d2 As Single = UtilBase.Abscissa(Origin.Point, Direction.Point, q.Point)
        Return Intersects(d1, d2)
    End Function
    Public Function Intersects(ByVal l As TDBObjectLine) As Boolean
        Dim d1 As Single = UtilBase.Abscissa(Origin.Point, Direction.Point, l.p0.Point)
        Dim d2 As Single = UtilBase.Abscissa(Origin.Point, Direction.Point, l.p1.Point)
        Return Intersects(d1, d2)
    End Function
    Public Function Intersects(ByVal e As TDBEdge) As Boolean
        Dim d1 As Single = UtilBase.Abscissa(Origin.Point, Direction.Point, e.p0.Point)
        Dim d2 As Single = UtilBase.Abscissa(Origin.Point, Direction.Point, e.p1.Point)
        Return Intersects(d1, d2)
    End Function
    Public Function Intersects(ByVal l As ContactSpan) As Boolean
        Return Intersects(l.x1, l.x2)
    End Function

    ''' <summary>
    ''' Unlike Extend, this needs d2 &gt; x1 + 0.1 and d1 &lt; x2 - 0.1, so ranges that touch or
    ''' overlap by up to 0.1 at an end do not count. With span [2,5], (4.8,7) intersects but
    ''' (4.95,7) does not.
    ''' </summary>
    Public Function Intersects(ByVal d1 As Single, ByVal d2 As Single) As Boolean
        Dim margin As Single = 0.1
        If d1 > d2 Then UtilBase.Swap(d1, d2)
        'non interseca
        If d2 <= x1 + margin Then Return False
        If d1 >= x2 - margin Then Return False
        'interseca
        Return True
    End Function

    ''' <summary>
    ''' Returns the length of the overlap of [d1, d2] with [x1, x2], or zero when they are disjoint.
    ''' With span [2,5]: (0,3) gives 1, (4,8) gives 1, (0,8) gives 3 and (3,4) gives 1.
    ''' </summary>
    Public Function IntersectionLen(ByVal d1 As Single, ByVal d2 As Single) As Single
        If d1 > d2 Then UtilBase.Swap(d1, d2)
        'non interseca
        If d2 < x1 Then
            Return 0
        ElseIf d1 > x2 Then
            Return 0
            'già contenuto dentro
        ElseIf d1 < x1 Then
            If d2 < x2 Then
                Return d2 - x1
            Else
                Return x2 - x1
            End If
        ElseIf d2 > x2 Then
            If d1 < x2 Then
                Return x2 - d1
            Else
                Return 0
            End If
        Else
            Return d2 - d1
        End If
    End Function

    Public Function IntersectionLen(ByVal p1 As TDBPoint, ByVal p2 As TDBPoint) As Single
        Dim d1 As Single = UtilBase.Abscissa(Origin.Point, Direction.Point, p1.Point)
        Dim d2 As Single = UtilBase.Abscissa(Origin.Point, Direction.Point, p2.Point)
        Return IntersectionLen(d1, d2)
    End Function

    Public Function IntersectionLen(ByVal l As TDBObjectLine) As Single
        Dim d1 As Single = UtilBase.Abscissa(Origin.Point, Direction.Point, l.p0.Point)
        Dim d2 As Single = UtilBase.Abscissa(Origin.Point, Direction.Point, l.p1.Point)
        Return IntersectionLen(d1, d2)
    End Function

    ''' <summary>
    ''' Cuts span's range out of this one. If span lies strictly inside, this keeps [x1, span.x1]
    ''' and span2 receives [span.x2, x2] with the same axis and Element; for example [0,10] minus
    ''' [3,4] leaves [0,3] and span2 [4,10]. If this lies inside span, nothing remains, False is
    ''' returned and the fields are unchanged. Otherwise one side is cut: [0,10] minus [5,12] leaves
    ''' [0,5], and [0,10] minus [0,4] leaves [4,10].
    ''' </summary>
    Public Function Reduce(ByVal span As ContactSpan, ByRef span2 As ContactSpan) As Boolean
        span2 = Nothing
        'la span lo attraversa, sdoppiandolo 
        If x1 < span.x1 And x2 > span.x2 Then
            span2 = New ContactSpan(span.x2, x2, Origin, Direction, Element)
            x2 = span.x1
            Return True
            'già contenuto
        ElseIf x1 >= span.x1 And x2 <= span.x2 Then
            Return False
        Else
            ' Disjoint ranges raise run-time error 200, so callers check Intersects first.
            If x2 < span.x1 Then Error 200
            If x1 > span.x2 Then Error 200
            If x1 < span.x1 Then
                x2 = span.x1
                Return True
            Else
                x1 = span.x2
                Return True
            End If
        End If
    End Function

    Public Function GetLength() As Single
        Return x2 - x1
    End Function
End Class

''' <summary>
''' Every span built here gets references to the same Origin and Direction objects held by the
''' collection.
''' </summary>
Public Class ContactSpanCollection
    Inherits System.Collections.CollectionBase

    Private Origin As TDBPoint
    Public Direction As TDBPoint

    Public Sub SetAxis(ByVal origin_ As TDBPoint, ByVal DirectionPoint As TDBPoint)
        Origin = origin_
        Direction = New TDBPoint
        ' Direction becomes the unit vector from Origin toward DirectionPoint, and Abscissa
        ' receives it as the axis direction.
        Direction.Point.SetDifference(DirectionPoint.Point, Origin.Point)
        Direction.Point.Normalize()
    End Sub

    Public Sub SetAxisOnX(ByVal origin_ As TDBPoint, ByVal DirectionPoint As TDBPoint)
        Origin = origin_
        Direction = New TDBPoint
        Direction.Point.SetDifference(DirectionPoint.Point, Origin.Point)
        ' Zeroing y before Normalize leaves a unit direction with no y component, even when the
        ' two points differ in y.
        Direction.Point.y = 0.0!
        Direction.Point.Normalize()
    End Sub

    Public Sub SetAxis(ByVal pline As TDBPlanLine)
        Origin = pline.p0
        Direction = New TDBPoint
        Direction.Point.SetDifference(pline.p1.Point, Origin.Point)
        Direction.Point.Normalize()
    End Sub

    Public Sub Add(ByVal ContactSpan As ContactSpan)
        List.Add(ContactSpan)
    End Sub

    ''' <summary>
    ''' Adds the part of l that lies over TrimmingEdge along the axis, or all of l when no edge is
    ''' given. It returns False only when that part overlaps a stored span by more than 0.1. It
    ''' returns True both when a span is added and when l lies wholly outside the edge, in which
    ''' case nothing is stored.
    ''' </summary>
    Public Function Add( _
    ByVal l As TDBObjectLine, Optional ByVal TrimmingEdge As TDBEdge = Nothing) As Boolean
        Dim margin As Single = 0.001
        Dim pp0 As TDBPoint = New TDBPoint
        Dim pp1 As TDBPoint = New TDBPoint
        'gestione trimming--------------------------------------------------
        If TrimmingEdge Is Nothing Then
            pp0 = l.p0
            pp1 = l.p1
        Else
            Dim l_inverted As Boolean = False
            Dim t_inverted As Boolean = False
            Dim l_1 As Single = UtilBase.Abscissa(Origin.Point, Direction.Point, l.p0.Point)
            Dim l_2 As Single = UtilBase.Abscissa(Origin.Point, Direction.Point, l.p1.Point)
            Dim t_1 As Single = UtilBase.Abscissa(Origin.Point, Direction.Point, TrimmingEdge.p0.Point)
            Dim t_2 As Single = UtilBase.Abscissa(Origin.Point, Direction.Point, TrimmingEdge.p1.Point)
            ' The inverted flags record, for the line and for the edge, whether p0 lies after p1
            ' along the axis.
            If l_1 > l_2 Then l_inverted = True
            If t_1 > t_2 Then t_inverted = True
            'l completamente fuori
            If (l_1 - margin < t_1 And l_1 - margin < t_2 _
            And l_2 - margin < t_1 And l_2 - margin < t_2) Then
                ' Both ends of l lie before the edge, or less than 0.001 past its first end, so
                ' nothing is added and True is still returned.
                Return True
            End If
            If ((l_1 + margin > t_1) And (l_1 + margin > t_2) _
            And (l_2 + margin > t_1) And (l_2 + margin > t_2)) Then
                ' The same holds when both ends of l lie after the edge.
                Return True
            End If
            ' pp0 becomes the end of l with the lower abscissa and pp1 the end with the higher
            ' one.
            If l_inverted Then
                pp0 = l.p1
                pp1 = l.p0
            Else
                pp0 = l.p0
                pp1 = l.p1
            End If
            ' Each branch picks the edge end with the lower or higher abscissa. An end of l that
            ' reaches past the edge, or stops less than 0.001 inside it, is replaced by that edge
            ' end. Example: l from 0 to 10 over an edge from 2 to 6 gives the span [2,6], while l
            ' from 3 to 4 is kept as it is.
            If l_inverted = t_inverted Then
                If l_inverted Then
                    If l_2 - margin < t_2 Then pp0 = TrimmingEdge.p1
                    If l_1 + margin > t_1 Then pp1 = TrimmingEdge.p0
                Else
                    If l_1 - margin < t_1 Then pp0 = TrimmingEdge.p0
                    If l_2 + margin > t_2 Then pp1 = TrimmingEdge.p1
                End If
            Else
                If l_inverted Then
                    If l_2 - margin < t_1 Then pp0 = TrimmingEdge.p0
                    If l_1 + margin > t_2 Then pp1 = TrimmingEdge.p1
                Else
                    If l_1 - margin < t_2 Then pp0 = TrimmingEdge.p1
                    If l_2 + margin > t_1 Then pp1 = TrimmingEdge.p0
                End If
            End If
        End If
        '-------------------------------------------------------------------
        For Each ContactSpan As ContactSpan In List
            'interseca un span già esistente
            If ContactSpan.Intersects(pp0, pp1) Then
                ' The clipped segment overlaps a stored span by more than 0.1, so it is rejected
                ' rather than merged.
                Return False
            End If
        Next
        ' The abscissas come from the clipped ends, while Element stays the whole line l.
        Add(New ContactSpan(l, pp0, pp1, Me.Origin, Me.Direction))
        Return True
    End Function

    Default Public Property ContactSpan(ByVal index As Integer) As ContactSpan
        Get
            Return CType(List.Item(index), ContactSpan)
        End Get
        Set(ByVal Value As ContactSpan)
            List.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Adds only the parts of CandidateSpan not already covered. Each stored span overlapping it by
    ''' more than 0.1 is cut out through Reduce, which edits the caller's candidate object, so later
    ''' spans are tested against what remains. A candidate lying wholly inside a stored span ends
    ''' the call. A split leaves the right fragment in spans2Add, which is inserted recursively
    ''' after the candidate is stored. Example: with [3,4] stored, candidate [0,10] stores [0,3] and
    ''' then [4,10].
    ''' </summary>
    Public Sub AddinVoids(ByVal CandidateSpan As ContactSpan)
        Dim iSpan As ContactSpan = Nothing
        Dim Span2 As ContactSpan = Nothing
        Dim SpanNew As ContactSpan
        Dim spans2Add As New ContactSpanCollection
        'rimozione intersezione e raccolta spans da aggiungere
        For i As Integer = 0 To Me.List.Count - 1
            iSpan = CType(Me.List.Item(i), ContactSpan)
            If iSpan.Intersects(CandidateSpan) Then
                If Not CandidateSpan.Reduce(iSpan, Span2) Then
                    'completamente all'interno
                    Exit Sub
                Else
                    If Not Span2 Is Nothing Then spans2Add.Add(Span2)
                End If
            End If
        Next
        'aggiunge la Candidate Span tra quelle vuote dello span
        Add(CandidateSpan)
        'dopo le varie modifiche su CandidateSpan aggiunge i secondi frammenti
        For Each SpanNew In spans2Add.List
            AddinVoids(SpanNew)
        Next
    End Sub

End Class

Public Class TDBSlaveLevel
    Public Plan As TDBPlan
    Public Offset As Single
    Public Floors As TDBFloorCollection

    Public Sub New(ByVal plan_ As TDBPlan, ByVal offset_ As Single)
        Me.Plan = plan_
        Me.Offset = offset_
        Me.Floors = New TDBFloorCollection()
    End Sub
End Class


Public Class TDBSlaveLevelCollection
    Inherits System.Collections.CollectionBase

    Default Public Property TDBSlaveLevelCollection(ByVal index As Integer) As TDBSlaveLevel
        Get
            Return CType(List.Item(index), TDBSlaveLevel)
        End Get
        Set(ByVal Value As TDBSlaveLevel)
            List.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Inserts before the first level with a larger Offset, keeping ascending order, so an offset
    ''' equal to an existing one goes after it. With offsets 0, 3 and 6, a new 3 lands at index 2
    ''' and a new 9 is appended.
    ''' </summary>
    Public Sub Add(ByVal lev As TDBSlaveLevel)
        Dim i As Integer
        Dim off As Single = lev.Offset

        For i = 0 To List.Count - 1
            If off < Me.TDBSlaveLevelCollection(i).Offset Then
                List.Insert(i, lev)
                Exit Sub
            End If
        Next

        List.Add(lev)

    End Sub

    ''' <summary>
    ''' Uses exact Single equality and returns the first match, or Nothing when no level matches.
    ''' </summary>
    Public Function FindOffset(ByVal offset As Single) As TDBSlaveLevel

        For Each lev As TDBSlaveLevel In List
            If lev.Offset = offset Then Return lev
        Next

        Return Nothing
    End Function
End Class


''' <summary>
''' Both the constructor and Completed cast Obj with CType, so the tool works only when Obj is a
''' TDBPlan.
''' </summary>
Public Class TDBDrawingToolPBFrame
    Inherits TDBDrawingToolLine

    Public Sub New(ByVal obj_ As TDB, ByVal button_ As ToolStripButton, ByVal menuitem_ As ToolStripMenuItem, ByVal term_ As ToolStripMenuItem, ByVal close_ As ToolStripMenuItem)
        MyBase.New(obj_, button_, menuitem_, term_, close_, 0)
        Format = CType(Obj, TDBPlan).CurrentFrameFormat
    End Sub

    Public Overrides Sub Completed()
        MyBase.Completed()
        ' Writing Format back before CreateFrame makes the chosen format the plan's current one,
        ' which the next instance of this tool reads in its constructor.
        CType(Obj, TDBPlan).CurrentFrameFormat = Format
        CType(Obj, TDBPlan).CreateFrame(True, Nothing, Nothing)
        Obj.ElasticLine.Clear()
        Obj.SetModified(False, False, False)
    End Sub

    Public Overrides Function GetString() As String
        Return lang3dm.Language.GetFromDictionary("TDBDrawingToolPBFrame", "TDBDrawingToolPBFrame_Msg001")
    End Function

    Public Overrides Function GetFormatFilter() As formatType
        Return formatType.Frame
    End Function

End Class

Public Class TDBDrawingToolPlanRefPoints
    Inherits TDBDrawingToolPoints

    Public Sub New(ByVal obj_ As TDB, ByVal button_ As ToolStripButton, ByVal menuitem_ As ToolStripMenuItem, ByVal term_ As ToolStripMenuItem, ByVal close_ As ToolStripMenuItem)
        MyBase.New(obj_, button_, menuitem_, term_, close_)
    End Sub

    Public Overrides Sub Completed()
        MyBase.Completed()
        ' The elastic line's points are handed to AddRefPoints before the line is cleared and
        ' temporary objects are removed.
        CType(Obj, TDBPlan).AddRefPoints("temp", Obj.ElasticLine.Points)
        Obj.ElasticLine.Clear()
        Obj.RemoveTemps()
        Obj.SetModified(False, False, False)
    End Sub

    Public Overrides Function GetString() As String
        Return lang3dm.Language.GetFromDictionary("TDBDrawingToolPlanRefPoints", "TDBDrawingToolPlanRefPoints_Msg001")
    End Function
End Class

''' <summary>
''' Stress is E times strain in both tension and compression, with no ultimate strain, so the
''' material never ruptures.
''' </summary>
Public Class SBHLEMat
    Inherits SBMaterial

    ''' <summary>
    ''' Codes that tag each field in the record that Serialize writes and inSerialize reads back.
    ''' </summary>
    Private Const BFILE_ID As Byte = 1

    Private Const BFILE_E As Byte = 2

    ''' <summary>
    ''' Sets only the section; id and E keep their default values until assigned.
    ''' </summary>
    Public Sub New(ByVal sec As SBSection)

        Me.Section = sec
        Me.Rupture = False
    End Sub

    Public Sub New(ByVal name As String, ByVal E_ As Single, ByVal sec As SBSection)
        Me.id = name
        Me.E = E_
        Me.Section = sec
        Me.Rupture = False
        post_init_set()
    End Sub

    Private Sub post_init_set()

    End Sub

    Public Sub New(ByVal sec As SBSection, ByVal mat As HLEMaterial)

        Me.Section = sec
        Me.Rupture = False

        Me.id = mat.Name
        Me.E = mat.E
        post_init_set()
    End Sub

    ''' <summary>
    ''' Rupture is reset on every call because this law has no failure. For example, E = 30000 and
    ''' Epsilon = 0.001 give 30, and a negative strain gives a negative stress by the same law.
    ''' </summary>
    Public Overrides Function Sigma(ByVal Epsilon As Single) As Single
        Me.Rupture = False
        Return E * Epsilon
    End Function


    ''' <summary>
    ''' Writes id and then E, each under its BFILE code, between the bracket markers that
    ''' inSerialize reads up to the closing code.
    ''' </summary>
    Public Sub Serialize(ByVal nfile As System.IO.FileStream)

        BDataFileBracketAdd(nfile)


        BinaryWrite(nfile, BFILE_ID, id)
        BinaryWrite(nfile, BFILE_E, E)

        BDataFileBracketClose(nfile)
    End Sub

    ''' <summary>
    ''' Accepts the tagged fields in any order until the closing bracket. The code that follows the
    ''' closing bracket is read and discarded before post_init_set runs, and any unknown code raises
    ''' run-time error 200.
    ''' </summary>
    Public Sub inSerialize(ByVal nfile As System.IO.FileStream)
        BFileCheckAdd(nfile)
        Do While True
            Select Case BinRead.GetCode(nfile)
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    BinRead.GetCode(nfile)
                    Me.post_init_set()
                    Exit Sub
                Case BFILE_ID
                    Me.id = BinRead.GetString(nfile, False)
                Case BFILE_E
                    Me.E = BinRead.GetSingle(nfile)
                Case Else
                    Error 200
            End Select
        Loop
    End Sub

    Public Overrides Function IsCompression() As Boolean
        Return True
    End Function

    Public Overrides Function IsTension() As Boolean
        Return True
    End Function

    Public Overrides Function HasUltimateEpsilon() As Boolean
        Return False

    End Function

    Public Overrides Function UltimateEpsilon() As Single
        Return 0
    End Function
End Class

Public Class SBHLEMatCollection
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal SBHLEMat As SBHLEMat)
        List.Add(SBHLEMat)
    End Sub

    ''' <summary>
    ''' An out-of-range index shows a localized message and removes nothing, instead of raising an
    ''' error.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("SBHLEMatCollection", "SBHLEMatCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property SBHLEMatCollection(ByVal index As Integer) As SBHLEMat
        Get
            Return CType(List.Item(index), SBHLEMat)
        End Get
        Set(ByVal Value As SBHLEMat)
            List.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the first material whose id equals name, or Nothing when none does.
    ''' </summary>
    Public Function Find(ByVal name As String) As SBHLEMat
        Dim s As SBHLEMat
        For Each s In List
            If s.id = name Then Return s
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Matches by object identity and returns -1 when c is not in the list.
    ''' </summary>
    Public Function Find(ByVal c As SBHLEMat) As Integer
        For i As Integer = 0 To List.Count - 1
            If List.Item(i) Is c Then Return i
        Next
        Return -1
    End Function

End Class


Public Class SBMaterials


End Class
