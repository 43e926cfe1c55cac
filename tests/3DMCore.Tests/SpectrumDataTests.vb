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

    ' An imported spectrum whose first period (0.5 s) lies above the step (0.25 s): every period
    ' kept keeps its own acceleration, so the two lists stay in step.
    <Fact>
    Public Sub ImportedSpectrumStartingAboveTheStepKeepsPeriodsAndAccelerationsPaired()
        Dim T As New List(Of Single)
        Dim Ag As New List(Of Single)
        frmSpectrumUtility.NormalizeSpectrum(0.25F, New List(Of Single) From {0.5F, 1.0F}, New List(Of Single) From {1.0F, 3.0F}, T, Ag)
        Assert.Equal(New Single() {0.5F, 0.75F, 1.0F}, T.ToArray())
        Assert.Equal(New Single() {1.0F, 2.0F, 3.0F}, Ag.ToArray())
    End Sub

End Class
