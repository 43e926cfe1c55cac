' Computes the seismic risk indices for the current model and stores them in model.RiskFactorPGA
' and model.RiskFactorTret. Each limit state in reg has its capacities reset and then filled by
' the post-processor. Those capacities are converted to return periods, and the accelerations are
' then corrected from those periods. Finally the capacity-to-demand ratios are written column by
' column, one column per limit state. All state is shared through the form's model, reg and lsMax.
' The steps must run in this order, because each one reads what the previous one wrote. The
' kinematic analysis is handed off to UtilModel.
Imports ThemeManagementUI
Imports BaseLyr
Imports _3DMCore.Model

Partial Public Class frmRiskIndex
    Inherits FormBase

    ''' <summary>
    ''' Row index of the assessment block in both risk arrays; rows 13 to 15 follow it as literals,
    ''' while the force block uses rows 8 to 11.
    ''' </summary>
    Private Const GlobalFirstRow As Integer = 12

    ''' <summary>
    ''' ShowFrmWait only controls the progress form; the computation is the same either way.
    ''' </summary>
    Private Sub ProcessNTCBy3DMVuln(Optional ByVal ShowFrmWait As Boolean = False)

        If ShowFrmWait Then
            If FormWait.frmWait Is Nothing Then FormWait.frmWait = New frmWait
            FormWait.ShowFrmWait(Me, True, "Elaborazione Indicatori di Rischio...", 100, Nothing, True)
        End If

        ' Both arrays are replaced on every run, so no ratio survives from a previous run. The
        ' second index is the limit-state position n, from 0 to 10.
        model.RiskFactorPGA = New Single(50, 10) {}
        model.RiskFactorTret = New Single(50, 10) {}
        model.FrameShearCheck = New RiskEvent
        model.FrameLimitRotation = New RiskEvent
        model.Frame75LimitRotation = New RiskEvent
        model.FrameYieldingRotation = New RiskEvent
        model.PanelShear = New RiskEvent
        model.PanelLimitRotation = New RiskEvent

        Dim ld As LimitStateDefinition

        ' Every capacity starts at Single.MaxValue before the two post-processor calls below; any
        ' value those calls leave untouched stays at Single.MaxValue in the later steps.
        For Each ld In reg.LimitStateDefinitions
            ld.Capacity_agX = Single.MaxValue
            ld.Capacity_agY = Single.MaxValue
            ld.CapacityForce_agX = Single.MaxValue
            ld.CapacityForce_agY = Single.MaxValue
            ld.Capacity_agCustomDir = Single.MaxValue
            ld.CapacityForce_agCustomDir = Single.MaxValue
        Next

        model.PostProcessor.MinDisplacementCapacity()
        model.PostProcessor.MinForceCapacity()

        reg.UpdateLocationSetting(Nothing, Nothing, Nothing, True, Nothing)

        ' Return periods are derived from the uncorrected accelerations here, before CorrectPGA
        ' runs in the next loop, and that loop uses these periods.
        For Each ld In reg.LimitStateDefinitions
            If ld.Enabled = True Then
                reg.CorrectTReturn(ld.CapacityTretX, ld.Capacity_agX, model.IgnoreTrLimit, model.IgnoreTrLimit)
                reg.CorrectTReturn(ld.CapacityTretY, ld.Capacity_agY, model.IgnoreTrLimit, model.IgnoreTrLimit)
                reg.CorrectTReturn(ld.CapacityTretCustomDir, ld.Capacity_agCustomDir, model.IgnoreTrLimit, model.IgnoreTrLimit)
                ' For reinforced concrete the force return periods are not recomputed, so they
                ' keep whatever values they already held.
                If Not model.BuildingStructure = BuildingStructureType.ReinforcedConcrete Then
                    ld.CapacityForceTretX = reg.ComputeTReturn(ld.CapacityForce_agX, model.IgnoreTrLimit, model.IgnoreTrLimit)
                    ld.CapacityForceTretY = reg.ComputeTReturn(ld.CapacityForce_agY, model.IgnoreTrLimit, model.IgnoreTrLimit)
                    ld.CapacityForceTretCustomDir = reg.ComputeTReturn(ld.CapacityForce_agCustomDir, model.IgnoreTrLimit, model.IgnoreTrLimit)
                End If
            End If
        Next

        model.OutOfPlaneSLDTret = reg.ComputeTReturn(model.agOutOfPlaneSLD, model.IgnoreTrLimit, model.IgnoreTrLimit)
        model.OutOfPlaneSLVTret = reg.ComputeTReturn(model.agOutOfPlaneSLV, model.IgnoreTrLimit, model.IgnoreTrLimit)
        model.OutOfPlaneSLDTret_demand = reg.ComputeTReturn(model.agOutOfPlaneSLD_demand, model.IgnoreTrLimit, model.IgnoreTrLimit)
        model.OutOfPlaneSLVTret_demand = reg.ComputeTReturn(model.agOutOfPlaneSLV_demand, model.IgnoreTrLimit, model.IgnoreTrLimit)

        ' Disabled limit states skip the PGA correction, but they still get spectrum data below.
        For Each ld In reg.LimitStateDefinitions
            If ld.Enabled = True Then
                reg.CorrectPGA2(ld.Capacity_agX, ld.Capacity_agY, ld.CapacityTretX, ld.CapacityTretY)
                reg.CorrectPGA2(ld.CapacityForce_agX, ld.CapacityForce_agY, ld.CapacityForceTretX, ld.CapacityForceTretY)
                reg.CorrectPGA(ld.Capacity_agCustomDir, ld.CapacityTretCustomDir)
                reg.CorrectPGA(ld.CapacityForce_agCustomDir, ld.CapacityForceTretCustomDir)
            End If
            ' When UseSpectrumData is true the spectrum data is cleared, because the ratios then
            ' use the scalar capacity. Otherwise it is built from the corrected ag and Tr, and
            ' element 0 is read later.
            ld.CapacityXSpectrumData = If(ld.UseSpectrumData(Regulation.RegulationType.baseclass) = True, Nothing, ld.SetSpectrumData(reg, ld.Capacity_agX, ld.CapacityTretX))
            ld.CapacityYSpectrumData = If(ld.UseSpectrumData(Regulation.RegulationType.baseclass) = True, Nothing, ld.SetSpectrumData(reg, ld.Capacity_agY, ld.CapacityTretY))
            ld.CapacityCustomDirSpectrumData = If(ld.UseSpectrumData(Regulation.RegulationType.baseclass) = True, Nothing, ld.SetSpectrumData(reg, ld.Capacity_agCustomDir, ld.CapacityTretCustomDir))
        Next

        ' The out-of-plane accelerations are corrected only after their return periods were
        ' computed from the raw values.
        reg.CorrectPGA(model.agOutOfPlaneSLD, model.OutOfPlaneSLDTret)
        reg.CorrectPGA(model.agOutOfPlaneSLV, model.OutOfPlaneSLVTret)
        reg.CorrectPGA(model.agOutOfPlaneSLD_demand, model.OutOfPlaneSLDTret_demand)
        reg.CorrectPGA(model.agOutOfPlaneSLV_demand, model.OutOfPlaneSLVTret_demand)

        Dim n As Integer

        For n = 0 To reg.LimitStateDefinitions.Count - 1
            ' And binds tighter than OrElse, so the force rows are filled for lsMax, or for SLV
            ' only under ITA18; every other limit state gets -1, which marks the entry as not
            ' computed.
            ld = reg.LimitStateDefinitions(n)
            'ag/g is estimated at the collapse
            'on the lowest limiting capacity
            If ld Is lsMax OrElse ld.Name = "SLV" And reg.Type = Regulation.RegulationType.ITA18 Then
                model.RiskFactorPGA(8, n) = ld.CapacityForce_ag() / ld.ag
                model.RiskFactorPGA(9, n) = ld.CapacityForce_agX / ld.ag
                model.RiskFactorPGA(10, n) = ld.CapacityForce_agY / ld.ag
                model.RiskFactorPGA(11, n) = ld.CapacityForce_agCustomDir / ld.ag
            Else
                model.RiskFactorPGA(8, n) = -1
                model.RiskFactorPGA(9, n) = -1
                model.RiskFactorPGA(10, n) = -1
                model.RiskFactorPGA(11, n) = -1
            End If
            ' Worked example of the ratio: with a capacity ag of 0.15, a demand ag of 0.25 and S
            ' of 1.2, the result is (0.15*1.2)/(0.25*1.2) = 0.6, because S cancels in the scalar
            ' branch.
            If ld.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                'ag/g is estimated at the collapse
                'on the lowest limiting capacity
                model.RiskFactorPGA(GlobalFirstRow, n) = If(ld.UseSpectrumData(Regulation.RegulationType.baseclass) = True, ld.Capacity_ag() * ld.S, ld.CapacitySpectrumData()(0).Y) / (ld.ag * ld.S)
                model.RiskFactorPGA(13, n) = If(ld.UseSpectrumData(Regulation.RegulationType.baseclass) = True, ld.Capacity_agX * ld.S, ld.CapacityXSpectrumData(0).Y) / (ld.ag * ld.S)
                model.RiskFactorPGA(14, n) = If(ld.UseSpectrumData(Regulation.RegulationType.baseclass) = True, ld.Capacity_agY * ld.S, ld.CapacityYSpectrumData(0).Y) / (ld.ag * ld.S)
                model.RiskFactorPGA(15, n) = If(ld.UseSpectrumData(Regulation.RegulationType.baseclass) = True, ld.Capacity_agCustomDir * ld.S, ld.CapacityCustomDirSpectrumData(0).Y) / (ld.ag * ld.S)
            Else
                model.RiskFactorPGA(GlobalFirstRow, n) = -1
                model.RiskFactorPGA(13, n) = -1
                model.RiskFactorPGA(14, n) = -1
                model.RiskFactorPGA(15, n) = -1
            End If
        Next

        ' The exponent is about 0.4115. It maps the ratio of return periods onto the same scale as
        ' the PGA ratios.
        Dim alfa As Single = 3 / 7.29

        ' The row layout and the -1 rule are the same as in the PGA loop, so matching cells in the
        ' two arrays refer to the same limit state and direction.
        For n = 0 To reg.LimitStateDefinitions.Count - 1
            ld = reg.LimitStateDefinitions(n)
            'Tr è stato già corretto sopra
            If ld Is lsMax OrElse ld.Name = "SLV" And reg.Type = Regulation.RegulationType.ITA18 Then
                'lowest limiting Treturn
                model.RiskFactorTret(8, n) = (ld.CapacityForceTret() / ld.Tr) ^ alfa
                model.RiskFactorTret(9, n) = (ld.CapacityForceTretX / ld.Tr) ^ alfa
                model.RiskFactorTret(10, n) = (ld.CapacityForceTretY / ld.Tr) ^ alfa
                model.RiskFactorTret(11, n) = (ld.CapacityForceTretCustomDir / ld.Tr) ^ alfa
            Else
                model.RiskFactorTret(8, n) = -1
                model.RiskFactorTret(9, n) = -1
                model.RiskFactorTret(10, n) = -1
                model.RiskFactorTret(11, n) = -1
            End If
            ' Worked example: a capacity Tr of 237 against a demand Tr of 475 gives a ratio of
            ' 0.499, and 0.499^0.4115 is about 0.75.
            If ld.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                'lowest limiting Treturn
                model.RiskFactorTret(GlobalFirstRow, n) = (ld.CapacityTret() / ld.Tr) ^ alfa
                model.RiskFactorTret(13, n) = (ld.CapacityTretX / ld.Tr) ^ alfa
                model.RiskFactorTret(14, n) = (ld.CapacityTretY / ld.Tr) ^ alfa
                model.RiskFactorTret(15, n) = (ld.CapacityTretCustomDir / ld.Tr) ^ alfa
            Else
                model.RiskFactorTret(GlobalFirstRow, n) = -1
                model.RiskFactorTret(13, n) = -1
                model.RiskFactorTret(14, n) = -1
                model.RiskFactorTret(15, n) = -1
            End If
        Next

        ' The wait form is hidden only when this call showed it.
        If ShowFrmWait Then
            FormWait.HideFrmWait()
        End If

    End Sub

    ''' <summary>
    ''' Runs the kinematic analysis on the shared model by delegating to UtilModel; nothing in it
    ''' touches the risk arrays filled above.
    ''' </summary>
    Private Sub ProcessKinematics()

        Call UtilModel.ProcessKinematics(model)

    End Sub

End Class
