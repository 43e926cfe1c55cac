' Fills one column of the risk-index grid with peak ground acceleration values, or with localized
' message texts when no analysis result is available. The column is written in two passes over the
' same cells. The first pass writes values: rows 0 to 7 come from the model's per-mechanism
' results. The second pass sets cell styles and overwrites the summary rows and the
' per-limit-state rows with formatted capacities read from the regulation's limit-state
' definitions. Both passes must walk the limit states in the same way so that each considered
' limit state lands in the same four-row block.
Imports BaseLyr.UtilBase
Imports lang3dm.Language
Imports Res3dm.Graphics
Imports Res3dm.Model

Partial Public Class frmRiskIndex
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Writes every cell of grid column `column`. Delta is the starting offset, counted from
    ''' GlobalFirstRow, of the first four-row limit-state block. Within each block, offset 0 holds
    ''' the global capacity, 1 the X capacity, 2 the Y capacity and 3 the custom-direction capacity.
    ''' Reads model, reg, lsMax and the style fields of the form, and changes no state other than
    ''' the grid cells.
    ''' </summary>
    Private Sub SetValuePGAc(ByVal column As Integer, ByVal Delta As Integer)
        Dim i As Integer
        ' Every .Item call below takes its arguments as (column, row), so the column stays fixed
        ' and only the row index varies.
        With DataGridView1

            ' First pass, which writes values only. With any pushover present, rows 0 to 5 show
            ' the per-mechanism accelerations. Rows 6 and 7 show out-of-plane results, and the
            ' direction-specific rows get a message when that direction has no pushover.
            If model.SomePushover(Model.DirEnum.Any) Then
                ' Each mechanism envelope is scaled by lsMax.S and handed to ShowPGA together with
                ' its Occurred flag. Rows are not in field order: yielding rotation goes to row 3,
                ' the 75% limit rotation to row 4 and the limit rotation to row 5.
                .Item(column, 0).Value = ShowPGA(model.PanelShear.Envelope_ag * lsMax.S, model.PanelShear.Occurred)
                .Item(column, 1).Value = ShowPGA(model.PanelLimitRotation.Envelope_ag * lsMax.S, model.PanelLimitRotation.Occurred)
                .Item(column, 2).Value = ShowPGA(model.FrameShearCheck.Envelope_ag * lsMax.S, model.FrameShearCheck.Occurred)
                .Item(column, 5).Value = ShowPGA(model.FrameLimitRotation.Envelope_ag * lsMax.S, model.FrameLimitRotation.Occurred)
                .Item(column, 4).Value = ShowPGA(model.Frame75LimitRotation.Envelope_ag * lsMax.S, model.Frame75LimitRotation.Occurred)
                .Item(column, 3).Value = ShowPGA(model.FrameYieldingRotation.Envelope_ag * lsMax.S, model.FrameYieldingRotation.Occurred)
                ' Out-of-plane rows use the model's SLD and SLV values, each scaled by the S of
                ' the limit state found by its out-of-plane role. Occurred is passed as True. With
                ' no out-of-plane elements the two rows get message texts instead.
                If model.ctOutOfPlane > 0 Then
                    .Item(column, 6).Value = ShowPGA(model.agOutOfPlaneSLD * reg.LimitStateDefinitions.FindLSByOutOfPlaneRole(LimitStateDefinition.OutOfPlaneRoleEnum.SLD).S, True)
                    .Item(column, 7).Value = ShowPGA(model.agOutOfPlaneSLV * reg.LimitStateDefinitions.FindLSByOutOfPlaneRole(LimitStateDefinition.OutOfPlaneRoleEnum.SLV).S, True)
                Else
                    .Item(column, 6).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg021")
                    .Item(column, 7).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg022")
                End If
                ' No pushover in X: row 9 is marked, and row 13 as well under ITA18. The X cell of
                ' every considered limit-state block also gets a message.
                If model.SomePushover(Model.DirEnum.X) = False Then
                    .Item(column, 9).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg023")
                    If reg.Type = Regulation.RegulationType.ITA18 Then
                        .Item(column, 13).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg023")
                    End If
                    ' i advances by 4 only for limit states that must be considered, so the blocks
                    ' stay packed. Example: Delta = 2 and three definitions of which only the
                    ' first and third are considered. The first uses rows GlobalFirstRow+2 to +5
                    ' and the third uses +6 to +9, while the skipped one gets no rows.
                    i = Delta
                    For j = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions(j).MustBeConsideredForAssessment() = LimitState.LDToBeConsidered.ToBeConsidered Then
                            ' Offset +1 within a block is the X-direction cell.
                            .Item(column, GlobalFirstRow + i + 1).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg024")
                            i += 4
                        End If
                    Next
                End If
                ' Same handling for Y: row 10, row 14 under ITA18, and offset +2 in each block.
                If model.SomePushover(Model.DirEnum.Y) = False Then
                    .Item(column, 10).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg025")
                    If reg.Type = Regulation.RegulationType.ITA18 Then
                        .Item(column, 14).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg025")
                    End If
                    i = Delta
                    For j = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions(j).MustBeConsideredForAssessment() = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, GlobalFirstRow + i + 2).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg026")
                            i += 4
                        End If
                    Next
                End If
                ' SomePushoverNotXY covers pushovers in a custom direction. Its rows are 11, 15
                ' under ITA18, and offset +3 in each block.
                If model.SomePushoverNotXY() = False Then
                    .Item(column, 11).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg025")
                    If reg.Type = Regulation.RegulationType.ITA18 Then
                        .Item(column, 15).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg025")
                    End If
                    i = Delta
                    For j = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions(j).MustBeConsideredForAssessment() = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, GlobalFirstRow + i + 3).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg026")
                            i += 4
                        End If
                    Next
                End If
            Else

                ' Without any pushover every mechanism row gets a message text. Out-of-plane rows
                ' still show values, because they come from model data that does not depend on a
                ' pushover.
                .Item(column, 0).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg027")
                .Item(column, 1).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg028")
                .Item(column, 2).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg029")
                .Item(column, 5).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg030")
                .Item(column, 4).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg031")
                .Item(column, 3).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg032")
                If model.ctOutOfPlane > 0 Then
                    .Item(column, 6).Value = ShowPGA(model.agOutOfPlaneSLD * reg.LimitStateDefinitions.FindLSByOutOfPlaneRole(LimitStateDefinition.OutOfPlaneRoleEnum.SLD).S, True)
                    .Item(column, 7).Value = ShowPGA(model.agOutOfPlaneSLV * reg.LimitStateDefinitions.FindLSByOutOfPlaneRole(LimitStateDefinition.OutOfPlaneRoleEnum.SLV).S, True)
                Else
                    .Item(column, 6).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                    .Item(column, 7).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg034")
                End If
                .Item(column, 8).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg035")
                .Item(column, 9).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg036")
                .Item(column, 10).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg037")
                .Item(column, 11).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg037")
                ' Rows 12 to 15 exist only under ITA18 and receive the same texts as rows 8 to 11.
                If reg.Type = Regulation.RegulationType.ITA18 Then
                    .Item(column, 12).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg035")
                    .Item(column, 13).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg036")
                    .Item(column, 14).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg037")
                    .Item(column, 15).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg037")
                End If
                ' Each considered limit state gets a text in all four cells of its block. The X, Y
                ' and custom-direction cells share texts the same way rows 9, 10 and 11 do.
                i = Delta
                For j = 0 To reg.LimitStateDefinitions.Count - 1
                    If reg.LimitStateDefinitions(j).MustBeConsideredForAssessment() = LimitState.LDToBeConsidered.ToBeConsidered Then
                        .Item(column, GlobalFirstRow + i).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg038")
                        .Item(column, GlobalFirstRow + i + 1).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg039")
                        .Item(column, GlobalFirstRow + i + 2).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg040")
                        .Item(column, GlobalFirstRow + i + 3).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg040")
                        i += 4
                    End If
                Next
            End If

            ' Second pass, which sets styles and, for rows 8 and beyond, writes numeric capacities
            ' that replace whatever the first pass put there. It tests the same pushover
            ' conditions as the first pass, so each cell's style matches the kind of content it
            ' holds.
            If model.SomePushover(Model.DirEnum.Any) Then
                ' A mechanism that occurred gets PGAStyle, and one that never occurred gets
                ' NeverStyle, even though both carry a ShowPGA value.
                If model.PanelShear.Occurred Then .Item(column, 0).Style = PGAStyle Else .Item(column, 0).Style = NeverStyle
                If model.PanelLimitRotation.Occurred Then .Item(column, 1).Style = PGAStyle Else .Item(column, 1).Style = NeverStyle
                If model.FrameShearCheck.Occurred Then .Item(column, 2).Style = PGAStyle Else .Item(column, 2).Style = NeverStyle
                If model.FrameLimitRotation.Occurred Then .Item(column, 5).Style = PGAStyle Else .Item(column, 5).Style = NeverStyle
                If model.Frame75LimitRotation.Occurred Then .Item(column, 4).Style = PGAStyle Else .Item(column, 4).Style = NeverStyle
                If model.FrameYieldingRotation.Occurred Then .Item(column, 3).Style = PGAStyle Else .Item(column, 3).Style = NeverStyle
                ' Out-of-plane rows get PGAStyle whenever out-of-plane elements exist, independent
                ' of pushover direction.
                If model.ctOutOfPlane > 0 Then .Item(column, 6).Style = PGAStyle Else .Item(column, 6).Style = NotVerifiedStyle
                If model.ctOutOfPlane > 0 Then .Item(column, 7).Style = PGAStyle Else .Item(column, 7).Style = NotVerifiedStyle

                ' agc is reused by the per-limit-state loops for the global, X and Y offsets. The
                ' custom-direction loop uses its own variable.
                Dim agc As Single
                ' VB evaluates (reg.Type = ITA18) = False here, so this branch runs for every
                ' regulation type other than ITA18.
                If reg.Type = Regulation.RegulationType.ITA18 = False Then
                    If lsMax IsNot Nothing Then
                        .Item(column, 8).Value = FormatStd(lsMax.CapacityForce_ag * lsMax.S, 3, False, False) & " g"
                        .Item(column, 8).Style = PGAStyle
                    End If
                Else
                    Dim ls As LimitStateDefinition
                    ' Under ITA18, row 8 shows the SLV limit state found by name, but only when it
                    ' exists and must be considered. Otherwise row 8 keeps its first-pass value
                    ' and style.
                    ls = reg.LimitStateDefinitions.FindLimitState("SLV")
                    If ls IsNot Nothing AndAlso ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                        .Item(column, 8).Value = FormatStd(ls.CapacityForce_ag * ls.S, 3, False, False) & " g"
                        .Item(column, 8).Style = PGAStyle
                    End If
                    If lsMax IsNot Nothing Then
                        ' Under ITA18 the lsMax global capacity goes to row GlobalFirstRow rather
                        ' than row 8. Each value is capacity times S, formatted by FormatStd with
                        ' argument 3 and suffixed with " g".
                        .Item(column, GlobalFirstRow + 0).Value = FormatStd(lsMax.CapacityForce_ag * lsMax.S, 3, False, False) & " g"
                        .Item(column, GlobalFirstRow + 0).Style = PGAStyle
                    End If
                End If

                ' Global capacity for each considered limit state, at offset 0 of its block. The
                ' walk matches the first pass exactly.
                i = Delta
                For j = 0 To reg.LimitStateDefinitions.Count - 1
                    If reg.LimitStateDefinitions(j).MustBeConsideredForAssessment() = LimitState.LDToBeConsidered.ToBeConsidered Then
                        ' Without spectrum data the first point's Y of CapacitySpectrumData is
                        ' shown as is. With spectrum data Capacity_ag is multiplied by S: for
                        ' example, 0.15 × 1.2 gives 0.18 before formatting.
                        If reg.LimitStateDefinitions(j).UseSpectrumData(reg.Type) = False Then agc = reg.LimitStateDefinitions(j).CapacitySpectrumData(0).Y Else agc = reg.LimitStateDefinitions(j).Capacity_ag * reg.LimitStateDefinitions(j).S
                        .Item(column, GlobalFirstRow + i + 0).Value = FormatStd(agc, 3, False, False) & " g"
                        .Item(column, GlobalFirstRow + i + 0).Style = PGAStyle
                        i += 4
                    End If
                Next


                ' X direction: row 9 uses the X force capacity, from lsMax or from SLV under
                ' ITA18. Row 13 uses lsMax under ITA18, and offset +1 in each block uses the X
                ' capacity.
                If model.SomePushover(Model.DirEnum.X) Then
                    If reg.Type = Regulation.RegulationType.ITA18 = False Then
                        If lsMax IsNot Nothing Then
                            .Item(column, 9).Value = FormatStd(lsMax.CapacityForce_agX * lsMax.S, 3, False, False) & " g"
                            .Item(column, 9).Style = PGAStyle
                        End If
                    Else
                        Dim ls As LimitStateDefinition
                        ls = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If ls IsNot Nothing AndAlso ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, 9).Value = FormatStd(ls.CapacityForce_agX * ls.S, 3, False, False) & " g"
                            .Item(column, 9).Style = PGAStyle
                        End If

                        If lsMax IsNot Nothing Then
                            ' Row 13 is filled only under ITA18, because only that regulation uses
                            ' rows 12 to 15.
                            .Item(column, 13).Value = FormatStd(lsMax.CapacityForce_agX * lsMax.S, 3, False, False) & " g"
                            .Item(column, 13).Style = PGAStyle
                        End If
                    End If
                    i = Delta
                    For j = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions(j).MustBeConsideredForAssessment() = LimitState.LDToBeConsidered.ToBeConsidered Then
                            ' Same choice as the global loop, using the X spectrum data or
                            ' Capacity_agX scaled by S.
                            If reg.LimitStateDefinitions(j).UseSpectrumData(reg.Type) = False Then agc = reg.LimitStateDefinitions(j).CapacityXSpectrumData(0).Y Else agc = reg.LimitStateDefinitions(j).Capacity_agX * reg.LimitStateDefinitions(j).S
                            .Item(column, GlobalFirstRow + i + 1).Value = FormatStd(agc, 3, False, False) & " g"
                            .Item(column, GlobalFirstRow + i + 1).Style = PGAStyle
                            i += 4
                        End If
                    Next
                Else
                    ' No pushover in X: only styles change, and the message texts from the first
                    ' pass remain. The conditions mirror the true branch, so NotVerifiedStyle goes
                    ' exactly to the cells that would otherwise hold an X capacity.
                    If reg.Type = Regulation.RegulationType.ITA18 = False Then
                        If lsMax IsNot Nothing Then .Item(column, 9).Style = NotVerifiedStyle
                    Else
                        Dim ls As LimitStateDefinition
                        ls = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If ls IsNot Nothing AndAlso ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, 9).Style = NotVerifiedStyle
                        End If
                        If lsMax IsNot Nothing Then
                            .Item(column, 13).Style = NotVerifiedStyle
                        End If
                    End If
                    i = Delta
                    For j = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions(j).MustBeConsideredForAssessment() = LimitState.LDToBeConsidered.ToBeConsidered Then
                            ' Restyles the offset +1 cell of each considered block, using the same
                            ' packed walk as the first pass.
                            .Item(column, GlobalFirstRow + i + 1).Style = NotVerifiedStyle
                            i += 4
                        End If
                    Next
                End If

                ' Y direction mirrors X with rows 10 and 14, offset +2, and the Y capacities and
                ' spectrum data.
                If model.SomePushover(Model.DirEnum.Y) Then
                    If reg.Type = Regulation.RegulationType.ITA18 = False Then
                        If lsMax IsNot Nothing Then
                            .Item(column, 10).Value = FormatStd(lsMax.CapacityForce_agY * lsMax.S, 3, False, False) & " g"
                            .Item(column, 10).Style = PGAStyle
                        End If
                    Else
                        Dim ls As LimitStateDefinition
                        ls = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If ls IsNot Nothing AndAlso ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, 10).Value = FormatStd(ls.CapacityForce_agY * ls.S, 3, False, False) & " g"
                            .Item(column, 10).Style = PGAStyle
                        End If
                        If lsMax IsNot Nothing Then
                            .Item(column, 14).Value = FormatStd(lsMax.CapacityForce_agY * lsMax.S, 3, False, False) & " g"
                            .Item(column, 14).Style = PGAStyle
                        End If
                    End If
                    i = Delta
                    For j = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions(j).MustBeConsideredForAssessment() = LimitState.LDToBeConsidered.ToBeConsidered Then
                            ' Uses the first point of the Y spectrum data, or Capacity_agY times
                            ' S.
                            If reg.LimitStateDefinitions(j).UseSpectrumData(reg.Type) = False Then agc = reg.LimitStateDefinitions(j).CapacityYSpectrumData(0).Y Else agc = reg.LimitStateDefinitions(j).Capacity_agY * reg.LimitStateDefinitions(j).S
                            .Item(column, GlobalFirstRow + i + 2).Value = FormatStd(agc, 3, False, False) & " g"
                            .Item(column, GlobalFirstRow + i + 2).Style = PGAStyle
                            i += 4
                        End If
                    Next
                Else
                    ' No pushover in Y: NotVerifiedStyle on rows 10 and 14 and on offset +2 of
                    ' each considered block, under the same guards as the filled case.
                    If reg.Type = Regulation.RegulationType.ITA18 = False Then
                        If lsMax IsNot Nothing Then .Item(column, 10).Style = NotVerifiedStyle
                    Else
                        Dim ls As LimitStateDefinition
                        ls = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If ls IsNot Nothing AndAlso ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, 10).Style = NotVerifiedStyle
                        End If
                        If lsMax IsNot Nothing Then
                            .Item(column, 14).Style = NotVerifiedStyle
                        End If
                    End If
                    i = Delta
                    For j = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions(j).MustBeConsideredForAssessment() = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, GlobalFirstRow + i + 2).Style = NotVerifiedStyle
                            i += 4
                        End If
                    Next
                End If

                ' Custom direction mirrors X with rows 11 and 15, offset +3, and the CustomDir
                ' capacities.
                If model.SomePushoverNotXY() Then
                    If reg.Type = Regulation.RegulationType.ITA18 = False Then
                        If lsMax IsNot Nothing Then
                            .Item(column, 11).Value = FormatStd(lsMax.CapacityForce_agCustomDir * lsMax.S, 3, False, False) & " g"
                            .Item(column, 11).Style = PGAStyle
                        End If
                    Else
                        Dim ls As LimitStateDefinition
                        ls = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If ls IsNot Nothing AndAlso ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, 11).Value = FormatStd(ls.CapacityForce_agCustomDir * ls.S, 3, False, False) & " g"
                            .Item(column, 11).Style = PGAStyle
                        End If
                        If lsMax IsNot Nothing Then
                            .Item(column, 15).Value = FormatStd(lsMax.CapacityForce_agCustomDir * lsMax.S, 3, False, False) & " g"
                            .Item(column, 15).Style = PGAStyle
                        End If
                    End If
                    i = Delta
                    For j = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions(j).MustBeConsideredForAssessment() = LimitState.LDToBeConsidered.ToBeConsidered Then
                            Dim vv
                            ' vv is declared without a type and is converted with CSng before
                            ' formatting, so both branches end up formatted as Single.
                            vv = If(reg.LimitStateDefinitions(j).UseSpectrumData(reg.Type) = False, reg.LimitStateDefinitions(j).CapacityCustomDirSpectrumData(0).Y, reg.LimitStateDefinitions(j).Capacity_agCustomDir * reg.LimitStateDefinitions(j).S)
                            .Item(column, GlobalFirstRow + i + 3).Value = FormatStd(CSng(vv), 3, False, False) & " g"
                            .Item(column, GlobalFirstRow + i + 3).Style = PGAStyle
                            i += 4
                        End If
                    Next
                Else
                    ' No custom-direction pushover: NotVerifiedStyle on rows 11 and 15 and on
                    ' offset +3, under the same guards as the filled case.
                    If reg.Type = Regulation.RegulationType.ITA18 = False Then
                        If lsMax IsNot Nothing Then .Item(column, 11).Style = NotVerifiedStyle
                    Else
                        Dim ls As LimitStateDefinition
                        ls = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If ls IsNot Nothing AndAlso ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, 11).Style = NotVerifiedStyle
                        End If
                        If lsMax IsNot Nothing Then
                            .Item(column, 15).Style = NotVerifiedStyle
                        End If
                    End If
                    i = Delta
                    For j = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions(j).MustBeConsideredForAssessment() = LimitState.LDToBeConsidered.ToBeConsidered Then
                            ' Offset +3 of each considered block keeps its first-pass text and
                            ' only changes style.
                            .Item(column, GlobalFirstRow + i + 3).Style = NotVerifiedStyle
                            i += 4
                        End If
                    Next
                End If
            Else
                ' Without any pushover every row that received a message in the first pass is
                ' styled NotVerifiedStyle. This includes rows 6 and 7 even when they hold
                ' out-of-plane values.
                .Item(column, 0).Style = NotVerifiedStyle
                .Item(column, 1).Style = NotVerifiedStyle
                .Item(column, 2).Style = NotVerifiedStyle
                .Item(column, 5).Style = NotVerifiedStyle
                .Item(column, 4).Style = NotVerifiedStyle
                .Item(column, 3).Style = NotVerifiedStyle
                .Item(column, 6).Style = NotVerifiedStyle
                .Item(column, 7).Style = NotVerifiedStyle
                .Item(column, 8).Style = NotVerifiedStyle
                .Item(column, 9).Style = NotVerifiedStyle
                .Item(column, 10).Style = NotVerifiedStyle
                .Item(column, 11).Style = NotVerifiedStyle
                ' Rows 12 to 15 are restyled only under ITA18, matching the rows that received
                ' text in the first pass.
                If reg.Type = Regulation.RegulationType.ITA18 Then
                    .Item(column, 12).Style = NotVerifiedStyle
                    .Item(column, 13).Style = NotVerifiedStyle
                    .Item(column, 14).Style = NotVerifiedStyle
                    .Item(column, 15).Style = NotVerifiedStyle
                End If
                ' All four cells of each considered block are restyled, using the same walk from
                ' Delta as the first pass, so the styles line up with the texts written there.
                i = Delta
                For j = 0 To reg.LimitStateDefinitions.Count - 1
                    If reg.LimitStateDefinitions(j).MustBeConsideredForAssessment() = LimitState.LDToBeConsidered.ToBeConsidered Then
                        .Item(column, GlobalFirstRow + i).Style = NotVerifiedStyle
                        .Item(column, GlobalFirstRow + i + 1).Style = NotVerifiedStyle
                        .Item(column, GlobalFirstRow + i + 2).Style = NotVerifiedStyle
                        .Item(column, GlobalFirstRow + i + 3).Style = NotVerifiedStyle
                        i += 4
                    End If
                Next
            End If
        End With
    End Sub
End Class
