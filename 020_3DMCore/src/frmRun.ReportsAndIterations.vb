' Shows the solver result of a selected analysis, or a summary report, and reacts to the
' run-option controls on the form. It also starts external programs and drives repeated runs that
' take material values from a CSV file. ImportCSV fills the material rows (clsmod, accmod, murmod)
' and the IsIncluded flags. RunIterations reads them: for iteration i it writes the i-th value
' into the named model material, flags the analyses that ran this time to run again, and writes a
' data file into a folder for that iteration. RunIterations with i above 0 indexes IsIncluded and
' the material rows, so the CSV is loaded first. BackUpMaterilsInIteration copies materials and
' frame sections into collections the caller passes in.
Imports System.Windows.Forms
Imports System.IO
Imports System.Globalization
Imports BaseLyr
Imports _3DMCore.UtilModel
Partial Public Class frmRun
    Inherits ThemeManagementUI.FormBase

#Region "Membri a livello di Form"

#End Region

#Region "Run Iterations variables"
    ''' <summary>
    ''' The CSV row whose first field is "Cls": field 1 names a concrete material, field 2 the
    ''' property to set (E, Rck, fc or fct), and iteration i reads field i+3. The split drops empty
    ''' cells, so positions count only non-empty fields. It stays Nothing until a CSV with such a
    ''' row is read.
    ''' </summary>
    Private clsmod() As String
    ''' <summary>
    ''' The "Acc" row: field 1 names a steel material whose fy takes the value of field i+3 in
    ''' iteration i.
    ''' </summary>
    Private accmod() As String
    ''' <summary>
    ''' The "Mur" row: field 1 names a masonry material and field 2 is "tau0" or "fm"; values start
    ''' at field 4 as in the other rows.
    ''' </summary>
    Private murmod() As String
    ''' <summary>
    ''' The line that follows the material rows. Field 3 decides whether iteration 0 runs ("0" skips
    ''' it), and fields from 4 on become IsIncluded for iterations 1 onward.
    ''' </summary>
    Private includedSplitted() As String
    ''' <summary>
    ''' The number of material rows read after the header line; only the CSV editor form sets it. At
    ''' 0 no rows are read, and the line after the header is taken as the include row.
    ''' </summary>
    Private materialsNumb As Integer
    Private description As String

#End Region
    ''' <summary>
    ''' Fills the detail panel for a static analysis. It collapses Panel1 of SplitContainer2 and,
    ''' for a run or incomplete analysis, shows the end-code text of the force and displacement
    ''' parts. EndCodeMessage returns that text and also sets a suggestion through its ByRef
    ''' argument; those suggestions choose which hint links and labels are shown.
    ''' </summary>
    Private Sub ShowAUS(AUStatic As AUStatic)
        Label21.Text = AUStatic.Name
        SplitContainer2.Panel1Collapsed = True
        ' Only these two states have a solver end code to report; any other state gets the fixed
        ' not-run texts and a collapsed Panel2.
        If AUStatic.CurrentState = Analysis.anIncomplete Or AUStatic.CurrentState = Analysis.anExec Then
            Dim strForce As String = Lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg036")
            Dim FASuggestion As Analysis.SolverEndCodeSuggestionEnum
            If AUStatic.ForceAnalysis IsNot Nothing Then
                ' This replaces the default text, and the multimodal info is appended only when a
                ' force analysis exists.
                strForce = UtilModel.EndCodeMessage(AUStatic.ForceAnalysis.SolverEndCode, False, FASuggestion)
                strForce += AUStatic.GetMultimodalInfo()
            End If
            Label19.Text = strForce
            Dim strDisplacement As String = Lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg037")
            Dim DASuggestion As Analysis.SolverEndCodeSuggestionEnum
            If AUStatic.DisplacementAnalysis IsNot Nothing Then
                strDisplacement = UtilModel.EndCodeMessage(AUStatic.DisplacementAnalysis.SolverEndCode, True, DASuggestion)
            End If
            Label20.Text = strDisplacement
            ' A suggestion from either part is enough to show a hint. LinkLabel1 opens
            ' frmAnalysisOptions through LinkLabel1_LinkClicked.
            If FASuggestion = Analysis.SolverEndCodeSuggestionEnum.ModifyAnalysisOptions Or DASuggestion = Analysis.SolverEndCodeSuggestionEnum.ModifyAnalysisOptions Then
                LinkLabel1.Visible = True
            Else
                LinkLabel1.Visible = False
            End If
            If FASuggestion = Analysis.SolverEndCodeSuggestionEnum.ModifyUltimateLimitState Or DASuggestion = Analysis.SolverEndCodeSuggestionEnum.ModifyUltimateLimitState Then
                LinkLabel2.Visible = True
            Else
                LinkLabel2.Visible = False
            End If
            ' CheckTheModel and CheckElementDisp both show the same Label5.
            If FASuggestion = Analysis.SolverEndCodeSuggestionEnum.CheckTheModel Or DASuggestion = Analysis.SolverEndCodeSuggestionEnum.CheckTheModel Then
                Label5.Visible = True
            ElseIf FASuggestion = Analysis.SolverEndCodeSuggestionEnum.CheckElementDisp Or DASuggestion = Analysis.SolverEndCodeSuggestionEnum.CheckElementDisp Then
                Label5.Visible = True
            Else
                Label5.Visible = False
            End If
            ' The hint panel collapses only when neither part suggests anything; otherwise Panel1
            ' collapses and the hints take its place.
            If FASuggestion = Analysis.SolverEndCodeSuggestionEnum.NoSuggestion And DASuggestion = Analysis.SolverEndCodeSuggestionEnum.NoSuggestion Then
                SplitContainer3.Panel2Collapsed = True
            Else
                SplitContainer3.Panel1Collapsed = True
            End If
        Else
            Label19.Text = Lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg038")
            Label20.Text = Lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg039")
            SplitContainer2.Panel2Collapsed = True
        End If
    End Sub
    ''' <summary>
    ''' Same layout as ShowAUS for the modal analysis, which has a single end code; the displacement
    ''' row shows only a fixed text.
    ''' </summary>
    Private Sub ShowAUM(AuModal As AUModal)
        Label21.Text = AuModal.Name
        SplitContainer2.Panel1Collapsed = True
        If AuModal.CurrentState = Analysis.anIncomplete Or AuModal.CurrentState = Analysis.anExec Then
            Dim strModal As String = Lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg040")
            Dim Suggestion As Analysis.SolverEndCodeSuggestionEnum
            Dim DASuggestion As Analysis.SolverEndCodeSuggestionEnum
            ' Suggestion is set by reference here; the dictionary text assigned above is
            ' overwritten.
            strModal = UtilModel.EndCodeMessage(AuModal.SolverEndCode, False, Suggestion)
            Label19.Text = strModal
            Dim strDisplacement As String = Lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg041")
            Label20.Text = strDisplacement
            If Suggestion = Analysis.SolverEndCodeSuggestionEnum.ModifyAnalysisOptions Or DASuggestion = Analysis.SolverEndCodeSuggestionEnum.ModifyAnalysisOptions Then
                LinkLabel1.Visible = True
            Else
                LinkLabel1.Visible = False
            End If
            If Suggestion = Analysis.SolverEndCodeSuggestionEnum.ModifyUltimateLimitState Or DASuggestion = Analysis.SolverEndCodeSuggestionEnum.ModifyUltimateLimitState Then
                LinkLabel2.Visible = True
            Else
                LinkLabel2.Visible = False
            End If
            If Suggestion = Analysis.SolverEndCodeSuggestionEnum.CheckTheModel Or DASuggestion = Analysis.SolverEndCodeSuggestionEnum.CheckTheModel Then
                Label5.Visible = True
            Else
                Label5.Visible = False
            End If
            If Suggestion = Analysis.SolverEndCodeSuggestionEnum.NoSuggestion And DASuggestion = Analysis.SolverEndCodeSuggestionEnum.NoSuggestion Then
                SplitContainer3.Panel2Collapsed = True
            Else
                SplitContainer3.Panel1Collapsed = True
            End If
        Else
            Label19.Text = Lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg042")
            Label20.Text = Lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg043")
            SplitContainer2.Panel2Collapsed = True
        End If
    End Sub
    ''' <summary>
    ''' Summary view: counts the analyses run this time and sorts those statics by the suggestion
    ''' their end code gives.
    ''' </summary>
    Private Sub ShowReport()
        Label21.Text = Lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg044")
        SplitContainer2.Panel2Collapsed = True
        Dim AnalysesToBeRunNumb = 0
        For Each AUStatic As AUStatic In model.Elements.AUStatics
            ' A static counts once when it, or its force part, ran this time; the modal analysis
            ' adds one more.
            If AUStatic.ExecutedNow Or (AUStatic.ForceAnalysis IsNot Nothing AndAlso AUStatic.ForceAnalysis.ExecutedNow) Then
                AnalysesToBeRunNumb += 1
            End If
        Next
        If model.Elements.AUModal IsNot Nothing Then
            If model.Elements.AUModal.ExecutedNow Then
                AnalysesToBeRunNumb += 1
            End If
        End If
        ' Str puts a leading space before a non-negative number (Str(3) is " 3"), which Trim
        ' removes.
        Label9.Text = Trim(Str(AnalysesToBeRunNumb))
        Dim StaticsWithSolverOptionsError = 0
        Dim StaticsWithUSError = 0
        Dim StaticsWithModelError = 0
        Dim StaticsWithDispError = 0

        For Each AUStatic As AUStatic In model.Elements.AUStatics
            If AUStatic.ExecutedNow Or (AUStatic.ForceAnalysis IsNot Nothing AndAlso AUStatic.ForceAnalysis.ExecutedNow) Then
                Dim suggestionF As Analysis.SolverEndCodeSuggestionEnum = Analysis.SolverEndCodeSuggestionEnum.NoSuggestion
                Dim suggestionD As Analysis.SolverEndCodeSuggestionEnum = Analysis.SolverEndCodeSuggestionEnum.NoSuggestion
                ' When the displacement part ran this time, its end code is the one used and the
                ' force part is not looked at; both branches write into suggestionF.
                If AUStatic.DisplacementAnalysis IsNot Nothing AndAlso AUStatic.DisplacementAnalysis.ExecutedNow Then
                    EndCodeMessage(AUStatic.DisplacementAnalysis.SolverEndCode, False, suggestionF)
                ElseIf AUStatic.ForceAnalysis IsNot Nothing AndAlso AUStatic.ForceAnalysis.ExecutedNow Then
                    EndCodeMessage(AUStatic.ForceAnalysis.SolverEndCode, False, suggestionF)
                End If

                ' A static whose end code gives NoSuggestion adds to none of the four counters.
                If suggestionF = Analysis.SolverEndCodeSuggestionEnum.ModifyAnalysisOptions Or suggestionD = Analysis.SolverEndCodeSuggestionEnum.ModifyAnalysisOptions Then
                    StaticsWithSolverOptionsError += 1
                End If
                If suggestionF = Analysis.SolverEndCodeSuggestionEnum.ModifyUltimateLimitState Or suggestionD = Analysis.SolverEndCodeSuggestionEnum.ModifyUltimateLimitState Then
                    StaticsWithUSError += 1
                End If
                If suggestionF = Analysis.SolverEndCodeSuggestionEnum.CheckTheModel Or suggestionD = Analysis.SolverEndCodeSuggestionEnum.CheckTheModel Then
                    StaticsWithModelError += 1
                End If
                If suggestionF = Analysis.SolverEndCodeSuggestionEnum.CheckElementDisp Or suggestionD = Analysis.SolverEndCodeSuggestionEnum.CheckElementDisp Then
                    StaticsWithDispError += 1
                End If
            End If
        Next

        ' Integers go into Text through VB's implicit conversion.
        Label10.Text = StaticsWithSolverOptionsError
        Label11.Text = StaticsWithUSError
        Label12.Text = StaticsWithModelError
        Label27.Text = StaticsWithDispError
        ' Example: 5 analyses run, one with an options error and one with a model error, gives 5 -
        ' 2 = 3. The modal analysis is counted in the total but never sorted, so it always falls
        ' into this remainder.
        Label16.Text = AnalysesToBeRunNumb - (StaticsWithSolverOptionsError + StaticsWithUSError + StaticsWithDispError + StaticsWithModelError)
    End Sub
    Private Sub Button3_Click(sender As Object, e As EventArgs)
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Picks the view from the type of the selected item: AUStatic goes to ShowAUS and AUModal to
    ''' ShowAUM. AUDynamic leaves the panel as it is, and any other item shows the report. With no
    ''' selection nothing changes.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        If ListBox1.SelectedItem Is Nothing Then Exit Sub
        If TypeOf ListBox1.SelectedItem Is AUStatic Then
            Dim AUStatic As AUStatic = ListBox1.SelectedItem
            ShowAUS(AUStatic)
        ElseIf TypeOf ListBox1.SelectedItem Is AUDynamic Then
        ElseIf TypeOf ListBox1.SelectedItem Is AUModal Then
            Dim aumodal As AUModal = CType(ListBox1.SelectedItem, AUModal)
            ShowAUM(aumodal)
        Else
            ShowReport()
        End If
    End Sub
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim frm As New frmAnalysisOptions
        ' Setting the index raises SelectedIndexChanged, which refreshes the panel first. The cast
        ' below runs only when the item is an AUStatic.
        If ListBox1.SelectedItem Is Nothing Then
            ListBox1.SelectedIndex = 0
        End If
        If TypeOf ListBox1.SelectedItem Is AUStatic Then
            frm.Prepare(CType(ListBox1.SelectedItem, AUStatic), Nothing)
            frm.ShowDialog(Me)
        End If
        ' The form is disposed whether or not the dialog was shown.
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Clearing first stops earlier drawings from showing through. The 0.4 scale draws playImage at
    ''' 40% size from the top-left corner, so a 100-pixel image covers 40 pixels.
    ''' </summary>
    Private Sub PictureBox1_Paint(sender As Object, e As PaintEventArgs) Handles PictureBox1.Paint
        'Clear the graphics context.
        e.Graphics.Clear(Me.BackColor)
        'Draw the image.
        e.Graphics.ScaleTransform(0.4F, 0.4F)
        e.Graphics.DrawImage(playImage, 0, 0)
    End Sub
    ''' <summary>
    ''' A fixed preset that only checks these controls; it unchecks nothing else.
    ''' </summary>
    Private Sub AnalisiPushoverToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AnalisiPushoverToolStripMenuItem.Click
        RadioButton4.Checked = True
        RadioButton7.Checked = True
        RadioButton10.Checked = True
        CheckBox6.Checked = True
        CheckBox4.Checked = True
        CheckBox5.Checked = True
    End Sub
    Private Sub AnalisiStaticheToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AnalisiStaticheToolStripMenuItem.Click
        ' Checks every static analysis in the list.
        For i As Integer = 0 To CheckedListBox1.Items.Count - 1
            CheckedListBox1.SetItemChecked(i, True)
        Next
    End Sub
    Private Sub AnalisiDinamicheToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AnalisiDinamicheToolStripMenuItem.Click
        ThemeManagementUI.ShowMessage.ShowMsg(Lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg045"), MsgBoxStyle.Exclamation + vbOKOnly, "3DMacro", False)
    End Sub
    Private Sub CalcoloDiModiEFrequenzeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CalcoloDiModiEFrequenzeToolStripMenuItem.Click
        ThemeManagementUI.ShowMessage.ShowMsg(Lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg046"), MsgBoxStyle.Exclamation + vbOKOnly, "3DMacro", False)
    End Sub
    ''' <summary>
    ''' SuspendCheckEvent stops this from running while the form sets the box itself. The grid is
    ''' rebuilt, then the row whose Tag is the modal analysis is marked to run only if the box is
    ''' checked and the analysis has not been executed; in every other case the row is marked not to
    ''' run.
    ''' </summary>
    Private Sub CheckBox9_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox9.CheckedChanged
        If Not SuspendCheckEvent Then
            Me.SetGridFromSimple(-1, False, True, False)
            For Each dr As DataGridViewRow In DataGridView1.Rows
                If dr.Tag Is model.Elements.AUModal Then
                    If CheckBox9.Checked AndAlso dr.Tag.CurrentState = Analysis.anNotExec Then
                        Me.ShowAnalysisAsToBeExecuted(dr.Index, True, False)
                    Else
                        Me.ShowAnalysisAsNotToBeExecuted(dr.Index)
                    End If
                    ' Only one row holds the modal analysis, so the search stops at the first
                    ' match.
                    Exit Sub
                End If
            Next dr
        End If
    End Sub
    Private Sub cbQuickRunSet_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbQuickRunSet.SelectedIndexChanged

        ' Entry 0 leaves the grid as it is.
        If cbQuickRunSet.SelectedIndex = 0 Then
            Exit Sub
        End If

        Dim analysesList As AnalysisCollection
        Dim item As QuickRunSet
        item = CType(cbQuickRunSet.SelectedItem, QuickRunSet)
        analysesList = item.BuildAnalysesList()

        ' Every row is unticked first, so the result holds exactly the set's analyses and nothing
        ' left from before.
        For i As Integer = 0 To DataGridView1.Rows.Count - 1 Step 1
            DataGridView1.Item(0, i).Value = False
        Next

        If analysesList IsNot Nothing Then
            For Each Analysis As Analysis In analysesList
                For Th As Integer = 0 To DataGridView1.Rows.Count - 1 Step 1
                    ' Rows match by object identity (Is), not by name. A Nothing list leaves every
                    ' row unticked.
                    If DataGridView1.Rows(Th).Tag Is Analysis Then
                        DataGridView1.Item(0, Th).Value = True
                    End If
                Next
            Next
        End If
        GoToDetailedView()
    End Sub
    ''' <summary>
    ''' Any of the three boxes rebuilds the grid from the simple options, unless events are
    ''' suspended.
    ''' </summary>
    Private Sub CheckBox10_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox10.CheckedChanged, CheckBox11.CheckedChanged, CheckBox12.CheckedChanged
        If Not SuspendCheckEvent Then
            Me.SetGridFromSimple(-1, False, False, False)
        End If
    End Sub
    ''' <summary>
    ''' Returns the exit code when WaitForExit is True. Otherwise it returns -1, as it does after a
    ''' logged exception.
    ''' </summary>
    Private Function StartProcess(ByVal fileName As String, ByVal WorkingDirectory As String, ByVal args As String, ByVal WaitForExit As Boolean) As Integer
        Try
            Using p As New Process
                ' The executable sits in WorkingDirectory (ShellExecute looks there on Windows; Mono
                ' looks in the current folder, so the full path is given).
                p.StartInfo.FileName = IO.Path.Combine(WorkingDirectory, fileName)
                p.StartInfo.WorkingDirectory = WorkingDirectory
                ' Mono splits the command line as a shell does, where a backslash escapes the next
                ' character (the paths' "\" would vanish and a trailing one would join two
                ' arguments); "/" separates folders on both systems.
                p.StartInfo.Arguments = args.Replace("\", "/")
                p.Start()
                ' Without waiting, Using disposes only the Process object on return; the started
                ' program keeps running.
                If WaitForExit Then
                    p.WaitForExit()
                    Return p.ExitCode
                End If
            End Using
        Catch ex As Exception
            Logger.Log(ex, 2, DebugLevel.None, True)
        End Try
        Return -1
    End Function
    ''' <summary>
    ''' Any of these four boxes rebuilds the grid from the simple options.
    ''' </summary>
    Private Sub CheckBox13_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox13.CheckedChanged, CheckBox17.CheckedChanged, CheckBox16.CheckedChanged, CheckBox15.CheckedChanged
        SetGridFromSimple(-1, False, False, False)
    End Sub
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        RunSelected(True, "", False)
    End Sub
    ''' <summary>
    ''' Stores the choice on the model and tells the user which mode is now active.
    ''' </summary>
    Private Sub CheckBoxSolverEsclusivo_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxSolverExclusiveMode.CheckedChanged
        If Not SuspendCheckEvent Then
            model.SolverExclusiveMode = CheckBoxSolverExclusiveMode.Checked
            If model.SolverExclusiveMode Then
                ThemeManagementUI.ShowMessage.ShowMsg(Lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg048") _
                                    , MsgBoxStyle.OkOnly, "3DMacro", False)
            Else
                ThemeManagementUI.ShowMessage.ShowMsg(Lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg049") _
                                    , MsgBoxStyle.OkOnly, "3DMacro", False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' With openForm False a plain file dialog sets only the path, and materialsNumb and
    ''' description keep their earlier values. With True the editor form supplies the path, the row
    ''' count and the description.
    ''' </summary>
    Private Sub ImportCSV(openForm As Boolean)
        If Not openForm Then
            Dim dialog As New OpenFileDialog
            dialog.Title = "Seleziona file CSV"
            dialog.InitialDirectory = model.ModelSource.SourcePath
            dialog.Filter = "csv files (*.csv)|*.csv|All files (*.*)|*.*"
            dialog.FilterIndex = 1
            dialog.RestoreDirectory = True

            If dialog.ShowDialog() = DialogResult.OK Then
                ' A cancelled dialog leaves _pathCSV at its earlier value, and that file is read
                ' again below.
                _pathCSV = dialog.FileName
            End If
        Else
            Dim fCSV As New frmMaterialCSVEditor(model, model.ModelSource.SourcePath)
            fCSV.ShowDialog()
            _pathCSV = fCSV.SelectedFilePath
            materialsNumb = fCSV.GetMaterialsNumb()
            description = fCSV.GetListOfMateriasPar()
            fCSV.Dispose()
        End If
        If _pathCSV = "" Then
            Exit Sub
        End If
        ' This is a case-sensitive substring test: "a.CSV" is rejected, while "a.csv.txt" passes.
        If Not _pathCSV.Contains(".csv") Then
            Exit Sub
        End If
        Try
            ' Sharing only Read makes Open fail while another program holds the file for writing;
            ' the error is shown by the Catch below.
            Using fs As FileStream = File.Open(_pathCSV, FileMode.Open, FileAccess.Read, FileShare.Read)

                Using bs As New BufferedStream(fs)
                    Using reader As New StreamReader(bs)
                        ' The first line is a header and is skipped.
                        reader.ReadLine()
                        Dim line As String
                        Dim splitted() As String

                        ' Exactly materialsNumb lines are read. A row with another tag is ignored,
                        ' and a later row with the same tag replaces the earlier one. If the file
                        ' ends early, ReadLine returns Nothing and Split throws, which the Catch
                        ' reports.
                        For i As Integer = 1 To materialsNumb
                            line = reader.ReadLine()
                            splitted = line.Split(";".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
                            If splitted(0) = "Cls" Then
                                clsmod = splitted
                            ElseIf splitted(0) = "Acc" Then
                                accmod = splitted
                            ElseIf splitted(0) = "Mur" Then
                                murmod = splitted
                            End If
                        Next

                        line = reader.ReadLine()

                        ' Example: "a;b;c;1;1;0;1" runs iteration 0 (field 3 is "1") and gives
                        ' IsIncluded = True, False, True, so iteration 2 is skipped.
                        includedSplitted = line.Split(";".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
                        IsIncluded = New List(Of Boolean)
                        For i As Integer = 4 To includedSplitted.Count - 1
                            ' Any value other than "0", even text, counts as included.
                            If includedSplitted(i) <> "0" Then
                                IsIncluded.Add(True)
                            Else
                                IsIncluded.Add(False)
                            End If
                        Next
                        dataFile_tsl.Text = Path.GetFileName(_pathCSV)
                        dataFile_tsl.ToolTipText = description

                    End Using

                End Using
            End Using
        Catch ex As Exception
            ' Any read or parse error is shown to the user. Fields set before the failure keep
            ' their new values.
            ThemeManagementUI.ShowMessage.ShowMsg(ex.Message,
                                                  MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "3DMacro", False)
        End Try
    End Sub
    Private Sub solveriterFile_tsb_Click(sender As Object, e As EventArgs) Handles solveriterFile_tsb.Click
        ImportCSV(True)
    End Sub
    ''' <summary>
    ''' For i = 0 the model is left as it is and the result is False only when the include row has
    ''' "0" in field 3; with no CSV loaded it is True. For i above 0 it returns False when the
    ''' iteration is excluded or a named material is missing. Otherwise it updates the materials,
    ''' writes the data file and returns WorkPath and DataFileName for this iteration through ByRef.
    ''' </summary>
    Private Function RunIterations(ByVal i As Integer, ByRef WorkPath As String, ByRef DataFileName As String) As Boolean
        If i > 0 Then
            ' IsIncluded(i - 1) throws when i is larger than the number of flags read.
            If IsIncluded(i - 1) = False Then
                Return False

            End If
            Dim clsStrenght As Single
            Dim accStrenght As Single
            Dim murStrenght As Single
            Dim hasMaterialChanged As Boolean = False
            ' Iteration 1 reads field 4, the first value column, which lines up with IsIncluded(0)
            ' taken from field 4 of the include row.
            If (clsmod IsNot Nothing AndAlso clsmod(0) = "Cls") Then
                Dim theConcrete As ConcreteMaterial
                ' The comma becomes a dot before parsing with the invariant culture, so "25,5" is
                ' read as "25.5". If TryParse fails, it leaves the strength at 0.
                Single.TryParse(Replace(clsmod(i + 3), ",", "."), NumberStyles.Float, CultureInfo.InvariantCulture, clsStrenght)
                theConcrete = model.Elements.ConcreteMaterials.FindByName(clsmod(1))
                If theConcrete IsNot Nothing Then
                    ' Field 2 picks the property. An unlisted name sets nothing but still sets
                    ' hasMaterialChanged. Rck also switches the concrete to a custom Rck type and
                    ' passes it to SetConcrete of the current regulation.
                    If clsmod(2) = "E" Then
                        theConcrete.E = clsStrenght
                    ElseIf clsmod(2) = "Rck" Then
                        theConcrete.Rck = clsStrenght
                        theConcrete.ConcreteType = ConcreteMaterial.ConcreteTypeEnum.CustomRck
                        model.Regulations.RegulationCollection(model.CurrentRegulation).SetConcrete(theConcrete, True)
                    ElseIf clsmod(2) = "fc" Then
                        theConcrete.fc = clsStrenght
                    ElseIf clsmod(2) = "fct" Then
                        theConcrete.fct = clsStrenght
                    End If
                    hasMaterialChanged = True
                Else
                    ' Concrete is handled before steel and masonry, so a missing steel or masonry
                    ' material returns False after the concrete value has already been written to
                    ' the model.
                    ThemeManagementUI.ShowMessage.ShowMsg("Attenzione: il materiale calcestruzzo " & clsmod(1) & " non è stato trovato. Verificare di aver digitato correttamente il nome." _
                               , MsgBoxStyle.Exclamation + vbOKOnly, "3DMacro", False)
                    Return False
                End If
            End If

            If (accmod IsNot Nothing AndAlso accmod(0) = "Acc") Then
                Dim theSteel As SteelMaterial
                Single.TryParse(Replace(accmod(i + 3), ",", "."), NumberStyles.Float, CultureInfo.InvariantCulture, accStrenght)
                theSteel = model.Elements.SteelMaterials.FindByName(accmod(1))
                If theSteel IsNot Nothing Then
                    theSteel.fy = accStrenght
                    hasMaterialChanged = True
                Else
                    ThemeManagementUI.ShowMessage.ShowMsg("Attenzione: il materiale acciaio " & accmod(1) & " non è stato trovato. Verificare di aver digitato correttamente il nome." _
                       , MsgBoxStyle.Exclamation + vbOKOnly, "3DMacro", False)
                    Return False
                End If
            End If


            If (murmod IsNot Nothing AndAlso murmod(0) = "Mur") Then
                Dim theMasonry As MasonryMaterial
                Single.TryParse(Replace(murmod(i + 3), ",", "."), NumberStyles.Float, CultureInfo.InvariantCulture, murStrenght)
                theMasonry = model.Elements.MasonryMaterials.FindByName(murmod(1))
                If theMasonry IsNot Nothing Then
                    If murmod(2) = "tau0" Then
                        theMasonry.tau0 = murStrenght
                    ElseIf murmod(2) = "fm" Then
                        theMasonry.fm = murStrenght
                        ' fm also sets the derived values fmt = 0.075·fm, E = 1000·fm, G = 0.4·E
                        ' and tau0 = 0.05·fm. For fm = 4 this gives fmt 0.3, E 4000, G 1600 and
                        ' tau0 0.2.
                        theMasonry.fmt = 7.5 * 0.01 * murStrenght 'NTC'18
                        theMasonry.E = 1000 * murStrenght
                        theMasonry.G = 0.4 * theMasonry.E
                        theMasonry.tau0 = murStrenght * 0.075 / 1.5
                    End If

                Else
                    ThemeManagementUI.ShowMessage.ShowMsg("Attenzione: il materiale muratura " & murmod(1) & " non è stato trovato. Verificare di aver digitato correttamente il nome." _
                       , MsgBoxStyle.Exclamation + vbOKOnly, "3DMacro", False)
                    Return False
                End If
            End If

            ' Used sections that need non-linear data are flagged so that writing the data file
            ' processes them again with the new material values.
            If hasMaterialChanged Then
                model.MustProcessSections = True
                For Each Theframesection As Section In model.Elements.FrameSections
                    If Theframesection.IsUsed AndAlso Theframesection.NeedsNonLinear() Then
                        Theframesection.NeedUpdate = True
                    End If
                Next
            End If

            ' The analyses that ran this time are flagged ToBeExecuted again, so each iteration
            ' reruns the same set.
            For Each anStatic As AUStatic In model.Elements.AUStatics
                If anStatic.ExecutedNow Then
                    anStatic.ToBeExecuted = True
                End If
                If anStatic.ForceAnalysis IsNot Nothing AndAlso anStatic.ForceAnalysis.ExecutedNow Then
                    anStatic.ForceAnalysis.ToBeExecuted = True
                End If
                If anStatic.DisplacementAnalysis IsNot Nothing AndAlso anStatic.DisplacementAnalysis.ExecutedNow Then
                    anStatic.DisplacementAnalysis.ToBeExecuted = True
                End If
            Next

            If model.Elements.AUModal IsNot Nothing Then
                If model.Elements.AUModal.ExecutedNow Then
                    model.Elements.AUModal.ToBeExecuted = True
                End If
            End If

            ' WorkPath0 keeps the caller's folder before WorkPath is replaced; session.log is
            ' copied from it below.
            Dim WorkPath0 As String = WorkPath
            ' The suffix is "_0" followed by i: i = 3 gives "_03" and i = 12 gives "_012".
            model.CurrentWorkPath = "_0" & i.ToString
            WorkPath = model.GetWorkPath()

            If Not My.Computer.FileSystem.DirectoryExists(WorkPath) Then
                My.Computer.FileSystem.CreateDirectory(WorkPath)
            End If

            DataFileName = IO.Path.Combine(WorkPath, model.GetDataFileUniqueName())
            ' The data file is written with the updated materials. The section flags are cleared
            ' afterwards, so the next iteration flags sections again only when it changes a
            ' material.
            DataFile.CreateDataFile(Me, DataFileName, model, Nothing)
            For Each sezione As Section In model.Elements.FrameSections
                If sezione.IsUsed AndAlso sezione.NeedsNonLinear() Then
                    sezione.NeedUpdate = False
                End If
            Next

            ' session.log is copied from the previous folder unless this folder has one already.
            ' If there is none to copy, an empty file is created, so the folder ends up with one
            ' either way.
            If File.Exists(WorkPath0 + "\session.log") Then
                If Not File.Exists(WorkPath + "\session.log") Then
                    File.Copy(WorkPath0 + "\session.log", WorkPath + "\session.log")
                End If
            Else
                If Not File.Exists(WorkPath + "\session.log") Then
                    Dim f As New StreamWriter(WorkPath + "\session.log")
                    f.Close()
                End If
            End If

        ElseIf (includedSplitted IsNot Nothing AndAlso includedSplitted(3) = "0") Then
            ' Iteration 0 is skipped only when field 3 of the include row is "0".
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Does nothing unless model.NumOfWorkPath is above 0. For each material kind that the CSV
    ''' changes, it copies every material of that kind, together with its Copy, into the matching
    ''' collection. Frame sections are copied as well when concrete or steel were copied. Add
    ''' appends, so each call adds to whatever the collections already hold.
    ''' </summary>
    Private Sub BackUpMaterilsInIteration(ByRef ConcreteMaterialsbk As PastableFormatCollection, ByRef SteelMaterialsbk As PastableFormatCollection, ByRef MasonryMaterialsbk As PastableFormatCollection, ByRef FrameSectionsbk As PastableFormatCollection)
        If model.NumOfWorkPath > 0 Then
            Dim changed As Boolean = False
            If clsmod IsNot Nothing AndAlso clsmod(0) = "Cls" Then
                For Each Theconcrete As ConcreteMaterial In model.Elements.ConcreteMaterials
                    ' Each copy is a new "temp" object filled through CopyFrom; its Copy is
                    ' rebuilt the same way from the source's Copy.
                    Dim TheConcrete_Copiata As New ConcreteMaterial("temp", model, "", "")
                    TheConcrete_Copiata.CopyFrom(Theconcrete)
                    TheConcrete_Copiata.Copy = New ConcreteMaterial("temp", model, "", "")
                    TheConcrete_Copiata.Copy.CopyFrom(Theconcrete.Copy)
                    ConcreteMaterialsbk.Add(TheConcrete_Copiata)
                    changed = True
                Next
            End If
            If accmod IsNot Nothing AndAlso accmod(0) = "Acc" Then
                For Each TheSteel As SteelMaterial In model.Elements.SteelMaterials
                    Dim TheSteel_Copiata As New SteelMaterial("temp", model, "", "")
                    TheSteel_Copiata.CopyFrom(TheSteel)
                    TheSteel_Copiata.Copy = New SteelMaterial("temp", model, "", "")
                    TheSteel_Copiata.Copy.CopyFrom(TheSteel.Copy)
                    SteelMaterialsbk.Add(TheSteel_Copiata)
                    changed = True
                Next
            End If
            If murmod IsNot Nothing AndAlso murmod(0) = "Mur" Then
                For Each Themasonry As MasonryMaterial In model.Elements.MasonryMaterials
                    Dim TheMasonry_Copiata As New MasonryMaterial("temp", model, False)
                    TheMasonry_Copiata.CopyFrom(Themasonry)
                    TheMasonry_Copiata.Copy = New MasonryMaterial("temp", model, False)
                    TheMasonry_Copiata.Copy.CopyFrom(Themasonry.Copy)
                    MasonryMaterialsbk.Add(TheMasonry_Copiata)
                Next
            End If
            If changed Then
                For Each Theframesection As Section In model.Elements.FrameSections
                    Dim TheFrameSection_Copiata As New Section("temp", model, "", "", False)
                    TheFrameSection_Copiata.CopyFrom(Theframesection)
                    TheFrameSection_Copiata.Copy = New Section("temp", model, "", "", False)
                    TheFrameSection_Copiata.Copy.CopyFrom(Theframesection.Copy)
                    FrameSectionsbk.Add(TheFrameSection_Copiata)
                Next

            End If
        End If
    End Sub

End Class
