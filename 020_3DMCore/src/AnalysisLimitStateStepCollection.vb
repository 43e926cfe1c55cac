' Typed list of AnalysisLimitStateStep built on CollectionBase. It counts the steps of a limit
' state, matched by name or by definition, that have positive demand or capacity indices. It
' derives a displacement upper bound for a step from the step that follows it, or from the push
' set when the step is last. It also reports whether any step is marked for the report.
Imports System
Imports System.Math
Imports System.Xml.Serialization

Imports ThemeManagementUI
Imports lang3dm

Public Class AnalysisLimitStateStepCollection
    Inherits System.Collections.CollectionBase

    Public Sub New()
    End Sub
    Public Function Add(ByVal AnalysisLimitStateStep As AnalysisLimitStateStep) As AnalysisLimitStateStep
        ' Returns the same instance it was given, so a caller can add and keep using the step in
        ' one expression.
        Me.List.Add(AnalysisLimitStateStep)
        Return (AnalysisLimitStateStep)
    End Function

    Default Public ReadOnly Property Item(ByVal index As Integer) As AnalysisLimitStateStep
        Get
            Return CType(List.Item(index), AnalysisLimitStateStep)
        End Get
    End Property

    ''' <summary>
    ''' Same indexed access as Item, but settable, which lets a caller replace a step in place.
    ''' </summary>
    Public Property AnalysisLimitStateCollection(ByVal index As Integer) As AnalysisLimitStateStep
        Get
            Return CType(List.Item(index), AnalysisLimitStateStep)
        End Get
        Set(ByVal Value As AnalysisLimitStateStep)
            List.Item(index) = Value
        End Set
    End Property

    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a localized message box and removes nothing, instead of
        ' letting RemoveAt throw.
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("AnalysisLimitStateStepCollection", "AnalysisLimitStateStepCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Public Function CountValidSteps(ByVal lsName As String) As Integer
        Dim ss As AnalysisLimitStateStep
        CountValidSteps = 0
        ' Each matching step adds 0, 1 or 2. For example, nStepCapacity=5 and nStepDemand=0 add 1,
        ' so a step counts once per side that has a positive index. Every step in the list needs a
        ' LimitState, because its Name is read without a check.
        For Each ss In List
            If ss.LimitState.Name = lsName Then
                If ss.nStepCapacity > 0 Then CountValidSteps += 1
                If ss.nStepDemand > 0 Then CountValidSteps += 1
            End If
        Next
    End Function

    Public Function CountValidSteps(ByVal lsd As LimitStateDefinition) As Integer
        Dim ss As AnalysisLimitStateStep
        CountValidSteps = 0
        For Each ss In List
            ' Matches the definition by object identity rather than by name.
            If ss.LimitState.LSD Is lsd Then
                If ss.nStepCapacity > 0 Then CountValidSteps += 1
                If ss.nStepDemand > 0 Then CountValidSteps += 1
            End If
        Next
    End Function


    Public Function CountValidCapacity(ByVal lsName As String) As Integer
        Dim ss As AnalysisLimitStateStep
        CountValidCapacity = 0
        ' Counts only the capacity side, so a demand-only step (nStepCapacity=0) contributes
        ' nothing.
        For Each ss In List
            If ss.LimitState.Name = lsName Then
                If ss.nStepCapacity > 0 Then CountValidCapacity += 1
            End If
        Next
    End Function

    Public Function CountValidCapacity(ByVal lsd As LimitStateDefinition) As Integer
        Dim ss As AnalysisLimitStateStep
        CountValidCapacity = 0
        For Each ss In List
            If ss.LimitState.LSD Is lsd Then
                If ss.nStepCapacity > 0 Then CountValidCapacity += 1
            End If
        Next
    End Function

    Public Function UpperLimit(ByVal als As AnalysisLimitStateStep) As Single
        ' Searches from the end by reference. For the last step the bound is the push set's
        ' reduced displacement at the capacity step of its last limit state. For any other step it
        ' is the LimitDisplacement of the next step's limit state, so with three steps, index 1
        ' reads Me(2). If als is not in the list, the function returns the Single default 0.
        For n As Integer = List.Count - 1 To 0 Step -1
            If Me(n) Is als Then
                If n = List.Count - 1 Then
                    UpperLimit = als.AUStatic.PushSet.GetReducedDispl.Data(als.AUStatic.PushSet.GetLastLimitState.nStepCapacity)
                Else
                    UpperLimit = Me(n + 1).LimitState.LimitDisplacement
                End If
                Exit For
            End If
        Next
    End Function

    Public Function SomeLimiteStateIncludeInReport() As Boolean
        Dim ss As AnalysisLimitStateStep
        ' Stops at the first step flagged with IncludeInReport.
        For Each ss In List
            If ss.IncludeInReport Then
                Return True
            End If
        Next
        Return False
    End Function

End Class
