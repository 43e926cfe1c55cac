'''<summary>
''' Classe per la gestione delle lookup table
''' con una sola colonna
'''</summary>
Public Class LookupTable
    Public nRows As Integer
    Public ColumnX As NumericList
    Public ColumnY As NumericList
    Public Enum RangeEnum
        Inside
        LessThanMin
        LargerThanMax
    End Enum
    Public Sub New(nRows_ As Integer)
        nRows = nRows_ : ColumnX = New NumericList(nRows, False) : ColumnY = New NumericList(nRows, False)
    End Sub
    ''' <summary>
    ''' Outside ColumnX it returns the end Y value and sets Range; ColumnX must ascend. Inside, the
    ''' first k with x &lt;= ColumnX(k) brackets x, e.g. X {0,10,20}, Y {0,100,300}, x 15 gives k 2
    ''' and 100 + 5*200/10 = 200.
    ''' </summary>
    Public Function LookFor(x As Single, ByRef Range As RangeEnum) As Single
        'Applica interpolazione lineare
        If x < ColumnX.Data(0) Then
            Range = RangeEnum.LessThanMin
            Return ColumnY.Data(0)
        End If
        If x > ColumnX.Data(nRows - 1) Then
            Range = RangeEnum.LargerThanMax
            Return ColumnY.Data(nRows - 1)
        End If
        For k = 1 To nRows - 1
            If x <= ColumnX.Data(k) Then
                Range = RangeEnum.Inside
                Return ColumnY.Data(k - 1) + (x - ColumnX.Data(k - 1)) * (ColumnY.Data(k) - ColumnY.Data(k - 1)) / (ColumnX.Data(k) - ColumnX.Data(k - 1))
            End If
        Next
    End Function
End Class
