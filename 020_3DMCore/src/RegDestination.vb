''' <summary>
''' A use destination of a regulation (homes, offices, roofs, stairs...): the load combination
''' rule its variable loads take. Index is its position in the regulation's RegDestinations; load
''' items store it in the model file.
''' </summary>
Public Class RegDestination
    Public Regulation As Regulation
    Public Description As String
    Public Index As Integer
    Public Combination As LoadCombinationRule

    Public Sub New(ByVal reg As Regulation, ByVal description_ As String, ByVal index_ As Integer, ByVal combination_ As LoadCombinationRule)
        Regulation = reg
        Description = description_
        Index = index_
        Combination = combination_
    End Sub

    Public Overrides Function ToString() As String
        Return Description
    End Function
End Class
