' Removes the given CBAggregate from its model's CBAggregates collection, matching by reference
' and stopping at the first match.
Imports _3DMCore

Public Class CBAggregateOperations
    Friend Shared Sub Delete(ByVal cba As CBAggregate)
        Dim j As Int32
        For j = 0 To cba.model.Elements.CBAggregates.Count
            If cba.model.Elements.CBAggregates(j) Is cba Then
                cba.model.Elements.CBAggregates.Remove(j)
                Exit For
            End If
        Next
    End Sub

End Class
