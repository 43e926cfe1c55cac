' Holds up to two intervals on the x axis. The first SetInterval call fills int1, and every later
' call overwrites int2. Count reports how many slots are filled. GetFirst returns the interval
' with the smaller start, and GetLast returns the one with the larger end, so they can be
' different intervals.
Imports System

Public Class TwoAbscissaIntervals
    Public int1 As AbscissaInterval = Nothing
    Public int2 As AbscissaInterval = Nothing

    Public Sub SetInterval(x0 As Single,
                           x1 As Single)

        Dim int As New AbscissaInterval(x0, x1)
        ' Only an empty int1 is filled; once int1 is set, a third call replaces the second
        ' interval rather than adding another.
        If int1 Is Nothing Then
            int1 = int
        Else
            int2 = int
        End If
        Return
    End Sub

    Public Sub SetInterval(int As AbscissaInterval)

        ' Stores a new interval built from the given bounds, not the passed object itself.
        SetInterval(int.x0, int.x1)
        Return
    End Sub

    Public Function Count() As Integer

        If Not Me.int2 Is Nothing Then
            Count = 2
        Else
            If Not Me.int1 Is Nothing Then
                Count = 1
            Else
                Count = 0
            End If
        End If
        Exit Function
    End Function

    Public Function GetFirst() As AbscissaInterval

        If Count() = 0 Then
            GetFirst = Nothing
        Else
            If Me.int2 Is Nothing Then
                GetFirst = int1
            Else
                ' With int1 = (2, 5) and int2 = (1, 3), int2 starts earlier and is returned; equal
                ' starts also return int2.
                If int1.x0 < int2.x0 Then
                    GetFirst = int1
                Else
                    GetFirst = int2
                End If
            End If
        End If
        Exit Function
    End Function

    Public Function GetLast() As AbscissaInterval

        If Count() = 0 Then
            GetLast = Nothing
        Else
            If Me.int2 Is Nothing Then
                GetLast = int1
            Else
                ' For the same pair, int1 ends later and is returned here; equal ends return int2.
                If int1.x1 > int2.x1 Then
                    GetLast = int1
                Else
                    GetLast = int2
                End If
            End If
        End If
        Exit Function
    End Function
End Class
