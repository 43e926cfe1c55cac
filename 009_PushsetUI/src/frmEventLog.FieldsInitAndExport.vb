' Hosts part of the event-log window: it translates control captions at construction, sends a
' chosen limit state's value to a gauge, writes the curve of the analysis selected in
' ToolStripComboBox1 to a text file, and reloads results from one or more work paths to plot their
' curves. Every handler reads the current analysis from ToolStripComboBox1.SelectedItem, which
' must hold an AUStatic. The work-path and limit-state handlers also depend on the model and
' localui fields, which these handlers read but never assign. The export path runs from the save
' dialog's FileOk to ExportGraph, which writes either the push-set curve itself or, for
' displacement analyses, hands the open file number to ExportAUSDisp.
Imports _3DMCore
Imports Res3dm
Imports BaseLyr
Imports lang3dm
Imports Microsoft.VisualBasic.FileIO
Imports ThemeManagementUI
Imports system.ComponentModel
Imports System.Collections.ObjectModel

Partial Public Class frmEventLog
    Inherits ThemeManagementUI.FormBase

    Dim model As _3DMcore.Model
    Dim localui As FormsVulnerability
    ''' <summary>
    ''' When True, the work-path handler returns at once, so nothing is reloaded or replotted.
    ''' </summary>
    Dim SuspendRefreshEvents As Boolean
    Dim SuspendRefreshEvents2 As Boolean
    Dim SuspendListViewEvents As Boolean
    Dim alsClick As EventHandler = AddressOf OnAlsClick
    Dim ultimateClick As EventHandler = AddressOf OnUltimateClick
    Dim editcriteriaClick As EventHandler = AddressOf OnEditCriteria
    Dim DATA1 As String = "UNO"
    ''' <summary>
    ''' This is a field initializer, so it runs before InitializeComponent in New. The language
    ''' dictionary must therefore be usable before the form is constructed.
    ''' </summary>
    Dim DATA2 As String = Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg001")
    Dim DraggingText As String = "SL"
    ''' <summary>
    ''' Both filter images are read from the resources once for each form instance and kept for its
    ''' lifetime.
    ''' </summary>
    Dim sm_sel_filter_open As Image = My.Resources.Resources.sm_sel_filter_open
    Dim sm_sel_filter_closed As Image = My.Resources.Resources.sm_sel_filter_closed
    Friend UserInfo As UserInfo = New UserInfo

    ''' <summary>
    ''' Reassigned from localui.UIForm on each work-path click and then used to load .3dg result
    ''' files.
    ''' </summary>
    Dim mainForm As ThemeManagementUI.FormBase

    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolStripComboBox1 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel4 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel5 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton8 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton12 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton11 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ToolStripLabel7 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripButton13 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton18 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton17 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton19 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton16 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton21 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton20 As System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' Places the splitter so the space after it is 1.5 times the graph height. For example, a
    ''' client width of 1000 and a CGraph1 height of 200 give a SplitterDistance of 700.
    ''' </summary>
    Private Sub Rearrange()
        SplitContainer2.SplitterDistance = SplitContainer2.ClientSize.Width - CGraph1.Height * 1.5
        Refresh()
    End Sub

    ''' <summary>
    ''' Opens the pushover view for the selected analysis, then picks a limit state to show on the
    ''' gauge. By default it is the last entry of the analysis' limit-state collection. A selected
    ''' list row overrides it when that row's Tag is an AnalysisLimitStateStep.
    ''' </summary>
    Private Sub ToolStripButton14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton14.Click
        localui.ShowPushover(Nothing, CType(ToolStripComboBox1.SelectedItem, _3DMcore.AUStatic), True, False)

        Dim efs As _3DMcore.AUStatic = CType(ToolStripComboBox1.SelectedItem, _3DMcore.AUStatic)
        Dim ls As _3DMcore.LimitState
        If Not efs.LimitStates Is Nothing Then
            ls = efs.LimitStates.AnalysisLimitStateCollection(efs.LimitStates.Count - 1).LimitState
        End If
        If ListView1.SelectedItems.Count > 0 Then
            If (Not ListView1.SelectedItems(0).Tag Is Nothing) AndAlso TypeOf ListView1.SelectedItems(0).Tag Is _3DMCore.AnalysisLimitStateStep Then
                ls = CType(ListView1.SelectedItems(0).Tag, _3DMCore.AnalysisLimitStateStep).LimitState
            End If
        End If

        ' ls stays Nothing when the analysis has no LimitStates and no matching row is selected;
        ' the gauge is then left untouched.
        If Not ls Is Nothing Then

            ' The gauge and the event list update only for limit states that must be considered.
            ' The value is scaled by 100 and truncated by Int, so an R of 0.734 becomes 73.
            If ls.MustBeConsideredForAssessment() = LimitState.LDToBeConsidered.ToBeConsidered Then
                Dim Rod_Normalizzato As Single = ls.R * 100
                CGauge1.Current = Int(Rod_Normalizzato)
                RefreshEvents()
            End If
        End If
    End Sub
