' Fills one column of DataGridView1 in two passes over the same rows: the first pass sets each
' cell's text, and the second sets each cell's style and overwrites the text of the rows that
' carry rounded Tr values. The path taken depends on whether the model has pushover results at all
' and per direction (X, Y and the not-XY case), and on whether the regulation is ITA18. After the
' fixed rows, each limit state marked ToBeConsidered gets its own block of four rows from
' GlobalFirstRow + Delta onward, in collection order, with offset +0 for the direction-free value
' and +1, +2, +3 for X, Y and not-XY. Every loop restarts the shared count at Delta and skips the
' same limit states, so both passes land on the same rows.
Imports BaseLyr
Imports Res3dm

Partial Public Class frmRiskIndex
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' column picks the grid column to fill and Delta is the offset from GlobalFirstRow of the
    ''' first limit-state block. The highest row written is GlobalFirstRow + Delta + 4 × (considered
    ''' limit states) − 1, so the grid must already have that many rows, or .Item throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Private Sub SetValueTrd(ByVal column As Integer, ByVal Delta As Integer)
        ' The % suffix makes count an Integer. It is the running row offset from GlobalFirstRow
        ' and is shared by every loop below, which is why each loop resets it to Delta before
        ' starting.
        Dim count%

        With DataGridView1
            ' First pass, cell text. When any pushover exists, rows 0 to 5 get a "--" placeholder
            ' that stays as their final text, because the second pass only styles them. Row 8 gets
            ' no text here; it is filled in the second pass.
            If model.SomePushover(Model.DirEnum.Any) Then
                .Item(column, 0).Value = "--"
                .Item(column, 1).Value = "--"
                .Item(column, 2).Value = "--"
                .Item(column, 5).Value = "--"
                .Item(column, 4).Value = "--"
                .Item(column, 3).Value = "--"
                ' A positive ctOutOfPlane selects the demand text for rows 6 and 7; otherwise both
                ' rows show the same fallback message, 021.
                If model.ctOutOfPlane > 0 Then
                    ' Str always uses a period as the decimal separator and puts a leading space
                    ' before non-negative numbers, which Trim removes. Math.Round rounds halves to
                    ' even, so 474.5 becomes 474 and 475.5 becomes 476.
                    .Item(column, 6).Value = Trim(Str(Math.Round(model.OutOfPlaneSLDTret_demand))) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg047")
                    .Item(column, 7).Value = Trim(Str(Math.Round(model.OutOfPlaneSLVTret_demand))) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg048")
                Else
                    .Item(column, 6).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg021")
                    .Item(column, 7).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg021")
                End If

                ' A direction without pushover gets message 023 in every cell that the matching
                ' second-pass block would otherwise fill: row 9, row 13 under ITA18, and offset +1
                ' in each considered limit-state block.
                If Not model.SomePushover(Model.DirEnum.X) Then
                    .Item(column, 9).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg023")
                    If reg.Type() = Regulation.RegulationType.ITA18 Then .Item(column, 13).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg023")
                    ' Worked example: with Delta = 4 and three limit states where only the first
                    ' and third are ToBeConsidered, the loop writes rows GlobalFirstRow + 5 and
                    ' GlobalFirstRow + 9. The skipped state uses no block, so block positions
                    ' depend only on the considered states.
                    count = Delta
                    For i = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions.LimitStateDefinitionCollection(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, GlobalFirstRow + count + 1).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg023")
                            count = count + 4
                        End If
                    Next i
                End If

                ' Mirrors the X case, using rows 10 and 14 and offset +2 in each block.
                If Not model.SomePushover(Model.DirEnum.Y) Then
                    .Item(column, 10).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg023")
                    If reg.Type() = Regulation.RegulationType.ITA18 Then .Item(column, 14).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg023")
                    count = Delta
                    For i = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions.LimitStateDefinitionCollection(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, GlobalFirstRow + count + 2).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg023")
                            count = count + 4
                        End If
                    Next i
                End If

                ' SomePushoverNotXY covers the remaining direction case. It is handled like X and
                ' Y, with rows 11 and 15 and offset +3.
                If Not model.SomePushoverNotXY() Then
                    .Item(column, 11).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg023")
                    If reg.Type() = Regulation.RegulationType.ITA18 Then .Item(column, 15).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg023")
                    count = Delta
                    For i = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions.LimitStateDefinitionCollection(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, GlobalFirstRow + count + 3).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg023")
                            count = count + 4
                        End If
                    Next i
                End If
            Else
                ' No pushover at all: rows 0 to 5 each get their own message, 027 to 032, and the
                ' result rows get message 033. The exception is rows 6 and 7, which still show the
                ' out-of-plane demand when ctOutOfPlane is positive, as in the branch above.
                .Item(column, 0).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg027")
                .Item(column, 1).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg028")
                .Item(column, 2).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg029")
                .Item(column, 5).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg030")
                .Item(column, 4).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg031")
                .Item(column, 3).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg032")
                If model.ctOutOfPlane > 0 Then
                    .Item(column, 6).Value = Trim(Str(Math.Round(model.OutOfPlaneSLDTret_demand))) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg047")
                    .Item(column, 7).Value = Trim(Str(Math.Round(model.OutOfPlaneSLVTret_demand))) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg048")
                Else
                    .Item(column, 6).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                    .Item(column, 7).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                End If
                ' Rows 8 to 11 always get message 033 here, whatever the regulation type.
                .Item(column, 8).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                .Item(column, 9).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                .Item(column, 10).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                .Item(column, 11).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                ' ITA18 adds rows 12 to 15, the SLC counterparts of rows 8 to 11.
                If reg.Type() = Regulation.RegulationType.ITA18 Then
                    ' The first of these rows is addressed through GlobalFirstRow, the same base
                    ' the limit-state blocks use, so the blocks start Delta rows below it.
                    .Item(column, GlobalFirstRow).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                    .Item(column, 13).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                    .Item(column, 14).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                    .Item(column, 15).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                End If
                ' With no direction computed, all four rows of each considered block, offsets +0
                ' to +3, get message 033.
                count = Delta
                For i = 0 To reg.LimitStateDefinitions.Count - 1
                    If reg.LimitStateDefinitions.LimitStateDefinitionCollection(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                        .Item(column, GlobalFirstRow + count).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                        .Item(column, GlobalFirstRow + count + 1).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                        .Item(column, GlobalFirstRow + count + 2).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                        .Item(column, GlobalFirstRow + count + 3).Value = lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                        count = count + 4
                    End If
                Next i
            End If

            ' Second pass: styles, plus the final text of rows that hold Tr values. PGAStyle goes
            ' wherever a value is written or a check occurred, NeverStyle on checks that did not
            ' occur, and NotVerifiedStyle on cells left with a message.
            If model.SomePushover(Model.DirEnum.Any) Then
                ' Each of rows 0 to 5 is tied to one check flag of the model: PGAStyle when the
                ' check occurred, NeverStyle when it did not. Rows 3, 4 and 5 map to
                ' FrameYieldingRotation, Frame75LimitRotation and FrameLimitRotation, and are
                ' handled here in reverse row order.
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
                If model.FrameLimitRotation.Occurred Then
                    .Item(column, 5).Style = PGAStyle
                Else
                    .Item(column, 5).Style = NeverStyle
                End If
                If model.Frame75LimitRotation.Occurred Then
                    .Item(column, 4).Style = PGAStyle
                Else
                    .Item(column, 4).Style = NeverStyle
                End If
                If model.FrameYieldingRotation.Occurred Then
                    .Item(column, 3).Style = PGAStyle
                Else
                    .Item(column, 3).Style = NeverStyle
                End If
                ' This is the same ctOutOfPlane test that chose the text of rows 6 and 7 in the
                ' first pass, so a shown demand always gets PGAStyle and the fallback message gets
                ' NotVerifiedStyle.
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

                ' Outside ITA18, row 8 shows the rounded lsMax.Tr followed by message 049. If
                ' lsMax is Nothing, row 8 keeps the text and style it had before this call,
                ' because neither pass writes it in that case.
                If reg.Type() <> Regulation.RegulationType.ITA18 Then
                    If lsMax IsNot Nothing Then
                        .Item(column, 8).Value = FormatStd(Math.Round(lsMax.Tr)) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg049")
                        .Item(column, 8).Style = PGAStyle
                    End If
                Else
                    Dim ls As LimitStateDefinition
                    ' Under ITA18, row 8 shows the Tr of the limit state found by the name "SLV",
                    ' and only when that state exists and is ToBeConsidered. lsMax moves to row
                    ' GlobalFirstRow.
                    ls = reg.LimitStateDefinitions.FindLimitState("SLV")
                    If ls IsNot Nothing Then
                        If ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, 8).Value = FormatStd(Math.Round(ls.Tr)) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg049")
                            .Item(column, 8).Style = PGAStyle
                        End If
                    End If
                    If (lsMax IsNot Nothing) Then
                        .Item(column, GlobalFirstRow).Value = FormatStd(Math.Round(lsMax.Tr)) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg049")
                        .Item(column, GlobalFirstRow).Style = PGAStyle
                    End If
                End If


                ' Writes each considered limit state's own Tr into offset +0 of its block, with
                ' message 050. This row has no direction, so it is filled whenever any pushover
                ' exists.
                count = Delta
                For i = 0 To reg.LimitStateDefinitions.Count - 1
                    If reg.LimitStateDefinitions.LimitStateDefinitionCollection(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                        ' The Tr is rounded before FormatStd formats it, and the loop index i
                        ' reads the same collection entry that passed the ToBeConsidered test.
                        .Item(column, GlobalFirstRow + count).Value = FormatStd(Math.Round(reg.LimitStateDefinitions.LimitStateDefinitionCollection(i).Tr)) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg050")
                        .Item(column, GlobalFirstRow + count).Style = PGAStyle

                        count = count + 4
                    End If
                Next i

                ' X direction follows the row 8 pattern on row 9 (lsMax, or "SLV" under ITA18),
                ' plus row 13 (lsMax, ITA18 only), with message 051. Block offset +1 uses message
                ' 052.
                If model.SomePushover(Model.DirEnum.X) Then
                    If reg.Type() <> Regulation.RegulationType.ITA18 Then
                        If lsMax IsNot Nothing Then
                            .Item(column, 9).Value = FormatStd(Math.Round(lsMax.Tr)) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg051")
                            .Item(column, 9).Style = PGAStyle
                        End If
                    Else
                        Dim ls As LimitStateDefinition
                        ls = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If ls IsNot Nothing Then
                            If ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                                .Item(column, 9).Value = FormatStd(Math.Round(ls.Tr)) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg051")
                                .Item(column, 9).Style = PGAStyle
                            End If
                        End If
                        If lsMax IsNot Nothing Then
                            .Item(column, 13).Value = FormatStd(Math.Round(lsMax.Tr)) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg051")
                            .Item(column, 13).Style = PGAStyle
                        End If
                    End If


                    ' Starts again from Delta with the same filter as the first-pass X loop, so
                    ' values land on the rows that loop would have labelled.
                    count = Delta
                    For i = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions.LimitStateDefinitionCollection(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, GlobalFirstRow + count + 1).Value = FormatStd(Math.Round(reg.LimitStateDefinitions.LimitStateDefinitionCollection(i).Tr)) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg052")
                            .Item(column, GlobalFirstRow + count + 1).Style = PGAStyle

                            count = count + 4
                        End If
                    Next i
                Else
                    ' Without an X pushover, the first pass has already set the text to message
                    ' 023, so this branch only applies NotVerifiedStyle. Row 9, and row 13 under
                    ' ITA18, are styled only under the same lsMax or "SLV" conditions that would
                    ' have filled them. When those conditions fail, the cells show message 023 but
                    ' keep their previous style.
                    If reg.Type() <> Regulation.RegulationType.ITA18 Then
                        If lsMax IsNot Nothing Then
                            .Item(column, 9).Style = NotVerifiedStyle
                        End If
                    Else
                        Dim ls As LimitStateDefinition
                        ls = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If ls IsNot Nothing Then
                            If ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                                .Item(column, 9).Style = NotVerifiedStyle
                            End If
                        End If
                        If lsMax IsNot Nothing Then
                            .Item(column, 13).Style = NotVerifiedStyle
                        End If
                    End If


                    ' Offset +1 is styled in every considered block, exactly the rows the first
                    ' pass labelled with message 023.
                    count = Delta
                    For i = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions.LimitStateDefinitionCollection(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, GlobalFirstRow + count + 1).Style = NotVerifiedStyle
                            count = count + 4
                        End If
                    Next i
                End If

                ' Y direction repeats the X pattern on rows 10 and 14 and offset +2, with message
                ' 053 for the fixed rows and 054 for the blocks. The else branch mirrors the X
                ' one.
                If model.SomePushover(Model.DirEnum.Y) Then
                    If reg.Type() <> Regulation.RegulationType.ITA18 Then
                        If lsMax IsNot Nothing Then
                            .Item(column, 10).Value = FormatStd(Math.Round(lsMax.Tr)) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg053")
                            .Item(column, 10).Style = PGAStyle
                        End If
                    Else
                        Dim ls As LimitStateDefinition
                        ls = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If ls IsNot Nothing Then
                            If ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                                .Item(column, 10).Value = FormatStd(Math.Round(ls.Tr)) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg053")
                                .Item(column, 10).Style = PGAStyle
                            End If
                        End If
                        If lsMax IsNot Nothing Then
                            .Item(column, 14).Value = FormatStd(Math.Round(lsMax.Tr)) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg053")
                            .Item(column, 14).Style = PGAStyle
                        End If
                    End If


                    count = Delta
                    For i = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions.LimitStateDefinitionCollection(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            ' Offset +2 holds the Y value of each considered limit state, one
                            ' block of four rows after the previous one.
                            .Item(column, GlobalFirstRow + count + 2).Value = FormatStd(Math.Round(reg.LimitStateDefinitions.LimitStateDefinitionCollection(i).Tr)) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg054")
                            .Item(column, GlobalFirstRow + count + 2).Style = PGAStyle

                            count = count + 4
                        End If
                    Next i
                Else
                    ' Same conditional styling as for X: row 10 under the lsMax or "SLV" test, and
                    ' row 14 only when lsMax is set.
                    If reg.Type() <> Regulation.RegulationType.ITA18 Then
                        If lsMax IsNot Nothing Then
                            .Item(column, 10).Style = NotVerifiedStyle
                        End If
                    Else
                        Dim ls As LimitStateDefinition
                        ls = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If ls IsNot Nothing Then
                            If ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                                .Item(column, 10).Style = NotVerifiedStyle
                            End If
                        End If
                        If lsMax IsNot Nothing Then
                            .Item(column, 14).Style = NotVerifiedStyle
                        End If
                    End If


                    count = Delta
                    For i = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions.LimitStateDefinitionCollection(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, GlobalFirstRow + count + 2).Style = NotVerifiedStyle
                            count = count + 4
                        End If
                    Next i
                End If

                ' The not-XY case uses rows 11 and 15 and offset +3. Its fixed rows and blocks
                ' take the same messages as the Y case, 053 and 054.
                If model.SomePushoverNotXY() Then
                    If reg.Type() <> Regulation.RegulationType.ITA18 Then
                        If lsMax IsNot Nothing Then
                            .Item(column, 11).Value = FormatStd(Math.Round(lsMax.Tr)) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg053")
                            .Item(column, 11).Style = PGAStyle
                        End If
                    Else
                        Dim ls As LimitStateDefinition
                        ls = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If ls IsNot Nothing Then
                            If ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                                .Item(column, 11).Value = FormatStd(Math.Round(ls.Tr)) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg053")
                                .Item(column, 11).Style = PGAStyle
                            End If
                        End If
                        If lsMax IsNot Nothing Then
                            .Item(column, 15).Value = FormatStd(Math.Round(lsMax.Tr)) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg053")
                            .Item(column, 15).Style = PGAStyle
                        End If
                    End If


                    ' Offset +3 is the last row of each block, so count + 4 moves the next write
                    ' to the next block's +3 row.
                    count = Delta
                    For i = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions.LimitStateDefinitionCollection(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, GlobalFirstRow + count + 3).Value = FormatStd(Math.Round(reg.LimitStateDefinitions.LimitStateDefinitionCollection(i).Tr)) & lang3dm.Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg054")
                            .Item(column, GlobalFirstRow + count + 3).Style = PGAStyle

                            count = count + 4
                        End If
                    Next i
                Else
                    ' Same conditional styling as for X and Y, applied to rows 11 and 15.
                    If reg.Type() <> Regulation.RegulationType.ITA18 Then
                        If lsMax IsNot Nothing Then
                            .Item(column, 11).Style = NotVerifiedStyle
                        End If
                    Else
                        Dim ls As LimitStateDefinition
                        ls = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If ls IsNot Nothing Then
                            If ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                                .Item(column, 11).Style = NotVerifiedStyle
                            End If
                        End If
                        If lsMax IsNot Nothing Then
                            .Item(column, 15).Style = NotVerifiedStyle
                        End If
                    End If


                    ' Styles offset +3 of each considered block, matching the first-pass labels.
                    count = Delta
                    For i = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions.LimitStateDefinitionCollection(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(column, GlobalFirstRow + count + 3).Style = NotVerifiedStyle
                            count = count + 4
                        End If
                    Next i
                End If

            Else
                ' No pushover: every cell the first pass labelled gets NotVerifiedStyle, including
                ' rows 6 and 7 even when they show an out-of-plane demand.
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
                ' Styles the ITA18-only rows that the first pass filled with message 033.
                If reg.Type() = Regulation.RegulationType.ITA18 Then
                    .Item(column, GlobalFirstRow).Style = NotVerifiedStyle
                    .Item(column, 13).Style = NotVerifiedStyle
                    .Item(column, 14).Style = NotVerifiedStyle
                    .Item(column, 15).Style = NotVerifiedStyle
                End If
                ' Covers all four offsets of each considered block, the same rows the no-pushover
                ' text loop wrote.
                count = Delta
                For i = 0 To reg.LimitStateDefinitions.Count - 1
                    If reg.LimitStateDefinitions.LimitStateDefinitionCollection(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                        .Item(column, GlobalFirstRow + count).Style = NotVerifiedStyle
                        .Item(column, GlobalFirstRow + count + 1).Style = NotVerifiedStyle
                        .Item(column, GlobalFirstRow + count + 2).Style = NotVerifiedStyle
                        .Item(column, GlobalFirstRow + count + 3).Style = NotVerifiedStyle
                        count = count + 4
                    End If
                Next i
            End If
        End With
    End Sub


End Class
