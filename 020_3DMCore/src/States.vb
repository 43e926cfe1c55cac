''' <summary>
''' Execution states of a pushover analysis (AUStatic.CurrentState, see SetAUStaticExecInfo):
''' the same values as Analysis.anNotExec and Analysis.anExec.
''' </summary>
Public Enum States As Integer
    HP_Null = Analysis.anNotExec
    HP_Completed = Analysis.anExec
End Enum
