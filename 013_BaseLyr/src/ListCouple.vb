'''<summary>
''' Classe per riunire tra loro due liste di numeri
'''</summary>
Public Class ListCouple
    Public List1 As NumericList
    Public List2 As NumericList
    ''' <summary>
    ''' List1 takes pos and List2 takes neg; nothing checks the sign of their contents.
    ''' </summary>
    Public Sub New(pos As NumericList, neg As NumericList)
        List1 = pos : List2 = neg
    End Sub
End Class
Public Class ListTriplet
    Public Abscissa As NumericList
    Public Positive As NumericList
    Public Negative As NumericList
    Public Sub New(abs As NumericList, pos As NumericList, neg As NumericList)
        Abscissa = abs : Positive = pos : Negative = neg
    End Sub
End Class
