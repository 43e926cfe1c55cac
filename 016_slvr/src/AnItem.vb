''' <summary>
''' Models one analysis entry with a force analysis and a displacement analysis, each tracked by a
''' name, step counts, an execution code and an end code. The state methods reduce each
''' execution-code and end-code pair to anNotExec or anExec. The text variants return a localized
''' message for the same cases. CurrentState and SolverEndCode read only the force analysis fields.
''' </summary>
Public Class AnItem

    ''' <summary>
    ''' These codes are compared against the execution code fields, but the state methods only ever
    ''' return anNotExec or anExec, so anIncomplete and anFileNotFound serve only as inputs.
    ''' </summary>
    Public Const anFileNotFound = -1
    Public Const anNotExec = 0
    Public Const anIncomplete = 1
    Public Const anExec = 2


    Public name As String
    Public ForceAnalysisName As String
    Public ForceAnalysisNStep As Integer
    Public DisplacementAnalysisName As String
    Public DisplacementAnalysisNStep As Integer
    Public ForceAnalysisNStepEval As Integer
    Public DisplacementAnalysisNStepEval As Integer
    ''' <summary>
    ''' Matched against the an* constants; when it is anIncomplete or anExec, the sign of the
    ''' matching end code decides the outcome.
    ''' </summary>
    Public ForceAnalysisExecCode As Integer
    Public ForceAnalysisEndCode As Integer
    Public DisplacementAnalysisExecCode As Integer
    Public DisplacementAnalysisEndCode As Integer

    Public Overrides Function ToString() As String
        Return name
    End Function

    ''' <summary>
    ''' The test ignores case and matches a substring, so names such as "Modal_1" or "LinearMODAL"
    ''' both count as modal.
    ''' </summary>
    Public Function IsModal() As Boolean
        Return name.ToLower.Contains("modal")
    End Function

    ''' <summary>
    ''' Uses the same rule as ForceAnalysisState: exec code 1 with end code 0 gives anExec, while
    ''' end code -3 gives anNotExec. Any exec code outside 0 to 2, including anFileNotFound, keeps
    ''' the initial anNotExec.
    ''' </summary>
    Public Function CurrentState() As Integer
        CurrentState = anNotExec
        Select Case ForceAnalysisExecCode
            Case anNotExec
                CurrentState = anNotExec
            Case anIncomplete, anExec
                If ForceAnalysisEndCode >= 0 Then
                    CurrentState = anExec
                Else
                    CurrentState = anNotExec
                End If
        End Select
    End Function


    Public Function ForceAnalysisState() As Integer
        ForceAnalysisState = anNotExec
        Select Case ForceAnalysisExecCode
            Case anNotExec
                ForceAnalysisState = anNotExec
            Case anIncomplete, anExec
                If ForceAnalysisEndCode >= 0 Then
                    ForceAnalysisState = anExec
                Else
                    ForceAnalysisState = anNotExec
                End If
        End Select
    End Function

    Public Function DisplacementAnalysisState() As Integer
        DisplacementAnalysisState = anNotExec
        Select Case DisplacementAnalysisExecCode
            Case anNotExec
                DisplacementAnalysisState = anNotExec
            Case anIncomplete, anExec
                If DisplacementAnalysisEndCode >= 0 Then
                    DisplacementAnalysisState = anExec
                Else
                    DisplacementAnalysisState = anNotExec
                End If
        End Select
    End Function

    ''' <summary>
    ''' Returns localized text for the three cases; an exec code outside 0 to 2 matches no case and
    ''' returns the empty string.
    ''' </summary>
    Public Function ForceAnalysisStateToString() As String
        ForceAnalysisStateToString = ""
        Select Case ForceAnalysisExecCode
            Case anNotExec
                ForceAnalysisStateToString = lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg015")
            Case anIncomplete, anExec
                If ForceAnalysisEndCode >= 0 Then
                    ForceAnalysisStateToString = lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg016")
                Else
                    ForceAnalysisStateToString = lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg017")
                End If
        End Select
    End Function

    Public Function DisplacementAnalysisStateToString() As String
        DisplacementAnalysisStateToString = ""
        Select Case DisplacementAnalysisExecCode
            Case anNotExec
                DisplacementAnalysisStateToString = lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg015")
            Case anIncomplete, anExec
                If DisplacementAnalysisEndCode >= 0 Then
                    DisplacementAnalysisStateToString = lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg016")
                Else
                    DisplacementAnalysisStateToString = lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg017")
                End If
        End Select
    End Function

    ''' <summary>
    ''' Reports only the force analysis end code; the displacement end code is not consulted.
    ''' </summary>
    Public Function SolverEndCode() As Integer
        SolverEndCode = ForceAnalysisEndCode
    End Function

End Class
