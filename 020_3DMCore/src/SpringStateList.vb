' Stores a sequence of SpringState values for one response parameter, filled in order by Add and
' read back as numbers or display strings through the DataList overrides. Both constructors and
' Prepare size the array to n + 1 slots and reset NextEntry. The shared SetNumericList either
' creates a list or reuses the one passed ByRef.
Imports System.Collections.Generic
Imports System.Linq
Imports BaseLyr

Public Class SpringStateList
    Inherits DataList

    Public data(1) As SpringState

    Public Sub New(ByVal dos As String, ByVal do1 As Integer, ByVal do2 As Integer, ByVal n As Integer)
        MyBase.New()

        DataOrigin = dos
        DataOrigin1 = do1
        DataOrigin2 = do2

        NumOfData = n
        ' The array is reallocated only when its length differs from n + 1. A reused array keeps
        ' its old values until Add overwrites them, starting from entry 0.
        If data.Count <> n + 1 Then
            ReDim data(n)
        End If

        NextEntry = 0

    End Sub

    Public Sub New(ByVal n As Integer)

        MyBase.New()

        NumOfData = n
        If data.Count <> n + 1 Then
            ReDim data(n)
        End If

        NextEntry = 0

    End Sub

    Public Overloads Sub Prepare(ByVal dos As String, ByVal do1 As Integer, ByVal do2 As Integer, ByVal n As Integer)

        DataOrigin = dos
        DataOrigin1 = do1
        DataOrigin2 = do2

        NumOfData = n
        If data.Count <> n + 1 Then
            ReDim data(n)
        End If

        NextEntry = 0

    End Sub

    Public Overloads Shared Sub SetNumericList(ByRef list As SpringStateList, ByVal dos As String, ByVal do1 As Integer, ByVal do2 As Integer, ByVal n As Integer)

        If list Is Nothing Then
            list = New SpringStateList(dos, do1, do2, n)
        Else
            list.Prepare(dos, do1, do2, n)
        End If
    End Sub

    ''' <summary>
    ''' Writes at NextEntry and then advances it, so successive calls fill slots 0, 1, 2 in order.
    ''' </summary>
    Public Overloads Sub Add(ByVal x As SpringState)
        Dim position As Integer

        position = NextEntry
        data(position) = x
        NextEntry = NextEntry + 1
    End Sub

    Public Sub SetAll(ByVal v As SpringState)
        Dim i As Integer
        For i = 0 To NumOfData - 1
            data(i) = v
        Next i
    End Sub

    ''' <summary>
    ''' Returns the enum's integer value as a Single.
    ''' </summary>
    Public Overrides Function GetNumeric(ByVal index As Integer) As Single
        Return CInt(data(index))
    End Function

    Public Overrides Function GetString(ByVal index As Integer) As String
        Return UtilModel.SpringStateString(data(index), False)
    End Function


    ''' <summary>
    ''' Valid indices are those below NumOfData, even though the array has one extra slot.
    ''' </summary>
    Public Overloads Overrides Function IsSafe(ByVal i As Integer) As Boolean
        If ((Not data Is Nothing) And (i < NumOfData)) Then
            IsSafe = True
        Else
            IsSafe = False
        End If
    End Function

    Public Sub Destroy()
        Me.Finalize()
    End Sub


End Class
