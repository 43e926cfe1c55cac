Imports Xunit

Partial Public Class JobTests

    <Fact>
    Public Sub TwoOpeningsDrawnInAWallStandInTheModel()
        Dim f As Facts = Run("Openings")
        Delete(f)
        Assert.Equal("2", f("plan"))
        Assert.Equal("2", f("3d"))
        Assert.Equal("2", f("reopened"))
    End Sub

End Class
