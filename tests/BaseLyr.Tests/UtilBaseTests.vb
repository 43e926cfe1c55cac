Imports Xunit
Imports BaseLyr

Public Class UtilBaseTests

    ' Collinear lines that overlap in part. TDBPlan merges them by moving an end of the first line
    ' to the end of the second that the code names: 0-10 with 5-15 gives 0-15 (SameSlope0n1n, its
    ' p1 to their p1), and 0-10 with -5-5 gives -5-10 (SameSlope0p1p, its p0 to their p0).
    <Fact>
    Public Sub PartialOverlapNamesTheEndsThatMergeTheLines()
        Assert.Equal(UtilBase.LinesSuperpositionCode.SameSlope0n1n,
                     UtilBase.LinesSuperposition(New Vector2F(0, 0), New Vector2F(10, 0), New Vector2F(5, 0), New Vector2F(15, 0)))
        Assert.Equal(UtilBase.LinesSuperpositionCode.SameSlope0p1p,
                     UtilBase.LinesSuperposition(New Vector2F(0, 0), New Vector2F(10, 0), New Vector2F(-5, 0), New Vector2F(5, 0)))
    End Sub

End Class
