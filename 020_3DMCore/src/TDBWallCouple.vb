''' <summary>
''' Pairs two plan lines, l1 and l2, as one couple.
''' </summary>
Public Class TDBWallCouple
    Public l1 As TDBPlanLine
    Public l2 As TDBPlanLine

    Public Sub New(ByVal l1_ As TDBPlanLine, ByVal l2_ As TDBPlanLine)
        l1 = l1_
        l2 = l2_
    End Sub
End Class
