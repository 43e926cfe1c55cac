' Fills the risk-index grid with one column per limit state, and provides small helpers the form
' uses around that table. RiskFactoReader reads a two-dimensional array: the first index selects a
' check or capacity measure, and the second selects the limit state. From it the method writes
' element-check rows, force-capacity rows, hazard-capacity blocks and out-of-plane rows, while one
' shared name column collects the analysis names behind the values. Cells without data get "--"
' and the disabled style passed in. ShowPGA and ShowTret turn a value into display text, and
' FindEvents stores the first matching pushover events on the model's checks before resizing the
' form to the grid.
Imports Microsoft.VisualBasic.PowerPacks
Imports DevExpress.Data.ExpressionEditor
Imports DevExpress.XtraRichEdit.API.Layout.Unsafe
Imports DevExpress.Utils
Imports ThemeManagementUI
Imports DevExpress.Image.ThemedSvgPalette
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraEditors
Imports BaseLyr
Imports lang3dm
Imports System.Data.OleDb
Imports DevExpress.Data.Linq
Imports DevExpress.Utils.Drawing
Imports DevExpress.XtraPrinting

Partial Public Class frmRiskIndex
    Inherits FormBase


    ''' <summary>
    ''' c is the first data column. Because it is ByRef and raised by one per limit state, it
    ''' returns advanced past this block. RiskFactor rows read here are 0-5 for element checks and
    ''' 6-7 for out-of-plane. Rows 8-11 hold force capacity and rows 12-15 hazard capacity, each
    ''' ordered overall, X, Y, custom direction.
    ''' </summary>
    Private Sub RiskFactoReader(ByVal RiskFactor(,) As Single, ByVal reg As Regulation, ByRef c As Integer, ByVal DisabledStyle As DataGridViewCellStyle)
        Dim i As Integer
        Dim ld As LimitStateDefinition
        Dim r As Integer
        ' Base index of the force-capacity rows in RiskFactor; adding rr = 1..3 gives rows 9, 10
        ' and 11, the X, Y and custom-direction values.
        Const advanceCheck As Integer = 8

        Dim c_agCustomDir, c_agX, c_agY As Boolean
        Dim Best As Boolean
        Dim OutofPlae As Boolean
        ' The name column is fixed once from the starting c, so every limit state writes its names
        ' into the same column. For example, c = 1 gives cc = 4, or 5 under ITA18.
        Dim cc As Integer = c + 3
        If reg.Type = Regulation.RegulationType.ITA18 Then
            cc = cc + 1
        End If
        Dim rr As Integer
        With DataGridView1
            For i = 0 To reg.LimitStateDefinitions.Count - 1
                ld = reg.LimitStateDefinitions(i)


                ' Under ITA18 the SLC force rows sit at 12-15. Every other case uses rows 8-11.
                ' These cells are first set to "--" with the disabled style, and later code
                ' overwrites only the cells that have data. The name column cc is left out, so
                ' the names gathered there from earlier limit states stay.
                If (reg.Type = Regulation.RegulationType.ITA18) And ld.Name = "SLC" Then
                    r = GlobalFirstRow
                    For rr = 0 To 3
                        .Item(c, r + rr).Value = "--"
                        .Item(c, r + rr).Style = DisabledStyle
                        If c + 1 <> cc Then
                            .Item(c + 1, r + rr).Value = "--"
                            .Item(c + 1, r + rr).Style = DisabledStyle
                        End If
                        .Item(c + 2, r + rr).Value = "--"
                        .Item(c + 2, r + rr).Style = DisabledStyle
                    Next
                Else
                    r = GlobalFirstRow - 4
                    For rr = 0 To 3
                        .Item(c, r + rr).Value = "--"
                        .Item(c, r + rr).Style = DisabledStyle
                        If c + 1 <> cc Then
                            .Item(c + 1, r + rr).Value = "--"
                            .Item(c + 1, r + rr).Style = DisabledStyle
                        End If
                        ' Under EU the c+3 column is not pre-filled, and the ITA18 SLC branch
                        ' pre-fills c+2 instead of c+3.
                        If reg.Type <> Regulation.RegulationType.EU AndAlso c + 3 <> cc Then
                            .Item(c + 3, r + rr).Value = "--"
                            .Item(c + 3, r + rr).Style = DisabledStyle
                        End If
                    Next
                End If


                ' Element rows are blanked and the four force rows reset to "--" before filling. A
                ' column with no pushover therefore shows empty element cells and dashed force
                ' cells.
                .Item(c, 0).Value = ""
                .Item(c, 1).Value = ""
                .Item(c, 2).Value = ""
                .Item(c, 5).Value = ""
                .Item(c, 4).Value = ""
                .Item(c, 3).Value = ""
                .Item(c, r).Value = "--"

                .Item(c, r + 1).Value = "--"
                .Item(c, r + 2).Value = "--"
                .Item(c, r + 3).Value = "--"
                ' Each element row receives its risk factor only when that check's event occurred.
                ' Otherwise it keeps the empty text set just above.
                If model.SomePushover(Model.DirEnum.Any) Then
                    If model.PanelShear.Occurred Then .Item(c, 0).Value = RiskFactor(0, i)
                    If model.PanelLimitRotation.Occurred Then .Item(c, 1).Value = RiskFactor(1, i)

                    If model.FrameShearCheck.Occurred Then .Item(c, 2).Value = RiskFactor(2, i)
                    If model.FrameLimitRotation.Occurred Then .Item(c, 5).Value = RiskFactor(5, i)
                    If model.Frame75LimitRotation.Occurred Then .Item(c, 4).Value = RiskFactor(4, i)
                    If model.FrameYieldingRotation.Occurred Then .Item(c, 3).Value = RiskFactor(3, i)

                    ' A value above -1 counts as available; -1 or less leaves the overall force
                    ' cell dashed and disabled.
                    If RiskFactor(8, i) > -1 Then
                        .Item(c, r).Value = RiskFactor(8, i)

                        ' Exact equality of the three Single accelerations decides whether one
                        ' name is enough.
                        If (ld.CapacityForce_agX = ld.CapacityForce_agY) AndAlso (ld.CapacityForce_agX = ld.CapacityForce_agCustomDir) Then
                            'all the direction have the same acceleration, show the name only once
                            If ld.CapacityForceAnalysisName(0) IsNot Nothing Then
                                .Item(cc, r).Value = ld.CapacityForceAnalysisName(0)
                            ElseIf ld.CapacityForceAnalysisName(1) IsNot Nothing Then
                                .Item(cc, r).Value = ld.CapacityForceAnalysisName(1)
                            ElseIf ld.CapacityForceAnalysisName(2) IsNot Nothing Then
                                .Item(cc, r).Value = ld.CapacityForceAnalysisName(2)
                            Else
                                ' Localized fallback text shown when no direction has an analysis
                                ' name.
                                .Item(cc, r).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg065")
                            End If
                        Else
                            ' The branches below read each flag as marking the first argument of
                            ' its MinEx call as the smaller value. c_agCustomDir set selects the
                            ' custom-direction name, c_agX the X name, and otherwise the Y name.
                            BaseLyr.UtilBase.MinEx(ld.CapacityForce_agCustomDir, BaseLyr.UtilBase.MinEx(ld.CapacityForce_agX, ld.CapacityForce_agY, c_agX), c_agCustomDir)
                            If c_agCustomDir Then
                                ' Nothing means no earlier limit state has written this row.
                                ' Otherwise the name is appended after ", ", unless the whole cell
                                ' text already equals it.
                                If .Item(cc, r).Value Is Nothing Then
                                    .Item(cc, r).Value = ld.CapacityForceAnalysisName(2)
                                Else
                                    If Not .Item(cc, r).Value.Equals(ld.CapacityForceAnalysisName(2)) Then
                                        .Item(cc, r).Value += ", " & ld.CapacityForceAnalysisName(2)
                                    End If
                                End If

                            ElseIf c_agX Then
                                If .Item(cc, r).Value Is Nothing Then
                                    .Item(cc, r).Value = ld.CapacityForceAnalysisName(0)
                                Else
                                    If Not .Item(cc, r).Value.Equals(ld.CapacityForceAnalysisName(0)) Then
                                        .Item(cc, r).Value += ", " & ld.CapacityForceAnalysisName(0)
                                    End If
                                End If
                            Else
                                If .Item(cc, r).Value Is Nothing Then
                                    .Item(cc, r).Value = ld.CapacityForceAnalysisName(1)
                                Else
                                    If Not .Item(cc, r).Value.Equals(ld.CapacityForceAnalysisName(1)) Then
                                        .Item(cc, r).Value += ", " & ld.CapacityForceAnalysisName(1)
                                    End If
                                End If
                            End If
                        End If
                    Else
                        .Item(c, r).Value = "--"
                        .Item(c, r).Style = DisabledStyle
                    End If
                    ' Rows r+1..r+3 take RiskFactor rows 9-11. The matching direction name
                    ' overwrites the name cell rather than being appended.
                    For rr = 1 To 3
                        If RiskFactor(advanceCheck + rr, i) > -1 Then
                            .Item(c, r + rr).Value = RiskFactor(advanceCheck + rr, i)
                            .Item(cc, r + rr).Value = ld.CapacityForceAnalysisName(rr - 1)
                        Else
                            .Item(c, r + rr).Value = "--"
                            .Item(c, r + rr).Style = DisabledStyle
                        End If
                    Next
                    ' Directions without any pushover are forced back to "--" here, even if the
                    ' array held a value for them.
                    If Not model.SomePushover(Model.DirEnum.X) Then
                        .Item(c, r + 1).Value = "--"
                        .Item(c, r + 1).Style = DisabledStyle
                    End If

                    If Not model.SomePushover(Model.DirEnum.Y) Then
                        .Item(c, r + 2).Value = "--"
                        .Item(c, r + 2).Style = DisabledStyle
                    End If
                    If Not model.SomePushoverNotXY() Then
                        .Item(c, r + 3).Value = "--"
                        .Item(c, r + 3).Style = DisabledStyle
                    End If

                End If

                'HAZARD
                Dim cd As Integer = 0
                ' Hazard blocks start at GlobalFirstRow, or four rows lower under ITA18, past the
                ' rows the ITA18 SLC force values use. Each limit state marked ToBeConsidered then
                ' takes the next four rows in definition order. For example, under ITA18 the first
                ' two considered states start at GlobalFirstRow+4 and GlobalFirstRow+8.
                If reg.Type = Regulation.RegulationType.ITA18 Then cd = 4
                For j As Integer = 0 To reg.LimitStateDefinitions.Count - 1
                    If reg.LimitStateDefinitions(j).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                        If model.SomePushover(Model.DirEnum.Any) Then
                            ' Only the block of this column's own limit state gets numbers, and
                            ' only when its overall value is not negative. The blocks of other
                            ' considered limit states in this column are dashed and disabled.
                            If j = i And RiskFactor(12, j) >= 0 Then
                                .Item(c, GlobalFirstRow + cd).Value = RiskFactor(12, j)

                                If ld.Capacity_agX = ld.Capacity_agY AndAlso ld.Capacity_agX = ld.Capacity_agCustomDir Then
                                    'all the direction have the same acceleration, show the name only once
                                    If ld.CapacityAnalysisName(0) IsNot Nothing Then
                                        .Item(cc, GlobalFirstRow + cd).Value = ld.CapacityAnalysisName(0)
                                        ' The value cell's Tag records which direction's name is
                                        ' shown: 0 for X, 1 for Y, 2 for custom.
                                        .Item(c, GlobalFirstRow + cd).Tag = 0
                                    ElseIf ld.CapacityAnalysisName(1) IsNot Nothing Then
                                        .Item(cc, GlobalFirstRow + cd).Value = ld.CapacityAnalysisName(1)
                                        .Item(c, GlobalFirstRow + cd).Tag = 1
                                    ElseIf ld.CapacityAnalysisName(2) IsNot Nothing Then
                                        .Item(cc, GlobalFirstRow + cd).Value = ld.CapacityAnalysisName(2)
                                        .Item(c, GlobalFirstRow + cd).Tag = 2
                                    Else
                                        .Item(cc, GlobalFirstRow + cd).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg065")


                                    End If
                                Else
                                    ' Same minimum choice as for force capacity. OutofPlae set
                                    ' picks the custom direction, Best set picks X, and otherwise
                                    ' Y is used.
                                    UtilBase.MinEx(ld.Capacity_agCustomDir, UtilBase.MinEx(ld.Capacity_agX, ld.Capacity_agY, Best), OutofPlae)
                                    .Item(cc, GlobalFirstRow + cd).Value = If(OutofPlae, ld.CapacityAnalysisName(2), If(Best, ld.CapacityAnalysisName(0), ld.CapacityAnalysisName(1)))
                                    .Item(c, GlobalFirstRow + cd).Tag = If(OutofPlae, 2, If(Best, 0, 1))
                                End If

                                If Not model.SomePushover(Model.DirEnum.X) Then
                                    .Item(c, GlobalFirstRow + cd + 1).Value = "--"
                                    .Item(c, GlobalFirstRow + cd + 1).Style = DisabledStyle
                                Else
                                    ' Unlike the overall row, the direction values are written
                                    ' without a sign check whenever a pushover exists in that
                                    ' direction.
                                    .Item(c, GlobalFirstRow + cd + 1).Value = RiskFactor(13, j)
                                    .Item(cc, GlobalFirstRow + cd + 1).Value = ld.CapacityAnalysisName(0)
                                    .Item(c, GlobalFirstRow + cd + 1).Tag = 0
                                End If
                                If Not model.SomePushover(Model.DirEnum.Y) Then
                                    .Item(c, GlobalFirstRow + cd + 2).Value = "--"
                                    .Item(c, GlobalFirstRow + cd + 2).Style = DisabledStyle
                                Else
                                    .Item(c, GlobalFirstRow + cd + 2).Value = RiskFactor(14, j)
                                    .Item(cc, GlobalFirstRow + cd + 2).Value = ld.CapacityAnalysisName(1)
                                    .Item(c, GlobalFirstRow + cd + 2).Tag = 1
                                End If
                                If Not model.SomePushoverNotXY() Then
                                    .Item(c, GlobalFirstRow + cd + 3).Value = "--"
                                    .Item(c, GlobalFirstRow + cd + 3).Style = DisabledStyle
                                Else
                                    .Item(c, GlobalFirstRow + cd + 3).Value = RiskFactor(15, j)
                                    .Item(cc, GlobalFirstRow + cd + 3).Value = ld.CapacityAnalysisName(2)
                                    .Item(c, GlobalFirstRow + cd + 3).Tag = 2
                                End If
                            Else

                                .Item(c, GlobalFirstRow + cd).Value = "--"
                                .Item(c, GlobalFirstRow + cd + 1).Value = "--"
                                .Item(c, GlobalFirstRow + cd + 2).Value = "--"
                                .Item(c, GlobalFirstRow + cd + 3).Value = "--"
                                .Item(c, GlobalFirstRow + cd).Style = DisabledStyle
                                .Item(c, GlobalFirstRow + cd + 1).Style = DisabledStyle
                                .Item(c, GlobalFirstRow + cd + 2).Style = DisabledStyle
                                .Item(c, GlobalFirstRow + cd + 3).Style = DisabledStyle
                            End If
                        Else

                            ' With no pushover at all, the block is blanked and left without the
                            ' disabled style.
                            .Item(c, GlobalFirstRow + cd).Value = ""
                            .Item(c, GlobalFirstRow + cd + 1).Value = ""
                            .Item(c, GlobalFirstRow + cd + 2).Value = ""
                            .Item(c, GlobalFirstRow + cd + 3).Value = ""
                        End If
                        ' cd advances only for considered limit states, so skipped ones take no
                        ' rows.
                        cd += 4
                    End If
                Next

                ' Out-of-plane rows are filled only when the model has out-of-plane items. Row 6
                ' applies to the SLD role and row 7 to the SLV or SLC role; the other row is
                ' dashed.
                If model.ctOutOfPlane > 0 Then

                    If ld.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLD Then
                        .Item(c, 6).Value = RiskFactor(6, i)
                    Else
                        .Item(c, 6).Value = "--"
                        .Item(c, 6).Style = DisabledStyle
                    End If

                    If ld.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLV OrElse ld.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLC Then
                        .Item(c, 7).Value = RiskFactor(7, i)
                    Else
                        .Item(c, 7).Value = "--"
                        .Item(c, 7).Style = DisabledStyle
                    End If
                Else
                    .Item(c, 6).Value = ""
                    .Item(c, 7).Value = ""
                End If

                ' Moves to the next column for the next limit state. This is why c comes back to
                ' the caller advanced.
                c = c + 1
            Next
        End With
    End Sub

    ''' <summary>
    ''' When the event occurred, the value goes through UtilBase.FormatStd with 3 as its precision
    ''' argument and is followed by " g". Otherwise a localized message is returned.
    ''' </summary>
    Private Function ShowPGA(ByVal pga As Single, ByVal event_occurs As Boolean) As String
        If event_occurs Then
            Return (UtilBase.FormatStd(pga, 3, False, False) & " g")
        Else
            Return Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg055")
        End If
    End Function

    ''' <summary>
    ''' Str puts a leading space before non-negative numbers, and Trim strips it before the
    ''' localized suffix is appended. Math.Round uses round-half-to-even, so 474.5 gives "474" and
    ''' 475.5 gives "476".
    ''' </summary>
    Private Function ShowTret(ByVal Tret As Single, ByVal event_occurs As Boolean) As String
        If event_occurs Then
            Return (Trim(Str(Math.Round(Tret))) & Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg041"))
        Else
            Return Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg055")
        End If
    End Function

    ''' <summary>
    ''' Only checks whose anOccurred is False are updated. For each of them, AnalysisEvent takes the
    ''' first event of the matching type from the parent pushover's event list, and AnalysisDelta
    ''' records deltaStep beside it.
    ''' </summary>
    Private Sub FindEvents(ByVal an As StaticAnalysis, ByVal deltaStep As Integer)

        If Not model.FrameShearCheck.anOccurred Then
            model.FrameShearCheck.AnalysisEvent = an.ParentPush.Events.FindFirst(EventRecord.EventTypeEnum.Frame_Shear_Rupture)
            model.FrameShearCheck.AnalysisDelta = deltaStep
        End If
        If Not model.FrameLimitRotation.anOccurred Then
            model.FrameLimitRotation.AnalysisEvent = an.ParentPush.Events.FindFirst(EventRecord.EventTypeEnum.Frame_UltimateRotation)
            model.FrameLimitRotation.AnalysisDelta = deltaStep
        End If
        If Not model.Frame75LimitRotation.anOccurred Then
            model.Frame75LimitRotation.AnalysisEvent = an.ParentPush.Events.FindFirst(EventRecord.EventTypeEnum.Frame_075UltimateRotation)
            model.Frame75LimitRotation.AnalysisDelta = deltaStep
        End If
        If Not model.FrameYieldingRotation.anOccurred Then
            model.FrameYieldingRotation.AnalysisEvent = an.ParentPush.Events.FindFirst(EventRecord.EventTypeEnum.Frame_YieldRotation)
            model.FrameYieldingRotation.AnalysisDelta = deltaStep
        End If

        If Not model.PanelShear.anOccurred Then
            model.PanelShear.AnalysisEvent = an.ParentPush.Events.FindFirst(EventRecord.EventTypeEnum.Panel_Rupture_Diagonal)
            model.PanelShear.AnalysisDelta = deltaStep
        End If
        If Not (model.PanelLimitRotation.anOccurred) Then
            model.PanelLimitRotation.AnalysisEvent = an.ParentPush.Events.FindFirst(EventRecord.EventTypeEnum.Panel_Rotation)
            model.PanelLimitRotation.AnalysisDelta = deltaStep
        End If

        ' Sets the client height so the form ends at the grid's bottom edge, keeping the current
        ' width.
        ClientSize = New System.Drawing.Size(ClientSize.Width, DataGridView1.Height + DataGridView1.Top)

    End Sub

End Class
