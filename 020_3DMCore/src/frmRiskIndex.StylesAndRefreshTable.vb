' Builds and fills the risk-index table in DataGridView1. RefreshTable runs first: it recreates
' the shared cell styles, rebuilds the columns (label, PGA/Tr thresholds, one progress column per
' limit state, analysis and element) and the labelled rows. It then passes the selected
' risk-factor matrix to a reader, which writes one column per limit state and advances the column
' counter it receives ByRef. RiskFactoReader_old is such a reader: it maps rows of the RiskFactor
' matrix onto fixed grid rows and greys out cells whose analysis is missing. The style fields are
' written by RefreshTable and read by every cell assignment after it, so they must be built before
' any reader runs.
Imports System.Math
Imports BaseLyr
Imports lang3dm
Partial Public Class frmRiskIndex
  Inherits ThemeManagementUI.FormBase
  '-------------------------------------------------------------------------------------------------------------------------
  'Dichiarazione delle variabili


  '------------------------------------------------------------------

  'COLORI
  Dim BoldFont As Font
  ''' <summary>
  ''' Cell styles shared by the refresh and the readers. Each refresh replaces them with fresh
  ''' copies of the grid's default style, so cells written by an earlier refresh keep their old
  ''' instances.
  ''' </summary>
  Dim RiskFactorStyle As DataGridViewCellStyle
  Dim PGAStyle As DataGridViewCellStyle
  Dim FirstRowStyle As DataGridViewCellStyle
  Dim DisabledStyle As DataGridViewCellStyle
  Dim NeverStyle As DataGridViewCellStyle
  Dim NotVerifiedStyle As DataGridViewCellStyle
  '-----------------------------------------------

  Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip

#Region "Old Method (keep here to ensure id values)"
  ''' <summary>
  ''' Fills one grid column per limit state definition, starting at column c, and returns in c the
  ''' first column after the last one written. Column index j in RiskFactor is the limit state
  ''' index. Rows 0..5 hold local events, rows 6..7 out-of-plane checks, rows 8..11 the global and
  ''' per-direction indices, and GlobalFirstRow and rows 13..15 the per-limit-state capacity block.
  ''' A value of -1 or less is treated as "not available".
  ''' </summary>
  Private Sub RiskFactoReader_old(ByVal RiskFactor(,) As Single, ByVal reg As Regulation, ByRef c As Integer, DisabledStyle As DataGridViewCellStyle)

    'colonna verticale di dichiarazione della capacità
    Dim CountCp As Integer
    ' Column that receives analysis names. It is a single fixed column shared by every limit
    ' state, unlike column c, which moves on with each j.
    If reg.Type = Regulation.RegulationType.EU Then CountCp = 6 Else CountCp = 7

    With DataGridView1

      'colonne orizzontali riempite secondo Limit State Definition
      For j As Integer = 0 To reg.LimitStateDefinitions.Count - 1
        ' The Tr value is read into an Integer here, so any fractional part is rounded by the
        ' conversion.
        Dim uls As LimitStateDefinition = reg.LimitStateDefinitions(j)
        Dim ulsTr As Integer = uls.Tr

        'INIZIO della sezione del report riservata agli SLC (SLIDE 5) ULS1 era uno ULS2 lo scrivevo più avanti ma era diverso....
        Dim StartRowSection As Integer = 8
        ' For the ITA18 "SLC" state the four-row section starts at GlobalFirstRow instead of row
        ' 8. Its threshold columns 3..5 are shown as disabled on those rows.
        If reg.Type = Regulation.RegulationType.ITA18 And uls.Name = "SLC" Then
          StartRowSection = GlobalFirstRow
          'Nascondo gli altri SL
          For k As Integer = 0 To 3
            .Item(3, StartRowSection + k).Value = "--"
            .Item(3, StartRowSection + k).Style = DisabledStyle
            .Item(4, StartRowSection + k).Value = "--"
            .Item(4, StartRowSection + k).Style = DisabledStyle
            .Item(5, StartRowSection + k).Value = "--"
            .Item(5, StartRowSection + k).Style = DisabledStyle
          Next
        Else
          StartRowSection = 8
          ' Outside the ITA18 SLC case, rows 8..11 get columns 3 and 4 disabled. Column 6 is also
          ' disabled on those rows unless the regulation is EU.
          For k As Integer = 0 To 3
            .Item(3, StartRowSection + k).Value = "--"
            .Item(3, StartRowSection + k).Style = DisabledStyle
            .Item(4, StartRowSection + k).Value = "--"
            .Item(4, StartRowSection + k).Style = DisabledStyle
            ' Lascio solo gli EU
            If reg.Type <> Regulation.RegulationType.EU Then
              .Item(6, StartRowSection + k).Value = "--"
              .Item(6, StartRowSection + k).Style = DisabledStyle
            End If
          Next
        End If

        'i risultati verranno popolati di volta in volta in una singola riga a SLDispl SLDamage SLU
        .Item(c, 0).Value = ""
        ' Rows 0..5 of this column start blank and the section rows start as "--", so any event or
        ' index that is not written below stays visibly empty.
        .Item(c, 1).Value = ""
        .Item(c, 2).Value = ""
        .Item(c, 5).Value = ""
        .Item(c, 4).Value = ""
        .Item(c, 3).Value = ""

        .Item(c, StartRowSection).Value = "--"
        .Item(c, StartRowSection + 1).Value = "--"
        .Item(c, StartRowSection + 2).Value = "--"
        .Item(c, StartRowSection + 3).Value = "--"

        'RIEMPIO LA MATRICE RISULTATO
        If model.SomePushover(Model.DirEnum.Any) Then

          'Capacità e Prestazione ELU frame
          If model.PanelShear.Occurred Then .Item(c, 0).Value = RiskFactor(0, j)
          ' Each local event row 0..5 takes the RiskFactor row with the same index, and only when
          ' that event occurred. Rows 3, 4 and 5 map to yielding, 75% and limit rotation in that
          ' order.
          If model.PanelLimitRotation.Occurred Then .Item(c, 1).Value = RiskFactor(1, j)

          If model.FrameShearCheck.Occurred Then .Item(c, 2).Value = RiskFactor(2, j)
          If model.FrameLimitRotation.Occurred Then .Item(c, 5).Value = RiskFactor(5, j)
          If model.Frame75LimitRotation.Occurred Then .Item(c, 4).Value = RiskFactor(4, j)

          If model.FrameYieldingRotation.Occurred Then .Item(c, 3).Value = RiskFactor(3, j)

          'Risk factor globale

          If RiskFactor(8, j) > -1 Then
            ' The global index goes on the first section row. The next branch chooses which
            ' analysis name to show beside it in column CountCp.
            .Item(c, StartRowSection).Value = RiskFactor(8, j)

            ' When the capacities in X, Y and the custom direction are all equal, the name is the
            ' first non-null one in the order X, Y, custom.
            If uls.CapacityForce_agX = uls.CapacityForce_agY AndAlso uls.CapacityForce_agX = uls.CapacityForce_agCustomDir Then
              If uls.CapacityForceAnalysisName(0) IsNot Nothing Then
                .Item(CountCp, StartRowSection).Value = uls.CapacityForceAnalysisName(0)
              ElseIf uls.CapacityForceAnalysisName(1) IsNot Nothing Then
                .Item(CountCp, StartRowSection).Value = uls.CapacityForceAnalysisName(1)
              ElseIf uls.CapacityForceAnalysisName(2) IsNot Nothing Then
                .Item(CountCp, StartRowSection).Value = uls.CapacityForceAnalysisName(2)
              Else
                ' No analysis name exists for any direction, so a localized message is shown
                ' instead.
                .Item(CountCp, StartRowSection).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg065")
              End If
            Else
              Dim greaterThanX As Boolean
              Dim greaterThanY As Boolean
              ' The two flags set by utilBase.MinEx pick the name index. greaterThanY selects
              ' index 2, otherwise greaterThanX selects 0, otherwise 1.
              utilBase.MinEx(uls.CapacityForce_agCustomDir, utilBase.MinEx(uls.CapacityForce_agX, uls.CapacityForce_agY, greaterThanX), greaterThanY)
              If greaterThanY Then
                ' CountCp is shared by all limit states, so a name that differs from the one
                ' already there is appended after a comma instead of replacing it. Example: "A"
                ' then "B" gives "A, B", and a repeated "A" is not added again.
                If .Item(CountCp, StartRowSection).Value Is Nothing Then
                  .Item(CountCp, StartRowSection).Value = uls.CapacityForceAnalysisName(2)
                ElseIf Not .Item(CountCp, StartRowSection).Value.Equals(uls.CapacityForceAnalysisName(2)) Then
                  .Item(CountCp, StartRowSection).Value += ", " + uls.CapacityForceAnalysisName(2)
                End If
              ElseIf greaterThanX Then
                If .Item(CountCp, StartRowSection).Value Is Nothing Then
                  .Item(CountCp, StartRowSection).Value = uls.CapacityForceAnalysisName(0)
                ElseIf Not .Item(CountCp, StartRowSection).Value.Equals(uls.CapacityForceAnalysisName(0)) Then
                  .Item(CountCp, StartRowSection).Value += ", " + uls.CapacityForceAnalysisName(0)
                End If
              Else
                If .Item(CountCp, StartRowSection).Value Is Nothing Then
                  .Item(CountCp, StartRowSection).Value = uls.CapacityForceAnalysisName(1)
                ElseIf Not .Item(CountCp, StartRowSection).Value.Equals(uls.CapacityForceAnalysisName(1)) Then
                  .Item(CountCp, StartRowSection).Value += ", " + uls.CapacityForceAnalysisName(1)
                End If
              End If
            End If
          Else
            .Item(c, StartRowSection).Value = "--"
            .Item(c, StartRowSection).Style = DisabledStyle
          End If

          'analisi gravitativa
          For j1 As Integer = 1 To 3
            ' RiskFactor rows 9, 10 and 11 fill section rows +1, +2 and +3, with analysis names
            ' taken from index 0, 1 and 2.
            If RiskFactor(8 + j1, j) > -1 Then
              .Item(c, StartRowSection + j1).Value = RiskFactor(8 + j1, j)
              .Item(CountCp, StartRowSection + j1).Value = uls.CapacityForceAnalysisName(j1 - 1)
            Else
              .Item(c, StartRowSection + j1).Value = "--"
              .Item(c, StartRowSection + j1).Style = DisabledStyle
            End If
          Next

          ' Direction rows are greyed out afterwards when no pushover exists in that direction: +1
          ' for X, +2 for Y, +3 for directions other than X and Y. This overrides any value
          ' written in the loop above.
          If Not model.SomePushover(Model.DirEnum.X) Then
            .Item(c, StartRowSection + 1).Value = "--"
            .Item(c, StartRowSection + 1).Style = DisabledStyle
          End If

          If Not model.SomePushover(Model.DirEnum.Y) Then
            .Item(c, StartRowSection + 2).Value = "--"
            .Item(c, StartRowSection + 2).Style = DisabledStyle
          End If

          If Not model.SomePushoverNotXY Then
            .Item(c, StartRowSection + 3).Value = "--"
            .Item(c, StartRowSection + 3).Style = DisabledStyle
          End If

        End If

        '------------------------------------------------------------------------
        '                     Valori di Stato Limite ELU
        '------------------------------------------------------------------------
        'INIZIO della sezione del report riservata a SLU e SLD/DL "SLD Dl e Vlu Piano e Piano +75% Piano Pannelli" SLIDE 6
        Dim ShiftRows As Integer = 0
        ' Under ITA18 the per-limit-state block is shifted down 4 rows, past the extra SLC section
        ' that RefreshTable adds.
        If reg.Type = Regulation.RegulationType.ITA18 Then
          ShiftRows = 4
        End If
        'VALORI PER CIASCUN STATO LIMITE ELU

        For n As Integer = 0 To reg.LimitStateDefinitions.Count - 1
          ' Only limit states marked ToBeConsidered own a 4-row block. ShiftRows advances only for
          ' them, which keeps this numbering in step with the rows RefreshTable creates.
          If reg.LimitStateDefinitions(n).MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
            'capacità frame
            If model.SomePushover(Model.DirEnum.Any) Then

              ' Within column c, only the block of limit state j gets values, and only when its
              ' RiskFactor(GlobalFirstRow, n) is zero or more. The blocks of the other limit
              ' states become disabled "--".
              If n = j And RiskFactor(GlobalFirstRow, n) >= 0 Then
                .Item(c, GlobalFirstRow + ShiftRows).Value = RiskFactor(GlobalFirstRow, n)
                ' The main row's analysis name follows the same rule as the global index above.
                ' Its Tag also records the chosen direction index (0 = X, 1 = Y, 2 = custom),
                ' except when the fallback message is used.
                If uls.Capacity_agX = uls.Capacity_agY AndAlso uls.Capacity_agX = uls.Capacity_agCustomDir Then
                  If uls.CapacityAnalysisName(0) IsNot Nothing Then
                    .Item(CountCp, GlobalFirstRow + ShiftRows).Value = uls.CapacityAnalysisName(0)
                    .Item(c, GlobalFirstRow + ShiftRows).Tag = 0
                  ElseIf uls.CapacityAnalysisName(1) IsNot Nothing Then
                    .Item(CountCp, GlobalFirstRow + ShiftRows).Value = uls.CapacityAnalysisName(1)
                    .Item(c, GlobalFirstRow + ShiftRows).Tag = 1
                  ElseIf uls.CapacityAnalysisName(2) IsNot Nothing Then
                    .Item(CountCp, GlobalFirstRow + ShiftRows).Value = uls.CapacityAnalysisName(2)
                    .Item(c, GlobalFirstRow + ShiftRows).Tag = 2
                  Else
                    .Item(CountCp, GlobalFirstRow + ShiftRows).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg065")
                  End If
                Else
                  Dim greaterThanX As Boolean
                  Dim greaterThanY As Boolean
                  utilBase.MinEx(uls.Capacity_agCustomDir, utilBase.MinEx(uls.Capacity_agX, uls.Capacity_agY, greaterThanX), greaterThanY)
                  ' Here a single name is written, not accumulated, because each limit state has
                  ' its own block rows.
                  .Item(CountCp, GlobalFirstRow + ShiftRows).Value = If(greaterThanY, uls.CapacityAnalysisName(2), If(greaterThanX, uls.CapacityAnalysisName(0), uls.CapacityAnalysisName(1)))
                  .Item(c, GlobalFirstRow + ShiftRows).Tag = If(greaterThanY, 2, If(greaterThanX, 0, 1))
                End If


                'analisi pushover X
                If Not model.SomePushover(Model.DirEnum.X) Then
                  .Item(c, GlobalFirstRow + ShiftRows + 1).Value = "--"
                  .Item(c, GlobalFirstRow + ShiftRows + 1).Style = DisabledStyle
                Else
                  ' RiskFactor rows 13, 14 and 15 feed the X, Y and other-direction rows. Each
                  ' cell's Tag records the direction index used.
                  .Item(c, GlobalFirstRow + ShiftRows + 1).Value = RiskFactor(13, n)
                  .Item(CountCp, GlobalFirstRow + ShiftRows + 1).Value = uls.CapacityAnalysisName(0)
                  .Item(c, GlobalFirstRow + ShiftRows + 1).Tag = 0
                End If

                'analisi pushover Y

                If Not model.SomePushover(Model.DirEnum.Y) Then
                  .Item(c, GlobalFirstRow + ShiftRows + 2).Value = "--"
                  .Item(c, GlobalFirstRow + ShiftRows + 2).Style = DisabledStyle
                Else
                  .Item(c, GlobalFirstRow + ShiftRows + 2).Value = RiskFactor(14, n)
                  .Item(CountCp, GlobalFirstRow + ShiftRows + 2).Value = uls.CapacityAnalysisName(1)
                  .Item(c, GlobalFirstRow + ShiftRows + 2).Tag = 1
                End If

                'analisi pushover 45
                If Not model.SomePushoverNotXY Then
                  .Item(c, GlobalFirstRow + ShiftRows + 3).Value = "--"
                  .Item(c, GlobalFirstRow + ShiftRows + 3).Style = DisabledStyle
                Else
                  .Item(c, GlobalFirstRow + ShiftRows + 3).Value = RiskFactor(15, n)
                  .Item(CountCp, GlobalFirstRow + ShiftRows + 3).Value = uls.CapacityAnalysisName(2)
                  .Item(c, GlobalFirstRow + ShiftRows + 3).Tag = 2
                End If
              Else
                ' Either this is another limit state's block or the index is negative. All four
                ' rows are shown as disabled.
                .Item(c, GlobalFirstRow + ShiftRows).Value = "--"
                .Item(c, GlobalFirstRow + ShiftRows + 1).Value = "--"
                .Item(c, GlobalFirstRow + ShiftRows + 2).Value = "--"
                .Item(c, GlobalFirstRow + ShiftRows + 3).Value = "--"

                .Item(c, GlobalFirstRow + ShiftRows).Style = DisabledStyle
                .Item(c, GlobalFirstRow + ShiftRows + 1).Style = DisabledStyle
                .Item(c, GlobalFirstRow + ShiftRows + 2).Style = DisabledStyle
                .Item(c, GlobalFirstRow + ShiftRows + 3).Style = DisabledStyle


              End If
            Else

              ' Without any pushover, the considered blocks are left blank rather than disabled.
              .Item(c, GlobalFirstRow + ShiftRows).Value = ""
              .Item(c, GlobalFirstRow + ShiftRows + 1).Value = ""
              .Item(c, GlobalFirstRow + ShiftRows + 2).Value = ""
              .Item(c, GlobalFirstRow + ShiftRows + 3).Value = ""

            End If

            ' Example: ITA18 with considered states SLD and SLV and j pointing to SLV. SLD fills
            ' GlobalFirstRow+4..+7 with "--", then ShiftRows becomes 8 and SLV fills
            ' GlobalFirstRow+8..+11.
            ShiftRows = ShiftRows + 4
          End If
        Next

        '------------------------------------------------------------------------

        'controllo out of pln per far comparire eventualmente le relative colonne
        If model.ctOutOfPlane > 0 Then
          ' With out-of-plane elements present, row 6 is filled only for a limit state whose
          ' out-of-plane role is SLD. Row 7 is filled only for role SLV or SLC.
          If uls.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLD Then
            .Item(c, 6).Value = RiskFactor(6, j)
          Else
            .Item(c, 6).Value = "--"
            .Item(c, 6).Style = DisabledStyle
          End If
          If uls.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLV OrElse uls.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLC Then
            .Item(c, 7).Value = RiskFactor(7, j)
          Else
            .Item(c, 7).Value = "--"
            .Item(c, 7).Style = DisabledStyle
          End If
        Else
          ' Without out-of-plane elements both rows stay blank and are not styled as disabled.
          .Item(c, 6).Value = ""
          .Item(c, 7).Value = ""
        End If 'modelottino OoP

        ' Advancing c here is what lets the caller place the next block of columns after this
        ' reader returns.
        c = c + 1
      Next
    End With
  End Sub
