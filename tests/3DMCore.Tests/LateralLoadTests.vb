Imports Xunit
Imports _3DMCore

Public Class LateralLoadTests

    ' A lateral load given by the multipliers 1 at z 0 and 2 at z 300 (the constructor that takes
    ' the two pairs, a linear load) is 1.5 times its pressure at mid height, and a load made
    ' without pairs stays at 1.
    <Fact>
    Public Sub LinearLateralLoadFollowsItsMultipliers()
        Dim ll As New TDBLateralLoad(Nothing, Nothing, 0, 1, 300, 2)
        Assert.Equal(1.5F, ll.GetZMultiplier(150), 4)
        Assert.Equal(1.0F, New TDBLateralLoad(Nothing, CType(Nothing, FLArea)).GetZMultiplier(150), 4)
    End Sub

End Class
