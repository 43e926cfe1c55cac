Imports System.Drawing
Imports Xunit
Imports _3DMCore

Public Class SpectrumDataTests

    ' A tabulated spectrum of one point (0.5 s, 0.9): at its own period the value is that point's.
    <Fact>
    Public Sub OnePointSpectrumAtItsPeriodGivesItsValue()
        Dim lsd As New LimitStateDefinition(CType(Nothing, Model))
        lsd.RegSpectrumData = New List(Of PointF) From {New PointF(0.5F, 0.9F)}
        Assert.Equal(0.9F, New Regulation(Nothing).SpectralValue(0.5F, lsd), 5)
    End Sub

End Class