#End Region

  ''' <summary>
  ''' Rebuilds the whole table from scratch for the current regulation: styles, columns, rows,
  ''' threshold values, risk factors, event names, sizing and visibility. The row layout created
  ''' here must match the fixed row indices the readers write to.
  ''' </summary>
  Sub RefreshTable()

    ' The regulation's type and limit state list drive the number of rows and columns created
    ' below.
    Dim currentReg As Regulation = model.Regulations(model.CurrentRegulation)

    'STYLES
    BoldFont = New Font(DataGridView1.DefaultCellStyle.Font, FontStyle.Bold)
    ' Each style starts as a copy of the grid's default style, so only the properties changed
    ' below differ from a normal cell.
    RiskFactorStyle = New DataGridViewCellStyle(DataGridView1.DefaultCellStyle)
    PGAStyle = New DataGridViewCellStyle(DataGridView1.DefaultCellStyle)
    FirstRowStyle = New DataGridViewCellStyle(DataGridView1.DefaultCellStyle)
    DisabledStyle = New DataGridViewCellStyle(DataGridView1.DefaultCellStyle)
    NeverStyle = New DataGridViewCellStyle(DataGridView1.DefaultCellStyle)
    NotVerifiedStyle = New DataGridViewCellStyle(DataGridView1.DefaultCellStyle)
    'Alignment
    DataGridView1.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
    'Font
    RiskFactorStyle.Format = "F3"
    PGAStyle.Font = BoldFont
    PGAStyle.ForeColor = Color.DarkOrange
    FirstRowStyle.ForeColor = Color.Black
    FirstRowStyle.BackColor = Color.FromKnownColor(KnownColor.Control)
    DisabledStyle.BackColor = Color.DarkGray
    DisabledStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
    NeverStyle.Font = BoldFont
    NeverStyle.ForeColor = Color.DarkGray
    NotVerifiedStyle.ForeColor = Color.Gray

    With DataGridView1
      ' Columns 1..4 are the PGA/Tr capacity and damage thresholds. Limit-state columns therefore
      ' start at index 5, which is why nextcol starts at 5 below.
      .Columns.Clear()
      '------------------------------------------------------------------------------
      'INTESTAZIONI DI COLONNA (1 per barriera fisica e quante sono le relaz integraz)
      .Columns.Add(Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg002"), Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg002"))
      .Columns.Add("PGA", "PGAC")   'colonna soglia PGA sezue
      .Columns.Add("Tr", "TrC") 'colonna soglia Tr sezue
      .Columns.Add("PGAd", "PGAD")   'colonna soglia PGA disacc.
      .Columns.Add("Trd", "TrD") 'colonna soglia Tr diacc.

      For Each nome As LimitStateDefinition In currentReg.LimitStateDefinitions
        Dim ProgCol As New ProgressColumn
        ProgCol.SetRiskFactor()
        ProgCol.HeaderText = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg006") + " ζᴇ (" + nome.Name + ")"
        ' The column keeps its limit state definition in Tag, so code that handles a column can
        ' recover which limit state it shows.
        ProgCol.Tag = nome
        .Columns.Add(ProgCol)
        ' Format "F3" shows numeric risk factors with three decimals, e.g. 0.87654 as "0.877".
        ' Text cells such as "--" are not affected by it.
        ProgCol.DefaultCellStyle = RiskFactorStyle
      Next

      ' The last two columns hold the analysis name and the element involved. Column sizing below
      ' relies on them being last.
      .Columns.Add("An", Language.GetFromDictionary("frmRiskIndex", "Columns_An", "Text", "Controls"))

      .Columns.Add("Element", Language.GetFromDictionary("frmRiskIndex", "Columns_Element", "Text", "Controls"))

    End With
    '--------------------------------------------------------------------------------


    Dim count As Integer = 0 'contatore per le righe
    With DataGridView1
      ''------------------------------------------------------------------------------

      .Rows.Clear()
      '------------------------------------------------------------------------------
      .Rows.Add()
      ' Rows 0..7 are fixed labels: six local event rows followed by the two out-of-plane rows, in
      ' the order the readers expect.
      .Item(0, count).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg007")
      .Item(0, count).Style = FirstRowStyle
      count = count + 1

      .Rows.Add()
      .Item(0, count).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg008")
      .Item(0, count).Style = FirstRowStyle
      count = count + 1

      .Rows.Add()
      .Item(0, count).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg009")
      .Item(0, count).Style = FirstRowStyle
      count = count + 1

      .Rows.Add()
      .Item(0, count).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg010")
      .Item(0, count).Style = FirstRowStyle
      count = count + 1

      .Rows.Add()
      .Item(0, count).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg011")
      .Item(0, count).Style = FirstRowStyle
      count = count + 1

      .Rows.Add()
      .Item(0, count).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg012")
      .Item(0, count).Style = FirstRowStyle
      count = count + 1

      .Rows.Add()
      .Item(0, count).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg013")
      .Item(0, count).Style = FirstRowStyle
      count = count + 1

      .Rows.Add()
      .Item(0, count).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg014")
      .Item(0, count).Style = FirstRowStyle
      count = count + 1

      'aggiungo riga soggetta a SLV/SLV
      Dim svlvlabel As String = ""
      ' Rows 8..11 form the first global section. Under ITA18 it is labelled SLV, and a matching
      ' SLC section follows at rows 12..15.
      If currentReg.Type = Regulation.RegulationType.ITA18 Then svlvlabel = " (SLV)"
      .Rows.Add()
      .Item(0, count).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg015") + svlvlabel
      .Item(0, count).Style = FirstRowStyle
      count = count + 1
      .Rows.Add()
      .Item(0, count).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg016")
      .Item(0, count).Style = FirstRowStyle
      count = count + 1
      .Rows.Add()
      .Item(0, count).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg017")
      .Item(0, count).Style = FirstRowStyle
      count = count + 1
      .Rows.Add()
      .Item(0, count).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg058")
      .Item(0, count).Style = FirstRowStyle
      count = count + 1

      ' These four extra rows exist only for ITA18. This is the 4-row shift the readers apply
      ' through ShiftRows.
      If currentReg.Type = Regulation.RegulationType.ITA18 Then
        .Rows.Add()
        .Item(0, count).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg015") + " (SLC)"
        .Item(0, count).Style = FirstRowStyle
        count = count + 1
        .Rows.Add()
        .Item(0, count).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg016")
        .Item(0, count).Style = FirstRowStyle
        count = count + 1
        .Rows.Add()
        .Item(0, count).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg017")
        .Item(0, count).Style = FirstRowStyle
        count = count + 1
        .Rows.Add()
        .Item(0, count).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg058")
        .Item(0, count).Style = FirstRowStyle
        count = count + 1
      End If
      '------------------------------------------------------------------------------

      'valori stato limite compresa capacità e prestazione ELU
      For Each ULS As LimitStateDefinition In currentReg.LimitStateDefinitions
        ' One 4-row block (main, X, Y, other direction) per considered limit state. Example: ITA18
        ' with three considered states gives 8 + 4 + 4 + 12 = 28 rows.
        If ULS.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
          .Rows.Add()
          .Item(0, count).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg018") + ULS.Name + ")"
          .Item(0, count).Style = FirstRowStyle
          count = count + 1
          .Rows.Add()
          .Item(0, count).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg019")
          .Item(0, count).Style = FirstRowStyle
          count = count + 1
          .Rows.Add()
          .Item(0, count).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg020")
          .Item(0, count).Style = FirstRowStyle
          count = count + 1
          .Rows.Add()
          .Item(0, count).Value = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg058")
          .Item(0, count).Style = FirstRowStyle
          count = count + 1
        End If
      Next


      '(devo sommare comunque il numero delle ULS per il conteggio delle colonne
      Dim numerolimsup As Integer = 0
      ' Equals the number of rows in the extra ITA18 SLC section and is passed to every threshold
      ' setter.
      If currentReg.Type = Regulation.RegulationType.ITA18 Then numerolimsup = 4

      ' The column arguments 1..4 match the PGAC, TrC, PGAD and TrD headers added above.
      SetValuePGAc(1, numerolimsup)
      SetValuePGAd(3, numerolimsup)
      SetValueTrc(2, numerolimsup)
      SetValueTrd(4, numerolimsup)
      Dim nextcol As Integer = 5
      ' The first combo entry shows indices computed on PGA, any other entry those computed on
      ' return period. Both use the same reader and layout.
      If ToolStripComboBox1.SelectedIndex = 0 Then
        RiskFactoReader(model.RiskFactorPGA, currentReg, nextcol, DisabledStyle)
      Else
        RiskFactoReader(model.RiskFactorTret, currentReg, nextcol, DisabledStyle)
      End If
      'VALORI RIASSUNTIVI

      'EVENTI LISTATI DI SEGUITO PER OGNI ULS
      If model.PanelShear.Occurred Then .Item(nextcol, 0).Value = Replace(model.PanelShear.EnvelopeEvent.AusName, "Pushover", "PO ")
      ' Event names go to column nextcol and element names to nextcol + 1. They land in the An and
      ' Element columns only when the reader has moved nextcol past every limit-state column.
      ' "Pushover" is shortened to "PO " in the name.
      If model.PanelLimitRotation.Occurred Then .Item(nextcol, 1).Value = Replace(model.PanelLimitRotation.EnvelopeEvent.AusName, "Pushover", "PO ")

      If model.FrameShearCheck.Occurred Then .Item(nextcol, 2).Value = Replace(model.FrameShearCheck.EnvelopeEvent.AusName, "Pushover", "PO ")
      If model.FrameLimitRotation.Occurred Then .Item(nextcol, 5).Value = Replace(model.FrameLimitRotation.EnvelopeEvent.AusName, "Pushover", "PO ")
      If model.Frame75LimitRotation.Occurred Then .Item(nextcol, 4).Value = Replace(model.Frame75LimitRotation.EnvelopeEvent.AusName, "Pushover", "PO ")

      If model.FrameYieldingRotation.Occurred Then .Item(nextcol, 3).Value = Replace(model.FrameYieldingRotation.EnvelopeEvent.AusName, "Pushover", "PO ")
      'elementi coinvolti negli eventi
      If model.PanelShear.Occurred Then .Item(nextcol + 1, 0).Value = model.PanelShear.EnvelopeEvent.Element.ElementName(False)
      ' Element names are written on the same row as their event (0..5), using the same
      ' event-to-row mapping as the reader.
      If model.PanelLimitRotation.Occurred Then .Item(nextcol + 1, 1).Value = model.PanelLimitRotation.EnvelopeEvent.Element.ElementName(False)
      If model.FrameShearCheck.Occurred Then .Item(nextcol + 1, 2).Value = model.FrameShearCheck.EnvelopeEvent.Element.ElementName(False)
      If model.FrameLimitRotation.Occurred Then .Item(nextcol + 1, 5).Value = model.FrameLimitRotation.EnvelopeEvent.Element.ElementName(False)
      If model.Frame75LimitRotation.Occurred Then .Item(nextcol + 1, 4).Value = model.Frame75LimitRotation.EnvelopeEvent.Element.ElementName(False)
      If model.FrameYieldingRotation.Occurred Then .Item(nextcol + 1, 3).Value = model.FrameYieldingRotation.EnvelopeEvent.Element.ElementName(False)

      ' Label and first two threshold columns size to their content.
      For ct As Integer = 0 To 2
        .Columns(ct).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        .Columns(ct).SortMode = DataGridViewColumnSortMode.NotSortable
      Next
      ' Every column from 3 up to the one before An fills the remaining width. This covers the
      ' damage thresholds and all limit-state columns.
      For ct As Integer = 3 To .ColumnCount - 3
        .Columns(ct).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        .Columns(ct).SortMode = DataGridViewColumnSortMode.NotSortable
      Next


      ' The An and Element columns size to their content, like the first ones.
      For ct As Integer = .ColumnCount - 2 To .ColumnCount - 1
        .Columns(ct).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        .Columns(ct).SortMode = DataGridViewColumnSortMode.NotSortable
      Next

      ' The label column stays in view while scrolling sideways. The whole grid is display-only.
      .Columns(0).Frozen = True
      .ReadOnly = True

      ' Rows 8..11 are hidden for reinforced concrete or EU. Rows 12..15 exist only under ITA18,
      ' so they are hidden only for reinforced concrete with ITA18.
      If model.BuildingStructure = Model.BuildingStructureType.ReinforcedConcrete OrElse currentReg.Type = Regulation.RegulationType.EU Then
        .Rows(8).Visible = False
        .Rows(9).Visible = False
        .Rows(10).Visible = False
        .Rows(11).Visible = False
        ' This check keeps rows 12..15 visible for other regulations, where those indices already
        ' belong to the limit-state blocks.
        If currentReg.Type = Regulation.RegulationType.ITA18 Then
          .Rows(12).Visible = False
          .Rows(13).Visible = False
          .Rows(14).Visible = False
          .Rows(15).Visible = False
        End If
      End If

    End With

    ' The toggle button's state and image mirror the model flag, so the button matches the rows
    ' hidden below.
    btnToggleLocalIndices.Checked = model.HideLocalEvents
    btnToggleLocalIndices.Image = If(model.HideLocalEvents, hideLocalEvent, showLocalEvent)

    ' Rows 0..5 are the local event rows and are hidden or shown together according to
    ' HideLocalEvents.
    If DataGridView1.Rows.Count > 6 Then
      For ri As Integer = 0 To 5
        DataGridView1.Rows(ri).Visible = Not model.HideLocalEvents
      Next
    End If

    ' The form height follows the grid's preferred height plus the tool strip and a fixed 50-pixel
    ' margin, so hidden rows shrink the window.
    Me.Height = DataGridView1.PreferredSize.Height + ToolStrip1.Height + 50

  End Sub

End Class
