' Draws and restyles the push set result charts on this form. UpdateGraphics rebuilds the
' limit-state overlays on CGraph1 and restyles its series according to the selected tab of
' TabControl1. UpdateQstarGraphic rebuilds CGraph4 from the bilinear curve and a limit state taken
' from ListView7. PrepareForPush selects a push set through pushsetTSCombo, and that combo's
' SelectedIndexChanged handler calls PrepareForPush again to switch the current push set and
' refill two combo boxes used only under MasterSap. The list view handlers enable toolbar buttons
' by selection count, and InitPushsets hands its work to the model's post processor.
Option Strict Off
Option Explicit On

Imports _3DMCore
Imports BaseLyr
Imports BaseLyr.BaseMain
Imports lang3dm.Language

Partial Public Class frmPOvr18
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Restyles CGraph1 in place on each call. It first removes the previous "LS" and "LSVert"
    ''' overlays, resets thickness, legend and visibility for every series, and then applies one
    ''' tab-specific block chosen by TabControl1.SelectedIndex. Tab indices outside 0 to 5 keep only
    ''' that common reset. The legend is rebuilt and the chart refreshed last, so both reflect every
    ''' exclusion made in the chosen block.
    ''' </summary>
    Public Sub UpdateGraphics()


        ' With no current push set there is nothing to draw, and the charts keep whatever they
        ' showed before.
        If CurrentPushSet Is Nothing Then Return

        ' LineThickness is the default applied to all series, while LineThickness2 (6) is the
        ' heavier width set on the one or two series each tab emphasises.
        Dim LineThickness As Single = 4
        Dim LineThickness2 As Single = 6
        ' Gray fills the capacity bands, and the tab 5 block picks green or red for the demand
        ' band depending on the state's R.
        Dim LineColor As Color = color.Gray
        Dim GreenColor As Color = color.Green
        Dim RedColor As Color = color.Red

        ' This black pen outlines every shader band added on tabs 4 and 5.
        Dim LsMarkerBorder As New System.Drawing.Pen(System.Drawing.Color.Black)

        'estraggo gsli LS di utente e traccio su ascisse con Du ordinate Fu
        'sugli stessi punto estraggoe il valore Fl da cui estraggo Fl/Fu

        CurrentPushSet.CheckLimitStatesSameValues(True, True)


        ' CGraph2's only other setting here is its axis formatting and export button.
        CGraph1.ShowLegendDocked()
        CGraph2.ShowLegendDocked()

        ' Overlays are tagged with the names "LS" and "LSVert" and are added again on every call
        ' for tabs 4 and 5, so removing them first keeps repeated calls from stacking duplicate
        ' bands, markers and texts.
        CGraph1.RemoveSeries("LS")
        CGraph1.RemoveSeries("LSVert")
        CGraph1.RemoveMarker("LS")
        CGraph1.RemoveText("LS")

        ' This resets every series to the base width before a tab block raises selected series to
        ' LineThickness2; without it a width raised on another tab would persist.
        CGraph1.SetAllThickness(LineThickness)

        ''showing all series on the legends
        CGraph1.IncludeAllInLegend()

        CGraph1.Area.XAxis.NoExponent = True
        CGraph1.Area.YAxis.NoExponent = True
        CGraph2.Area.XAxis.NoExponent = True
        CGraph2.Area.YAxis.NoExponent = True

        'titolo grafico
        CGraph1.Area.Title = GetFromDictionary("frmPOvr", "TabPage8", "Text", "Controls") + " - " + CurrentPushSet.Name

        ' All series start visible. Tabs 2 and 3 hide everything again and re-show only their own
        ' series, while tabs 0, 1, 4 and 5 only hide specific ones.
        CGraph1.SetAllVisibility(True)
        ' The export button on CGraph1 stays hidden unless the tab 3 block, or the tab 5 block
        ' with a bilinear curve, turns it back on.
        CGraph1.showExportGraph(False)
        CGraph2.showExportGraph(True)

        ' Each series lookup below is guarded by FindSeries, so a series missing from the chart is
        ' skipped rather than styled.
        Select Case TabControl1.SelectedIndex
            Case 0, 1
                ' On tabs 0 and 1 all series keep their visibility, "CP" turns orange, two series
                ' are hidden and one is thickened.
                If CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0035")) IsNot Nothing Then CGraph1.SetColor(GetFromDictionary("frmPOvr", "frmPOvr_Msg0036"), , PolyChrome)
                If CGraph1.FindSeries("CP") IsNot Nothing Then CGraph1.FindSeries("CP").Color = cGraph.cGraphColor.Orange
                If CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0037")) IsNot Nothing Then CGraph1.SetVisibility(GetFromDictionary("frmPOvr", "frmPOvr_Msg0038"), False)
                If CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0039")) IsNot Nothing Then CGraph1.SetVisibility(GetFromDictionary("frmPOvr", "frmPOvr_Msg0040"), False)
                CGraph1.SetThickness(GetFromDictionary("frmPOvr", "frmPOvr_Msg0041"), LineThickness2)

            Case 2
                ' Everything is first greyed and hidden, so only the series re-shown below are
                ' visible on this tab.
                CGraph1.SetAllColor(cGraph.cGraphColor.LightGray)
                CGraph1.SetAllVisibility(False)

                If CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0042")) IsNot Nothing Then CGraph1.SetColor(GetFromDictionary("frmPOvr", "frmPOvr_Msg0043"), cGraph.cGraphColor.Black)
                If CGraph1.FindSeries("CP") IsNot Nothing Then
                    CGraph1.FindSeries("CP").Color = cGraph.cGraphColor.Orange
                    CGraph1.FindSeries("CP").Visible = True
                End If
                If CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0044")) IsNot Nothing Then CGraph1.SetColor(GetFromDictionary("frmPOvr", "frmPOvr_Msg0045"), cGraph.cGraphColor.Red)
                If CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0046")) IsNot Nothing Then CGraph1.SetColor(GetFromDictionary("frmPOvr", "frmPOvr_Msg0047"), cGraph.cGraphColor.Blue)

                If CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0048")) IsNot Nothing Then CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0049")).Thickness = LineThickness2
                If CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0052")) IsNot Nothing Then CGraph1.SetVisibility(GetFromDictionary("frmPOvr", "frmPOvr_Msg0053"), True)
                If CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0054")) IsNot Nothing Then CGraph1.SetVisibility(GetFromDictionary("frmPOvr", "frmPOvr_Msg0055"), False)
                ' PrioritySeries receives the FindSeries result directly, so it becomes Nothing
                ' when that series is absent.
                CGraph1.PrioritySeries = CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0056"))


            Case 3
                CGraph1.SetAllColor(cGraph.cGraphColor.LightGray)
                CGraph1.SetAllVisibility(False)

                If CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0057")) IsNot Nothing Then CGraph1.SetColor(GetFromDictionary("frmPOvr", "frmPOvr_Msg0058"), cGraph.cGraphColor.Black)
                If CGraph1.FindSeries("CP") IsNot Nothing Then
                    CGraph1.FindSeries("CP").Color = cGraph.cGraphColor.Orange
                    CGraph1.FindSeries("CP").Visible = True
                End If

                If CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0059")) IsNot Nothing Then CGraph1.SetColor(GetFromDictionary("frmPOvr", "frmPOvr_Msg0060"), cGraph.cGraphColor.GreenBlue)

                If CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0061")) IsNot Nothing Then CGraph1.SetColor(GetFromDictionary("frmPOvr", "frmPOvr_Msg0062"), cGraph.cGraphColor.DarkBlue)
                If CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0063")) IsNot Nothing Then CGraph1.SetThickness(GetFromDictionary("frmPOvr", "frmPOvr_Msg0064"), LineThickness2)

                If CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0065")) IsNot Nothing Then CGraph1.SetVisibility(GetFromDictionary("frmPOvr", "frmPOvr_Msg0066"), True)
                If CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0067")) IsNot Nothing Then CGraph1.SetVisibility(GetFromDictionary("frmPOvr", "frmPOvr_Msg0068"), True)

                CGraph1.PrioritySeries = CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0069"))
                CGraph1.showExportGraph(True)


            Case 4

                ' This tab greys every series but keeps them visible. It hides one series and
                ' drops several from the legend, so the legend mainly lists the limit-state
                ' overlays added below.
                CGraph1.SetAllColor(cGraph.cGraphColor.LightGray)
                If CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0070")) IsNot Nothing Then
                    CGraph1.SetVisibility(GetFromDictionary("frmPOvr", "frmPOvr_Msg0071"), False)
                    CGraph1.ExcludeFromLegend(GetFromDictionary("frmPOvr", "frmPOvr_Msg0072"), True)
                End If
                If CGraph1.FindSeries("CP") IsNot Nothing Then
                    CGraph1.FindSeries("CP").Color = cGraph.cGraphColor.Orange
                    CGraph1.ExcludeFromLegend("CP", True)

                End If
                If CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0073")) IsNot Nothing Then
                    CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0074")).Color = cGraph.cGraphColor.BlueViolet
                    CGraph1.ExcludeFromLegend(GetFromDictionary("frmPOvr", "frmPOvr_Msg0075"), True)
                End If

                If CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0076")) IsNot Nothing Then CGraph1.SetColor(GetFromDictionary("frmPOvr", "frmPOvr_Msg0077"), cGraph.cGraphColor.Black)


                If CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0078")) IsNot Nothing Then CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0079")).Visible = True
                If CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0080")) IsNot Nothing Then CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0081")).Visible = True

                CGraph1.SetThickness(GetFromDictionary("frmPOvr", "frmPOvr_Msg0082"), LineThickness2)

                ' The overlays are placed on the bilinear curve, so without one this tab shows
                ' only the restyled series.
                If CurrentPushSet.Bilinear IsNot Nothing Then
                    ' i counts only the limit states that are drawn, and it assigns each a row.
                    ' For example, the third drawn state (i = 2) gets its band at offset 15 + 2 *
                    ' 32 = 79 and its vertical line label at 94.
                    Dim i As Integer = 0
                    For Each ls As LimitState In CurrentPushSet.LimitStates
                        Dim bil = CurrentPushSet.Bilinear
                        If ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            ' This draws a band from displacement 0 to the state's
                            ' LimitDisplacement in row i, labelled with a dictionary prefix plus
                            ' the state name.
                            CGraph1.AddShaderLine("LS", 0, 0, ls.LimitDisplacement, 0, LineColor, 20, 1, 1, False, GetFromDictionary("frmPOvr", "frmPOvr_Msg0083") + ls.Name, False, True, 0, 15 + i * 32, -2, LsMarkerBorder, 1)
                            ' The marker sits on the bilinear curve at the limit displacement,
                            ' with the ordinate divided by bil.Weigth. Its vertical offset reads
                            ' ThisCapacityIndex as already stored on the state, because only the
                            ' tab 5 block assigns it in this file.
                            CGraph1.AddMarker("LS", ls.LimitDisplacement, bil.VbAt(ls.LimitDisplacement) / bil.Weigth, 10, cGraph.cGraphColor.Green, ls.LSD.Index, 0, -(ls.ThisCapacityIndex * 20), -1)
                            ' The red vertical line runs from the axis up to the same point as the
                            ' marker. Its label uses the row offset plus 15 so it sits below the
                            ' band label.
                            CGraph1.AddLine("LSVert", ls.LimitDisplacement, 0, ls.LimitDisplacement, bil.VbAt(ls.LimitDisplacement) / bil.Weigth, cGraph.cGraphColor.Red, , 1, 1, True, , GetFromDictionary("frmPOvr", "frmPOvr_Msg0084") + ls.Name, 0, 15 + i * 32 + 15)
                            ' The state name is drawn 20 units left of the row start and
                            ' right-aligned, so it ends just before the band.
                            CGraph1.AddText("LS", ls.Name, 0, 0, -20, 15 + i * 32, , BaseMain.sfRightCenter)
                            i += 1
                        End If
                    Next
                    ' Vertical lines are removed from the legend as a group after all of them
                    ' exist, so only the bands carry legend entries.
                    CGraph1.ExcludeFromLegend("LSVert", True)
                End If

            Case 5
                ' This tab is styled like tab 4, except that "CP" is also greyed. The overlays
                ' then compare the demand displacement dMax against the capacity LimitDisplacement
                ' for each state.
                CGraph1.SetAllColor(cGraph.cGraphColor.LightGray)
                If CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0085")) IsNot Nothing Then
                    CGraph1.SetVisibility(GetFromDictionary("frmPOvr", "frmPOvr_Msg0086"), False)
                    CGraph1.ExcludeFromLegend(GetFromDictionary("frmPOvr", "frmPOvr_Msg0087"), True)

                End If
                If CGraph1.FindSeries("CP") IsNot Nothing Then
                    CGraph1.SetColor("CP", cGraph.cGraphColor.LightGray)
                    CGraph1.ExcludeFromLegend("CP", True)
                End If
                If CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0088")) IsNot Nothing Then
                    CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0089")).Color = cGraph.cGraphColor.BlueViolet
                    CGraph1.ExcludeFromLegend(GetFromDictionary("frmPOvr", "frmPOvr_Msg0090"), True)
                End If

                If CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0091")) IsNot Nothing Then CGraph1.SetColor(GetFromDictionary("frmPOvr", "frmPOvr_Msg0092"), cGraph.cGraphColor.Black)

                If CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0093")) IsNot Nothing Then CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0094")).Visible = True
                If CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0095")) IsNot Nothing Then CGraph1.FindSeries(GetFromDictionary("frmPOvr", "frmPOvr_Msg0096")).Visible = True

                CGraph1.SetThickness(GetFromDictionary("frmPOvr", "frmPOvr_Msg0097"), LineThickness2)

                If CurrentPushSet.Bilinear IsNot Nothing Then

                    Dim i As Integer = 0
                    Dim ThisCapacityIndex As Integer = 0
                    ' The value stored here sets each capacity marker's vertical offset of
                    ' -(ThisCapacityIndex * 20) below. It is reset for each limit state and counts
                    ' the earlier states in the collection whose LimitDisplacement equals this
                    ' state's. For example, a count of 2 gives
                    ' an offset of -40.
                    For indexDa = 0 To CurrentPushSet.LimitStates.Count - 1
                        ThisCapacityIndex = 0
                        For indexA = 0 To indexDa - 1
                            ' The comparison uses exact equality, so displacements that differ
                            ' even slightly are not counted as coinciding.
                            If CurrentPushSet.LimitStates.LimitStateCollection(indexDa).LimitDisplacement = CurrentPushSet.LimitStates.LimitStateCollection(indexA).LimitDisplacement Then
                                ThisCapacityIndex += 1
                            End If
                        Next
                        CurrentPushSet.LimitStates.LimitStateCollection(indexDa).ThisCapacityIndex = ThisCapacityIndex
                    Next
                    i = 0


                    For Each ls As LimitState In CurrentPushSet.LimitStates
                        Dim bil = CurrentPushSet.Bilinear
                        If ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                            Dim ccap As cGraph.cGraphColor
                            Dim iCapacity As Integer
                            Dim ccolor As Color
                            ' An R above 1 takes turquoise markers, line colour index 3 and a
                            ' green demand band. Any other R, including exactly 1, takes magenta,
                            ' index 1 and red.
                            If ls.R > 1 Then
                                ccap = cGraph.cGraphColor.Turquoise
                                iCapacity = 3
                                ccolor = GreenColor
                            Else
                                ccap = cGraph.cGraphColor.Magenta
                                iCapacity = 1
                                ccolor = RedColor
                            End If
                            Dim Sequence As Integer
                            Dim dwmin As Single
                            Dim dpmin As Single
                            ' Whichever displacement is larger gets the wider band, 20 against 15.
                            ' For example, dMax = 0.12 with LimitDisplacement = 0.10 gives dwmin =
                            ' 20 and dpmin = 15.
                            If ls.dMax > ls.LimitDisplacement Then
                                dwmin = 20
                                dpmin = 15
                            Else
                                dwmin = 15

                                dpmin = 20

                            End If
                            ' The two passes draw each band exactly once, the wider one in
                            ' Sequence 1 and the narrower one in Sequence 2, so the narrower band
                            ' is drawn over the wider one. With the example above, pass 1 draws
                            ' the demand band and pass 2 the capacity band.
                            For Sequence = 1 To 2
                                ' Ties (dwmin <= dpmin) send the demand band to the second pass.
                                If (Sequence = 1 And dwmin > dpmin) Or (Sequence = 2 And dwmin <= dpmin) Then
                                    ' The state name is attached only in the second pass, and the
                                    ' R percentage only to the wider band. For example, R = 0.85
                                    ' passes 85 to FormatStd.
                                    CGraph1.AddShaderLine("LS", 0, 0, ls.dMax, 0, ccolor, dwmin, 1, 1, False, GetFromDictionary("frmPOvr", "frmPOvr_Msg0098") + ls.Name, False, True, 0, 15 + i * 32, -2, LsMarkerBorder, dwmin / 2, If(Sequence = 2, ls.Name, ""), If(dwmin > dpmin, UtilBase.FormatStd(ls.R * 100, -2) + "%", ""))

                                    ' Demand markers are offset by ThisDemandIndex, which this
                                    ' method reads but never assigns.
                                    CGraph1.AddMarker("LS", ls.dMax, bil.VbAt(ls.dMax) / bil.Weigth, 10, ccap, ls.LSD.Index, 0, -(ls.ThisDemandIndex * 20), -1)
                                    CGraph1.AddLine("LSVert", ls.dMax, 0, ls.dMax, bil.VbAt(ls.dMax) / bil.Weigth, iCapacity, , 1, 1, True, , GetFromDictionary("frmPOvr", "frmPOvr_Msg0099") + ls.Name, 0, 15 + i * 32 + 15)

                                Else
                                    CGraph1.AddShaderLine("LS", 0, 0, ls.LimitDisplacement, 0, LineColor, dpmin, 1, 1, False, GetFromDictionary("frmPOvr", "frmPOvr_Msg0100") + ls.Name, False, True, 0, 15 + i * 32, -2, LsMarkerBorder, dpmin / 2, If(Sequence = 2, ls.Name, ""), If(dpmin > dwmin, UtilBase.FormatStd(ls.R * 100, -2) + "%", ""))

                                    CGraph1.AddMarker("LS", ls.LimitDisplacement, bil.VbAt(ls.LimitDisplacement) / bil.Weigth, 10, cGraph.cGraphColor.Green, ls.LSD.Index, 0, -(ls.ThisCapacityIndex * 20), -1)
                                    CGraph1.AddLine("LSVert", ls.LimitDisplacement, 0, ls.LimitDisplacement, bil.VbAt(ls.LimitDisplacement) / bil.Weigth, cGraph.cGraphColor.Red, , 1, 1, True, , GetFromDictionary("frmPOvr", "frmPOvr_Msg0101") + ls.Name, 0, 15 + i * 32 + 15)
                                    CGraph1.AddText("LS", ls.Name, 0, 0, -20, 15 + i * 32, , BaseMain.sfRightCenter)

                                End If
                            Next
                            ' The R percentage is also written right after the farther of the two
                            ' displacements, in the same row as the bands.
                            CGraph1.AddText("LS", UtilBase.FormatStd(ls.R * 100, 4) + "%", UtilBase.Max(ls.LimitDisplacement, ls.dMax), 0, 0, 15 + i * 32, , BaseMain.sfLeftCenter)
                            i += 1
                        End If

                    Next

                    ' This group exclusion follows the same legend rule as tab 4.
                    CGraph1.ExcludeFromLegend("LSVert", True)
                    CGraph1.showExportGraph(True)

                End If

        End Select
        ' The legend is built only after every exclusion above, so the excluded entries do not
        ' appear in it.
        CGraph1.AddLegend()

        CGraph1.Refresh()
    End Sub


    ''' <summary>
    ''' Rebuilds CGraph4 from scratch on each call. It draws the bilinear curve, with the ordinate
    ''' as base shear when Vb_RB is checked or as base shear divided by the push set weight
    ''' otherwise, and adds reference lines at the chosen state's deMax and BilinearVbmax. It does
    ''' nothing when ListView7 has no selection.
    ''' </summary>
    Private Sub UpdateQstarGraphic()
        If ListView7.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        ' The tag must hold a LimitState, otherwise CType throws. Unless the selected state is
        ' named "SLC", the lines are drawn for the push set's "SLV" state instead.
        Dim ls As LimitState = CType(ListView7.SelectedItems(0).Tag, LimitState)
        If CType(ListView7.SelectedItems(0).Tag, LimitState).Name <> "SLC" Then
            ls = CurrentPushSet.LimitStates.Find("SLV")
        End If

        ' Series and texts are cleared before the bilinear check, so without a bilinear curve
        ' CGraph4 is left empty and is not refreshed.
        CGraph4.Series.Clear()

        CGraph4.Texts.Clear()
        ' A divisor of 1 leaves values as forces. Otherwise they are scaled, so a weight of 2000
        ' turns a BilinearVbmax of 600 into 0.3.
        Dim Weigth As Single = 1
        If Not Vb_RB.Checked Then
            Weigth = CurrentPushSet.GetWeight()
        End If


        If CurrentPushSet.Bilinear IsNot Nothing Then
            CGraph4.AddBilinear(CurrentPushSet.Bilinear, Weigth, "_SLC", False)
            ' These three lines outline the demand point. One runs vertically at deMax, one
            ' horizontally at BilinearVbmax / Weigth, and one diagonally from the origin to their
            ' corner.
            CGraph4.AddLine("demax", ls.deMax, 0, ls.deMax, ls.BilinearVbmax / Weigth, cGraph.cGraphColor.Red, 2, 1, 1, True, False, "", 0, 0, -2)
            CGraph4.AddLine("Cb,d", 0, ls.BilinearVbmax / Weigth, ls.deMax, ls.BilinearVbmax / Weigth, cGraph.cGraphColor.Red, 2, 1, 1, True, False, "", 0, 0, -2)
            CGraph4.AddLine("Linear", 0, 0, ls.deMax, ls.BilinearVbmax / Weigth, cGraph.cGraphColor.Brown, 2, 1, 1, False, False, "", 0, 0, -2)
            ' The yield level is drawn as a horizontal line from 0 to the bilinear uy at Fy /
            ' Weigth.
            CGraph4.AddLine("Fy", 0, CurrentPushSet.Bilinear.Fy / Weigth, CurrentPushSet.Bilinear.uy, CurrentPushSet.Bilinear.Fy / Weigth, cGraph.cGraphColor.Brown, 2, 1, 1, True, False, "", 0, 0, -2)
            ' As a Static local in an instance method, the font is created once per form instance
            ' and reused on later calls.
            Static QstarFont As New System.Drawing.Font("Segoe UI", 10, Drawing.FontStyle.Bold, GraphicsUnit.Point, 0)
            CGraph4.FontCustom = QstarFont
            ' The axis labels and text names switch together with Vb_RB, so the texts match the
            ' scaling chosen above.
            CGraph4.AddText("Cb,d", If(Vb_RB.Checked, "Vb,d", "Cb,d"), 0, ls.BilinearVbmax / Weigth, -5, 2, 0, BaseMain.sfRightCenter)
            CGraph4.AddText("Fy", If(Vb_RB.Checked, "Fy", "Cb,y"), 0, CurrentPushSet.Bilinear.Fy / Weigth, -5, 2, 0, BaseMain.sfRightCenter)
            CGraph4.AddText("demax", "demax*", ls.deMax, 0, 0, 10, 0, BaseMain.sfCenter)
            CGraph4.Area.YAxis.Label = If(Vb_RB.Checked, "Vb (kN)", "Cb")
            CGraph4.SetAllVisibility(True)
            CGraph4.Refresh()
            ' AutoScale runs after Refresh, so the axis range is fitted to the series just added.
            CGraph4.AutoScale()

        End If
    End Sub

    ''' <summary>
    ''' Button14 is enabled only while at least one limit state definition is selected.
    ''' </summary>
    Private Sub lwLimitStateDefinitions_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lwLimitStateDefinitions.SelectedIndexChanged
        If lwLimitStateDefinitions.SelectedItems.Count > 0 Then
            Button14.Enabled = True
        Else
            Button14.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' A double-click on a limit state opens the same edit as EditCapacity.
    ''' </summary>
    Private Sub lwLimitStates_DoubleClick(sender As Object, e As EventArgs) Handles lwLimitStates.DoubleClick
        EditCapacity()

    End Sub

    ''' <summary>
    ''' ToolStripButton15 needs any selection, while buttons 14 and 16 need exactly one.
    ''' ToolStripButton18 acts as a toggle whose text and image show the action opposite to the
    ''' selected state's LSD.Enabled. With more than one item selected it keeps its last text.
    ''' </summary>
    Private Sub lwLimitStates_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lwLimitStates.SelectedIndexChanged
        If lwLimitStates.SelectedItems.Count > 0 Then
            ToolStripButton15.Enabled = True
        Else
            ToolStripButton15.Enabled = False
        End If
        If lwLimitStates.SelectedItems.Count = 1 Then
            ToolStripButton14.Enabled = True
            ToolStripButton16.Enabled = True
            If CType(lwLimitStates.SelectedItems.Item(0).Tag, LimitState).LSD.Enabled = True Then
                ToolStripButton18.Text = GetFromDictionary("frmPOvr", "frmPOvr_Msg093")
                ToolStripButton18.Image = My.Resources.Resources.sm_limitstate_no
            Else
                ToolStripButton18.Text = GetFromDictionary("frmPOvr", "frmPOvr_Msg094")
                ToolStripButton18.Image = My.Resources.Resources.sm_limitstate
            End If
        Else
            ToolStripButton14.Enabled = False
            ToolStripButton16.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Only the dialog is shown here, and its result is not read in this method.
    ''' </summary>
    Private Sub StimaDiVulnerabilitàToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StimaDiVulnerabilitàToolStripMenuItem.Click
        SaveFileDialog3.ShowDialog()
    End Sub

    Public Sub RunEstimation()
        AssessmentProcess(True)
    End Sub

    ''' <summary>
    ''' Clearing the selection to -1 also raises this event, and that case is ignored. Switching
    ''' always runs non-silently from here, whatever silent value the caller passed.
    ''' </summary>
    Private Sub pushsetTSCombo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles pushsetTSCombo.SelectedIndexChanged
        If pushsetTSCombo.SelectedIndex > -1 Then
            PrepareForPush(-1, False)
        End If
    End Sub

    ''' <summary>
    ''' With an index, the method only sets the combo selection and exits, and the switch happens on
    ''' the event's re-entry with index -1. Setting -1 first makes the event fire even when index is
    ''' already selected. SuspendSelectPushsetEvent blocks both the selection change and the switch.
    ''' </summary>
    Public Sub PrepareForPush(Optional index As Integer = -1, Optional silent As Boolean = True)
        If SuspendSelectPushsetEvent Then Return
        If index > -1 Then
            pushsetTSCombo.SelectedIndex = -1
            pushsetTSCombo.SelectedIndex = index
            Exit Sub
        End If
        CGraph1.Focus()

        ' This guards against a combo index past the end of the user push set collection.
        If Model.PostProcessor.UserPushSets.Count - 1 >= pushsetTSCombo.SelectedIndex Then
            SwitchToPush(Model.PostProcessor.UserPushSets.PushSetCollection(pushsetTSCombo.SelectedIndex), silent)
            ' Under MasterSap the point combo is refilled from the new push set's AUStatic model
            ' points, and it is left empty when there is no AUStatic.
            If ThisSoftware = SoftwareEnum.MasterSap Then
                ToolStripComboBox2.Items.Clear()
                If CurrentPushSet IsNot Nothing AndAlso CurrentPushSet.AUStatic IsNot Nothing Then
                    For k = 0 To CurrentPushSet.AUStatic.ModelPoints.Count - 1
                        ToolStripComboBox2.Items.Add(CurrentPushSet.AUStatic.ModelPoints.FLNamedCollection(k))
                    Next
                End If

            End If

            If ThisSoftware = SoftwareEnum.MasterSap Then
                ToolStripComboBox5.Items.Clear()
                If CurrentPushSet IsNot Nothing Then
                    ToolStripComboBox5.Items.Add(GetFromDictionary("frmPOvr", "frmPOvr_Msg0104"))
                    ' The walls list starts at collection position 1, so the wall at position 0 is
                    ' not listed. It sits between two fixed dictionary entries.
                    For F = 1 To Model.Elements.Walls.Count - 1
                        ToolStripComboBox5.Items.Add(Model.Elements.Walls.WallCollection(F))
                    Next
                    ToolStripComboBox5.Items.Add(GetFromDictionary("frmPOvr", "frmPOvr_Msg0105"))
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' All four arguments are passed unchanged to the model's post processor, and its result is
    ''' returned as is.
    ''' </summary>
    Public Function InitPushsets(Optional SingleWall As Surface = Nothing, Optional Silent As Boolean = False, Optional ExectutedNowOnly As Boolean = False, Optional currentpush As PushSetBase = Nothing) As Boolean
        Return model.PostProcessor.InitPushSets(SingleWall, Silent, ExectutedNowOnly, currentpush)

    End Function
End Class
