''' <summary>
''' Generates every permutation of 0..n-1 by the Johnson-Trotter method, where each
''' permutation_element carries a value and the direction it moves. permutation_series starts from
''' the identity with all elements pointing left. Each GetNext moves the largest mobile element one
''' place in its direction and flips the direction of every larger element, so consecutive
''' permutations differ by one adjacent swap; it returns False once nothing is mobile.
''' </summary>
Public Class permutation_element
    Public Const MobilityLeft As Boolean = False
    Public Const MobilityRight As Boolean = True
    Public value As Integer
    Public direction As Boolean
    Public Sub New(val As Integer, Optional dir As Boolean = MobilityLeft)
        value = val : direction = dir
    End Sub
End Class
Public Class permutation_series
    Public Count As Integer
    Public Elements As permutation_element()
    Public Sub New(n As Integer)
        Count = n
        If Elements Is Nothing Then ReDim Elements(Count - 1)
        If Elements.Length <> Count Then ReDim Elements(Count - 1)
        For j = 0 To n - 1
            Elements(j) = New permutation_element(j)
        Next j
    End Sub

    ''' <summary>
    ''' Reads or writes the value at position i without touching its direction.
    ''' </summary>
    Default Public Property au(i As Integer) As Integer
        Get
            Return Elements(i).value
        End Get
        Set(value As Integer)
            Elements(i).value = value
        End Set
    End Property
    ''' <summary>
    ''' Example with n 3: [0,1,2] gives [0,2,1], then [2,0,1], then [2,1,0], where 1 moves and 2,
    ''' being larger, turns right.
    ''' </summary>
    Public Function GetNext() As Boolean
        Dim p As Integer = Me.GetMaxMobile
        If p = -1 Then Return False
        Dim z As Integer = Elements(p).value
        Me.Swap(p)
        For k = 0 To Me.Count - 1
            If Me.Elements(k).value > z Then Me.Elements(k).direction = Not Me.Elements(k).direction
        Next
        Return True
    End Function
    ''' <summary>
    ''' An element is mobile when the neighbour it points at exists and holds a smaller value.
    ''' </summary>
    Public Function IsMobile(i As Integer) As Boolean
        If i = 0 And Elements(i).direction = permutation_element.MobilityLeft Then Return False 'MobilityLeft
        If i = Me.Count - 1 And Elements(i).direction = permutation_element.MobilityRight Then Return False 'MobilityRight

        If Elements(i).direction = permutation_element.MobilityLeft Then
            Dim prev As Boolean = (Elements(i - 1).value >= Elements(i).value)
            If prev = True Then
                Return False
            Else
                Return True
            End If
        End If
        If Elements(i).direction = permutation_element.MobilityRight Then
            Dim nxt As Boolean = (Elements(i + 1).value < Elements(i).value)
            If nxt = True Then
                Return True
            Else
                Return False
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Returns the position of the largest mobile value, or -1 when none is mobile. Max starts at
    ''' 0, which suffices because value 0 never has a smaller neighbour and so is never mobile.
    ''' </summary>
    Public Function GetMaxMobile() As Integer
        Dim Eureca As Boolean = False
        Dim Max As Integer
        Dim Argmax As Integer = -1
        For j = 0 To Me.Count - 1
            If Me.IsMobile(j) = True Then
                If Eureca Then
                    Max = Me.Elements(j).value
                    Argmax = j
                    Eureca = False
                Else
                    If Me.Elements(j).value > Max Then
                        Max = Me.Elements(j).value
                        Argmax = j
                    End If
                End If
            End If
        Next
        Return Argmax
    End Function
    ''' <summary>
    ''' Callers pass a mobile position, so the neighbour in the element's direction exists.
    ''' </summary>
    Public Sub Swap(i As Integer)
        Dim z As permutation_element = Me.Elements(i)
        If Me.Elements(i).direction = permutation_element.MobilityLeft Then
            Me.Elements(i) = Me.Elements(i - 1)
            Me.Elements(i - 1) = z
            Exit Sub
        End If
        If Me.Elements(i).direction = permutation_element.MobilityRight Then
            Me.Elements(i) = Me.Elements(i + 1)
            Me.Elements(i + 1) = z
        End If
    End Sub
End Class
