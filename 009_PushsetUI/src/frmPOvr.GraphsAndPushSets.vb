' Restyles and redraws the first chart for the current push set according to the selected results
' tab, and handles the list, combo and tab events around it. PrepareForPush turns a
' ToolStripComboBox1 choice into a SwitchToPush call and, for the Plus variant, refills the point
' and wall combos. UpdateGraphics then rebuilds the chart overlays from CurrentPushSet. The limit
' state lists only enable toolbar buttons, while the floor list filters the push set's model
' points into ListBox2 and preselects a control point. CurrentPushSet, model and
' SuspendSelectPushsetEvent are form state shared by most handlers here.
Imports _3DMCore
Imports BaseLyr.cGraph
Imports BaseLyr.UtilBase
Imports lang3dm
Imports lang3dm.Language
Imports System.Windows.Forms
Imports BaseLyr
Imports ThemeManagementUI

Partial Public Class frmPOvr
    Inherits FormBase


    ''' <summary>
    ''' Does nothing while no push set is current. Each call first clears the previous limit state
    ''' overlays and resets thickness, legend and visibility on every series, then applies the
    ''' styling for the TabControl1 tab, so switching tabs repeatedly never stacks old overlays.
    ''' Only tabs 4 and 5 draw limit state bands, markers and vertical lines, and only when the push
    ''' set has a Bilinear.
    ''' </summary>
    Public Sub UpdateGraphics()
        If Not CurrentPushSet Is Nothing Then

            Dim Limit As LimitState
            Dim GraphColor As cGraphColor

            ' Series default to the light width; each tab then gives its key series the bold one.
            Dim LightThickness As Single = 4
            Dim BoldThickness As Single = 6
            Dim gray As Drawing.Color = Color.Gray
            Dim green As Drawing.Color = Color.Green
            Dim red As Drawing.Color = Color.Red
            ' Outline pen passed to every shader band drawn below.
            Dim pn As New Drawing.Pen(Color.Black)
            Dim LSColor As Drawing.Color
            Dim iR As Integer

            ' Runs on every refresh, before any overlay is drawn.
            CurrentPushSet.CheckLimitStatesSameValues(True, True)
            CGraph1.ShowLegendDocked()
            CGraph2.ShowLegendDocked()

            ' Tabs 4 and 5 add items under the fixed names LS and LSVert; removing them first
            ' keeps exactly one set per refresh.
            CGraph1.RemoveSeries("LS")
            CGraph1.RemoveSeries("LSVert")
            CGraph1.RemoveMarker("LS")
            CGraph1.RemoveText("LS")

            ' Undoes what an earlier tab changed: bold lines, legend exclusions and, two steps
            ' below, hidden series.
            CGraph1.SetAllThickness(LightThickness)
            CGraph1.IncludeAllInLegend()
            CGraph1.Area.XAxis.NoExponent = True
            CGraph1.Area.YAxis.NoExponent = True
            CGraph2.Area.XAxis.NoExponent = True
            CGraph2.Area.YAxis.NoExponent = True

            'Nuova proprietà (04/04/2008)
            CGraph1.Area.Title = Language.GetFromDictionary("frmPOvr", "TabPage8", "Text", "Controls") & " - " & CurrentPushSet.Name
            CGraph1.SetAllVisibility(True)

            ' The second chart always offers export; the first only where tab 3, or tab 5 with a
            ' Bilinear, turns it back on.
            CGraph1.showExportGraph(False)
            CGraph2.showExportGraph(True)


            ' Tabs 0 and 1 share one style; tabs 2 and 3 hide every series and reshow a chosen
            ' few; tabs 4 and 5 keep series visible but set them all to color 8 and add limit
            ' state overlays.
            Select Case TabControl1.SelectedIndex
                Case 0, 1
                    If CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg027")) IsNot Nothing Then CGraph1.SetColor(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg027"), 1, PolyChrome)
                    If CGraph1.FindSeries("CP") IsNot Nothing Then CGraph1.FindSeries("CP").Color = 9
                    If CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg029")) IsNot Nothing Then CGraph1.SetVisibility(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg029"), False)
                    If CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg031")) IsNot Nothing Then CGraph1.SetVisibility(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg031"), False)
                    CGraph1.SetThickness(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg033"), BoldThickness)
                Case 2
                    CGraph1.SetAllColor(8)
                    CGraph1.SetAllVisibility(False)
                    If CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg034")) IsNot Nothing Then CGraph1.SetColor(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg034"), 8, False)
                    If CGraph1.FindSeries("CP") IsNot Nothing Then
                        CGraph1.FindSeries("CP").Color = 9 : CGraph1.FindSeries("CP").Visible = True
                    End If
                    If CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg036")) IsNot Nothing Then CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg036")).Color = 2
                    If CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg038")) IsNot Nothing Then
                        CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg038")).Color = 7
                    End If
                    'visualizza la curva di capacità come linea continua (4/04/2008)
                    If CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg040")) IsNot Nothing Then CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg040")).Thickness = BoldThickness
                    If CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg042")) IsNot Nothing Then CGraph1.SetVisibility(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg042"), True)
                    If CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg044")) IsNot Nothing Then CGraph1.SetVisibility(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg044"), False)
                    ' FindSeries returns Nothing when the series is absent, so PrioritySeries can
                    ' end up cleared here.
                    CGraph1.PrioritySeries = CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg046"))


                Case 3
                    CGraph1.SetAllColor(8)
                    CGraph1.SetAllVisibility(False)
                    If CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg047")) IsNot Nothing Then CGraph1.SetColor(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg047"), 8, False)
                    If CGraph1.FindSeries("CP") IsNot Nothing Then
                        CGraph1.FindSeries("CP").Color = 9 : CGraph1.FindSeries("CP").Visible = True
                    End If
                    If CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg049")) IsNot Nothing Then CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg049")).Color = 10
                    If CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg051")) IsNot Nothing Then CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg051")).Color = 0
                    If CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg053")) IsNot Nothing Then CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg053")).Thickness = BoldThickness
                    If CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg055")) IsNot Nothing Then CGraph1.SetVisibility(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg055"), True)
                    If CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg057")) IsNot Nothing Then CGraph1.SetVisibility(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg057"), True)
                    CGraph1.PrioritySeries = CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg059"))
                    CGraph1.showExportGraph(True)

                Case 4
                    CGraph1.SetAllColor(8)
                    If CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg060")) IsNot Nothing Then
                        CGraph1.SetVisibility(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg061"), False)
                        CGraph1.ExcludeFromLegend(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg062"), True)
                    End If
                    If CGraph1.FindSeries("CP") IsNot Nothing Then
                        CGraph1.FindSeries("CP").Color = 9
                        CGraph1.ExcludeFromLegend("CP", True)
                    End If
                    If CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg063")) IsNot Nothing Then
                        CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg064")).Color = 10
                        CGraph1.ExcludeFromLegend(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg065"), True)
                    End If
                    If CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg066")) IsNot Nothing Then CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg066")).Color = 0
                    If CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg068")) IsNot Nothing Then CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg068")).Visible = True
                    If CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg070")) IsNot Nothing Then CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg070")).Visible = True
                    CGraph1.SetThickness(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg072"), BoldThickness)

                    'Visualizzazione limitstates
                    If CurrentPushSet.Bilinear IsNot Nothing Then
                        ' Each considered limit state gets its own row: its band sits 15 +
                        ' RowIndex * 32 pixels down and its vertical line label 15 below that, so
                        ' the third row (RowIndex 2) is at 79 and its label at 94.
                        Dim RowIndex As Integer = 0
                        For Each Limit In CurrentPushSet.LimitStates
                            ' Limit states not flagged ToBeConsidered are skipped and take no row.
                            If Limit.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                                CGraph1.AddShaderLine("LS", 0, 0, Limit.LimitDisplacement, 0, gray, 20, 1, 1, False, Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg073") & Limit.Name, False, True, 0, 15 + (RowIndex * 32), -2, pn, 1, "", "")
                                ' Marker height is Bilinear.VbAt at the limit displacement divided
                                ' by Weigth; ThisCapacityIndex lifts it 20 pixels per step so
                                ' markers sharing a displacement do not overlap. This tab reads
                                ' the index as stored; only tab 5 recomputes it in this method.
                                CGraph1.AddMarker("LS", Limit.LimitDisplacement, CurrentPushSet.Bilinear.VbAt(Limit.LimitDisplacement) / CurrentPushSet.Bilinear.Weigth, 10, cGraph.cGraphColor.Black, Limit.LSD.Index, 0, -Limit.ThisCapacityIndex * 20, -1, Nothing, 1)
                                CGraph1.AddLine("LSVert", Limit.LimitDisplacement, 0, Limit.LimitDisplacement, CurrentPushSet.Bilinear.VbAt(Limit.LimitDisplacement) / CurrentPushSet.Bilinear.Weigth, 2, 2, 1, 1, True, False, Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg074") & Limit.Name, -0, 15 + (RowIndex * 32) + 15, 0)
                                CGraph1.AddText("LS", Limit.Name, 0, 0, -20, 15 + (RowIndex * 32), 0, BaseMain.sfRightCenter)
                                RowIndex += 1
                            End If
                        Next

                        ' Vertical lines stay on the chart but out of the legend.
                        CGraph1.ExcludeFromLegend("LSVert", True)

                    End If


                Case 5

                    CGraph1.SetAllColor(8)

                    If CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg075")) IsNot Nothing Then
                        CGraph1.SetVisibility(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg076"), False)
                        CGraph1.ExcludeFromLegend(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg076"), True)
                    End If

                    If CGraph1.FindSeries("CP") IsNot Nothing Then
                        CGraph1.SetColor("CP", 8, False)
                        CGraph1.ExcludeFromLegend("CP", True)
                    End If

                    If CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg077")) IsNot Nothing Then
                        CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg078")).Color = 10
                        CGraph1.ExcludeFromLegend(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg079"), True)
                    End If
                    If CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg080")) IsNot Nothing Then CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg080")).Color = 0
                    If CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg082")) IsNot Nothing Then CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg082")).Visible = True
                    If CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg084")) IsNot Nothing Then CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg084")).Visible = True
                    CGraph1.SetThickness(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg086"), BoldThickness)

                    If CurrentPushSet.Bilinear IsNot Nothing Then
                        Dim RowIndex As Integer = 0
                        ' Sets each limit state's ThisCapacityIndex to the number of earlier limit
                        ' states with the same LimitDisplacement, counting every one, considered
                        ' or not. Displacements 2, 2, 3, 2 give indices 0, 1, 0, 2, which the grey
                        ' markers use as their vertical offset.
                        For i As Integer = 0 To CurrentPushSet.LimitStates.Count - 1
                            Dim count As Integer = 0
                            For j As Integer = 0 To i - 1
                                If CurrentPushSet.LimitStates.LimitStateCollection(i).LimitDisplacement = CurrentPushSet.LimitStates.LimitStateCollection(j).LimitDisplacement Then
                                    count += 1
                                End If
                            Next
                            CurrentPushSet.LimitStates.LimitStateCollection(i).ThisCapacityIndex = count
                        Next

                        RowIndex = 0
                        For Each Limit In CurrentPushSet.LimitStates
                            If Limit.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                                ' R above 1 draws the dMax band and marker green, anything else,
                                ' including exactly 1, red; iR is the style argument given to the
                                ' dMax vertical line.
                                If Limit.R > 1 Then
                                    GraphColor = cGraphColor.Green
                                    iR = 3
                                    LSColor = green
                                Else
                                    GraphColor = cGraphColor.Red
                                    iR = 1
                                    LSColor = red
                                End If

                                Dim LSThick As Single
                                Dim CoverThick As Single
                                ' The band reaching further is made 20 wide and the shorter one
                                ' 15, so the shorter can be drawn over the longer and both stay
                                ' visible. With dMax 5 and LimitDisplacement 3 the coloured band
                                ' is 20 and the grey 15; when the two are equal the grey band is
                                ' the wide one.
                                If Limit.dMax > Limit.LimitDisplacement Then
                                    LSThick = 20
                                    CoverThick = 15
                                Else
                                    LSThick = 15
                                    CoverThick = 20
                                End If

                                ' One pass draws the coloured dMax band and the other the grey
                                ' LimitDisplacement band, the wider first. With LSThick 20 and
                                ' CoverThick 15, pass 1 meets the first test and pass 2 falls to
                                ' Else; with 15 and 20, pass 1 falls to Else and pass 2 meets the
                                ' second test. The name label goes only with pass 2 and the
                                ' percentage only with the wider band.
                                For i As Integer = 1 To 2
                                    If ((i = 1) And (LSThick > CoverThick)) Or ((i = 2) And (LSThick <= CoverThick)) Then

                                        CGraph1.AddShaderLine("LS", 0, 0, Limit.dMax, 0, LSColor, LSThick, 1, 1, False, Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg087") & Limit.Name, False, True, 0, 15 + (RowIndex * 32), -2, pn, CInt(LSThick / 2), If(i = 2, Limit.Name, ""), If(LSThick > CoverThick, FormatStd(Limit.R * 100, -2, False, False) & "%", ""))

                                        ' Coloured marker at dMax, offset by ThisDemandIndex,
                                        ' which this method does not recompute.
                                        CGraph1.AddMarker("LS", Limit.dMax, CurrentPushSet.Bilinear.VbAt(Limit.dMax) / CurrentPushSet.Bilinear.Weigth, 10, GraphColor, Limit.LSD.Index, 0, -Limit.ThisDemandIndex * 20, -1, Nothing, 1)
                                        CGraph1.AddLine("LSVert", Limit.dMax, 0, Limit.dMax, CurrentPushSet.Bilinear.VbAt(Limit.dMax) / CurrentPushSet.Bilinear.Weigth, iR, 2, 1, 1, True, False, Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg088") & Limit.Name, -0, 15 + (RowIndex * 32) + 15, 0)
                                    Else
                                        CGraph1.AddShaderLine("LS", 0, 0, Limit.LimitDisplacement, 0, gray, CoverThick, 1, 1, False, Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg089") & Limit.Name, False, True, 0, 15 + (RowIndex * 32), -2, pn, CInt(CoverThick / 2), If(i = 2, Limit.Name, ""), If(CoverThick > LSThick, FormatStd(Limit.R * 100, -2, False, False) & "%", ""))
                                        CGraph1.AddMarker("LS", Limit.LimitDisplacement, CurrentPushSet.Bilinear.VbAt(Limit.LimitDisplacement) / CurrentPushSet.Bilinear.Weigth, 10, cGraph.cGraphColor.Black, Limit.LSD.Index, 0, -Limit.ThisCapacityIndex * 20, -1, Nothing, 1)
                                        CGraph1.AddLine("LSVert", Limit.LimitDisplacement, 0, Limit.LimitDisplacement, CurrentPushSet.Bilinear.VbAt(Limit.LimitDisplacement) / CurrentPushSet.Bilinear.Weigth, 2, 2, 1, 1, True, False, Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg090") & Limit.Name, -0, 15 + (RowIndex * 32) + 15, 0)
                                        ' Added once per limit state, because the Else branch runs
                                        ' in exactly one of the two passes.
                                        CGraph1.AddText("LS", Limit.Name, 0, 0, -20, 15 + (RowIndex * 32), 0, BaseMain.sfRightCenter)
                                    End If
                                Next

                                ' Placed at the larger of the two displacements and left aligned,
                                ' so the ratio sits past the end of the longer band; an R of 1.25
                                ' is passed to FormatStd as 125.
                                CGraph1.AddText("LS", FormatStd(Limit.R * 100, 4, False, False) & "%", Max(Limit.LimitDisplacement, Limit.dMax), 0, 0, 15 + (RowIndex * 32), 0, BaseMain.sfLeftCenter)
                                RowIndex += 1
                            End If
                        Next
                        CGraph1.ExcludeFromLegend("LSVert", True)
                        CGraph1.showExportGraph(True)
                    End If

            End Select

            ' The legend is built only after every series and overlay for the tab exists.
            CGraph1.AddLegend(8)

            CGraph1.Refresh()
        End If
    End Sub

    Private Sub lwLimitStateDefinitions_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lwLimitStateDefinitions.SelectedIndexChanged
        ' Button14 is enabled only while at least one limit state definition is selected.
        If lwLimitStateDefinitions.SelectedItems.Count > 0 Then
            Button14.Enabled = True
        Else
            Button14.Enabled = False
        End If
    End Sub

    Private Sub lwLimitStates_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lwLimitStates.DoubleClick
        EditCapacity()
    End Sub

    Private Sub lwLimitStates_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lwLimitStates.SelectedIndexChanged
        ' ToolStripButton15 acts on any selection, ToolStripButton14 and ToolStripButton16 only on
        ' a single one.
        If lwLimitStates.SelectedItems.Count > 0 Then
            ToolStripButton15.Enabled = True
        Else
            ToolStripButton15.Enabled = False
        End If

        If lwLimitStates.SelectedItems.Count = 1 Then
            ToolStripButton14.Enabled = True

            ToolStripButton16.Enabled = True
            ' The selected item's Tag must hold a LimitState for this cast; ToolStripButton18's
            ' text and icon follow whether its LSD is currently enabled.
            If CType(lwLimitStates.SelectedItems(0).Tag, LimitState).LSD.Enabled Then
                ToolStripButton18.Text = Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg093")
                ToolStripButton18.Image = My.Resources.Resources.sm_limitstate_no
            Else
                ToolStripButton18.Text = Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg094")
                ToolStripButton18.Image = My.Resources.Resources.sm_limitstate
            End If
        Else
            ToolStripButton14.Enabled = False
            ToolStripButton16.Enabled = False
        End If

    End Sub

    Private Sub StimaDiVulnerabilitàToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StimaDiVulnerabilitàToolStripMenuItem.Click
        ' Only shows SaveFileDialog3; no result is read in this handler.
        SaveFileDialog3.ShowDialog()
    End Sub

    Public Sub RunEstimation()
        ' Entry point for callers outside the form; it always passes True.
        AssessmentProcess(True)
    End Sub


    Private Sub ToolStripComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged
        ' Index -1 is ignored, which matters because PrepareForPush resets the combo to -1 before
        ' choosing an index.
        If ToolStripComboBox1.SelectedIndex > -1 Then PrepareForPush()
    End Sub

    ''' <summary>
    ''' With an index, the combo is set to -1 and back to that index so SelectedIndexChanged fires
    ''' even when that index is already selected; the event re-enters here with -1 and does the
    ''' switch. With -1, it switches to the push set at the combo's current index. While
    ''' SuspendSelectPushsetEvent is set, both paths do nothing.
    ''' </summary>
    Public Sub PrepareForPush(Optional index As Integer = -1)

        If Not SuspendSelectPushsetEvent Then

            If index > -1 Then
                ToolStripComboBox1.SelectedIndex = -1
                ToolStripComboBox1.SelectedIndex = index
            Else

                CGraph1.Focus()
                ' Guards the collection lookup: with three user push sets, index 2 passes and
                ' index 3 is ignored.
                If model.PostProcessor.UserPushSets.Count - 1 >= ToolStripComboBox1.SelectedIndex Then
                    ' Both branches call SwitchToPush, so choosing the current push set again
                    ' still reloads it.
                    If model.PostProcessor.UserPushSets.PushSetCollection(ToolStripComboBox1.SelectedIndex) IsNot CurrentPushSet Then
                        SwitchToPush(model.PostProcessor.UserPushSets.PushSetCollection(ToolStripComboBox1.SelectedIndex))
                    Else
                        SwitchToPush(model.PostProcessor.UserPushSets.PushSetCollection(ToolStripComboBox1.SelectedIndex))
                    End If

                    ' Plus variant only: refills combo 2 with the AUStatic model points of the new
                    ' push set, leaving it empty when there is none.
                    If ThisSoftware = SoftwareEnum.Plus Then
                        ToolStripComboBox2.Items.Clear()
                        If Not CurrentPushSet Is Nothing Then
                            If Not CurrentPushSet.AUStatic Is Nothing Then
                                For i As Integer = 0 To CurrentPushSet.AUStatic.ModelPoints.Count - 1
                                    ToolStripComboBox2.Items.Add(CurrentPushSet.AUStatic.ModelPoints.FLNamedCollection(i))
                                Next
                            End If
                        End If
                    End If

                    If ThisSoftware = SoftwareEnum.Plus Then
                        ' Combo 5 gets a leading and a trailing dictionary entry around the walls,
                        ' which are taken from index 1 upwards.
                        ToolStripComboBox5.Items.Clear()
                        If Not CurrentPushSet Is Nothing Then
                            ToolStripComboBox5.Items.Add(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg095"))
                            For i As Integer = 1 To model.Elements.Walls.Count - 1
                                ToolStripComboBox5.Items.Add(model.Elements.Walls.WallCollection(i))
                            Next
                            ToolStripComboBox5.Items.Add(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg112"))
                        End If
                    End If

                End If
            End If

        End If

    End Sub

    Public Function InitPushsets(Optional ByVal SingleWall As Surface = Nothing, Optional ByVal Silent As Boolean = False, Optional ByVal ExectutedNowOnly As Boolean = False) As Boolean
        ' Forwards to the post processor, always passing Nothing as the fourth argument, and
        ' returns its Boolean unchanged.
        Return model.PostProcessor.InitPushSets(SingleWall, Silent, ExectutedNowOnly, Nothing)
    End Function

    Private Sub TabControl2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl2.SelectedIndexChanged
        ' Tabs 0 and 1 rescale their chart to fit; tab 2 selects the last entry of combo 2 (none
        ' when empty, as Count - 1 is then -1) and the first entry of combo 5.
        Select Case TabControl2.SelectedIndex
            Case 0
                CGraph1.ScaleFit()
            Case 1
                CGraph2.ScaleFit()
            Case 2
                ToolStripComboBox2.SelectedIndex = ToolStripComboBox2.Items.Count - 1
                ToolStripComboBox5.SelectedIndex = 0
        End Select
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Me.Close()
    End Sub

    Private Sub ListBox1_Move(sender As Object, e As EventArgs) Handles ListBox1.Move

    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        ' ListBox2 is cleared first, so it stays empty when no floor is selected.
        ListBox2.Items.Clear()
        Dim Delta As Single = 1
        If Not ListBox1.SelectedItem Is Nothing Then
            Dim FloorUp As Single, FloorDown As Single
            For i As Integer = 0 To CurrentPushSet.ModelPoints.Count - 1
                ' FloorUp is the selected floor's level; FloorDown is the level below it, or
                ' model.BaseLevel for the lowest floor.
                FloorUp = CType(ListBox1.SelectedItem, TDBFloorLevel).Level
                Dim FL As TDBFloorLevel = CType(ListBox1.SelectedItem, TDBFloorLevel).LevelDown
                If FL Is Nothing Then
                    FloorDown = model.BaseLevel
                Else
                    FloorDown = FL.Level
                End If
                ' A point belongs to the floor when FloorDown + Delta < H <= FloorUp + Delta. With
                ' levels 0 and 300 and Delta 1, heights 1.5 and 301 qualify, while 0 and 1 do not.
                If CurrentPushSet.ModelPoints.ModelPointCollection(i).H <= FloorUp + Delta AndAlso CurrentPushSet.ModelPoints.ModelPointCollection(i).H > FloorDown + Delta Then
                    ListBox2.Items.Add(CurrentPushSet.ModelPoints.ModelPointCollection(i))
                End If
            Next
            If ListBox2.Items.Count > 0 Then
                ' PointIndex is used as a position in ListBox2, so it is kept only when a control
                ' point exists and the index falls inside the filtered list.
                If CurrentPushSet.ControlPoint Is Nothing OrElse (CurrentPushSet.ControlPoint.PointIndex < 0 Or CurrentPushSet.ControlPoint.PointIndex > ListBox2.Items.Count - 1) Then
                    For i As Integer = 0 To CurrentPushSet.ModelPoints.Count - 1
                        ' Otherwise the first listed point whose MJ.Control flag is set is
                        ' selected and the handler stops; failing that, the last listed point is
                        ' selected.
                        If CurrentPushSet.ModelPoints.ModelPointCollection(i).MJ.Control AndAlso ListBox2.Items.Contains(CurrentPushSet.ModelPoints.ModelPointCollection(i)) Then
                            ListBox2.SelectedIndex = ListBox2.Items.IndexOf(CurrentPushSet.ModelPoints.ModelPointCollection(i))
                            Exit Sub
                        End If
                    Next
                    ListBox2.SelectedIndex = ListBox2.Items.Count - 1
                Else
                    ListBox2.SelectedIndex = CurrentPushSet.ControlPoint.PointIndex
                End If
            End If
        End If

    End Sub


End Class
