' Runs in-plane stress checks on a masonry model from a form. The user builds a list of
' analysis/step pairs shown as check boxes. Run asks StressCheckerOperations to write PM and shear
' result CSV files for the checked pairs, and ListViewCheckerContents reads those files back into
' two grids. The box list is saved in an analyses CSV, rebuilt from the model's analyses when that
' CSV reads empty, and rewritten after every add or delete. Selecting a grid row draws its domain
' in one shared graph, and toolbar buttons pass failing or selected elements to the main window
' while this form is minimized.
Imports ThemeManagementUI
Imports BaseLyr
Imports lang3dm

''' <summary>
''' Every handler works on the same model and the same panel of check boxes, whose Tag values tie
''' the UI to the result files on disk. All work, including the checks, runs on the UI thread, and
''' one progress bar is reused by every long loop.
''' </summary>
Public Class frmInPlaneStressChecker2

    ''' <summary>
    ''' Model passed to the constructor; every check, lookup, selection and unit conversion goes
    ''' through it.
    ''' </summary>
    Private _model As Model

    ''' <summary>
    ''' Dimension descriptors passed to UnitText and ConvertFromBase, so forces and moments appear
    ''' in the model's current units in headers, axis labels, curves and markers.
    ''' </summary>
    Private DimensionForce As New DimensionalFigure(0, 1, 0)
    Private DimensionMoment As New DimensionalFigure(1, 1, 0)
    Private DimensionLen As New DimensionalFigure(1, 0, 0)

    Private CurrentSpring As Spring
    Private thread As New System.Threading.Thread(AddressOf Run)

    ''' <summary>
    ''' InitDictionary sets the localized captions first. The unit-bearing headers of columns 5 to 8
    ''' are written afterwards because InitDictionary does not touch them. The graph starts with P
    ''' and M axis labels, and TabControl1_SelectedIndexChanged relabels it later for the active
    ''' tab.
    ''' </summary>
    Public Sub New(ByVal model As Model)

        ' This call is required by the designer.
        InitializeComponent()
        _model = model

        InitDictionary()

        applyTheme()

        CGraphCoulomb.Prepare(Color.White, "P [" & DimensionForce.UnitText(model.CurrentUnits) & "]", "M [" & DimensionMoment.UnitText(model.CurrentUnits) & "]")
        dgLstCol5.HeaderText = "N [" & DimensionForce.UnitText(model.CurrentUnits) & "]"
        dgLstCol6.HeaderText = "M [" & DimensionMoment.UnitText(model.CurrentUnits) & "]"
        dgLstCol7.HeaderText = "Mrd [" & DimensionMoment.UnitText(model.CurrentUnits) & "]"
        dgShrCol5.HeaderText = "Nx [" & DimensionForce.UnitText(model.CurrentUnits) & "]"
        dgShrCol6.HeaderText = "Ny [" & DimensionForce.UnitText(model.CurrentUnits) & "]"
        dgShrCol7.HeaderText = "V [" & DimensionForce.UnitText(model.CurrentUnits) & "]"
        dgShrCol8.HeaderText = "Vu [" & DimensionForce.UnitText(model.CurrentUnits) & "]"


    End Sub

    ''' <summary>
    ''' Reads every caption from the language dictionary under this form's own section. Numeric
    ''' columns 5 to 8 are left to the constructor because they need unit suffixes.
    ''' </summary>
    Private Sub InitDictionary()

        Me.Text = Language.GetFromDictionary("frmInPlaneStressChecker2", "frmInPlaneStressChecker2", "Text", "Controls")
        btnCheck.Text = Language.GetFromDictionary("frmInPlaneStressChecker2", "btnCheck", "Text", "Controls")
        btnClear.Text = Language.GetFromDictionary("frmInPlaneStressChecker2", "btnClear", "Text", "Controls")
        TabPage1.Text = Language.GetFromDictionary("frmInPlaneStressChecker2", "TabPage1", "Text", "Controls")
        TabPage2.Text = Language.GetFromDictionary("frmInPlaneStressChecker2", "TabPage2", "Text", "Controls")
        ToolStripButtonShowSelected.Text = Language.GetFromDictionary("frmInPlaneStressChecker2", "ToolStripButtonShowSelected", "Text", "Controls")
        ToolStripButtonShowNotSatisfied.Text = Language.GetFromDictionary("frmInPlaneStressChecker2", "ToolStripButtonShowNotSatisfied", "Text", "Controls")
        ToolStripButton2ShowSelected.Text = Language.GetFromDictionary("frmInPlaneStressChecker2", "ToolStripButton2ShowSelected", "Text", "Controls")
        ToolStripButton2ShowNotSatisfied.Text = Language.GetFromDictionary("frmInPlaneStressChecker2", "ToolStripButton2ShowNotSatisfied", "Text", "Controls")
        dgLstCol1.HeaderText = Language.GetFromDictionary("frmInPlaneStressChecker2", "dgLstCol1", "HeaderText", "Controls")
        dgLstCol2.HeaderText = Language.GetFromDictionary("frmInPlaneStressChecker2", "dgLstCol2", "HeaderText", "Controls")
        dgLstCol3.HeaderText = Language.GetFromDictionary("frmInPlaneStressChecker2", "dgLstCol3", "HeaderText", "Controls")
        dgLstCol4.HeaderText = Language.GetFromDictionary("frmInPlaneStressChecker2", "dgLstCol4", "HeaderText", "Controls")
        dgShrCol1.HeaderText = Language.GetFromDictionary("frmInPlaneStressChecker2", "dgShrCol1", "HeaderText", "Controls")
        dgShrCol2.HeaderText = Language.GetFromDictionary("frmInPlaneStressChecker2", "dgShrCol2", "HeaderText", "Controls")
        dgShrCol3.HeaderText = Language.GetFromDictionary("frmInPlaneStressChecker2", "dgShrCol3", "HeaderText", "Controls")
        dgShrCol4.HeaderText = Language.GetFromDictionary("frmInPlaneStressChecker2", "dgShrCol4", "HeaderText", "Controls")
        ToolStripButton3.Text = Language.GetFromDictionary("frmInPlaneStressChecker2", "ToolStripButton3", "Text", "Controls")
        GroupBox1.Text = Language.GetFromDictionary("frmInPlaneStressChecker2", "GroupBox1", "Text", "Controls")
        GroupBox2.Text = Language.GetFromDictionary("frmInPlaneStressChecker2", "GroupBox2", "Text", "Controls")
        Label1.Text = Language.GetFromDictionary("frmInPlaneStressChecker2", "Label1", "Text", "Controls")
        Label4.Text = Language.GetFromDictionary("frmInPlaneStressChecker2", "Label4", "Text", "Controls")
        btnAggiungi.Text = Language.GetFromDictionary("frmInPlaneStressChecker2", "btnAggiungi", "Text", "Controls")
        btnElimina.Text = Language.GetFromDictionary("frmInPlaneStressChecker2", "btnElimina", "Text", "Controls")
        ChkBoxAll.Text = Language.GetFromDictionary("frmInPlaneStressChecker2", "ChkBoxAll", "Text", "Controls")

    End Sub

    ''' <summary>
    ''' Applies the theme to the form and all its child controls only when a custom theme is
    ''' switched on; otherwise the designer colours stay.
    ''' </summary>
    Public Sub applyTheme()
        If ColorManagement.ApplyCustomTheme Then
            Dim theme As ThemeManagementUI.Theme = ColorManagement.Theme
            ColorManagement.ApplyThemeToControl(Me, True, True)
        End If

    End Sub

    Private Sub btnExportXML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' The checks run synchronously, and then both grids are reloaded from the CSV files just
    ''' written, so the grids show what is on disk.
    ''' </summary>
    Private Sub btnCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheck.Click
        Me.Run()

        ListViewCheckerContents()

    End Sub

    Private Sub Run()
        ' A response in simple mode is dropped and replaced by a new full ModelResponse before any
        ' check runs, so the checks read complete results.
        If _model.Response IsNot Nothing AndAlso _model.Response.IsSimpleMode Then _model.Response = Nothing
        _model.Response = New ModelResponse(_model, False)

        Dim sso As New StressCheckerOperations

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = checkBoxPanel.Controls.Count
        Dim pbarCount As Integer = 1

        ' Each check box carries its AnalysisLimitStateStep in Tag. Unchecked boxes are skipped,
        ' so their existing result files are left untouched and still appear when the grids
        ' reload.
        For Each ctrl As Windows.Forms.CheckBox In checkBoxPanel.Controls

            ProgressBar1.Visible = True
            ProgressBar1.Value = pbarCount

            Dim als As AnalysisLimitStateStep = DirectCast(ctrl.Tag, AnalysisLimitStateStep)
            If ctrl.Checked Then
                ' For each checked pair the result file is recreated first, then the PM check and
                ' the shear check run for the same analysis and step, in that order.
                sso.DeleteAndCreateNewCSV(_model, als.AUStatic, als.nStepDemand)
                sso.RunInPlanePMCheking(_model, als.AUStatic, als.nStepDemand)
                sso.RunInPlaneShearChecking(_model, als.AUStatic, als.nStepDemand)
            End If
        Next
        pbarCount += 1

        sso = Nothing

    End Sub

    ''' <summary>
    ''' Deletes the result files of every listed pair, checked or not, so after Clear both grids
    ''' reload empty.
    ''' </summary>
    Private Sub Delete()

        Dim sso As New StressCheckerOperations

        For Each ctrl As Windows.Forms.CheckBox In checkBoxPanel.Controls
            Dim als As AnalysisLimitStateStep = DirectCast(ctrl.Tag, AnalysisLimitStateStep)
            sso.DeleteCSV(_model, als.AUStatic, als.nStepDemand)
        Next

        sso = Nothing

    End Sub


    ''' <summary>
    ''' Item 0 of ComboBox1 is the dictionary entry used as the all-analyses choice. Only executed
    ''' or incomplete analyses follow it, so every index above 0 holds an AUStatic. Setting
    ''' SelectedIndex to 0 raises SelectedIndexChanged, which builds ComboBox2 for the all-analyses
    ''' case.
    ''' </summary>
    Private Sub frmInPlaneStressChecker2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ComboBox1.Items.Clear()
        ComboBox1.Items.Add(Language.GetFromDictionary("frmChecks", "frmChecks_Msg001"))
        ComboBox1.SelectedIndex = 0
        For Each aus As AUStatic In _model.Elements.AUStatics
            If (aus.CurrentState = Analysis.anExec) Or (aus.CurrentState = Analysis.anIncomplete) Then
                ComboBox1.Items.Add(aus)
            End If
        Next aus

        ' Boxes are created before the grids load, because ListViewCheckerContents finds its
        ' result files through the boxes' tags.
        PopulateCheckBoxes()
        ListViewCheckerContents()

    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click

        ' Confirmation is asked only when a grid shows something; with both grids empty the files
        ' are deleted without asking.
        If DataGridViewLst.RowCount > 0 OrElse DataGridViewShr.RowCount > 0 Then
            If ThemeManagementUI.ShowMessage.ShowMsg("Vuoi cancellare tutte le verifiche eseguite?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "3DMacro") = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        Delete()
        ListViewCheckerContents()

    End Sub

    Private Sub ListViewCheckerContents()

        DataGridViewLst.Rows.Clear()
        DataGridViewShr.Rows.Clear()

        ' Running minimum safety factors across all rows. They start at positive infinity so the
        ' first Min takes the row's own value, and they are displayed only when the matching grid
        ' has rows.
        Dim mincs As Single = Single.PositiveInfinity
        Dim minshear As Single = Single.PositiveInfinity

        Dim sso As New StressCheckerOperations
        For Each ctrl As Windows.Forms.CheckBox In checkBoxPanel.Controls
            Dim als As AnalysisLimitStateStep = DirectCast(ctrl.Tag, AnalysisLimitStateStep)
            ' NewAnalysis sets fileNamePM and fileNameShearChecker for this analysis and step; a
            ' missing file simply adds no rows.
            sso.NewAnalysis(_model, als.AUStatic, als.nStepDemand)
            If System.IO.File.Exists(sso.fileNamePM) Then
                Dim i As Integer = 0
                Using sr As IO.StreamReader = New IO.StreamReader(sso.fileNamePM)
                    Dim nrec As Integer = System.IO.File.ReadAllLines(sso.fileNamePM).Length
                    ProgressBar1.Visible = True
                    ProgressBar1.Minimum = 0
                    ProgressBar1.Maximum = nrec

                    While i < nrec
                        Dim data As String = sr.ReadLine()
                        If i > 0 Then
                            Dim isc As New InPlaneStressChecker
                            isc.GetParamsPMFromFile(_model, data)
                            mincs = Min(mincs, isc.CS)

                            Dim row() As String = isc.GetParamsPM(_model)
                            Dim index As Integer = DataGridViewLst.Rows.Add(row)
                            DataGridViewLst.Rows.Item(index).Tag = isc
                            ' Rows with CS at or below 1 are drawn in red: CS 0.85 and 1.0 turn
                            ' red, while CS 1.2 keeps the default colour.
                            If isc.CS <= 1 Then DataGridViewLst.Rows.Item(index).DefaultCellStyle.ForeColor = Color.Red

                            ProgressBar1.Value = i
                        End If
                        i += 1
                    End While
                End Using
            End If
            DataGridViewLst.ClearSelection()

            If System.IO.File.Exists(sso.fileNameShearChecker) Then
                Dim i As Integer = 0
                Using sr As IO.StreamReader = New IO.StreamReader(sso.fileNameShearChecker)
                    Dim nrec As Integer = System.IO.File.ReadAllLines(sso.fileNameShearChecker).Length
                    ProgressBar1.Visible = True
                    ProgressBar1.Minimum = 0
                    ProgressBar1.Maximum = nrec

                    While i < nrec
                        Dim data As String = sr.ReadLine()
                        If i > 0 Then
                            Dim isc As New InPlaneStressChecker
                            isc.GetParamsShearFromFile(_model, data)
                            minshear = Min(minshear, isc.CS)

                            Dim row() As String = isc.GetParamsShear(_model)
                            Dim index As Integer = DataGridViewShr.Rows.Add(row)
                            DataGridViewShr.Rows.Item(index).Tag = isc
                            If isc.CS <= 1 Then DataGridViewShr.Rows.Item(index).DefaultCellStyle.ForeColor = Color.Red

                            ProgressBar1.Value = i
                        End If
                        i += 1
                    End While
                End Using
            End If
            DataGridViewShr.ClearSelection()
        Next

        ' With PM rows the label shows the tab caption and the lowest CS. With no rows and no
        ' check boxes at all it shows a dictionary hint instead; otherwise it is hidden.
        If DataGridViewLst.Rows.Count > 0 Then
            lblVP.Visible = True
            lblVP.Text = TabPage1.Text & " CS = " & InPlaneStressChecker.GetString(mincs)
        Else
            lblVP.Visible = False
            If checkBoxPanel.Controls.Count = 0 Then
                lblVP.Text = Language.GetFromDictionary("frmInPlaneStressChecker2", "lblVP", "Text", "Controls")
                lblVP.Visible = True
            End If
        End If
        If DataGridViewShr.Rows.Count > 0 Then
            lblVT.Visible = True
            lblVT.Text = TabPage2.Text & " CS = " & InPlaneStressChecker.GetString(minshear)
        Else
            lblVT.Visible = False
        End If

        ProgressBar1.Visible = False

    End Sub

    ''' <summary>
    ''' Restores the saved list of pairs. When the saved CSV yields no entries, it is regenerated
    ''' from the model and read again. Every new box starts checked, is sized to the panel width
    ''' minus 10, and carries its pair in Tag.
    ''' </summary>
    Private Sub PopulateCheckBoxes()

        Dim als_list As List(Of AnalysisLimitStateStep) = ReadAnalysesCSV()
        If als_list.Count = 0 Then
            WriteAnalysesCSV()
            als_list = ReadAnalysesCSV()
        End If
        For Each als As AnalysisLimitStateStep In als_list
            Dim cbox As New Windows.Forms.CheckBox
            cbox.Text = als.AUStatic.Name & " (Step: " & als.nStepDemand.ToString & ")"
            cbox.Tag = als
            cbox.Width = (checkBoxPanel.Width - 10)
            cbox.Checked = True
            AddHandler cbox.CheckedChanged, AddressOf CheckBox_Checked
            checkBoxPanel.Controls.Add(cbox)
        Next

    End Sub

    ''' <summary>
    ''' Rewrites the analyses CSV from the model. Only analyses where IsStaticSLUSLE holds and whose
    ''' state is anExec are listed; incomplete ones are left out, unlike in ComboBox1. Non-seismic
    ''' analyses, and other analyses without limit states, contribute their final step
    ''' ForceAnalysis.nStep. The remaining analyses contribute one entry per limit state.
    ''' </summary>
    Private Sub WriteAnalysesCSV()

        Dim sso As New StressCheckerOperations
        sso.DeleteAndCreateNewAnalysisCSV(_model)

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = _model.Elements.AUStatics.Count
        Dim count As Integer = 1

        For Each aus As AUStatic In _model.Elements.AUStatics
            If aus.IsStaticSLUSLE AndAlso (aus.CurrentState = Analysis.anExec) Then
                If aus.AUAnalysisType = Analysis.AUAnalysisTypeEnum.NotSeismic Then
                    sso.Write_AnalysisLimitStateStep_on_AnalysisCSV(New AnalysisLimitStateStep(aus.ForceAnalysis.nStep, aus))
                ElseIf aus.LimitStates.Count = 0 Then
                    Dim cbox As New Windows.Forms.CheckBox
                    sso.Write_AnalysisLimitStateStep_on_AnalysisCSV(New AnalysisLimitStateStep(aus.ForceAnalysis.nStep, aus))
                Else
                    For Each als As AnalysisLimitStateStep In aus.LimitStates
                        Dim step1 As Integer = 0
                        ' A negative demand step falls back to the capacity step. For example,
                        ' demand 25 with capacity 40 writes step 25, while demand -1 writes step
                        ' 40.
                        If als.nStepDemand < 0 Then
                            step1 = als.nStepCapacity
                        Else
                            step1 = als.nStepDemand
                        End If
                        sso.Write_AnalysisLimitStateStep_on_AnalysisCSV(New AnalysisLimitStateStep(step1, aus))
                    Next
                End If
            End If

            ProgressBar1.Visible = True
            ProgressBar1.Value = count
            count += 1

        Next

        sso = Nothing

    End Sub

    ''' <summary>
    ''' Rewrites the analyses CSV from the panel's current boxes in display order, so the saved list
    ''' mirrors the UI after each add or delete. The progress bar is then reset and hidden.
    ''' </summary>
    Private Sub WriteCurrentAnalysesCSV()

        Dim sso As New StressCheckerOperations
        sso.DeleteAndCreateNewAnalysisCSV(_model)

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = checkBoxPanel.Controls.Count
        Dim count As Integer = 1

        For i As Integer = 0 To checkBoxPanel.Controls.Count - 1
            Dim als As AnalysisLimitStateStep = DirectCast(DirectCast(checkBoxPanel.Controls.Item(i), System.Windows.Forms.CheckBox).Tag, AnalysisLimitStateStep)
            sso.Write_AnalysisLimitStateStep_on_AnalysisCSV(als)
            ProgressBar1.Visible = True
            ProgressBar1.Value = count
            count += 1
        Next

        sso = Nothing
        ProgressBar1.Value = 0
        ProgressBar1.Visible = False

    End Sub

    ''' <summary>
    ''' Thin wrapper so PopulateCheckBoxes can read the saved list, and read it again after
    ''' regenerating it.
    ''' </summary>
    Private Function ReadAnalysesCSV() As List(Of AnalysisLimitStateStep)

        Dim sso As New StressCheckerOperations

        Return sso.ReadAnalysesCSV(_model)

    End Function

    Private Sub CheckBox_Checked(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim checked As Boolean = TryCast(sender, System.Windows.Forms.CheckBox).Checked
    End Sub

    Private Sub ToolStripButtonShowSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonShowSelected.Click
        ShowInMainForm(DataGridViewLst)
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton2ShowSelected.Click
        ShowInMainForm(DataGridViewShr)
    End Sub

    ''' <summary>
    ''' Needs exactly one selected row whose Tag is an InPlaneStressChecker; otherwise a dictionary
    ''' message is shown and nothing changes. The analysis is looked up by the checker's stored
    ''' name, and if no analysis matches, the method ends without a message.
    ''' </summary>
    Private Sub ShowInMainForm(ByVal lw As DataGridView)

        If lw.SelectedRows.Count = 0 Then
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmChecks_needselection", MsgBoxStyle.Exclamation, "3DMacro")
            Return
        End If

        If lw.SelectedRows.Count > 1 Then
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmChecks_needonlyoneselection", MsgBoxStyle.Exclamation, "3DMacro")
            Return
        End If


        Dim cs As InPlaneStressChecker = Nothing
        If TypeOf lw.SelectedRows(0).Tag Is InPlaneStressChecker Then
            cs = DirectCast(lw.SelectedRows(0).Tag, InPlaneStressChecker)
        End If
        If cs Is Nothing Then
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmChecks_invalidselection", MsgBoxStyle.Exclamation, "3DMacro")
            Return
        End If


        Dim iaus As Integer = _model.Elements.AUStatics.FindByName(cs.AnalysisName)
        If (iaus > -1) Then
            Dim aus As AUStatic = _model.Elements.AUStatics.AUStaticCollection(iaus)
            ' Queues a SetAnalysis order for the main window with the analysis and the checker's
            ' step. DoEvents then lets pending messages run before the selection is changed.
            _model.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.SetAnalysis, New Object() {aus, cs._Step})

            Application.DoEvents()

            Dim el As Element = cs.Element
            If el IsNot Nothing Then
                ' A panel is selected on its own. An interface is shown through its two adjoining
                ' elements: the first replaces the selection and the second is added to it.
                Select Case el.Type

                    Case ElementType.Panel
                        _model.Selector.SelectElement(el, ModelSelector.SelectionModeType.SingleSelection)

                    Case ElementType.[Interface]
                        _model.Selector.SelectElement(DirectCast(el, _Interface).Element(0), ModelSelector.SelectionModeType.SingleSelection)
                        _model.Selector.SelectElement(DirectCast(el, _Interface).Element(1), ModelSelector.SelectionModeType.AddToSelection)

                End Select
            End If
            _model.UI.ViewOnlySelectedWall(False)

            ' Results are shown on the computational model. When that view is off, it is switched
            ' on and the model is regenerated and redrawn.
            If Not _model.ShowComputationalModel Then
                _model.ShowComputationalModel = True
                _model.RigeneraTutto()
                _model.RidisegnaTutto()
            End If

            ' The back-to-form window is owned by the main UI form and leads back here; this form
            ' stays minimized meanwhile.
            Dim frm As New frmBackToForm(_model)
            frm.SetBackForm(Me, Language.GetFromDictionary("frmChecks", "frmChecks_Msg007"), _model.ViewOptions.ShowNodesID)
            Me.WindowState = FormWindowState.Minimized
            frm.Show(_model.UIForm)

        End If

    End Sub

    Private Sub ToolStripButton2ShowNotSatisfied_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2ShowNotSatisfied.Click
        ShowNotSatisfiedInMainForm(DataGridViewShr)
    End Sub

    Private Sub ToolStripButtonShowNotSatisfied_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonShowNotSatisfied.Click
        ShowNotSatisfiedInMainForm(DataGridViewLst)
    End Sub

    ''' <summary>
    ''' Shows every row with CS below 1 in the main window. All walls are made visible and the
    ''' selection is cleared first, then failing panels or the neighbours of failing interfaces are
    ''' selected.
    ''' </summary>
    Private Sub ShowNotSatisfiedInMainForm(ByVal lw As DataGridView)

        Dim cbs As InPlaneStressChecker = Nothing

        'Visualizzazione delle verifiche non soddisfatte: tutti gli elementi visibili, non selezionati, quelli non soddisfatti hanno pannello selezionato
        _model.UI.ViewAllWalls()
        _model.Selector.UnselectAll()

        Dim viewPM As Boolean = True

        ' viewPM is taken from the first row only. It is True when that row's element is not a
        ' panel, and an empty grid or an untagged first row keeps True.
        If lw.Rows.Count > 0 AndAlso lw.Rows.Item(0).Tag IsNot Nothing Then
            viewPM = DirectCast(lw.Rows.Item(0).Tag, InPlaneStressChecker).Element.Type <> ElementType.Panel

        End If

        For Each row As DataGridViewRow In lw.Rows
            If row.Tag IsNot Nothing Then
                ' cbs ends up holding the checker of the last tagged row scanned, whether or not
                ' that row failed. It is the checker used below when a single failure is reported.
                cbs = DirectCast(row.Tag, InPlaneStressChecker)
                If cbs.CS < 1 Then
                    Dim el As Element = cbs.Element
                    If el IsNot Nothing Then
                        Select Case el.Type
                            Case ElementType.Panel
                                _model.Selector.SelectElement(el, ModelSelector.SelectionModeType.SingleSelection)
                            Case ElementType.[Interface]
                                _model.Selector.SelectElement(DirectCast(el, _Interface).Element(0), ModelSelector.SelectionModeType.AddToSelection)
                                _model.Selector.SelectElement(DirectCast(el, _Interface).Element(1), ModelSelector.SelectionModeType.AddToSelection)
                        End Select
                    End If
                End If
            End If
        Next

        If Not _model.ShowComputationalModel Then
            _model.ShowComputationalModel = True
            _model.RigeneraTutto()
            _model.RidisegnaTutto()
        End If

        ' The count comes from the selector, so one failing interface normally contributes two
        ' selected elements.
        Dim count As Integer = _model.Selector.MultipleSelection.Count

        Dim msg As String

        ' Three outcomes follow. With nothing selected, a message is shown and the form stays
        ' open. One panel, or two elements when viewPM holds, sets the analysis and reports a
        ' single failure. Any other count reports how many items were selected, e.g. three failing
        ' interfaces with distinct neighbours give 6.
        If count = 0 Then
            If viewPM Then
                msg = Language.GetFromDictionary("frmInPlaneStressChecker2", "AllElements", "Text", "Messages") & Language.GetFromDictionary("frmInPlaneStressChecker2", "CheckSatisfied", "Text", "Messages")
            Else
                msg = Language.GetFromDictionary("frmInPlaneStressChecker2", "AllPanels", "Text", "Messages") & Language.GetFromDictionary("frmInPlaneStressChecker2", "CheckSatisfied", "Text", "Messages")
            End If
            ThemeManagementUI.ShowMessage.ShowMsg(msg, MsgBoxStyle.Information, "3DMacro")
            Return

        ElseIf (count = 2 And viewPM) Or count = 1 Then

            If cbs IsNot Nothing Then
                Dim iaus As Integer = _model.Elements.AUStatics.FindByName(cbs.AnalysisName)
                ' If the analysis name is not found, the method returns before the back-to-form
                ' window is shown.
                If (iaus > -1) Then
                    Dim aus As AUStatic = _model.Elements.AUStatics.AUStaticCollection(iaus)
                    _model.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.SetAnalysis, New Object() {aus, cbs._Step})
                Else
                    Return
                End If
            End If
            _model.UI.ViewOnlySelectedWall(False)
            If viewPM Then
                msg = "Una coppia di elementi non soddisfa la verifica ed è stata selezionata"
            Else
                msg = "Un pannello non soddisfa la verifica ed è stato selezionato"
            End If

            ThemeManagementUI.ShowMessage.MessageBox(msg & " nella finestra principale.", "3DMacro", MessageBoxButtons.OK)
            _model.UI.ViewOnlySelectedWall(False)

        Else
            If viewPM Then
                msg = " elementi"
            Else
                msg = " pannelli"
            End If
            ' Str puts a leading space before positive numbers, which Trim removes before the
            ' count is joined to the text.
            ThemeManagementUI.ShowMessage.MessageBox(Trim(Str(count)) & msg & " non soddisfano la verifica e sono stati selezionati nella finestra principale.", "3DMacro", MessageBoxButtons.OK)

        End If

        Dim frm As New frmBackToForm(_model)
        frm.SetBackForm(Me, Language.GetFromDictionary("frmChecks", "frmChecks_Msg006"), _model.ViewOptions.ShowNodesID)
        Me.WindowState = FormWindowState.Minimized
        frm.Show(_model.UIForm)

    End Sub

    ''' <summary>
    ''' Custom ordering applies only to column index 7; other columns keep the grid's default
    ''' comparison. If the second cell holds "∞", the first cell sorts before it. Otherwise both
    ''' cells are converted to Decimal and compared, with equal values giving 1. If a cell cannot be
    ''' converted, the exception is swallowed and Handled stays False, so the default comparison
    ''' applies.
    ''' </summary>
    Private Sub DataGridViewLst_SortCompare(sender As Object, e As DataGridViewSortCompareEventArgs) Handles DataGridViewLst.SortCompare

        If e.Column.Index = 7 Then
            If e.CellValue2 = "∞" Then
                e.SortResult = -1
                e.Handled = True
            Else
                Try
                    Dim d1 As Decimal = e.CellValue1
                    Dim d2 As Decimal = e.CellValue2
                    e.SortResult = If(d1 < d2, -1, 1)
                    e.Handled = True
                Catch ex As Exception

                End Try
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same ordering as DataGridViewLst_SortCompare, applied to column index 9 of the shear grid.
    ''' </summary>
    Private Sub DataGridViewShr_SortCompare(sender As Object, e As DataGridViewSortCompareEventArgs) Handles DataGridViewShr.SortCompare

        If e.Column.Index = 9 Then
            If e.CellValue2 = "∞" Then
                e.SortResult = -1
                e.Handled = True
            Else
                Try
                    Dim d1 As Decimal = e.CellValue1
                    Dim d2 As Decimal = e.CellValue2
                    e.SortResult = If(d1 < d2, -1, 1)
                    e.Handled = True
                Catch ex As Exception

                End Try
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sets every listed box to this box's state. The same state is also given to boxes created
    ''' later by AddCheckBox.
    ''' </summary>
    Private Sub ChkBoxAll_CheckedChanged(sender As Object, e As EventArgs) Handles ChkBoxAll.CheckedChanged
        If ChkBoxAll.Checked Then
            For Each ctrl As Windows.Forms.CheckBox In checkBoxPanel.Controls
                ctrl.Checked = True
            Next
        Else
            For Each ctrl As Windows.Forms.CheckBox In checkBoxPanel.Controls
                ctrl.Checked = False
            Next
        End If
    End Sub

    Private Sub btnClose_Click_1(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' With item 0 (all analyses) chosen, the loop covers every analysis in ComboBox1 from index 1
    ''' to the last; otherwise it runs once for the selected analysis. For example, four combo items
    ''' with index 0 selected give i = 1 to 3.
    ''' </summary>
    Private Sub btnAggiungi_Click(sender As Object, e As EventArgs) Handles btnAggiungi.Click

        Dim lastIndex As Integer = 1
        If ComboBox1.SelectedIndex = 0 Then
            lastIndex = ComboBox1.Items.Count - 1
        End If
        Dim lstep As Integer
        Dim aus As AUStatic
        For i As Integer = 1 To lastIndex

            If ComboBox1.SelectedIndex = 0 Then
                aus = ComboBox1.Items.Item(i)
            Else
                aus = ComboBox1.SelectedItem
            End If

            ' ComboBox2 index 0 means all limit states, so each limit state of the analysis gets
            ' its own box. An analysis without limit states gets one box at its total step count.
            If ComboBox2.SelectedIndex = 0 Then
                If aus.LimitStates IsNot Nothing AndAlso aus.LimitStates.Count > 0 Then
                    For Each als As AnalysisLimitStateStep In aus.LimitStates
                        ' The capacity step is used when the demand step is negative; otherwise
                        ' the smaller of the two is used. For example, capacity 40 with demand 25
                        ' gives 25, and demand -1 gives 40.
                        If als.LimitState.nStepDemand < 0 Then
                            lstep = als.LimitState.nStepCapacity
                        Else
                            lstep = Math.Min(als.LimitState.nStepCapacity, als.LimitState.nStepDemand)
                        End If
                        AddCheckBox(aus, lstep, " " & als.LimitState.LSD.ToString)
                    Next
                Else
                    AddCheckBox(aus, aus.GetTotalSteps, "")
                End If
            Else
                ' A specific ComboBox2 entry adds only the first limit state that matches it,
                ' either as the same AnalysisLimitStateStep object or through its definition, and
                ' then leaves the loop. With ComboBox2 cleared (index -1), every limit state is
                ' added under its own name.
                Dim lsdStr As String = ""
                If ComboBox2.SelectedIndex > 0 Then
                    lsdStr = ComboBox2.SelectedItem.ToString
                End If
                If aus.LimitStates IsNot Nothing AndAlso aus.LimitStates.Count > 0 Then
                    For Each als As AnalysisLimitStateStep In aus.LimitStates
                        If ComboBox2.SelectedIndex > 0 Then
                            ' With "all analyses" selected the combo holds limit-state
                            ' definitions, otherwise the analysis's own limit-state steps.
                            If Not als Is ComboBox2.SelectedItem AndAlso Not als.LimitState.LSD Is ComboBox2.SelectedItem Then Continue For
                            If als.LimitState.nStepDemand < 0 Then
                                lstep = als.LimitState.nStepCapacity
                            Else
                                lstep = Math.Min(als.LimitState.nStepCapacity, als.LimitState.nStepDemand)
                            End If
                            AddCheckBox(aus, lstep, " " & lsdStr)
                            Exit For
                        Else
                            If als.LimitState.nStepDemand < 0 Then
                                lstep = als.LimitState.nStepCapacity
                            Else
                                lstep = Math.Min(als.LimitState.nStepCapacity, als.LimitState.nStepDemand)
                            End If
                            AddCheckBox(aus, lstep, " " & als.LimitState.Name)
                        End If
                    Next
                Else
                    AddCheckBox(aus, aus.GetTotalSteps, "")
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' Creates a box for the analysis and step, checked or not as ChkBoxAll is. It is added only
    ''' when no existing box has the same text, so two pairs with equal name, label and step count
    ''' as duplicates even if their tags differ. Each accepted box makes the analyses CSV get
    ''' rewritten.
    ''' </summary>
    Private Sub AddCheckBox(aus As AUStatic, LSstep As Integer, lsd As String)
        Dim als As New AnalysisLimitStateStep(LSstep, aus)
        Dim cbox As New CheckBox
        cbox.Text = als.AUStatic.Name & lsd & " (Step: " & LSstep.ToString & ")"
        cbox.Tag = als
        cbox.Width = (checkBoxPanel.Width - 10)
        cbox.Checked = ChkBoxAll.Checked
        Dim addcbox As Boolean = True
        For Each ctrl As Windows.Forms.CheckBox In checkBoxPanel.Controls
            If ctrl.Text = cbox.Text Then
                addcbox = False
                Exit For
            End If
        Next
        If addcbox Then
            AddHandler cbox.CheckedChanged, AddressOf CheckBox_Checked
            checkBoxPanel.Controls.Add(cbox)
            WriteCurrentAnalysesCSV()
        End If
    End Sub

    ''' <summary>
    ''' Removes every checked box after confirmation. The panel is walked backwards so that removing
    ''' one control does not shift the indices still to be visited, and the analyses CSV is
    ''' rewritten afterwards. With no box checked, nothing is asked.
    ''' </summary>
    Private Sub btnElimina_Click(sender As Object, e As EventArgs) Handles btnElimina.Click
        Dim actDelete As Boolean = False
        For Each cbox As CheckBox In checkBoxPanel.Controls
            If cbox.Checked Then
                actDelete = True
                Exit For
            End If
        Next
        If actDelete Then
            If ShowMessage.ShowMsg(Language.GetFromDictionary("frmInPlaneStressChecker2", "DeleteAnalyses"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "3DMacro") = MsgBoxResult.Yes Then
                For i As Integer = checkBoxPanel.Controls.Count - 1 To 0 Step -1
                    Dim cbox As CheckBox = checkBoxPanel.Controls(i)
                    If cbox.Checked Then
                        checkBoxPanel.Controls.Remove(cbox)
                    End If
                Next
                WriteCurrentAnalysesCSV()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds ComboBox2 whenever the analysis choice changes; item 0 is a dictionary placeholder.
    ''' With all analyses chosen, the other items are the current regulation's limit-state
    ''' definitions used by at least one non-seismic executed or incomplete analysis. Otherwise they
    ''' are the chosen analysis's own limit states. When only the placeholder is left, the list is
    ''' cleared and then hidden or disabled.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged

        ComboBox2.Items.Clear()
        ComboBox2.Items.Add(Language.GetFromDictionary("frmChecks", "frmChecks_Msg004"))
        If ComboBox1.SelectedIndex = 0 Then
            Label4.Visible = True
            ComboBox2.Visible = True
            ComboBox2.Enabled = True
            For Each lsd As LimitStateDefinition In _model.Regulations.RegulationCollection(_model.CurrentRegulation).LimitStateDefinitions
                Dim found As Boolean = False
                For Each aus As AUStatic In _model.Elements.AUStatics
                    If aus.AUAnalysisType = Analysis.AUAnalysisTypeEnum.NotSeismic AndAlso (aus.CurrentState = Analysis.anExec Or aus.CurrentState = Analysis.anIncomplete) Then
                        If aus.LimitStates IsNot Nothing Then
                            For Each als As AnalysisLimitStateStep In aus.LimitStates
                                If als.LimitState.LSD Is lsd Then
                                    ComboBox2.Items.Add(lsd)
                                    found = True
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                    ' found ends the scan over analyses once this definition has been added, so
                    ' each definition appears at most once.
                    If found Then Exit For
                Next
            Next
            If ComboBox2.Items.Count > 1 Then
                ComboBox2.SelectedIndex = 0
            Else
                ComboBox2.Items.Clear()
                Label4.Visible = False
                ComboBox2.Visible = False
            End If
            Return
        Else
            If DirectCast(ComboBox1.SelectedItem, AUStatic).LimitStates Is Nothing Then
                ComboBox2.Items.Clear()
                ComboBox2.Visible = False
            Else
                ComboBox2.Visible = True
                ComboBox2.Enabled = True
                For Each als As AnalysisLimitStateStep In DirectCast(ComboBox1.SelectedItem, AUStatic).LimitStates
                    ComboBox2.Items.Add(als)
                Next
                If ComboBox2.Items.Count > 1 Then
                    ComboBox2.SelectedIndex = 0
                Else
                    ComboBox2.Items.Clear()
                    ComboBox2.Enabled = False
                End If
                If ComboBox2.SelectedIndex < 0 AndAlso ComboBox2.Items.Count > 0 Then
                    ComboBox2.SelectedIndex = 0
                End If
            End If
        End If
        Label4.Visible = ComboBox2.Visible

    End Sub

    ''' <summary>
    ''' Relabels the shared graph for the active tab, N-M for the PM tab and N-V for shear. It then
    ''' selects the first row, which raises SelectionChanged and redraws the graph for that row.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedIndex = 0 Then
            CGraphCoulomb.Prepare(Color.White, "N [" & DimensionForce.UnitText(_model.CurrentUnits) & "]", "M [" & DimensionMoment.UnitText(_model.CurrentUnits) & "]")
            If DataGridViewLst.RowCount > 0 Then
                DataGridViewLst.ClearSelection()
                DataGridViewLst.Rows.Item(0).Selected = True
            End If
        Else
            CGraphCoulomb.Prepare(Color.White, "N [" & DimensionForce.UnitText(_model.CurrentUnits) & "]", "V [" & DimensionForce.UnitText(_model.CurrentUnits) & "]")
            If DataGridViewShr.RowCount > 0 Then
                DataGridViewShr.ClearSelection()
                DataGridViewShr.Rows.Item(0).Selected = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Redraws only for a single selected row. The analysis is found by name and may be Nothing, in
    ''' which case UpdateCurrentSpringGraph draws nothing.
    ''' </summary>
    Private Sub DataGridViewShr_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridViewShr.SelectionChanged
        If (DataGridViewShr.SelectedRows.Count <> 0) AndAlso (DataGridViewShr.SelectedRows.Count <= 1) Then
            Dim selecteditem As InPlaneStressChecker = DirectCast(DataGridViewShr.SelectedRows.Item(0).Tag, InPlaneStressChecker)
            If selecteditem IsNot Nothing Then
                UpdateCurrentSpringGraph(selecteditem.Element, selecteditem._Step, _model.Elements.AUStatics.Find(selecteditem.AnalysisName))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Plots a panel's shear domain at a given step. GetPanelSpringsResponse is called for the
    ''' element's wall and step before SpringResponse0 is read. Only a panel whose response is a
    ''' SpringResponseCoulomb is drawn; anything else clears the graph. n is the zero-based index
    ''' for CurrentStep and places the marker.
    ''' </summary>
    Private Sub UpdateCurrentSpringGraph(elem As WallElement, CurrentStep As Integer, aus As AUStatic)

        If aus IsNot Nothing Then

            Dim n As Integer = CurrentStep - 1

            'updating spring graph
            Dim elemSprResponse As SpringResponse = Nothing
            Call _3DOutFile.GetPanelSpringsResponse(aus.ForceAnalysis, Nothing, Nothing, Nothing, Nothing, True, CurrentStep, elem.Wall)
            If elem.Type = ElementType.Panel Then elemSprResponse = elem.GetAsPanel.SpringResponse0

            If elemSprResponse IsNot Nothing AndAlso TypeOf elemSprResponse Is SpringResponseCoulomb Then

                Dim N_forShear As NumericList = Nothing
                elemSprResponse.Strength.CopyDataToAnotherDataList(N_forShear, _model.CurrentUnits.ConvertFromBase(1, DimensionForce))

                CGraphCoulomb.Clear()
                CGraphCoulomb.Name = "Dominio V-N"

                Dim pnl = elem.GetAsPanel

                Dim mp As MasonryMaterial = pnl.GetMasonryMaterial
                Dim sprCoulomb As SpringResponseCoulomb = DirectCast(elemSprResponse, SpringResponseCoulomb)
                ' The black capacity curve scales the converted strength by 2·cos(atan(H/B)). For
                ' example, H = B gives 45°, cos ≈ 0.707 and a factor of about 1.414. The cosine is
                ' also stored on the panel as CosA.
                Dim angle As Single = System.Math.Atan(pnl.H / pnl.B)
                pnl.CosA = System.Math.Cos(angle)
                Dim tresca_shearstr_capacity As NumericList = Nothing

                N_forShear.CopyDataToAnotherDataList(tresca_shearstr_capacity, 1)
                tresca_shearstr_capacity.Multiply(2 * pnl.CosA)
                Dim nsh As NumericList = Nothing
                sprCoulomb.N.CopyDataToAnotherDataList(nsh, _model.CurrentUnits.ConvertFromBase(1, DimensionForce))
                Dim sh As NumericList = Nothing
                Dim nn As NumericList = Nothing
                ' The backbone curve spans N from the response minimum to 1.5 times its maximum.
                ' Both output lists come back in base units and are converted with the force
                ' factor before plotting.
                mp.GetShearBackboneCurve(sh, nn, sprCoulomb.N.Min, sprCoulomb.N.Max * 1.5, pnl, False)
                sh.Multiply(_model.CurrentUnits.ConvertFromBase(1, DimensionForce))

                nn.Multiply(_model.CurrentUnits.ConvertFromBase(1, DimensionForce))

                ' The backbone label follows the material's criterion: value 0 shows Mohr-Coulomb,
                ' and any other value shows Turnsek-Cacovic.
                CGraphCoulomb.Add(If(CInt(mp.YieldingCriterion) = 0, "Mohr-Coulomb", "Turnsek-Cacovic"), sh, nn, BaseLyr.cGraph.cGraphColor.Blue, 1, 1, False, "", Nothing, 0, 4, -1, -1, 0, Nothing, "", Nothing, True)
                CGraphCoulomb.Add("", nsh, tresca_shearstr_capacity, BaseLyr.cGraph.cGraphColor.Black, 1, 1, False, "", Nothing, 0, 4, -1, -1, 0, Nothing, "", Nothing, True)

                CGraphCoulomb.SetAutoAxisLimits()

                Dim x_minaxis, x_maxaxis, y_minaxis, y_maxaxis As Single
                CGraphCoulomb.GetAxisLimits(x_minaxis, x_maxaxis, y_minaxis, y_maxaxis)
                ' The marker sits at index n of the response, and a step beyond the stored data
                ' gets no marker. For example, CurrentStep 12 reads index 11 only when nsh holds
                ' at least 12 values.
                If n < nsh.NumOfData Then
                    CGraphCoulomb.AddMarker("[" & nsh.Data(n).ToString & ", " & tresca_shearstr_capacity.Data(n).ToString & "]", nsh.Data(n), tresca_shearstr_capacity.Data(n), 10, cGraph.cGraphColor.Black, cGraphMarker.ShapeEnum.FilledCircle, 0, 0, 999, cGraph.cGraphColor.DarkGray, 2)
                End If

                CGraphCoulomb.Refresh()

            Else
                CGraphCoulomb.Clear()

            End If

        End If

    End Sub

    Private Sub DataGridViewLst_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridViewLst.SelectionChanged
        If (DataGridViewLst.SelectedRows.Count <> 0) AndAlso (DataGridViewLst.SelectedRows.Count <= 1) Then
            Dim selecteditem As InPlaneStressChecker = DirectCast(DataGridViewLst.SelectedRows.Item(0).Tag, InPlaneStressChecker)
            If selecteditem IsNot Nothing Then
                CreatePMDominium(selecteditem, _model.Elements.AUStatics.Find(selecteditem.AnalysisName))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws the M-N domain only for interface rows with a known analysis; other rows leave the
    ''' graph as it was. The model response is rebuilt in full mode so CurrentAn can move to the
    ''' checker's step with interface output, and the previous simpleMode flag is then restored.
    ''' </summary>
    Private Sub CreatePMDominium(ch As InPlaneStressChecker, aus As AUStatic)
        Dim W As WallElement
        W = ch.Element
        If TypeOf W Is _Interface AndAlso aus IsNot Nothing Then
            CGraphCoulomb.Clear()

            Dim OPF As New OutParameterFilter
            OPF.IntS = True
            If _model.CurrentAn Is Nothing Then
                _model.CurrentAn = New AnStep(_model)
            End If
            Dim simplemode As Boolean = _model.Response.simpleMode
            _model.Response = Nothing
            _model.Response = New ModelResponse(_model, False)
            _model.Response.simpleMode = False
            _model.CurrentAn.SetTo(aus, ch._Step, OPF, True)
            _model.Response.simpleMode = simplemode

            Dim interf As _Interface = W.GetAsInterface
            Dim ie As Integer = 0
            ' The masonry side of the interface is used: element 0 if it is masonry, otherwise
            ' element 1. If neither is masonry, the method exits with the graph already cleared.
            If Not interf.Element(ie).IsMasonryElement Then
                ie = 1
                If Not interf.Element(ie).IsMasonryElement Then Exit Sub
            End If

            ' 201 points sample the closed-form curve from ComputeNTC18Mu. Its negated copy ntc
            ' draws the mirror image below the N axis.
            Dim nr As Integer = 201

            Dim n1 As NumericList = Nothing
            Dim m1 As NumericList = Nothing
            Dim m2 As NumericList = Nothing
            ' getPMdominium fills n1 and two moment lists, m1 and m2; both are plotted against the
            ' same n1 as separate blue series.
            interf.getPMdominium(DirectCast(interf.Element(ie), FaceElement), n1, m1, m2)


            Dim n, mtc, ntc As NumericList
            n = New NumericList(nr)
            ntc = New NumericList(nr)
            mtc = ComputeNTC18Mu(interf, interf.Element(ie), nr, n)
            For i As Integer = 0 To nr - 1
                ntc.Add(-mtc.NumericList(i))
            Next

            ' Every list is converted from base units before plotting. ntc holds moments, so it
            ' takes the moment factor.
            n1.Multiply(_model.CurrentUnits.ConvertFromBase(1, Me.DimensionForce))
            m1.Multiply(_model.CurrentUnits.ConvertFromBase(1, Me.DimensionMoment))
            m2.Multiply(_model.CurrentUnits.ConvertFromBase(1, Me.DimensionMoment))
            n.Multiply(_model.CurrentUnits.ConvertFromBase(1, Me.DimensionForce))
            mtc.Multiply(_model.CurrentUnits.ConvertFromBase(1, Me.DimensionMoment))
            ntc.Multiply(_model.CurrentUnits.ConvertFromBase(1, Me.DimensionMoment))

            CGraphCoulomb.Name = "Dominio M-N"
            CGraphCoulomb.Add("EP-Model", n1, m1, BaseLyr.cGraph.cGraphColor.Blue, 1, 1, False, "", Nothing, 0, 4, -1, -1, 0, Nothing, "", Nothing, True)
            CGraphCoulomb.Add("", n1, m2, BaseLyr.cGraph.cGraphColor.Blue, 1, 1, False, "", Nothing, 0, 4, -1, -1, 0, Nothing, "", Nothing, True)
            CGraphCoulomb.Add("NTC18", n, mtc, BaseLyr.cGraph.cGraphColor.Green, 1, 1, False, "", Nothing, 0, 4, -1, -1, 0, Nothing, "", Nothing, True)
            CGraphCoulomb.Add("", n, ntc, BaseLyr.cGraph.cGraphColor.Green, 1, 1, False, "", Nothing, 0, 4, -1, -1, 0, Nothing, "", Nothing, True)
            CGraphCoulomb.ShowLegend(True)

            CGraphCoulomb.SetAutoAxisLimits()
            Dim x, y As Single
            ' The marker shows the checker's own Ni and Mi, converted the same way, so it lies on
            ' the same scale as the curves.
            x = _model.CurrentUnits.ConvertFromBase(ch.Ni, Me.DimensionForce)
            y = _model.CurrentUnits.ConvertFromBase(ch.Mi, Me.DimensionMoment)
            CGraphCoulomb.AddMarker("[" & x.ToString & ", " & y.ToString & "]", x, y, 10, BaseLyr.cGraph.cGraphColor.Black, cGraphMarker.ShapeEnum.FilledCircle, 0, 0, 999, cGraph.cGraphColor.DarkGray, 2)
            CGraphCoulomb.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Samples a parabolic moment curve over num points, with num at least 2. x1 runs from 0 to fm
    ''' in equal steps, M = L²·t·x1/2·(1 − x1/fm), and N = x1·L·t. For example, L = 2, t = 0.3, fm =
    ''' 4 and num = 201 give x1 = 2, M = 0.6 and N = 1.2 at i = 100; M is 0 at i = 0 and i = 200. fm
    ''' is read only for panels and bodies.
    ''' </summary>
    Private Function ComputeNTC18Mu(ByVal Interf As _Interface, ByVal p As WallElement, ByVal num As Integer, ByRef N As NumericList) As NumericList

        Dim ris As New NumericList(num)
        N = New NumericList(num)
        Dim L As Single = Interf.GetLength
        Dim t As Single = Interf.GetThickness
        Dim fm As Single
        If p.Type = ElementType.Panel Then
            fm = DirectCast(p.GetAsPanel.Format, MasonryWallTemplate).MasonryMaterial.fm
        ElseIf p.Type = ElementType.Body Then
            fm = DirectCast(p.GetAsBody.Format, MasonryWallTemplate).MasonryMaterial.fm
        End If

        Dim x1 As Single
        Dim m1 As Single
        For i As Integer = 0 To num - 1
            x1 = i * fm / (num - 1)
            m1 = (L ^ 2 * t * x1 / 2) * (1 - x1 / fm)
            ris.Add(m1)
            N.Add(x1 * L * t)
        Next
        Return ris

    End Function

End Class
