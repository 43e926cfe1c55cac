' Fills one grid column with the risk-index results held by `model` and `reg`, and handles the
' form's toolbar buttons. `SetValueTrc` makes two passes over the same column. The first writes
' cell text: return periods, or a placeholder message where a pushover direction or the whole
' analysis is missing. The second writes capacity figures and sets each cell's style. The toolbar
' handlers close the form, rebuild the table through `RefreshTable`, or flip `model.IgnoreTrLimit`
' before calling `Process` and `RefreshTable`. Both handlers that rebuild the table disable
' `ToolStripButton4` first.
Imports ThemeManagementUI

Imports lang3dm
Imports BaseLyr.UtilBase

Partial Public Class frmRiskIndex
    Inherits FormBase

    ''' <summary>
    ''' Writes the results into column `column` of `DataGridView1`. Rows 0 to 7 hold the index rows.
    ''' Rows 8 to 11 hold the overall, X, Y and custom-direction demand. For ITA18 only,
    ''' `GlobalFirstRow` and rows 13 to 15 repeat that demand from `lsMax`. After those come blocks
    ''' of four rows (overall, X, Y, custom) for each limit state marked `ToBeConsidered`, starting
    ''' at `GlobalFirstRow + Delta`.
    ''' </summary>
    Private Sub SetValueTrc(ByVal column As Integer, ByVal Delta As Integer)
        ' Running offset of the current limit-state block, measured from `GlobalFirstRow`. Each
        ' loop resets it to `Delta` and adds 4 only for limit states that are considered, so
        ' skipped states leave no gap.
        Dim j As Integer
        With DataGridView1
            'Risk Index
            If model.SomePushover(Model.DirEnum.Any) Then
                ' Rows 0 to 5 come from six model checks, each formatted by `ShowTret` from its
                ' envelope value and its `Occurred` flag. Rows 3, 4 and 5 take the yielding, 75%
                ' limit and limit rotation checks, in that order, even though they are assigned 5,
                ' 4, 3 here.
                .Item(column, 0).Value = ShowTret(model.PanelShear.Envelope_TRet, model.PanelShear.Occurred)
                .Item(column, 1).Value = ShowTret(model.PanelLimitRotation.Envelope_TRet, model.PanelLimitRotation.Occurred)
                .Item(column, 2).Value = ShowTret(model.FrameShearCheck.Envelope_TRet, model.FrameShearCheck.Occurred)
                .Item(column, 5).Value = ShowTret(model.FrameLimitRotation.Envelope_TRet, model.FrameLimitRotation.Occurred)
                .Item(column, 4).Value = ShowTret(model.Frame75LimitRotation.Envelope_TRet, model.Frame75LimitRotation.Occurred)
                .Item(column, 3).Value = ShowTret(model.FrameYieldingRotation.Envelope_TRet, model.FrameYieldingRotation.Occurred)
                ' Out-of-plane rows 6 and 7 show numbers only when `ctOutOfPlane` is positive.
                ' This test is repeated unchanged in the no-pushover branch, so these two rows do
                ' not depend on pushover results.
                If model.ctOutOfPlane > 0 Then
                    ' `Math.Round` uses banker's rounding, so 2.5 becomes 2. `Str` puts a leading
                    ' space before a non-negative number, for example " 250", and `Trim` strips it
                    ' before the suffix text is appended.
                    .Item(column, 6).Value = Trim(Str(Math.Round(model.OutOfPlaneSLDTret))) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg047")
                    .Item(column, 7).Value = Trim(Str(Math.Round(model.OutOfPlaneSLVTret))) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg048")
                Else
                    .Item(column, 6).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg021")
                    .Item(column, 7).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg021")
                End If

                'Structure Demand
                If Not model.SomePushover(Model.DirEnum.X) Then
                    .Item(column, 9).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg023")
                    If reg.Type = Regulation.RegulationType.ITA18 Then
                        .Item(column, 13).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg023")
                    End If

                    ' Example: with `Delta` = 4 and three limit states of which the first and
                    ' third are considered, the X rows written are `GlobalFirstRow` + 5 and
                    ' `GlobalFirstRow` + 9. The second state adds nothing to `j`.
                    j = Delta
                    For n = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions.LimitStateDefinitionCollection(n).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, GlobalFirstRow + j + 1).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg023")
                            j = j + 4
                        End If
                    Next
                End If
                ' Same as the X case, but for the Y direction, using row 10, row 14 and offset +2
                ' within each block.
                If Not model.SomePushover(Model.DirEnum.Y) Then
                    .Item(column, 10).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg023")
                    If reg.Type = Regulation.RegulationType.ITA18 Then
                        .Item(column, 14).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg023")
                    End If

                    j = Delta
                    For n = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions.LimitStateDefinitionCollection(n).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, GlobalFirstRow + j + 2).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg023")
                            j = j + 4
                        End If
                    Next
                End If
                ' Same as the X case, but for the custom direction, using row 11, row 15 and
                ' offset +3 within each block.
                If Not model.SomePushoverNotXY Then
                    .Item(column, 11).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg023")
                    If reg.Type = Regulation.RegulationType.ITA18 Then
                        .Item(column, 15).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg023")
                    End If

                    j = Delta
                    For n = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions.LimitStateDefinitionCollection(n).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, GlobalFirstRow + j + 3).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg023")
                            j = j + 4
                        End If
                    Next
                End If
            Else
                ' No pushover in any direction: rows 0 to 5 get their own fixed messages in place
                ' of return periods.
                .Item(column, 0).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg027")
                .Item(column, 1).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg028")
                .Item(column, 2).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg029")
                .Item(column, 5).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg030")
                .Item(column, 4).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg031")
                .Item(column, 3).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg032")
                If model.ctOutOfPlane > 0 Then
                    .Item(column, 6).Value = Trim(Str(Math.Round(model.OutOfPlaneSLDTret))) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg047")
                    .Item(column, 7).Value = Trim(Str(Math.Round(model.OutOfPlaneSLVTret))) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg048")
                Else
                    .Item(column, 6).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                    .Item(column, 7).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                End If

                ' Every demand row receives the same message here, because no capacity figure can
                ' be shown without a pushover.
                .Item(column, 8).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                .Item(column, 9).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                .Item(column, 10).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                .Item(column, 11).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                ' The extra rows at `GlobalFirstRow` and 13 to 15 are written only for ITA18,
                ' matching the rows that the ITA18 paths of the other pass fill.
                If reg.Type = Regulation.RegulationType.ITA18 Then
                    .Item(column, GlobalFirstRow).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                    .Item(column, 13).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                    .Item(column, 14).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                    .Item(column, 15).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                End If

                ' All four rows of each considered limit-state block are filled, with the same `j`
                ' stepping by 4 used elsewhere so the rows line up.
                j = Delta
                For n = 0 To reg.LimitStateDefinitions.Count - 1
                    If reg.LimitStateDefinitions.LimitStateDefinitionCollection(n).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                        .Item(column, GlobalFirstRow + j).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                        .Item(column, GlobalFirstRow + j + 1).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                        .Item(column, GlobalFirstRow + j + 2).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                        .Item(column, GlobalFirstRow + j + 3).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                        j = j + 4
                    End If
                Next
            End If

            ' Style and number pass. It must run on the same `column` after the text pass, because
            ' it overwrites the demand rows with figures and relies on the text pass for the
            ' missing-direction cells it only restyles.
            If model.SomePushover(Model.DirEnum.Any) Then
                ' Each check row gets `PGAStyle` when its `Occurred` flag is set and `NeverStyle`
                ' otherwise. The text for these rows was already written from the same flag.
                If model.PanelShear.Occurred Then
                    .Item(column, 0).Style = PGAStyle
                Else
                    .Item(column, 0).Style = NeverStyle
                End If
                If model.PanelLimitRotation.Occurred Then
                    .Item(column, 1).Style = PGAStyle
                Else
                    .Item(column, 1).Style = NeverStyle
                End If
                If model.FrameShearCheck.Occurred Then
                    .Item(column, 2).Style = PGAStyle
                Else
                    .Item(column, 2).Style = NeverStyle
                End If
                If model.FrameLimitRotation.Occurred Then .Item(column, 5).Style = PGAStyle Else .Item(column, 5).Style = NeverStyle
                If model.Frame75LimitRotation.Occurred Then .Item(column, 4).Style = PGAStyle Else .Item(column, 4).Style = NeverStyle
                If model.FrameYieldingRotation.Occurred Then .Item(column, 3).Style = PGAStyle Else .Item(column, 3).Style = NeverStyle
                ' Out-of-plane rows get `PGAStyle` when out-of-plane elements were counted and
                ' `NotVerifiedStyle` otherwise. Their text was set in the text pass.
                If model.ctOutOfPlane > 0 Then
                    .Item(column, 6).Style = PGAStyle
                Else
                    .Item(column, 6).Style = NotVerifiedStyle
                End If
                If model.ctOutOfPlane > 0 Then
                    .Item(column, 7).Style = PGAStyle
                Else
                    .Item(column, 7).Style = NotVerifiedStyle
                End If

                ' Overall demand. Outside ITA18, row 8 shows `lsMax`, rounded and suffixed. When
                ' `lsMax` is `Nothing`, row 8 keeps whatever text and style it had, because the
                ' text pass did not write it on this path.
                If reg.Type <> Regulation.RegulationType.ITA18 Then
                    If lsMax IsNot Nothing Then
                        .Item(column, 8).Value = FormatStd(Math.Round(lsMax.CapacityForceTret)) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg049")
                        .Item(column, 8).Style = PGAStyle
                    End If
                Else
                    ' For ITA18, row 8 shows the "SLV" limit state when it exists and is
                    ' considered, and `GlobalFirstRow` shows `lsMax`. Each of these is skipped
                    ' independently when its source is missing.
                    Dim lsSLV As LimitStateDefinition = reg.LimitStateDefinitions.FindLimitState("SLV")
                    If lsSLV IsNot Nothing AndAlso lsSLV.MustBeConsideredForAssessment() = LimitState.LDToBeConsidered.ToBeConsidered Then
                        .Item(column, 8).Value = FormatStd(Math.Round(lsSLV.CapacityForceTret)) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg049")
                        .Item(column, 8).Style = PGAStyle
                    End If
                    If lsMax IsNot Nothing Then
                        .Item(column, GlobalFirstRow).Value = FormatStd(Math.Round(lsMax.CapacityForceTret)) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg049")
                        .Item(column, GlobalFirstRow).Style = PGAStyle
                    End If
                End If

                ' The overall row (offset 0) of each considered block shows that limit state's
                ' `CapacityTret`. These rows are not written in the text pass when a pushover
                ' exists, so they are set only here.
                j = Delta
                For n = 0 To reg.LimitStateDefinitions.Count - 1
                    If reg.LimitStateDefinitions.LimitStateDefinitionCollection(n).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                        .Item(column, GlobalFirstRow + j).Value = FormatStd(Math.Round(reg.LimitStateDefinitions.LimitStateDefinitionCollection(n).CapacityTret)) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg050")
                        .Item(column, GlobalFirstRow + j).Style = PGAStyle
                        j = j + 4
                    End If
                Next

                ' X direction present: row 9 (plus row 13 for ITA18) and each block's +1 row get
                ' the X capacity values. This uses the same `lsMax` and SLV selection rules as the
                ' overall row.
                If model.SomePushover(Model.DirEnum.X) Then
                    If reg.Type <> Regulation.RegulationType.ITA18 Then
                        If lsMax IsNot Nothing Then
                            .Item(column, 9).Value = FormatStd(Math.Round(lsMax.CapacityForceTretX)) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg051")
                            .Item(column, 9).Style = PGAStyle
                        End If
                    Else
                        Dim lsSLV As LimitStateDefinition = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If lsSLV IsNot Nothing AndAlso lsSLV.MustBeConsideredForAssessment() = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, 9).Value = FormatStd(Math.Round(lsSLV.CapacityForceTretX)) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg051")
                            .Item(column, 9).Style = PGAStyle
                        End If
                        If lsMax IsNot Nothing Then
                            .Item(column, 13).Value = FormatStd(Math.Round(lsMax.CapacityForceTretX)) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg051")
                            .Item(column, 13).Style = PGAStyle
                        End If
                    End If

                    j = Delta
                    For n = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions.LimitStateDefinitionCollection(n).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, GlobalFirstRow + j + 1).Value = FormatStd(Math.Round(reg.LimitStateDefinitions.LimitStateDefinitionCollection(n).CapacityTretX)) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg052")
                            .Item(column, GlobalFirstRow + j + 1).Style = PGAStyle
                            j = j + 4
                        End If
                    Next
                Else
                    ' X direction absent: only styles change here, under the same null and
                    ' consideration conditions as the filled case. The message text placed by the
                    ' text pass stays.
                    If reg.Type <> Regulation.RegulationType.ITA18 Then
                        If lsMax IsNot Nothing Then
                            .Item(column, 9).Style = NotVerifiedStyle
                        End If
                    Else
                        Dim lsSLV As LimitStateDefinition = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If lsSLV IsNot Nothing AndAlso lsSLV.MustBeConsideredForAssessment() = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, 9).Style = NotVerifiedStyle
                        End If
                        If lsMax IsNot Nothing Then
                            .Item(column, 13).Style = NotVerifiedStyle
                        End If
                    End If

                    j = Delta
                    For n = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions.LimitStateDefinitionCollection(n).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, GlobalFirstRow + j + 1).Style = NotVerifiedStyle
                            j = j + 4
                        End If
                    Next
                End If
                ' Y direction present: row 10 (plus row 14 for ITA18) and each block's +2 row get
                ' the Y capacity values, styled with `PGAStyle`.
                If model.SomePushover(Model.DirEnum.Y) Then

                    If reg.Type <> Regulation.RegulationType.ITA18 Then
                        If lsMax IsNot Nothing Then
                            .Item(column, 10).Value = FormatStd(Math.Round(lsMax.CapacityForceTretY)) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg053")
                            .Item(column, 10).Style = PGAStyle
                        End If
                    Else
                        Dim lsSLV As LimitStateDefinition = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If lsSLV IsNot Nothing AndAlso lsSLV.MustBeConsideredForAssessment() = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, 10).Value = FormatStd(Math.Round(lsSLV.CapacityForceTretY)) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg053")
                            .Item(column, 10).Style = PGAStyle
                        End If
                        If lsMax IsNot Nothing Then
                            .Item(column, 14).Value = FormatStd(Math.Round(lsMax.CapacityForceTretY)) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg053")
                            .Item(column, 14).Style = PGAStyle
                        End If
                    End If

                    j = Delta
                    For n = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions.LimitStateDefinitionCollection(n).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, GlobalFirstRow + j + 2).Value = FormatStd(Math.Round(reg.LimitStateDefinitions.LimitStateDefinitionCollection(n).CapacityTretY)) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg054")
                            .Item(column, GlobalFirstRow + j + 2).Style = PGAStyle
                            j = j + 4
                        End If
                    Next
                Else
                    ' Y direction absent: the Y cells are marked `NotVerifiedStyle`, keeping the
                    ' text from the text pass.
                    If reg.Type <> Regulation.RegulationType.ITA18 Then
                        If lsMax IsNot Nothing Then
                            .Item(column, 10).Style = NotVerifiedStyle
                        End If
                    Else
                        Dim lsSLV As LimitStateDefinition = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If lsSLV IsNot Nothing AndAlso lsSLV.MustBeConsideredForAssessment() = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, 10).Style = NotVerifiedStyle
                        End If
                        If lsMax IsNot Nothing Then
                            .Item(column, 14).Style = NotVerifiedStyle
                        End If
                    End If

                    j = Delta
                    For n = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions.LimitStateDefinitionCollection(n).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, GlobalFirstRow + j + 2).Style = NotVerifiedStyle
                            j = j + 4
                        End If
                    Next
                End If
                ' Custom direction present: row 11 (plus row 15 for ITA18) and each block's +3 row
                ' get the custom-direction capacity values.
                If model.SomePushoverNotXY Then
                    If reg.Type <> Regulation.RegulationType.ITA18 Then
                        If lsMax IsNot Nothing Then
                            .Item(column, 11).Value = FormatStd(Math.Round(lsMax.CapacityForceTretCustomDir)) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg053")
                            .Item(column, 11).Style = PGAStyle
                        End If
                    Else
                        Dim lsSLV As LimitStateDefinition = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If lsSLV IsNot Nothing AndAlso lsSLV.MustBeConsideredForAssessment() = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, 11).Value = FormatStd(Math.Round(lsSLV.CapacityForceTretCustomDir)) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg053")
                            .Item(column, 11).Style = PGAStyle
                        End If
                        If lsMax IsNot Nothing Then
                            .Item(column, 15).Value = FormatStd(Math.Round(lsMax.CapacityForceTretCustomDir)) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg053")
                            .Item(column, 15).Style = PGAStyle
                        End If
                    End If

                    j = Delta
                    For n = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions.LimitStateDefinitionCollection(n).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, GlobalFirstRow + j + 3).Value = FormatStd(Math.Round(reg.LimitStateDefinitions.LimitStateDefinitionCollection(n).CapacityTretCustomDir)) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg054")
                            .Item(column, GlobalFirstRow + j + 3).Style = PGAStyle
                            j = j + 4
                        End If
                    Next
                Else
                    ' Custom direction absent: the custom-direction cells are marked
                    ' `NotVerifiedStyle`, keeping the text from the text pass.
                    If reg.Type <> Regulation.RegulationType.ITA18 Then
                        If lsMax IsNot Nothing Then
                            .Item(column, 11).Style = NotVerifiedStyle
                        End If
                    Else
                        Dim lsSLV As LimitStateDefinition = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If lsSLV IsNot Nothing AndAlso lsSLV.MustBeConsideredForAssessment() = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, 11).Style = NotVerifiedStyle
                        End If
                        If lsMax IsNot Nothing Then
                            .Item(column, 15).Style = NotVerifiedStyle
                        End If
                    End If

                    j = Delta
                    For n = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions.LimitStateDefinitionCollection(n).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, GlobalFirstRow + j + 3).Style = NotVerifiedStyle
                            j = j + 4
                        End If
                    Next
                End If
            Else
                ' No pushover at all: every row that received a message in the text pass is marked
                ' `NotVerifiedStyle`, including the ITA18-only rows and all four rows of each
                ' considered block.
                .Item(column, 0).Style = NotVerifiedStyle
                .Item(column, 1).Style = NotVerifiedStyle
                .Item(column, 2).Style = NotVerifiedStyle
                .Item(column, 5).Style = NotVerifiedStyle
                .Item(column, 4).Style = NotVerifiedStyle
                .Item(column, 3).Style = NotVerifiedStyle
                .Item(column, 6).Style = NotVerifiedStyle
                .Item(column, 7).Style = NotVerifiedStyle
                'Structure Demand
                .Item(column, 8).Style = NotVerifiedStyle
                .Item(column, 9).Style = NotVerifiedStyle
                .Item(column, 10).Style = NotVerifiedStyle
                .Item(column, 11).Style = NotVerifiedStyle
                If reg.Type = Regulation.RegulationType.ITA18 Then
                    .Item(column, GlobalFirstRow).Style = NotVerifiedStyle
                    .Item(column, 13).Style = NotVerifiedStyle
                    .Item(column, 14).Style = NotVerifiedStyle
                    .Item(column, 15).Style = NotVerifiedStyle
                End If

                ' Block offsets follow the same `Delta` plus 4-per-considered-state rule as the
                ' text pass, so the styled cells match the cells holding messages.
                j = Delta
                For n = 0 To reg.LimitStateDefinitions.Count - 1
                    If reg.LimitStateDefinitions.LimitStateDefinitionCollection(n).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                        .Item(column, GlobalFirstRow + j).Style = NotVerifiedStyle
                        .Item(column, GlobalFirstRow + j + 1).Style = NotVerifiedStyle
                        .Item(column, GlobalFirstRow + j + 2).Style = NotVerifiedStyle
                        .Item(column, GlobalFirstRow + j + 3).Style = NotVerifiedStyle
                        j = j + 4
                    End If
                Next
            End If
        End With

    End Sub
    ''' <summary>
    ''' Closes the form by disposing it directly.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton1.Click
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' A new selection rebuilds the table. `ToolStripButton4` is disabled first, as in the
    ''' `ToolStripButton2` handler.
    ''' </summary>
    Private Sub ToolStripComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged
        ToolStripButton4.Enabled = False
        RefreshTable()
    End Sub

    ''' <summary>
    ''' Toggles the limit on the return period, then recomputes and redraws.
    ''' </summary>
    Private Sub ToolStripButton2_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton2.Click
        ToolStripButton4.Enabled = False
        ' `IgnoreTrLimit` is set to the opposite of the button's `Checked` state at the moment the
        ' handler runs.
        model.IgnoreTrLimit = Not ToolStripButton2.Checked
        ' This comes before `Process` so that the label and the `Checked` state match
        ' `model.IgnoreTrLimit` before the recalculation.
        UpdateLimitPgaControl()
        ' The model is recomputed with the new flag before `RefreshTable`, so the table shows
        ' results for the updated setting.
        Process(True, True)
        RefreshTable()
    End Sub
    ''' <summary>
    ''' Syncs `ToolStripButton2` with the model. The text and image are chosen from `Checked` as it
    ''' is on entry, and only afterwards is `Checked` set to `model.IgnoreTrLimit`. Moving the last
    ''' line first would change which label appears.
    ''' </summary>
    Private Sub UpdateLimitPgaControl()
        If ToolStripButton2.Checked Then
            ToolStripButton2.Text = lang3dm.Language.GetFromDictionary("frmRiskIndex", "ToolStripButton2_On", "Text", "Controls")
            ToolStripButton2.Image = ideaImageON
        Else
            ToolStripButton2.Text = lang3dm.Language.GetFromDictionary("frmRiskIndex", "ToolStripButton2_Off", "Text", "Controls")
            ToolStripButton2.Image = ideaImageOFF
        End If
        ToolStripButton2.Checked = model.IgnoreTrLimit
    End Sub
    ''' <summary>
    ''' Shows an information message with the same title in both cases. Its body depends on whether
    ''' `reg.LimitStateDefinitions` reports `IsRSL_inUse`.
    ''' </summary>
    Private Sub ToolStripButton3_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton3.Click
        If reg.LimitStateDefinitions.IsRSL_inUse Then
            ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg063"), MsgBoxStyle.Information, lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg059"), False, False, -1)
        Else
            ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg056"), MsgBoxStyle.Information, lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg059"), False, False, -1)
        End If

    End Sub
End Class
