' Adds no behaviour of its own; every response method comes from SpringResponse.
Option Strict Off
Option Explicit On
Public Class SpringResponseLinearElastic
    Inherits SpringResponse

    Sub New(ByVal n As Integer)

        'call base class constructor
        MyBase.New(n)

    End Sub

End Class
