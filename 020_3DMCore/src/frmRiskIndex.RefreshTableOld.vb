' Rebuilds the risk-index grid from scratch for the model's current regulation. It recreates the
' columns: a label column, an acceleration column, a return-period column, one progress column per
' limit state definition and two trailing columns. It then lays out the row labels and fills the
' acceleration column and the return-period column, each in two passes, values first and then cell
' styles. The filling branches on whether any pushover exists, on the pushover direction, on the
' out-of-plane count and on whether the regulation is ITA18. Per-limit-state rows are found as
' GlobalFirstRow plus an offset that grows by four for each limit state marked to be considered,
' so every loop must skip the same definitions as the row-building loop. It ends by handing the
' progress columns to RiskFactoReader_old, writing event and element names, sizing the columns,
' hiding rows and fitting the form height to the grid.
Imports BaseLyr.UtilBase
Imports lang3dm
Imports ThemeManagementUI

Partial Public Class frmRiskIndex
    Inherits FormBase

    ''' <summary>
    ''' Every call clears and rebuilds both columns and rows, so calling it again replaces the table
    ''' instead of appending to it. The grid's Item indexer takes the column first and the row
    ''' second. So in calls like .Item(RowFasc_ret3, 0) the variable picks a column and the constant
    ''' picks a row, and in .Item(0, i) column 0 is the label column.
    ''' </summary>
    Public Sub RefreshTable_old()

        ' The regulation drives the whole layout: its limit state definitions set the progress
        ' columns and the per-limit-state row blocks, and its Type decides whether the extra ITA18
        ' rows and cells exist.
        Dim reg As Regulation = model.Regulations.RegulationCollection(model.CurrentRegulation)

        ' Only the header row is centred here; body cells take their alignment from the styles
        ' defined below.
        DataGridView1.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        ' One bold font object built from the grid's default cell font is shared by style02 and
        ' style04, so both bold styles match the grid's normal font family and size.
        Dim BoldFont As New Font(DataGridView1.DefaultCellStyle.Font, FontStyle.Bold)


        ' Despite its name, this style only sets the numeric format "F3", which shows a numeric
        ' value with three fixed decimals (0.8567 shows as "0.857"). It becomes the default style
        ' of every progress column; it does not affect cell values that are already strings.
        Dim styleNormalOrange As DataGridViewCellStyle = New DataGridViewCellStyle(DataGridView1.DefaultCellStyle)
        styleNormalOrange.Format = "F3"

        ' Bold dark orange marks cells holding a real result: an event that occurred, a computed
        ' capacity or an out-of-plane value.
        Dim style02 As DataGridViewCellStyle = New DataGridViewCellStyle(DataGridView1.DefaultCellStyle) 'ORIGINALE
        style02.Font = BoldFont
        style02.ForeColor = Color.DarkOrange

        ' Applied to every label cell in column 0, giving the label column the standard control
        ' background colour so it reads as a header.
        Dim style00 As DataGridViewCellStyle = New DataGridViewCellStyle(DataGridView1.DefaultCellStyle)
        style00.ForeColor = Color.Black
        style00.BackColor = Color.FromKnownColor(KnownColor.Control)

        ' Centred on a dark gray background, this style is only handed to RiskFactoReader_old and
        ' is not applied directly anywhere in this method.
        Dim style03 As DataGridViewCellStyle = New DataGridViewCellStyle(DataGridView1.DefaultCellStyle)
        style03.BackColor = Color.DarkGray
        style03.Alignment = DataGridViewContentAlignment.MiddleCenter

        ' Bold dark gray marks the six pushover event rows when a pushover exists but that
        ' particular event did not occur.
        Dim style04 As DataGridViewCellStyle = New DataGridViewCellStyle(DataGridView1.DefaultCellStyle)
        style04.Font = BoldFont
        style04.ForeColor = Color.DarkGray

        ' Plain gray marks cells that do not apply: no pushover at all, no pushover in that
        ' direction, or no out-of-plane elements.
        Dim style05 As DataGridViewCellStyle = New DataGridViewCellStyle(DataGridView1.DefaultCellStyle)
        style05.ForeColor = Color.Gray

        With DataGridView1
            ' Clearing first is required, because the number of progress columns depends on the
            ' regulation and would otherwise pile up on repeated calls.
            .Columns.Clear()
            ' The first column uses the same localized text for its name and its header; columns 1
            ' and 2 become the acceleration column and the return-period column filled later.
            .Columns.Add(Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg002"), Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg002"))
            .Columns.Add("PGA", Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg004"))
            .Columns.Add("Tr", Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg005"))

            ' A progress column is added for every definition, including those not marked to be
            ' considered. So the column count is 3 + definitions + 2 even though the row blocks
            ' below include only the considered ones.
            For Each ls As LimitStateDefinition In reg.LimitStateDefinitions

                Dim ProgressColumn As New BaseLyr.ProgressColumn
                ProgressColumn.SetRiskFactor()
                ProgressColumn.HeaderText = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg006") & " ζᴇ (" & ls.Name & ")"
                ' The column's Tag keeps a reference to its limit state definition, so other code
                ' can find which definition a progress column belongs to.
                ProgressColumn.Tag = ls
                .Columns.Add(ProgressColumn)
                ' The style is assigned after the column has been added to the grid; every
                ' progress column receives the same styleNormalOrange object.
                ProgressColumn.DefaultCellStyle = styleNormalOrange
            Next

            ' These two columns must stay last: the sizing loops at the end treat the final two
            ' columns as auto-sized and everything from index 3 up to them as fill columns.
            .Columns.Add("An", Language.GetFromDictionary("frmRiskIndex", "Columns_An", "Text", "Controls"))
            .Columns.Add("Element", Language.GetFromDictionary("frmRiskIndex", "Columns_Element", "Text", "Controls"))

        End With

        ' i tracks the index of the row just added, so each .Rows.Add() must be followed by
        ' writing to row i and then i += 1. Later loops reuse i as a plain loop counter once the
        ' rows are built.
        Dim i As Integer
        i = 0

        With DataGridView1
            .Rows.Clear()
            ' Rows 0 to 5 hold the six pushover events, in the order the filling code uses: 0
            ' panel shear, 1 panel limit rotation, 2 frame shear check, 3 frame yielding rotation,
            ' 4 frame 75 limit rotation, 5 frame limit rotation. Rows 6 and 7 hold the
            ' out-of-plane results.
            .Rows.Add()
            .Item(0, i).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg007")
            .Item(0, i).Style = style00
            i += 1
            .Rows.Add()
            .Item(0, i).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg008")
            .Item(0, i).Style = style00
            i += 1
            .Rows.Add()
            .Item(0, i).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg009")
            .Item(0, i).Style = style00
            i += 1
            .Rows.Add()
            .Item(0, i).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg010")
            .Item(0, i).Style = style00
            i += 1
            .Rows.Add()
            .Item(0, i).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg011")
            .Item(0, i).Style = style00
            i += 1
            .Rows.Add()
            .Item(0, i).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg012")
            .Item(0, i).Style = style00
            i += 1
            .Rows.Add()
            .Item(0, i).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg013")
            .Item(0, i).Style = style00
            i += 1
            .Rows.Add()
            .Item(0, i).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg014")
            .Item(0, i).Style = style00
            i += 1
            ' For ITA18 the overall-capacity label of row 8 is tagged " (SLV)", because that row
            ' then shows the SLV limit state while the extra rows below show the SLC block.
            Dim Append As String = ""
            If reg.Type = Regulation.RegulationType.ITA18 Then
                Append = " (SLV)"
            End If
            ' Rows 8 to 11 form the global four-row block: overall capacity, X direction, Y
            ' direction, and row 11 (labelled Msg058) for the custom direction. Every later
            ' four-row block follows the same order, matching offsets 0, 1, 2 and 3.
            .Rows.Add()
            .Item(0, i).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg015") & Append
            .Item(0, i).Style = style00
            i += 1
            .Rows.Add()
            .Item(0, i).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg016")
            .Item(0, i).Style = style00
            i += 1
            .Rows.Add()
            .Item(0, i).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg017")
            .Item(0, i).Style = style00
            i += 1

            'ELEMENTO
            .Rows.Add()
            .Item(0, i).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg058")
            .Item(0, i).Style = style00
            i += 1

            ' ITA18 adds a second global block at rows 12 to 15 with the same four-row pattern,
            ' tagged " (SLC)". That is why RowFasc3 becomes 4 below, pushing every per-limit-state
            ' block down by four rows.
            If reg.Type = Regulation.RegulationType.ITA18 Then
                .Rows.Add()
                .Item(0, i).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg015") & " (SLC)"
                .Item(0, i).Style = style00
                i += 1
                .Rows.Add()
                .Item(0, i).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg016")
                .Item(0, i).Style = style00
                i += 1
                .Rows.Add()
                .Item(0, i).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg017")
                .Item(0, i).Style = style00
                i += 1
                .Rows.Add()
                .Item(0, i).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg058")
                .Item(0, i).Style = style00
                i += 1
            End If

            ' Adds four rows per limit state marked to be considered; others get no rows. Example:
            ' three definitions with two considered give 12 + 8 = 20 rows, or 12 + 4 + 8 = 24
            ' under ITA18.
            For Each ls As LimitStateDefinition In reg.LimitStateDefinitions
                If ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then

                    .Rows.Add()
                    ' The localized prefix is followed by the limit state name and a closing
                    ' parenthesis, so the prefix text is expected to end with an opening bracket.
                    .Item(0, i).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg018") & ls.Name & ")"
                    .Item(0, i).Style = style00
                    i += 1
                    .Rows.Add()
                    .Item(0, i).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg019")
                    .Item(0, i).Style = style00
                    i += 1
                    .Rows.Add()
                    .Item(0, i).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg020")
                    .Item(0, i).Style = style00
                    i += 1

                    'ELEMENTO
                    .Rows.Add()
                    .Item(0, i).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg058")
                    .Item(0, i).Style = style00
                    i += 1
                End If
            Next
        End With

        ' RowFasc3 is the row offset of the first per-limit-state block from GlobalFirstRow: 0
        ' normally, 4 under ITA18 to step over rows 12 to 15. RowFasc_ret3 = 1 is used as the
        ' column index of the acceleration column.
        Dim RowFasc3, RowFasc_ret3 As Integer
        RowFasc3 = 0
        If reg.Type = Regulation.RegulationType.ITA18 Then
            RowFasc3 = 4
        End If
        RowFasc_ret3 = 1
        With DataGridView1

            ' First value pass on the acceleration column. With any pushover, event rows 0 to 5
            ' get real values; without any, every cell gets localized placeholder text.
            If model.SomePushover(Model.DirEnum.Any) Then
                'pushover
                .Item(RowFasc_ret3, 0).Value = ShowPGA(model.PanelShear.Envelope_ag * lsMax.S, model.PanelShear.Occurred)
                .Item(RowFasc_ret3, 1).Value = ShowPGA(model.PanelLimitRotation.Envelope_ag * lsMax.S, model.PanelLimitRotation.Occurred)
                .Item(RowFasc_ret3, 2).Value = ShowPGA(model.FrameShearCheck.Envelope_ag * lsMax.S, model.FrameShearCheck.Occurred)
                .Item(RowFasc_ret3, 5).Value = ShowPGA(model.FrameLimitRotation.Envelope_ag * lsMax.S, model.FrameLimitRotation.Occurred)
                .Item(RowFasc_ret3, 4).Value = ShowPGA(model.Frame75LimitRotation.Envelope_ag * lsMax.S, model.Frame75LimitRotation.Occurred)
                .Item(RowFasc_ret3, 3).Value = ShowPGA(model.FrameYieldingRotation.Envelope_ag * lsMax.S, model.FrameYieldingRotation.Occurred)
                ' Out-of-plane values exist only when ctOutOfPlane is positive. Each one is scaled
                ' by the S of the limit state found by its out-of-plane role, SLD for row 6 and
                ' SLV for row 7, and is always passed to ShowPGA with True.
                If model.ctOutOfPlane > 0 Then
                    'Out of Plane
                    .Item(RowFasc_ret3, 6).Value = ShowPGA(model.agOutOfPlaneSLD * reg.LimitStateDefinitions.FindLSByOutOfPlaneRole(LimitStateDefinition.OutOfPlaneRoleEnum.SLD).S, True)
                    .Item(RowFasc_ret3, 7).Value = ShowPGA(model.agOutOfPlaneSLV * reg.LimitStateDefinitions.FindLSByOutOfPlaneRole(LimitStateDefinition.OutOfPlaneRoleEnum.SLV).S, True)
                Else
                    .Item(RowFasc_ret3, 6).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg021")
                    .Item(RowFasc_ret3, 7).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg022")
                End If


                'StrongBeam Bar
                If Not model.SomePushover(Model.DirEnum.X) Then
                    ' With no pushover in X, row 9 (and row 13 under ITA18) gets placeholder text,
                    ' and so does offset 1 of every considered per-limit-state block, so the whole
                    ' X direction reads as not run.
                    .Item(RowFasc_ret3, 9).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg023")
                    If reg.Type = Regulation.RegulationType.ITA18 Then
                        .Item(RowFasc_ret3, 13).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg023")
                    End If


                    ' iFasc3 must be reset to RowFasc3 before each walk over the definitions, or
                    ' the blocks would be shifted by earlier walks. Example under ITA18 with SLD
                    ' considered, SLV not and SLC considered: writes go to GlobalFirstRow+5 and
                    ' then GlobalFirstRow+9.
                    Dim iFasc3 As Integer
                    iFasc3 = RowFasc3
                    ' The walk has to skip exactly the definitions the row-building loop skipped,
                    ' so that every fourth offset lands on the same limit state's block.
                    For i = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(RowFasc_ret3, GlobalFirstRow + iFasc3 + 1).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg024")
                            iFasc3 += 4
                        End If
                    Next
                End If

                'WeakBeam BAR
                If Not model.SomePushover(Model.DirEnum.Y) Then
                    ' Same pattern as the X case for the Y direction: row 10, row 14 under ITA18,
                    ' and offset 2 in each considered block.
                    .Item(RowFasc_ret3, 10).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg025")
                    If reg.Type = Regulation.RegulationType.ITA18 Then
                        .Item(RowFasc_ret3, 14).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg025")
                    End If

                    Dim iFasc3 As Integer
                    iFasc3 = RowFasc3
                    For i = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(RowFasc_ret3, GlobalFirstRow + iFasc3 + 2).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg026")
                            iFasc3 += 4
                        End If
                    Next
                End If

                'CUSTOMDIR BAR
                If Not model.SomePushoverNotXY() Then
                    ' Directions other than X and Y are tested with SomePushoverNotXY; this case
                    ' fills row 11, row 15 under ITA18, and offset 3 in each considered block.
                    .Item(RowFasc_ret3, 11).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg025")
                    If reg.Type = Regulation.RegulationType.ITA18 Then
                        .Item(RowFasc_ret3, 15).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg025")
                    End If


                    Dim iFasc3 As Integer
                    iFasc3 = RowFasc3
                    For i = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(RowFasc_ret3, GlobalFirstRow + iFasc3 + 3).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg026")
                            iFasc3 += 4
                        End If
                    Next
                End If

            Else

                ' Without any pushover, every acceleration cell receives placeholder text; only
                ' the out-of-plane rows can still show numbers, because they do not depend on a
                ' pushover.
                .Item(RowFasc_ret3, 0).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg027")
                .Item(RowFasc_ret3, 1).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg028")
                .Item(RowFasc_ret3, 2).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg029")
                .Item(RowFasc_ret3, 5).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg030")
                .Item(RowFasc_ret3, 4).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg031")
                .Item(RowFasc_ret3, 3).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg032")
                If model.ctOutOfPlane > 0 Then
                    'Out of Plane
                    .Item(RowFasc_ret3, 6).Value = ShowPGA(model.agOutOfPlaneSLD * reg.LimitStateDefinitions.FindLSByOutOfPlaneRole(LimitStateDefinition.OutOfPlaneRoleEnum.SLD).S, True)
                    .Item(RowFasc_ret3, 7).Value = ShowPGA(model.agOutOfPlaneSLV * reg.LimitStateDefinitions.FindLSByOutOfPlaneRole(LimitStateDefinition.OutOfPlaneRoleEnum.SLV).S, True)
                Else
                    .Item(RowFasc_ret3, 6).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                    .Item(RowFasc_ret3, 7).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg034")
                End If

                ' Rows 8 to 11 are always written in this branch, and rows 12 to 15 only under
                ' ITA18, since those rows exist only then.
                .Item(RowFasc_ret3, 8).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg035")
                .Item(RowFasc_ret3, 9).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg036")
                .Item(RowFasc_ret3, 10).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg037")
                .Item(RowFasc_ret3, 11).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg037")
                If reg.Type = Regulation.RegulationType.ITA18 Then
                    .Item(RowFasc_ret3, GlobalFirstRow).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg035")
                    .Item(RowFasc_ret3, 13).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg036")
                    .Item(RowFasc_ret3, 14).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg037")
                    .Item(RowFasc_ret3, 15).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg037")
                End If

                Dim iFasc3 As Integer
                iFasc3 = RowFasc3
                For i = 0 To reg.LimitStateDefinitions.Count - 1
                    If reg.LimitStateDefinitions(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                        ' All four rows of each considered block get placeholder text; offsets 2
                        ' and 3 share the same key.
                        .Item(RowFasc_ret3, GlobalFirstRow + iFasc3).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg038")
                        .Item(RowFasc_ret3, GlobalFirstRow + iFasc3 + 1).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg039")
                        .Item(RowFasc_ret3, GlobalFirstRow + iFasc3 + 2).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg040")
                        .Item(RowFasc_ret3, GlobalFirstRow + iFasc3 + 3).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg040")

                        iFasc3 += 4
                    End If
                Next
            End If
        End With


        ' Style pass on the acceleration column, mirroring the branches of the value pass. It also
        ' writes the capacity values themselves, so a cell written here replaces any placeholder
        ' set earlier.
        With DataGridView1
            If model.SomePushover(Model.DirEnum.Any) Then


                ' An event that occurred is shown in bold orange; one that did not occur is shown
                ' in bold gray. The event still shows whatever ShowPGA returned in both cases.
                If model.PanelShear.Occurred Then
                    .Item(RowFasc_ret3, 0).Style = style02
                Else
                    .Item(RowFasc_ret3, 0).Style = style04
                End If
                If model.PanelLimitRotation.Occurred Then
                    .Item(RowFasc_ret3, 1).Style = style02
                Else
                    .Item(RowFasc_ret3, 1).Style = style04
                End If
                If model.FrameShearCheck.Occurred Then
                    .Item(RowFasc_ret3, 2).Style = style02
                Else
                    .Item(RowFasc_ret3, 2).Style = style04
                End If
                If model.FrameLimitRotation.Occurred Then
                    .Item(RowFasc_ret3, 5).Style = style02
                Else
                    .Item(RowFasc_ret3, 5).Style = style04
                End If
                If model.Frame75LimitRotation.Occurred Then
                    .Item(RowFasc_ret3, 4).Style = style02
                Else
                    .Item(RowFasc_ret3, 4).Style = style04
                End If
                If model.FrameYieldingRotation.Occurred Then
                    .Item(RowFasc_ret3, 3).Style = style02
                Else
                    .Item(RowFasc_ret3, 3).Style = style04
                End If

                ' The two out-of-plane rows share one test, so they are always both orange or both
                ' gray.
                If model.ctOutOfPlane > 0 Then
                    .Item(RowFasc_ret3, 6).Style = style02
                Else
                    .Item(RowFasc_ret3, 6).Style = style05
                End If

                If model.ctOutOfPlane > 0 Then
                    .Item(RowFasc_ret3, 7).Style = style02
                Else
                    .Item(RowFasc_ret3, 7).Style = style05
                End If


                ' Outside ITA18, row 8 shows lsMax's capacity acceleration times its S, followed
                ' by " g"; for example 0.2 × 1.25 gives 0.25. When lsMax is Nothing, row 8 stays
                ' empty and unstyled, because the value pass never wrote it in this branch.
                If reg.Type <> Regulation.RegulationType.ITA18 Then
                    If lsMax IsNot Nothing Then
                        .Item(RowFasc_ret3, 8).Value = FormatStd(lsMax.CapacityForce_ag * lsMax.S, 3, False, False) & " g"
                        .Item(RowFasc_ret3, 8).Style = style02
                    End If
                Else
                    ' Under ITA18, row 8 comes from the limit state named "SLV" only if it exists
                    ' and is marked to be considered, while row GlobalFirstRow (the SLC global
                    ' block) takes lsMax.
                    Dim ls As LimitStateDefinition = reg.LimitStateDefinitions.FindLimitState("SLV")
                    If ls IsNot Nothing AndAlso ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                        .Item(RowFasc_ret3, 8).Value = FormatStd(ls.CapacityForce_ag * ls.S, 3, False, False) & " g"
                        .Item(RowFasc_ret3, 8).Style = style02
                    End If
                    If lsMax IsNot Nothing Then
                        .Item(RowFasc_ret3, GlobalFirstRow).Value = FormatStd(lsMax.CapacityForce_ag * lsMax.S, 3, False, False) & " g"
                        .Item(RowFasc_ret3, GlobalFirstRow).Style = style02
                    End If
                End If

                ' Declared with inference from RowFasc3, so iFasc3 is an Integer here just like
                ' the explicit declarations in the other branches.
                Dim iFasc3 = RowFasc3

                For i = 0 To reg.LimitStateDefinitions.Count - 1
                    If reg.LimitStateDefinitions(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then

                        ' The capacity comes from one of two sources, chosen by UseSpectrumData
                        ' for the regulation type. When it returns False, the first point of the
                        ' capacity spectrum data is read; when True, the capacity acceleration
                        ' times S is used. Either way the result goes to offset 0 of the block.
                        Dim Capacity As Single
                        If Not reg.LimitStateDefinitions(i).UseSpectrumData(reg.Type) Then
                            Capacity = reg.LimitStateDefinitions(i).CapacitySpectrumData(0).Y  'valore di picco a T=0 dello spettro a capacità
                        Else
                            Capacity = reg.LimitStateDefinitions(i).Capacity_ag * reg.LimitStateDefinitions(i).S
                        End If
                        Dim accelera2 As Single
                        accelera2 = Capacity
                        ' Offset 0 of each considered block is the overall capacity, written in
                        ' bold orange with the " g" suffix.
                        .Item(RowFasc_ret3, GlobalFirstRow + iFasc3).Value = FormatStd(accelera2, 3, False, False) & " g"
                        .Item(RowFasc_ret3, GlobalFirstRow + iFasc3).Style = style02
                        iFasc3 += 4
                    End If
                Next

                'TRave X
                If model.SomePushover(Model.DirEnum.X) Then
                    If reg.Type <> Regulation.RegulationType.ITA18 Then
                        If lsMax IsNot Nothing Then
                            .Item(RowFasc_ret3, 9).Value = FormatStd(lsMax.CapacityForce_agX * lsMax.S, 3, False, False) & " g"
                            .Item(RowFasc_ret3, 9).Style = style02
                        End If
                    Else
                        Dim ls As LimitStateDefinition = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If ls IsNot Nothing AndAlso ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(RowFasc_ret3, 9).Value = FormatStd(ls.CapacityForce_agX * ls.S, 3, False, False) & " g"
                            .Item(RowFasc_ret3, 9).Style = style02
                        End If
                        If lsMax IsNot Nothing Then
                            .Item(RowFasc_ret3, 13).Value = FormatStd(lsMax.CapacityForce_agX * lsMax.S, 3, False, False) & " g"
                            .Item(RowFasc_ret3, 13).Style = style02
                        End If
                    End If
                    ' The reset is needed here too, since the previous loop left iFasc3 four rows
                    ' past the last considered block.
                    iFasc3 = RowFasc3

                    For i = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            Dim Capacity As Single
                            If Not reg.LimitStateDefinitions(i).UseSpectrumData(reg.Type) Then
                                ' Same source choice as the overall capacity, but reading the X
                                ' spectrum data or Capacity_agX, written at offset 1.
                                Capacity = reg.LimitStateDefinitions(i).CapacityXSpectrumData(0).Y  'valore di picco a T=0 dello spettro a capacità
                            Else
                                Capacity = reg.LimitStateDefinitions(i).Capacity_agX * reg.LimitStateDefinitions(i).S
                            End If
                            Dim accelera2 As Single
                            accelera2 = Capacity
                            .Item(RowFasc_ret3, GlobalFirstRow + iFasc3 + 1).Value = FormatStd(accelera2, 3, False, False) & " g"
                            .Item(RowFasc_ret3, GlobalFirstRow + iFasc3 + 1).Style = style02
                            iFasc3 += 4
                        End If
                    Next
                Else
                    ' With no X pushover, only the style changes to gray, under the same null and
                    ' SLV conditions as the value case. The placeholder text from the value pass
                    ' stays in place.
                    If reg.Type <> Regulation.RegulationType.ITA18 Then
                        If lsMax IsNot Nothing Then
                            .Item(RowFasc_ret3, 9).Style = style05
                        End If
                    Else
                        Dim ls As LimitStateDefinition = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If ls IsNot Nothing AndAlso ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(RowFasc_ret3, 9).Style = style05
                        End If
                        If lsMax IsNot Nothing Then
                            .Item(RowFasc_ret3, 13).Style = style05
                        End If
                    End If
                    iFasc3 = RowFasc3

                    ' Grays offset 1 of every considered block, matching the placeholders written
                    ' in the value pass.
                    For i = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(RowFasc_ret3, GlobalFirstRow + iFasc3 + 1).Style = style05
                            iFasc3 += 4
                        End If
                    Next
                End If

                'TAVE Y
                If model.SomePushover(Model.DirEnum.Y) Then
                    ' Y-direction capacities fill row 10 (row 14 under ITA18) with the Y-specific
                    ' fields; the rules match the X case.
                    If reg.Type <> Regulation.RegulationType.ITA18 Then
                        If lsMax IsNot Nothing Then
                            .Item(RowFasc_ret3, 10).Value = FormatStd(lsMax.CapacityForce_agY * lsMax.S, 3, False, False) & " g"
                            .Item(RowFasc_ret3, 10).Style = style02
                        End If
                    Else
                        Dim ls As LimitStateDefinition = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If ls IsNot Nothing AndAlso ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(RowFasc_ret3, 10).Value = FormatStd(ls.CapacityForce_agY * ls.S, 3, False, False) & " g"
                            .Item(RowFasc_ret3, 10).Style = style02
                        End If
                        If lsMax IsNot Nothing Then
                            .Item(RowFasc_ret3, 14).Value = FormatStd(lsMax.CapacityForce_agY * lsMax.S, 3, False, False) & " g"
                            .Item(RowFasc_ret3, 14).Style = style02
                        End If
                    End If

                    iFasc3 = RowFasc3


                    For i = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            Dim Capacity As Single
                            If Not reg.LimitStateDefinitions(i).UseSpectrumData(reg.Type) Then
                                ' Reads the Y spectrum data or Capacity_agY and writes it at
                                ' offset 2 of each considered block.
                                Capacity = reg.LimitStateDefinitions(i).CapacityYSpectrumData(0).Y  'valore di picco a T=0 dello spettro a capacità
                            Else
                                Capacity = reg.LimitStateDefinitions(i).Capacity_agY * reg.LimitStateDefinitions(i).S
                            End If
                            Dim accelera2 As Single
                            accelera2 = Capacity
                            .Item(RowFasc_ret3, GlobalFirstRow + iFasc3 + 2).Value = FormatStd(accelera2, 3, False, False) & " g"
                            .Item(RowFasc_ret3, GlobalFirstRow + iFasc3 + 2).Style = style02
                            iFasc3 += 4
                        End If
                    Next
                Else
                    ' With no Y pushover, rows 10 and 14 and offset 2 of each block are only
                    ' grayed, keeping their placeholder text.
                    If reg.Type <> Regulation.RegulationType.ITA18 Then
                        If lsMax IsNot Nothing Then
                            .Item(RowFasc_ret3, 10).Style = style05
                        End If
                    Else
                        Dim ls As LimitStateDefinition = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If ls IsNot Nothing AndAlso ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(RowFasc_ret3, 10).Style = style05
                        End If
                        If lsMax IsNot Nothing Then
                            .Item(RowFasc_ret3, 14).Style = style05
                        End If
                    End If
                    iFasc3 = RowFasc3

                    For i = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(RowFasc_ret3, GlobalFirstRow + iFasc3 + 2).Style = style05
                            iFasc3 += 4
                        End If
                    Next
                End If

                'CUSTOMDIR
                If model.SomePushoverNotXY() Then
                    ' Custom-direction capacities fill row 11 (row 15 under ITA18) using the
                    ' CustomDir fields, under the same SLV and lsMax rules.
                    If reg.Type <> Regulation.RegulationType.ITA18 Then
                        If lsMax IsNot Nothing Then
                            .Item(RowFasc_ret3, 11).Value = FormatStd(lsMax.CapacityForce_agCustomDir * lsMax.S, 3, False, False) & " g"
                            .Item(RowFasc_ret3, 11).Style = style02
                        End If
                    Else
                        Dim ls As LimitStateDefinition = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If ls IsNot Nothing AndAlso ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(RowFasc_ret3, 11).Value = FormatStd(ls.CapacityForce_agCustomDir * ls.S, 3, False, False) & " g"
                            .Item(RowFasc_ret3, 11).Style = style02
                        End If
                        If lsMax IsNot Nothing Then
                            .Item(RowFasc_ret3, 15).Value = FormatStd(lsMax.CapacityForce_agCustomDir * lsMax.S, 3, False, False) & " g"
                            .Item(RowFasc_ret3, 15).Style = style02
                        End If
                    End If

                    iFasc3 = RowFasc3

                    For i = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            Dim Capacity As Single
                            If Not reg.LimitStateDefinitions(i).UseSpectrumData(reg.Type) Then
                                ' Reads the custom-direction spectrum data or Capacity_agCustomDir
                                ' and writes it at offset 3 of each considered block.
                                Capacity = reg.LimitStateDefinitions(i).CapacityCustomDirSpectrumData(0).Y  'valore di picco a T=0 dello spettro a capacità
                            Else
                                Capacity = reg.LimitStateDefinitions(i).Capacity_agCustomDir * reg.LimitStateDefinitions(i).S
                            End If
                            ' Here the Single is boxed into an Object before formatting, unlike
                            ' the other directions, which pass a Single.
                            Dim accelera2 As Object
                            accelera2 = Capacity
                            .Item(RowFasc_ret3, GlobalFirstRow + iFasc3 + 3).Value = FormatStd(accelera2, 3, False, False) & " g"
                            .Item(RowFasc_ret3, GlobalFirstRow + iFasc3 + 3).Style = style02
                            iFasc3 += 4
                        End If
                    Next
                Else
                    ' With no custom-direction pushover, rows 11 and 15 and offset 3 of each block
                    ' are grayed, keeping their placeholder text.
                    If reg.Type <> Regulation.RegulationType.ITA18 Then
                        If lsMax IsNot Nothing Then
                            .Item(RowFasc_ret3, 11).Style = style05
                        End If
                    Else
                        Dim ls As LimitStateDefinition = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If ls IsNot Nothing AndAlso ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(RowFasc_ret3, 11).Style = style05
                        End If
                        If lsMax IsNot Nothing Then
                            .Item(RowFasc_ret3, 15).Style = style05
                        End If
                    End If

                    iFasc3 = RowFasc3
                    For i = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(RowFasc_ret3, GlobalFirstRow + iFasc3 + 3).Style = style05
                            iFasc3 += 4
                        End If
                    Next
                End If
            Else
                ' Without any pushover, every acceleration cell is gray, including the
                ' out-of-plane rows even when they hold numbers from the value pass.
                .Item(RowFasc_ret3, 0).Style = style05
                .Item(RowFasc_ret3, 1).Style = style05
                .Item(RowFasc_ret3, 2).Style = style05
                .Item(RowFasc_ret3, 5).Style = style05
                .Item(RowFasc_ret3, 4).Style = style05
                .Item(RowFasc_ret3, 3).Style = style05
                .Item(RowFasc_ret3, 6).Style = style05
                .Item(RowFasc_ret3, 7).Style = style05
                .Item(RowFasc_ret3, 8).Style = style05
                .Item(RowFasc_ret3, 9).Style = style05
                .Item(RowFasc_ret3, 10).Style = style05
                .Item(RowFasc_ret3, 11).Style = style05
                If reg.Type = Regulation.RegulationType.ITA18 Then
                    .Item(RowFasc_ret3, GlobalFirstRow).Style = style05
                    .Item(RowFasc_ret3, 13).Style = style05
                    .Item(RowFasc_ret3, 14).Style = style05
                    .Item(RowFasc_ret3, 15).Style = style05
                End If


                Dim iFasc3 As Integer
                iFasc3 = RowFasc3
                ' Grays all four rows of every considered block, using the same offset walk as the
                ' value pass.
                For i = 0 To reg.LimitStateDefinitions.Count - 1
                    If reg.LimitStateDefinitions(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                        .Item(RowFasc_ret3, GlobalFirstRow + iFasc3).Style = style05
                        .Item(RowFasc_ret3, GlobalFirstRow + iFasc3 + 1).Style = style05
                        .Item(RowFasc_ret3, GlobalFirstRow + iFasc3 + 2).Style = style05
                        .Item(RowFasc_ret3, GlobalFirstRow + iFasc3 + 3).Style = style05
                        iFasc3 += 4
                    End If
                Next
            End If
        End With


        ' RowFasc_ret = 2 is the return-period column index; RowFasc is set later to the first
        ' progress column. The return-period passes reuse RowFasc3 for their row offsets.
        Dim RowFasc, RowFasc_ret As Integer
        RowFasc_ret = 2

        With DataGridView1

            If model.SomePushover(Model.DirEnum.Any) Then
                'pushover
                .Item(RowFasc_ret, 0).Value = ShowTret(model.PanelShear.Envelope_TRet, model.PanelShear.Occurred)
                .Item(RowFasc_ret, 1).Value = ShowTret(model.PanelLimitRotation.Envelope_TRet, model.PanelLimitRotation.Occurred)
                .Item(RowFasc_ret, 2).Value = ShowTret(model.FrameShearCheck.Envelope_TRet, model.FrameShearCheck.Occurred)
                .Item(RowFasc_ret, 5).Value = ShowTret(model.FrameLimitRotation.Envelope_TRet, model.FrameLimitRotation.Occurred)
                .Item(RowFasc_ret, 4).Value = ShowTret(model.Frame75LimitRotation.Envelope_TRet, model.Frame75LimitRotation.Occurred)
                .Item(RowFasc_ret, 3).Value = ShowTret(model.FrameYieldingRotation.Envelope_TRet, model.FrameYieldingRotation.Occurred)

                If model.ctOutOfPlane > 0 Then
                    'Out of Plane
                    .Item(RowFasc_ret, 6).Value = Trim(Str(Math.Round(model.OutOfPlaneSLDTret))) + Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg047")
                    .Item(RowFasc_ret, 7).Value = Trim(Str(Math.Round(model.OutOfPlaneSLVTret))) + Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg048")
                Else
                    ' Both out-of-plane rows get the same key when there are no out-of-plane
                    ' elements, unlike the acceleration column, which uses two different keys.
                    .Item(RowFasc_ret, 6).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg021")
                    .Item(RowFasc_ret, 7).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg021")
                End If

                'StrongBeam Bar
                If Not model.SomePushover(Model.DirEnum.X) Then
                    ' In the return-period column, the X, Y and custom-direction placeholders all
                    ' use the same key, including at offsets 1, 2 and 3 of every considered block.
                    .Item(RowFasc_ret, 9).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg023")
                    If reg.Type = Regulation.RegulationType.ITA18 Then
                        .Item(RowFasc_ret, 13).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg023")
                    End If

                    Dim iFasc3 As Integer
                    iFasc3 = RowFasc3

                    For i = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(RowFasc_ret, GlobalFirstRow + iFasc3 + 1).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg023")
                            iFasc3 += 4
                        End If
                    Next
                End If


                'WeakBeam BAR
                If Not model.SomePushover(Model.DirEnum.Y) Then
                    .Item(RowFasc_ret, 10).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg023")
                    If reg.Type = Regulation.RegulationType.ITA18 Then
                        .Item(RowFasc_ret, 14).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg023")
                    End If

                    Dim iFasc3 As Integer
                    iFasc3 = RowFasc3

                    For i = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(RowFasc_ret, GlobalFirstRow + iFasc3 + 2).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg023")
                            iFasc3 += 4
                        End If
                    Next
                End If


                'CUSTOMDIR BAR
                If Not model.SomePushoverNotXY() Then
                    .Item(RowFasc_ret, 11).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg023")
                    If reg.Type = Regulation.RegulationType.ITA18 Then
                        .Item(RowFasc_ret, 15).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg023")
                    End If

                    Dim iFasc3 As Integer
                    iFasc3 = RowFasc3

                    For i = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(RowFasc_ret, GlobalFirstRow + iFasc3 + 3).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg023")
                            iFasc3 += 4
                        End If
                    Next
                End If


            Else
                ' Without any pushover, the six event rows reuse the same placeholder keys as the
                ' acceleration column.
                .Item(RowFasc_ret, 0).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg027")
                .Item(RowFasc_ret, 1).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg028")
                .Item(RowFasc_ret, 2).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg029")
                .Item(RowFasc_ret, 5).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg030")
                .Item(RowFasc_ret, 4).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg031")
                .Item(RowFasc_ret, 3).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg032")
                If model.ctOutOfPlane > 0 Then
                    'Out of Plane
                    .Item(RowFasc_ret, 6).Value = Trim(Str(Math.Round(model.OutOfPlaneSLDTret))) + Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg047")
                    .Item(RowFasc_ret, 7).Value = Trim(Str(Math.Round(model.OutOfPlaneSLVTret))) + Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg048")
                Else
                    .Item(RowFasc_ret, 6).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                    .Item(RowFasc_ret, 7).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                End If


                ' Every remaining return-period cell, including every row of every considered
                ' block, gets the same placeholder key when there is no pushover.
                .Item(RowFasc_ret, 8).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                .Item(RowFasc_ret, 9).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                .Item(RowFasc_ret, 10).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                .Item(RowFasc_ret, 11).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                If reg.Type = Regulation.RegulationType.ITA18 Then
                    .Item(RowFasc_ret, GlobalFirstRow).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                    .Item(RowFasc_ret, 13).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                    .Item(RowFasc_ret, 14).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                    .Item(RowFasc_ret, 15).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                End If

                Dim iFasc3 As Integer
                iFasc3 = RowFasc3

                For i = 0 To reg.LimitStateDefinitions.Count - 1
                    If reg.LimitStateDefinitions(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                        .Item(RowFasc_ret, GlobalFirstRow + iFasc3).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                        .Item(RowFasc_ret, GlobalFirstRow + iFasc3 + 1).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                        .Item(RowFasc_ret, GlobalFirstRow + iFasc3 + 2).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                        .Item(RowFasc_ret, GlobalFirstRow + iFasc3 + 3).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg033")
                        iFasc3 += 4
                    End If
                Next
            End If

        End With


        ' Return-period style pass, which also writes the capacity return periods, mirroring the
        ' acceleration style pass.
        With DataGridView1
            If model.SomePushover(Model.DirEnum.Any) Then
                ' An event that occurred is styled bold orange and one that did not is styled bold
                ' gray, exactly as in the acceleration column.
                If model.PanelShear.Occurred Then
                    .Item(RowFasc_ret, 0).Style = style02
                Else
                    .Item(RowFasc_ret, 0).Style = style04
                End If
                If model.PanelLimitRotation.Occurred Then
                    .Item(RowFasc_ret, 1).Style = style02
                Else
                    .Item(RowFasc_ret, 1).Style = style04
                End If
                If model.FrameShearCheck.Occurred Then
                    .Item(RowFasc_ret, 2).Style = style02
                Else
                    .Item(RowFasc_ret, 2).Style = style04
                End If
                If model.FrameLimitRotation.Occurred Then
                    .Item(RowFasc_ret, 5).Style = style02
                Else
                    .Item(RowFasc_ret, 5).Style = style04
                End If
                If model.Frame75LimitRotation.Occurred Then
                    .Item(RowFasc_ret, 4).Style = style02
                Else
                    .Item(RowFasc_ret, 4).Style = style04
                End If
                If model.FrameYieldingRotation.Occurred Then
                    .Item(RowFasc_ret, 3).Style = style02
                Else
                    .Item(RowFasc_ret, 3).Style = style04
                End If

                If model.ctOutOfPlane > 0 Then
                    .Item(RowFasc_ret, 6).Style = style02
                Else
                    .Item(RowFasc_ret, 6).Style = style05
                End If

                If model.ctOutOfPlane > 0 Then
                    .Item(RowFasc_ret, 7).Style = style02
                Else
                    .Item(RowFasc_ret, 7).Style = style05
                End If

                ' Return periods are rounded to whole numbers and converted back to Single before
                ' FormatStd, then given a localized suffix. For example, 475.4 becomes 475. Row
                ' selection follows the same ITA18, SLV and lsMax rules as the acceleration
                ' capacities.
                If reg.Type <> Regulation.RegulationType.ITA18 Then
                    If lsMax IsNot Nothing Then
                        .Item(RowFasc_ret, 8).Value = FormatStd(CSng(Math.Round(lsMax.CapacityForceTret))) + Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg049")
                        .Item(RowFasc_ret, 8).Style = style02
                    End If
                Else
                    Dim ls As LimitStateDefinition
                    ls = reg.LimitStateDefinitions.FindLimitState("SLV")
                    If ls IsNot Nothing AndAlso ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                        .Item(RowFasc_ret, 8).Value = FormatStd(CSng(Math.Round(ls.CapacityForceTret))) + Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg049")
                        .Item(RowFasc_ret, 8).Style = style02
                    End If
                    If lsMax IsNot Nothing Then
                        .Item(RowFasc_ret, GlobalFirstRow).Value = FormatStd(CSng(Math.Round(lsMax.CapacityForceTret))) + Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg049")
                        .Item(RowFasc_ret, GlobalFirstRow).Style = style02
                    End If
                End If

                Dim iFasc3 As Integer
                iFasc3 = RowFasc3

                ' Offset 0 of each considered block shows that limit state's rounded CapacityTret,
                ' in bold orange.
                For i = 0 To reg.LimitStateDefinitions.Count - 1
                    If reg.LimitStateDefinitions(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                        .Item(RowFasc_ret, GlobalFirstRow + iFasc3).Value = FormatStd(CSng(Math.Round(reg.LimitStateDefinitions(i).CapacityTret))) + Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg050")
                        .Item(RowFasc_ret, GlobalFirstRow + iFasc3).Style = style02
                        iFasc3 += 4
                    End If
                Next

                'TRave X
                If model.SomePushover(Model.DirEnum.X) Then
                    If reg.Type <> Regulation.RegulationType.ITA18 Then
                        If lsMax IsNot Nothing Then
                            .Item(RowFasc_ret, 9).Value = FormatStd(CSng(Math.Round(lsMax.CapacityForceTretX))) + Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg051")
                            .Item(RowFasc_ret, 9).Style = style02
                        End If
                    Else
                        Dim ls As LimitStateDefinition
                        ls = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If ls IsNot Nothing AndAlso ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(RowFasc_ret, 9).Value = FormatStd(CSng(Math.Round(ls.CapacityForceTretX))) + Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg051")
                            .Item(RowFasc_ret, 9).Style = style02
                        End If
                        If lsMax IsNot Nothing Then
                            .Item(RowFasc_ret, 13).Value = FormatStd(CSng(Math.Round(lsMax.CapacityForceTretX))) + Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg051")
                            .Item(RowFasc_ret, 13).Style = style02
                        End If
                    End If
                    iFasc3 = RowFasc3

                    For i = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(RowFasc_ret, GlobalFirstRow + iFasc3 + 1).Value = FormatStd(CSng(Math.Round(reg.LimitStateDefinitions(i).CapacityTretX))) + Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg052")
                            .Item(RowFasc_ret, GlobalFirstRow + iFasc3 + 1).Style = style02
                            iFasc3 += 4
                        End If
                    Next
                Else
                    ' With no X pushover, these cells are only grayed; the placeholder written in
                    ' the value pass remains.
                    If reg.Type <> Regulation.RegulationType.ITA18 Then
                        If lsMax IsNot Nothing Then
                            .Item(RowFasc_ret, 9).Style = style05
                        End If
                    Else
                        Dim ls As LimitStateDefinition
                        ls = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If ls IsNot Nothing AndAlso ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(RowFasc_ret, 9).Style = style05
                        End If
                        If lsMax IsNot Nothing Then
                            .Item(RowFasc_ret, 13).Style = style05
                        End If
                    End If

                    iFasc3 = RowFasc3
                    For i = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(RowFasc_ret, GlobalFirstRow + iFasc3 + 1).Style = style05
                            iFasc3 += 4
                        End If
                    Next
                End If


                'Tave Y
                If model.SomePushover(Model.DirEnum.Y) Then
                    ' Y-direction return periods go to row 10 (row 14 under ITA18) and offset 2 of
                    ' each block.
                    If reg.Type <> Regulation.RegulationType.ITA18 Then
                        If lsMax IsNot Nothing Then
                            .Item(RowFasc_ret, 10).Value = FormatStd(CSng(Math.Round(lsMax.CapacityForceTretY))) + Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg053")
                            .Item(RowFasc_ret, 10).Style = style02
                        End If
                    Else
                        Dim ls As LimitStateDefinition
                        ls = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If ls IsNot Nothing AndAlso ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(RowFasc_ret, 10).Value = FormatStd(CSng(Math.Round(ls.CapacityForceTretY))) + Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg053")
                            .Item(RowFasc_ret, 10).Style = style02
                        End If
                        If lsMax IsNot Nothing Then
                            .Item(RowFasc_ret, 14).Value = FormatStd(CSng(Math.Round(lsMax.CapacityForceTretY))) + Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg053")
                            .Item(RowFasc_ret, 14).Style = style02
                        End If
                    End If

                    iFasc3 = RowFasc3

                    For i = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(RowFasc_ret, GlobalFirstRow + iFasc3 + 2).Value = FormatStd(CSng(Math.Round(reg.LimitStateDefinitions(i).CapacityTretY))) + Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg054")
                            .Item(RowFasc_ret, GlobalFirstRow + iFasc3 + 2).Style = style02
                            iFasc3 += 4
                        End If
                    Next
                Else
                    ' With no Y pushover, rows 10 and 14 and offset 2 of each block are grayed
                    ' over their placeholders.
                    If reg.Type <> Regulation.RegulationType.ITA18 Then
                        If lsMax IsNot Nothing Then
                            .Item(RowFasc_ret, 10).Style = style05
                        End If
                    Else
                        Dim ls As LimitStateDefinition
                        ls = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If ls IsNot Nothing AndAlso ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(RowFasc_ret, 10).Style = style05
                        End If
                        If lsMax IsNot Nothing Then
                            .Item(RowFasc_ret, 14).Style = style05
                        End If
                    End If

                    iFasc3 = RowFasc3
                    For i = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(RowFasc_ret, GlobalFirstRow + iFasc3 + 2).Style = style05
                            iFasc3 += 4
                        End If
                    Next
                End If

                'TCOSTOMDIR
                If model.SomePushoverNotXY() Then
                    ' Custom-direction return periods go to row 11 (row 15 under ITA18) and offset
                    ' 3 of each block, using the CustomDir fields and the same suffix keys as the
                    ' Y rows.
                    If reg.Type <> Regulation.RegulationType.ITA18 Then
                        If lsMax IsNot Nothing Then
                            .Item(RowFasc_ret, 11).Value = FormatStd(CSng(Math.Round(lsMax.CapacityForceTretCustomDir))) + Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg053")
                            .Item(RowFasc_ret, 11).Style = style02
                        End If
                    Else
                        Dim ls As LimitStateDefinition
                        ls = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If ls IsNot Nothing AndAlso ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(RowFasc_ret, 11).Value = FormatStd(CSng(Math.Round(ls.CapacityForceTretCustomDir))) + Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg053")
                            .Item(RowFasc_ret, 11).Style = style02
                        End If
                        If lsMax IsNot Nothing Then
                            .Item(RowFasc_ret, 15).Value = FormatStd(CSng(Math.Round(lsMax.CapacityForceTretCustomDir))) + Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg053")
                            .Item(RowFasc_ret, 15).Style = style02
                        End If
                    End If

                    iFasc3 = RowFasc3

                    For i = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(RowFasc_ret, GlobalFirstRow + iFasc3 + 3).Value = FormatStd(CSng(Math.Round(reg.LimitStateDefinitions(i).CapacityTretCustomDir))) + Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg054")
                            .Item(RowFasc_ret, GlobalFirstRow + iFasc3 + 3).Style = style02
                            iFasc3 += 4
                        End If
                    Next
                Else
                    ' With no custom-direction pushover, rows 11 and 15 and offset 3 of each block
                    ' are grayed over their placeholders.
                    If reg.Type <> Regulation.RegulationType.ITA18 Then
                        If lsMax IsNot Nothing Then
                            .Item(RowFasc_ret, 11).Style = style05
                        End If
                    Else
                        Dim ls As LimitStateDefinition
                        ls = reg.LimitStateDefinitions.FindLimitState("SLV")
                        If ls IsNot Nothing AndAlso ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(RowFasc_ret, 11).Style = style05
                        End If
                        If lsMax IsNot Nothing Then
                            .Item(RowFasc_ret, 15).Style = style05
                        End If
                    End If

                    iFasc3 = RowFasc3
                    For i = 0 To reg.LimitStateDefinitions.Count - 1
                        If reg.LimitStateDefinitions(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            .Item(RowFasc_ret, GlobalFirstRow + iFasc3 + 3).Style = style05
                            iFasc3 += 4
                        End If
                    Next
                End If

            Else
                ' Without any pushover, every return-period cell is gray, mirroring the
                ' acceleration column's no-pushover style pass.
                .Item(RowFasc_ret, 0).Style = style05
                .Item(RowFasc_ret, 1).Style = style05
                .Item(RowFasc_ret, 2).Style = style05
                .Item(RowFasc_ret, 5).Style = style05
                .Item(RowFasc_ret, 4).Style = style05
                .Item(RowFasc_ret, 3).Style = style05
                .Item(RowFasc_ret, 6).Style = style05
                .Item(RowFasc_ret, 7).Style = style05
                .Item(RowFasc_ret, 8).Style = style05
                .Item(RowFasc_ret, 9).Style = style05
                .Item(RowFasc_ret, 10).Style = style05
                .Item(RowFasc_ret, 11).Style = style05
                If reg.Type = Regulation.RegulationType.ITA18 Then
                    .Item(RowFasc_ret, GlobalFirstRow).Style = style05
                    .Item(RowFasc_ret, 13).Style = style05
                    .Item(RowFasc_ret, 14).Style = style05
                    .Item(RowFasc_ret, 15).Style = style05
                End If

                Dim iFasc3 As Integer
                iFasc3 = RowFasc3

                For i = 0 To reg.LimitStateDefinitions.Count - 1
                    If reg.LimitStateDefinitions(i).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                        .Item(RowFasc_ret, GlobalFirstRow + iFasc3).Style = style05
                        .Item(RowFasc_ret, GlobalFirstRow + iFasc3 + 1).Style = style05
                        .Item(RowFasc_ret, GlobalFirstRow + iFasc3 + 2).Style = style05
                        .Item(RowFasc_ret, GlobalFirstRow + iFasc3 + 3).Style = style05
                        iFasc3 += 4
                    End If
                Next
            End If
        End With


        ' Column 3 is the first progress column, which is where the progress columns handed to
        ' RiskFactoReader_old begin.
        RowFasc = 3


        ' The tool strip combo box selects the metric for the progress columns: index 0 uses the
        ' acceleration-based risk factors and any other index uses the return-period-based ones.
        ' Both calls receive the same regulation, start column and style03.
        If ToolStripComboBox1.SelectedIndex = 0 Then
            RiskFactoReader_old(model.RiskFactorPGA, reg, RowFasc, style03)
        Else
            RiskFactoReader_old(model.RiskFactorTret, reg, RowFasc, style03)
        End If

        ' Runs after RiskFactoReader_old, so for events that occurred these names are what remains
        ' in column 3, rows 0 to 5. "Pushover" is replaced by "PO ", so "Pushover1" shows as "PO
        ' 1".
        If model.PanelShear.Occurred Then DataGridView1.Item(RowFasc, 0).Value = Replace(model.PanelShear.EnvelopeEvent.AusName, "Pushover", "PO ")

        If model.PanelLimitRotation.Occurred Then DataGridView1.Item(RowFasc, 1).Value = Replace(model.PanelLimitRotation.EnvelopeEvent.AusName, "Pushover", "PO ")

        If model.FrameShearCheck.Occurred Then DataGridView1.Item(RowFasc, 2).Value = Replace(model.FrameShearCheck.EnvelopeEvent.AusName, "Pushover", "PO ")

        If model.FrameLimitRotation.Occurred Then DataGridView1.Item(RowFasc, 5).Value = Replace(model.FrameLimitRotation.EnvelopeEvent.AusName, "Pushover", "PO ")

        If model.Frame75LimitRotation.Occurred Then DataGridView1.Item(RowFasc, 4).Value = Replace(model.Frame75LimitRotation.EnvelopeEvent.AusName, "Pushover", "PO ")

        If model.FrameYieldingRotation.Occurred Then DataGridView1.Item(RowFasc, 3).Value = Replace(model.FrameYieldingRotation.EnvelopeEvent.AusName, "Pushover", "PO ")

        ' Column RowFasc + 1 (column 4) gets the name of the element where each occurred event
        ' happened, again only for rows 0 to 5 and only when Occurred is set.
        If model.PanelShear.Occurred Then DataGridView1.Item(RowFasc + 1, 0).Value = model.PanelShear.EnvelopeEvent.Element.ElementName(False)

        If model.PanelLimitRotation.Occurred Then DataGridView1.Item(RowFasc + 1, 1).Value = model.PanelLimitRotation.EnvelopeEvent.Element.ElementName(False)

        If model.FrameShearCheck.Occurred Then DataGridView1.Item(RowFasc + 1, 2).Value = model.FrameShearCheck.EnvelopeEvent.Element.ElementName(False)

        If model.FrameLimitRotation.Occurred Then DataGridView1.Item(RowFasc + 1, 5).Value = model.FrameLimitRotation.EnvelopeEvent.Element.ElementName(False)

        If model.Frame75LimitRotation.Occurred Then DataGridView1.Item(RowFasc + 1, 4).Value = model.Frame75LimitRotation.EnvelopeEvent.Element.ElementName(False)

        If model.FrameYieldingRotation.Occurred Then DataGridView1.Item(RowFasc + 1, 3).Value = model.FrameYieldingRotation.EnvelopeEvent.Element.ElementName(False)

        ' The label, acceleration and return-period columns size to their contents; none of the
        ' columns can be sorted, since sorting would break the fixed row layout.
        For i = 0 To 2
            DataGridView1.Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            DataGridView1.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        ' Every column from index 3 up to the third-last fills the remaining width. For example,
        ' with three definitions there are 8 columns, so columns 3 to 5 fill and columns 6 and 7
        ' size to their contents.
        For i = 3 To DataGridView1.ColumnCount - 3
            DataGridView1.Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            DataGridView1.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        ' The last two columns size to their contents, which relies on those two being the final
        ' columns added.
        For i = DataGridView1.ColumnCount - 2 To DataGridView1.ColumnCount - 1
            DataGridView1.Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            DataGridView1.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        ' Freezing column 0 keeps the row labels visible while scrolling sideways; ReadOnly blocks
        ' editing of the computed values.
        DataGridView1.Columns(0).Frozen = True
        DataGridView1.ReadOnly = True

        ' For reinforced concrete or EU regulations, the global block at rows 8 to 11 is hidden.
        ' Rows 12 to 15 are hidden only when the building is reinforced concrete under ITA18,
        ' because an EU regulation can never also be ITA18.
        If model.BuildingStructure = Model.BuildingStructureType.ReinforcedConcrete OrElse reg.Type = Regulation.RegulationType.EU Then
            DataGridView1.Rows(8).Visible = False
            DataGridView1.Rows(9).Visible = False
            DataGridView1.Rows(10).Visible = False
            DataGridView1.Rows(11).Visible = False
            If reg.Type = Regulation.RegulationType.ITA18 Then
                DataGridView1.Rows(GlobalFirstRow).Visible = False
                DataGridView1.Rows(13).Visible = False
                DataGridView1.Rows(14).Visible = False
                DataGridView1.Rows(15).Visible = False
            End If
        End If
        ' The form height follows the grid's preferred height plus the tool strip and a 50-pixel
        ' margin. Rows hidden just above are excluded, which is why this line comes after the row
        ' hiding.
        Me.Height = DataGridView1.PreferredSize.Height + ToolStrip1.Height + 50
    End Sub

End Class
