' Fills one column of the risk-index grid with peak ground acceleration values, localized messages
' and cell styles, based on which pushover directions the model has and which limit states the
' regulation marks for assessment. It works in two passes over the same rows. The first pass
' writes placeholders and messages; the second writes computed ag times S values and sets every
' style. For each direction, the first pass writes text only when that direction has no pushover
' and the second writes a value only when it has one, so the two passes fill complementary cells.
' Rows from GlobalFirstRow + Delta onward form one four-row block per considered limit state,
' walked by a counter that steps by 4.
Imports BaseLyr.UtilBase
Imports lang3dm.Language
Partial Public Class frmRiskIndex
    Inherits ThemeManagementUI.FormBase


    ''' <summary>
    ''' column selects the grid column to fill, and Delta is the offset added to GlobalFirstRow
    ''' where the first limit-state block starts. Neither is range-checked here, so together with
    ''' the number of considered limit states they must address existing grid cells.
    ''' </summary>
    Private Sub SetValuePGAd(ByVal column As Integer, ByVal Delta As Integer)
        ' i is the block cursor. Each loop resets it to Delta and adds 4 per considered limit
        ' state, so the k-th considered block starts at GlobalFirstRow + Delta + 4k. Its rows +0
        ' to +3 hold the base value and then the X, Y and other-direction entries.
        Dim i As Integer

        ' Every cell access below is .Item(column, row) on this grid, so a call changes only the
        ' one column it is given.
        With DataGridView1

            ' First pass, text only. With at least one pushover, the mechanism rows get
            ' placeholders whose look the second pass decides. With none, every row gets its own
            ' explanatory message.
            If model.SomePushover(Model.DirEnum.Any) Then

                ' Rows 0 to 5 keep these "--" placeholders in the pushover case, because the
                ' second pass only restyles them.
                .Item(column, 0).Value = "--" 'FedM
                .Item(column, 1).Value = "--"   'FedT
                .Item(column, 2).Value = "--"   'FedVSingle
                .Item(column, 5).Value = "--"    'FC
                .Item(column, 4).Value = "--"    'FC
                .Item(column, 3).Value = "--"    'DC


                ' The out-of-plane rows 6 and 7 depend only on ctOutOfPlane, not on pushovers.
                ' That is why the same test appears in the else branch, with Msg033 and Msg034
                ' instead of Msg021 and Msg022.
                If model.ctOutOfPlane > 0 Then
                    ' The demand is multiplied by S of the limit state found by out-of-plane role
                    ' (SLD for row 6, SLV for row 7) before ShowPGA formats it; a demand of 0.25
                    ' with S = 1.2 gives 0.3. The lookup result is used directly, so with
                    ' out-of-plane elements present the regulation must define limit states with
                    ' both roles.
                    .Item(column, 6).Value = ShowPGA(model.agOutOfPlaneSLD_demand * reg.LimitStateDefinitions.FindLSByOutOfPlaneRole(LimitStateDefinition.OutOfPlaneRoleEnum.SLD).S, True)  'agOOP_SLD
                    .Item(column, 7).Value = ShowPGA(model.agOutOfPlaneSLV_demand * reg.LimitStateDefinitions.FindLSByOutOfPlaneRole(LimitStateDefinition.OutOfPlaneRoleEnum.SLV).S, True)  'agOOP_SLV
                Else
                    ' Message texts come from GetFromDictionary, keyed by the form name and a
                    ' message id.
                    .Item(column, 6).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg021")
                    .Item(column, 7).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg022")
                End If

                ' For a direction without a pushover, its summary row and its entry in every
                ' considered block get a message now. The second pass then styles those same cells
                ' as not verified. X uses row 9, also row 13 under ITA18, and block offset +1.
                If Not model.SomePushover(Model.DirEnum.X) Then
                    .Item(column, 9).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg023") 'S1
                    If reg.Type = Regulation.RegulationType.ITA18 Then
                        .Item(column, 13).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg023") 'S1
                    End If
                    ' The cursor is reset so this loop walks the blocks from the first one.
                    ' Without the reset it would continue from where an earlier loop stopped and
                    ' write beyond the blocks.
                    i = Delta
                    For j As Integer = 0 To reg.LimitStateDefinitions.Count - 1
                        If (reg.LimitStateDefinitions(j).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered) Then

                            ' Offset +1 is the block's X entry. For example, with Delta = 2 and
                            ' only limit states 0 and 2 considered, this writes rows
                            ' GlobalFirstRow + 3 and GlobalFirstRow + 7; skipping index 1 leaves
                            ' no gap between blocks.
                            .Item(column, GlobalFirstRow + i + 1).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg024")
                            i += 4
                        End If
                    Next j
                End If

                ' Y follows the same pattern with row 10, row 14 under ITA18, and block offset +2.
                If Not model.SomePushover(Model.DirEnum.Y) Then
                    .Item(column, 10).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg025") 'S2
                    If reg.Type = Regulation.RegulationType.ITA18 Then
                        .Item(column, 14).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg025") 'S2
                    End If

                    i = Delta
                    For j As Integer = 0 To reg.LimitStateDefinitions.Count - 1
                        If (reg.LimitStateDefinitions(j).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered) Then
                            .Item(column, GlobalFirstRow + i + 2).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg026") 'S2
                            i += 4
                        End If
                    Next j
                End If

                ' Directions other than X and Y follow the same pattern with row 11, row 15 under
                ' ITA18, and block offset +3. The summary rows reuse Msg025, the Y text, while
                ' block cells reuse Msg026.
                If Not model.SomePushoverNotXY Then
                    .Item(column, 11).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg025")  'S3

                    If reg.Type = Regulation.RegulationType.ITA18 Then
                        .Item(column, 15).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg025")  'S3
                    End If

                    i = Delta
                    For j As Integer = 0 To reg.LimitStateDefinitions.Count - 1
                        If (reg.LimitStateDefinitions(j).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered) Then
                            .Item(column, GlobalFirstRow + i + 3).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg026") 'S3
                            i += 4
                        End If
                    Next j
                End If
            Else
                ' With no pushover at all, rows 0 to 11 each get a message, including row 8. Under
                ' ITA18, row GlobalFirstRow and rows 13 to 15 do too. In the pushover case these
                ' rows are left to the second pass.
                .Item(column, 0).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg027")   'FedM
                .Item(column, 1).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg028")
                .Item(column, 2).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg029")
                .Item(column, 5).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg030")
                .Item(column, 4).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg031")
                .Item(column, 3).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg032")
                If model.ctOutOfPlane > 0 Then
                    .Item(column, 6).Value = ShowPGA(model.agOutOfPlaneSLD_demand * reg.LimitStateDefinitions.FindLSByOutOfPlaneRole(LimitStateDefinition.OutOfPlaneRoleEnum.SLD).S, True)  'agOOP_SLD
                    .Item(column, 7).Value = ShowPGA(model.agOutOfPlaneSLV_demand * reg.LimitStateDefinitions.FindLSByOutOfPlaneRole(LimitStateDefinition.OutOfPlaneRoleEnum.SLV).S, True)  'agOOP_SLV
                Else
                    .Item(column, 6).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                    .Item(column, 7).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg034")
                End If
                ' Row 8 shares Msg035 with row GlobalFirstRow below, and rows 10 and 11 share
                ' Msg037 as rows 14 and 15 do.
                .Item(column, 8).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg035")  'Spgalim
                .Item(column, 9).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg036")  'S1
                .Item(column, 10).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg037")  'S2
                .Item(column, 11).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg037")  'S3

                If reg.Type = Regulation.RegulationType.ITA18 Then
                    .Item(column, GlobalFirstRow).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg035")  'Spgalim
                    .Item(column, 13).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg036")  'S1
                    .Item(column, 14).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg037")  'S2
                    .Item(column, 15).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg037")  'S3
                End If

                ' Here every row of each considered block, offsets +0 to +3, gets a message, with
                ' +2 and +3 sharing Msg040.
                i = Delta
                For j As Integer = 0 To reg.LimitStateDefinitions.Count - 1
                    If (reg.LimitStateDefinitions(j).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered) Then
                        .Item(column, GlobalFirstRow + i).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg038")   'PGAc
                        .Item(column, GlobalFirstRow + i + 1).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg039") 'PGA1
                        .Item(column, GlobalFirstRow + i + 2).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg040") 'PGA2
                        .Item(column, GlobalFirstRow + i + 3).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg040") 'PGA3

                        i += 4
                    End If

                Next

            End If

            ' Second pass: computed values and all styles. It repeats the first pass's test, so
            ' both passes always take matching branches.
            If model.SomePushover(Model.DirEnum.Any) Then
                ' Rows 0 to 5 get PGAStyle when the model reports that the check occurred,
                ' otherwise NeverStyle. Row 5 follows FrameLimitRotation, row 4
                ' Frame75LimitRotation and row 3 FrameYieldingRotation.
                If model.PanelShear.Occurred Then .Item(column, 0).Style = PGAStyle Else .Item(column, 0).Style = NeverStyle
                If model.PanelLimitRotation.Occurred Then .Item(column, 1).Style = PGAStyle Else .Item(column, 1).Style = NeverStyle
                If model.FrameShearCheck.Occurred Then .Item(column, 2).Style = PGAStyle Else .Item(column, 2).Style = NeverStyle
                If model.FrameLimitRotation.Occurred Then .Item(column, 5).Style = PGAStyle Else .Item(column, 5).Style = NeverStyle
                If model.Frame75LimitRotation.Occurred Then .Item(column, 4).Style = PGAStyle Else .Item(column, 4).Style = NeverStyle
                If model.FrameYieldingRotation.Occurred Then .Item(column, 3).Style = PGAStyle Else .Item(column, 3).Style = NeverStyle
                ' Rows 6 and 7 keep PGAStyle only when out-of-plane elements exist, matching the
                ' computed values written in the first pass. Otherwise they carry a message and
                ' NotVerifiedStyle.
                If model.ctOutOfPlane > 0 Then .Item(column, 6).Style = PGAStyle Else .Item(column, 6).Style = NotVerifiedStyle
                If model.ctOutOfPlane > 0 Then .Item(column, 7).Style = PGAStyle Else .Item(column, 7).Style = NotVerifiedStyle

                ' Outside ITA18, row 8 takes its value from lsMax. When lsMax is Nothing, neither
                ' its value nor its style is set here, so the cell keeps whatever it held before
                ' this call.
                If reg.Type <> Regulation.RegulationType.ITA18 Then
                    If Not lsMax Is Nothing Then 'SLV=>S1,Sa Max,SLC => S3
                        .Item(column, 8).Value = FormatStd(lsMax.ag * lsMax.S, 3, False) & " " & GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg041") 'Spgalim
                        .Item(column, 8).Style = PGAStyle 'Spgalim
                    End If
                Else
                    ' Under ITA18, row 8 shows the SLV limit state only when that state exists and
                    ' is marked to be considered. The lsMax value goes to row GlobalFirstRow
                    ' instead.
                    Dim ls As LimitStateDefinition = reg.LimitStateDefinitions.FindLimitState("SLV")
                    If ls IsNot Nothing AndAlso ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                        .Item(column, 8).Value = FormatStd(ls.ag * ls.S, 3, False) & " " & GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg041") 'Spgalim
                        .Item(column, 8).Style = PGAStyle 'Spgalim

                    End If
                    If Not lsMax Is Nothing Then .Item(column, GlobalFirstRow).Value = FormatStd(lsMax.ag * lsMax.S, 3, False) & " " & GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg041")
                    If Not lsMax Is Nothing Then .Item(column, GlobalFirstRow).Style = PGAStyle
                End If


                ' The first row of every considered block gets its own limit state's ag times S,
                ' whatever the directions. For example, ag = 0.2 and S = 1.5 give 0.3, which goes
                ' to FormatStd with 3 and False and is followed by a space and the Msg041 text.
                i = Delta
                For j As Integer = 0 To reg.LimitStateDefinitions.Count - 1
                    If (reg.LimitStateDefinitions(j).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered) Then
                        .Item(column, GlobalFirstRow + i).Value = FormatStd(reg.LimitStateDefinitions(j).ag * reg.LimitStateDefinitions(j).S, 3, False) & " " & GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg041")
                        .Item(column, GlobalFirstRow + i).Style = PGAStyle
                        i += 4
                    End If

                Next

                ' With an X pushover, row 9 is filled from the same source and under the same
                ' condition as row 8: lsMax outside ITA18, the considered SLV state under it. Row
                ' 13 takes lsMax like row GlobalFirstRow.
                If model.SomePushover(Model.DirEnum.X) Then
                    If reg.Type <> Regulation.RegulationType.ITA18 Then
                        If Not lsMax Is Nothing Then .Item(column, 9).Value = FormatStd(lsMax.ag * lsMax.S, 3, False) & " " & GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg041")
                        If Not lsMax Is Nothing Then .Item(column, 9).Style = PGAStyle
                    Else
                        Dim ls As LimitStateDefinition = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If ls IsNot Nothing AndAlso ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, 9).Value = FormatStd(ls.ag * ls.S, 3, False) & " " & GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg041")
                            .Item(column, 9).Style = PGAStyle

                        End If
                        ' Under ITA18, rows 13 to 15 always mirror lsMax, while rows 9 to 11
                        ' mirror the SLV state.
                        If Not lsMax Is Nothing Then .Item(column, 13).Value = FormatStd(lsMax.ag * lsMax.S, 3, False) & " " & GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg041")
                        If Not lsMax Is Nothing Then .Item(column, 13).Style = PGAStyle
                    End If

                    ' Each block's X entry repeats that block's own ag times S, so a block's +0
                    ' and +1 rows show the same number when X has a pushover.
                    i = Delta
                    For j As Integer = 0 To reg.LimitStateDefinitions.Count - 1
                        If (reg.LimitStateDefinitions(j).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered) Then
                            .Item(column, GlobalFirstRow + i + 1).Value = FormatStd(reg.LimitStateDefinitions(j).ag * reg.LimitStateDefinitions(j).S, 3, False) & " " & GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg041")
                            .Item(column, GlobalFirstRow + i + 1).Style = PGAStyle
                            i += 4
                        End If
                    Next
                Else
                    ' Without an X pushover, the messages are already in place, so only styles
                    ' change. They change under the same conditions that would have gated the
                    ' values; a cell whose condition fails keeps its previous style.
                    If reg.Type <> Regulation.RegulationType.ITA18 Then
                        If Not lsMax Is Nothing Then .Item(column, 9).Style = NotVerifiedStyle
                    Else
                        Dim ls As LimitStateDefinition = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If ls IsNot Nothing AndAlso ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, 9).Style = NotVerifiedStyle
                        End If
                        If Not lsMax Is Nothing Then .Item(column, 13).Style = NotVerifiedStyle
                    End If

                    ' Each block's X entry is marked not verified, while the block's first row
                    ' keeps the PGAStyle set above.
                    i = Delta
                    For j As Integer = 0 To reg.LimitStateDefinitions.Count - 1
                        If (reg.LimitStateDefinitions(j).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered) Then
                            .Item(column, GlobalFirstRow + i + 1).Style = NotVerifiedStyle
                            i += 4
                        End If
                    Next
                End If

                ' Y mirrors the X handling with row 10, row 14 under ITA18, and block offset +2.
                If model.SomePushover(Model.DirEnum.Y) Then
                    If reg.Type <> Regulation.RegulationType.ITA18 Then
                        If Not lsMax Is Nothing Then .Item(column, 10).Value = FormatStd(lsMax.ag * lsMax.S, 3, False) & " " & GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg041")
                        If Not lsMax Is Nothing Then .Item(column, 10).Style = PGAStyle
                    Else
                        Dim ls As LimitStateDefinition = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If ls IsNot Nothing AndAlso ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, 10).Value = FormatStd(ls.ag * ls.S, 3, False) & " " & GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg041")
                            .Item(column, 10).Style = PGAStyle


                        End If
                        If Not lsMax Is Nothing Then .Item(column, 14).Value = FormatStd(lsMax.ag * lsMax.S, 3, False) & " " & GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg041")
                        If Not lsMax Is Nothing Then .Item(column, 14).Style = PGAStyle
                    End If

                    ' The cursor is reset again because this loop revisits the same blocks, this
                    ' time at offset +2.
                    i = Delta
                    For j As Integer = 0 To reg.LimitStateDefinitions.Count - 1
                        If (reg.LimitStateDefinitions(j).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered) Then
                            .Item(column, GlobalFirstRow + i + 2).Value = FormatStd(reg.LimitStateDefinitions(j).ag * reg.LimitStateDefinitions(j).S, 3, False) & " " & GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg041")
                            .Item(column, GlobalFirstRow + i + 2).Style = PGAStyle
                            i += 4
                        End If
                    Next j
                Else
                    ' Without a Y pushover, styles follow the same gating as the X case, applied
                    ' to rows 10 and 14.
                    If reg.Type <> Regulation.RegulationType.ITA18 Then
                        If Not lsMax Is Nothing Then .Item(column, 10).Style = NotVerifiedStyle
                    Else
                        Dim ls As LimitStateDefinition = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If ls IsNot Nothing AndAlso ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, 10).Style = NotVerifiedStyle
                        End If
                        If Not lsMax Is Nothing Then .Item(column, 14).Style = NotVerifiedStyle
                    End If
                    i = Delta
                    For j As Integer = 0 To reg.LimitStateDefinitions.Count - 1
                        If (reg.LimitStateDefinitions(j).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered) Then
                            .Item(column, GlobalFirstRow + i + 2).Style = NotVerifiedStyle
                            i += 4
                        End If
                    Next
                End If


                ' Directions other than X and Y mirror the X handling with row 11, row 15 under
                ' ITA18, and block offset +3.
                If model.SomePushoverNotXY Then    'Esistono azioni non in X o in Y
                    If reg.Type <> Regulation.RegulationType.ITA18 Then
                        If Not lsMax Is Nothing Then .Item(column, 11).Value = FormatStd(lsMax.ag * lsMax.S, 3, False) & " " & GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg041")
                        If Not lsMax Is Nothing Then .Item(column, 11).Style = PGAStyle
                    Else
                        Dim ls As LimitStateDefinition = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If ls IsNot Nothing AndAlso ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, 11).Value = FormatStd(ls.ag * ls.S, 3, False) & " " & GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg041")
                            .Item(column, 11).Style = PGAStyle


                        End If
                        If Not lsMax Is Nothing Then .Item(column, 15).Value = FormatStd(lsMax.ag * lsMax.S, 3, False) & " " & GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg041")
                        If Not lsMax Is Nothing Then .Item(column, 15).Style = PGAStyle
                    End If

                    ' The reset puts the +3 writes in the same blocks the earlier loops used.
                    i = Delta
                    For j As Integer = 0 To reg.LimitStateDefinitions.Count - 1
                        If (reg.LimitStateDefinitions(j).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered) Then
                            .Item(column, GlobalFirstRow + i + 3).Value = FormatStd(reg.LimitStateDefinitions(j).ag * reg.LimitStateDefinitions(j).S, 3, False) & " " & GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg041")
                            .Item(column, GlobalFirstRow + i + 3).Style = PGAStyle
                            i += 4
                        End If
                    Next j
                Else
                    ' With no other-direction pushover, rows 11 and 15 and each block's +3 row get
                    ' NotVerifiedStyle, but only under the same conditions that gate their values.
                    If reg.Type <> Regulation.RegulationType.ITA18 Then
                        If Not lsMax Is Nothing Then .Item(column, 11).Style = NotVerifiedStyle
                    Else
                        Dim ls As LimitStateDefinition = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If ls IsNot Nothing AndAlso ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, 11).Style = NotVerifiedStyle
                        End If
                        If Not lsMax Is Nothing Then .Item(column, 15).Style = NotVerifiedStyle
                    End If
                    i = Delta
                    For j As Integer = 0 To reg.LimitStateDefinitions.Count - 1
                        If (reg.LimitStateDefinitions(j).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered) Then
                            .Item(column, GlobalFirstRow + i + 3).Style = NotVerifiedStyle
                            i += 4
                        End If
                    Next j
                End If
            Else
                ' No pushover in any direction: rows 0-11 are all not verified. Under ITA18 rows
                ' 12-15 are too, along with every row of every considered limit-state block.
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
                If reg.Type = Regulation.RegulationType.ITA18 Then
                    .Item(column, GlobalFirstRow).Style = NotVerifiedStyle
                    .Item(column, 13).Style = NotVerifiedStyle
                    .Item(column, 14).Style = NotVerifiedStyle
                    .Item(column, 15).Style = NotVerifiedStyle
                End If


                ' Every row of each considered block, offsets +0 to +3, is marked not verified,
                ' matching the messages the first pass wrote into the same cells.
                i = Delta
                For j As Integer = 0 To reg.LimitStateDefinitions.Count - 1
                    If (reg.LimitStateDefinitions(j).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered) Then
                        .Item(column, GlobalFirstRow + i).Style = NotVerifiedStyle   'PGAc
                        .Item(column, GlobalFirstRow + i + 1).Style = NotVerifiedStyle 'PGA1
                        .Item(column, GlobalFirstRow + i + 2).Style = NotVerifiedStyle 'PGA2
                        .Item(column, GlobalFirstRow + i + 3).Style = NotVerifiedStyle 'PGA3
                        i += 4
                    End If

                Next
            End If

        End With
    End Sub

End Class
