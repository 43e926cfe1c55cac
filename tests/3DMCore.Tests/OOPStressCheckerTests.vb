Imports System.Windows.Forms
Imports Xunit
Imports _3DMCore

Public Class OOPStressCheckerTests

    ' A checker of a section-cut block, checked and then copied as SectionCutBlock's copy does
    ' (New OOPStressChecker(other)): the copy checks the same forces to the same verdict and keeps
    ' its static case and section cut. N 1 on area 1, eccentricities 0.03 + 0.015 and 0.01,
    ' thickness 0.3, height 3, in-plane eccentricity 0.1 on length 2, a masonry of fm 2.5.
    <Fact>
    Public Sub CopiedCheckerChecksAsTheOriginal()
        Using f As New Form
            Dim m As Model = NewModel(f)
            m.DefaultModel()
            Dim aus As AUStatic = m.Elements.AUStatics.AUStaticCollection(0)
            Dim mat As New MasonryMaterial("Tufo", m, False)
            mat.fm = 2.5F
            Dim chk As New OOPStressChecker(m, New StripCollection, aus, 300, 1, 7)
            Dim r As OOPStressCheckResult = chk.DoCheck(1, 0, 0.03, 0, 0.015, 0.01, 0.3, 2, 1, 3, 0.1, mat, OOPStressChecker.CheckTypeEnum.Worst, 1)

            Dim copy As New OOPStressChecker(chk)
            Dim r2 As OOPStressCheckResult = copy.DoCheck(1, 0, 0.03, 0, 0.015, 0.01, 0.3, 2, 1, 3, 0.1, mat, OOPStressChecker.CheckTypeEnum.Worst, 1)
            Assert.Equal(r.Result, r2.Result)
            Assert.Equal(r.SafetyFactor, r2.SafetyFactor)
            Assert.Same(aus, copy.aus)
            Assert.Equal(7, copy.SectionCutID)
        End Using
    End Sub

End Class