#Region "Form"

    ''' <summary>
    ''' InitializeComponent has to run first because InitDictionary writes into the controls it
    ''' creates. Swapping the two calls would hit controls that do not exist yet.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        InitDictionary()

    End Sub

    ''' <summary>
    ''' Each caption is looked up in the "frmEventLog" section, keyed by the control's name with
    ''' property "Text" and category "Controls". Whatever the dictionary returns replaces the
    ''' designer text.
    ''' </summary>
    Private Sub InitDictionary()
        Button1.Text = Language.GetFromDictionary("frmEventLog", "Button1", "Text", "Controls")
        ColumnHeader2.Text = Language.GetFromDictionary("frmEventLog", "ColumnHeader2", "Text", "Controls")
        ColumnHeader3.Text = Language.GetFromDictionary("frmEventLog", "ColumnHeader3", "Text", "Controls")
        ColumnHeader4.Text = Language.GetFromDictionary("frmEventLog", "ColumnHeader4", "Text", "Controls")
        ColumnHeader5.Text = Language.GetFromDictionary("frmEventLog", "ColumnHeader5", "Text", "Controls")
        ColumnHeader6.Text = Language.GetFromDictionary("frmEventLog", "ColumnHeader6", "Text", "Controls")
        Label10.Text = Language.GetFromDictionary("frmEventLog", "Label10", "Text", "Controls")
        Label11.Text = Language.GetFromDictionary("frmEventLog", "Label11", "Text", "Controls")
        Label12.Text = Language.GetFromDictionary("frmEventLog", "Label12", "Text", "Controls")
        Label2.Text = Language.GetFromDictionary("frmEventLog", "Label2", "Text", "Controls")
        Label3.Text = Language.GetFromDictionary("frmEventLog", "Label3", "Text", "Controls")
        Label4.Text = Language.GetFromDictionary("frmEventLog", "Label4", "Text", "Controls")
        Label5.Text = Language.GetFromDictionary("frmEventLog", "Label5", "Text", "Controls")
        Label6.Text = Language.GetFromDictionary("frmEventLog", "Label6", "Text", "Controls")
        Label7.Text = Language.GetFromDictionary("frmEventLog", "Label7", "Text", "Controls")
        Label8.Text = Language.GetFromDictionary("frmEventLog", "Label8", "Text", "Controls")
        Label9.Text = Language.GetFromDictionary("frmEventLog", "Label9", "Text", "Controls")
        Label16.Text = Language.GetFromDictionary("frmEventLog", "Label16", "Text", "Controls")
        RadioButton1.Text = Language.GetFromDictionary("frmEventLog", "RadioButton1", "Text", "Controls")
        RadioButton2.Text = Language.GetFromDictionary("frmEventLog", "RadioButton2", "Text", "Controls")
        ' The form's own caption uses the key "this" rather than a control name.
        Text = Language.GetFromDictionary("frmEventLog", "this", "Text", "Controls")
        ToolStripButton1.Text = Language.GetFromDictionary("frmEventLog", "ToolStripButton1", "Text", "Controls")
        ToolStripButton10.Text = Language.GetFromDictionary("frmEventLog", "ToolStripButton10", "Text", "Controls")
        ToolStripButton11.Text = Language.GetFromDictionary("frmEventLog", "ToolStripButton11", "Text", "Controls")
        ToolStripButton12.Text = Language.GetFromDictionary("frmEventLog", "ToolStripButton12", "Text", "Controls")
        ToolStripButton13.Text = Language.GetFromDictionary("frmEventLog", "ToolStripButton13", "Text", "Controls")
        ToolStripButton14.Text = Language.GetFromDictionary("frmEventLog", "ToolStripButton14", "Text", "Controls")
        ToolStripButton16.Text = Language.GetFromDictionary("frmEventLog", "ToolStripButton16", "Text", "Controls")
        ToolStripButton17.Text = Language.GetFromDictionary("frmEventLog", "ToolStripButton17", "Text", "Controls")
        ToolStripButton18.Text = Language.GetFromDictionary("frmEventLog", "ToolStripButton18", "Text", "Controls")
        ToolStripButton28.Text = Language.GetFromDictionary("frmEventLog", "ToolStripButton18", "Text", "Controls")
        ToolStripButton19.Text = Language.GetFromDictionary("frmEventLog", "ToolStripButton19", "Text", "Controls")
        ToolStripButton2.Text = Language.GetFromDictionary("frmEventLog", "ToolStripButton2", "Text", "Controls")
        ToolStripButton20.Text = Language.GetFromDictionary("frmEventLog", "ToolStripButton20", "Text", "Controls")
        ToolStripButton21.Text = Language.GetFromDictionary("frmEventLog", "ToolStripButton21", "Text", "Controls")
        ToolStripButton22.Text = Language.GetFromDictionary("frmEventLog", "ToolStripButton22", "Text", "Controls")
        ToolStripButton23.Text = Language.GetFromDictionary("frmEventLog", "ToolStripButton23", "Text", "Controls")
        ToolStripButton24.Text = Language.GetFromDictionary("frmEventLog", "ToolStripButton24", "Text", "Controls")
        ToolStripButton25.Text = Language.GetFromDictionary("frmEventLog", "ToolStripButton25", "Text", "Controls")
        ToolStripButton3.Text = Language.GetFromDictionary("frmEventLog", "ToolStripButton3", "Text", "Controls")
        ToolStripButton4.Text = Language.GetFromDictionary("frmEventLog", "ToolStripButton4", "Text", "Controls")
        ToolStripButton5.Text = Language.GetFromDictionary("frmEventLog", "ToolStripButton5", "Text", "Controls")
        ToolStripButton6.Text = Language.GetFromDictionary("frmEventLog", "ToolStripButton6", "Text", "Controls")
        ToolStripButton7.Text = Language.GetFromDictionary("frmEventLog", "ToolStripButton7", "Text", "Controls")
        ToolStripButton8.Text = Language.GetFromDictionary("frmEventLog", "ToolStripButton8", "Text", "Controls")
        ToolStripButton9.Text = Language.GetFromDictionary("frmEventLog", "ToolStripButton9", "Text", "Controls")
        ToolStripLabel2.Text = Language.GetFromDictionary("frmEventLog", "ToolStripLabel2", "Text", "Controls")
        ToolStripLabel3.Text = Language.GetFromDictionary("frmEventLog", "ToolStripLabel3", "Text", "Controls")
        ToolStripLabel4.Text = Language.GetFromDictionary("frmEventLog", "ToolStripLabel4", "Text", "Controls")
        ToolStripLabel5.Text = Language.GetFromDictionary("frmEventLog", "ToolStripLabel5", "Text", "Controls")
        ToolStripLabel7.Text = Language.GetFromDictionary("frmEventLog", "ToolStripLabel7", "Text", "Controls")
        ToolStripButton26.Text = Language.GetFromDictionary("frmEventLog", "ToolStripButton26", "Text", "Controls")
        ControlPointToolSL.Text = Language.GetFromDictionary("frmEventLog", "ControlPointToolSL", "Text", "Controls")
    End Sub

