''' <summary>
''' Holds three maxima, for concrete, steel and FR, each set through its own setter and zero until
''' set.
''' </summary>
Public Class SBWhyRupture
    Public ConcreteMax As Single
    Public SteelMax As Single
    Public FRMax As Single

    Public Sub New()

    End Sub
    Public Sub SetConcrete(ByVal v As Single)
        ConcreteMax = v
    End Sub
    Public Sub SetSteel(ByVal v As Single)
        SteelMax = v
    End Sub
    Public Sub SetFR(ByVal v As Single)
        FRMax = v
    End Sub
End Class
