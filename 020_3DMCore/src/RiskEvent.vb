''' <summary>
''' This class holds the analysis record and the envelope record
''' </summary>
Public Class RiskEvent

    'set the analysis record
    Public AnalysisEvent As EventRecord
    Public AnalysisDelta As Integer
    'set the envelope record
    Public EnvelopeEvent As EventRecord 'record di envelope da ricercare
    Public AnalysisPGA As Single
    Public Envelope_ag As Single
    Public TRet As Single
    Public Envelope_TRet As Single

    Public Sub New()
        InitAnalysis()
        EnvelopeEvent = Nothing
        ' Envelope_ag and AnalysisPGA start at 999, and both return periods start at 0.
        Envelope_ag = 999
        TRet = 0
        Envelope_TRet = 0
    End Sub

    ''' <summary>
    ''' Resets only the analysis fields. The envelope record and its values are kept.
    ''' </summary>
    Public Sub InitAnalysis()
        AnalysisEvent = Nothing
        AnalysisPGA = 999
        AnalysisDelta = 0
    End Sub

    ''' <summary>
    ''' anOccurred reports the analysis record, and Occurred reports the envelope record.
    ''' </summary>
    Public Function anOccurred() As Boolean
        Return AnalysisEvent IsNot Nothing
    End Function

    Public Function Occurred() As Boolean
        Return EnvelopeEvent IsNot Nothing
    End Function

    ''' <summary>
    ''' Requires an analysis record. Check anOccurred first.
    ''' </summary>
    Public Function GetAnalysisTotalStep() As Integer
        Return AnalysisEvent.Step_ + AnalysisDelta
    End Function

End Class
