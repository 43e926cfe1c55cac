''' <summary>
''' Holds the step size, step and iteration limits, and output and autosave intervals.
''' </summary>
Public Class AnalysisParameters
    Public DT As Single = 0.01
    Public MaxSteps As Integer = 1000
    Public MaxIterations As Integer = 100
    Public MaxIterationsRidistr As Integer = 100
    Public SaveStep As Integer = 10 'uscita
    Public AutoSaveStep As Integer = 10 'salvataggio automatico
End Class
