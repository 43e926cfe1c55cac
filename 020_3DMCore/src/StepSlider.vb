' Lets the user pick an analysis from a drop-down and move through its steps or modes with a track
' bar, a numeric spinner, limit-state buttons and combination-index buttons. VoidModel or
' PrepareFrom first bind the control to a model and reset it, and AddAnalysis fills the drop-down.
' ClickOnAnalysis and SetAnalysis set SelectedAnalysis and then run AnalysisSelected.
' AnalysisSelected rebuilds the track-bar range through SetControlForAnalysis, posts an
' AnalysisSelected order to the model's UI order queue in timer-driven mode, and jumps to the
' current limit-state step. In timer-driven mode each track-bar change restarts Timer1, and the
' tick posts a TrackStepScrolled order; in event-driven mode the change raises
' TrackBarValueChanged instead. The Suspended flag stops that timer-driven path.
Imports lang3dm
Imports ThemeManagementUI
Imports ThemeManagementUI.ShowMessage
Imports BaseLyr.UtilBase
Imports BaseLyr


Public Class StepSlider
    ''' <summary>
    ''' Set by VoidModel or PrepareFrom; AnalysisSelected, SetLblAnStep, SetLastStateList, GetAnStep
    ''' and Button1_Click dereference it, so one of those two must run first.
    ''' </summary>
    Private model As Model
    Dim UIForm As System.Windows.Forms.Form
    Dim FormatRepositories As FormatRepositories
    Public SelectedAnalysis As Analysis
    ''' <summary>
    ''' Is 0 when no analysis is chosen through the initial item, and 3 when a different tag-less
    ''' item is clicked. When nothing is selected it picks the drop-down caption and image, and only
    ''' 0 disables the track bar; it is also sent with every AnalysisSelected order.
    ''' </summary>
    Dim SpecialCase As Integer
    ''' <summary>
    ''' Zero-based index of the generated combination shown for an AUStatic that has generated
    ''' analyses. ToolStripButton5 and ToolStripButton6 step it, ShowCombinationIndex displays it
    ''' one-based, and VoidModel does not reset it.
    ''' </summary>
    Public CurrentCombinationAnalysisIndex As Integer
    ''' <summary>
    ''' A single handler instance is attached to every drop-down item, so a click on any item ends
    ''' in ClickOnAnalysis.
    ''' </summary>
    Dim evtSelectAnalaysis As New EventHandler(AddressOf ClickOnAnalysis)
    ''' <summary>
    ''' When True, track-bar moves in timer-driven mode show no step text and post no order. Suspend
    ''' and Reprise toggle it, and VoidModel clears it.
    ''' </summary>
    Dim Suspended As Boolean

    ''' <summary>
    ''' Index into the selected analysis' limit-state collection; GoToLimitStateStep and
    ''' SetLastStateList put it back to 0 when it reaches the collection count.
    ''' </summary>
    Dim CurrentLimitState As Integer
    ''' <summary>
    ''' GoToLimitStateStep sets this just before moving the track bar, so the ValueChanged that
    ''' follows does not send TabControl1 back to its first page; ProcessTrackBarStep clears it
    ''' after reading it.
    ''' </summary>
    Dim LimitStateSelected As Boolean
    Dim Label2StandardColor As Color
    Dim brush As New SolidBrush(Color.red)
    ''' <summary>
    ''' MainFormTimerDriven posts orders to the model's UI queue, and OtherFormsEventDriven only
    ''' raises TrackBarValueChanged; AnalysisSelected also posts no order in the event-driven mode.
    ''' </summary>
    Public Enum BehaviourType As Integer
        MainFormTimerDriven = 0
        OtherFormsEventDriven
    End Enum
    Public Behaviour As BehaviourType

    Public Event TrackBarValueChanged As TrackBarValueChangedEventHandler

    ''' <summary>
    ''' InitializeComponent has to run before InitDictionary, which writes captions into the
    ''' controls it creates.
    ''' </summary>
    Public Sub New()

    InitializeComponent()
    InitDictionary()


End Sub
    ''' <summary>
    ''' Each caption is looked up by form and control name in the language dictionary. VoidModel
    ''' runs this again at its end, which overwrites the drop-down caption and Label1 text that
    ''' VoidModel set a few lines earlier.
    ''' </summary>
    Private Sub InitDictionary()
        Button1.Text = Language.GetFromDictionary("StepSlider", "Button1", "Text", "Controls")
        Label1.Text = Language.GetFromDictionary("StepSlider", "Label1", "Text", "Controls")
        TabPage1.Text = Language.GetFromDictionary("StepSlider", "TabPage1", "Text", "Controls")
        TabPage2.Text = Language.GetFromDictionary("StepSlider", "TabPage2", "Text", "Controls")
        TabPage4.Text = Language.GetFromDictionary("StepSlider", "TabPage4", "Text", "Controls")
        ToolStripButton1.Text = Language.GetFromDictionary("StepSlider", "ToolStripButton1", "Text", "Controls")
        ToolStripButton2.Text = Language.GetFromDictionary("StepSlider", "ToolStripButton2", "Text", "Controls")
        ToolStripButton3.Text = Language.GetFromDictionary("StepSlider", "ToolStripButton3", "Text", "Controls")
        ToolStripDropDownButton1.Text = Language.GetFromDictionary("StepSlider", "ToolStripDropDownButton1", "Text", "Controls")
        ToolStripDropDownButton1.ToolTipText = Language.GetFromDictionary("StepSlider", "ToolStripDropDownButton1_ToolTip", "Text", "Controls")
        ToolStripLabel1.Text = Language.GetFromDictionary("StepSlider", "ToolStripLabel1", "Text", "Controls")
        ToolStripLabel3.Text = Language.GetFromDictionary("StepSlider", "ToolStripLabel3", "Text", "Controls")
    End Sub
    ''' <summary>
    ''' Resets the control for model m. The drop-down is left with one tag-less item, no analysis is
    ''' selected, SpecialCase and CurrentLimitState are 0, and the track bar ends disabled.
    ''' </summary>
    Public Sub VoidModel(ByVal m As Model, ByVal uiform_ As System.Windows.Forms.Form, reps As FormatRepositories, Optional beh As BehaviourType = BehaviourType.MainFormTimerDriven)
        model = m
        UIForm = uiform_
        FormatRepositories = reps
        Behaviour = beh
        Suspended = False
        ToolStripDropDownButton1.DropDownItems.Clear()
        ' Tag is Nothing on this item, so clicking it takes the no-analysis branch of
        ' ClickOnAnalysis.
        Dim i As ToolStripMenuItem = ToolStripDropDownButton1.DropDownItems.Add(Language.GetFromDictionary("StepSlider", "StepSlider_Msg001"), My.Resources.an_initial, evtSelectAnalaysis)
        ToolStripDropDownButton1.Text = Language.GetFromDictionary("StepSlider", "StepSlider_Msg002")
        ToolStripDropDownButton1.Image = My.Resources.an_initial
        i.ImageScaling = ToolStripItemImageScaling.None
        i.ImageTransparentColor = Color.Magenta
        i.Tag = Nothing
        SpecialCase = 0
        SelectedAnalysis = Nothing
        ' With SelectedAnalysis Nothing and SpecialCase 0, this disables the track bar and copies
        ' its current range into NumericUpDown1.
        SetControlForAnalysis()
        ' Setting the index can raise SelectedIndexChanged, which calls GoToLimitStateStep(True);
        ' with no analysis selected that only shows a disabled message label.
        ToolStripComboBox1.SelectedIndex = 0
        CurrentLimitState = 0
        SetLabel()
        Me.HideLoadStepResultsControls(True)
        ' Collapsing one panel of SplitContainer1 chooses which half is shown: Panel2 is hidden
        ' while nothing is selected, and Panel1 is hidden once an analysis is selected.
        If SelectedAnalysis Is Nothing Then
            SplitContainer1.Panel2Collapsed = True
        Else
            SplitContainer1.Panel1Collapsed = True
        End If
        ToolStrip1.Visible = True
        ToolStrip1.Dock = DockStyle.Top
        InitDictionary()
    End Sub
    ''' <summary>
    ''' Copies the model and the drop-down items of another StepSlider, appending them to the items
    ''' already present here. When OnlyAnalyses is True, only items whose tagged analysis has a
    ''' CurrentState that tests true are copied, so tag-less items are dropped.
    ''' </summary>
    Public Sub PrepareFrom(ss As StepSlider, Optional beh As BehaviourType = BehaviourType.MainFormTimerDriven, Optional ByVal OnlyAnalyses As Boolean = False)
        model = ss.model
        Behaviour = beh
        Dim an As Analysis
        Dim anToBeSelected As Analysis = Nothing

        ' Is False for a tag-less item or an analysis whose CurrentState tests false; with
        ' OnlyAnalyses set, only items where this is True are copied.
        Dim pan As Boolean
        For Each item As ToolStripMenuItem In ss.ToolStripDropDownButton1.DropDownItems
            an = CType(item.Tag, Analysis)
            If an Is Nothing Then
                pan = False
            Else
                If an.CurrentState Then
                    pan = True
                Else
                    pan = False
                End If
            End If

            If Not (OnlyAnalyses) Or pan Then

                ' A tag-less item leaves anToBeSelected as Nothing, so the first copied item that
                ' carries an analysis becomes the selection. For example, with items {placeholder,
                ' A, B} and OnlyAnalyses False, A is selected.
                If anToBeSelected Is Nothing Then anToBeSelected = an
                ' Each new item shares the same Analysis reference as its source item but is wired
                ' to this control's own ClickOnAnalysis.
                Dim i As ToolStripMenuItem = ToolStripDropDownButton1.DropDownItems.Add(item.Text, Nothing, evtSelectAnalaysis)
                i.Tag = item.Tag
                i.Image = item.Image
                i.ImageScaling = item.ImageScaling
                i.ImageTransparentColor = item.ImageTransparentColor
            End If
        Next
        SpecialCase = 0
        SelectedAnalysis = anToBeSelected
        ' Sets up the tabs and range for the chosen analysis and, in timer-driven mode, posts the
        ' selection order.
        AnalysisSelected()

        Me.HideLoadStepResultsControls(True)
        SetLabel()
        If SelectedAnalysis Is Nothing Then
            SplitContainer1.Panel2Collapsed = True
        Else
            SplitContainer1.Panel1Collapsed = True
        End If
        ToolStrip1.Visible = True
        ToolStrip1.Dock = DockStyle.Top
    End Sub
    Public Sub Suspend()
        Suspended = True
    End Sub
    Public Sub Reprise()
        Suspended = False
    End Sub
    ''' <summary>
    ''' With b True, the drop-down is shown and the step label and progress bar are hidden. With b
    ''' False, the step label replaces the drop-down and the progress bar's visibility is left
    ''' unchanged.
    ''' </summary>
    Public Sub HideLoadStepResultsControls(Optional ByVal b As Boolean = True)
        If b Then
            ToolStripProgressBar1.Visible = False
        End If
        ToolStripLabel2.Visible = Not b
        ToolStripDropDownButton1.Visible = b
    End Sub
    ''' <summary>
    ''' Adds a drop-down item tagged with an analysis. A generated AUStatic is replaced by the
    ''' analysis it was generated from, listed under that analysis' own name instead of text, and an
    ''' analysis already listed is ignored.
    ''' </summary>
    Public Sub AddAnalysis(text As String, an As Analysis, image As Image)
        If TypeOf an Is AUStatic Then
            If CType(an, AUStatic).Generated Then
                ' The recursion repeats while GeneratedFrom is itself generated, so the item
                ' always lands on the first non-generated ancestor.
                AddAnalysis(CType(an, AUStatic).GeneratedFrom.Name, CType(an, AUStatic).GeneratedFrom, image)
                Return
            End If
        End If

        ' The comparison is by reference, so adding the same analysis object twice yields a single
        ' item.
        For Each item As ToolStripMenuItem In ToolStripDropDownButton1.DropDownItems
            If item.Tag Is an Then Return
        Next
        Dim i As ToolStripMenuItem = ToolStripDropDownButton1.DropDownItems.Add(text, image, evtSelectAnalaysis)
        i.ImageScaling = ToolStripItemImageScaling.None
        i.ImageTransparentColor = Color.Magenta
        i.Tag = an
        ' Refreshes the Label2 prompt that shows how many analyses are available.
        SetLabel()
    End Sub

    ''' <summary>
    ''' Sets up the tab pages and the track-bar range for SelectedAnalysis, then copies range and
    ''' value into NumericUpDown1. The combination buttons start hidden and are shown again only for
    ''' a combined analysis that has generated analyses.
    ''' </summary>
    Private Sub SetControlForAnalysis()
        ToolStripButton5.Visible = False
        ToolStripButton6.Visible = False
        ToolStripLabel3.Visible = False

        If SelectedAnalysis Is Nothing Then
            If SpecialCase = 0 Then
                TrackBar1.Enabled = False
            End If
        Else
            ' A modal analysis enables only TabPage4 and selects tab index 3. A multimodal
            ' combined analysis enables all three pages with a different Label1 text and a
            ' disabled spinner. Any other analysis disables TabPage4 and moves off index 3.
            If SelectedAnalysis.type = AnalysisType.Modal Then
                TabPage1.Enabled = False
                TabPage2.Enabled = False
                TabPage4.Enabled = True
                Label1.Text = Language.GetFromDictionary("StepSlider", "Label1", "Text", "Controls")
                NumericUpDown1.Enabled = True
                TabControl1.SelectedIndex = 3
            ElseIf (SelectedAnalysis.type = AnalysisType.combined) AndAlso CType(SelectedAnalysis, AUStatic).IsMultimodal Then
                TabPage1.Enabled = True
                TabPage2.Enabled = True
                TabPage4.Enabled = True
                Label1.Text = Language.GetFromDictionary("StepSlider", "StepSlider_Msg034")
                NumericUpDown1.Enabled = False
                If TabControl1.SelectedIndex = 3 Then
                    TabControl1.SelectedIndex = 0
                End If
            Else
                TabPage1.Enabled = True
                TabPage2.Enabled = True
                TabPage4.Enabled = False
                Label1.Text = Language.GetFromDictionary("StepSlider", "Label1", "Text", "Controls")
                If TabControl1.SelectedIndex = 3 Then
                    TabControl1.SelectedIndex = 0
                End If
            End If

            If SelectedAnalysis.type = AnalysisType.combined Then
                Dim tc As AUStatic = SelectedAnalysis
                'Gestione delle combinazioni non derivate
                If CType(SelectedAnalysis, AUStatic).HasGenerated(False) Then
                    ' The generated combination at CurrentCombinationAnalysisIndex is looked up;
                    ' if there is none, a warning is shown and index 0 is used for the range.
                    Dim tc2 As AUStatic = CType(SelectedAnalysis, AUStatic).FindGenerated(CurrentCombinationAnalysisIndex)
                    If tc2 Is Nothing Then
                        ShowMsg(Language.GetFromDictionary("StepSlider", "StepSlider_Msg003"), MsgBoxStyle.Exclamation, "3DMacro")
                        tc2 = CType(SelectedAnalysis, AUStatic).FindGenerated(0)
                    End If
                    ToolStripButton5.Visible = True
                    ToolStripButton6.Visible = True
                    ToolStripLabel3.Visible = True
                    ShowCombinationIndex()

                    ' From here on, the range comes from the generated combination and not from
                    ' its parent.
                    tc = tc2
                End If

                ' Sub-analyses that have not been executed get nStep set to 0, so they add no
                ' steps to the range.
                If Not tc.ForceAnalysis Is Nothing AndAlso tc.ForceAnalysis.CurrentState = Analysis.anNotExec Then
                    tc.ForceAnalysis.nStep = 0
                End If
                If Not tc.DisplacementAnalysis Is Nothing AndAlso tc.DisplacementAnalysis.CurrentState = Analysis.anNotExec Then
                    tc.DisplacementAnalysis.nStep = 0
                End If
                TrackBar1.Minimum = 1

                If Not tc.DisplacementAnalysis Is Nothing Then
                    ' Force steps come first and displacement steps follow them: 10 force steps
                    ' and 5 displacement steps give a range of 1 to 15.
                    TrackBar1.Maximum = tc.ForceAnalysis.nStep + tc.DisplacementAnalysis.nStep
                Else
                    TrackBar1.Maximum = tc.ForceAnalysis.nStep
                End If

                ' When the step total is 0, setting Maximum below Minimum makes the TrackBar lower
                ' Minimum to 0 as well, so Value 0 is valid.
                If TrackBar1.Maximum > 0 Then
                    TrackBar1.Value = 1
                Else
                    TrackBar1.Value = 0
                End If

                TrackBar1.Enabled = True

            ElseIf SelectedAnalysis.type = AnalysisType.Modal Then
                TrackBar1.Minimum = 1
                ' Math.Max keeps at least one position even when no modes are reported.
                TrackBar1.Maximum = Math.Max(1, CType(SelectedAnalysis, AUModal).GetNumModes)

                If TrackBar1.Maximum > 0 Then
                    TrackBar1.Value = 1
                Else
                    TrackBar1.Value = 0
                End If

                TrackBar1.Enabled = True
            Else
                TrackBar1.Minimum = 1
                TrackBar1.Maximum = SelectedAnalysis.nStep

                If TrackBar1.Maximum > 0 Then
                    TrackBar1.Value = 1
                Else
                    TrackBar1.Value = 0
                End If

                TrackBar1.Enabled = True
            End If
        End If
        ' Setting NumericUpDown1.Value raises its ValueChanged, which writes the same value back
        ' to TrackBar1; the TrackBar raises no event when its value does not change.
        NumericUpDown1.Minimum = TrackBar1.Minimum
        NumericUpDown1.Maximum = TrackBar1.Maximum
        NumericUpDown1.Value = TrackBar1.Value

        ToolStrip1.Visible = True
        ToolStrip1.Dock = DockStyle.Top
    End Sub
    ''' <summary>
    ''' Every change, whether from the user, the spinner or GoToLimitStateStep, goes through
    ''' ProcessTrackBarStep.
    ''' </summary>
    Private Sub TrackBar1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.ValueChanged
        ProcessTrackBarStep()
    End Sub
    ''' <summary>
    ''' In timer-driven mode, shows the pending step or mode text and restarts Timer1. In
    ''' event-driven mode, it only raises TrackBarValueChanged.
    ''' </summary>
    Private Sub ProcessTrackBarStep()
        Me.HideLoadStepResultsControls(False)

        If Behaviour = BehaviourType.MainFormTimerDriven Then
            ' Stopping and then restarting on each change pushes the tick back, so a quick run of
            ' changes ends in one TrackStepScrolled order for the final value.
            Timer1.Stop()
            If Suspended Then
                Return
            End If
            If Not SelectedAnalysis Is Nothing AndAlso SelectedAnalysis.type = AnalysisType.Modal Then
                ToolStripLabel2.Text = Language.GetFromDictionary("StepSlider", "StepSlider_Msg004") & Microsoft.VisualBasic.Trim(Str(TrackBar1.Value))
            Else
                ToolStripLabel2.Text = Language.GetFromDictionary("StepSlider", "StepSlider_Msg005") & Microsoft.VisualBasic.Trim(Str(TrackBar1.Value))
            End If
            Timer1.Start()
            ' For non-modal selections, a manual step change returns TabControl1 to its first
            ' page. A change caused by GoToLimitStateStep is skipped, and the flag is cleared
            ' either way so it covers only one change.
            If SelectedAnalysis Is Nothing OrElse SelectedAnalysis.type <> AnalysisType.Modal Then
                If Not LimitStateSelected Then
                    TabControl1.SelectedIndex = 0
                End If
                LimitStateSelected = False
            End If
        Else
            RaiseEvent TrackBarValueChanged()
        End If

        ToolStrip1.Visible = True
        ToolStrip1.Dock = DockStyle.Top
    End Sub
    ''' <summary>
    ''' Selects aus directly, without needing a drop-down item, and then clamps nstep into the
    ''' track-bar range. With a range of 1 to 15, nstep 20 gives 15 and nstep 0 gives 1. This clamp
    ''' overrides any limit-state step that AnalysisSelected chose.
    ''' </summary>
    Public Sub SetAnalysis(aus As AUStatic, nstep As Integer)
        SelectedAnalysis = aus
        SplitContainer1.Panel1Collapsed = True
        AnalysisSelected()
        If nstep < TrackBar1.Minimum Then
            TrackBar1.Value = TrackBar1.Minimum
        ElseIf nstep <= TrackBar1.Maximum Then
            TrackBar1.Value = nstep
        Else
            TrackBar1.Value = TrackBar1.Maximum
        End If
    End Sub
    ''' <summary>
    ''' A tag-less item clears the selection. Its text is compared with a dictionary entry to set
    ''' SpecialCase to 0 on a match and 3 otherwise.
    ''' </summary>
    Public Sub ClickOnAnalysis(sender As Object, e As EventArgs)
        Dim tsm As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        If tsm.Tag Is Nothing Then
            SelectedAnalysis = Nothing
            If tsm.Text = Language.GetFromDictionary("StepSlider", "StepSlider_Msg006") Then
                SpecialCase = 0
            Else
                SpecialCase = 3
            End If
            SplitContainer1.Panel2Collapsed = True
        Else
            SelectedAnalysis = tsm.Tag
            SplitContainer1.Panel1Collapsed = True
        End If
        AnalysisSelected()
    End Sub
    ''' <summary>
    ''' Runs on every selection change and refreshes the range, caption, posted order, limit-state
    ''' step, TabPage2 state and status text, in that order.
    ''' </summary>
    Public Sub AnalysisSelected()
        SetControlForAnalysis()
        If Not SelectedAnalysis Is Nothing Then
            ' The drop-down caption and image are copied from the item tagged with the same
            ' object; if no item matches, the caption stays as it was.
            For Each item As ToolStripDropDownItem In ToolStripDropDownButton1.DropDownItems
                If item.Tag Is SelectedAnalysis Then
                    ToolStripDropDownButton1.Text = item.Text
                    ToolStripDropDownButton1.Image = item.Image
                    Exit For
                End If
            Next
            If TypeOf SelectedAnalysis Is AUModal Then
                TabControl1.SelectTab(2)
            End If
        Else
            If SpecialCase = 0 Then
                ToolStripDropDownButton1.Text = Language.GetFromDictionary("StepSlider", "StepSlider_Msg007")
                ToolStripDropDownButton1.Image = My.Resources.an_initial
            Else
                ToolStripDropDownButton1.Text = Language.GetFromDictionary("StepSlider", "StepSlider_Msg008")
                ToolStripDropDownButton1.Image = My.Resources.an_gdl
            End If
        End If
        ' Only timer-driven mode posts the selection. For an AUStatic with generated combinations,
        ' the posted analysis is the generated one at CurrentCombinationAnalysisIndex, with the
        ' same fallback to index 0 as in SetControlForAnalysis.
        If Behaviour = BehaviourType.MainFormTimerDriven Then
            Dim currStep As Integer = TrackBar1.Value
            If TypeOf SelectedAnalysis Is AUStatic Then
                Dim aus As AUStatic = SelectedAnalysis
                'Gestione delle combinazioni non derivate
                If TypeOf SelectedAnalysis Is AUStatic AndAlso CType(SelectedAnalysis, AUStatic).HasGenerated(False) Then
                    Dim tc2 As AUStatic = CType(SelectedAnalysis, AUStatic).FindGenerated(CurrentCombinationAnalysisIndex)
                    If tc2 Is Nothing Then
                        ShowMsg(Language.GetFromDictionary("StepSlider", "StepSlider_Msg009"), MsgBoxStyle.Exclamation, "3DMacro")
                        tc2 = CType(SelectedAnalysis, AUStatic).FindGenerated(0)
                    End If
                    ToolStripButton5.Visible = True
                    ToolStripButton6.Visible = True
                    ToolStripLabel3.Visible = True
                    ShowCombinationIndex()

                    aus = tc2
                End If
                model.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.AnalysisSelected, {aus, SpecialCase})
            Else
                model.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.AnalysisSelected, {SelectedAnalysis, SpecialCase})
                If Not SelectedAnalysis Is Nothing AndAlso SelectedAnalysis.type = AnalysisType.Modal Then
                    ' The maximum is read again from the mode count and copied to the spinner, so
                    ' both controls share the same upper bound.
                    TrackBar1.Maximum = CType(SelectedAnalysis, AUModal).GetNumModes
                    NumericUpDown1.Maximum = TrackBar1.Maximum
                End If
            End If
        End If
        Dim LimitStateType As Boolean

        ' Combo index 1 selects demand steps; any other index, including 0, selects capacity
        ' steps, which matches ToolStripComboBox1_SelectedIndexChanged.
        If ToolStripComboBox1.SelectedIndex = 1 Then
            LimitStateType = False
        Else
            LimitStateType = True
        End If

        ' The spinner's ValueChanged handler copies nCombModes into TrackBar1 as well.
        If (SelectedAnalysis IsNot Nothing) AndAlso (SelectedAnalysis.type = AnalysisType.combined) AndAlso CType(SelectedAnalysis, AUStatic).IsMultimodal Then
            NumericUpDown1.Value = CType(SelectedAnalysis, AUStatic).nCombModes
        End If
        GoToLimitStateStep(LimitStateType)

        Me.SetLastStateList()

        ' The status text reports step 0 while nothing is selected.
        Dim i As Integer = 0
        If Not SelectedAnalysis Is Nothing Then
            i = TrackBar1.Value
        End If
        SetLblAnStep(model.CurrentAnTime, i, TrackBar1.Maximum)
    End Sub
    ''' <summary>
    ''' Acts as a one-shot timer: it stops itself, so it fires once for each restart made in
    ''' ProcessTrackBarStep, and then posts the current value unless Suspended.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Stop()

        If Not Suspended Then
            If Not SelectedAnalysis Is Nothing AndAlso SelectedAnalysis.type = AnalysisType.Modal Then
                ToolStripLabel2.Text = Language.GetFromDictionary("StepSlider", "StepSlider_Msg010") & Microsoft.VisualBasic.Trim(Str(TrackBar1.Value)) & "..."
            Else
                ToolStripLabel2.Text = Language.GetFromDictionary("StepSlider", "StepSlider_Msg011") & Microsoft.VisualBasic.Trim(Str(TrackBar1.Value)) & "..."
            End If

            model.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.TrackStepScrolled, {TrackBar1.Value})
        End If
    End Sub
    ''' <summary>
    ''' Builds the status text from the type of model.CurrentAn, not from SelectedAnalysis. The text
    ''' is written while the step label is hidden and becomes visible at the next
    ''' HideLoadStepResultsControls(False).
    ''' </summary>
    Public Sub SetLblAnStep(ByVal time As Single, ByVal CurStep As Integer, ByVal TotStep As Integer)
        Dim str1 As String
        Select Case model.CurrentAn.AnType
            Case AnalysisType.static_pushover, AnalysisType.Static_NL
                ' Step 0 shows only the initial message; StepLabel keeps its previous text but is
                ' made visible.
                If CurStep = 0 Then
                    str1 = Language.GetFromDictionary("StepSlider", "StepSlider_Msg012")
                Else
                    str1 = Language.GetFromDictionary("StepSlider", "StepSlider_Msg013") & Trim(Str(CurStep)) & Language.GetFromDictionary("StepSlider", "StepSlider_Msg014") & Trim(Str(TotStep))
                    StepLabel.Text = "Step " & CurStep.ToString
                End If
                StepLabel.Visible = True
                ToolStripLabel2.Text = str1 & " - Pseudotempo: " & FormatStd(time)

            Case 4
                StepLabel.Visible = False
                ' Both counts are shown plus one: CurStep 2 and TotStep 5 read as 3 and 6, while
                ' the period is taken from index CurStep - 1.
                str1 = Language.GetFromDictionary("StepSlider", "StepSlider_Msg015") & Trim(Str(CurStep + 1)) & Language.GetFromDictionary("StepSlider", "StepSlider_Msg016") & Trim(Str(TotStep + 1))
                ToolStripLabel2.Text = str1 & Language.GetFromDictionary("StepSlider", "StepSlider_Msg017") & FormatStd(time)
                period_Label.Text = "T = " & FormatStd((CType(model.CurrentAn.An, AUModal).T(CurStep - 1)), -3, False, False) & " sec"

            Case 3
                StepLabel.Visible = True
                StepLabel.Text = "Step " & CurStep.ToString
                ToolStripLabel2.Text = Language.GetFromDictionary("StepSlider", "StepSlider_Msg018") & Trim(Str(CurStep + 1))

            Case Else
                StepLabel.Visible = False

        End Select

        Me.HideLoadStepResultsControls(True)
        Me.SetLastStateList()

        ToolStrip1.Visible = True
        ToolStrip1.Dock = DockStyle.Top


    End Sub
    ''' <summary>
    ''' TabPage2 is enabled only when the current analysis is a static pushover whose
    ''' ParentPush.PushSet has at least one limit state. With 3 limit states, a CurrentLimitState of
    ''' 3 is reset to 0.
    ''' </summary>
    Private Sub SetLastStateList()
        TabPage2.Enabled = False

        If Not model.CurrentAn Is Nothing Then
            If Not model.CurrentAn.An Is Nothing Then
                If model.CurrentAn.An.type = AnalysisType.static_pushover Then

                    If Not CType(model.CurrentAn.An, StaticAnalysis).ParentPush Is Nothing Then
                        If Not CType(model.CurrentAn.An, StaticAnalysis).ParentPush.PushSet Is Nothing Then
                            If Not CType(model.CurrentAn.An, StaticAnalysis).ParentPush.PushSet.GetLimitStates Is Nothing Then
                                If CType(model.CurrentAn.An, StaticAnalysis).ParentPush.PushSet.GetLimitStates.Count > 0 Then
                                    If CType(model.CurrentAn.An, StaticAnalysis).ParentPush.PushSet.GetLimitStates.Count <= CurrentLimitState Then CurrentLimitState = 0
                                    TabPage2.Enabled = True
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Codes 1 and 2 pick fixed messages; any other code leaves the label text unchanged and only
    ''' shows the tool strip again.
    ''' </summary>
    Public Sub SetLblAnStep(ByVal code As Integer)
        Select Case code
            Case 1
                ToolStripLabel2.Text = Language.GetFromDictionary("StepSlider", "StepSlider_Msg019")

            Case 2
                ToolStripLabel2.Text = Language.GetFromDictionary("StepSlider", "StepSlider_Msg020")
        End Select

        ToolStrip1.Visible = True
        ToolStrip1.Dock = DockStyle.Top

    End Sub
    ''' <summary>
    ''' Moves to the next limit state only if one exists: with 4 limit states, index 2 becomes 3,
    ''' and at 3 nothing happens. The Count in the condition counts as True when nonzero.
    ''' </summary>
    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        If Not SelectedAnalysis Is Nothing AndAlso SelectedAnalysis.type = AnalysisType.combined AndAlso Not (CType(SelectedAnalysis, AUStatic).LimitStates Is Nothing) AndAlso _
            CType(SelectedAnalysis, AUStatic).Limitstates.Count Then
            If CType(SelectedAnalysis, AUStatic).Limitstates.Count > CurrentLimitState + 1 Then
                CurrentLimitState += 1
                Dim LimitStateType As Boolean
                If ToolStripComboBox1.SelectedIndex = 1 Then
                    LimitStateType = False
                Else
                    LimitStateType = True
                End If
                GoToLimitStateStep(LimitStateType)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves to the previous limit state and stops at index 0.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        If Not SelectedAnalysis Is Nothing AndAlso SelectedAnalysis.type = AnalysisType.combined AndAlso Not (CType(SelectedAnalysis, AUStatic).LimitStates Is Nothing) AndAlso _
      CType(SelectedAnalysis, AUStatic).Limitstates.Count Then
            If CurrentLimitState > 0 Then
                CurrentLimitState -= 1
                Dim LimitStateType As Boolean
                If ToolStripComboBox1.SelectedIndex = 1 Then
                    LimitStateType = False
                Else
                    LimitStateType = True
                End If
                GoToLimitStateStep(LimitStateType)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Moves the track bar to the step where the current limit state is reached, using the capacity
    ''' step if Capacity is True and the demand step otherwise. LimitStateSelected is set first so
    ''' the resulting change does not switch tabs.
    ''' </summary>
    Private Sub GoToLimitStateStep(ByVal Capacity As Boolean)
        LimitStateSelected = True
        If SelectedAnalysis Is Nothing Then
            ToolStripLabel1.Text = Language.GetFromDictionary("StepSlider", "StepSlider_Msg025")
            ToolStripLabel1.Enabled = False
        Else
            If SelectedAnalysis.type = AnalysisType.combined Then
                If CType(SelectedAnalysis, AUStatic).LimitStates Is Nothing Then
                    ToolStripLabel1.Text = Language.GetFromDictionary("StepSlider", "StepSlider_Msg021")
                    ToolStripLabel1.Enabled = False
                    Return
                End If
                If CType(SelectedAnalysis, AUStatic).Limitstates.Count = 0 Then
                    ToolStripLabel1.Text = Language.GetFromDictionary("StepSlider", "StepSlider_Msg022")
                    ToolStripLabel1.Enabled = False
                    Return
                End If
                If CType(SelectedAnalysis, AUStatic).Limitstates.Count <= CurrentLimitState Then CurrentLimitState = 0

                ' And and Or do not short-circuit, and And binds tighter, so this reads as (demand
                ' and demand step < 0) or (capacity and capacity step < 0); a negative step sends
                ' the track bar to its last position.
                If (Not Capacity) And CType(SelectedAnalysis, AUStatic).Limitstates.AnalysisLimitStateCollection(CurrentLimitState).nStepDemand < 0 Or
                    Capacity And CType(SelectedAnalysis, AUStatic).Limitstates.AnalysisLimitStateCollection(CurrentLimitState).nStepCapacity < 0 Then
                    ToolStripLabel1.Text = CType(SelectedAnalysis, AUStatic).Limitstates.AnalysisLimitStateCollection(CurrentLimitState).LimitState.Name & Language.GetFromDictionary("StepSlider", "StepSlider_Msg023")
                    TrackBar1.Value = TrackBar1.Maximum
                    ToolStripLabel1.Enabled = True
                Else
                    If Capacity Then
                        ' Stored steps are zero-based, while the track bar starts at 1:
                        ' nStepCapacity 4 gives step 5, shown as (5) and applied only if it lies
                        ' within the range.
                        Dim actstep As Integer = CType(SelectedAnalysis, AUStatic).Limitstates.AnalysisLimitStateCollection(CurrentLimitState).nStepCapacity + 1
                        ToolStripLabel1.Text = CType(SelectedAnalysis, AUStatic).Limitstates.AnalysisLimitStateCollection(CurrentLimitState).LimitState.Name & " (" & actstep & ")"
                        If actstep >= TrackBar1.Minimum And actstep <= TrackBar1.Maximum Then
                            TrackBar1.Value = actstep
                        End If
                        ToolStripLabel1.Enabled = True
                    Else
                        Dim actstep As Integer = CType(SelectedAnalysis, AUStatic).Limitstates.AnalysisLimitStateCollection(CurrentLimitState).nStepDemand + 1
                        ToolStripLabel1.Text = CType(SelectedAnalysis, AUStatic).Limitstates.AnalysisLimitStateCollection(CurrentLimitState).LimitState.Name & " (" & actstep & ")"
                        If actstep >= TrackBar1.Minimum And actstep <= TrackBar1.Maximum Then
                            TrackBar1.Value = actstep
                        End If
                        ToolStripLabel1.Enabled = True
                    End If
                End If
            Else
                ToolStripLabel1.Text = Language.GetFromDictionary("StepSlider", "StepSlider_Msg024")
                ToolStripLabel1.Enabled = False
            End If
        End If
    End Sub
    Private Sub PictureBox1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        e.Graphics.Clear(Color.Yellow)
    End Sub
    ''' <summary>
    ''' Each call builds a new AnStep for the selected analysis at the current track-bar position,
    ''' with every output parameter enabled in the filter.
    ''' </summary>
    Public Function GetAnStep() As AnStep
        Dim an As New AnStep(model)
        Dim fil As New OutParameterFilter
        fil.SetAll()
        an.SetTo(SelectedAnalysis, TrackBar1.Value, fil, True)
        Return an
    End Function

    Private Sub ToolStripComboBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripComboBox1.Click

    End Sub

    Private Sub ToolStripComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged
        If ToolStripComboBox1.SelectedIndex = 0 Then
            GoToLimitStateStep(True)
        Else
            GoToLimitStateStep(False)
        End If
    End Sub

    ''' <summary>
    ''' Opening the tab at index 1 jumps the track bar to the limit-state step again.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedIndex = 1 Then
            If ToolStripComboBox1.SelectedIndex = 0 Then
                GoToLimitStateStep(True)
            Else
                GoToLimitStateStep(False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' With fewer than two drop-down items, a message is shown instead of opening the list.
    ''' </summary>
    Public Sub OpenAnalysisList()
        If ToolStripDropDownButton1.DropDownItems.Count < 2 Then
            CustomBoxMsgs("StepSlider_noanalisys", MsgBoxStyle.Information, "3DMacro")
        Else
            ToolStripDropDownButton1.ShowDropDown()
        End If
    End Sub
    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        OpenAnalysisList()
    End Sub
    ''' <summary>
    ''' The count shown is one less than the number of items: 4 items show 3.
    ''' </summary>
    Private Sub SetLabel()
        If ToolStripDropDownButton1.DropDownItems.Count <= 1 Then
            Label2.Text = Language.GetFromDictionary("StepSlider", "StepSlider_Msg026")
        ElseIf ToolStripDropDownButton1.DropDownItems.Count = 2 Then
            Label2.Text = Language.GetFromDictionary("StepSlider", "StepSlider_Msg027") & vbCrLf & Language.GetFromDictionary("StepSlider", "StepSlider_Msg028")
        Else
            Label2.Text = Language.GetFromDictionary("StepSlider", "StepSlider_Msg029") & Microsoft.VisualBasic.Trim(Str(ToolStripDropDownButton1.DropDownItems.Count - 1)) & Language.GetFromDictionary("StepSlider", "StepSlider_Msg030") & vbCrLf & Language.GetFromDictionary("StepSlider", "StepSlider_Msg031")
        End If
    End Sub
    ''' <summary>
    ''' Rerunning AnalysisSelected posts the selection order again and rebuilds the range, which
    ''' resets the value to 1 before the limit-state jump.
    ''' </summary>
    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        AnalysisSelected()
    End Sub
    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Moves to the next generated combination, limited to CountGenerated - 1: with 3 generated
    ''' analyses, the index runs from 0 to 2.
    ''' </summary>
    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        If CurrentCombinationAnalysisIndex < CType(SelectedAnalysis, AUStatic).CountGenerated - 1 Then
            CurrentCombinationAnalysisIndex += 1
            ShowCombinationIndex()
            AnalysisSelected()
        End If
    End Sub

    ''' <summary>
    ''' Moves to the previous generated combination and stops at index 0.
    ''' </summary>
    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        If CurrentCombinationAnalysisIndex > 0 Then
            CurrentCombinationAnalysisIndex -= 1
            ShowCombinationIndex()
            AnalysisSelected()
        End If
    End Sub
    Private Sub ShowCombinationIndex()
        ToolStripLabel3.Text = "# " & Microsoft.VisualBasic.Trim(Str(CurrentCombinationAnalysisIndex + 1))
    End Sub

    ''' <summary>
    ''' The spinner's Decimal value is converted to Integer; a different value fires
    ''' TrackBar1.ValueChanged and with it ProcessTrackBarStep.
    ''' </summary>
    Private Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged

        TrackBar1.Value = NumericUpDown1.Value

    End Sub

    ''' <summary>
    ''' For a modal analysis, the spinner value minus one is passed as the zero-based mode index.
    ''' For a multimodal combined analysis, both the selection and the model's AUModal are passed.
    ''' In any other case an information message is shown.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Not model.Elements.AUModal Is Nothing AndAlso SelectedAnalysis.type = AnalysisType.Modal Then
            Dim f As New frmModalParameters
            f.Prepare(model.Elements.AUModal, NumericUpDown1.Value - 1)
            f.ShowDialog(Me.ParentForm)
        ElseIf (Not model.Elements.AUModal Is Nothing) AndAlso ((SelectedAnalysis.type = AnalysisType.combined) AndAlso DirectCast(SelectedAnalysis, AUStatic).IsMultimodal) Then
            Dim f As New frmModalParameters
            f.PrepareMult(SelectedAnalysis, model.Elements.AUModal)
            f.ShowDialog(Me.ParentForm)
        Else
            ShowMsg(Language.GetFromDictionary("StepSlider", "StepSlider_Msg033"), MsgBoxStyle.Information, "3DMacro")
        End If
    End Sub

    ''' <summary>
    ''' The event carries no arguments, so handlers must ask the control for the step, for example
    ''' through GetAnStep.
    ''' </summary>
    Public Delegate Sub TrackBarValueChangedEventHandler()
End Class
