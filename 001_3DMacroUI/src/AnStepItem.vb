''' <summary>
''' Holds an analysis with a step number and tells whether that analysis is an AUStatic.
''' </summary>
Public Class AnStepItem
    Public Analysis As _3DMCore.Analysis = Nothing
    Public StepAnalysis As Integer = 0
    Public Function Austatic() As _3DMCore.AUStatic
        Return (Analysis)
    End Function
    ''' <summary>
    ''' Returns False when Analysis is still Nothing.
    ''' </summary>
    Public Function IsStatic() As Boolean
        Return (TypeOf Analysis Is _3DMCore.AUStatic)
    End Function
End Class
