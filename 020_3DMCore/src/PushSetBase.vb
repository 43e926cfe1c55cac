' Declares the contract for a push set: capacity curve values, limit-state displacements and
' accelerations, the mass share of analysis joints, assessment runs, and showing displacement
' vulnerability in Windows Forms controls. It adds no state or logic of its own. The members only
' fix the signatures and optional defaults that implementations and callers share.
Imports System.Windows.Forms
Imports BaseLyr

Public MustInherit Class PushSetBase

    Inherits ServiceData

    ''' <summary>
    ''' Selects which capacity curve GetCb reads: the real curve, or the bilinear one unreduced or
    ''' reduced. Calls that omit it get RealCurve.
    ''' </summary>
    Public Enum CbContextEnum
        RealCurve
        UnreducedBilinear
        ReducedBilinear
    End Enum

#Region " Abstract Sub / Functions "
    Public MustOverride Function PushDir(ByVal dir As Model.DirEnum) As Boolean

    Public MustOverride Function GetCb(ByVal n As Integer, Optional ByVal CbContext As CbContextEnum = CbContextEnum.RealCurve) As Single
    ''' <summary>
    ''' Optional defaults differ across related members: IsSLC defaults to True here, has no default
    ''' in doComputeDisplacementVulnerability, and CapacityForcePGA takes IsSLV defaulting to False.
    ''' </summary>
    Public MustOverride Function ComputeLimitDisplacement(ByVal ls As LimitState, ByVal Upperlimit As Single, Optional ByVal InitialCurves As Boolean = False, Optional ByVal RelFromOtherLS As Boolean = False, Optional ByVal IsSLC As Boolean = True) As Integer
    Public MustOverride Function doComputeDisplacementVulnerability(ByVal ls As LimitState, ByVal UpperLimit As Single, ByVal IsSLC As Boolean) As Integer
    Public MustOverride Function CapacityForcePGA(ByVal ls As LimitState, Optional ByVal IsSLV As Boolean = False) As Single
    Public MustOverride Function DisplacementPGA_old(ByVal ls As LimitState, ByVal TargetDisplacement As Single) As Single
    Public MustOverride Function Displacement_ag(ByVal ls As LimitState, ByVal TargetDisplacement As Single, ByRef Tr As Single) As Single
    Public MustOverride Function GetLimitStates() As LimitStateCollection
    Public MustOverride Function ContainsMJ(ByVal mj As AnalysisModelJoint) As Boolean
    Public MustOverride Function MassCoefficient(ByVal mj As AnalysisModelJoint) As Single
    Public MustOverride Function GetReducedDisplacement(ByVal st As Integer) As Single
    Public MustOverride Function GetLastLimitState() As LimitState
    Public MustOverride Function GetReducedDispl() As NumericList
    Public MustOverride Sub AssessmentProcess(Optional ByVal silent As Boolean = True)
    Public MustOverride Sub AssessmentProcessNTC18(Optional ByVal silent As Boolean = True)

    ''' <summary>
    ''' Only the limit state and the ListView are required. Every label, gauge and units control is
    ''' optional, and Clear defaults to True.
    ''' </summary>
    Public MustOverride Sub ShowDisplacementVulnerability(ByVal ls As LimitState, ByVal lw As ListView, Optional ByVal lbl As Label = Nothing, Optional ByVal Clear As Boolean = True, Optional ByVal cGauge As Res3dm.cGauge = Nothing, Optional ByVal ucForceCapacity As UnitsControl = Nothing, Optional ByVal ucForceDemand As UnitsControl = Nothing, Optional ByVal cGaugeForce As Res3dm.cGauge = Nothing, Optional ByVal lblForceRatio As Label = Nothing, Optional ByVal lblLimitForceRatio As Label = Nothing)

    Public MustOverride Function GetOneLimitState(ByVal LSD As LimitStateDefinition) As LimitState
    Public MustOverride Function SomeLimiteStateIncludeInReport() As Boolean
#End Region

    Public MustOverride Property AUStatic() As AUStatic
    Public MustOverride Property nData() As Integer

End Class
