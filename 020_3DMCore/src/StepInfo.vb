''' <summary>
''' A marker on the step axis that holds either an analysis limit-state step or a limit state, never
''' both, since each constructor sets the other to Nothing. It also carries a step number, label and
''' colour. Delta is a fractional offset from nStep: GetTotalStep rounds nStep+Delta half up (10 and
''' 2.6 give 13), and InfoPlus appends a count of other markers, as in "A+2".
''' </summary>
Public Class StepInfo
    Public nStep As Integer
    Public Info As String
    Public Color As Color
    Public Delta As Single
    Public als As AnalysisLimitStateStep
    Public ls As LimitState
    Public SensibleRegion As Rectangle
    Public Highlight As Boolean
    Public CountOthers As Integer
    Public Points(4) As PointF
    Public Points2(3) As PointF

    Public Sub New(ByVal nstep_ As Integer, ByVal info_ As String, ByVal color_ As Color, ByVal als_ As AnalysisLimitStateStep)
        nStep = nstep_
        Info = info_
        Color = color_
        Delta = 0.0!
        als = als_
        ls = Nothing
        Highlight = False
    End Sub
    Public Sub New(ByVal nstep_ As Integer, ByVal info_ As String, ByVal color_ As Color, ByVal ls_ As LimitState)
        nStep = nstep_
        Info = info_
        Color = color_
        Delta = 0.0!
        als = Nothing
        ls = ls_
        Highlight = False
    End Sub
    Public Function GetTotalStep() As Integer
        Return Int(nStep + Int(Delta + 0.5))
    End Function
    Public Function SetDelta(ByVal other As StepInfo)

        ' Sets this marker's total position to the other's: other 12 with Delta 0.5 and this nStep
        ' 10 give Delta 2.5.
        Delta = other.nStep + other.Delta - nStep

    End Function

    Public Function InfoPlus() As String
        If CountOthers <= 0 Then Return Info
        Return Info & "+" & Trim(Str(CountOthers))
    End Function
End Class
