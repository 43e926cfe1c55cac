' Exports shear-versus-displacement curves for selected wall panels to a new Excel workbook with a
' scatter chart, and handles the form's zoom and spring-result display. Both exporters build a
' displacement list, then loop over the analysis steps. At each step they point the model's
' current analysis at an AnStep whose filter has only IntS set, and read a shear from an interface
' response while the response simple mode is turned off. The button handler calls ValidatePanels
' before opening the save dialog, because ValidatePanels stores the two panels, their shared
' interface and the element index that GetPanelVintHistory reads through the FileOk handler.
Imports ModMathML
Imports System.Math
Imports System.Reflection
Imports BaseLyr
Imports ThemeManagementUI
Imports Microsoft.DirectX.Direct3D
Imports Microsoft.Office.Interop.Excel.XlBorderWeight
Imports Microsoft.Office.Interop.Excel.XlChartType
Imports Microsoft.Office.Interop.Excel

Partial Public Class frmElementResponse
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Sums, step by step, the shear of every selected panel at its restraint interface, or at its
    ''' lower interface if it has none, and exports the sum against the last available displacement
    ''' list. Nothing is read or written when SelectedElements is Nothing.
    ''' </summary>
    Private Sub GetPanelVinfHistory(ByVal FileName)
        Dim i As Integer
        Dim nd0 As NumericList = Nothing
        If Not SelectedElements Is Nothing Then
            ' The scan runs from the end, so the last non-Nothing displacement list wins: with
            ' three entries and entry 2 Nothing, entry 1 is used. Its NumOfData sets the length of
            ' nV.
            For i = CAnalysisBar1.AUStatic.PushSet.Displ.Count - 1 To 0 Step -1
                If Not CAnalysisBar1.AUStatic.PushSet.Displ(i) Is Nothing Then
                    nd0 = CAnalysisBar1.AUStatic.PushSet.Displ(i)
                    Exit For
                End If
            Next
            ' nV collects each panel's step values with +=, so every panel adds to the same slot
            ' for the same step.
            Dim nV As New NumericList("V", 0, 0, nd0.NumOfData)
            For i = 0 To SelectedElements.Count - 1
                ' Only panel items are read; any other selected item adds nothing
                ' to the sum.
                If SelectedElements.ERObjectCollection(i).Type = ERObject.ERType.Panel Then
                    Dim Pan As ERPanelRegion = CType(SelectedElements.ERObjectCollection(i), ERPanelRegion)
                    Dim interf As InterfaceEdge = Nothing
                    Dim rest As Restraint = Nothing
                    For Each itf As InterfaceEdge In Pan.Panel.Interfaces
                        ' The panel can sit on either side of the interface, so the restraint is
                        ' looked for on the side opposite the panel.
                        If itf.Interf.Element(0) Is Pan.Panel Then
                            ' The interface partner that is a restraint is taken. The first
                            ' such interface found is the only one used for the panel.
                            If itf.Interf.Element(1).Type = ElementType.Restraint Then
                                interf = itf
                                rest = itf.Interf.Element(1)
                                Exit For
                            End If
                        Else
                            If itf.Interf.Element(0).Type = ElementType.Restraint Then
                                interf = itf
                                rest = itf.Interf.Element(0)
                                Exit For
                            End If
                        End If
                    Next
                    ' The step object and the filter are rebuilt for each panel; SetNone clears
                    ' the filter before IntS alone is enabled.
                    Dim ts As New AnStep(Wall.model)
                    Dim flt As New OutParameterFilter()
                    flt.SetNone()
                    flt.IntS = True
                    ' The current simpleMode is saved and forced to False while responses are
                    ' read, then restored after the panel, so the form's own mode is left as it
                    ' was.
                    Dim simple = Wall.model.Response.simpleMode
                    Wall.model.Response.simpleMode = False
                    If Not interf Is Nothing Then
                        Dim intR As InterfaceResponse = Wall.model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(interf.Interf.WallIndex)
                        ' Ne is the side index of the restraint in the interface pair: 0 when
                        ' Element(0) is the restraint, otherwise 1.
                        Dim Ne As Integer = If(interf.Interf.Element(0) Is rest, 0, 1)
                        ' Steps are 1-based for SetTo while nV is 0-based, so step j fills slot
                        ' j-1. CurrentAn must be set before the read so that GetTRestraint
                        ' evaluates that step.
                        For j = 1 To CAnalysisBar1.nSteps
                            ts.SetTo(CurrentAnalysis.ForceAnalysis, j, flt, True)
                            Wall.model.CurrentAn = ts
                            ' A PositiveX analysis flips the sign before adding: a read of 12.5
                            ' adds -12.5, while any other direction adds +12.5.
                            nV.NumericList(j - 1) += intR.GetTRestraint(rest, interf, Ne) * If(CurrentAnalysis.Direction = AUStatic.DirectionType.PositiveX, -1, 1)
                        Next
                    Else
                        ' Fallback when no restraint interface exists: the first interface marked
                        ' IsLower is used, and GetT reads the panel's own side.
                        For Each itf As InterfaceEdge In Pan.Panel.Interfaces
                            If itf.IsLower Then
                                interf = itf
                                Exit For
                            End If
                        Next
                        ' A panel with neither a restraint interface nor a lower interface adds
                        ' nothing to any step.
                        If Not interf Is Nothing Then
                            Dim intR As InterfaceResponse = Wall.model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(interf.Interf.WallIndex)
                            ' Here Ne is the side index of the panel itself, not of a restraint.
                            Dim Ne As Integer = If(interf.Interf.Element(0) Is Pan.Panel, 0, 1)
                            For j = 1 To CAnalysisBar1.nSteps
                                ts.SetTo(CurrentAnalysis.ForceAnalysis, j, flt, True)
                                Wall.model.CurrentAn = ts
                                nV.NumericList(j - 1) += intR.GetT(Pan.Panel, interf, Ne) * If(CurrentAnalysis.Direction = AUStatic.DirectionType.PositiveX, -1, 1)
                            Next
                        End If
                    End If
                    Wall.model.Response.simpleMode = simple
                End If
            Next
            ' An existing file is deleted before SaveAs. A failure is only shown, and the export
            ' goes on.
            Try
                If My.Computer.FileSystem.FileExists(FileName) Then My.Computer.FileSystem.DeleteFile(FileName)
            Catch ex As Exception
                ShowMessage.ShowMsg(ex.Message)
            End Try
            'EXCEL

            'inizio blocco di script Excel
            Dim colNum As Integer = Min(nd0.Data.Count, nV.Data.Count)
            ' CreateObject starts a separate Excel instance by late binding. The Finally block at
            ' the end closes it unless the user chose to view it.
            Dim myExcel As Microsoft.Office.Interop.Excel.Application = CreateObject("Excel.Application")

            Dim myBook As Microsoft.Office.Interop.Excel.Workbook = myExcel.Workbooks.Add()

            ' The curve goes on a newly added sheet of the new workbook.
            Dim MySheet As Microsoft.Office.Interop.Excel.Worksheet = myBook.Worksheets.Add
            MySheet.Name = "Curva V-disp"

            'scrittura di uno specifico array senza passare per un range: assegnazione diretta
            'ESEMPIO:  oSheet.Range["A1", "B3"].Value = arr
            'dove  "A1", "B3" = celle del foglio di calcolo della cartella di lavoro Excel
            'arr è un array unidimensionale o bidimensionale contenente dati  compatibili con le celle,
            'oppure anche un oggetto vairante 
            'verificare ad esempio che il tipo di valore nell’array coincida con quello delle celle o sia convertibile.
            'che gli indici dell’array non vadano oltre il numero di colonne o righe disponibili 
            '(es. se specifichi A1:C1 il tuo array deve avere al massimo 3 elementi).

            MySheet.Cells(1, 1).Value = "Disp [cm]"
            MySheet.Cells(1, 2).Value = "V [kN]"

            ' The "style1" style is added to the new workbook and applied only to the two header
            ' cells in row 1.
            Dim myStyleHeader As Microsoft.Office.Interop.Excel.Style = myBook.Styles.Add("style1")
            myStyleHeader.Font.Bold = True
            myStyleHeader.Interior.Color = System.Drawing.ColorTranslator.ToOle(Color.LightGray)
            MySheet.Range(MySheet.Cells(1, 1), MySheet.Cells(1, 2)).Style = myStyleHeader
            MySheet.Range(MySheet.Cells(1, 1), MySheet.Cells(1, 2)).Borders.Weight = xlThin

            ' The array has colNum rows and two columns. Column 0 holds displacement, and column 1
            ' holds the summed shear with its sign negated. colNum is the shorter of the two list
            ' lengths, so no index runs past either list.
            Dim arr0(colNum - 1, 1) As Object
            For i = 0 To colNum - 1

                arr0(i, 0) = nd0.NumericList(i)
                arr0(i, 1) = -nV.NumericList(i)
            Next
            ' Data starts under the header in row 2, so it ends in row colNum+1: with colNum 3 the
            ' range is A2:B4, which matches the 3x2 array.
            Dim oRange As Microsoft.Office.Interop.Excel.Range = MySheet.Range("A2", "B" + (colNum + 1).ToString)
            oRange.Value = arr0
            MySheet.Columns.AutoFit()
            oRange.Borders.Weight = xlThin

            ' The chart is added to the workbook (the sheet's Parent) and named after the pushover
            ' analysis.
            Dim myChart As Microsoft.Office.Interop.Excel.Chart = CType(MySheet.Parent.Charts.Add(), Microsoft.Office.Interop.Excel.Chart)
            myChart.Name = CAnalysisBar1.AUStatic.Name
            ' The source range holds only column B. The X values are set from column A right
            ' after, so the series plots shear against displacement rather than against row
            ' position.
            myChart.ChartWizard(MySheet.Range("B2", "B" + (colNum + 1).ToString), xlXYScatterLines, ,
                     XlRowCol.xlColumns, Missing.Value, Missing.Value, Missing.Value, Missing.Value,
                      Missing.Value, Missing.Value, Missing.Value)
            Dim srs As Microsoft.Office.Interop.Excel.Series
            srs = CType(myChart.SeriesCollection(1), Microsoft.Office.Interop.Excel.Series)
            srs.Name = "Curva V-disp"
            srs.XValues = MySheet.Range("A2", "A" + (colNum + 1).ToString())

            myChart.Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).HasTitle = True
            myChart.Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).AxisTitle.Text = "Disp [cm]"

            myChart.Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).HasTitle = True
            myChart.Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).AxisTitle.Text = "V [kN]"

            myChart.HasLegend = False

            Try
                ' SaveAs is called with default arguments for everything but the file name.
                MySheet.SaveAs(FileName, Missing.Value, Missing.Value, Missing.Value, Missing.Value,
                                        Missing.Value, Missing.Value, Missing.Value,
                                        Missing.Value, Missing.Value)
                Dim ris As Object
                ris = lang3dm.Language.GetFromDictionary("cGraph", "cGraph_Msg005") + FileName +
                    lang3dm.Language.GetFromDictionary("cGraph", "cGraph_Msg006")
                Dim mybutton As Integer = 4
                Dim TitleBar As String = "3DMacro"

                ' The answer to the saved-file message decides what happens to Excel: only Yes
                ' makes it visible and hands it to the user.
                If ShowMessage.ShowMsg(ris, mybutton, TitleBar) = MsgBoxResult.Yes Then

                    myExcel.Visible = True
                    myExcel.UserControl = True
                End If
            Catch ex As Exception
                ShowMessage.ShowMsg(ex.Message)
            Finally
                ' This also runs after a failed SaveAs. An instance that is not visible has its
                ' workbook closed without saving, and is then quit, so no hidden Excel process is
                ' left running.
                If Not myExcel.Visible Then
                    myBook.Close(False)
                    myExcel.Quit()
                End If
            End Try

        End If

    End Sub

    ''' <summary>
    ''' ValidatePanels must pass first, because it fills p0, p1, interf and ElementIndex0 for the
    ''' export. The proposed name joins the model name, the analysis name with "Pushover" removed,
    ''' and both panel Ids: model W1, analysis Pushover3 and Ids 7 and 9 give W1_3_p7-p9_(V-disp).
    ''' </summary>
    Private Sub saveVintHistory_Click(sender As Object, e As EventArgs) Handles saveVintHistory.Click
        If ValidatePanels() Then
            SaveFileDialog3.FileName = CAnalysisBar1.AUStatic.model.Name + "_" + Replace(CAnalysisBar1.AUStatic.Name, "Pushover", "") &
                "_p" & (SelectedElements.ERObjectCollection(0).GetElement.Id).ToString &
                "-p" & (SelectedElements.ERObjectCollection(1).GetElement.Id).ToString + "_(V-disp)"
            SaveFileDialog3.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' The two-panel export runs only once the user confirms a file name in the dialog.
    ''' </summary>
    Private Sub SaveFileDialog3_FileOk(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog3.FileOk
        GetPanelVintHistory(SaveFileDialog3.FileName)
    End Sub

    ''' <summary>
    ''' Succeeds only for exactly two selected ERPanelRegion items that share an interface. p0 is
    ''' taken from the second selected item and p1 from the first.
    ''' </summary>
    Private Function ValidatePanels() As Boolean
        If SelectedElements Is Nothing OrElse
            SelectedElements.Count <> 2 OrElse
            Not TypeOf (SelectedElements.ERObjectCollection(0)) Is ERPanelRegion OrElse
            Not TypeOf (SelectedElements.ERObjectCollection(1)) Is ERPanelRegion Then
            Return False
        End If
        p0 = CType(SelectedElements.ERObjectCollection(1), ERPanelRegion)
        p1 = CType(SelectedElements.ERObjectCollection(0), ERPanelRegion)
        interf = Nothing
        ' Only p0's interfaces are searched. ElementIndex0 records which side of the shared
        ' interface p0 occupies, so GetT reads p0's side.
        For Each itf As InterfaceEdge In p0.Panel.Interfaces
            If itf.Interf.Element(0) Is p0.Panel AndAlso
                itf.Interf.Element(1) Is p1.Panel Then
                interf = itf
                ElementIndex0 = 0
                Exit For
            End If
            If itf.Interf.Element(1) Is p0.Panel AndAlso
                itf.Interf.Element(0) Is p1.Panel Then
                interf = itf
                ElementIndex0 = 1
                Exit For
            End If
        Next
        ' When the panels are not adjacent, interf stays Nothing and the save dialog is not
        ' opened.
        If interf Is Nothing Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Exports the shear through the single interface shared by the two validated panels, step by
    ''' step, against displacement.
    ''' </summary>
    Private Sub GetPanelVintHistory(ByVal FileName)
        Dim nd0 As NumericList
        Dim nV As NumericList
        ' A NotSeismic analysis has no pushover displacement list, so the X column is a list of
        ' ForceAnalysis.nStep entries filled by SetAllProgressive(1). Otherwise, the last
        ' non-Nothing pushover displacement list is used, as in GetPanelVinfHistory.
        If CAnalysisBar1.AUStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.NotSeismic Then
            nd0 = New NumericList("D0", 0, 0, CAnalysisBar1.AUStatic.ForceAnalysis.nStep)
            nd0.SetAllProgressive(1)
        Else
            For i = CAnalysisBar1.AUStatic.PushSet.Displ.Count - 1 To 0 Step -1
                If Not CAnalysisBar1.AUStatic.PushSet.Displ(i) Is Nothing Then
                    nd0 = CAnalysisBar1.AUStatic.PushSet.Displ(i)
                    Exit For
                End If
            Next
        End If
        nV = New NumericList("V", 0, 0, nd0.NumOfData)
        Dim ts As New AnStep(Wall.model)
        Dim flt As New OutParameterFilter()
        flt.SetNone()
        flt.IntS = True
        Dim simple = Wall.model.Response.simpleMode
        Wall.model.Response.simpleMode = False
        ' The interface response comes from the interface stored by ValidatePanels, so this method
        ' relies on that call having run for the current selection.
        Dim intR As InterfaceResponse = Wall.model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(interf.Interf.WallIndex)
        For j = 1 To CAnalysisBar1.nSteps
            ts.SetTo(CurrentAnalysis.ForceAnalysis, j, flt, True)
            Wall.model.CurrentAn = ts
            ' Each slot is assigned rather than added to, because only one interface is read.
            ' Unlike the summing exporter, no sign change by analysis direction is applied here.
            nV.NumericList(j - 1) = intR.GetT(p0.Panel, interf, ElementIndex0)
        Next
        Wall.model.Response.simpleMode = simple

        Try
            ' From here the workbook, chart, save and close sequence is the same as in
            ' GetPanelVinfHistory, including the negated shear column.
            If My.Computer.FileSystem.FileExists(FileName) Then _
                My.Computer.FileSystem.DeleteFile(FileName)
        Catch ex As Exception
            ShowMessage.ShowMsg(ex.Message)
        End Try
        'EXCEL

        'inizio blocco di script Excel
        Dim colNum As Integer = Min(nd0.Data.Count, nV.Data.Count)
        Dim myExcel As Microsoft.Office.Interop.Excel.Application = CreateObject("Excel.Application")

        Dim myBook As Microsoft.Office.Interop.Excel.Workbook = myExcel.Workbooks.Add()

        Dim MySheet As Microsoft.Office.Interop.Excel.Worksheet = myBook.Worksheets.Add
        MySheet.Name = "Curva V-disp"

        'scrittura di uno specifico array senza passare per un range: assegnazione diretta
        'ESEMPIO:  oSheet.Range["A1", "B3"].Value = arr
        'dove  "A1", "B3" = celle del foglio di calcolo della cartella di lavoro Excel
        'arr è un array unidimensionale o bidimensionale contenente dati  compatibili con le celle,
        'oppure anche un oggetto vairante 
        'verificare ad esempio che il tipo di valore nell’array coincida con quello delle celle o sia convertibile.
        'che gli indici dell’array non vadano oltre il numero di colonne o righe disponibili 
        '(es. se specifichi A1:C1 il tuo array deve avere al massimo 3 elementi).

        MySheet.Cells(1, 1).Value = "Disp [cm]"
        MySheet.Cells(1, 2).Value = "V [kN]"

        Dim myStyleHeader As Microsoft.Office.Interop.Excel.Style = myBook.Styles.Add("style1")
        myStyleHeader.Font.Bold = True
        myStyleHeader.Interior.Color = System.Drawing.ColorTranslator.ToOle(Color.LightGray)
        MySheet.Range(MySheet.Cells(1, 1), MySheet.Cells(1, 2)).Style = myStyleHeader
        MySheet.Range(MySheet.Cells(1, 1), MySheet.Cells(1, 2)).Borders.Weight = xlThin

        Dim arr0(colNum - 1, 1) As Object
        For i = 0 To colNum - 1

            arr0(i, 0) = nd0.NumericList(i)
            ' The shear column is written with its sign negated, so the chart shows -V against
            ' displacement.
            arr0(i, 1) = -nV.NumericList(i)
        Next
        Dim oRange As Microsoft.Office.Interop.Excel.Range = MySheet.Range("A2", "B" + (colNum + 1).ToString)
        oRange.Value = arr0
        MySheet.Columns.AutoFit()
        oRange.Borders.Weight = xlThin

        Dim myChart As Microsoft.Office.Interop.Excel.Chart = CType(MySheet.Parent.Charts.Add(), Microsoft.Office.Interop.Excel.Chart)
        myChart.Name = CAnalysisBar1.AUStatic.Name
        myChart.ChartWizard(MySheet.Range("B2", "B" + (colNum + 1).ToString), xlXYScatterLines, ,
                 XlRowCol.xlColumns, Missing.Value, Missing.Value, Missing.Value, Missing.Value,
                  Missing.Value, Missing.Value, Missing.Value)
        Dim srs As Microsoft.Office.Interop.Excel.Series
        srs = CType(myChart.SeriesCollection(1), Microsoft.Office.Interop.Excel.Series)
        srs.Name = "Curva V-disp"
        srs.XValues = MySheet.Range("A2", "A" + (colNum + 1).ToString())

        myChart.Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).HasTitle = True
        myChart.Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).AxisTitle.Text = "Disp [cm]"

        myChart.Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).HasTitle = True
        myChart.Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).AxisTitle.Text = "V [kN]"

        myChart.HasLegend = False

        Try
            MySheet.SaveAs(FileName, Missing.Value, Missing.Value, Missing.Value, Missing.Value,
                                    Missing.Value, Missing.Value, Missing.Value,
                                    Missing.Value, Missing.Value)
            Dim ris As Object
            ris = lang3dm.Language.GetFromDictionary("cGraph", "cGraph_Msg005") + FileName +
                lang3dm.Language.GetFromDictionary("cGraph", "cGraph_Msg006")
            Dim mybutton As Integer = 4
            Dim TitleBar As String = "3DMacro"

            If ShowMessage.ShowMsg(ris, mybutton, TitleBar) = MsgBoxResult.Yes Then

                myExcel.Visible = True
                myExcel.UserControl = True
            End If
        Catch ex As Exception
            ShowMessage.ShowMsg(ex.Message)
        Finally
            If Not myExcel.Visible Then
                myBook.Close(False)
                myExcel.Quit()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Shows the two values Nsup and Ninf in two unit controls, both with the same True and 6
    ''' arguments. The Integer result is never assigned, so callers receive its default of 0.
    ''' </summary>
    Private Function SetUnitsControl_UpdateSpringResults(Nsup As Single, Ninf As Single) As Integer
        UnitsControl9.Assign(Nsup, True, 6)
        UnitsControl10.Assign(Ninf, True, 6)

    End Function

    ''' <summary>
    ''' The view is zoomed to fit once when the form first appears, with False. The menu item below
    ''' calls the same routine with True.
    ''' </summary>
    Private Sub frmElementResponse_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ZoomAll(False)
    End Sub
    Private Sub ZoomTuttoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZoomTuttoToolStripMenuItem.Click
        ZoomAll(True)
    End Sub
End Class
