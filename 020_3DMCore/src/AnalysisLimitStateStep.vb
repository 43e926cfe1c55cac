' Ties one AUStatic to either a LimitState or a bare step number, storing a demand step index and
' a capacity step index. ToString builds the display label from the limit-state name or the step
' number, plus a localized demand or capacity suffix. GetIndex finds where this step's limit state
' sits inside the owning AUStatic's LimitStates collection.
Imports System
Imports System.Math
Imports System.Xml.Serialization
#Disable Warning BC42016 ' Conversione implicita da "Double" a "Single".

Imports ThemeManagementUI
Imports lang3dm

Public Class AnalysisLimitStateStep
    Public AUStatic As AUStatic
    Public LimitState As LimitState
    Public nStepDemand As Integer
    Public nStepCapacity As Integer
    Public StepType As AnalysisLimitStateStepType = AnalysisLimitStateStepType.Both

    Public Sub New(ByVal limitstate_ As LimitState, ByVal aus As AUStatic)
        Me.AUStatic = aus
        Me.LimitState = limitstate_
        ' The two step indices are Integers copied from the limit state here, so later changes to
        ' the LimitState's own step values do not reach this object.
        Me.nStepDemand = Me.LimitState.nStepDemand
        Me.nStepCapacity = Me.LimitState.nStepCapacity
    End Sub

    ''' <summary>
    ''' With no LimitState, both indices take the same step number and ToString shows that number as
    ''' the name.
    ''' </summary>
    Public Sub New(ByVal step_ As Integer, ByVal aus As AUStatic)
        Me.AUStatic = aus
        Me.LimitState = Nothing
        Me.nStepDemand = step_
        Me.nStepCapacity = step_
    End Sub

    Public _IncludeInReport As Boolean = False
    Public Property IncludeInReport() As Boolean
        Get
            Return _IncludeInReport
        End Get
        Set(ByVal Value As Boolean)
            _IncludeInReport = Value
        End Set
    End Property

    Enum AnalysisLimitStateStepType
        Capacity
        Demand
        Both
    End Enum

    Public Overrides Function ToString() As String
        ' A Nothing LimitState falls back to the demand step number, which equals the capacity one
        ' when the step-number constructor is used.
        Dim name As String = If(Me.LimitState Is Nothing, Me.nStepDemand.ToString(), Me.LimitState.Name)
        If StepType = AnalysisLimitStateStepType.Both Then
            Return name
        ElseIf StepType = AnalysisLimitStateStepType.Demand Then
            Return name & " (" & Language.GetFromDictionary("AnalysisLimitStateStep", "demand") & ")"
        ElseIf StepType = AnalysisLimitStateStepType.Capacity Then
            Return name & " (" & Language.GetFromDictionary("AnalysisLimitStateStep", "capacity") & ")"
        End If
    End Function

    ''' <summary>
    ''' Matches by reference, not by name, and returns -1 when nothing matches; for a step with no
    ''' LimitState it returns the first entry whose LimitState is also Nothing.
    ''' </summary>
    Public Function GetIndex() As Integer
        With Me.AUStatic
            For n As Integer = 0 To .LimitStates.Count - 1
                If .LimitStates.AnalysisLimitStateCollection(n).LimitState Is Me.LimitState Then
                    Return n
                End If
            Next
            Return -1
        End With
    End Function

End Class
