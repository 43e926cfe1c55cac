' Gathers the plan lines that meet at one point. A TDBPlanLineCap holds that point, flattened to z
' = 0, and one item per line, each pairing the line with the Point0 flag its caller passed. The
' restraint queries scan those items and count lines that have a Foundation. The three collection
' classes wrap CollectionBase with typed indexers. Their Remove reports an out-of-range index with
' a localized message instead of removing anything.
Imports ThemeManagementUI

Public Class TDBPlanLineCap
    Public Point As TDBPoint
    Public Lines As TDBPlanLineCapItemCollection
    Public Sub New(ByVal p As TDBPoint)
        ' A new point is built from x and y only, so later changes to p do not move the cap, and
        ' any z of p is dropped.
        Point = New TDBPoint(p.x, p.y, 0)
        Lines = New TDBPlanLineCapItemCollection
    End Sub
    Public Sub Add(ByVal l As TDBPlanLine, ByVal Point0 As Boolean)
        Lines.Add(New TDBPlanLineCapItem(l, Point0))
    End Sub
    ''' <summary>
    ''' Stops at the first line with a Foundation. An empty cap, or one whose lines all lack a
    ''' Foundation, gives False.
    ''' </summary>
    Public Function IsRestrained() As Boolean
        For Each v As TDBPlanLineCapItem In Lines
            If v.Line.Foundation IsNot Nothing Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Needs two lines with a Foundation. With foundations on the first and third of three lines,
    ''' the count reaches 2 at the third line and returns True. A single founded line gives False.
    ''' </summary>
    Public Function AreRestrained() As Boolean
        Dim t As Integer = 0
        For Each v As TDBPlanLineCapItem In Lines
            If v.Line.Foundation IsNot Nothing Then
                t += 1
                If t > 1 Then Return True
            End If
        Next
        Return False
    End Function
End Class
Public Class TDBPlanLineCapCollection
    Inherits CollectionBase
    Public Sub New()
    End Sub
    Public Sub Add(ByVal TDBPlanLineCap As TDBPlanLineCap)
        List.Add(TDBPlanLineCap)
    End Sub

    ''' <summary>
    ''' Indexes below 0 or at or above Count only show the warning, so callers get no exception and
    ''' the list stays unchanged.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        If (index > Count - 1 Or index < 0) Then
            ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("TDBPlanLineCapCollection", "TDBPlanLineCapCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub
    Default Public Property TDBPlanLineCapCollection(ByVal index As Integer) As TDBPlanLineCap
        Get
            Return DirectCast(List(index), TDBPlanLineCap)
        End Get
        Set(ByVal Value As TDBPlanLineCap)
            List(index) = Value
        End Set
    End Property
End Class

Public Class TDBPlanLineCapItem
    Public Line As TDBPlanLine
    Public Point0 As Boolean
    Public Sub New(ByVal l As TDBPlanLine, ByVal point0_ As Boolean)
        Line = l
        Point0 = point0_
    End Sub
End Class

Public Class TDBPlanLineCapItemCollection
    Inherits CollectionBase
    Public Sub New()
    End Sub
    Public Sub Add(ByVal TDBPlanLineCapItem As TDBPlanLineCapItem)
        List.Add(TDBPlanLineCapItem)
    End Sub
    ''' <summary>
    ''' Same guard as the cap collection: an index outside 0..Count-1 shows a message and removes
    ''' nothing.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        If (index > Count - 1 Or index < 0) Then
            ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("TDBPlanLineCapItemCollection", "TDBPlanLineCapItemCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub
    Default Public Property TDBPlanLineCapItem(ByVal index As Integer) As TDBPlanLineCapItem
        Get
            Return DirectCast(List(index), TDBPlanLineCapItem)
        End Get
        Set(ByVal Value As TDBPlanLineCapItem)
            List(index) = Value
        End Set
    End Property
End Class
