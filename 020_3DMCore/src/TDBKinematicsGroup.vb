''' <summary>
''' Holds a pair of levels with a right and a left Kinematics and a Marked flag. Its collection
''' skips a new group whose Level1 lies within 1 unit of one already stored, sorts ascending by
''' Level1 by repeatedly picking the unmarked minimum, and reports the lowest Level1 and the highest
''' Level2.
''' </summary>
Public Class KinematicsGroup
    Public Level1 As Single
    Public Level2 As Single
    Public KinematicsRight As Kinematics
    Public KinematicsLeft As Kinematics
    Public Marked As Boolean

    Public Sub New(ByVal lev1 As Single, ByVal lev2 As Single)
        Level1 = lev1
        Level2 = lev2
    End Sub

    ''' <summary>
    ''' Only the two levels are copied, so both Kinematics references and Marked keep their
    ''' defaults.
    ''' </summary>
    Public Sub New(ByVal kg As KinematicsGroup)
        Level1 = kg.Level1
        Level2 = kg.Level2
    End Sub
End Class

Public Class KinematicsGroupCollection
    Inherits System.Collections.CollectionBase
    Public Sub New()
    End Sub
    Public Sub Add(ByVal KinematicsGroup As KinematicsGroup)
        List.Add(KinematicsGroup)
    End Sub
    Public Sub AddIfNotPresent(ByVal KinematicsGroup As KinematicsGroup)
        For Each c As KinematicsGroup In List
            ' Only Level1 is compared, e.g. with 300 stored, 300.6 is skipped and 301 is added.
            If Math.Abs(c.Level1 - KinematicsGroup.Level1) < 1 Then Exit Sub
        Next
        List.Add(KinematicsGroup)
    End Sub
    Default Public Property KinematicsGroupCollection(ByVal index As Int32) As KinematicsGroup
        Get
            Return CType(List.Item(index), KinematicsGroup)
        End Get
        Set(ByVal Value As KinematicsGroup)
            List.Item(index) = Value
        End Set
    End Property
    Public Sub CopyFrom(ByVal other As KinematicsGroupCollection)
        List.Clear()
        ' The groups themselves are shared between both collections, not copied.
        For Each o As KinematicsGroup In other.List
            List.Add(o)
        Next
    End Sub
    ''' <summary>
    ''' The work copy holds the same objects, so reset clears their marks and each min call marks
    ''' one of them; after sorting, every group is left Marked. Example: levels 300, 0, 150 come out
    ''' as 0, 150, 300.
    ''' </summary>
    Public Sub Sort()
        Dim work As New KinematicsGroupCollection
        work.CopyFrom(Me)
        work.reset()
        List.Clear()
        For i As Int32 = 0 To work.Count - 1
            List.Add(work.min)
        Next
    End Sub

    Private Sub reset()
        For Each kg As KinematicsGroup In List
            kg.Marked = False
        Next
    End Sub

    Private ReadOnly Property min() As KinematicsGroup
        Get
            If List.Count = 0 Then Return Nothing
            Dim result As KinematicsGroup = Nothing
            Dim resultLevel As Single = 0
            For Each kg As KinematicsGroup In List
                If Not kg.Marked Then
                    If result Is Nothing Then
                        resultLevel = kg.Level1
                        result = kg
                    Else
                        ' The strict comparison keeps the earliest group in list order when
                        ' several groups share the lowest Level1.
                        If kg.Level1 < resultLevel Then
                            resultLevel = kg.Level1
                            result = kg
                        End If
                    End If
                End If
            Next
            result.Marked = True
            Return result
        End Get
    End Property

    ''' <summary>
    ''' An empty list returns 0, the default Single value, and getMax behaves the same way.
    ''' </summary>
    Public Function getMin() As Single
        Dim min As Single
        Dim first As Boolean = True
        For Each kg As KinematicsGroup In List
            If first Then
                min = kg.Level1
                first = False
            Else
                If kg.Level1 < min Then min = kg.Level1
            End If
        Next
        Return min
    End Function

    Public Function getMax() As Single
        Dim max As Single
        Dim first As Boolean = True
        For Each kg As KinematicsGroup In List
            If first Then
                max = kg.Level2
                first = False
            Else
                If kg.Level2 > max Then max = kg.Level2
            End If
        Next
        Return max
    End Function

End Class
