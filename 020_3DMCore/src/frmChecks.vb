' Runs shear checks on concrete frames over the steps of static analyses and shows the results in
' four list views: ListView1 and ListView2 for per-frame checkers, ListView3 for envelopes, and
' ListView4 for shear-rupture events. Prepare must run first, because every handler reads the
' model, analysis list and selected frame it stores. A full run or a rerun starts on ChecksThread.
' The worker drives do_checks_for_aus, which stores Checker objects on each frame and updates the
' UI through Invoke-based helpers. UpdateCheckersList then rebuilds the lists from those stored
' checkers. RunProgressiveChecks and RunSeekChecks reuse the same core to find the first step at
' which some frame fails.
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Threading
Imports ThemeManagementUI
Imports BaseLyr
Imports lang3dm

Public Class frmChecks

#Region "Variables"
    ''' <summary>
    ''' Set by Prepare. RunProgressiveChecks and RunSeekChecks replace it with the analysis's own
    ''' model, and seek_all_frames fills it from the analysis when it is still Nothing.
    ''' </summary>
    Public model As Model
    ''' <summary>
    ''' Owner window for the frmBackToForm shown after the failed frames are selected in the 3D
    ''' view.
    ''' </summary>
    Public UIForm As Form
    ''' <summary>
    ''' When CheckBox5 is checked, this frame limits RunChecks and the progressive and seek runs to
    ''' one frame.
    ''' </summary>
    Public SelectedFrame As Frame
    ''' <summary>
    ''' Worker running RunChecks or ReRunChecks. ToolStripButton10 aborts it, and each run's
    ''' ThreadAbortException handler then restores the controls.
    ''' </summary>
    Public ChecksThread As Thread
    ''' <summary>
    ''' Checkers chosen for a rerun by ToolStripButton20. A full run sets it back to Nothing.
    ''' </summary>
    Public ReChecks As CheckerCollection

    Private AUSsFramesCracked As New AUStaticCollection
    ''' <summary>
    ''' Shear-rupture events found by FindFrameCracked. do_checks_for_aus skips the frames named
    ''' here, and AddCrachedFrames turns each one into a ListView4 row.
    ''' </summary>
    Private FramesCrackedEvents As New EventRecordCollection
    ''' <summary>
    ''' Step offset per rupture event, at the same index as FramesCrackedEvents. It is filled with 0
    ''' and added to the step number shown in ListView4.
    ''' </summary>
    Private prevstep() As Integer
    ''' <summary>
    ''' Has indices 0 to 20. InitMsgFromDictionary fills 1 to 20, and the whole array is handed to
    ''' Checker.AddToListView for its row texts.
    ''' </summary>
    Private Checker_Msg00(20) As String

    ''' <summary>
    ''' True makes every check scan all steps from 0 up to the target step and keep the worst ratio;
    ''' False checks only the target step. It mirrors RadioButton1.
    ''' </summary>
    Private progressive As Boolean = True
#End Region

#Region "New"

    ''' <summary>
    ''' InitializeComponent must come first, because both dictionary loaders write into controls it
    ''' creates.
    ''' </summary>
    Public Sub New()
        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        InitMsgFromDictionary()
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        InitDictionary()
    End Sub

    ''' <summary>
    ''' Each caption is looked up by form name and control name. Some controls borrow another
    ''' control's key, so editing that dictionary entry changes both captions.
    ''' </summary>
    Private Sub InitDictionary()
        Button1.Text = Language.GetFromDictionary("frmChecks", "Button1", "Text", "Controls")
        Button2.Text = Language.GetFromDictionary("frmChecks", "Button2", "Text", "Controls")
        CheckBox5.Text = Language.GetFromDictionary("frmChecks", "CheckBox5", "Text", "Controls")
        ColumnHeader1.Text = Language.GetFromDictionary("frmChecks", "ColumnHeader1", "Text", "Controls")
        ColumnHeader10.Text = Language.GetFromDictionary("frmChecks", "ColumnHeader10", "Text", "Controls")
        ColumnHeader11.Text = Language.GetFromDictionary("frmChecks", "ColumnHeader11", "Text", "Controls")
        ColumnHeader12.Text = Language.GetFromDictionary("frmChecks", "ColumnHeader12", "Text", "Controls")
        ColumnHeader13.Text = Language.GetFromDictionary("frmChecks", "ColumnHeader13", "Text", "Controls")
        ColumnHeader14.Text = Language.GetFromDictionary("frmChecks", "ColumnHeader14", "Text", "Controls")
        ColumnHeader15.Text = Language.GetFromDictionary("frmChecks", "ColumnHeader15", "Text", "Controls")
        ' ColumnHeader16 to 19 reuse the keys of ColumnHeader11, 13, 14 and 15.
        ColumnHeader16.Text = Language.GetFromDictionary("frmChecks", "ColumnHeader11", "Text", "Controls")
        ColumnHeader17.Text = Language.GetFromDictionary("frmChecks", "ColumnHeader13", "Text", "Controls")
        ColumnHeader18.Text = Language.GetFromDictionary("frmChecks", "ColumnHeader14", "Text", "Controls")
        ColumnHeader19.Text = Language.GetFromDictionary("frmChecks", "ColumnHeader15", "Text", "Controls")
        ' Uses the same message key as the last ComboBox2 entry, not a control key.
        ColumnHeader20.Text = Language.GetFromDictionary("frmChecks", "frmChecks_Msg005")
        ColumnHeader2.Text = Language.GetFromDictionary("frmChecks", "ColumnHeader2", "Text", "Controls")
        ColumnHeader3.Text = Language.GetFromDictionary("frmChecks", "ColumnHeader3", "Text", "Controls")
        ColumnHeader4.Text = Language.GetFromDictionary("frmChecks", "ColumnHeader4", "Text", "Controls")
        ColumnHeader5.Text = Language.GetFromDictionary("frmChecks", "ColumnHeader5", "Text", "Controls")
        ColumnHeader6.Text = Language.GetFromDictionary("frmChecks", "ColumnHeader6", "Text", "Controls")
        ColumnHeader7.Text = Language.GetFromDictionary("frmChecks", "ColumnHeader7", "Text", "Controls")
        ColumnHeader8.Text = Language.GetFromDictionary("frmChecks", "ColumnHeader8", "Text", "Controls")
        ColumnHeader9.Text = Language.GetFromDictionary("frmChecks", "ColumnHeader9", "Text", "Controls")
        ' ColumnHeader21 and ColumnHeader22 share one key.
        ColumnHeader21.Text = Language.GetFromDictionary("frmChecks", "ColumnHeader22", "Text", "Controls")
        ColumnHeader22.Text = Language.GetFromDictionary("frmChecks", "ColumnHeader22", "Text", "Controls")
        GroupBox1.Text = Language.GetFromDictionary("frmChecks", "GroupBox1", "Text", "Controls")
        GroupBox2.Text = Language.GetFromDictionary("frmChecks", "GroupBox2", "Text", "Controls")
        Label1.Text = Language.GetFromDictionary("frmChecks", "Label1", "Text", "Controls")
        Label10.Text = Language.GetFromDictionary("frmChecks", "Label10", "Text", "Controls")
        Label2.Text = Language.GetFromDictionary("frmChecks", "Label2", "Text", "Controls")
        Label3.Text = Language.GetFromDictionary("frmChecks", "Label3", "Text", "Controls")
        Label4.Text = Language.GetFromDictionary("frmChecks", "Label4", "Text", "Controls")
        Label5.Text = Language.GetFromDictionary("frmChecks", "Label5", "Text", "Controls")
        Label6.Text = Language.GetFromDictionary("frmChecks", "Label6", "Text", "Controls")
        Label7.Text = Language.GetFromDictionary("frmChecks", "Label7", "Text", "Controls")
        Label8.Text = Language.GetFromDictionary("frmChecks", "Label8", "Text", "Controls")
        Label9.Text = Language.GetFromDictionary("frmChecks", "Label9", "Text", "Controls")
        TabPage1.Text = Language.GetFromDictionary("frmChecks", "TabPage1", "Text", "Controls")
        TabPage2.Text = Language.GetFromDictionary("frmChecks", "TabPage2", "Text", "Controls")
        TabPage3.Text = Language.GetFromDictionary("frmChecks", "TabPage3", "Text", "Controls")
        TabPage4.Text = Language.GetFromDictionary("frmChecks", "TabPage4", "Text", "Controls")
        Me.Text = Language.GetFromDictionary("frmChecks", "this", "Text", "Controls")
        ToolStripButton1.Text = Language.GetFromDictionary("frmChecks", "ToolStripButton1", "Text", "Controls")
        ToolStripButton10.Text = Language.GetFromDictionary("frmChecks", "ToolStripButton10", "Text", "Controls")
        ToolStripButton11.Text = Language.GetFromDictionary("frmChecks", "ToolStripButton11", "Text", "Controls")
        ToolStripButton12.Text = Language.GetFromDictionary("frmChecks", "ToolStripButton12", "Text", "Controls")
        ToolStripButton13.Text = Language.GetFromDictionary("frmChecks", "ToolStripButton13", "Text", "Controls")
        ToolStripButton14.Text = Language.GetFromDictionary("frmChecks", "ToolStripButton14", "Text", "Controls")
        ToolStripButton15.Text = Language.GetFromDictionary("frmChecks", "ToolStripButton15", "Text", "Controls")
        ToolStripButton16.Text = Language.GetFromDictionary("frmChecks", "ToolStripButton16", "Text", "Controls")
        ToolStripButton17.Text = Language.GetFromDictionary("frmChecks", "ToolStripButton17", "Text", "Controls")
        ' ToolStripButton27 reuses the caption of ToolStripButton17; both are wired to the same
        ' locate handler.
        ToolStripButton27.Text = Language.GetFromDictionary("frmChecks", "ToolStripButton17", "Text", "Controls")
        ToolStripButton18.Text = Language.GetFromDictionary("frmChecks", "ToolStripButton18", "Text", "Controls")
        ToolStripButton2.Text = Language.GetFromDictionary("frmChecks", "ToolStripButton2", "Text", "Controls")
        ToolStripButton20.Text = Language.GetFromDictionary("frmChecks", "ToolStripButton20", "Text", "Controls")
        ToolStripButton21.Text = Language.GetFromDictionary("frmChecks", "ToolStripButton21", "Text", "Controls")
        ToolStripButton23.Text = Language.GetFromDictionary("frmChecks", "ToolStripButton23", "Text", "Controls")
        ToolStripButton24.Text = Language.GetFromDictionary("frmChecks", "ToolStripButton24", "Text", "Controls")
        ToolStripButton3.Text = Language.GetFromDictionary("frmChecks", "ToolStripButton3", "Text", "Controls")
        ToolStripButton4.Text = Language.GetFromDictionary("frmChecks", "ToolStripButton4", "Text", "Controls")
        ToolStripButton5.Text = Language.GetFromDictionary("frmChecks", "ToolStripButton5", "Text", "Controls")
        ToolStripButton6.Text = Language.GetFromDictionary("frmChecks", "ToolStripButton6", "Text", "Controls")
        ToolStripButton7.Text = Language.GetFromDictionary("frmChecks", "ToolStripButton7", "Text", "Controls")
        ToolStripButton8.Text = Language.GetFromDictionary("frmChecks", "ToolStripButton8", "Text", "Controls")
        ToolStripButton9.Text = Language.GetFromDictionary("frmChecks", "ToolStripButton9", "Text", "Controls")
        ToolStripLabel1.Text = Language.GetFromDictionary("frmChecks", "ToolStripLabel1", "Text", "Controls")
        ToolStripLabel2.Text = Language.GetFromDictionary("frmChecks", "ToolStripLabel2", "Text", "Controls")
        ToolStripLabel3.Text = Language.GetFromDictionary("frmChecks", "ToolStripLabel3", "Text", "Controls")
        ToolStripLabel4.Text = Language.GetFromDictionary("frmChecks", "ToolStripLabel4", "Text", "Controls")
        ' ToolStripButton25 and 26 borrow the captions of ToolStripButton6 and 16, whose handlers
        ' they share.
        ToolStripButton25.Text = Language.GetFromDictionary("frmChecks", "ToolStripButton6", "Text", "Controls")
        ToolStripButton26.Text = Language.GetFromDictionary("frmChecks", "ToolStripButton16", "Text", "Controls")
        Label11.Text = Language.GetFromDictionary("frmChecks", "Label11", "Text", "Controls")
        RadioButton1.Text = Language.GetFromDictionary("frmChecks", "RadioButton1", "Text", "Controls")
        RadioButton2.Text = Language.GetFromDictionary("frmChecks", "RadioButton2", "Text", "Controls")
    End Sub
#End Region

#Region "Prepare"
    ''' <summary>
    ''' Stores the model, owner form and optional frame, then fills the analysis combo, loads
    ''' rupture events, builds the result lists and opens the tab that has content. It must be
    ''' called before the form is used.
    ''' </summary>
    Public Sub Prepare(ByVal m As Model, ByVal UIForm_ As Form, ByVal SelectedFrame_ As Frame)
        model = m

        UIForm = UIForm_
        SelectedFrame = SelectedFrame_

        ' The per-wall progress bar and the execution toolstrip stay hidden until
        ' SetControlsForExecution or PrepareProgressBar2 shows them.
        ProgressBar2.Visible = False
        ToolStrip7.Visible = False

        'inserisco nella toolstrip delle immagini per identificare lo stato delle verifiche di resistenza a taglio
        ImageList1.Images.Clear()
        ImageList1.Images.Add(My.Resources.checker_no)
        ImageList1.Images.Add(My.Resources.checker_ok)
        ImageList1.Images.Add(My.Resources.checker_for_cracked)

        'inizializzo la lista delle aus
        If m.Elements.AUStatics IsNot Nothing Then
            ComboBox1.Items.Add(Language.GetFromDictionary("frmChecks", "frmChecks_Msg001"))
            ComboBox1.SelectedIndex = 0

            For Each aus As AUStatic In m.Elements.AUStatics
                If aus.CurrentState = Analysis.anExec Or aus.CurrentState = Analysis.anIncomplete Then
                    ComboBox1.Items.Add(aus)
                End If
            Next
        End If

        ToolStrip6.Visible = True

        ' Must run before UpdateCheckersList, which builds ListView4 from the event collections
        ' filled here.
        FindFrameCracked()

        UpdateCheckersList()

        ' Without a frame, the single-frame option is unchecked and locked, so RunChecks covers
        ' every wall.
        If SelectedFrame_ Is Nothing Then
            Label6.Text = Language.GetFromDictionary("frmChecks", "frmChecks_Msg002")
            Label6.ForeColor = Color.Gray
            CheckBox5.Checked = False
            CheckBox5.Enabled = False
        Else
            Label6.Text = SelectedFrame_.ElementName(False)
            Label6.ForeColor = Color.Black
            CheckBox5.Checked = True
            CheckBox5.Enabled = True
        End If

        ' The details panel ends up expanded, and the button image and text are set to match that
        ' open state.
        SplitContainer1.Panel1Collapsed = True
        ToolStripButton5.Visible = True
        SplitContainer1.Panel1Collapsed = False
        ToolStripButton5.Image = My.Resources.sm_details_open
        ToolStripButton5.Text = Language.GetFromDictionary("frmChecks", "frmChecks_Msg003")

        ' Opens the second tab only when ListView1 is empty and ListView2 has rows; otherwise it
        ' opens the first tab.
        If ListView1.Items.Count = 0 And ListView2.Items.Count > 0 Then
            GotoPage(1)
        Else
            GotoPage(0)
        End If

        ' GetOneOfUs decides whether the progressive-check button and the two
        ' minimum-safety-factor toggles are shown.
        ToolStripButton24.Visible = model.GetOneOfUs()

        ToolStripButton28.Visible = model.GetOneOfUs()
        ToolStripButton29.Visible = model.GetOneOfUs()

        Me.WindowState = FormWindowState.Maximized

        If (ThemeManagementUI.ColorManagement.ApplyCustomTheme) Then
            'Apply the control theme to all child controls of your form
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, True, True)
            Dim theme = ThemeManagementUI.ColorManagement.Theme

            ' Assigning Nothing to a Color property gives Color.Empty, so no colour in the themed
            ' icons is treated as transparent.
            ToolStripButton22.ImageTransparentColor = Nothing
            ToolStripButton22.Image = theme.Close_Icon_16

            ToolStripButton3.ImageTransparentColor = Nothing
            ToolStripButton3.Image = theme.Close_Icon_16

            ToolStripButton1.ImageTransparentColor = Nothing
            ToolStripButton1.Image = theme.Filter_Icon

            ToolStripButton2.ImageTransparentColor = Nothing
            ToolStripButton2.Image = theme.FilterClear_Icon

            ToolStripLabel2.ImageTransparentColor = Nothing
            ToolStripLabel2.Image = theme.Search_Icon_16

            Label11.Image = theme.Alert_Icon_16
        End If

    End Sub
