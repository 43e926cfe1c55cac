''' <summary>
''' Carries five force components named N, Vb, Vl, Mb and Ml, together with a point xr, yr and a
''' step index NStep. Incr adds to the five components only, so repeated calls accumulate
''' contributions while the point and the step stay as the constructor set them.
''' </summary>
Public Class LineFoundationForces
    Public NStep As Integer
    Public N As Single = 0
    Public Vb As Single = 0
    Public Vl As Single = 0
    Public Mb As Single = 0
    Public Ml As Single = 0
    Public xr As Single = 0
    Public yr As Single = 0

    Public Sub New()
        NStep = 0
    End Sub
    Public Sub New(ByVal N_ As Single, ByVal Vb_ As Single, ByVal Vl_ As Single,
                      ByVal Mb_ As Single, ByVal Ml_ As Single, ByVal xr_ As Single,
                      ByVal yr_ As Single, ByVal NStep_ As Integer)
        N = N_
        Vb = Vb_
        Vl = Vl_
        Mb = Mb_
        Ml = Ml_
        xr = xr_
        yr = yr_
        NStep = NStep_
    End Sub
    Public Sub Incr(ByVal N_ As Single, ByVal Vb_ As Single, ByVal Vl_ As Single, ByVal Mb_ As Single, ByVal Ml_ As Single)
        N += N_
        Vb += Vb_
        Vl += Vl_
        Mb += Mb_
        Ml += Ml_
    End Sub
End Class
