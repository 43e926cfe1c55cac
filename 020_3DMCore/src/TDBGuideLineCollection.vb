' Keeps an ordered, de-duplicated list of guide lines and offers the queries and bulk removals run
' on it. Most add paths call Find, which matches only on orientation and exact position. So two
' lines at the same coordinate count as duplicates even when they belong to different levels or
' walls. TryAdd uses FindExactGuideLine instead, which also needs the same level, wall and global
' flag. GetMin and Reset share each line's Active flag to walk lines in position order, and the
' removal routines scan backwards so RemoveAt does not skip entries.
Imports BaseLyr
Imports ThemeManagementUI
Imports System.Windows.Forms

Public Class TDBGuideLineCollection
    Inherits CollectionBase

    Public Sub Add(ByVal gl As TDBGuideLine, Optional ByVal DoNotUpdate As Boolean = False)
        ' A line at the same position and orientation blocks the add even when it is a temp line,
        ' because IgnoreTemp is left False.
        If (Me.Find(gl) < 0) Then
            List.Add(gl)
        End If
    End Sub
    Public Sub AddIgnoreTemp(ByVal gl As TDBGuideLine, Optional ByVal DoNotUpdate As Boolean = False)
        ' Temp lines at the same spot are skipped by the search, so a permanent line can be added
        ' on top of a temp one.
        If (Me.Find(gl, True) < 0) Then
            List.Add(gl)
        End If
    End Sub
    Public Function TryAdd(ByVal gl As TDBGuideLine, Optional ByVal DoNotUpdate As Boolean = False) As Boolean
        ' A duplicate here needs the same position, orientation, level and wall objects and global
        ' flag; temp lines never count.
        If FindExactGuideLine(gl, True) >= 0 Then Return False
        List.Add(gl)
        Return True
    End Function

    Public Sub AddAlways(ByVal gl As TDBGuideLine)
        List.Add(gl)
    End Sub


    Public Sub AddFromGlobal(ByVal Parent As TDB, ByVal gl As TDBGuideLine, Optional ByVal DoNotUpdate As Boolean = False)
        If (Me.Find(gl) < 0) Then
            ' The stored line is a copy bound to Parent, flagged as global and linked back to the
            ' source line, while the duplicate check uses the source's position.
            Dim newgl As New TDBGuideLine(gl, Parent)
            newgl.GlobalLine = True
            newgl.LinkToGlobal = gl
            List.Add(newgl)
        End If
    End Sub
    Public Sub Toggle(ByVal gl As TDBGuideLine, Optional ByVal DoNotUpdate As Boolean = False)
        If gl.Selected Then
            ' The index comes from a position match, so the entry removed may be a different
            ' object from gl that sits at the same coordinate.
            Dim n As Integer = Me.Find(gl)
            If (n >= 0) Then
                gl.Selected = False
                Remove(n)
            End If
        Else
            Me.Add(gl, DoNotUpdate)
            gl.Selected = True
        End If
    End Sub
    Public Sub RemoveObject(ByVal e As Object)
        List.Remove(e)
    End Sub
    Public Overloads Function Contains(ByRef e As Object) As Boolean

        Return (List.Contains(e))
    End Function

    Public Function IndexOf(ByVal e As Object) As Integer
        Return List.IndexOf(e)
    End Function
    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a localized message instead of raising, and nothing is
        ' removed.
        If (index > Count - 1 Or index < 0) Then
            ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("TDBGuideLineCollection", "TDBGuideLineCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub
    Default Public ReadOnly Property Item(ByVal index As Integer) As TDBGuideLine
        Get
            Return List.Item(index)
        End Get
    End Property
    Public Property WBGuideLineCollection(ByVal index As Integer) As TDBGuideLine
        Get
            Return Me(index)
        End Get
        Set(ByVal Value As TDBGuideLine)
            ' Unlike the read-only default Item, this setter replaces the entry at index with no
            ' duplicate check.
            List.Item(index) = Value
        End Set
    End Property
    Public Sub Reset()
        ' Reactivates every line so a new round of GetMin calls starts again from the lowest
        ' position.
        For Each l As TDBGuideLine In List
            l.Active = True
        Next
    End Sub
    ''' <summary>
    ''' Returns the active, non-temp line of the requested orientation with the smallest position
    ''' and deactivates it, so successive calls yield ascending positions. For active horizontal
    ''' lines at 3, 1 and 2, calls return 1, then 2, then 3, then Nothing until Reset. On equal
    ''' positions the earlier entry wins because the test is strict.
    ''' </summary>
    Public Function GetMin(ByVal horiz As Boolean) As TDBGuideLine
        Dim l As TDBGuideLine
        Dim mn As TDBGuideLine
        mn = Nothing
        For Each l In List
            If l.Active And l.Horizontal = horiz And Not l.Temp Then
                If mn Is Nothing Then mn = l
                If (l.Position < mn.Position) Then
                    mn = l
                End If
            End If
        Next
        If Not (mn Is Nothing) Then mn.Active = False
        Return mn
    End Function
    ''' <summary>
    ''' Returns the index of the first line with this orientation and exactly this position, or -1.
    ''' Positions are compared as Single with no tolerance. When IntersectingWall is True, only
    ''' lines with that flag set are considered.
    ''' </summary>
    Public Function Find(pos As Single, horiz As Boolean, Optional IgnoreTemp As Boolean = False, Optional IntersectingWall As Boolean = False) As Integer
        Dim gl As TDBGuideLine

        For i As Integer = 0 To List.Count - 1
            gl = List(i)
            If Not IntersectingWall Then
                ' Not binds after =, so this reads: the line is not temp, or temps are not being
                ' ignored.
                If Not gl.Temp = True Or Not IgnoreTemp Then
                    If (gl.Horizontal = horiz AndAlso gl.Position = pos) Then
                        Return i
                    End If
                End If
            Else
                If gl.IntersectingWall = True Then
                    If Not gl.Temp = True Or Not IgnoreTemp Then
                        If (gl.Horizontal = horiz AndAlso gl.Position = pos) Then
                            Return i
                        End If
                    End If
                End If
            End If
        Next

        Return -1
    End Function

    Public Function Find(pos As Single, horiz As Boolean, ByRef level As TDBFloorLevel, ByRef wall As Wall, isglobal As Boolean, Optional IgnoreTemp As Boolean = False) As Integer
        Dim gl As TDBGuideLine

        For i As Integer = 0 To List.Count - 1
            gl = List(i)
            If Not gl.Temp = True Or Not IgnoreTemp Then
                ' Level and wall are compared by reference, so an equal but distinct object does
                ' not match.
                If (gl.Horizontal = horiz AndAlso gl.Position = pos AndAlso gl.Level Is level) AndAlso (gl.Wall Is wall) AndAlso gl.GlobalLine = isglobal Then
                    Return i
                End If
            End If
        Next

        Return -1
    End Function

    Public Function Find(ByVal g As TDBGuideLine, Optional ByVal IgnoreTemp As Boolean = False) As Integer
        Return Find(g.Position, g.Horizontal, IgnoreTemp)
    End Function

    Public Function FindExactGuideLine(ByVal g As TDBGuideLine, Optional ByVal IgnoreTemp As Boolean = False) As Integer
        Return Find(g.Position, g.Horizontal, g.Level, g.Wall, g.GlobalLine, IgnoreTemp)
    End Function

    ''' <summary>
    ''' An empty collection returns True here and also in NoneCutter.
    ''' </summary>
    Public Function AllCutter() As Boolean
        Dim gl As TDBGuideLine

        For Each gl In List
            If Not gl.Cutter Then Return False
        Next
        Return True
    End Function
    Public Function NoneCutter() As Boolean
        Dim gl As TDBGuideLine

        For Each gl In List
            If (gl.Cutter) Then Return False
        Next
        Return True
    End Function
    Public Sub ClearWall(ByVal w As Surface)
        Dim gl As TDBGuideLine
        ' Walls are matched by reference; scanning from the end keeps the indices still to be
        ' visited valid after each RemoveAt.
        For i As Integer = List.Count - 1 To 0 Step -1
            gl = List(i)
            If (gl.Wall Is w) Then
                List.RemoveAt(i)
            End If
        Next

    End Sub
    Public Sub RemoveAllTemps()
        Dim gl As TDBGuideLine
        For i As Integer = List.Count - 1 To 0 Step -1
            gl = List(i)
            If gl.Temp = True Then List.RemoveAt(i)
        Next

    End Sub
    Public Sub RemoveAllAutoTimed()
        Dim gl As TDBGuideLine
        For i As Integer = List.Count - 1 To 0 Step -1
            gl = List(i)
            ' Highlighted auto-timed lines are kept.
            If gl.AutoTimed = True Then
                If (gl.Highlighted = False) Then
                    List.RemoveAt(i)
                End If
            End If
        Next
    End Sub
    Public Sub DecrementAllAutoTimed()
        Dim gl As TDBGuideLine
        For i As Integer = List.Count - 1 To 0 Step -1
            gl = List(i)
            If gl.AutoTimed = True Then
                If (gl.Highlighted = False) Then
                    ' Highlighted lines keep their counter frozen, while the others lose one per
                    ' call, so a line with Timer 2 is removed on the second call.
                    gl.Timer -= 1
                    If gl.Timer <= 0 Then List.RemoveAt(i)
                End If
            End If
        Next
    End Sub

End Class
