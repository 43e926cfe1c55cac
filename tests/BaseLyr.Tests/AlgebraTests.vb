Imports Xunit
Imports BaseLyr

Public Class AlgebraTests

    ' Operands keep their fractions, a bracket of negative value can be subtracted, a lowercase
    ' exponent is read as one, and a product that Str writes as 2E+07 can be worked on further.
    <Fact>
    Public Sub EvaluateKeepsFractionsSignsAndExponents()
        Dim er As Algebra.AlgebraError
        Assert.Equal(3.0F, Algebra.Evaluate("1.5*2", er))
        Assert.Equal(7.0F, Algebra.Evaluate("5-(1-3)", er))
        Assert.Equal(0.003F, Algebra.Evaluate("1.5e-3*2", er))
        Assert.Equal(5000000.0F, Algebra.Evaluate("5000*4000/4", er))
        Assert.Equal(5000000.0F, Algebra.Evaluate("(5000*4000)/4", er))
        Assert.Equal(Algebra.AlgebraError.None, er)
    End Sub

End Class
