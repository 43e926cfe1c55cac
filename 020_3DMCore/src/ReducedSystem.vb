' Holds two NumericList buffers, Vb and Displ, both sized to nData on construction.
Imports BaseLyr

Public Class ReducedSystem

    Public nData As Integer
    Public Vb As NumericList
    Public Displ As NumericList

    Public Sub New(n As Integer)
        nData = n
        Vb = New NumericList(nData, False)
        Displ = New NumericList(nData, False)
    End Sub

End Class
