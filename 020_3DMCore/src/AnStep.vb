' Keeps track of which analysis and which result step are loaded for a model, and loads that
' step's results through _3DOutFile.GetSLAnalysisResultsFrom3DOut. The SetTo overloads pick the
' analysis from an index into the model's analysis collection, from a given object, or by name
' from an AnStepRef, and then hand over to GoToStep or GoToStepDirect. A push is a force analysis
' followed by a displacement analysis, either an AUStatic or a StaticAnalysis with a ParentPush.
' For a push, GoToStep turns one combined step number into the right sub-analysis, a segment and a
' step inside that segment. The limit-state helpers compare the combined step, AUStaticStep, with
' the limit-state step numbers stored on the parent push.
Imports lang3dm
Public Class AnStep
    Public model As Model
    Public AnType As Integer
    Public AnIndex As Integer

    ''' <summary>
    ''' AnStepSolver is the 1-based step inside the current sub-analysis. AUStaticStep is the
    ''' combined step across force and displacement. AnRelativeStep is the 0-based step inside
    ''' segment AnSegment.
    ''' </summary>
    Public AnStepSolver As Integer
    Public AUStaticStep As Integer
    Public AnSegment As Integer
    Public AnRelativeStep As Integer
    Public An As Analysis


    Private LimitStateInfo As String

    Public Sub New(ByVal m As Model)
        Me.model = m
        AnType = 0
        AnIndex = 0

        AnStepSolver = 0
        AUStaticStep = 0
        AnSegment = 0
        AnRelativeStep = 0

        LimitStateInfo = ""
    End Sub

    Public Sub SetToZero()
        ' Passes type 0, index 0 and step 0, with no analysis object and no filter.
        SetTo(Nothing, 0, 0, 0, Nothing)
    End Sub

    Public Sub SetTo(ByVal Analysis As Analysis, ByVal ty As Integer, ByVal idx As Integer, ByVal stp As Integer, Filter As OutParameterFilter)
        AnType = ty
        AnIndex = idx


        ' The null and general-diagram types clear An. GoToStep then only records the step numbers
        ' and loads nothing.
        If AnType = AnalysisType.NullAnalysis Or AnType = AnalysisType.GeneralDiagram Then
            An = Nothing
        Else
            If Analysis Is Nothing Then

                ' The index is used only when no analysis object is passed, and a negative index
                ' leaves An empty.
                If idx > -1 Then
                    An = model.Elements.Analyses.AnalysisCollection(idx)
                Else
                    An = Nothing
                End If
            Else
                An = Analysis
            End If
        End If


        GoToStep(stp, Filter)

    End Sub

    Public Sub SetLimitStateInfo(ByVal s As String)
        LimitStateInfo = s
    End Sub

    ''' <summary>
    ''' Wraps a non-empty text in parentheses with a leading space so it can be added directly to a
    ''' caption, for example "A" becomes " (A)".
    ''' </summary>
    Public Function GetLimitStateInfoString() As String
        If LimitStateInfo = "" Then
            Return ""
        Else
            Return " (" + LimitStateInfo + ")"
        End If
    End Function

    ''' <summary>
    ''' A Nothing analysis resets to the null type and returns without touching the step fields.
    ''' </summary>
    Public Sub SetTo(ByVal a As Analysis, ByVal stp As Integer, Filter As OutParameterFilter, Optional ByVal showPointOnGraph As Boolean = True)
        If a Is Nothing Then
            Me.An = Nothing
            AnType = AnalysisType.NullAnalysis
            AnIndex = 0
            Exit Sub
        End If

        An = a
        AnType = a.type

        GoToStep(stp, Filter, Nothing, showPointOnGraph)
    End Sub

    ''' <summary>
    ''' Returns False when the name is not found or the step is beyond the analysis's nStep. All
    ''' output parameters are loaded, because Filter.SetAll is called. This overload does not update
    ''' AnIndex.
    ''' </summary>
    Public Function SetTo(ByVal AnStepRef As AnStepRef) As Boolean
        Dim foundAn As Analysis = model.Finder.FindAnalysis(AnStepRef.AnName)
        If foundAn Is Nothing Then Return False

        Dim Filter As New OutParameterFilter
        Filter.SetAll()

        AnType = foundAn.type

        If AnStepRef.AnStep <= foundAn.nStep Then
            GoToStepDirect(foundAn, AnStepRef.AnStep, Filter, Nothing)
            Return True
        End If

        Return False
    End Function

    Public Sub LoadStep(Filter As OutParameterFilter, Optional ByVal PB As System.Windows.Forms.ToolStripProgressBar = Nothing)
        ' Reloads at the combined step, so for a push GoToStep picks the sub-analysis again.
        GoToStep(AUStaticStep, Filter, PB)
    End Sub

    Public Sub GoToStep(ByVal stp As Integer, Filter As OutParameterFilter, Optional ByVal PB As System.Windows.Forms.ToolStripProgressBar = Nothing, Optional ByVal showPointOnGraph As Boolean = True)
        Dim seg As Integer
        Dim SeparatedStep As Integer = 0


        ' With no analysis there is nothing to load, so only the step numbers are stored. Step 0
        ' gives AnRelativeStep -1 here, because this path does not clamp it.
        If An Is Nothing Then
            AnStepSolver = stp
            AnSegment = 0
            AnRelativeStep = stp - 1
            Exit Sub
        End If


        ' An is replaced by the matching sub-analysis, so after this call An is never the AUStatic
        ' itself. Steps up to the force analysis's nStep go to the force analysis. Later steps go
        ' to the displacement analysis, offset by SeparatedStep.
        If An.type() = AnalysisType.StaticAnalysis Then
            If (DirectCast(An, _3DMCore.StaticAnalysis)).ParentPush IsNot Nothing Then
                If stp > DirectCast(An, _3DMCore.StaticAnalysis).ParentPush.ForceAnalysis.nStep Then
                    If (DirectCast(An, _3DMCore.StaticAnalysis)).ParentPush.DisplacementAnalysis IsNot Nothing Then
                        An = (DirectCast(An, _3DMCore.StaticAnalysis)).ParentPush.DisplacementAnalysis
                        SeparatedStep = (DirectCast(An, _3DMCore.StaticAnalysis)).ParentPush.ForceAnalysis.nStep
                    Else
                        ' With no displacement analysis, a step past the end is clamped to the
                        ' last force step and a warning is shown.
                        stp = DirectCast(An, _3DMCore.StaticAnalysis).ParentPush.ForceAnalysis.nStep
                        SeparatedStep = 0
                        ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("AnStep", "AnStep_Msg001"), MsgBoxStyle.Exclamation, "3DMacro",, False)
                    End If
                Else
                    An = DirectCast(An, _3DMCore.StaticAnalysis).ParentPush.ForceAnalysis
                    SeparatedStep = 0
                End If
            End If
        ElseIf An.type() = AnalysisType.AUStatic Then
            If stp > DirectCast(An, _3DMCore.AUStatic).ForceAnalysis.nStep Then
                SeparatedStep = DirectCast(An, _3DMCore.AUStatic).ForceAnalysis.nStep
                An = DirectCast(An, _3DMCore.AUStatic).DisplacementAnalysis
            Else
                An = DirectCast(An, _3DMCore.AUStatic).ForceAnalysis
                SeparatedStep = 0
            End If
        End If

        If An Is Nothing Then
            ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("AnStep", "AnStep_Msg002"), MsgBoxStyle.Exclamation, "3DMacro",, False)
            Exit Sub
        End If

        ' A segment size of 0 means everything is treated as segment 0. Otherwise, with force
        ' nStep 50, stp 73 and 10 steps per segment, SeparatedStep is 50, seg is (73-50-1)\10 = 2
        ' and the relative step passed to the loader is 73-20-50-1 = 2.
        If An.NStepsInSegment = 0 Then      '=1
            seg = 0
        Else
            seg = (stp - SeparatedStep - 1) \ An.NStepsInSegment
        End If


        _3DOutFile.GetSLAnalysisResultsFrom3DOut(model, An, Nothing, PB, seg, stp - seg * An.NStepsInSegment - SeparatedStep - 1, Filter, False, 0, True)

        ' Continuing that example, AnStepSolver is 23, AUStaticStep stays 73 and AnRelativeStep is
        ' 23-20-1 = 2. A step of 0 would give -1, which is clamped to 0.
        AnStepSolver = stp - SeparatedStep
        AUStaticStep = stp


        AnSegment = seg
        AnRelativeStep = AnStepSolver - AnSegment * An.NStepsInSegment - 1
        If AnRelativeStep < 0 Then AnRelativeStep = 0

        ' The graph point is sent 0-based, using the combined step.
        If showPointOnGraph Then model.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.SetCurrentPointInGraph, stp - 1, 0) 'Carico la storia
    End Sub


    ''' <summary>
    ''' Unlike GoToStep, this treats stp as a step inside AnSolv itself and rebuilds the combined
    ''' step from it. An AUStatic is rejected with runtime error 200, because it must be resolved to
    ''' a sub-analysis first.
    ''' </summary>
    Public Function GoToStepDirect(ByVal AnSolv As Analysis, ByVal stp As Integer, Filter As OutParameterFilter, Optional ByVal PB As System.Windows.Forms.ToolStripProgressBar = Nothing) As AnStep
        If AnSolv.type() = AnalysisType.AUStatic Then Error 200

        An = AnSolv
        AnStepSolver = stp
        If An.NStepsInSegment = 0 Then   '=1
            AnSegment = 0
        Else
            AnSegment = (stp - 1) \ An.NStepsInSegment
        End If

        AnRelativeStep = AnStepSolver - AnSegment * An.NStepsInSegment - 1
        If AnRelativeStep < 0 Then AnRelativeStep = 0

        ' For the displacement half of a push, the combined step adds the force step count: with
        ' force nStep 50, step 23 becomes AUStaticStep 73.
        If (DirectCast(An, _3DMCore.StaticAnalysis)).ParentPush IsNot Nothing Then
            If An Is (DirectCast(An, _3DMCore.StaticAnalysis)).ParentPush.DisplacementAnalysis Then
                AUStaticStep = stp + (DirectCast(An, _3DMCore.StaticAnalysis)).ParentPush.ForceAnalysis.nStep
            Else
                AUStaticStep = stp
            End If
        Else
            AUStaticStep = stp
        End If

        _3DOutFile.GetSLAnalysisResultsFrom3DOut(model, An, Nothing, PB, AnSegment, AnRelativeStep, Filter, False, 0, True)

        Return Me
    End Function

    Public Sub Reload()
        Error 200
    End Sub


    ''' <summary>
    ''' Both halves of a push report the push's name, so the two sub-analyses appear under one name.
    ''' </summary>
    Public Function GetAnalysisName() As String
        If (DirectCast(An, _3DMCore.StaticAnalysis)).ParentPush IsNot Nothing Then
            Return (DirectCast(An, _3DMCore.StaticAnalysis)).ParentPush.Name
        End If
        Return An.Name
    End Function

    ''' <summary>
    ''' Builds a capacity label and a demand label, each followed by ", ". The final two characters
    ''' are then cut off. An empty result means no limit state matches the current step.
    ''' </summary>
    Public Function GetLimitStateStepString() As String
        Dim ls As _3DMCore.AnalysisLimitStateStep
        Dim s As String = ""
        ls = GetLimitStateStep(_3DMCore.AnalysisLimitStateStep.AnalysisLimitStateStepType.Capacity)
        If ls IsNot Nothing Then s = s & Language.GetFromDictionary("AnStep", "AnStep_Msg005") + ls.LimitState.Name & ", "
        ls = GetLimitStateStep(_3DMCore.AnalysisLimitStateStep.AnalysisLimitStateStepType.Demand)
        If ls IsNot Nothing Then s = s & Language.GetFromDictionary("AnStep", "AnStep_Msg006") + ls.LimitState.Name & ", "
        If s = "" Then Return s Else Return Left(s, Len(s) - 2)
    End Function


    ''' <summary>
    ''' Returns the first limit state of the parent push that matches the current combined step, or
    ''' Nothing when there is no match or An is not part of a push. For each entry, the capacity
    ''' test runs before the demand test.
    ''' </summary>
    Public Function GetLimitStateStep(Optional ByVal LookFor As _3DMCore.AnalysisLimitStateStep.AnalysisLimitStateStepType = _3DMCore.AnalysisLimitStateStep.AnalysisLimitStateStepType.Both) As _3DMCore.AnalysisLimitStateStep
        If (DirectCast(An, _3DMCore.StaticAnalysis)).ParentPush IsNot Nothing Then
            Dim ForceStepMax As Integer, DisplacementStepMax As Integer
            Dim n As _3DMCore.AUStatic = (DirectCast(An, _3DMCore.StaticAnalysis)).ParentPush
            If n.DisplacementAnalysis IsNot Nothing Then
                ' ForceStepMax is the last combined step of the whole push, for example 50 + 30 =
                ' 80.
                ForceStepMax = n.ForceAnalysis.nStep + n.DisplacementAnalysis.nStep
            Else
                ForceStepMax = n.ForceAnalysis.nStep
            End If

            DisplacementStepMax = AUStaticStep
            If n.LimitStates IsNot Nothing Then
                For Each als As _3DMCore.AnalysisLimitStateStep In n.LimitStates
                    If als.nStepCapacity = DisplacementStepMax And (LookFor = _3DMCore.AnalysisLimitStateStep.AnalysisLimitStateStepType.Capacity Or LookFor = _3DMCore.AnalysisLimitStateStep.AnalysisLimitStateStepType.Both) Then Return als
                    ' And binds tighter than Or. So a demand step of -1 matches only at the last
                    ' combined step, for example at step 80 in the example above.
                    If (als.nStepDemand = DisplacementStepMax Or als.nStepDemand = -1 And DisplacementStepMax = ForceStepMax) And (LookFor = _3DMCore.AnalysisLimitStateStep.AnalysisLimitStateStepType.Demand Or LookFor = _3DMCore.AnalysisLimitStateStep.AnalysisLimitStateStepType.Both) Then Return als
                Next
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Applies the same capacity and demand tests as GetLimitStateStep, but to the single limit
    ''' state passed in.
    ''' </summary>
    Public Function IsLimitState(ByVal als As _3DMCore.AnalysisLimitStateStep, Optional ByVal LookFor As _3DMCore.AnalysisLimitStateStep.AnalysisLimitStateStepType = _3DMCore.AnalysisLimitStateStep.AnalysisLimitStateStepType.Both) As Boolean
        If (DirectCast(An, _3DMCore.StaticAnalysis)).ParentPush IsNot Nothing Then
            Dim ForceStepMax As Integer, DisplacementStepMax As Integer
            Dim n As _3DMCore.AUStatic = (DirectCast(An, _3DMCore.StaticAnalysis)).ParentPush
            If n.DisplacementAnalysis IsNot Nothing Then
                ForceStepMax = n.ForceAnalysis.nStep + n.DisplacementAnalysis.nStep
            Else
                ForceStepMax = n.ForceAnalysis.nStep
            End If

            DisplacementStepMax = AUStaticStep
            If als.nStepCapacity = DisplacementStepMax And (LookFor = _3DMCore.AnalysisLimitStateStep.AnalysisLimitStateStepType.Capacity Or LookFor = _3DMCore.AnalysisLimitStateStep.AnalysisLimitStateStepType.Both) Then Return True
            If (als.nStepDemand = DisplacementStepMax Or als.nStepDemand = -1 And DisplacementStepMax = ForceStepMax) And (LookFor = _3DMCore.AnalysisLimitStateStep.AnalysisLimitStateStepType.Demand Or LookFor = _3DMCore.AnalysisLimitStateStep.AnalysisLimitStateStepType.Both) Then Return True
        End If
        Return False
    End Function

End Class
