' Fills and formats the analysis grid of the pushover set form. ShowAnalyses walks the AUStaticsbk
' collection and keeps the analyses that pass the filter flags. For each one it writes a row,
' stores the analysis in the row Tag, then calls UpdateDetails and SetGridRowFormat for that row
' index. SetGridRowFormat sets each cell's colours and read-only state from the analysis's
' generated, locked, type, direction and group state. The three Suspend flags are raised for the
' whole rebuild and lowered before the previously selected cell is restored.
Imports lang3dm.Language
Imports BelleLio.MathUtils

Partial Public Class frmAUPushoverSet
    Inherits ThemeManagementUI.FormBase

#Region " Windows Form Designer generated code "
#End Region
    ''' <summary>
    ''' Shows the analyses with specific filtering
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ShowAnalyses(Optional ByVal DontAdd As Boolean = False)
        'filtering
        Me.ToolStripButton1.Checked = filter.ShowVert
        ' The button check states are copied from the filter on every call, so the toolbar matches
        ' the flags the row test reads. ShowExecuted and ShowNotExecuted are also read by that
        ' test, but no button is set from them here.
        Me.ToolStripButton5.Checked = filter.ShowNotSeismicSLUSLE
        Me.ToolStripButton2.Checked = filter.ShowSeismicX
        Me.ToolStripButton8.Checked = filter.ShowSeismicY
        Me.ToolStripButton7.Checked = filter.ShowSeismicOthers
        Me.ToolStripButton12.Checked = filter.ShowGenerated

        'real code
        Me.SuspendRowRemoveEvent = True
        ' These stay True through the clear, the row additions and every cell write below, and are
        ' set back to False before the current cell is restored.
        Me.SuspendPanelEvents = True
        Me.SuspendGridEvents = True
        ' Only the position of the first selected cell is kept, not the analysis it showed. After
        ' a full clear and refill, the same row index may hold a different analysis.
        Dim currentCellRow As Integer = -1
        Dim currentCOlRow As Integer = -1
        If (Me.DataGridView1.SelectedCells.Count > 0) Then
            currentCellRow = Me.DataGridView1.SelectedCells(0).RowIndex
            currentCOlRow = Me.DataGridView1.SelectedCells(0).ColumnIndex
        End If
        'svuoto la griglia
        If Not DontAdd Then
            ' .NET's Clear leaves no current cell; Mono's keeps it, and then paints a row that is
            ' gone (a new analysis typed into the new row comes here while its cell is current).
            Me.DataGridView1.CurrentCell = Nothing
            ' Skipped when DontAdd is True. In that case the existing rows are overwritten in
            ' place from index 0, so the grid must already hold enough rows for every analysis
            ' that passes the filter.
            Me.DataGridView1.Rows.Clear()
        End If
        ' c counts the rows written so far and is the target row index. i indexes the collection,
        ' so the two differ as soon as one analysis is filtered out.
        Dim c As Integer = 0
        Dim i As Integer = 0
        Dim count As Integer = Me.AUStaticsbk.Count
        For i = 0 To count - 1
            ' The row test below uses non-short-circuit And and Or, and And binds tighter than Or.
            ' The type and direction alternatives are therefore combined with the executed and
            ' generated checks first, and the trailing Displacement test is ORed with all of that.
            ' A Displacement analysis is shown whatever the filter flags are. Custom, NotAsigned,
            ' NegativeZ and every angled direction are all governed by ShowSeismicOthers.
            Dim n As AUStatic = Me.AUStaticsbk.AUStaticCollection(i)
            Me.UseWaitCursor = True
            Me.Cursor = Cursors.WaitCursor
            ' DoEvents runs once per analysis, so pending UI messages, including user input, are
            ' processed while the grid is half rebuilt and the Suspend flags are still set.
            System.Windows.Forms.Application.DoEvents()
            ''qua devo filtrare
            If ((n.IsVert() And Me.filter.ShowVert) _
                Or (n.IsStaticSLUSLE And Me.filter.ShowNotSeismicSLUSLE) _
                Or ((n.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic) And ((n.Direction = AUStatic.DirectionType.PositiveX Or n.Direction = AUStatic.DirectionType.NegativeX) And Me.filter.ShowSeismicX)) _
                Or ((n.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic) And ((n.Direction = AUStatic.DirectionType.PositiveY Or n.Direction = AUStatic.DirectionType.NegativeY) And Me.filter.ShowSeismicY)) _
                Or ((n.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic) And (n.Direction = AUStatic.DirectionType.Custom And Me.filter.ShowSeismicOthers)) _
                Or ((n.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic) And (n.Direction = AUStatic.DirectionType.OnXPos30Deg And Me.filter.ShowSeismicOthers)) _
                Or ((n.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic) And (n.Direction = AUStatic.DirectionType.OnXPos45Deg And Me.filter.ShowSeismicOthers)) _
                Or ((n.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic) And (n.Direction = AUStatic.DirectionType.OnXPos60Deg And Me.filter.ShowSeismicOthers)) _
                Or ((n.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic) And (n.Direction = AUStatic.DirectionType.OnXPos120Deg And Me.filter.ShowSeismicOthers)) _
                Or ((n.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic) And (n.Direction = AUStatic.DirectionType.OnXPos135Deg And Me.filter.ShowSeismicOthers)) _
                Or ((n.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic) And (n.Direction = AUStatic.DirectionType.OnXPos150Deg And Me.filter.ShowSeismicOthers)) _
                Or ((n.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic) And (n.Direction = AUStatic.DirectionType.OnXPos210Deg And Me.filter.ShowSeismicOthers)) _
                Or ((n.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic) And (n.Direction = AUStatic.DirectionType.OnXPos225Deg And Me.filter.ShowSeismicOthers)) _
                Or ((n.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic) And (n.Direction = AUStatic.DirectionType.OnXPos240Deg And Me.filter.ShowSeismicOthers)) _
                Or ((n.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic) And (n.Direction = AUStatic.DirectionType.OnXPos300Deg And Me.filter.ShowSeismicOthers)) _
                Or ((n.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic) And (n.Direction = AUStatic.DirectionType.OnXPos315Deg And Me.filter.ShowSeismicOthers)) _
                Or ((n.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic) And (n.Direction = AUStatic.DirectionType.OnXPos330Deg And Me.filter.ShowSeismicOthers)) _
                Or ((n.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic) And (n.Direction = AUStatic.DirectionType.OnXPos16_70Deg And Me.filter.ShowSeismicOthers)) _
                Or ((n.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic) And (n.Direction = AUStatic.DirectionType.OnXPos73_30Deg And Me.filter.ShowSeismicOthers)) _
                Or ((n.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic) And (n.Direction = AUStatic.DirectionType.OnXPos106_70Deg And Me.filter.ShowSeismicOthers)) _
                Or ((n.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic) And (n.Direction = AUStatic.DirectionType.OnXPos163_30Deg And Me.filter.ShowSeismicOthers)) _
                Or ((n.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic) And (n.Direction = AUStatic.DirectionType.OnXPos196_70Deg And Me.filter.ShowSeismicOthers)) _
                Or ((n.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic) And (n.Direction = AUStatic.DirectionType.OnXPos253_30Deg And Me.filter.ShowSeismicOthers)) _
                Or ((n.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic) And (n.Direction = AUStatic.DirectionType.OnXPos286_70Deg And Me.filter.ShowSeismicOthers)) _
                Or ((n.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic) And (n.Direction = AUStatic.DirectionType.OnXPos343_30Deg And Me.filter.ShowSeismicOthers)) _
                Or ((n.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic) And (n.Direction = AUStatic.DirectionType.NotAsigned And Me.filter.ShowSeismicOthers)) _
                Or ((n.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic) And (n.Direction = AUStatic.DirectionType.NegativeZ And Me.filter.ShowSeismicOthers))) _
                And ((n.LockedForce() And Me.filter.ShowExecuted) Or (Not n.LockedForce() And Me.filter.ShowNotExecuted)) _
                And ((n.Generated And Me.filter.ShowGenerated) Or (Not n.Generated)) _
                Or (n.AUAnalysisType = Analysis.AUAnalysisTypeEnum.Displacement) Then
                'qua devo aggiungere
                If Not DontAdd Then
                    ' With DontAdd True no row is added, and the indexers below address row c
                    ' directly; a missing row there throws.
                    Me.DataGridView1.Rows.Add()
                End If
                ' The Tag must be set before UpdateDetails, because that method reads the analysis
                ' back from the Tag by row index.
                Me.DataGridView1.Rows.Item(c).Tag = n
                'loop su name
                'loop su condizioni
                'load
                'tipo
                'nome carico
                'modalità
                'numero
                'carico
                'dettagli
                'vuoto

                Me.DataGridView1.Item(0, c).Value = n.Name
                Me.DataGridView1.Item(1, c).Value = n.TypeMenuText

                ' The combo items are rebuilt for each row. The list is the localized first entry
                ' followed by the names of all other analyses whose LoadCombination is Nothing or
                ' has ToGenerate False, so an analysis never lists itself.
                CType(Me.DataGridView1.Item(2, c), DataGridViewComboBoxCell).Items.Clear()
                CType(Me.DataGridView1.Item(2, c), DataGridViewComboBoxCell).Items.Add(lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg010")) ' (ambiente inedito)")
                For Each ln As AUStatic In Me.AUStaticsbk
                    If Not ln Is n Then
                        If (ln.LoadCombination Is Nothing OrElse ln.LoadCombination.ToGenerate = False) Then
                            CType(Me.DataGridView1.Item(2, c), DataGridViewComboBoxCell).Items.Add(ln.Name)
                        End If
                    End If
                Next
                ' A DataGridView raises DataError when a combo cell's value is not among its
                ' items, so FromMenuText is expected to match one of the entries just added.
                Me.DataGridView1.Item(2, c).Value = n.FromMenuText

                If (n.DirectionMenuText Is Nothing) Then
                    Me.DataGridView1.Item(3, c).Value = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg011") ' "non specificata"
                Else
                    Me.DataGridView1.Item(3, c).Value = n.DirectionMenuText
                End If
                Me.DataGridView1.Item(4, c).Value = n.ShapeMenuText

                CType(Me.DataGridView1.Item(5, c), DataGridViewComboBoxCell).Items.Clear()
                ' Group1 and its two eccentricity variants get two detail choices, and the Group2
                ' variants get one. Any other shape leaves the column 5 list empty.
                If (n.Shape = AUStatic.ShapeType.Group1 Or n.Shape = AUStatic.ShapeType.Group1NegativeE Or n.Shape = AUStatic.ShapeType.Group1PositiveE) Then
                    CType(Me.DataGridView1.Item(5, c), DataGridViewComboBoxCell).Items.Add(lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg012")) ' "principale")
                    CType(Me.DataGridView1.Item(5, c), DataGridViewComboBoxCell).Items.Add(lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg013")) ' "secondaria")
                ElseIf (n.Shape = AUStatic.ShapeType.Group2 Or n.Shape = AUStatic.ShapeType.Group2NegativeE Or n.Shape = AUStatic.ShapeType.Group2PositiveE) Then
                    CType(Me.DataGridView1.Item(5, c), DataGridViewComboBoxCell).Items.Add(lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg069")) ' "v(y)")

                End If

                Me.DataGridView1.Item(5, c).Value = n.ShapeMenuDetailsText
                ' Only ForceAndDisplacement selects the first text; every other control type falls
                ' to the second.
                If (n.Control = AUStatic.ControlType.ForceAndDisplacement) Then
                    Me.DataGridView1.Item(6, c).Value = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg016") ' "spost."
                Else
                    Me.DataGridView1.Item(6, c).Value = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg017") ' "carico"
                End If
                ' Runs before SetGridRowFormat, so column 7 already holds the details text when
                ' its colours are set.
                Me.UpdateDetails(c)

                Me.SetGridRowFormat(n, c)
                c += 1
            End If

        Next

        ' After the loop, c is the index just past the last filled row. Columns 1 to 7 of that row
        ' are greyed and column 0 is left untouched. That row must exist, or the indexer throws.
        Me.DataGridView1.Item(1, c).Style.BackColor = Color.LightGray
        Me.DataGridView1.Item(2, c).Style.BackColor = Color.LightGray
        Me.DataGridView1.Item(3, c).Style.BackColor = Color.LightGray
        Me.DataGridView1.Item(4, c).Style.BackColor = Color.LightGray
        Me.DataGridView1.Item(5, c).Style.BackColor = Color.LightGray
        Me.DataGridView1.Item(6, c).Style.BackColor = Color.LightGray
        Me.DataGridView1.Item(7, c).Style.BackColor = Color.LightGray

        ' Columns 0 to 6 size to their content, and column 7 takes whatever width remains.
        For i = 0 To 6
            Me.DataGridView1.Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        Next

        Me.DataGridView1.Columns(7).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        'grid resized

        Me.SuspendPanelEvents = False
        ' The flags are already False when CurrentCell is assigned below, so that assignment is
        ' handled as a normal grid change.
        Me.SuspendGridEvents = False
        Me.SuspendRowRemoveEvent = False
        ' Only the row index is range-checked; the column index is assumed still valid. For
        ' example, if row 5 was selected and the refill leaves Rows.Count at 4, the selection is
        ' not restored.
        If currentCellRow > -1 And currentCellRow < Me.DataGridView1.Rows.Count Then
            Me.DataGridView1.CurrentCell = Me.DataGridView1.Item(currentCOlRow, currentCellRow)
        End If


        ' The wait cursor is set inside the loop, so with an empty collection it was never set,
        ' and these lines just reassert the defaults.
        Me.UseWaitCursor = False
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' p Nothing greys columns 1 to 6 of row i. Generated rows, or rows that have generated
    ''' analyses, are greyed and locked in every column. Other rows are styled column by column, and
    ''' later assignments override earlier ones. Group membership then locks the whole row and tints
    ''' columns 0 and 7.
    ''' </summary>
    Private Sub SetGridRowFormat(ByVal p As AUStatic, ByVal i As Integer)
        'utility che imposta il grassetto o il colore
        If p Is Nothing Then
            'grigliato
            For r As Integer = 1 To 6
                Me.DataGridView1.Item(r, i).ReadOnly = True
                Me.DataGridView1.Item(r, i).Style.BackColor = Color.LightGray
                Me.DataGridView1.Item(r, i).Style.ForeColor = Color.Gray
            Next
        Else
            'carichi generati
            If (p.Generated OrElse p.HasGenerated) Then
                ' Loops over the live column count rather than the fixed indexes 0 to 7 used
                ' elsewhere.
                For c As Integer = 0 To Me.DataGridView1.Columns.Count - 1
                    Me.DataGridView1.Item(c, i).Style.ForeColor = Color.Gray
                    Me.DataGridView1.Item(c, i).Style.BackColor = Color.LightGray
                    Me.DataGridView1.Item(c, i).ReadOnly = True
                Next
            Else
                'nome carico
                If (p.LockedForce() Or p.LockedDisplacement) Then
                    ' A locked analysis, by force or by displacement, keeps its name and details
                    ' columns read-only.
                    Me.DataGridView1.Item(0, i).Style.ForeColor = Color.Gray
                    Me.DataGridView1.Item(0, i).Style.BackColor = Color.LightGray
                    Me.DataGridView1.Item(0, i).ReadOnly = True

                    Me.DataGridView1.Item(7, i).Style.ForeColor = Color.Gray
                    Me.DataGridView1.Item(7, i).Style.BackColor = Color.LightGray
                    Me.DataGridView1.Item(7, i).ReadOnly = True
                Else
                    ' The name colour is chosen in priority order. The base colour comes from the
                    ' analysis kind: seismic, dark red inside a group; a ProRalsalix combination;
                    ' or static. The eight odd-angle directions then override it with chocolate,
                    ' and IsFromUser overrides everything with black.
                    If p.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic Then
                        If p.IsInGroup Then
                            Me.DataGridView1.Item(0, i).Style.ForeColor = Color.DarkRed 'rosso scuro
                        Else
                            Me.DataGridView1.Item(0, i).Style.ForeColor = Color.Red 'colore sismico

                        End If
                    ElseIf (p.LoadCombination IsNot Nothing AndAlso p.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.ProRalsalix) Then
                        Me.DataGridView1.Item(0, i).Style.ForeColor = Color.Blue 'colore sismico
                    Else
                        Me.DataGridView1.Item(0, i).Style.ForeColor = Color.DarkGreen 'colore statico
                    End If


                    If (p.Direction = AUStatic.DirectionType.OnXPos16_70Deg Or p.Direction = AUStatic.DirectionType.OnXPos73_30Deg Or p.Direction = AUStatic.DirectionType.OnXPos163_30Deg) _
                        Or (p.Direction = AUStatic.DirectionType.OnXPos196_70Deg Or p.Direction = AUStatic.DirectionType.OnXPos106_70Deg Or p.Direction = AUStatic.DirectionType.OnXPos253_30Deg) _
                        Or (p.Direction = AUStatic.DirectionType.OnXPos286_70Deg Or p.Direction = AUStatic.DirectionType.OnXPos343_30Deg) Then
                        Me.DataGridView1.Item(0, i).Style.ForeColor = Color.Chocolate
                    End If
                    'if it is user sets it in black
                    If (p.IsFromUser) Then
                        Me.DataGridView1.Item(0, i).Style.ForeColor = Color.Black

                    End If
                    Me.DataGridView1.Item(0, i).Style.BackColor = Color.White
                    Me.DataGridView1.Item(0, i).ReadOnly = False

                End If

                'tipo (solo displacement)
                For r As Integer = 1 To 5
                    ' The same lock test is repeated per column, so columns 1 to 5 follow the
                    ' row's lock state.
                    If (p.LockedForce() Or p.LockedDisplacement) Then
                        Me.DataGridView1.Item(r, i).Style.ForeColor = Color.Gray
                        Me.DataGridView1.Item(r, i).Style.BackColor = Color.LightGray
                        Me.DataGridView1.Item(r, i).ReadOnly = True
                    Else
                        Me.DataGridView1.Item(r, i).Style.ForeColor = Color.Black
                        Me.DataGridView1.Item(r, i).Style.BackColor = Color.White
                        Me.DataGridView1.Item(r, i).ReadOnly = False
                    End If
                Next

                'shape in blu
                If (p.LockedDisplacement() Or p.AUAnalysisType = Analysis.AUAnalysisTypeEnum.NotSeismic) Then
                    ' This runs after the loop above, so column 5 ends in this state. For example,
                    ' an analysis with LockedForce True, LockedDisplacement False and a seismic
                    ' type ends with column 5 editable and light blue.
                    Me.DataGridView1.Item(5, i).Style.ForeColor = Color.Gray
                    Me.DataGridView1.Item(5, i).Style.BackColor = Color.LightGray
                    Me.DataGridView1.Item(5, i).ReadOnly = True
                Else
                    Me.DataGridView1.Item(5, i).Style.ForeColor = Color.Black
                    Me.DataGridView1.Item(5, i).Style.BackColor = Color.LightBlue
                    Me.DataGridView1.Item(5, i).ReadOnly = False


                End If

                'dettagli
                Me.DataGridView1.Item(6, i).Style.BackColor = Color.LightGray

                ' The branches below only adjust editability of unlocked rows; locked rows keep
                ' the read-only state set above.
                If Not (p.LockedDisplacement Or p.LockedForce) Then
                    'qua forzo...
                    If p.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic Then
                        'lasciati tutti gli amplificatori di default ed editabili
                        Me.DataGridView1.Item(3, i).ReadOnly = False
                        Me.DataGridView1.Item(4, i).ReadOnly = False
                        Me.DataGridView1.Item(5, i).ReadOnly = False
                    Else
                        'impongo
                        Try
                            'direzione editabile
                            'shape e numerro bloccati (troppi casini)
                            If (Me.DataGridView1.Item(4, i) Is Nothing) OrElse (Not TypeOf (Me.DataGridView1.Item(4, i)) Is DataGridViewComboBoxCell) Then
                                ' When column 4 or 5 does not already hold a combo cell, it is
                                ' replaced by a new one, which starts with no items.
                                Me.DataGridView1.Item(4, i) = New DataGridViewComboBoxCell
                            End If
                            If (Me.DataGridView1.Item(5, i) Is Nothing) OrElse (Not TypeOf (Me.DataGridView1.Item(5, i)) Is DataGridViewComboBoxCell) Then
                                Me.DataGridView1.Item(5, i) = New DataGridViewComboBoxCell
                            End If

                            ' For non-seismic analyses, only the direction stays editable, while
                            ' shape and its details are fixed.
                            Me.DataGridView1.Item(3, i).ReadOnly = False
                            Me.DataGridView1.Item(4, i).ReadOnly = True 'lo shape non lo posso definire
                            Me.DataGridView1.Item(5, i).ReadOnly = True
                            Me.DataGridView1.Item(4, i).Style.BackColor = Color.LightGray
                            Me.DataGridView1.Item(5, i).Style.BackColor = Color.LightGray

                        Catch ex As Exception
                            ' Any failure while swapping or styling these cells is logged and not
                            ' rethrown, so formatting of the row continues with the group step.
                            BaseLyr.Logger.Log(ex, "", BaseLyr.DebugLevel.ERROR, False)
                        End Try


                    End If
                End If
            End If
            ' This also applies to generated rows. A read-only row makes all of its cells report
            ' ReadOnly regardless of their own setting. Code numbers other than the three listed
            ' keep the background colours set earlier.
            If p.IsInGroup Then
                Me.DataGridView1.Rows(i).ReadOnly = True
                If p.CodeNumber = AUStatic.CodeNumberEnum.first Then
                    Me.DataGridView1.Item(0, i).Style.BackColor = Color.LightYellow
                    Me.DataGridView1.Item(7, i).Style.BackColor = Color.LightYellow
                ElseIf p.CodeNumber = AUStatic.CodeNumberEnum.second Then
                    Me.DataGridView1.Item(0, i).Style.BackColor = Color.LightPink
                    Me.DataGridView1.Item(7, i).Style.BackColor = Color.LightPink
                ElseIf p.CodeNumber = AUStatic.CodeNumberEnum.third Then
                    Me.DataGridView1.Item(0, i).Style.BackColor = Color.LightGreen
                    Me.DataGridView1.Item(7, i).Style.BackColor = Color.LightGreen
                End If
            End If
            'rosso per seismici, verde per statici

        End If
    End Sub

    ''' <summary>
    ''' Reads the analysis back from the row Tag, which ShowAnalyses sets. Tag is converted
    ''' implicitly, so a Tag of another type throws InvalidCastException, and a Nothing Tag fails on
    ''' GetDetails when suspend is False.
    ''' </summary>
    Private Sub UpdateDetails(ByVal r As Integer, Optional ByVal suspend As Boolean = False)
        'aggiorna i dettagli dell'analisi nella riga contrassegnata dall'indice
        Dim a As AUStatic = Me.DataGridView1.Rows(r).Tag
        If suspend Then
            ' With suspend True, column 7 gets a fixed localized text and GetDetails is not
            ' called.
            Me.DataGridView1.Item(7, r).Value = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg018")
        Else
            Me.DataGridView1.Item(7, r).Value = a.GetDetails()
        End If
    End Sub

    Private first As Boolean
End Class
