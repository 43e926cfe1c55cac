'''<summary>
''' Classe per riunire coppie di valori funzione tipo Dim spr As New BaseLyr.ValueCouple(s_positive, s_negative)
'''</summary>
Public Class ValueCouple
    Public Positive As Single
    Public Negative As Single
    ''' <summary>
    ''' Values are stored as given; no sign or order between them is enforced.
    ''' </summary>
    Public Sub New(pos As Single, neg As Single)
        Positive = pos : Negative = neg
    End Sub
End Class
