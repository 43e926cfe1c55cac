' Plots a selected hinge's moment–rotation curves and recomputes upper and lower interface spring
' sums for the selected panels and bodies at the analysis bar's current step. It also exports
' panel history to Excel. CAnalysisBar1.CurrentStep is the shared step index: the graph markers
' and the spring sums both read it. The sums are handed back to the UI thread through a delegate
' when computed elsewhere. Each export runs in three stages: a button names the file and opens a
' save dialog, the dialog's FileOk handler receives the chosen path, and that path goes to the
' routine that builds the workbook.
Imports BaseLyr
Imports Microsoft.VisualBasic
Imports ThemeManagementUI
Imports Microsoft.Office.Interop

Partial Public Class frmElementResponse
    Inherits ThemeManagementUI.FormBase


    '----

    '-----

    Private Sub UpdateCurrentHingeGraph()

        ' Every graph is cleared first, so with no hinge selected the three graphs are refreshed
        ' empty at the end.
        CGraphHinge2.Clear()
        CGraphHinge3.Clear()
        CGraphHingeSum.Clear()

        If CurrentHinge IsNot Nothing Then

            SplitContainer8.Panel1Collapsed = True
            SplitContainer7.Panel2Collapsed = True

            ' Factor that converts one base force-per-length unit into the model's current units;
            ' it scales both moment lists while copying, so the rotations stay unscaled.
            Dim MfromNfFact As Single = Wall.model.CurrentUnits.ConvertFromBase(1, DimensionForcePerLen)

            Dim M2 As NumericList
            CurrentHinge.M2.CopyDataToAnotherDataList(M2, MfromNfFact)

            Dim M3 As NumericList
            CurrentHinge.M3.CopyDataToAnotherDataList(M3, MfromNfFact)
            ' Rotation, copied moment and source moment lists all get NextEntry equal to the data
            ' count before the curve is added, so the x and y lists for each graph carry the same
            ' length.
            CurrentHinge.Chi2.NextEntry = CurrentHinge.Chi2.NumOfData
            M2.NextEntry = CurrentHinge.M2.NumOfData
            CurrentHinge.M2.NextEntry = CurrentHinge.M2.NumOfData

            CGraphHinge2.Add("", CurrentHinge.Chi2, M2, cGraph.cGraphColor.Red, 1.0, 1.0, False)
            CGraphHinge2.ScaleFit()

            CurrentHinge.Chi3.NextEntry = CurrentHinge.Chi3.NumOfData
            M3.NextEntry = CurrentHinge.M3.NumOfData
            CurrentHinge.M3.NextEntry = CurrentHinge.M3.NumOfData
            CGraphHinge3.Add("", CurrentHinge.Chi3, M3, cGraph.cGraphColor.Red, 1.0, 1.0, False)
            CGraphHinge3.ScaleFit()

            ' Combined curve: the vector magnitude of both directions at each step, e.g. Chi2 = 3
            ' and Chi3 = 4 give Chi = 5. The loop runs over Chi2's count and indexes Chi3, M2 and
            ' M3 at the same i, so those lists must be at least as long.
            Dim Chi As New NumericList(CurrentHinge.Chi2.NumOfData)
            Dim M As New NumericList(CurrentHinge.Chi2.NumOfData)
            For i As Integer = 0 To CurrentHinge.Chi2.NumOfData - 1
                Chi.Add(Math.Sqrt((CurrentHinge.Chi2.Data(i) ^ 2) + (CurrentHinge.Chi3.Data(i) ^ 2)))
                M.Add(Math.Sqrt((M2.Data(i) ^ 2) + (M3.Data(i) ^ 2)))
            Next
            CGraphHingeSum.Add("", Chi, M, cGraph.cGraphColor.Red, 1.0, 1.0, False)
            CGraphHingeSum.ScaleFit()

            ' A marker is drawn only when the current step lies inside the stored history; a step
            ' beyond it leaves the curve unmarked.
            If CAnalysisBar1.CurrentStep < CurrentHinge.Chi2.NumOfData Then CGraphHinge2.AddMarker("", CurrentHinge.Chi2.Data(CAnalysisBar1.CurrentStep), M2.Data(CAnalysisBar1.CurrentStep), 10.0, cGraph.cGraphColor.Red, cGraphMarker.ShapeEnum.ShapeDisk, 0, 0, , cGraph.cGraphColor.Yellow)
            If CAnalysisBar1.CurrentStep < CurrentHinge.Chi3.NumOfData Then CGraphHinge3.AddMarker("", CurrentHinge.Chi3.Data(CAnalysisBar1.CurrentStep), M3.Data(CAnalysisBar1.CurrentStep), 10.0, cGraph.cGraphColor.Red, cGraphMarker.ShapeEnum.ShapeDisk, 0, 0, , cGraph.cGraphColor.Yellow)
            If CAnalysisBar1.CurrentStep < Chi.NumOfData Then CGraphHingeSum.AddMarker("", Chi.Data(CAnalysisBar1.CurrentStep), M.Data(CAnalysisBar1.CurrentStep), 10.0, cGraph.cGraphColor.Red, cGraphMarker.ShapeEnum.ShapeDisk, 0, 0, , cGraph.cGraphColor.Yellow)

        End If

        CGraphHinge2.Refresh()
        CGraphHinge3.Refresh()
        CGraphHingeSum.Refresh()
    End Sub

    ''' <summary>
    ''' Sums the strengths of upper and lower interface springs of all selected regions at the
    ''' current step, skipping any interface marked as shared. It also rebuilds the label listing
    ''' the selected ids.
    ''' </summary>
    Public Sub UpdateSpringsResults()
        ' While the loading thread builds the springs and their responses, a call from the form's
        ' own thread (PreparePanel runs as the load starts) would read them half built; the load
        ' ends with its own call.
        If LoadingInProgress AndAlso Not Me.InvokeRequired Then Exit Sub
        ' A negative step is pulled up to zero on the analysis bar itself, because it is then used
        ' as a list index.
        If CAnalysisBar1.CurrentStep < 0 Then CAnalysisBar1.CurrentStep = 0
        Dim UpCount As Integer = 0
        Dim DownCount As Integer = 0

        Dim SumUpSp As Single = 0.0
        Dim SumDownSp As Single = 0.0

        Dim _E As ERObject
        Dim IntList As New List(Of _Interface)
        Dim InterfaceCount As Integer = 0

        'Reset idPanel lablel
        idPanelsLabel.Text = ""

        Dim PanelCount As Integer = 0
        Dim BodyCount As Integer = 0

        ' First pass: gather the interface owning each interface spring and clear its mark. IntNow
        ' remembers only the previous owner, so consecutive springs of one interface add it once,
        ' while the same interface reached again later is added again.
        For n As Integer = 0 To SelectedElements.Count - 1
            If SelectedElements.ERObjectCollection(n).Type = ERObject.ERType.Panel Then
                PanelCount += 1
                Dim _P As ERPanelRegion = SelectedElements.ERObjectCollection(n)
                _P.GroupedLower = False
                _P.GroupedUpper = False

                ' Panels and bodies are counted separately, so each kind contributes at most 34
                ' ids to the label.
                If PanelCount < 35 Then
                    idPanelsLabel.Text += "P" + _P.Panel.Id.ToString + ", "
                End If

                Dim IntNow As _Interface = Nothing
                If _P.Springs IsNot Nothing Then
                    For Each SR As SpringReference In _P.Springs
                        If SR.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceLeft Or
                           SR.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceRight Or
                           SR.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceLower Or
                           SR.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceUpper Then
                            If SR.Spring.Owner IsNot IntNow Then
                                IntNow = SR.Spring.Owner
                                IntList.Add(SR.Spring.Owner)
                                IntNow.ElementResponseMark = False
                                InterfaceCount += 1
                            End If
                        End If
                    Next
                End If
            ElseIf SelectedElements.ERObjectCollection(n).Type = ERObject.ERType.Body Then
                BodyCount += 1
                Dim _P As ERBodyRegion = SelectedElements.ERObjectCollection(n)
                _P.GroupedLower = False
                _P.GroupedUpper = False

                If BodyCount < 35 Then
                    idPanelsLabel.Text += "B" + _P.Body.Id.ToString + ", "
                End If

                Dim IntNow As _Interface = Nothing
                If _P.Springs IsNot Nothing Then
                    For Each SR As SpringReference In _P.Springs
                        If SR.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceLeft Or
                           SR.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceRight Or
                           SR.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceLower Or
                           SR.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceUpper Then
                            If SR.Spring.Owner IsNot IntNow Then
                                IntNow = SR.Spring.Owner
                                IntList.Add(SR.Spring.Owner)
                                IntNow.ElementResponseMark = False
                                InterfaceCount += 1
                            End If
                        End If
                    Next
                End If
            End If
        Next

        ' Any interface that occurs at least twice in IntList is marked. For example, region A
        ' with owners I1, I1, I2 and region B with I2, I3 give IntList I1, I2, I2, I3; only I2 is
        ' marked, so the sums include I1 and I3.
        For i As Integer = 0 To InterfaceCount - 1
            For j As Integer = i + 1 To InterfaceCount - 1
                If IntList(i) Is IntList(j) Then
                    IntList(i).ElementResponseMark = True
                    Exit For
                End If
            Next
        Next

        ' Second pass: only upper and lower interface springs whose owner is unmarked reach the
        ' sums; left and right springs are ignored here.
        For Each _E In SelectedElements
            If _E.Type = ERObject.ERType.Panel Then
                Dim _P As ERPanelRegion = _E
                If _P.Springs IsNot Nothing Then
                    For Each SR As SpringReference In _P.Springs
                        ' A spring whose history does not reach the current step is left out of
                        ' the sums.
                        If SR.Response.Strength.NumOfData <= CAnalysisBar1.CurrentStep Then Continue For
                        Select Case SR.SpringType
                            Case SpringReference.SpringTypeEnum.PanelInterfaceUpper
                                If Not CType(SR.Spring.Owner, _Interface).ElementResponseMark Then
                                    UpCount += 1
                                    SumUpSp += SR.Response.Strength.Data(CAnalysisBar1.CurrentStep)
                                End If
                            Case SpringReference.SpringTypeEnum.PanelInterfaceLower
                                If Not CType(SR.Spring.Owner, _Interface).ElementResponseMark Then
                                    SumDownSp += SR.Response.Strength.Data(CAnalysisBar1.CurrentStep)
                                    DownCount += 1
                                End If
                        End Select
                    Next
                End If
            ElseIf _E.Type = ERObject.ERType.Body Then
                Dim _P As ERBodyRegion = _E
                If _P.Springs IsNot Nothing Then
                    For Each SR As SpringReference In _P.Springs
                        If SR.Response.Strength.NumOfData <= CAnalysisBar1.CurrentStep Then Continue For
                        Select Case SR.SpringType
                            Case SpringReference.SpringTypeEnum.PanelInterfaceUpper
                                If Not CType(SR.Spring.Owner, _Interface).ElementResponseMark Then
                                    UpCount += 1
                                    SumUpSp += SR.Response.Strength.Data(CAnalysisBar1.CurrentStep)
                                End If
                            Case SpringReference.SpringTypeEnum.PanelInterfaceLower
                                If Not CType(SR.Spring.Owner, _Interface).ElementResponseMark Then
                                    SumDownSp += SR.Response.Strength.Data(CAnalysisBar1.CurrentStep)
                                    DownCount += 1
                                End If
                        End Select
                    Next
                End If
            End If
        Next

        'Put "..." at the end of idPanel text
        If PanelCount + BodyCount > 0 AndAlso PanelCount + BodyCount < 35 Then
            ' Both branches drop the trailing ", " left by the last id, then close with "." when
            ' the whole selection fits or "..." when there are 35 or more regions in total. An
            ' empty selection leaves the label empty.
            idPanelsLabel.Text = idPanelsLabel.Text.Remove(idPanelsLabel.Text.Length - 2, 2) + "."
        End If
        If PanelCount + BodyCount >= 35 Then
            idPanelsLabel.Text = idPanelsLabel.Text.Remove(idPanelsLabel.Text.Length - 2, 2) + "..."
        End If

        'Check reletion with the thread that has created the user interface
        If Me.InvokeRequired Then
            'I can't write directly to that label so, I create an Invoke.
            'Set a name and pass the value
            Me.Invoke(New SubSetUnitsControl_UpdateSpringResuls(AddressOf Me.SetUnitsControl_UpdateSpringResults), New Object() {SumUpSp, SumDownSp})
        Else
            ' Already on the UI thread, so the label update is called directly.
            Me.SetUnitsControl_UpdateSpringResults(SumUpSp, SumDownSp)
        End If
    End Sub

    ''' <summary>
    ''' Builds a default file name from the model name, the direction name and the ids of the first
    ''' and last selected elements, e.g. ids 12 and 40 give "_p12_p40". Element 0 is read
    ''' unconditionally, so at least one selection is required.
    ''' </summary>
    Private Sub saveNinfHistory_Click(sender As Object, e As EventArgs) Handles saveNinfHistory.Click
        Dim Strr As String

        Strr = "_p" + SelectedElements.ERObjectCollection(0).GetElement.Id.ToString
        If SelectedElements.Count > 1 Then
            Strr = "_p" + SelectedElements.ERObjectCollection(0).GetElement.Id.ToString + "_p" + SelectedElements.ERObjectCollection(SelectedElements.Count - 1).GetElement.Id.ToString
        End If

        SaveFileDialog1.FileName = CAnalysisBar1.AUStatic.model.Name + "_" + CAnalysisBar1.AUStatic.DirectionName + Strr + "_(N-disp)"

        SaveFileDialog1.ShowDialog()

    End Sub

    ''' <summary>
    ''' FileOk is raised only when the user confirms a path, so cancelling the dialog exports
    ''' nothing.
    ''' </summary>
    Private Sub SaveFileDialog1_FileOk(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog1.FileOk
        GetPanelNinfHistory(SaveFileDialog1.FileName)
    End Sub

    ''' <summary>
    ''' Writes a two-column sheet of displacement against the summed lower interface spring strength
    ''' of the selected panels. It adds a scatter-with-lines chart of the same data and saves the
    ''' workbook to FileName. Bodies are not included in the sum.
    ''' </summary>
    Private Sub GetPanelNinfHistory(FileName)

        If SelectedElements Is Nothing Then Exit Sub
        Dim _P As ERPanelRegion

        Dim Disp = CAnalysisBar1.AUStatic.PushSet.Displ

        Dim Axis1History As NumericList

        ' The x axis is the last non-null displacement list, found by scanning backwards; if every
        ' entry is null, Disp.Last (itself null) remains.
        Axis1History = Disp.Last
        For i As Integer = Disp.Count - 1 To 0 Step -1
            If Disp(i) IsNot Nothing Then
                Axis1History = Disp(i)
                Exit For
            End If

        Next


        ' NHistory is sized to the displacement history and accumulated step by step across all
        ' selected panels, for steps 0 to nSteps - 1.
        Dim NHistory As New NumericList("N", NumOfData:=Axis1History.NumOfData)

        For i As Integer = 0 To SelectedElements.Count - 1
            If SelectedElements.ERObjectCollection(i).Type = ERObject.ERType.Panel Then
                _P = SelectedElements.ERObjectCollection(i)
                If _P.Springs IsNot Nothing Then
                    For kStep As Integer = 0 To CAnalysisBar1.nSteps - 1
                        For Each SR As SpringReference In _P.Springs
                            If SR.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceLower Then
                                NHistory.NumericList(kStep) += SR.Response.Strength.Data(kStep)
                            End If
                        Next
                    Next
                End If
            End If
        Next

        ' An existing file is deleted before saving so SaveAs does not hit a name clash. A failure
        ' here is only reported, and the export continues.
        Try
            If My.Computer.FileSystem.FileExists(FileName) Then
                My.Computer.FileSystem.DeleteFile(FileName)
            End If
        Catch ex As Exception
            ShowMsg(ex.Message, 0, "3DMacro")
        End Try

        Dim XAxis As NumericList = Axis1History
        Dim YAxis As NumericList = NHistory

        ' Only the overlap of the two histories is written, so a shorter list limits the row
        ' count.
        Dim DataNum As Integer = Math.Min(XAxis.Data.Count(), YAxis.Data.Count())

        Dim xlApp As Excel.Application
        Dim xlWorkBook As Excel.Workbook
        Dim xlWorkSheet As Excel.Worksheet
        Dim cStyle As Excel.Style
        Dim misValue As Object = System.Reflection.Missing.Value

        ' Excel is started through late-bound COM and stays hidden unless the user later chooses
        ' to open it.
        xlApp = CreateObject("Excel.Application")


        xlWorkBook = xlApp.Workbooks.Add(misValue)
        xlWorkSheet = xlWorkBook.Worksheets.Add

        xlWorkSheet.Name = "Curva N-disp"
        xlWorkSheet.Cells(1, 1).Value = "Disp [cm]"
        xlWorkSheet.Cells(1, 2).Value = "N [kN]"

        cStyle = xlWorkBook.Styles.Add("style1")
        cStyle.Font.Bold = True
        cStyle.Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.LightGray)
        xlWorkSheet.Range(xlWorkSheet.Cells(1, 1), xlWorkSheet.Cells(1, 2)).Style = cStyle
        xlWorkSheet.Range(xlWorkSheet.Cells(1, 1), xlWorkSheet.Cells(1, 2)).Borders.Weight = Excel.XlBorderWeight.xlThin

        ' Rows are filled into a two-dimensional array and assigned to the range in one call. The
        ' N value is written with its sign flipped.
        Dim ExportData(DataNum - 1, 1) As Object

        For i As Integer = 0 To DataNum - 1
            ExportData(i, 0) = XAxis.NumericList(i)
            ExportData(i, 1) = -YAxis.NumericList(i)
        Next

        ' Row 1 holds the headers, so DataNum rows occupy rows 2 to DataNum + 1, e.g. 50 rows fill
        ' A2:B51.
        Dim r As Excel.Range = xlWorkSheet.Range("A2", "B" + (DataNum + 1).ToString)
        r.Value = ExportData

        xlWorkSheet.Columns.AutoFit()
        r.Borders.Weight = Excel.XlBorderWeight.xlThin

        Dim xlChart As Excel.Chart = xlWorkSheet.Parent.Charts.Add
        xlChart.Name = CAnalysisBar1.AUStatic.Name
        ' The wizard is given only the N column; the series' x values are then set to the
        ' displacement column so the chart plots N against displacement.
        xlChart.ChartWizard(Source:=xlWorkSheet.Range("B2", "B" + (DataNum + 1).ToString), Gallery:=Excel.XlChartType.xlXYScatterLines, PlotBy:=Excel.XlRowCol.xlColumns)

        Dim series1 As Excel.Series = CType(xlChart.SeriesCollection(1), Excel.Series)
        series1.Name = "Curva N-disp"
        series1.XValues = xlWorkSheet.Range("A2", "A" + (DataNum + 1).ToString)

        xlChart.Axes(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).HasTitle = True
        xlChart.Axes(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).AxisTitle.Text = "Disp [cm]"

        xlChart.Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).HasTitle = True
        xlChart.Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).AxisTitle.Text = "N [kN]"

        xlChart.HasLegend = False

        Try
            xlWorkSheet.SaveAs(FileName)

            ' After a successful save the user is asked whether to view the workbook; Yes makes
            ' Excel visible and hands control to the user.
            If ShowMsg(lang3dm.Language.GetFromDictionary("cGraph", "cGraph_Msg005") +
                       FileName + lang3dm.Language.GetFromDictionary("cGraph", "cGraph_Msg006"),
                                        vbYesNo, "3DMacro") = Microsoft.VisualBasic.MsgBoxResult.Yes Then
                xlApp.Visible = True
                xlApp.UserControl = True
            End If
        Catch ex As Exception
            ShowMsg(ex.Message, 0, "3DMacro")
        Finally
            ' Whether saving succeeded or failed, a still-hidden Excel is closed without prompts
            ' so no invisible instance is left running.
            If Not xlApp.Visible Then
                xlApp.DisplayAlerts = False
                xlApp.Quit()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Same naming scheme as the N export, with the "_(V-disp)" suffix and the second save dialog.
    ''' </summary>
    Private Sub saveVinfHistory_Click(sender As Object, e As EventArgs) Handles saveVinfHistory.Click

        Dim Strr As String


        Strr = "_p" + SelectedElements.ERObjectCollection(0).GetElement.Id.ToString
        If SelectedElements.Count > 1 Then
            Strr = "_p" + SelectedElements.ERObjectCollection(0).GetElement.Id.ToString + "_p" + SelectedElements.ERObjectCollection(SelectedElements.Count - 1).GetElement.Id.ToString
        End If

        SaveFileDialog2.FileName = CAnalysisBar1.AUStatic.model.Name + "_" + CAnalysisBar1.AUStatic.DirectionName + Strr + "_(V-disp)"

        SaveFileDialog2.ShowDialog()

    End Sub

    ''' <summary>
    ''' Passes the confirmed path to GetPanelVinfHistory.
    ''' </summary>
    Private Sub SaveFileDialog2_FileOk(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog2.FileOk
        GetPanelVinfHistory(SaveFileDialog2.FileName)
    End Sub


End Class
