' Shows a seismic demand-versus-capacity spectrum for one cell of the risk-index grid and handles
' that grid's toolbar and header drawing. A click on ToolStripButton4 takes the single selected
' cell of DataGridView1: its column Tag is a LimitStateDefinition and its cell Tag is the
' direction. It rebuilds that definition's demand spectrum, copies the cell's row into a one-row
' DataGridView2 and plots both spectra in SpectrumCGraph. CaptureGraphs reuses the same drawing
' path to write one image per assessed limit state. CreateDemandSpectrum(reg) must run before
' DrawSpectrumGraph, because the drawing reads DemandeSpectrumData.
Imports BaseLyr
Imports BaseLyr.cGraph
Imports ThemeManagementUI
Imports lang3dm.Language

Partial Public Class frmRiskIndex
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' The single graph that DrawSpectrumGraph fills and CaptureGraphs saves. Every draw clears and
    ''' replaces its series, so it only ever holds the last definition drawn.
    ''' </summary>
    Friend WithEvents SpectrumCGraph As cGraphS

    ''' <summary>
    ''' Builds the same one-row view as ToolStripButton4_Click, except that no PGAd and Trd columns
    ''' come before the risk-factor columns. The row copy below goes by column index, so the columns
    ''' made here must line up with those of DataGridView1.
    ''' </summary>
    Private Sub ToolStripButton4_Click_old(sender As Object, e As EventArgs)

        If reg.LimitStateDefinitions.IsRSL_inUse() Then
            Call ShowMsg(GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg064"), MsgBoxStyle.Information, "3DMacro")
            Exit Sub
        End If
        If reg.Type = Regulation.RegulationType.EU Then
            Call ShowMsg(GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg066"), MsgBoxStyle.Information, "3DMacro")
            Exit Sub
        End If

        Dim CellSelection As DataGridViewSelectedCellCollection = DataGridView1.SelectedCells
        ' Needs exactly one selected cell whose column Tag and cell Tag are both set. CellMouseUp
        ' uses the same test to enable the button.
        If CellSelection.Count <> 1 OrElse CellSelection(0).OwningColumn.Tag Is Nothing OrElse CellSelection(0).Tag Is Nothing Then
            Call ShowMsg(GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg057"), MsgBoxStyle.Information, "3DMacro")
            Exit Sub
        End If

        Dim LSD As LimitStateDefinition = CellSelection(0).OwningColumn.Tag
        ' Must come before DrawSpectrumGraph, which reads the demand data this fills.
        Call LSD.CreateDemandSpectrum(reg)

        Dim DIR As Integer = CellSelection(0).Tag

        DataGridView2.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        Dim SSF As New DataGridViewCellStyle(DataGridView1.DefaultCellStyle)
        SSF.Format = "F3"

        With DataGridView2
            .Columns.Clear()
            .Columns.Add(GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg002"), GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg002"))
            .Columns.Add("PGA", GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg004"))
            .Columns.Add("Tr", GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg005"))

            For Each item As LimitStateDefinition In reg.LimitStateDefinitions
                Dim RFColumn As New BaseLyr.ProgressColumn
                Call RFColumn.SetRiskFactor()
                RFColumn.HeaderText = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg006") & " ζᴇ (" & item.Name & ")"
                .Columns.Add(RFColumn)
                RFColumn.DefaultCellStyle = SSF
            Next

            .Columns.Add("An", GetFromDictionary("frmRiskIndex", "Columns_An", "Text", "Controls"))
            .Columns.Add("Element", GetFromDictionary("frmRiskIndex", "Columns_Element", "Text", "Controls"))

            .Rows.Add()

            'fin qui, ho tutte le colonne che servono, i titoli delle colonne, il ReadOnly e l'allineamento.
            'Ora inserisco gli indici della riga selezionata in DataGridView1

            For Each Cella As DataGridViewCell In CellSelection(0).OwningRow.Cells
                If Cella.ColumnIndex = 0 Then
                    .Item(Cella.ColumnIndex, 0).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg018") & LSD.Name & ")"
                Else
                    .Item(Cella.ColumnIndex, 0).Value = Cella.Value
                End If
                .Item(Cella.ColumnIndex, 0).Style = Cella.style
                .Item(Cella.ColumnIndex, 0).OwningColumn.Width = Cella.OwningColumn.Width
                .Item(Cella.ColumnIndex, 0).OwningColumn.SortMode = DataGridViewColumnSortMode.NotSortable
            Next

            .Columns(0).Frozen = True
            .ReadOnly = True
        End With


        SplitContainer1.Panel1Collapsed = ToolStripButton4.Checked
        SplitContainer1.Panel2Collapsed = Not ToolStripButton4.Checked

        ToolStripButton4.Text = If(ToolStripButton4.Checked, GetFromDictionary("frmRiskIndex", "ToolStripButton4_Hide", "Text", "Controls"), GetFromDictionary("frmRiskIndex", "ToolStripButton4_Show", "Text", "Controls"))

        ToolStripComboBox1.Enabled = Not ToolStripButton4.Checked
        ToolStripButton2.Enabled = Not ToolStripButton4.Checked
        ToolStripButton3.Enabled = Not ToolStripButton4.Checked

        SpectrumCGraph.showExportGraphControl = True
        SpectrumCGraph.showTitleInExportGraph = True
        SpectrumCGraph.showLegendInExportGraph = True

        Call DrawSpectrumGraph(LSD, DIR)
        SpectrumCGraph.MinimumSize = New Size(0, SplitContainer1.Panel2.Height - DataGridView2.Height)

        If Not ToolStripButton4.Checked Then
            SpectrumCGraph.HideLegend()
        End If

        DataGridView2.SelectedCells(0).Selected = False
    End Sub

    Private Sub ToolStripButton4_Click(sender As Object, e As EventArgs) Handles ToolStripButton4.Click

        If reg.LimitStateDefinitions.IsRSL_inUse() Then
            Call ShowMsg(GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg064"), MsgBoxStyle.Information, "3DMacro")
            Exit Sub
        End If
        If reg.Type = Regulation.RegulationType.EU Then
            Call ShowMsg(GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg066"), MsgBoxStyle.Information, "3DMacro")
            Exit Sub
        End If

        Dim CellSelection As DataGridViewSelectedCellCollection = DataGridView1.SelectedCells
        If CellSelection.Count <> 1 OrElse CellSelection(0).OwningColumn.Tag Is Nothing OrElse CellSelection(0).Tag Is Nothing Then
            Call ShowMsg(GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg057"), MsgBoxStyle.Information, "3DMacro")
            Exit Sub
        End If

        ' The column Tag holds the limit-state definition. Its demand spectrum is rebuilt here on
        ' every click because DrawSpectrumGraph reads DemandeSpectrumData and does not build it.
        Dim LSD As LimitStateDefinition = CellSelection(0).OwningColumn.Tag
        Call LSD.CreateDemandSpectrum(reg)

        ' The cell Tag is the direction index that DrawSpectrumGraph passes to
        ' GetCapacitySpectrumData and CapacityAnalysisName.
        Dim DIR As Integer = CellSelection(0).Tag

        DataGridView2.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        ' Copies DataGridView1's default style and adds "F3", so risk factors show three decimals
        ' (0.8734 shows as 0.873). Every risk-factor column shares this one style object.
        Dim SSF As New DataGridViewCellStyle(DataGridView1.DefaultCellStyle)
        SSF.Format = "F3"

        With DataGridView2
            ' Columns are rebuilt on each click, with one risk-factor column per entry in
            ' reg.LimitStateDefinitions. The loop below writes by the source cell's ColumnIndex,
            ' so this grid needs at least as many columns as the selected DataGridView1 row has
            ' cells, in the same order.
            .Columns.Clear()
            .Columns.Add(GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg002"), GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg002"))
            .Columns.Add("PGA", GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg004"))
            .Columns.Add("Tr", GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg005"))

            .Columns.Add("PGAd", "PGAd")
            .Columns.Add("Trd", "Trd")

            For Each item As LimitStateDefinition In reg.LimitStateDefinitions
                Dim RFColumn As New BaseLyr.ProgressColumn
                Call RFColumn.SetRiskFactor()
                RFColumn.HeaderText = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg006") & " ζᴇ (" & item.Name & ")"
                .Columns.Add(RFColumn)
                RFColumn.DefaultCellStyle = SSF
            Next

            .Columns.Add("An", GetFromDictionary("frmRiskIndex", "Columns_An", "Text", "Controls"))
            .Columns.Add("Element", GetFromDictionary("frmRiskIndex", "Columns_Element", "Text", "Controls"))

            ' Only one row is ever added; every write below targets row 0.
            .Rows.Add()

            'fin qui, ho tutte le colonne che servono, i titoli delle colonne, il ReadOnly e l'allineamento.
            'Ora inserisco gli indici della riga selezionata in DataGridView1

            For Each Cella As DataGridViewCell In CellSelection(0).OwningRow.Cells
                If Cella.ColumnIndex = 0 Then
                    ' Column 0 gets a localized label, then the definition name and a closing
                    ' parenthesis, in place of the source cell's text.
                    .Item(Cella.ColumnIndex, 0).Value = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg018") & LSD.Name & ")"
                Else
                    .Item(Cella.ColumnIndex, 0).Value = Cella.Value
                End If
                ' Style, width and sort mode are copied from the source so the single row lines up
                ' with the main grid above it. Sorting is turned off because there is nothing to
                ' sort in one row.
                .Item(Cella.ColumnIndex, 0).Style = Cella.style
                .Item(Cella.ColumnIndex, 0).OwningColumn.Width = Cella.OwningColumn.Width
                .Item(Cella.ColumnIndex, 0).OwningColumn.SortMode = DataGridViewColumnSortMode.NotSortable
            Next

            ' Freezing column 0 keeps the label in view when the many risk-factor columns scroll
            ' sideways.
            .Columns(0).Frozen = True
            .ReadOnly = True
        End With


        ' The button's checked state chooses the view: checked collapses the grid panel and shows
        ' the spectrum panel, unchecked does the reverse.
        SplitContainer1.Panel1Collapsed = ToolStripButton4.Checked
        SplitContainer1.Panel2Collapsed = Not ToolStripButton4.Checked

        ToolStripButton4.Text = If(ToolStripButton4.Checked, GetFromDictionary("frmRiskIndex", "ToolStripButton4_Hide", "Text", "Controls"), GetFromDictionary("frmRiskIndex", "ToolStripButton4_Show", "Text", "Controls"))

        ' The combo box and buttons 2 and 3 are disabled while the spectrum is shown.
        ToolStripComboBox1.Enabled = Not ToolStripButton4.Checked
        ToolStripButton2.Enabled = Not ToolStripButton4.Checked
        ToolStripButton3.Enabled = Not ToolStripButton4.Checked

        SpectrumCGraph.showExportGraphControl = True
        SpectrumCGraph.showTitleInExportGraph = True
        SpectrumCGraph.showLegendInExportGraph = True

        ' The graph is drawn even when the spectrum panel is collapsed. Its minimum height is then
        ' set to what the spectrum panel has left below DataGridView2.
        Call DrawSpectrumGraph(LSD, DIR)
        SpectrumCGraph.MinimumSize = New Size(0, SplitContainer1.Panel2.Height - DataGridView2.Height)

        ' The legend is hidden when the spectrum panel is not shown.
        If Not ToolStripButton4.Checked Then
            SpectrumCGraph.HideLegend()
        End If

        ' Clears the selection that Rows.Add leaves on the new row. This expects at least one
        ' selected cell to exist there.
        DataGridView2.SelectedCells(0).Selected = False
    End Sub

    ''' <summary>
    ''' Re-evaluates the button's enabled state on each mouse-up. Then, for grid columns 3 and 4
    ''' (DIR here is a column index, not a direction), it resets rows 0 to 5 to "--". If exactly one
    ''' cell in rows 0 to 5 is selected, has text and its column holds a definition, that row gets
    ''' the definition's PGA (column 3, from ag) and return period (column 4, from Tr). Clicking row
    ''' 2 of a definition column fills cells (3,2) and (4,2) and leaves "--" elsewhere. The grid
    ''' needs at least six rows and five columns.
    ''' </summary>
    Private Sub DataGridView1_CellMouseUp(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseUp
        Dim CellSelection As DataGridViewSelectedCellCollection = DataGridView1.SelectedCells
        ToolStripButton4.Enabled = CellSelection.Count = 1 AndAlso CellSelection(0).OwningColumn.Tag IsNot Nothing AndAlso CellSelection(0).Tag IsNot Nothing

        For DIR As Integer = 3 To 4
            DataGridView1(DIR, 0).Value = "--"

            DataGridView1(DIR, 1).Value = "--"

            DataGridView1(DIR, 2).Value = "--"

            DataGridView1(DIR, 5).Value = "--"

            DataGridView1(DIR, 4).Value = "--"

            DataGridView1(DIR, 3).Value = "--"

            If CellSelection.Count = 1 Then
                ' A column without a Tag yields Nothing here, which the next test rejects.
                Dim LSD As LimitStateDefinition = CellSelection(0).OwningColumn.Tag
                If CellSelection(0).RowIndex < 6 AndAlso CellSelection(0).Value IsNot Nothing AndAlso CellSelection(0).Value.ToString <> "" AndAlso LSD IsNot Nothing Then
                    DataGridView1(DIR, CellSelection(0).RowIndex).Value = If(DIR = 3, ShowPGA(LSD.ag, True), ShowTret(LSD.Tr, True))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Plots two series for one definition and direction: capacity from
    ''' GetCapacitySpectrumData(DIR) in white and demand from DemandeSpectrumData in black. It then
    ''' adds two labelled horizontal marker lines at each curve's first ordinate. If there are no
    ''' capacity points, it clears the series and returns without preparing or refreshing the graph.
    ''' </summary>
    Sub DrawSpectrumGraph(LSD As LimitStateDefinition, DIR As Integer)

        Dim CapacityPoints As List(Of PointF) = LSD.GetCapacitySpectrumData(DIR)

        'Se i punti rappresentativi della curva di capacità non ci sono...
        If CapacityPoints Is Nothing Then
            'elimina tutte le serie in SpectrumCGraph
            If SpectrumCGraph.Series IsNot Nothing Then
                SpectrumCGraph.Series.Clear()
            End If
            Exit Sub
        End If

        Dim CapacityName As String = LSD.CapacityAnalysisName(DIR)
        ' The point X values become periods in T (s) and the Y values become accelerations in PA
        ' (g), matching the axis labels set by Prepare.
        Dim CapacityPeriodNL As New NumericList(CapacityPoints.Count)
        Dim CapacityPAListNL As New NumericList(CapacityPoints.Count)

        For n As Integer = 0 To CapacityPoints.Count - 1
            CapacityPeriodNL.Add(CapacityPoints(n).X)
            CapacityPAListNL.Add(CapacityPoints(n).Y)
        Next

        SpectrumCGraph.Prepare(LSD.model, Color.White, "T (s)", "PA (g)")
        SpectrumCGraph.Area.Title = GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg060")
        SpectrumCGraph.Series.Clear()

        'Capacity Curve
        SpectrumCGraph.Add(GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg061") & CapacityName, cGraphColor.White, CapacityPeriodNL.NumOfData() - 1, "")
        ' Add appends a series, and its X and Y data are then set through the last index of
        ' OutputPlotSeriesCollection. Nothing may add a series between the Add and these two
        ' assignments.
        SpectrumCGraph.Series.OutputPlotSeriesCollection(SpectrumCGraph.Series.Count - 1).XData = CapacityPeriodNL
        SpectrumCGraph.Series.OutputPlotSeriesCollection(SpectrumCGraph.Series.Count - 1).YData = CapacityPAListNL


        'DemandCurve
        CapacityPeriodNL = New NumericList(LSD.DemandeSpectrumData.Count)
        CapacityPAListNL = New NumericList(LSD.DemandeSpectrumData.Count)

        For n As Integer = 0 To LSD.DemandeSpectrumData.Count - 1
            CapacityPeriodNL.Add(LSD.DemandeSpectrumData(n).X)
            CapacityPAListNL.Add(LSD.DemandeSpectrumData(n).Y)
        Next


        SpectrumCGraph.Add(GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg062") & LSD.Name, cGraphColor.Black, CapacityPeriodNL.NumOfData() - 1, "")
        SpectrumCGraph.Series.OutputPlotSeriesCollection(SpectrumCGraph.Series.Count - 1).XData = CapacityPeriodNL
        SpectrumCGraph.Series.OutputPlotSeriesCollection(SpectrumCGraph.Series.Count - 1).YData = CapacityPAListNL

        ' Scaling runs after both series exist, so the axes cover both curves.
        SpectrumCGraph.ScaleFit()

        Dim size1 As Integer = 26
        Dim size2 As Integer = 20
        ' Compares the first demand ordinate with the first capacity ordinate; both lists must be
        ' non-empty. If demand is higher (for example 0.30 g against 0.25 g), the demand line is
        ' drawn red at size 26 and the capacity line grey at size 20. Otherwise capacity gets the
        ' larger grey line and demand a smaller green one.
        If CapacityPAListNL.NumericList(0) > CapacityPoints(0).Y Then
            SpectrumCGraph.AddShaderLine(GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg063") + FormatStd(CapacityPAListNL.NumericList(0), -3) + " g", 0, 0, 0, CapacityPAListNL.NumericList(0), Color.Red, size1)
            SpectrumCGraph.AddShaderLine("PGAc = " + FormatStd(CapacityPoints(0).Y, -3) + " g", 0, 0, 0, CapacityPoints(0).Y, Color.Gray, size2)
        Else
            SpectrumCGraph.AddShaderLine("PGAc = " + FormatStd(CapacityPoints(0).Y, -3) + " g", 0, 0, 0, CapacityPoints(0).Y, Color.Gray, size1)
            SpectrumCGraph.AddShaderLine(GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg063") + FormatStd(CapacityPAListNL.NumericList(0), -3) + " g", 0, 0, 0, CapacityPAListNL.NumericList(0), Color.Green, size2)
        End If

        SpectrumCGraph.AddLegend()
        SpectrumCGraph.Refresh()
    End Sub

    ''' <summary>
    ''' Gives outside code access to the risk-index grid itself.
    ''' </summary>
    Public Function GetDataGridviewRisckIndex() As DataGridView
        Return DataGridView1
    End Function

    ''' <summary>
    ''' For each definition marked ToBeConsidered, builds its demand spectrum and draws it in the
    ''' direction returned by GetDirOfMinPGA. It then forces the spectrum panel visible and saves a
    ''' JPEG named after the definition in the report temp folder. Each pass overwrites the shared
    ''' graph, so the bitmap must be written before the next draw. The panel collapse state stays
    ''' changed afterwards, and ToolStripButton4 is not updated to match.
    ''' </summary>
    Sub CaptureGraphs()
        For Each LSD As LimitStateDefinition In reg.LimitStateDefinitions
            If LSD.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                LSD.CreateDemandSpectrum(reg)
                Dim Dir As Integer = LSD.GetDirOfMinPGA
                DrawSpectrumGraph(LSD, Dir)

                SplitContainer1.Panel1Collapsed = True
                SplitContainer1.Panel2Collapsed = False

                SpectrumCGraph.MinimumSize = New Size(0, SplitContainer1.Panel2.Height - DataGridView2.Height)
                SpectrumCGraph.WriteBitmap(BaseMain.ReportTempFolder & "indicatore" & LSD.Name & ".jpg")
            End If
        Next
    End Sub

#Region " My Code "

    Private Sub ToolStripButton5_Click(sender As Object, e As EventArgs) Handles ToolStripButton5.Click
        ' The toggle is disabled while results are recomputed. It comes back only when CellMouseUp
        ' sees a valid single-cell selection again.
        ToolStripButton4.Enabled = False

        Process(True, True)
        RefreshTable()

    End Sub

    Private Sub btnToggleLocalIndices_Click(sender As Object, e As EventArgs) Handles btnToggleLocalIndices.Click
        ' Stores the choice on the model. Rows 0 to 5 are hidden or shown only when the grid has
        ' more than six rows.
        model.HideLocalEvents = btnToggleLocalIndices.Checked

        If DataGridView1.Rows.Count > 6 Then
            For i As Integer = 0 To 5
                DataGridView1.Rows.Item(i).Visible = Not model.HideLocalEvents
            Next
        End If

        ' Resizes the form to the grid's preferred height plus the toolbar and a 50-pixel margin,
        ' so hiding rows shrinks the window.
        Me.Height = DataGridView1.PreferredSize.Height + ToolStrip1.Height + 50

        btnToggleLocalIndices.Image = If(btnToggleLocalIndices.Checked, hideLocalEvent, showLocalEvent)
    End Sub

    Private Sub DataGridView1_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles DataGridView1.CellPainting
        ' Solo header (riga -1) e colonne PGAd / TrD / PGAc / TrC
        If e.RowIndex = -1 AndAlso e.ColumnIndex >= 0 Then
            Dim colName As String = DataGridView1.Columns(e.ColumnIndex).HeaderText
            Select Case colName
                Case "PGAD", "TrD", "PGAC", "TrC"
                    ' Setting Handled stops the default header painting, so this code draws the
                    ' text itself. The content foreground is left out of the paint parts to avoid
                    ' drawing the text twice.
                    e.Handled = True
                    ' Disegna lo sfondo standard della cella (bordo, posizionamento)
                    e.Paint(e.CellBounds,
                    DataGridViewPaintParts.Background Or
                    DataGridViewPaintParts.Border Or
                    DataGridViewPaintParts.ContentBackground Or
                    DataGridViewPaintParts.ErrorIcon Or
                    DataGridViewPaintParts.Focus Or
                    DataGridViewPaintParts.SelectionBackground)

                    ' Estrai i due segmenti con indice
                    Dim part1 As String = colName.Substring(0, colName.Length - 1)
                    ' Splits off the last character to draw it smaller, as a subscript: "PGAC"
                    ' becomes "PGA" plus a small "C".
                    Dim part2 As String = colName.Substring(colName.Length - 1)

                    ' Risolvi il font di base dalla cella o dallo stile della colonna
                    Dim baseFont As Font = e.CellStyle.Font
                    If baseFont Is Nothing Then baseFont = DataGridView1.ColumnHeadersDefaultCellStyle.Font
                    If baseFont Is Nothing Then baseFont = DataGridView1.Font

                    ' The smaller font is made at 75% of the base size on each paint and disposed
                    ' at the end of the block.
                    Using smallFont As New Font(baseFont.FontFamily, baseFont.Size * 0.75F, baseFont.Style)
                        ' Misura testo per centrare
                        Dim s1 As Size = TextRenderer.MeasureText(e.Graphics, part1, baseFont, Size.Empty,
                                                          TextFormatFlags.NoPadding)
                        Dim s2 As Size = TextRenderer.MeasureText(e.Graphics, part2, smallFont, Size.Empty,
                                                          TextFormatFlags.NoPadding)

                        Dim totalWidth As Integer = s1.Width + s2.Width
                        ' Centres the combined width with integer division: a cell 80 px wide with
                        ' 50 px of text starts 15 px from its left edge.
                        Dim startX As Integer = e.CellBounds.Left + (e.CellBounds.Width - totalWidth) \ 2
                        Dim startY As Integer = e.CellBounds.Top + (e.CellBounds.Height - s1.Height) \ 2
                        ' allinea baseline: smallFont più corto scende di 0.25*size
                        Dim y2 As Integer = startY + (s1.Height - s2.Height) + CInt(baseFont.Size * 0.25)

                        ' Disegna part1 col baseFont
                        TextRenderer.DrawText(e.Graphics, part1, baseFont,
                                      New Point(startX, startY), e.CellStyle.ForeColor,
                                      TextFormatFlags.NoPadding)
                        ' Disegna part2 col smallFont
                        TextRenderer.DrawText(e.Graphics, part2, smallFont,
                                      New Point(startX + s1.Width, y2), e.CellStyle.ForeColor,
                                      TextFormatFlags.NoPadding)
                    End Using
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Direction codes: X is 0, Y is 1, and Any is -1.
    ''' </summary>
    Public Enum DirEnum
        Any = -1
        X = 0
        Y = 1
    End Enum

#End Region


End Class