#End Region

#Region "salvataggio stile"

    ''' <summary>
    ''' Only shows the dialog; the export itself runs in the FileOk handler. A cancelled dialog does
    ''' not raise FileOk, so no file is written then.
    ''' </summary>
    Private Sub ToolStripButton15_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton15.Click
        SaveFileDialog1.ShowDialog()
    End Sub

    Private Sub SaveFileDialog1_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog1.FileOk
        ExportGraph(SaveFileDialog1.FileName)
    End Sub

    ''' <summary>
    ''' Public so callers can export to a given path without the dialog. It writes plain text rows,
    ''' then offers to open the file.
    ''' </summary>
    Public Sub ExportGraph(ByVal FileName As String)

        Dim efs As _3DMcore.AUStatic = CType(ToolStripComboBox1.SelectedItem, _3DMcore.AUStatic)

        ' Nothing is written unless a push set exists or the analysis is a displacement one.
        If Not efs.PushSet Is Nothing OrElse efs.AUAnalysisType = _3DMcore.Analysis.AUAnalysisTypeEnum.Displacement Then

            ' A fixed file number is used. FileOpen raises an error if number 1 is already open in
            ' this program.
            Dim fileNumber As Integer = 1

            FileOpen(fileNumber, FileName, OpenMode.Output)
            ' Non-displacement branch: each row holds base shear divided by the analysis weight,
            ' followed by the control-point displacement. Str gives non-negative values a leading
            ' space and always uses a period as the decimal separator, so a shear of 1500 with a
            ' weight of 3000 prints " .5".
            If Not efs.AUAnalysisType = _3DMcore.Analysis.AUAnalysisTypeEnum.Displacement Then
                ' This decides whether the last valid index is written. If GetLastValid returns
                ' 10, rows 0 to 9 are written normally. When the linked displacement analysis has
                ' any mjDisp entries, rows 0 to 10 are written instead.
                Dim NRowCorrection As Integer = 1
                If Not efs.PushSet.AUStatic.DisplacementAnalysis Is Nothing AndAlso CType(efs.PushSet.AUStatic.DisplacementAnalysis, _3DMcore.Analysis).AnalysisResponse.mjDisp.Count > 0 Then
                    NRowCorrection = 0
                End If
                For i = 0 To efs.PushSet.Vb.GetLastValid - (NRowCorrection)
                    'Stampa lo fa riga per riga invece il write per le colonne
                    Print(fileNumber, Str(efs.PushSet.Vb.Data(i) / efs.Weight)) 'Colonna di Vb
                    Print(fileNumber, Str(efs.PushSet.CPDispl.Data(i))) 'Colonna di Spostamento reale
                    PrintLine(fileNumber, " ") 'Nuova riga
                Next i
            Else
                ' Displacement analyses write all model point displacements through the same open
                ' file number.
                ExportAUSDisp(efs, fileNumber)
            End If
            ' The file is closed before the prompt, so its content is complete and released before
            ' another application opens it.
            FileClose(fileNumber)

            If MsgBox("Il grafico è stato salvato correttamente in: " & FileName & ". Vuoi aprire il file?", MsgBoxStyle.YesNo, "3DMacro") = MsgBoxResult.Yes Then
                ' Process.Start with a plain file name opens it in the application associated with
                ' its extension.
                System.Diagnostics.Process.Start(FileName)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes one row per load step into the file already opened under nFile. Each row is the load
    ''' divided by the weight, followed by one displacement column per model point, all separated by
    ''' ", ".
    ''' </summary>
    Private Sub ExportAUSDisp(ByVal aus As _3DMcore.AUStatic, ByVal nFile As Integer)
        ' The model point count sets both the number of displacement columns and the index of the
        ' mjDisp entry whose NumOfData gives the row count. mjDisp therefore needs at least as
        ' many entries as there are model points.
        Dim nRows As Integer = aus.ModelPoints.Count
        Dim sep1 As String = ", "
        Dim sep2 As String
        Dim LoadData As NumericList
        ' The load list is created with the same number of entries as the last point's
        ' displacement list, so both series are read with the same step index i.
        LoadData = New NumericList(CType(CType(aus.ForceAnalysis, _3DMcore.Analysis).AnalysisResponse.mjDisp(nRows - 1), DataList).NumOfData, False)

        ' The shear component is chosen to match the push direction and then multiplied by the
        ' matching DirectionVector component, so its sign follows that vector. Only the two X
        ' directions, the two Y directions and NegativeZ select a component; any other direction
        ' only shows a message.
        Select Case aus.Direction
            Case _3DMcore.AUStatic.DirectionType.PositiveX, _3DMcore.AUStatic.DirectionType.NegativeX
                LoadData.Add(CType(aus.ForceAnalysis, _3DMcore.Analysis).AnalysisResponse.Vx)
                LoadData.Multiply(aus.DirectionVector.x)
            Case _3DMcore.AUStatic.DirectionType.PositiveY, _3DMcore.AUStatic.DirectionType.NegativeY
                LoadData.Add(CType(aus.ForceAnalysis, _3DMcore.Analysis).AnalysisResponse.Vy)
                LoadData.Multiply(aus.DirectionVector.y)
            Case _3DMcore.AUStatic.DirectionType.NegativeZ
                LoadData.Add(CType(aus.ForceAnalysis, _3DMcore.Analysis).AnalysisResponse.Vz)
                LoadData.Multiply(aus.DirectionVector.z)
            Case Else
                MsgBox("Curva non esportabile.", , "Debug")
        End Select
        For i = 0 To CType(CType(aus.ForceAnalysis, _3DMcore.Analysis).AnalysisResponse.mjDisp(nRows - 1), DataList).NumOfData - 1

            Print(nFile, Str(LoadData.Data(i) / aus.Weight) & sep1)
            For j = 0 To nRows - 1
                ' The separator is dropped after the last column. With 3 model points, a row reads
                ' "load, d0, d1, d2" with no trailing comma.
                If j < nRows - 1 Then sep2 = sep1 Else sep2 = ""
                Print(1, Str(CType(CType(aus.ForceAnalysis, _3DMcore.Analysis).AnalysisResponse.mjDisp(j), DataList).Data(i)) & sep2)

            Next j
            PrintLine(nFile, " ") 'Nuova riga

        Next i


    End Sub


#End Region


#Region "WorkPath"


    ''' <summary>
    ''' Collects candidate result folders and lets the user choose some in frmWorkPath. For each
    ''' chosen folder it reloads the .3dg results, reruns the assessment and plots the curve. The
    ''' new curve either replaces the plotted series or is added to them, depending on the dialog's
    ''' addCurve flag.
    ''' </summary>
    Private Sub changeWorkPath_tsb_Click(sender As Object, e As EventArgs) Handles changeWorkPath_tsb.Click
        Dim AddPO As Boolean 'Flag
        If SuspendRefreshEvents Then
            Exit Sub
        End If
        mainForm = localui.UIForm
        Dim l As New List(Of String)  'per popolare la lista devo aprire il frmWorkPath
        Dim wpIndex As Integer
        ' With no work paths, l stays empty and AddPO stays False. The single pass below then
        ' replots with the current work path.
        If model.NumOfWorkPath > 0 Then
            Dim s As New List(Of String)  'una lista di stringhe dove metto tutti i miei workPath
            ' Cleared before GetWorkPath, so the first candidate is read with no current work path
            ' set. Further candidates are subfolders of the model source folder whose name
            ' contains the results prefix, the converted model name and "_0".
            model.CurrentWorkPath = ""
            s.Add(model.GetWorkPath)
            Dim t As ReadOnlyCollection(Of String) = FileSystem.GetDirectories(Slashed(model.ModelSource.SourcePath))
            For Each dir As String In t
                If dir.Contains("Risultati di " & SubSpacesWithUnderscore(model.Name) & "_0") Then
                    s.Add(dir)
                End If
            Next

            Dim f As New frmWorkPath ' è qui che popola la lista
            ' If Prepare returns False, no dialog is shown, so l stays empty and AddPO stays
            ' False.
            If f.Prepare(model, s, True, True) Then
                f.ShowDialog()
                AddPO = f.addCurve
                l = f.workPathList
                f.Dispose()
            End If
        End If
        ' At least one pass always runs, even when the user picked nothing.
        wpIndex = Max(l.Count, 1)

        For i = 0 To wpIndex - 1


            ' model.CurrentWorkPath is reassigned from the list only when more than one path is
            ' processed.
            If wpIndex > 1 Then model.CurrentWorkPath = l(i)
            Dim PoExist As Boolean = False

            If AddPO Then
                If cGraph1.Series.Count > 0 Then


                    For Each serie As OutputPlotSeries In cGraph1.Series
                        ' Builds the tag a plotted series would carry. An empty work path gives
                        ' "[00]", and "_03" gives "[03]" because underscores are removed.
                        Dim cw As String = If(model.CurrentWorkPath = "", "[00]", "[" & model.CurrentWorkPath.Replace("_", "") & "]")
                        ' In add mode, a work path whose tag already appears in a series
                        ' description is skipped, so the same curve is not plotted twice.
                        If serie.Description.Contains(cw) Then
                            PoExist = True
                            Exit For
                        End If

                    Next
                End If

            End If

            If PoExist = False Then

                ' The button caption carries the same bracketed tag, for example "WorkPath -
                ' [03]". It is also passed to AddPO as the series text.
                changeWorkPath_tsb.Text = "WorkPath" & If(Not model.CurrentWorkPath = "", " - [" & model.CurrentWorkPath.Replace("_", "") & "]", " - [00]")

                Dim NomeCurva As String = SubSpacesWithUnderscore(model.ModelSource.NativeFileName)
                Dim FileEs As String = model.GetWorkPath() & NomeCurva & ".3dg"

                Dim CurAus As _3DMCore.AUStatic

                CurAus = model.Elements.AUStatics.AUStaticCollection(model.Elements.AUStatics.FindByName(DirectCast(ToolStripComboBox1.SelectedItem, _3DMCore.Analysis).Name))
                ' If the .3dg file does not exist, PushSet stays Nothing here, and the assessment
                ' step below is skipped.
                CurAus.PushSet = Nothing 'mettere a nothing per forzare l'aggiornamento questo determina che dia errore al grafico se no
                If My.Computer.FileSystem.FileExists(FileEs) Then

                    mainForm.Load3DGFile(FileEs, False)
                    ' Runs after the load, so the default push sets are built from the results
                    ' just read.
                    model.PostProcessor.DefaultPushSets()

                End If

                ' The assessment is rerun only for executed or incomplete analyses that now have a
                ' push set. The ITA18 regulation uses the NTC18 routine, and every other
                ' regulation uses the general one.
                If (CurAus.CurrentState = Analysis.anExec Or CurAus.CurrentState = Analysis.anIncomplete) AndAlso Not CurAus.PushSet Is Nothing Then
                    If model.Regulations.RegulationCollection(model.CurrentRegulation).Type <> _3DMcore.Regulation.RegulationType.ITA18 Then
                        CurAus.PushSet.AssessmentProcess(True)
                    Else
                        CurAus.PushSet.AssessmentProcessNTC18(True)
                    End If

                End If


                Dim seriecolor As Integer = 0


                ' In add mode, the new series takes the colour after the last series' colour and
                ' wraps after 13. A last colour of 12 gives 13, and 13 gives 0. In replace mode,
                ' all series are cleared and colour 0 is used.
                If AddPO Then


                    Dim lastColorIndex As cGraph.cGraphColor

                    lastColorIndex = cGraph1.Series.OutputPlotSeriesCollection(cGraph1.Series.Count - 1).Color
                    seriecolor = If(lastColorIndex < 13, lastColorIndex + 1, 0)
                    cGraph1.showLegendInExportGraph = True
                Else
                    cGraph1.Series.Clear()
                    cGraph1.showLegendInExportGraph = False
                End If
                ' The series name joins the selected control point's text and the current work
                ' path. The control point index chooses which point's curve AddPO plots.
                cGraph1.AddPO(ControlPointComboB.SelectedItem.ToString & model.CurrentWorkPath, CurAus, ControlPointComboB.SelectedIndex, seriecolor, changeWorkPath_tsb.Text)
                ' A legend is drawn only when at least two curves are plotted together.
                If cGraph1.Series.Count > 1 Then
                    cGraph1.AddLegend(-1)

                Else
                    cGraph1.ShowLegend = False
                End If

                ' The controls are updated and the graph redrawn before the event list is rebuilt
                ' for the analysis just reloaded.
                UpdateControlsForAnalysis()
                cGraph1.Refresh()

                ShowEvents(CurAus)
                RefreshEvents()


            End If


        Next


    End Sub


#End Region


End Class
