' Computes a seismic risk class for a model from its limit-state capacities. The constructor
' stores the check flags, fills each enabled limit state's capacity accelerations and return
' periods, and loads the seven CR values. It then calls UpdateValue, which turns the return
' periods into seven lambda values, integrates CR over them into PAM, takes PGAc/PGAd as IS_V and
' keeps the worse of the two classes. ComputeTempLambdaAndPGA runs once per limit state and writes
' the shared TR, AnalisysType, PGAc and PGAd fields that the later steps read.
Imports BaseLyr
Imports Res3dm

Public Class SismaBonus
    Public SLCBySLV As Boolean
    Public SLOBySLD As Boolean
    Public UseKinematics As Boolean
    Public UseForceCheck As Boolean
    Public UseDispCheck As Boolean

    Public PGAc As Single
    Public PGAd As Single
    ''' <summary>
    ''' Indexed by limit state: 0 SLC, 1 SLV, 2 SLD, 3 SLO, as assigned in ComputeTempLambdaAndPGA.
    ''' </summary>
    Public TR As Single() = New Single(3) {}
    Public lambda As NumericList
    Public CR As NumericList = New NumericList(7, False)
    Public PAM As Single
    Public PAM_class As String = ""
    Public PAM_index As Integer
    Public IS_V As Single
    Public IS_V_class As String = ""
    Public IS_V_index As Integer
    Public Risk_class As String = ""

    Public Enum AnalisysTypeEnum
        push
        force
        kin
        none
    End Enum
    ''' <summary>
    ''' Each row records which check set that limit state's return period. The propagation loop in
    ''' ComputeLambdaAndPGA copies only column 0.
    ''' </summary>
    Public AnalisysType As AnalisysTypeEnum(,) = New AnalisysTypeEnum(3, 1) {}

    Public lsMax As LimitStateDefinition

    Public Sub New()
    End Sub

    Public Sub New(model As Model, reg As Regulation, _SLCBySLV As Boolean, _SLOBySLD As Boolean, _useDisp As Boolean, _UseKinematics As Boolean, _UseForceCheck As Boolean)
        SLCBySLV = _SLCBySLV
        SLOBySLD = _SLOBySLD
        UseDispCheck = _useDisp
        UseKinematics = _UseKinematics
        UseForceCheck = _UseForceCheck
        ' Capacities must exist before UpdateValue reads them through the Regulation's limit
        ' states. CR is filled in index order because ComputePAM pairs CR(i) with lambda(i).
        ComputeCapacityTret(model, reg)
        CR.Add(100.0F)
        CR.Add(100.0F)
        CR.Add(80.0F)
        CR.Add(50.0F)
        CR.Add(15.0F)
        CR.Add(7.0F)
        CR.Add(0.0F)
        UpdateValue(reg)
    End Sub

    Private Sub ComputeCapacityTret(ByVal model As Model, ByVal reg As Regulation)
        For Each lsd As LimitStateDefinition In reg.LimitStateDefinitions
            ' Every limit state, enabled or not, is reset to 9999 before the post-processor
            ' recomputes its capacities.
            lsd.Capacity_agX = 9999
            lsd.Capacity_agY = 9999
            lsd.CapacityForce_agX = 9999
            lsd.CapacityForce_agY = 9999
            lsd.Capacity_agCustomDir = 9999
            lsd.CapacityForce_agCustomDir = 9999
        Next
        model.PostProcessor.MinDisplacementCapacity()
        model.PostProcessor.MinForceCapacity()
        reg.UpdateLocationSetting(Nothing, Nothing, Nothing, True, Nothing)
        For Each lsd As LimitStateDefinition In reg.LimitStateDefinitions
            If lsd.Enabled Then
                lsd.CapacityTretX = reg.ComputeTReturn(lsd.Capacity_agX, model.IgnoreTrLimit, False)
                lsd.CapacityTretY = reg.ComputeTReturn(lsd.Capacity_agY, model.IgnoreTrLimit, False)
                lsd.CapacityTretCustomDir = reg.ComputeTReturn(lsd.Capacity_agCustomDir, model.IgnoreTrLimit, False)
                ' Force-based return periods are skipped for reinforced-concrete buildings, and
                ' those fields keep their earlier values.
                If Not model.BuildingStructure = Model.BuildingStructureType.ReinforcedConcrete Then
                    lsd.CapacityForceTretX = reg.ComputeTReturn(lsd.CapacityForce_agX, model.IgnoreTrLimit, False)
                    lsd.CapacityForceTretY = reg.ComputeTReturn(lsd.CapacityForce_agY, model.IgnoreTrLimit, False)
                    lsd.CapacityForceTretCustomDir = reg.ComputeTReturn(lsd.CapacityForce_agCustomDir, model.IgnoreTrLimit, False)
                End If
            End If
        Next
        ' Out-of-plane return periods must be set before the correction loop below passes them to
        ' CorrectPGA.
        If UseKinematics Then
            ComputeOutOfPlaneCapacityTret(model, reg)
        End If
        For Each lsd As LimitStateDefinition In reg.LimitStateDefinitions
            If lsd.Enabled Then
                reg.CorrectPGA2(lsd.Capacity_agX, lsd.Capacity_agY, lsd.CapacityTretX, lsd.CapacityTretY)
                reg.CorrectPGA2(lsd.CapacityForce_agX, lsd.CapacityForce_agY, lsd.CapacityForceTretX, lsd.CapacityForceTretY)
                reg.CorrectPGA(lsd.Capacity_agCustomDir, lsd.CapacityTretCustomDir)
                reg.CorrectPGA(lsd.CapacityForce_agCustomDir, lsd.CapacityForceTretCustomDir)
            End If
        Next
        reg.CorrectPGA(model.agOutOfPlaneSLD, model.OutOfPlaneSLDTret)
        reg.CorrectPGA(model.agOutOfPlaneSLV, model.OutOfPlaneSLVTret)
        reg.CorrectPGA(model.agOutOfPlaneSLD_demand, reg.ComputeTReturn(model.agOutOfPlaneSLD_demand, model.IgnoreTrLimit, model.IgnoreTrLimit))
        reg.CorrectPGA(model.agOutOfPlaneSLV_demand, reg.ComputeTReturn(model.agOutOfPlaneSLV_demand, model.IgnoreTrLimit, model.IgnoreTrLimit))
    End Sub

    Private Sub ComputeOutOfPlaneCapacityTret(ByVal model As Model, ByVal reg As Regulation)
        UtilModel.ProcessKinematics(model)
        model.OutOfPlaneSLDTret = reg.ComputeTReturn(model.agOutOfPlaneSLD, model.IgnoreTrLimit, False)
        model.OutOfPlaneSLVTret = reg.ComputeTReturn(model.agOutOfPlaneSLV, model.IgnoreTrLimit, False)
    End Sub

    Private Sub ComputeLambdaAndPGA(reg As Regulation)
        lsMax = reg.LimitStateDefinitions.GetHigherOrder()
        Dim tempLambda As Single() = New Single(6) {}
        tempLambda(0) = 0.0F
        For Each lsd As LimitStateDefinition In reg.LimitStateDefinitions
            ComputeTempLambdaAndPGA(lsd, tempLambda)
        Next
        ' Walks from SLO up to SLV so that TR(i-1) is never left below TR(i), and the lambda and
        ' column-0 analysis type move with it. For example, TR = 500, 300, 400, 100 becomes 500,
        ' 400, 400, 100. The SLV-to-SLC step is skipped when SLCBySLV is set.
        For i As Integer = 3 To 1 Step -1
            If i <> 1 OrElse Not SLCBySLV Then
                If TR(i) > TR(i - 1) Then
                    TR(i - 1) = TR(i)
                    tempLambda(i + 1) = tempLambda(i + 2)
                    AnalisysType(i - 1, 0) = AnalisysType(i, 0)
                End If
            End If
        Next
        ' Slot 0 is 0, slot 1 copies slot 2, slots 2 to 5 hold 1/TR for indices 0 to 3, and slot 6
        ' is 0.1. SLOBySLD and SLCBySLV overwrite slots 5 and 2 with multiples of slots 4 and 3.
        tempLambda(6) = 0.1F
        If SLOBySLD Then
            tempLambda(5) = CSng(1.67 * tempLambda(4))
        End If
        If SLCBySLV Then
            tempLambda(2) = CSng(0.49 * tempLambda(3))
        End If
        tempLambda(1) = tempLambda(2)
        lambda = New NumericList(7, False)
        For Each value As Single In tempLambda
            ' Every slot is capped at 0.1, so slot 6 is never below slot 5. For example, TR = 5
            ' gives 0.2, which is stored as 0.1.
            lambda.Add(CSng(Math.Min(value, 0.1)))
        Next
    End Sub

    Private Sub ComputeTempLambdaAndPGA(lsd As LimitStateDefinition, ByRef tempLambda As Single())
        ' Disabled states and other names leave index at -1, so nothing is written for them.
        Dim index As Integer = -1
        If lsd.Name = "SLC" AndAlso lsd.Enabled Then index = 0
        If lsd.Name = "SLV" AndAlso lsd.Enabled Then index = 1
        If lsd.Name = "SLD" AndAlso lsd.Enabled Then index = 2
        If lsd.Name = "SLO" AndAlso lsd.Enabled Then index = 3

        If index <> -1 Then
            AnalisysType(index, 0) = AnalisysTypeEnum.none
            AnalisysType(index, 1) = AnalisysTypeEnum.none
            ' With only force checks, both start at 1 and the force check below sets them when it
            ' applies.
            If Not UseDispCheck AndAlso Not UseKinematics AndAlso index = 1 Then
                PGAc = 1.0F
                PGAd = 1.0F
            End If
            ' Holds the lowest capacity found so far. A later check replaces the results only if
            ' it gives a lower value.
            Dim ag_minimum As Single = Single.PositiveInfinity
            If UseDispCheck Then
                ag_minimum = lsd.Capacity_ag
                AnalisysType(index, 0) = AnalisysTypeEnum.push
                AnalisysType(index, 1) = AnalisysTypeEnum.push
                TR(index) = lsd.CapacityTret
                tempLambda(index + 2) = 1.0F / lsd.CapacityTret
                If index = 1 Then
                    PGAc = lsd.Capacity_ag * lsd.S
                    PGAd = lsd.ag * lsd.S
                End If
            End If
            ' The force check applies only to the highest-order limit state returned by
            ' GetHigherOrder.
            If UseForceCheck AndAlso lsd Is lsMax Then
                If lsd.CapacityForce_ag < ag_minimum Then
                    ag_minimum = lsd.CapacityForce_ag
                    TR(index) = lsd.CapacityForceTret
                    tempLambda(index + 2) = 1.0F / lsd.CapacityForceTret
                    AnalisysType(index, 0) = AnalisysTypeEnum.force
                    AnalisysType(index, 1) = AnalisysTypeEnum.force

                    If index = 1 Then
                        PGAc = lsd.CapacityForce_ag * lsd.S
                        PGAd = lsd.ag * lsd.S
                    End If
                End If
            End If
            If UseKinematics Then
                ' Compares capacity/demand ratios, dividing ag_minimum by lsd.ag to match. For
                ' example, an out-of-plane 0.12 over a demand of 0.20 gives 0.6, which beats a
                ' capacity of 0.15 at ag 0.20 (0.75). For SLV it also sets PGAc and PGAd, then
                ' returns.
                If index = 1 AndAlso lsd.model.agOutOfPlaneSLV / lsd.model.agOutOfPlaneSLV_demand < ag_minimum / lsd.ag Then
                    ag_minimum = lsd.model.agOutOfPlaneSLV / lsd.model.agOutOfPlaneSLV_demand * lsd.ag
                    TR(index) = lsd.model.OutOfPlaneSLVTret
                    tempLambda(index + 2) = 1.0F / lsd.model.OutOfPlaneSLVTret
                    PGAc = lsd.model.agOutOfPlaneSLV * lsd.S
                    PGAd = lsd.model.agOutOfPlaneSLV_demand * lsd.S
                    AnalisysType(index, 0) = AnalisysTypeEnum.kin
                    AnalisysType(index, 1) = AnalisysTypeEnum.kin
                    Return
                End If
                ' For SLD only TR, lambda and the analysis type change; PGAc and PGAd are left
                ' untouched.
                If index = 2 AndAlso lsd.model.agOutOfPlaneSLD / lsd.model.agOutOfPlaneSLD_demand < ag_minimum / lsd.ag Then
                    ag_minimum = lsd.model.agOutOfPlaneSLD / lsd.model.agOutOfPlaneSLD_demand * lsd.ag
                    TR(index) = lsd.model.OutOfPlaneSLDTret
                    tempLambda(index + 2) = 1.0F / lsd.model.OutOfPlaneSLDTret
                    AnalisysType(index, 0) = AnalisysTypeEnum.kin
                    AnalisysType(index, 1) = AnalisysTypeEnum.kin
                End If
            End If
        End If
    End Sub

    Private Sub ComputePAM()
        PAM = 0.0F
        ' Applies the trapezoid rule over slots 2 to 6, plus the rectangle lambda(1) x CR(1) from
        ' slot 0. For example, the top term (0.1 - lambda(5)) x (0 + 7) / 2 adds 0.175 when
        ' lambda(5) is 0.05.
        For i = 6 To 3 Step -1
            PAM += (lambda.Data(i) - lambda.Data(i - 1)) * (CR.Data(i) + CR.Data(i - 1)) / 2.0F
        Next
        PAM += lambda.Data(1) * CR.Data(1)
        PAM_class = PAMToString()
    End Sub
    Public Function PAMToString() As String
        ' PAM_index runs from 7 for the best class down to 0 for the worst. A PAM of exactly 7.5
        ' lands in F because that branch is tested first, and NaN gets the blank result with
        ' PAM_index unchanged.
        If PAM <= 0.5 Then
            PAM_index = 7
            Return " A+"
        ElseIf PAM > 0.5 And PAM <= 1.0 Then
            PAM_index = 6
            Return " A "
        ElseIf PAM > 1.0 And PAM <= 1.5 Then
            PAM_index = 5
            Return " B "
        ElseIf PAM > 1.5 And PAM <= 2.5 Then
            PAM_index = 4
            Return " C "
        ElseIf PAM > 2.5 And PAM <= 3.5 Then
            PAM_index = 3
            Return " D "
        ElseIf PAM > 3.5 And PAM <= 4.5 Then
            PAM_index = 2
            Return " E "
        ElseIf PAM > 4.5 And PAM <= 7.5 Then
            PAM_index = 1
            Return " F "
        ElseIf PAM >= 7.5 Then
            PAM_index = 0
            Return " G "
        Else
            Return "   "
        End If
    End Function

    Private Sub ComputeIS_V()
        ' For example, PGAc 0.15 and PGAd 0.25 give 60, which is class B with index 5.
        IS_V = PGAc / PGAd * 100.0F
        IS_V_class = IS_VToString()
    End Sub
    Public Function IS_VToString() As String
        ' Index 0 is never assigned here, so 1 is the worst IS_V index. NaN, as from 0/0, gets the
        ' blank result with the index unchanged.
        If IS_V >= 100.0F Then
            IS_V_index = 7
            Return " A+"
        ElseIf IS_V >= 80.0F And IS_V < 100.0F Then
            IS_V_index = 6
            Return " A "
        ElseIf IS_V >= 60.0F And IS_V < 80.0F Then
            IS_V_index = 5
            Return " B "
        ElseIf IS_V >= 45.0F And IS_V < 60.0F Then
            IS_V_index = 4
            Return " C "
        ElseIf IS_V >= 30.0F And IS_V < 45.0F Then
            IS_V_index = 3
            Return " D "
        ElseIf IS_V >= 15.0F And IS_V < 30.0F Then
            IS_V_index = 2
            Return " E "
        ElseIf IS_V < 15.0F Then
            IS_V_index = 1
            Return " F "
        Else
            Return "   "
        End If
    End Function

    Public Sub UpdateValue(reg As Regulation)
        ' PAM needs the new lambda, and the risk class reads both indexes set by the two class
        ' functions.
        ComputeLambdaAndPGA(reg)
        ComputePAM()
        ComputeIS_V()
        Risk_class = DoRiskClass()
    End Sub

    Public Function DoRiskClass() As String
        ' A lower index means a worse class, and on a tie the IS_V class is returned. For example,
        ' PAM_index 4 (C) and IS_V_index 5 (B) give C.
        If PAM_index < IS_V_index Then
            Return PAM_class
        Else
            Return IS_V_class
        End If
    End Function
End Class
