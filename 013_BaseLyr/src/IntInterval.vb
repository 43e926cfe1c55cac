''' <summary>
''' Closed interval of integers, First to Last.
''' </summary>
Public Class IntInterval
    Public First As Integer
    Public Last As Integer

    Public Sub New(ByVal first_ As Integer, ByVal last_ As Integer)
        First = first_
        Last = last_
    End Sub

    ''' <summary>
    ''' Number of integers in the interval: (2, 5) has 4.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Return Last - First + 1
        End Get
    End Property

    Public Function Contains(ByVal i As Integer) As Boolean
        Return i >= First AndAlso i <= Last
    End Function
End Class

Public Class IntIntervalCollection
    Inherits List(Of IntInterval)
End Class