#End Region


#Region "Checks"

    ''' <summary>
    ''' Rebuilds ComboBox2 from the analysis choice. Item 0 is always the "all" string. When all
    ''' analyses are chosen, the list holds the limit-state definitions reached by some analysis.
    ''' When one analysis is chosen, it holds that analysis's limit-state steps followed by a
    ''' trailing manual-step entry.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ComboBox2.Items.Clear()
        ComboBox2.Items.Add(Language.GetFromDictionary("frmChecks", "frmChecks_Msg004"))

        If ComboBox1.SelectedIndex = 0 Then
            ComboBox2.Enabled = True
            ' Each LimitStateDefinition of the current regulation is added once, as soon as any
            ' running or incomplete analysis has a step that uses it. The GoTo skips the remaining
            ' analyses so the definition is not added twice. Example: three definitions, two
            ' analyses both reaching the first one, and nothing reaching the others gives "all"
            ' plus one definition.
            For Each LSD As LimitStateDefinition In model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions
                For Each aus As AUStatic In model.Elements.AUStatics
                    If aus.CurrentState = Analysis.anExec Or aus.CurrentState = Analysis.anIncomplete Then
                        If Not aus.LimitStates Is Nothing Then
                            For Each AS_ As AnalysisLimitStateStep In aus.LimitStates
                                If AS_.LimitState.LSD Is LSD Then
                                    ComboBox2.Items.Add(LSD)
                                    GoTo NxtLSD
                                End If
                            Next
                        End If
                    End If
                Next
NxtLSD:
            Next

            ' If nothing but "all" was added, the combo is emptied and disabled. This branch
            ' returns here, so it never gets the trailing manual-step entry and UpdateStep is not
            ' called.
            If ComboBox2.Items.Count > 1 Then
                ComboBox2.SelectedIndex = 0
            Else
                ComboBox2.Items.Clear()
                ComboBox2.Enabled = False
            End If
            Exit Sub
        Else

            ' The step spinner is limited to 1 through the analysis's total step count.
            NumericUpDown1.Minimum = 1
            NumericUpDown1.Maximum = CType(ComboBox1.SelectedItem, AUStatic).GetTotalSteps()

            ' An analysis without limit states starts at its last step. Its combo is left empty,
            ' so the trailing entry added below becomes its only item.
            If CType(ComboBox1.SelectedItem, AUStatic).LimitStates Is Nothing Then
                NumericUpDown1.Value = NumericUpDown1.Maximum
                ComboBox2.Items.Clear()
                ComboBox2.Enabled = True
            Else
                ComboBox2.Enabled = True
                For Each AS_ As AnalysisLimitStateStep In CType(ComboBox1.SelectedItem, AUStatic).LimitStates
                    ComboBox2.Items.Add(AS_)
                Next
                ' An analysis whose limit-state collection is empty leaves only "all" here, so the
                ' combo is emptied and disabled.
                If ComboBox2.Items.Count > 1 Then
                    ComboBox2.SelectedIndex = 0
                Else
                    ComboBox2.Items.Clear()
                    ComboBox2.Enabled = False
                End If

            End If
        End If

        ' The last entry means "use the step in NumericUpDown1"; RunChecks detects it by its index
        ' being Count - 1. Example: "all", two steps, and this entry make four items, and index 3
        ' selects the manual step.
        ComboBox2.Items.Add(Language.GetFromDictionary("frmChecks", "frmChecks_Msg005"))
        If ComboBox2.SelectedIndex < 0 Then
            ComboBox2.SelectedIndex = 0
        End If

        UpdateStep()
    End Sub

    ''' <summary>
    ''' Shared by ToolStripButton7 and ToolStripButton12.
    ''' </summary>
    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click, ToolStripButton12.Click
        ShowSelectedCheckDetails()
    End Sub

    ''' <summary>
    ''' Opens frmCheckerDetails for the one selected row of the current tab. Rupture rows (tab 3)
    ''' carry an EventRecord; the other tabs carry a Checker.
    ''' </summary>
    Private Sub ShowSelectedCheckDetails()
        Dim lv As ListView
        Select Case (TabControl1.SelectedIndex)
            Case 0
                lv = ListView1
            Case 1
                lv = ListView2
            Case 2
                lv = ListView3
            Case 3
                lv = ListView4
        End Select

        If lv.SelectedItems.Count = 0 Then
            ' Show result
            ShowMessage.CustomBoxMsgs("frmChecks_needselection", MsgBoxStyle.Exclamation, "3DMacro")

        ElseIf lv.SelectedItems.Count > 1 Then
            ' Show result
            ShowMessage.CustomBoxMsgs("frmChecks_needonlyoneselection", MsgBoxStyle.Exclamation, "3DMacro")
        Else
            ' For rupture rows, the event's analysis is found by object identity in the parallel
            ' AUSsFramesCracked list. The row's "step N" text from subitem 4 is passed along.
            If ((TabControl1.SelectedIndex = 3)) Then


                Dim ev As EventRecord = lv.SelectedItems(0).Tag

                If (ev Is Nothing) Then
                    ' Show result
                    ShowMessage.CustomBoxMsgs("frmChecks_invalidselection", MsgBoxStyle.Exclamation, "3DMacro")
                    Exit Sub
                End If


                ' If the same event object appeared more than once, the last matching index would
                ' win.
                Dim AUS As AUStatic
                For I As Integer = 0 To FramesCrackedEvents.Count - 1
                    If (FramesCrackedEvents.EventRecordCollection(I) Is ev) Then
                        AUS = AUSsFramesCracked.AUStaticCollection(I)
                    End If
                Next

                Dim det As New frmCheckerDetails
                det.Prepare(AUS, ev, lv.SelectedItems(0).SubItems.Item(4).Text)
                det.ShowDialog(Me)
            Else

                Dim ch As Checker = lv.SelectedItems(0).Tag

                If (ch Is Nothing) Then
                    ' Show result
                    ShowMessage.CustomBoxMsgs("frmChecks_invalidselection", MsgBoxStyle.Exclamation, "3DMacro")
                    Exit Sub
                End If

                Dim det As New frmCheckerDetails
                ' Checker rows pass the header of their ListView group as the caption for the
                ' details form.
                det.Prepare(ch, lv.SelectedItems(0).Group.Header)
                det.ShowDialog(Me)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Shared by ToolStripButton9 and ToolStripButton18. Shows all walls, clears the selection,
    ''' adds every failing frame from the current list, reports the count and minimizes this form
    ''' behind a frmBackToForm.
    ''' </summary>
    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton9.Click, ToolStripButton18.Click
        model.UI.ViewAllWalls()
        model.Selector.UnselectAll()

        Dim lv As ListView
        ' The envelope tab reads ListView3; every other tab, including tabs 1 and 3, reads
        ' ListView1.
        If TabControl1.SelectedIndex = 2 Then
            lv = ListView3
        Else
            lv = ListView1
        End If
        For Each i As ListViewItem In lv.Items

            If i.Tag IsNot Nothing Then
                Dim ch As Checker = i.Tag

                ' A row fails when check2 is false, or when its frame's Beh is 3 and check3 is
                ' false. OrElse skips the second test once the first already fails.
                If Not ch.check2 OrElse (ch.Frame.Beh = 3 AndAlso Not ch.check3) Then
                    model.Selector.SelectFrame(ch.Frame, ModelSelector.SelectionModeType.AddToSelection)
                End If
            End If
        Next

        ' The selection was cleared above, so this count covers only frames added by the loop.
        Dim n As Integer = model.Selector.MultipleSelection.Count
        If n = 0 Then
            ' Show result
            ShowMessage.CustomBoxMsgs("frmChecks_allok", MsgBoxStyle.Information, "3DMacro")
            Exit Sub
        ElseIf n = 1 Then
            ' Show result
            ShowMessage.CustomBoxMsgs("frmChecks_framefailure", MsgBoxStyle.Information, "3DMacro")
        Else
            ' Show result
            ShowMessage.CustomBoxMsgs("frmChecks_framesfailure", MsgBoxStyle.Information, "3DMacro", n)
        End If

        model.Refresh()

        Dim frm As New frmBackToForm(model)
        frm.SetBackForm(Me, Language.GetFromDictionary("frmChecks", "frmChecks_Msg006"), model.ViewOptions.ShowNodesID)

        Me.WindowState = FormWindowState.Minimized
        frm.Show(UIForm)

    End Sub

    ''' <summary>
    ''' Shared by four locate buttons. Selects the element behind the one selected row, moves the
    ''' view to it, and optionally tells the UI which analysis step to show.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click, ToolStripButton13.Click, ToolStripButton17.Click, ToolStripButton27.Click

        Dim lv As ListView
        Select Case (TabControl1.SelectedIndex)
            Case 0
                lv = ListView1
            Case 1
                lv = ListView2
            Case 2
                lv = ListView3
            Case 3
                lv = ListView4
        End Select

        If lv.SelectedItems.Count = 0 Then
            ' Show result
            ShowMessage.CustomBoxMsgs("frmChecks_needselection", MsgBoxStyle.Exclamation, "3DMacro")

        ElseIf lv.SelectedItems.Count > 1 Then
            ' Show result
            ShowMessage.CustomBoxMsgs("frmChecks_needonlyoneselection", MsgBoxStyle.Exclamation, "3DMacro")
        Else

            Dim tag As Checker = Nothing
            Dim eventTag As EventRecord = Nothing

            ' Any tag that is not a Checker is treated as an EventRecord.
            If TypeOf lv.SelectedItems(0).Tag Is Checker Then
                tag = lv.SelectedItems(0).Tag
            Else
                eventTag = lv.SelectedItems(0).Tag
            End If

            If tag Is Nothing And eventTag Is Nothing Then
                ' Show result
                ShowMessage.CustomBoxMsgs("frmChecks_invalidselection", MsgBoxStyle.Exclamation, "3DMacro")
                Exit Sub
            End If

            Dim frm As Frame = If(tag Is Nothing, eventTag.Element, tag.Frame)

            Dim aus As AUStatic = If(tag Is Nothing, Nothing, tag.Analysis)
            ' Only checker rows carry an analysis. The stored step is zero-based and the UI order
            ' takes step + 1. For F3D frames the direction with the lower safety ratio is chosen.
            ' Example: SafetyRatio2 0.8 at Stp2 4 and SafetyRatio3 1.2 at Stp3 7 give step 5.
            If Not aus Is Nothing Then
                Dim nStp As Integer
                If frm.GetBehaviour() <> FrameTemplate.BehaviourType.F3D Then
                    nStp = tag.Stp2 + 1
                Else
                    nStp = If(tag.SafetyRatio2 < tag.SafetyRatio3, tag.Stp2 + 1, tag.Stp3 + 1)
                End If

                model.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.SetAnalysis, aus, nStp)
            End If

            model.Selector.SelectElement(frm, ModelSelector.SelectionModeType.SingleSelection)

            ' A frame whose reference wall has a positive Id is shown with its wall alone.
            ' Otherwise the camera is reset, floors are hidden, and levels are walked from the top
            ' down: each level above the frame's is hidden, and its own level is shown before the
            ' loop stops. Example: levels 0 to 3 with the frame on level 1 hides 3 and 2, shows 1,
            ' and leaves 0 as it was.
            Dim w As Wall = frm.GetReferenceWall
            If Not w Is Nothing AndAlso w.Id > 0 Then
                model.UI.ViewOnlyWall(w)
            Else
                model.UI.Camera.SetStandard(1)
                model.ViewOptions.DrawFloors = False
                For I = model.Levels.Count - 1 To 0 Step -1
                    If Not model.Levels.TDBFloorLevelCollection(I) Is model.Levels.TDBFloorLevelCollection(model.Levels.FindLevel(frm.GetLevel, False)) Then
                        model.Levels.TDBFloorLevelCollection(I).Show = False
                        model.Levels.HiddenLevels = True
                    Else
                        model.Levels.TDBFloorLevelCollection(I).Show = True
                        Exit For
                    End If
                Next
            End If

            ' The computational model is switched on and rebuilt when it is off, so the selected
            ' frame is visible.
            If Not model.ShowComputationalModel Then
                model.ShowComputationalModel = True
                model.RigeneraTutto(False)
                model.RidisegnaTutto()
            End If

            Dim frm_ As New frmBackToForm(model)
            frm_.SetBackForm(Me, Language.GetFromDictionary("frmChecks", "frmChecks_Msg007"), model.ViewOptions.ShowNodesID)

            Me.WindowState = FormWindowState.Minimized
            frm_.Show(model.UIForm)
        End If
    End Sub

    ''' <summary>
    ''' If ListView1, ListView2 and ListView4 are all empty, checkers are removed without asking.
    ''' Otherwise the user must confirm. The lists are rebuilt afterwards in both cases.
    ''' </summary>
    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        If ListView1.Items.Count = 0 And ListView2.Items.Count = 0 And ListView4.Items.Count = 0 Then
            model.RemoveAllCheckers(False)
            UpdateCheckersList()
            Exit Sub
        End If

        If ShowMessage.CustomBoxMsgs("frmChecks_eraseallresults", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "3DMacro") = MsgBoxResult.Yes Then
            ListView1.Items.Clear()
            ListView4.Items.Clear()
            model.RemoveAllCheckers(False)
            ' Clearing the rupture collections keeps ListView4 empty on the rebuild below, until
            ' FindFrameCracked runs again in Prepare or RunChecks.
            FramesCrackedEvents.Clear()
            AUSsFramesCracked.Clear()
            SetLabel2(Language.GetFromDictionary("frmChecks", "frmChecks_Msg016") & "0")
        End If
        UpdateCheckersList()
    End Sub

    ''' <summary>
    ''' Shared by three edit buttons. Opens the frame editor for the frame of the one selected row.
    ''' Frames with a section node are refused with a message.
    ''' </summary>
    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click, ToolStripButton11.Click, ToolStripButton25.Click
        Dim lv As ListView
        Select Case (TabControl1.SelectedIndex)
            Case 0
                lv = ListView1
            Case 1
                lv = ListView2
            Case 3
                lv = ListView4
        End Select

        If lv.SelectedItems.Count = 0 Then
            ' Show result
            ShowMessage.CustomBoxMsgs("frmChecks_needselection", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        ElseIf lv.SelectedItems.Count > 1 Then
            ' Show result
            ShowMessage.CustomBoxMsgs("frmChecks_needonlyoneselection", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If

        Dim tag As Checker
        Dim ev As EventRecord
        If TypeOf lv.SelectedItems(0).Tag Is Checker Then
            tag = lv.SelectedItems(0).Tag
        Else
            ev = lv.SelectedItems(0).Tag
        End If
        If tag Is Nothing And ev Is Nothing Then
            ' Show result
            ShowMessage.CustomBoxMsgs("frmChecks_invalidselection", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If

        ' A checker row gives its Frame; an event row gives its Element.
        Dim frm As Frame
        If tag Is Nothing Then
            frm = ev.Element
        Else
            frm = tag.Frame
        End If

        If Not frm.GetSectionNode Is Nothing Then
            ShowMessage.ShowMsg(Language.GetFromDictionary("MainForm", "NoCustomizedSteelreinforcement1"), MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If

        Dim frmEdit As New frmEditFrame
        If Not frm Is Nothing AndAlso Not frm.GeometryFrame Is Nothing Then

            frmEdit.Prepare(frm.GeometryFrame, model)
            frmEdit.ShowDialog(Me)

            ' The list is rebuilt after the dialog, because edits may change what the checkers
            ' show.
            UpdateCheckersList()
        End If
    End Sub


    ''' <summary>
    ''' Rebuilds all four lists from the checkers stored on the frames. Frame checkers that pass the
    ''' text filter go through AddToListView, which places each one in ListView1 or ListView2.
    ''' Envelope checkers go to ListView3, and rupture events go to ListView4 only when
    ''' OnShearRupture is set.
    ''' </summary>
    Public Sub UpdateCheckersList()

        ' The worker thread calls this too. Invoke runs it on the UI thread and waits for it to
        ' finish.
        If Me.InvokeRequired Then
            Dim d As New SubUpdateCheckersList(AddressOf UpdateCheckersList)
            Invoke(d)
            Exit Sub
        End If
        ' Returns when the form has already been disposed, because a worker may call this after
        ' the form was closed.
        If Me.IsDisposed = True Then Exit Sub

        ListView1.Items.Clear()
        ListView2.Items.Clear()
        ListView3.Items.Clear()
        ListView4.Items.Clear()

        ListView1.BeginUpdate()
        ListView2.BeginUpdate()
        ListView3.BeginUpdate()
        ListView4.BeginUpdate()

        Dim filter As String = ToolStripTextBox1.Text

        For Each wall As Surface In model.Elements.Walls
            For Each frame As Frame In wall.Elements.Frames
                If Not frame.Checkers Is Nothing Then
                    For Each chk As Checker In frame.Checkers
                        If chk.SatisfyFilter(filter) Then
                            chk.AddToListView(ListView1, ListView2, Checker_Msg00)
                        End If
                    Next
                End If
            Next
        Next
        For Each wall As Surface In model.Elements.Walls
            For Each frame As Frame In wall.Elements.Frames
                If Not frame.EnvelopeCheckers Is Nothing Then
                    For Each chk As Checker In frame.EnvelopeCheckers
                        If chk.SatisfyFilter(filter) Then
                            chk.AddToEnvelopeListView(ListView3)
                        End If
                    Next
                End If
            Next
        Next
        If model.OnShearRupture Then
            AddCrachedFrames(FramesCrackedEvents, AUSsFramesCracked, ListView4)
        End If

        ' A width of -2 asks the ListView to autosize each column.
        For i As Integer = 0 To ListView1.Columns.Count - 1
            ListView1.Columns.Item(i).Width = -2
        Next

        For i As Integer = 0 To ListView2.Columns.Count - 1
            ListView2.Columns.Item(i).Width = -2
        Next

        For i As Integer = 0 To ListView3.Columns.Count - 1
            ListView3.Columns.Item(i).Width = -2
        Next

        For i As Integer = 0 To ListView4.Columns.Count - 1
            ListView4.Columns.Item(i).Width = -2
        Next

        ListView1.EndUpdate()
        ListView2.EndUpdate()
        ListView3.EndUpdate()
        ListView4.EndUpdate()

        ' Only one panel of SplitContainer2 is collapsed, depending on whether there are envelope
        ' rows.
        If ListView3.Items.Count = 0 Then
            SplitContainer2.Panel2Collapsed = True
        Else
            SplitContainer2.Panel1Collapsed = True
        End If

        SetLabel3(Language.GetFromDictionary("frmChecks", "frmChecks_Msg017") & Trim(Str(ListView1.Items.Count)))

    End Sub

    Private Sub ToolStripButton2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        ToolStripTextBox1.Text = ""
        UpdateCheckersList()
    End Sub

    Private Sub ToolStripButton1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        UpdateCheckersList()
    End Sub

    ''' <summary>
    ''' Enter and Return share one key code, so either test matches the same key.
    ''' </summary>
    Private Sub ToolStripTextBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ToolStripTextBox1.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Or e.KeyCode = Windows.Forms.Keys.Return Then
            UpdateCheckersList()
        End If
    End Sub

    Private Sub ToolStripButton3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        Dispose()
    End Sub

    ''' <summary>
    ''' Toggles the details panel and swaps the button image and caption to match.
    ''' </summary>
    Private Sub ToolStripButton5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        If SplitContainer1.Panel1Collapsed Then
            SplitContainer1.Panel1Collapsed = False
            ToolStripButton5.Image = My.Resources.sm_details_open
            ToolStripButton5.Text = Language.GetFromDictionary("frmChecks", "frmChecks_Msg010")
        Else
            SplitContainer1.Panel1Collapsed = True
            ToolStripButton5.Image = My.Resources.sm_details_tobeopen
            ToolStripButton5.Text = Language.GetFromDictionary("frmChecks", "frmChecks_Msg011")
        End If
    End Sub

    Private Sub ToolStripButton19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton21.Click
        DoEnvelope()
    End Sub

    ''' <summary>
    ''' Rebuilds the envelope results. Every frame gets fresh envelope checkers: one for each SLV or
    ''' SLC definition and one for each non-seismic SLU analysis. Each row of ListView1 and
    ''' ListView2 is then merged into the matching envelope, and the envelopes are listed in
    ''' ListView3, grouped by definition name.
    ''' </summary>
    Private Sub DoEnvelope()

        TabControl1.SelectedIndex = 2

        Dim cnt As Integer = 0
        Dim cnt1 As Integer = 0

        ListView3.Items.Clear()

        Dim ch As Checker
        Dim frm As Frame
        Dim nLSD As Integer

        For Each wall As Surface In model.Elements.Walls
            For Each frame As Frame In wall.Elements.Frames

                ' Replacing the collection drops any earlier envelopes, so repeated runs do not
                ' accumulate.
                frame.EnvelopeCheckers = New CheckerCollection

                'aggiungi check slu inviluppo
                For nLSD = 0 To model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions.Count - 1
                    Dim t As LimitStateDefinition.LSDTypeEnum = model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions.LimitStateDefinitionCollection(nLSD).GetTypeByName
                    If t = LimitStateDefinition.LSDTypeEnum.SLV Or t = LimitStateDefinition.LSDTypeEnum.SLC Then
                        frame.EnvelopeCheckers.Add(New Checker(frame, model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions.LimitStateDefinitionCollection(nLSD)))
                    End If
                Next

                'aggiungi check slu statiche inviluppo
                For Each aus As AUStatic In model.Elements.AUStatics
                    If aus.AUAnalysisType = AUStatic.AUAnalysisTypeEnum.NotSeismic AndAlso aus.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLU Then
                        frame.EnvelopeCheckers.Add(New Checker(frame, aus))
                    End If
                Next
            Next
        Next

        For Each item As ListViewItem In ListView1.Items
            ch = item.Tag
            frm = ch.Frame

            ' A row with a limit state whose type is neither none nor SLD merges into the envelope
            ' of the same definition. Rows with a limit state of another type, or with a Nothing
            ' inner limit state, are skipped.
            If Not ch.LimitState Is Nothing Then
                If Not ch.LimitState.LimitState Is Nothing Then
                    If ch.LimitState.LimitState.GetTypeByName <> LimitStateDefinition.LSDTypeEnum.none AndAlso _
                        ch.LimitState.LimitState.GetTypeByName <> LimitStateDefinition.LSDTypeEnum.SLD Then
                        'this iis dynamic or cracking frame


                        'envelop this with same LSD: this somehow is only cosmetic
                        Dim lsd As LimitStateDefinition = ch.LimitState.LimitState.LSD
                        Dim chenv As Checker = frm.EnvelopeCheckers.GetEnvelope(lsd)
                        chenv.EnvelopeWith(ch)
                    End If
                End If
            Else
                ' A row with no limit state merges into the envelope made for its analysis. cnt
                ' counts matches and cnt1 counts rows that found no envelope.
                Dim chenv As Checker = frm.EnvelopeCheckers.GetEnvelope(ch.Analysis)
                If chenv Is Nothing Then
                    cnt1 += 1
                Else
                    chenv.EnvelopeWith(ch)
                    cnt += 1
                End If
            End If
        Next

        For Each item As ListViewItem In ListView2.Items
            ch = item.Tag
            frm = ch.Frame

            If Not ch.LimitState Is Nothing Then
                If Not ch.LimitState.LimitState Is Nothing Then
                    If ch.LimitState.LimitState.GetTypeByName <> LimitStateDefinition.LSDTypeEnum.none AndAlso _
                        ch.LimitState.LimitState.GetTypeByName <> LimitStateDefinition.LSDTypeEnum.SLD Then
                        'this iis dynamic or cracking frame

                        'envelop this with same LSD
                        Dim lsd As LimitStateDefinition = ch.LimitState.LimitState.LSD
                        Dim chenv As Checker = frm.EnvelopeCheckers.GetEnvelope(lsd)
                        chenv.EnvelopeWith(ch)
                    End If

                End If
            Else
                Dim chenv As Checker = frm.EnvelopeCheckers.GetEnvelope(ch.Analysis)
                If chenv Is Nothing Then
                    cnt1 += 1
                Else
                    chenv.EnvelopeWith(ch)
                    cnt += 1
                End If
            End If
        Next

        'add one group for each lsd type
        For nLSD = 0 To model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions.Count - 1
            ' Each group uses the definition name as both key and header, so envelope rows can be
            ' grouped under it.
            ListView3.Groups.Add(model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions.LimitStateDefinitionCollection(nLSD).Name, model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions.LimitStateDefinitionCollection(nLSD).Name)
        Next

        'add checks to list
        For Each wall As Surface In model.Elements.Walls
            For Each frame As Frame In wall.Elements.Frames
                For Each chenv As Checker In frame.EnvelopeCheckers
                    chenv.AddToEnvelopeListView(ListView3)
                Next
            Next
        Next

        For i As Integer = 0 To ListView3.Columns.Count - 1
            ListView3.Columns.Item(i).Width = -2
        Next

        If ListView3.Items.Count = 0 Then
            SplitContainer2.Panel2Collapsed = True
        Else
            SplitContainer2.Panel1Collapsed = True
        End If

    End Sub


    ''' <summary>
    ''' Starts a full run on a new background thread. The worker reads control values through the
    ''' Invoke-based getters below.
    ''' </summary>
    Private Sub ToolStripButton14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton14.Click
        ReChecks = Nothing
        ChecksThread = New Thread(AddressOf RunChecks)
        ChecksThread.Start()
    End Sub

    Public Delegate Sub SubSetLabel5(ByVal txt As String)
    ''' <summary>
    ''' Like every setter in this group, it calls itself again through Invoke when it is reached
    ''' from the worker, so the worker waits until the UI has been updated.
    ''' </summary>
    Private Sub SetLabel5(ByVal txt As String)
        If Me.InvokeRequired Then
            Dim d As New SubSetLabel5(AddressOf SetLabel5)
            Invoke(d, New Object() {txt})
            Exit Sub
        End If

        Label5.Text = txt
        ToolStripLabel4.Text = txt
    End Sub

    Public Delegate Sub SubSetLabel2(ByVal txt As String)
    Private Sub SetLabel2(ByVal txt As String)
        If Me.InvokeRequired Then
            Dim d As New SubSetLabel2(AddressOf SetLabel2)
            Invoke(d, New Object() {txt})
            Exit Sub
        End If

        Label2.Text = txt
    End Sub

    Public Delegate Sub SubSetLabel3(ByVal txt As String)
    Private Sub SetLabel3(ByVal txt As String)
        If Me.InvokeRequired Then
            Dim d As New SubSetLabel3(AddressOf SetLabel3)
            Invoke(d, New Object() {txt})
            Exit Sub
        End If

        Label3.Text = txt
    End Sub

    Public Delegate Sub SubSetControlsForExecution(ByVal max As Integer)
    ''' <summary>
    ''' Locks the toolstrips and group boxes so the settings cannot change during a run. The main
    ''' bar counts walls. Example: 5 walls give a maximum of 4 and values 0 to 4.
    ''' </summary>
    Private Sub SetControlsForExecution(ByVal max As Integer)
        If Me.InvokeRequired Then
            Dim d As New SubSetControlsForExecution(AddressOf SetControlsForExecution)
            Invoke(d, New Object() {max})
            Exit Sub
        End If

        ToolStrip4.Enabled = False
        ToolStrip1.Enabled = False
        ToolStrip2.Enabled = False
        GroupBox1.Enabled = False
        GroupBox2.Enabled = False
        ProgressBar1.Visible = True
        ProgressBar1.Value = 0
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = max
        ToolStrip7.Visible = True
    End Sub

    Public Delegate Sub SubSetControlsAfterExecution()
    ''' <summary>
    ''' Reverses SetControlsForExecution and also hides the per-wall bar.
    ''' </summary>
    Private Sub SetControlsAfterExecution()
        If Me.InvokeRequired Then
            Dim d As New SubSetControlsAfterExecution(AddressOf SetControlsAfterExecution)
            Invoke(d)
            Exit Sub
        End If

        ToolStrip4.Enabled = True
        ToolStrip1.Enabled = True
        ToolStrip2.Enabled = True
        GroupBox1.Enabled = True
        GroupBox2.Enabled = True
        ProgressBar1.Visible = False
        ProgressBar2.Visible = False
        ToolStrip7.Visible = False
    End Sub


    Public Delegate Sub SubPrepareProgressBar2(ByVal max As Integer)
    ''' <summary>
    ''' Sizes the per-wall bar to the wall's frame count. SetProgressBar2 is given nf + 1, so the
    ''' last frame fills the bar.
    ''' </summary>
    Private Sub PrepareProgressBar2(ByVal max As Integer)

        If Me.InvokeRequired Then
            Dim d As New SubPrepareProgressBar2(AddressOf PrepareProgressBar2)
            Invoke(d, New Object() {max})
            Exit Sub
        End If

        ProgressBar2.Minimum = 0
        ProgressBar2.Maximum = max
        ProgressBar2.Visible = True
    End Sub

    Public Delegate Sub SubSetProgressBar2(ByVal value As Integer)
    Private Sub SetProgressBar2(ByVal value As Integer)

        If Me.InvokeRequired Then
            Dim d As New SubSetProgressBar2(AddressOf SetProgressBar2)
            Invoke(d, New Object() {value})
            Exit Sub
        End If

        ProgressBar2.Value = value
    End Sub

    Public Delegate Sub SubSetProgressBar1(ByVal value As Integer)
    Private Sub SetProgressBar1(ByVal value As Integer)

        If Me.InvokeRequired Then
            Dim d As New SubSetProgressBar1(AddressOf SetProgressBar1)
            Invoke(d, New Object() {value})
            Exit Sub
        End If

        ProgressBar1.Value = value
    End Sub

    Public Delegate Sub SubHideProgressBar2()
    Private Sub HideProgressBar2()
        If Me.InvokeRequired Then
            Dim d As New SubHideProgressBar2(AddressOf HideProgressBar2)
            Invoke(d)
            Exit Sub
        End If

        ProgressBar2.Visible = False
    End Sub

    Public Delegate Sub SubGotoPage(ByVal i As Integer)
    Private Sub GotoPage(ByVal i As Integer)
        If Me.InvokeRequired Then
            Dim d As New SubGotoPage(AddressOf GotoPage)
            Invoke(d, New Object() {i})
            Exit Sub
        End If

        TabControl1.SelectedIndex = i
    End Sub

    Public Delegate Function FuncGetComboBox1SelectedIndex() As Integer
    ''' <summary>
    ''' Each getter in this group returns the control value read on the UI thread. Invoke returns
    ''' Object, which VB converts to the declared type.
    ''' </summary>
    Private Function GetComboBox1SelectedIndex() As Integer
        If Me.InvokeRequired Then
            Dim d As New FuncGetComboBox1SelectedIndex(AddressOf GetComboBox1SelectedIndex)
            Return Invoke(d)
        Else
            Return ComboBox1.SelectedIndex
        End If
    End Function

    Public Delegate Function FuncGetComboBox1SelectedItem() As Object
    Private Function GetComboBox1SelectedItem() As Object
        If Me.InvokeRequired Then
            Dim d As New FuncGetComboBox1SelectedItem(AddressOf GetComboBox1SelectedItem)
            Return Invoke(d)
        Else
            Return ComboBox1.SelectedItem
        End If
    End Function


    Public Delegate Function FuncGetComboBox2SelectedItem() As Object
    Private Function GetComboBox2SelectedItem() As Object
        If Me.InvokeRequired Then
            Dim d As New FuncGetComboBox2SelectedItem(AddressOf GetComboBox2SelectedItem)
            Return Invoke(d)
        Else
            Return ComboBox2.SelectedItem
        End If
    End Function

    Public Delegate Function FuncGetComboBox2SelectedIndex() As Integer
    Private Function GetComboBox2SelectedIndex() As Integer
        If Me.InvokeRequired Then
            Dim d As New FuncGetComboBox2SelectedIndex(AddressOf GetComboBox2SelectedIndex)
            Return Invoke(d)
        Else
            Return ComboBox2.SelectedIndex
        End If
    End Function


    ''' <summary>
    ''' Worker body for a full run. It prepares node sizes if needed, locks the UI, works out the
    ''' wall scope, reloads rupture events, and checks each wall in scope for the analyses and steps
    ''' picked in the two combos. At the end it rebuilds the lists, picks a tab and unlocks the UI.
    ''' </summary>
    Private Sub RunChecks()
        If model.ShearChecksOptions.ExcludeNodeDimension Then
            SetLabel5(Language.GetFromDictionary("frmChecks", "frmChecks_Msg012"))
            model.SetNodeSizes()
        End If

        Try
            SetLabel5(Language.GetFromDictionary("frmChecks", "frmChecks_Msg013"))

            'Setto il flag su Framewait per evitare di 
            'far refreshare nella mainform la messagebox 
            'di WaitForm
            FormWait.IgnoreFrmWait = True

            ' The main bar maximum is the wall count minus one, matching nCompleted, which starts
            ' at 0.
            SetControlsForExecution(model.Elements.Walls.Count - 1)

            Application.DoEvents()

            Dim nCompleted As Integer = 0
            Dim nChecked As Integer = 0
            Dim nNo As Integer = 0

            'Setto il frame o i frames che saranno checkati
            Dim OnlyFrame As Frame
            Dim OnlyWalls As WallCollection
            ' With a frame chosen, the scope is its geometry frame's afference walls, or its own
            ' wall when there are none; a column also adds its own wall. If the box is checked but
            ' no frame is set, both stay Nothing and every wall is processed.
            If CheckBox5.Checked Then
                'ho spuntato la checkbox è selezionato un frame?
                If Not SelectedFrame Is Nothing Then
                    'estraggo le assferences walls e lo assegno a onlywalls
                    OnlyWalls = New WallCollection

                    'disegno il check solo per il selectedframe
                    OnlyFrame = SelectedFrame

                    If Not SelectedFrame.GeometryFrame Is Nothing AndAlso SelectedFrame.GeometryFrame.AfferenceWalls.Count > 0 Then
                        For Each aw As Object In SelectedFrame.GeometryFrame.AfferenceWalls
                            OnlyWalls.Add(aw)
                        Next
                    Else
                        OnlyWalls.Add(SelectedFrame.Wall)
                    End If

                    'aggiungo ad onlywalls la selectedframe.wall
                    'solo se selectedframe è una column
                    'una beam ha la selected frame.wall
                    If SelectedFrame.Column = True Then
                        OnlyWalls.Add(SelectedFrame.Wall)
                    End If
                End If
            Else
                OnlyFrame = Nothing
                OnlyWalls = Nothing
            End If


            Dim hasBeenDefinedOneResult As Boolean = False

            ' Reloaded here so that frames that already ruptured are skipped and ListView4 matches
            ' the current events.
            FindFrameCracked()

            For Each wall As Surface In model.Elements.Walls
                Dim frs As FrameCollection = wall.GetFrames(True)

                ' nCompleted advances only for walls in scope, so a restricted run leaves the main
                ' bar short of its maximum.
                If OnlyWalls Is Nothing OrElse OnlyWalls.Contains(wall) Then
                    'if frs...
                    If Not frs Is Nothing Then
                        If frs.Count = 0 Then

                        Else
                            '[FRAME]msg localizzato
                            'Elaborazione pareti in corso:" + Trim(Str(Npartial)) + "/" + Trim(Str(Ntotal)) + "..."
                            If wall.ModelIndex = 0 Then
                                SetLabel5(Language.GetFromDictionary("frmChecks", "frmChecks_Msg014"))
                            Else
                                SetLabel5(Language.GetFromDictionary("frmChecks", "frmChecks_Msg015") + Trim(Str(wall.Id)) + "...")
                            End If
                            Application.DoEvents()

                            'pareti trovate
                            'estrarre casi da utilizzare per verifiche
                            '- elaborare le combinazioni sollecitanti
                            '-determinare caratteristiche meccaniche capacitanti
                            '-elaborare verifiche e inviare a database

                            'controllo se verificato tutto
                            Dim aus As AUStatic
                            ' In "all analyses" mode, analyses without limit states are checked at
                            ' their last step. For the others, each limit-state step is run when
                            ' ComboBox2 shows "all" or its definition is the selected item. If
                            ' ComboBox2 was emptied, its index is -1 and its item Nothing, so no
                            ' step matches and the warning after the loop is shown.
                            If GetComboBox1SelectedIndex = 0 Then
                                'cicla su tutte le aus
                                For j As Integer = 1 To ComboBox1.Items.Count - 1
                                    aus = ComboBox1.Items.Item(j)

                                    If aus.LimitStates Is Nothing Then
                                        do_checks_for_aus(aus, wall, nCompleted, nChecked, nNo, Nothing, OnlyFrame, aus.GetTotalSteps)
                                    End If

                                    If Not aus.LimitStates Is Nothing Then
                                        Dim start As AnalysisLimitStateStep = Nothing

                                        'aus con state
                                        For Each als As AnalysisLimitStateStep In aus.LimitStates
                                            If GetComboBox2SelectedIndex = 0 OrElse als.LimitState.LSD Is GetComboBox2SelectedItem() Then
                                                start = als
                                                hasBeenDefinedOneResult = True
                                                If Not start Is Nothing Then
                                                    do_checks_for_aus(aus, wall, nCompleted, nChecked, nNo, start, OnlyFrame)
                                                End If
                                            End If
                                        Next
                                    End If
                                Next

                            Else
                                'getone from combobox1 (aus)
                                aus = GetComboBox1SelectedItem()

                                ' For one analysis: "all" with real entries runs every limit-state
                                ' step. No selection shows a message. The trailing entry uses the
                                ' spinner step. A limit-state step item runs that step. Example:
                                ' an analysis without limit states has only the trailing entry at
                                ' index 0, which equals Count - 1, so the spinner step is used.
                                If GetComboBox2SelectedIndex = 0 AndAlso ComboBox2.Items.Count > 1 Then
                                    For Each als As AnalysisLimitStateStep In aus.LimitStates
                                        do_checks_for_aus(aus, wall, nCompleted, nChecked, nNo, als, OnlyFrame)
                                    Next

                                Else
                                    If GetComboBox2SelectedItem() Is Nothing Then
                                        'goto to nostep!
                                        ShowMessage.CustomBoxMsgs("frmChecks_nodispresults", MsgBoxStyle.Exclamation, "3DMacro")
                                    ElseIf GetComboBox2SelectedIndex = ComboBox2.Items.Count - 1 Then
                                        do_checks_for_aus(aus, wall, nCompleted, nChecked, nNo, Nothing, OnlyFrame, CInt(NumericUpDown1.Value))
                                    Else
                                        If TypeOf GetComboBox2SelectedItem() Is AnalysisLimitStateStep Then
                                            do_checks_for_aus(aus, wall, nCompleted, nChecked, nNo, GetComboBox2SelectedItem(), OnlyFrame)
                                        End If
                                    End If
                                End If
                            End If
                            ' The ListView1 count shown here is from before the run, because rows
                            ' are rebuilt only after the loop.
                            SetLabel2(Language.GetFromDictionary("frmChecks", "frmChecks_Msg016") + Trim(Str(nChecked)))
                            SetLabel3(Language.GetFromDictionary("frmChecks", "frmChecks_Msg017") + Trim(Str(ListView1.Items.Count)))

                            Application.DoEvents()
                        End If
                    End If

                    SetProgressBar1(nCompleted)
                    Application.DoEvents()
                    nCompleted += 1
                End If
            Next

            UpdateCheckersList()

            ' Opens the rupture tab when there are no failing rows but there are rupture rows;
            ' otherwise it prefers tab 1 when only ListView2 has rows.
            If ListView1.Items.Count = 0 And ListView4.Items.Count > 0 Then
                GotoPage(3)
            ElseIf ListView1.Items.Count = 0 And ListView2.Items.Count > 0 Then
                GotoPage(1)
            Else
                GotoPage(0)
            End If

            SetLabel5(Language.GetFromDictionary("frmChecks", "frmChecks_Msg018"))
            SetControlsAfterExecution()
            FormWait.IgnoreFrmWait = False

            ' Warns when "all analyses" mode matched no limit-state step at all.
            If GetComboBox1SelectedIndex = 0 And Not hasBeenDefinedOneResult Then
                ShowMessage.ShowMsg(Language.GetFromDictionary("frmChecks", "frmChecks_Msg019"), MsgBoxStyle.Exclamation, "3DMacro")
            End If


        Catch exth As Threading.ThreadAbortException
            ' Only the abort from ToolStripButton10 is caught here; the handler restores the UI
            ' and logs the exception.
            SetLabel5(Language.GetFromDictionary("frmChecks", "frmChecks_Msg020"))
            SetControlsAfterExecution()
            FormWait.IgnoreFrmWait = False
            Logger.Log(exth)
        End Try
    End Sub

    ''' <summary>
    ''' Repeats the check for each selected checker, limited to that checker's frame and wall. It
    ''' uses the checker's analysis and limit-state step and, when there is no step, its stored
    ''' nStep.
    ''' </summary>
    Private Sub ReRunChecks()

        Try
            SetLabel5(Language.GetFromDictionary("frmChecks", "frmChecks_Msg021"))
            FormWait.IgnoreFrmWait = True
            SetControlsForExecution(ReChecks.Count - 1)
            Application.DoEvents()

            Dim nCompleted As Integer = 0
            Dim nChecked As Integer = 0
            Dim nNo As Integer = 0

            For Each ch_ As Checker In ReChecks
                Dim aus As AUStatic = ch_.Analysis
                Dim wall As Surface = ch_.Frame.Wall
                Dim start As AnalysisLimitStateStep = ch_.LimitState
                Dim frame As Frame = ch_.Frame

                ' do_checks_for_aus prepares forces for the whole wall on every call, even though
                ' only one frame is checked.
                do_checks_for_aus(aus, wall, nCompleted, nChecked, nNo, start, frame, ch_.nStep)

                SetLabel2(Language.GetFromDictionary("frmChecks", "frmChecks_Msg022") + Trim(Str(nChecked)))
                SetLabel3(Language.GetFromDictionary("frmChecks", "frmChecks_Msg023") + Trim(Str(ListView1.Items.Count)))
                Application.DoEvents()


                SetProgressBar1(nCompleted)
                Application.DoEvents()
                nCompleted += 1

            Next

            SetLabel5(Language.GetFromDictionary("frmChecks", "frmChecks_Msg024"))
            SetControlsAfterExecution()
            FormWait.IgnoreFrmWait = False

        Catch exth As Threading.ThreadAbortException
            SetLabel5(Language.GetFromDictionary("frmChecks", "frmChecks_Msg025"))
            SetControlsAfterExecution()
            FormWait.IgnoreFrmWait = False

            Logger.Log(exth)
        End Try
    End Sub


    ''' <summary>
    ''' Walks steps 1 through total - 1 and stops at the first step where any frame fails. It
    ''' returns that step, or 0 when none fails. Example: 10 total steps with the first failure at
    ''' step 4 returns 4. With no failure the loop leaves steps at 10, and the line below turns that
    ''' into 0. Each pass also adds new checkers to the frames.
    ''' </summary>
    Public Function RunProgressiveChecks(ByVal aus As AUStatic) As Integer
        Try
            Dim nCompleted As Integer = 0
            Dim nChecked As Integer = 0
            Dim nNo As Integer = 0

            Dim OnlyFrame As Frame
            Dim OnlyWall As Surface
            If CheckBox5.Checked Then
                'ho spuntato la checkbox è selezionato un frame?
                If Not SelectedFrame Is Nothing Then
                    'disegno il check solo per il selectedframe
                    OnlyFrame = SelectedFrame
                    OnlyWall = SelectedFrame.Wall
                End If
            Else
                OnlyFrame = Nothing
                OnlyWall = Nothing
            End If

            ' The analysis's model replaces the form's model for the rest of this and later calls.
            Me.model = aus.model

            Dim steps As Integer
            For steps = 1 To aus.GetTotalSteps - 1
                nCompleted = 0
                nChecked = 0
                nNo = 0

                For Each wall As Surface In aus.model.Elements.Walls
                    ' The wall loop stops at the first wall with a failing frame, so later walls
                    ' are not checked for that step.
                    do_checks_for_aus(aus, wall, nCompleted, nChecked, nNo, Nothing, OnlyFrame, steps, True)
                    If nNo > 0 Then
                        Exit For
                    End If
                Next

                If nNo > 0 Then
                    Exit For
                End If
            Next

            If nNo = 0 Then steps = 0

            '[FRAME]msg localizzato
            SetLabel5(Language.GetFromDictionary("frmChecks", "frmChecks_Msg026"))
            ' Restores controls even though this method never locked them, so calling it from the
            ' UI thread leaves the form usable.
            SetControlsAfterExecution()
            FormWait.IgnoreFrmWait = False

            Return steps
        Catch exth As Threading.ThreadAbortException
            SetLabel5(Language.GetFromDictionary("frmChecks", "frmChecks_Msg027"))
            SetControlsAfterExecution()
            FormWait.IgnoreFrmWait = False

            Logger.Log(exth)
        End Try
    End Function

    'esegue seekchecks() ritorna numeri di step
    'e restituisce richiedenti Frame, frame2
    ' quindi restituisce lo Step minimo per il quale fallisce la verifica
    Public Function RunSeekChecks(aus As AUStatic, ByRef Frame As Frame, ByRef Frame2 As Frame, ByRef Count As Integer) As Integer
        Frame = Nothing
        Frame2 = Nothing
        Count = 0
        Try
            Dim OnlyFrame As Frame
            Dim OnlyWall As Surface
            If CheckBox5.Checked Then
                'ho spuntato la checkbox è selezionato un frame?
                If Not SelectedFrame Is Nothing Then
                    'disegno il check solo per il selectedframe
                    OnlyFrame = SelectedFrame
                    OnlyWall = SelectedFrame.Wall
                End If
            Else
                OnlyFrame = Nothing
                OnlyWall = Nothing
            End If

            Me.model = aus.model
            Dim result As Integer
            Dim Frames As New FrameCollection
            Dim prevFrames As FrameCollection


            ' Bisection relies on failure being monotone in the step. With progressive on, each
            ' check takes the worst ratio over all steps up to the target, so a frame failing at
            ' step s also fails at any later step.
            Dim totsteps As Integer = aus.GetTotalSteps()

            ' First, every wall is checked at the last step to collect the frames that fail at
            ' all. None gives -1, with Frame, Frame2 and Count left at their reset values.
            Frames = seek_all_frames(aus, totsteps)
            If Frames.Count = 0 Then
                'non ho trovato frames
                result = -1
            Else
                Dim startstep As Integer = 1
                ' If step 1 already fails, the result is 1, but the frames reported are the ones
                ' collected at the last step.
                prevFrames = seek_frames(aus, startstep, Frames)
                If prevFrames.Count > 0 Then
                    'mi è capitata una fortuna
                    'ho risolto al primo step
                    result = 1
                Else
                    'adesso inizio a seekare con dicotomia
                    Dim step_ As Integer = CInt(0.5 * (startstep + totsteps))
                    Dim frames_ As New FrameCollection
                    Do
                        frames_ = seek_frames(aus, step_, Frames)
                        If frames_.Count > 0 Then
                            'i frames sono rotti
                            'considero step dello step. minimo interessante hitherto
                            totsteps = step_

                            'seleziono minori di step
                            Frames = frames_

                            'cerco piu indietro..
                            step_ = CInt(0.5 * (startstep + totsteps))
                        Else
                            'ok. più avanti!
                            startstep = step_
                            step_ = CInt(0.5 * (startstep + totsteps))
                        End If
                    Loop Until totsteps - startstep < 2
                    result = totsteps
                End If
            End If
            ' The first two frames of the last failing set, and its size, are returned through the
            ' ByRef parameters.
            If Not Frames Is Nothing AndAlso Frames.Count > 0 Then
                'ho trovato il primo frame caduto
                Frame = Frames.FrameCollection(0)

                If Frames.Count > 1 Then
                    Frame2 = Frames.FrameCollection(1)
                End If
                Count = Frames.Count
            End If


            '[FRAME]msg localizzato
            SetLabel5(Language.GetFromDictionary("frmChecks", "frmChecks_Msg028"))
            SetControlsAfterExecution()
            FormWait.IgnoreFrmWait = False

            Return result

        Catch exth As Threading.ThreadAbortException
            SetLabel5(Language.GetFromDictionary("frmChecks", "frmChecks_Msg029"))
            SetControlsAfterExecution()
            FormWait.IgnoreFrmWait = False

            Logger.Log(exth)
        End Try
    End Function

    ''' <summary>
    ''' Checks every frame of every wall at the given step with no single-frame filter, and returns
    ''' the frames with at least one failing check.
    ''' </summary>
    Public Function seek_all_frames(aus As AUStatic, nstep As Integer) As FrameCollection

        Dim nCompleted As Integer = 0
        Dim nChecked As Integer = 0
        Dim nNo As Integer = 0

        Dim outFrames As New FrameCollection
        If model Is Nothing Then model = aus.model
        If model.ShearChecksOptions.ExcludeNodeDimension Then
            model.SetNodeSizes()
        End If

        For Each wall As Surface In aus.model.Elements.Walls
            do_checks_for_aus(aus, wall, nCompleted, nChecked, nNo, Nothing, Nothing, nstep, True, outFrames)
        Next

        Return outFrames
    End Function

    ''' <summary>
    ''' Rechecks only the given frames, each inside its own wall, and returns those still failing at
    ''' the step.
    ''' </summary>
    Private Function seek_frames(aus As AUStatic, nstep As Integer, in_Frames As FrameCollection) As FrameCollection

        Dim nCompleted As Integer = 0
        Dim nChecked As Integer = 0
        Dim nNo As Integer = 0

        Dim outFrames As New FrameCollection
        For Each frame_ As Frame In in_Frames
            do_checks_for_aus(aus, frame_.Wall, nCompleted, nChecked, nNo, Nothing, frame_, nstep, True, outFrames)
        Next

        Return outFrames
    End Function


    ''' <summary>
    ''' Core check for one wall. For each eligible frame it builds Checker objects, either per
    ''' segment or at the two ends, runs Shear2Check and, for F3D frames, also Shear3Check. It keeps
    ''' the worst step and appends each checker to the frame's Checkers. ctTotal counts checked
    ''' frames, ctNo counts failing checks, and failing frames go into NotSatisfiedFrames when that
    ''' collection is given.
    ''' </summary>
    Private Sub do_checks_for_aus(ByVal aus As AUStatic, ByVal w As Surface, ByRef ct As Integer, ByRef ctTotal As Integer, ByRef ctNo As Integer, ByVal als As AnalysisLimitStateStep, Optional ByVal OnlyFrame As Frame = Nothing, Optional ByVal nStep_ As Integer = -1, Optional ByVal DoNotPutInList As Boolean = False, Optional ByVal NotSatisfiedFrames As FrameCollection = Nothing)

        '5.2.3.7.2: se vengono considerati elementi privi di zone rigide allora vi possono essere
        'verifiche non corrette (zone non verificate autorimarebbero non verificate.
        'Pertanto è necessario (tranne forse vicini al nodo dove il momento è picocolo e quindi
        'non c'è pericolo di crisi taglio - presso flessionale) eseguire la verifica anche considerando come luce la luce meno una aliquota delle zone rigide..

        Dim coeff_elen As Single = 0.5
        ' With ExcludeNodeDimension on, the column end whose node has the higher z drops its whole
        ' node size and the other end drops none. Otherwise both ends use 0.5.
        Dim coeff_elen1 As Single = 1.0

        Dim coeff_elen2 As Single = 0.0


        Dim c As Checker
        Dim lenev, leneh, QQQ, MMM, vvv, Hw, vsLsd, v, Len As Single

        Dim nStep0, nStep As Integer
        ' A limit-state step overrides nStep_: the demand step is used, or the capacity step when
        ' demand is negative, plus one. Example: demand -1 and capacity 7 give nStep 8, so steps 0
        ' to 7 are scanned.
        If Not als Is Nothing Then
            If als.nStepDemand < 0 Then
                nStep = als.nStepCapacity + 1
            Else
                nStep = als.nStepDemand + 1
            End If
        Else
            nStep = nStep_
        End If

        ' Forces for the whole wall are prepared before the frame loop, because the checks below
        ' read them at each step.
        Dim frames As FrameCollection = w.GetFrames(True)
        'compute vc2 nc
        GetFramesForcesEnvelopeShearCheck(aus, w, frames, nStep, True)
        PrepareProgressBar2(frames.Count)

        Dim nNoFrames As Boolean
        For nf = 0 To frames.Count - 1

            nNoFrames = False
            Dim f As Frame = frames.FrameCollection(nf)

            ' Frames that already ruptured are skipped. GoTo NextFrame also skips the progress
            ' update and the NotSatisfiedFrames entry.
            If model.OnShearRupture Then
                For Each ev As EventRecord In FramesCrackedEvents
                    If f Is ev.Element Then
                        GoTo NextFrame
                    End If
                Next
            End If

            ' Only composite sections with concrete material are checked.
            Dim CompositeConcreteMaterial As Boolean = f.GetSection.Composite
            If CompositeConcreteMaterial Then
                CompositeConcreteMaterial = f.GetSection.Material.FormatType = FormatType.ConcreteMaterial
            End If

            If Not CompositeConcreteMaterial Then
                GoTo NextFrame
            End If

            If Not OnlyFrame Is Nothing AndAlso Not f.Id = OnlyFrame.Id Then
                GoTo NextFrame
            End If

            If model.ShearChecksOptions.DoNotCheckUnstirrupSections AndAlso Not f.SomeStirrupYes AndAlso f.GetSection.ReinforcementType = Section.ReinforcementTypeEnum.Nessuno Then
                'I frames di altezza maggiore di critica
                'senza staffe e senza acciaio non sono controllati
                '(quando viene letto un file di Edilus, per questi frames,
                'che non hanno alcuna verifica di taglio,
                'sono dichirate null tutte le forze di taglio)
                GoTo NextFrame
            End If

            ' Beams are skipped only in whole-model runs. NoPartial still advances the progress
            ' bar.
            If OnlyFrame Is Nothing And model.ShearChecksOptions.DoNotCheckBeams And frames.FrameCollection(nf).IsABeam Then
                GoTo NoPartial
            End If


            'valuto se considerare il frame 
            If model.ShearChecksOptions.ExcludeNodeDimension And f.IsAColumn Then
                ' Example: node 0 at z 3 and node 1 at z 0 exclude the full NodeSize(0) near node
                ' 0 and nothing near node 1.
                If f.ComputationalNode(0).z > f.ComputationalNode(1).z Then
                    lenev = coeff_elen1
                    leneh = coeff_elen2
                Else
                    leneh = coeff_elen1
                    lenev = coeff_elen2
                End If
            Else
                'check v and h
                lenev = coeff_elen
                leneh = coeff_elen
            End If

            '####################################
            'metodo ntc2008
            '####################################
            If f.GetInteraction Then


                If OnlyFrame Is Nothing And model.ShearChecksOptions.DoNotCheckInteractingFrames Then
                    GoTo NoPartial
                End If

                'progetto x un frame che interagisce
                'progetto anche senza zone rigide che comunque sono considerate dalla rigidezza
                For s As Integer = 0 To f.nSegment - 1


                    'vedi check alternativo in _3dmacro.bas per determinazione
                    'di moltiplicatori zona verificata zr0 zr1 in fun. sez
                    Dim zs0 As Single = f.SegPosition(s)
                    ' Fraction of the frame length at the segment, used to read the axial force.
                    Dim zs_L0 As Single = zs0 / (f.Len) ' minore o uguale a 1
                    Dim Mu As Single
                    Dim nStepMu As Integer


                    ' Segments inside the excluded node zones are skipped. Example: Len 3, node
                    ' sizes 0.4 and 0.3, both factors 0.5: positions below 0.2 or above 2.85 are
                    ' skipped.
                    If model.ShearChecksOptions.ExcludeNodeDimension Then
                        Len = f.NodeSize(0)
                        Len = f.Len
                        If zs0 < f.NodeSize(0) * lenev Or zs0 > Len - f.NodeSize(1) * leneh Then Continue For
                    End If
                    'modello ntc2008
                    c = New Checker(f, frames.FrameCollection(nf).FrameResponse, aus, "", s, zs0, Nothing)
                    c.LimitState = als
                    c.nStep = nStep
                    Mu = Single.PositiveInfinity
                    nStepMu = 0

                    Dim nst As Integer = 0
                    ' With progressive off, the scan covers only the last step, nStep - 1.
                    If Not progressive Then nst = nStep - 1

                    For nStep0 = nst To nStep - 1

                        'ottengo i valori VY MZ N1 VTAV dai dati letti
                        'Senza angolo acc. long. presente in tutte le sezioni
                        'Con angolo pari > al 30% dell'angolo delle staffe solo nelle sezioni in cui è indicato
                        'QQQ 
                        QQQ = f.erf.FrameHistory.GetForceYShearing(s, nStep0)

                        'MMM
                        MMM = f.erf.FrameHistory.MomentZBending(s).Data(nStep0)
                        'vvv forzante

                        'Forza assiale
                        '  N agente
                        vvv = -f.ForceXAxial(nStep0, zs_L0)
                        ' The sign of the axial force is flipped, and dividing by the section area
                        ' gives the v passed to the check.
                        v = vvv / f.GetSection.Area

                        'zs1 = distanza dal filo dell'appoggio del tirante che artecipa al 
                        'funzionamento per mexcola degli appoggi
                        'calcolo la lunghezza effettiva da introddurre in taglio v = vm * Len/Lv
                        GetSLFrmDuct(aus, nStep0, w, frames, f)
                        vsLsd = f.FrameResponse.Duct2(s)
                        Hw = f.Lv(zs0, MMM, QQQ)
                        c.Shear2Check(QQQ, v, zs0, model.ShearChecksOptions.CheckRegulationMinimum, aus, Hw, vsLsd, vvv)
                        c.Stp2 = nStep0


                        ' The strict comparison keeps the earliest step on ties. A ratio below 1
                        ' ends the scan at once.
                        If Mu > c.SafetyRatio2 Then 'non < no ='
                            Mu = c.SafetyRatio2
                            nStepMu = nStep0
                        End If

                        If Mu < 1 Then 'non < no ='
                            'SET: già messo a posto il salvataggio del minimo risultato
                            nStepMu = nStep0
                            Exit For
                        End If


                    Next

                    ' After the loop the checker holds the last step evaluated. If the worst step
                    ' was earlier, it is recomputed so the stored result is the worst one.
                    ' Example: ratios 1.4, 1.1, 1.3 at steps 0 to 2 recompute step 1. An early
                    ' exit on failure leaves the two steps equal.
                    If Not nStepMu = c.Stp2 Then

                        nStep0 = nStepMu
                        QQQ = f.erf.FrameHistory.GetForceYShearing(s, nStep0)
                        MMM = f.erf.FrameHistory.MomentZBending(s).Data(nStep0)
                        vvv = -f.ForceXAxial(nStep0, zs_L0)
                        v = vvv / f.GetSection.Area
                        GetSLFrmDuct(aus, nStep0, w, frames, f)
                        vsLsd = f.FrameResponse.Duct2(s)
                        Hw = f.Lv(zs0, MMM, QQQ)
                        c.Shear2Check(QQQ, v, zs0, model.ShearChecksOptions.CheckRegulationMinimum, aus, Hw, vsLsd, vvv)

                        c.Stp2 = nStep0

                    End If

                    If Mu < 1 Then
                        ctNo = ctNo + 1
                        nNoFrames = True
                    End If

                    ' Reset so the Z-direction scan tracks its own minimum.
                    Mu = Single.PositiveInfinity
                    nStepMu = 0

                    ' F3D frames repeat the scan about the other axis, using Z shear, Y moment,
                    ' Duct3 and SafetyRatio3.
                    If frames.FrameCollection(nf).GetBehaviour() = FrameTemplate.BehaviourType.F3D Then


                        nst = 0
                        If Not progressive Then nst = nStep - 1

                        For nStep0 = nst To nStep - 1
                            QQQ = f.erf.FrameHistory.GetForceZShearing(s, nStep0)
                            MMM = f.erf.FrameHistory.MomentYBending(s).Data(nStep0)
                            vvv = -f.ForceXAxial(nStep0, zs_L0)
                            v = vvv / f.GetSection.Area
                            'zs1 = distanza dal filo dell'appoggio del tirante che artecipa al
                            'funzionamento per cercola degli appoggi
                            GetSLFrmDuct(aus, nStep0, w, frames, f)
                            vsLsd = f.FrameResponse.Duct3(s)
                            Hw = f.Lv(zs0, MMM, QQQ)
                            c.Shear3Check(QQQ, v, zs0, model.ShearChecksOptions.CheckRegulationMinimum, aus, Hw, vsLsd, vvv)
                            c.Stp3 = nStep0

                            If Mu > c.SafetyRatio3 Then 'non < no ='
                                Mu = c.SafetyRatio3
                                nStepMu = nStep0
                            End If

                            If Mu < 1 Then 'non < no ='
                                'SET: già messo a posto il salvataggio del minimo risultato
                                nStepMu = nStep0
                                Exit For
                            End If
                        Next


                        If Not nStepMu = c.Stp3 Then

                            nStep0 = nStepMu
                            QQQ = f.erf.FrameHistory.GetForceZShearing(s, nStep0)
                            MMM = f.erf.FrameHistory.MomentYBending(s).Data(nStep0)
                            vvv = -f.ForceXAxial(nStep0, zs_L0)
                            v = vvv / f.GetSection.Area
                            GetSLFrmDuct(aus, nStep0, w, frames, f)
                            vsLsd = f.FrameResponse.Duct3(s)
                            Hw = f.Lv(zs0, MMM, QQQ)
                            c.Shear3Check(QQQ, v, zs0, model.ShearChecksOptions.CheckRegulationMinimum, aus, Hw, vsLsd, vvv)

                            c.Stp3 = nStep0

                        End If
                        If Mu < 1 Then
                            ctNo = ctNo + 1
                            nNoFrames = True
                        End If

                    End If

                    ' Checkers are appended; nothing here removes earlier ones, which is why
                    ' ToolStripButton20 clears frames before a rerun.
                    If c.Frame.Checkers Is Nothing Then c.Frame.Checkers = New CheckerCollection
                    c.Frame.Checkers.Add(c)
                Next

                ctTotal = ctTotal + 1

            Else
                'anche senza zone rigide 
                For L = 0 To f.nSegment - 1 Step f.nSegment - 1

                    ' With a single segment the step is 0. This guard leaves before any check, so
                    ' such frames get no checker but still count in ctTotal.
                    If f.nSegment - 1 = 0 Then
                        Exit For
                    End If

                    Dim zs0, zs_L0, Mu As Single
                    Dim nStepMu As Integer
                    'vedi check alternativo in _3dmacro.bas per determinazione
                    'di moltiplicatori zona verificata zr0 zr1 in fun. sez
                    If model.ShearChecksOptions.ExcludeNodeDimension Then
                        ' End positions move inward by the scaled node sizes when node dimensions
                        ' are excluded. Example: Len 3, NodeSize(0) 0.4 and a factor 0.5 give 0.2.
                        ' Otherwise the ends are 0 and Len.
                        zs0 = If(L = 0, f.NodeSize(0) * lenev, f.Len - f.NodeSize(1) * leneh)
                    Else
                        zs0 = If(L = 0, 0, f.Len)
                    End If
                    zs_L0 = zs0 / (f.Len) ' minore o uguale a 1


                    ' L serves both as the checker's segment index and as the history index.
                    c = New Checker(f, frames.FrameCollection(nf).FrameResponse, aus, "", L, zs0, Nothing)
                    c.LimitState = als
                    c.nStep = nStep
                    Mu = Single.PositiveInfinity
                    nStepMu = 0

                    Dim nst As Integer = 0
                    If Not progressive Then nst = nStep - 1

                    ' Same worst-step scan as in the interaction branch, at this end.
                    For nStep0 = nst To nStep - 1

                        QQQ = f.erf.FrameHistory.GetForceYShearing(L, nStep0)
                        MMM = f.erf.FrameHistory.MomentZBending(L).Data(nStep0)
                        vvv = -f.ForceXAxial(nStep0, zs_L0)
                        v = vvv / f.GetSection.Area
                        'zs1 = distanza dal filo dell'appoggio del tirante che artecipa al
                        'funzionamento per mexcola degli appoggi
                        GetSLFrmDuct(aus, nStep0, w, frames, f)
                        vsLsd = f.FrameResponse.Duct2(L)
                        Hw = f.Lv(zs0, MMM, QQQ)
                        c.Shear2Check(QQQ, v, zs0, model.ShearChecksOptions.CheckRegulationMinimum, aus, Hw, vsLsd, vvv)
                        c.Stp2 = nStep0

                        If Mu > c.SafetyRatio2 Then 'non < no ='
                            Mu = c.SafetyRatio2
                            nStepMu = nStep0
                        End If
                        If Mu < 1 Then 'non < no ='
                            'SET: già messo a posto il salvataggio del minimo risultato
                            nStepMu = nStep0
                            Exit For
                        End If
                    Next

                    If Not nStepMu = c.Stp2 Then
                        nStep0 = nStepMu
                        QQQ = f.erf.FrameHistory.GetForceYShearing(L, nStep0)
                        MMM = f.erf.FrameHistory.MomentZBending(L).Data(nStep0)
                        vvv = -f.ForceXAxial(nStep0, zs_L0)
                        v = vvv / f.GetSection.Area
                        GetSLFrmDuct(aus, nStep0, w, frames, f)
                        vsLsd = f.FrameResponse.Duct2(L)
                        Hw = f.Lv(zs0, MMM, QQQ)
                        c.Shear2Check(QQQ, v, zs0, model.ShearChecksOptions.CheckRegulationMinimum, aus, Hw, vsLsd, vvv)
                        c.Stp2 = nStep0
                    End If
                    If Mu < 1 Then
                        ctNo = ctNo + 1
                        nNoFrames = True
                    End If

                    Mu = Single.PositiveInfinity
                    nStepMu = 0

                    ' Z-direction scan for F3D frames at this end.
                    If frames.FrameCollection(nf).GetBehaviour() = FrameTemplate.BehaviourType.F3D Then

                        nst = 0
                        If Not progressive Then nst = nStep - 1

                        For nStep0 = nst To nStep - 1

                            QQQ = f.erf.FrameHistory.GetForceZShearing(L, nStep0)
                            MMM = f.erf.FrameHistory.MomentYBending(L).Data(nStep0)
                            vvv = -f.ForceXAxial(nStep0, zs_L0)
                            v = vvv / f.GetSection.Area
                            'zs1 = distanza dal filo dell'appoggio del tirante che artecipa al
                            'funzionamento per cercola degli appoggi
                            GetSLFrmDuct(aus, nStep0, w, frames, f)
                            vsLsd = f.FrameResponse.Duct3(L)
                            Hw = f.Lv(zs0, MMM, QQQ)
                            c.Shear3Check(QQQ, v, zs0, model.ShearChecksOptions.CheckRegulationMinimum, aus, Hw, vsLsd, vvv)
                            c.Stp3 = nStep0

                            If Mu > c.SafetyRatio3 Then
                                Mu = c.SafetyRatio3
                                nStepMu = nStep0
                            End If
                            If Mu < 1 Then 'non < no ='
                                'SET: già messo a posto il salvataggio del minimo risultato
                                nStepMu = nStep0
                                Exit For
                            End If
                        Next

                        If Not nStepMu = c.Stp3 Then
                            nStep0 = nStepMu
                            QQQ = f.erf.FrameHistory.GetForceZShearing(L, nStep0)
                            MMM = f.erf.FrameHistory.MomentYBending(L).Data(nStep0)
                            vvv = -f.ForceXAxial(nStep0, zs_L0)
                            v = vvv / f.GetSection.Area
                            GetSLFrmDuct(aus, nStep0, w, frames, f)
                            vsLsd = f.FrameResponse.Duct3(L)
                            Hw = f.Lv(zs0, MMM, QQQ)
                            c.Shear3Check(QQQ, v, zs0, model.ShearChecksOptions.CheckRegulationMinimum, aus, Hw, vsLsd, vvv)
                            c.Stp3 = nStep0
                        End If
                        If Mu < 1 Then
                            ctNo = ctNo + 1
                            nNoFrames = True
                        End If

                    End If

                    If c.Frame.Checkers Is Nothing Then c.Frame.Checkers = New CheckerCollection

                    c.Frame.Checkers.Add(c)
                    'fine Mu ok

                Next

                ctTotal = ctTotal + 1

            End If
' Reached by checked frames and by skipped beams or interacting frames. A frame is added to
' NotSatisfiedFrames once, however many of its checks failed.
NoPartial:
            SetProgressBar2(nf + 1)
            Application.DoEvents()
            If nNoFrames And Not (NotSatisfiedFrames Is Nothing) Then
                NotSatisfiedFrames.Add(frames.FrameCollection(nf))
            End If
NextFrame:
        Next

        ' The per-wall bar is hidden once the wall is done.
        HideProgressBar2()
    End Sub

    ''' <summary>
    ''' Abort raises ThreadAbortException in the worker, whose catch block restores the controls.
    ''' </summary>
    Private Sub ToolStripButton10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton10.Click
        If Not ChecksThread Is Nothing AndAlso ChecksThread.IsAlive Then
            ChecksThread.Abort()
        End If
    End Sub

    ''' <summary>
    ''' Reruns the selected rows of tab 0 or 1. Other tabs do nothing.
    ''' </summary>
    Private Sub ToolStripButton20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton20.Click

        ReChecks = New CheckerCollection

        If TabControl1.SelectedIndex = 0 Then
            For Each li As ListViewItem In ListView1.SelectedItems
                ReChecks.Add(li.Tag)
            Next
        ElseIf TabControl1.SelectedIndex = 1 Then
            For Each li As ListViewItem In ListView2.SelectedItems
                ReChecks.Add(li.Tag)
            Next
        Else
            Exit Sub
        End If

        If ReChecks.Count = 0 Then
            ShowMessage.ShowMsg(Language.GetFromDictionary("frmChecks", "frmChecks_Msg030"), MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If

        ' Every checker of each selected row's frame is cleared, including unselected ones, before
        ' ReRunChecks recomputes the selected ones.
        For Each ch_ As Checker In ReChecks
            Dim frm As Frame = ch_.Frame
            If Not frm.Checkers Is Nothing Then
                frm.Checkers.Clear()
            End If
        Next

        ChecksThread = New Thread(AddressOf ReRunChecks)
        ChecksThread.Start()
    End Sub

    ''' <summary>
    ''' Rerun is disabled on the envelope tab, because its rows cannot be rerun.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedIndex = 2 Then
            ToolStripButton20.Enabled = False
        Else
            ToolStripButton20.Enabled = True
        End If
    End Sub

    Private Sub ToolStripButton22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton22.Click
        SplitContainer1.Panel1Collapsed = True
        ToolStripButton5.Image = My.Resources.sm_details_tobeopen
        ToolStripButton5.Text = Language.GetFromDictionary("frmChecks", "frmChecks_Msg031")
    End Sub

    ''' <summary>
    ''' A double-click on any of the four lists opens the details of the selected row.
    ''' </summary>
    Private Sub ListView2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick, ListView3.DoubleClick, ListView4.DoubleClick, ListView2.DoubleClick
        ShowSelectedCheckDetails()
    End Sub

    ''' <summary>
    ''' Label7 acts as a link: a click runs DoEnvelope, and the hover handlers below give link-like
    ''' colours.
    ''' </summary>
    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        DoEnvelope()
    End Sub

    Private Sub Label7_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.MouseEnter
        Label7.BackColor = Color.LightGray
        Label7.ForeColor = SystemColors.HotTrack
    End Sub

    Private Sub Label7_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.MouseLeave
        Label7.BackColor = SystemColors.ControlLight
        Label7.ForeColor = Color.Gray
    End Sub

    ''' <summary>
    ''' After confirmation, clears the envelope list and calls RemoveAllCheckers with True, unlike
    ''' the False used by the results clear button.
    ''' </summary>
    Private Sub ToolStripButton23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton23.Click
        Dim n As Integer = ShowMessage.ShowMsg(Language.GetFromDictionary("frmChecks", "frmChecks_Msg032"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "3DMacro")
        If n = vbYes Then
            ListView3.Items.Clear()
            model.RemoveAllCheckers(True)
        End If
    End Sub

    ''' <summary>
    ''' The spinner is enabled only when the selected item is a string equal to the text for key
    ''' frmChecks_Msg033.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged

        If ComboBox2.SelectedItem Is Nothing Then
            NumericUpDown1.Enabled = False
        ElseIf TypeOf ComboBox2.SelectedItem Is String Then
            If CStr(ComboBox2.SelectedItem) = Language.GetFromDictionary("frmChecks", "frmChecks_Msg033") Then
                NumericUpDown1.Enabled = True
            Else
                NumericUpDown1.Enabled = False
            End If
        Else
            NumericUpDown1.Enabled = False
        End If
        UpdateStep()
    End Sub

    ''' <summary>
    ''' Refreshes Label9 with aus.GetCb at the chosen step and Label10 with where that step came
    ''' from. When "all analyses" is chosen, it hides the spinner instead.
    ''' </summary>
    Private Sub UpdateStep()
        Label10.Text = ""
        If ComboBox1.SelectedItem Is Nothing Then
            NumericUpDown1.Visible = False
            Label9.Text = "--"
        ElseIf TypeOf ComboBox1.SelectedItem Is AUStatic Then
            NumericUpDown1.Visible = True
            Dim aus As AUStatic = ComboBox1.SelectedItem
            If TypeOf ComboBox2.SelectedItem Is AnalysisLimitStateStep Then
                Dim AS_ As AnalysisLimitStateStep = ComboBox2.SelectedItem

                ' Setting the spinner raises NumericUpDown1_ValueChanged, which re-enters this
                ' method and takes the same branch before the labels below are written.
                If AS_.nStepDemand < 0 Then
                    NumericUpDown1.Value = AS_.nStepCapacity + 1
                    Label9.Text = FormatStd(aus.GetCb(AS_.nStepCapacity + 1), 4)
                    Label10.Text = Language.GetFromDictionary("frmChecks", "frmChecks_Msg034")
                Else
                    NumericUpDown1.Value = AS_.nStepDemand + 1
                    Label9.Text = FormatStd(aus.GetCb(AS_.nStepDemand + 1), 4)
                    Label10.Text = Language.GetFromDictionary("frmChecks", "frmChecks_Msg035")
                End If
            Else
                Label9.Text = FormatStd(aus.GetCb(CInt(NumericUpDown1.Value)), 4)

                ' Late-bound comparison of the selected item with the text for key
                ' frmChecks_Msg036.
                If (ComboBox2.SelectedItem = Language.GetFromDictionary("frmChecks", "frmChecks_Msg036")) Then
                    Label10.Text = Language.GetFromDictionary("frmChecks", "frmChecks_Msg037")

                ElseIf ComboBox2.SelectedIndex = 0 Then
                    Label10.Text = Language.GetFromDictionary("frmChecks", "frmChecks_Msg038")
                End If
            End If
        Else
            NumericUpDown1.Visible = False
            Label9.Text = "--"
            Label10.Text = Language.GetFromDictionary("frmChecks", "frmChecks_Msg039")
        End If
    End Sub

    Private Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged
        UpdateStep()
    End Sub

    ''' <summary>
    ''' Jumps the spinner to the last step of the chosen analysis. It does nothing in "all analyses"
    ''' mode.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If ComboBox1.SelectedIndex <> 0 Then
            NumericUpDown1.Value = CType(ComboBox1.SelectedItem, AUStatic).GetTotalSteps()
        End If
    End Sub

    ''' <summary>
    ''' Runs the progressive check on the model's first analysis in the click handler itself, not on
    ''' ChecksThread, so the stop button does not reach it.
    ''' </summary>
    Private Sub ToolStripButton24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton24.Click
        ReChecks = Nothing
        Dim n As Integer = RunProgressiveChecks(model.Elements.AUStatics.AUStaticCollection(0))

        If n > 0 Then
            'messaggio fatta verifica progressiva
            ShowMessage.ShowMsg(Language.GetFromDictionary("frmChecks", "frmChecks_Msg040") + Trim(Str(n)) + ".", MsgBoxStyle.Information, "3DMacro - Vert")
        End If

    End Sub

    ''' <summary>
    ''' Hosts the options form in a CustomForm with a fixed starting size. Both are disposed after
    ''' the dialog closes.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        Dim frm As New frmShearChecksOptions
        Dim parentForm = New CustomForm(frm, Language.GetFromDictionary("frmShearChecksOptions", "Text", "Text", "Controls"), False, False, False, False)
        frm.Prepare(model, False)
        frm._parentForm = parentForm
        parentForm.Size = New Size(430, 365)
        parentForm.SetMinimumSize(frm.Size)
        parentForm.ShowDialog()
        parentForm.Dispose()
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Reloads every Frame_Shear_Rupture event from each analysis, scanning each event list from
    ''' last to first. The analysis and a zero prevstep are stored at the same index.
    ''' </summary>
    Private Sub FindFrameCracked()

        FramesCrackedEvents.Clear()
        AUSsFramesCracked.Clear()

        For Each aus As AUStatic In model.Elements.AUStatics
            If Not aus.Events Is Nothing Then
                For I As Integer = aus.Events.Events.Count - 1 To 0 Step -1
                    If aus.Events.Events.EventRecordCollection(I).EventType = EventRecord.EventTypeEnum.Frame_Shear_Rupture Then
                        FramesCrackedEvents.Add(aus.Events.Events.EventRecordCollection(I))
                        ' prevstep is grown to Count + 1 entries before the Add, so the new slot's
                        ' index equals the event's index. Example: with one event stored, prevstep
                        ' gets indices 0 and 1, slot 1 is set to 0, and the count becomes 2.
                        ReDim Preserve prevstep(AUSsFramesCracked.Count)
                        prevstep(AUSsFramesCracked.Count) = 0
                        AUSsFramesCracked.Add(aus)

                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds one ListView4 row per event with element name, wall, classification, analysis name and
    ''' step. The step shown is Step_ + 1 + prevstep. Example: Step_ 11 shows "step 12". The row
    ''' uses image 2 and tags the EventRecord.
    ''' </summary>
    Public Sub AddCrachedFrames(Events As EventRecordCollection, AUSs As AUStaticCollection, lw As ListView)
        For I = 0 To Events.Count - 1

            Dim li As New ListViewItem(Events.EventRecordCollection(I).Element.ElementName(False), 2)
            li.SubItems.Add(Events.EventRecordCollection(I).Element.GetWallName)
            li.SubItems.Add(Events.EventRecordCollection(I).Element.GetElementClassification)
            li.SubItems.Add(AUSs.AUStaticCollection(I).Name)
            li.SubItems.Add("step " + Trim(Str(Events.EventRecordCollection(I).Step_ + 1 + prevstep(I))))
            li.Tag = Events.EventRecordCollection(I)
            lw.Items.Add(li)
        Next
    End Sub

    Private Sub ToolStripButton26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton26.Click
        ShowSelectedCheckDetails()
    End Sub


    ''' <summary>
    ''' Fills slots 1 to 20; slot 0 stays Nothing.
    ''' </summary>
    Private Sub InitMsgFromDictionary()

        Checker_Msg00(1) = Language.GetFromDictionary("Checker", "Checker_Msg001")
        Checker_Msg00(2) = Language.GetFromDictionary("Checker", "Checker_Msg002")
        Checker_Msg00(3) = Language.GetFromDictionary("Checker", "Checker_Msg003")
        Checker_Msg00(4) = Language.GetFromDictionary("Checker", "Checker_Msg004")
        Checker_Msg00(5) = Language.GetFromDictionary("Checker", "Checker_Msg005")
        Checker_Msg00(6) = Language.GetFromDictionary("Checker", "Checker_Msg006")
        Checker_Msg00(7) = Language.GetFromDictionary("Checker", "Checker_Msg007")
        Checker_Msg00(8) = Language.GetFromDictionary("Checker", "Checker_Msg008")
        Checker_Msg00(9) = Language.GetFromDictionary("Checker", "Checker_Msg009")
        Checker_Msg00(10) = Language.GetFromDictionary("Checker", "Checker_Msg010")
        Checker_Msg00(11) = Language.GetFromDictionary("Checker", "Checker_Msg011")
        Checker_Msg00(12) = Language.GetFromDictionary("Checker", "Checker_Msg012")
        Checker_Msg00(13) = Language.GetFromDictionary("Checker", "Checker_Msg013")
        Checker_Msg00(14) = Language.GetFromDictionary("Checker", "Checker_Msg014")
        Checker_Msg00(15) = Language.GetFromDictionary("Checker", "Checker_Msg015")
        Checker_Msg00(16) = Language.GetFromDictionary("Checker", "Checker_Msg016")
        Checker_Msg00(17) = Language.GetFromDictionary("Checker", "Checker_Msg017")
        Checker_Msg00(18) = Language.GetFromDictionary("Checker", "Checker_Msg018")
        Checker_Msg00(19) = Language.GetFromDictionary("Checker", "Checker_Msg019")
        Checker_Msg00(20) = Language.GetFromDictionary("Checker", "Checker_Msg020")


    End Sub

    ''' <summary>
    ''' Checked, it shows in ListView1 only the single worst checker, when it fails. Unchecked, it
    ''' clears the filter and rebuilds all lists.
    ''' </summary>
    Private Sub ToolStripButton28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton28.Click
        If (ToolStripButton28.Checked) Then
            FindMinSafetyFactorInList(ListView1, True)
        Else
            ToolStripTextBox1.Text = ""
            UpdateCheckersList()
        End If
    End Sub

    ''' <summary>
    ''' The same toggle for ListView2, showing the worst checker only when it passes.
    ''' </summary>
    Private Sub ToolStripButton29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton29.Click
        If (ToolStripButton29.Checked) Then
            FindMinSafetyFactorInList(ListView2, False)
        Else
            ToolStripTextBox1.Text = ""
            UpdateCheckersList()
        End If
    End Sub

    ''' <summary>
    ''' Finds the checker with the lowest ratio across all frames. BH frames use SafetyRatio2, F3D
    ''' frames use the lower of both ratios, and other behaviours are ignored. The checker is listed
    ''' only if it lies on the requested side of 1. Example: a minimum of 0.85 goes to ListView1
    ''' with flag 0, and ListView2 stays empty.
    ''' </summary>
    Public Sub FindMinSafetyFactorInList(lv As ListView, UnSatisfy As Boolean)
        'aggiorna la lista delle verifiche
        If Me.IsDisposed = True Then Exit Sub

        lv.Items.Clear()
        lv.BeginUpdate()


        Dim minSafetyFactor As Single = Single.PositiveInfinity

        Dim minchk As Checker

        For Each wall As Surface In model.Elements.Walls
            For Each frame As Frame In wall.Elements.Frames
                If Not frame.Checkers Is Nothing Then
                    For Each chk As Checker In frame.Checkers

                        If frame.GetBehaviour = FrameTemplate.BehaviourType.BH Then
                            ' The strict comparison keeps the first checker found when ratios tie.
                            If minSafetyFactor > chk.SafetyRatio2 Then
                                minchk = chk
                                minSafetyFactor = chk.SafetyRatio2
                            End If
                        ElseIf frame.GetBehaviour = FrameTemplate.BehaviourType.F3D Then
                            If minSafetyFactor > Min(chk.SafetyRatio2, chk.SafetyRatio3) Then
                                minchk = chk
                                minSafetyFactor = Min(chk.SafetyRatio2, chk.SafetyRatio3)
                            End If
                        End If

                    Next
                End If
            Next
        Next

        If Not minchk Is Nothing Then
            If UnSatisfy AndAlso minSafetyFactor < 1 Then
                minchk.AddToListView(lv, Checker_Msg00, 0)
            End If
            If Not UnSatisfy AndAlso minSafetyFactor >= 1 Then
                minchk.AddToListView(lv, Checker_Msg00, 1)
            End If
        End If

        For i As Integer = 0 To lv.Columns.Count - 1
            lv.Columns.Item(i).Width = -2
        Next

        lv.EndUpdate()

    End Sub

    ''' <summary>
    ''' Both radio buttons land here, so progressive always follows RadioButton1.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged, RadioButton1.CheckedChanged
        progressive = RadioButton1.Checked
    End Sub
#End Region

    ''' <summary>
    ''' Delegate that UpdateCheckersList uses to call itself on the UI thread.
    ''' </summary>
    Delegate Sub SubUpdateCheckersList()

End Class
