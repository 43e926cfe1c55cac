' Drives the event log window for an analysis push set. The toolbar toggle buttons choose which
' EventRecords are visible: FilterEvent turns the buttons' states into each record's show flag,
' and RefreshEvents then redraws the list. The context menu on the sequencer's analysis bar lets
' the user pin a limit state's capacity to the current step. A pin is accepted only if the
' capacity points keep their order, and another button returns customized capacities to their
' criteria through SetCapacityByCriteria. ShowStepInfo fills the summary labels for the step that
' the sequencer or CGraph1 has selected. Batch changes to the filter buttons set
' SuspendRefreshEvents2 while they run and finish with a single RefreshEvents call.
Imports _3DMCore
Imports lang3dm
Imports BaseLyr
Imports ThemeManagementUI

''' <summary>
''' 3DMacro Push Sets Macro Event log window
''' </summary>
Partial Public Class frmEventLog
    Inherits ThemeManagementUI.FormBase
#Region "Filters"
    ''' <summary>
    ''' Two checks combine here. The element-category buttons raise a shared filtered flag:
    ''' ToolStripButton20 for columns, ToolStripButton22 for beams, ToolStripButton21 for free
    ''' frames and ToolStripButton23 for the rest. Each event is tested against exactly one of 21
    ''' and 23. For example, a beam event on a free frame with ToolStripButton22 unchecked is hidden
    ''' even when its own type button is checked.
    ''' </summary>
    Function FilterEvent(ev As EventRecord) As Boolean
        Dim filtered As Boolean = False
        If ev.Column And Not ToolStripButton20.Checked Then
            filtered = True
        End If
        If ev.Beam And Not ToolStripButton22.Checked Then
            filtered = True
        End If
        If ev.FreeFrame And Not ToolStripButton21.Checked Then
            filtered = True
        End If
        If Not ev.FreeFrame And Not ToolStripButton23.Checked Then
            filtered = True
        End If

        ' The category flag only applies to the Frame_* types. Panel and General types depend on
        ' their type button alone.
        Select Case ev.EventType
            Case EventRecord.EventTypeEnum.Frame_075UltimateRotation
                Return ToolStripButton8.Checked And Not filtered
            Case EventRecord.EventTypeEnum.Frame_UltimateRotation
                Return ToolStripButton9.Checked And Not filtered
            Case EventRecord.EventTypeEnum.Frame_YieldRotation
                Return ToolStripButton7.Checked And Not filtered
            Case EventRecord.EventTypeEnum.Frame_Shear_Rupture
                Return ToolStripButton28.Checked And Not filtered
            Case EventRecord.EventTypeEnum.Frame_OutN
                Return ToolStripButton26.Checked And Not filtered
            Case EventRecord.EventTypeEnum.Panel_Plastic_Diagonal
                Return ToolStripButton3.Checked
            Case EventRecord.EventTypeEnum.Panel_Rotation
                Return ToolStripButton4.Checked
            Case EventRecord.EventTypeEnum.Panel_Rupture_Diagonal
                Return ToolStripButton18.Checked
            Case EventRecord.EventTypeEnum.General_BaseShear_Reduction
                Return ToolStripButton11.Checked
            Case EventRecord.EventTypeEnum.General_Negative_Energy, EventRecord.EventTypeEnum.General_Large_Displacement, EventRecord.EventTypeEnum.General_Lability
                Return ToolStripButton17.Checked
            Case EventRecord.EventTypeEnum.General_MaxSteps, EventRecord.EventTypeEnum.General_MaxStepsRid, EventRecord.EventTypeEnum.General_MaxIter
                Return ToolStripButton19.Checked
            Case EventRecord.EventTypeEnum.Panel_Plastic_Bending
                Return ToolStripButton27.Checked
            ' Event types not listed here are always shown, whatever the buttons say.
            Case Else
                Return True
        End Select
    End Function

    ''' <summary>
    ''' Shows or hides the three filter toolbars together and swaps the toggle icon to match.
    ''' </summary>
    Private Sub ToolStripButton13_CheckStateChanged(sender As Object, e As EventArgs) Handles ToolStripButton13.CheckStateChanged
        SuspendRefreshEvents2 = True
        ToolStrip4.Visible = ToolStripButton13.Checked
        ToolStrip5.Visible = ToolStripButton13.Checked
        ToolStrip6.Visible = ToolStripButton13.Checked
        If ToolStripButton13.Checked Then
            ToolStripButton13.Image = sm_sel_filter_open
        Else
            ToolStripButton13.Image = sm_sel_filter_closed
        End If
        SuspendRefreshEvents2 = False
        RefreshEvents()
    End Sub
    ''' <summary>
    ''' One handler serves every filter button. The show flag is recomputed for each event of both
    ''' the force and the displacement analyses of the selected item, reached through
    ''' ParentPush.Events.Events. Setting Checked in SetDefaultFilter or SetAllFilter raises this
    ''' handler for every button whose value actually changes. When nothing is selected, only
    ''' RefreshEvents runs.
    ''' </summary>
    Private Sub ToolStripButton3_CheckStateChanged(sender As Object, e As EventArgs) Handles _
        ToolStripButton3.CheckStateChanged, ToolStripButton4.CheckStateChanged, ToolStripButton7.CheckStateChanged,
        ToolStripButton8.CheckStateChanged, ToolStripButton9.CheckStateChanged, ToolStripButton12.CheckStateChanged,
        ToolStripButton11.CheckStateChanged, ToolStripButton18.CheckedChanged, ToolStripButton21.CheckedChanged,
        ToolStripButton20.CheckedChanged, ToolStripButton22.CheckedChanged, ToolStripButton23.CheckedChanged,
        ToolStripButton27.CheckedChanged, ToolStripButton28.CheckStateChanged, ToolStripButton26.CheckStateChanged
        If ToolStripComboBox1.SelectedItem IsNot Nothing Then
            If ToolStripComboBox1.SelectedItem.ForceAnalysis IsNot Nothing Then
                For Each ev As EventRecord In ToolStripComboBox1.SelectedItem.ForceAnalysis.ParentPush.Events.Events
                    ev.show = FilterEvent(ev)
                Next
            End If
            If ToolStripComboBox1.SelectedItem.DisplacementAnalysis IsNot Nothing Then
                For Each ev As EventRecord In ToolStripComboBox1.SelectedItem.DisplacementAnalysis.ParentPush.Events.Events
                    ev.show = FilterEvent(ev)
                Next
            End If
        End If
        RefreshEvents()
    End Sub

#End Region
    ''' <summary>
    ''' Closes the window by disposing the form.
    ''' </summary>
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Replaces this window with the mini log. Prepare receives the model, the UI, the selected
    ''' item and this form while it is still alive. The form is then hidden, DoEvents lets the hide
    ''' take effect, and the mini form is shown owned by ParentForm before this form is disposed.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Dim miniform As New frmEventsLogMini
        miniform.Prepare(model, localui, ToolStripComboBox1.SelectedItem, Me)
        Me.Visible = False
        Application.DoEvents()
        miniform.Show(Me.ParentForm)
        Me.Dispose()
    End Sub
    Private Sub ToolStripButton13_Click(sender As Object, e As EventArgs) Handles ToolStripButton13.Click
    End Sub
    Private Sub ToolStripButton16_Click(sender As Object, e As EventArgs) Handles ToolStripButton16.Click
        SetAllFilter()
    End Sub
    ''' <summary>
    ''' Resets to the default view. Beams and non-free frames are switched off, and among the frame
    ''' types only ToolStripButton9 stays on. As traced through FilterEvent, the only Frame_* events
    ''' left visible are Frame_UltimateRotation events whose record has Column and FreeFrame set.
    ''' </summary>
    Private Sub SetDefaultFilter()
        SuspendRefreshEvents2 = True
        ToolStripButton18.Checked = True
        ToolStripButton9.Checked = True
        ToolStripButton12.Checked = True
        ToolStripButton11.Checked = True
        ToolStripButton17.Checked = True
        ToolStripButton19.Checked = True
        ToolStripButton4.Checked = False
        ToolStripButton3.Checked = False
        ToolStripButton7.Checked = False
        ToolStripButton8.Checked = False
        ToolStripButton21.Checked = True 'free frame
        ToolStripButton20.Checked = True 'column
        ToolStripButton22.Checked = False 'beam
        ToolStripButton23.Checked = False 'non free frame
        ToolStripButton27.Checked = False
        ToolStripButton28.Checked = False
        ToolStripButton26.Checked = False
        SuspendRefreshEvents2 = False
        RefreshEvents()
    End Sub
    ''' <summary>
    ''' Checks every toggle, so FilterEvent returns True for every event.
    ''' </summary>
    Private Sub SetAllFilter()
        SuspendRefreshEvents2 = True
        ToolStripButton18.Checked = True
        ToolStripButton9.Checked = True
        ToolStripButton12.Checked = True
        ToolStripButton11.Checked = True
        ToolStripButton17.Checked = True
        ToolStripButton19.Checked = True
        ToolStripButton4.Checked = True
        ToolStripButton3.Checked = True
        ToolStripButton7.Checked = True
        ToolStripButton8.Checked = True
        ToolStripButton21.Checked = True
        ToolStripButton20.Checked = True
        ToolStripButton22.Checked = True
        ToolStripButton23.Checked = True
        ToolStripButton27.Checked = True
        ToolStripButton28.Checked = True
        ToolStripButton26.Checked = True
        SuspendRefreshEvents2 = False
        RefreshEvents()
    End Sub
    ''' <summary>
    ''' The menu item's Tag holds the LimitState stored when the context menu was built.
    ''' </summary>
    Private Sub OnEditCriteria(sender As Object, e As EventArgs)
        Dim ls As LimitState = CType(sender.tag, LimitState)
        EditCapacityCriteria(ls)
    End Sub
    ''' <summary>
    ''' Pins the clicked analysis limit state's capacity to the step currently selected on the
    ''' analysis bar. CapacityInfo must stay ordered with higher steps first. The forward scan stops
    ''' at the clicked entry and rejects the pin if any earlier point has a capacity below the new
    ''' step. The backward scan stops at the same entry and rejects it if any later point has a
    ''' capacity above the step. Example: with entries [A at 30, clicked, C at 10], a step of 20
    ''' passes and a step of 35 fails on A. If the clicked entry is not in the list, both scans
    ''' cover every entry.
    ''' </summary>
    Private Sub OnAlsClick(sender As Object, e As EventArgs)
        Dim InitialStep As Integer
        InitialStep = CEventSequencer1.GetCAnalysisBar1.CurrentStep
        Dim als As AnalysisLimitStateStep = CType(CType(sender, ToolStripMenuItem).Tag, AnalysisLimitStateStep)
        'check with lower steps capacities (this step must have an higher and the previous steps smaller)
        For i = 0 To CEventSequencer1.GetCAnalysisBar1.CapacityInfo.Count - 1
            If CEventSequencer1.GetCAnalysisBar1.CapacityInfo.StepInfoCollection(i).als IsNot Nothing Then 'als point
                If CEventSequencer1.GetCAnalysisBar1.CapacityInfo.StepInfoCollection(i).als Is als Then Exit For
                If CEventSequencer1.GetCAnalysisBar1.CapacityInfo.StepInfoCollection(i).als.nStepCapacity < InitialStep Then
                    ShowMsg(Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg022") & als.LimitState.Name & Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg023"), MsgBoxStyle.Exclamation, "3DMacro")
                    Exit Sub
                End If
            ElseIf CEventSequencer1.GetCAnalysisBar1.CapacityInfo.StepInfoCollection(i).ls IsNot Nothing Then 'ls point
                If CEventSequencer1.GetCAnalysisBar1.CapacityInfo.StepInfoCollection(i).ls.nStepCapacity < InitialStep Then
                    ShowMsg(Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg024") & als.LimitState.Name & Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg025"), MsgBoxStyle.Exclamation, "3DMacro")
                    Exit Sub
                End If
            End If
        Next
        For i = CEventSequencer1.GetCAnalysisBar1.CapacityInfo.Count - 1 To 0 Step -1
            If CEventSequencer1.GetCAnalysisBar1.CapacityInfo.StepInfoCollection(i).als IsNot Nothing Then 'als point
                If CEventSequencer1.GetCAnalysisBar1.CapacityInfo.StepInfoCollection(i).als Is als Then Exit For
                If CEventSequencer1.GetCAnalysisBar1.CapacityInfo.StepInfoCollection(i).als.nStepCapacity > InitialStep Then
                    ShowMsg(Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg026") & als.LimitState.Name & Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg027"), MsgBoxStyle.Exclamation, "3DMacro")
                    Exit Sub
                End If
            ElseIf CEventSequencer1.GetCAnalysisBar1.CapacityInfo.StepInfoCollection(i).ls IsNot Nothing Then 'ls point
                If CEventSequencer1.GetCAnalysisBar1.CapacityInfo.StepInfoCollection(i).ls.nStepCapacity > InitialStep Then
                    ShowMsg(Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg028") & als.LimitState.Name & Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg029"), MsgBoxStyle.Exclamation, "3DMacro")
                    Exit Sub
                End If
            End If
        Next
        ' The step is written to both the LimitState and its AnalysisLimitStateStep, and the
        ' customized flag marks it for the reset button.
        als.LimitState.CustomizedCapacity = True
        als.LimitState.CustomizedCapacityStep = InitialStep
        als.LimitState.nStepCapacity = InitialStep
        als.nStepCapacity = InitialStep
        RefreshEvents()
    End Sub
    ''' <summary>
    ''' Pins the capacity of the last LimitState in the push set to the step of the selected
    ''' ListView row. The row text is one-based, so a row showing "12" gives IniStep 11. Only
    ''' analysis limit state points are checked: any point whose capacity lies beyond IniStep blocks
    ''' the pin. With no row selected, nothing happens.
    ''' </summary>
    Private Sub OnUltimateClick(sender As Object, e As EventArgs)
        If ListView1.SelectedItems.Count Then
            Dim IniStep As Integer = Val(ListView1.SelectedItems(0).Text) - 1
            Dim push As PushSet = CType(ToolStripComboBox1.SelectedItem, AUStatic).PushSet
            Dim ls As LimitState = push.LimitStates.LimitStateCollection(push.LimitStates.Count - 1)
            For i = CEventSequencer1.GetCAnalysisBar1.CapacityInfo.Count - 1 To 0 Step -1
                If CEventSequencer1.GetCAnalysisBar1.CapacityInfo.StepInfoCollection(i).als IsNot Nothing Then 'als point
                    If CEventSequencer1.GetCAnalysisBar1.CapacityInfo.StepInfoCollection(i).als.nStepCapacity > IniStep Then
                        ShowMsg(Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg030") & ls.Name & Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg031"), MsgBoxStyle.Exclamation, "3DMacro")
                        Exit Sub
                    End If
                End If
            Next
            ls.CustomizedCapacity = True
            ls.CustomizedCapacityStep = IniStep
            ls.nStepCapacity = IniStep
            RefreshEvents()
        End If
    End Sub
    ''' <summary>
    ''' A width of -2 tells the ListView to size each column to its header, with the last column
    ''' filling the remaining width.
    ''' </summary>
    Private Sub ListView1_Resize(sender As Object, e As EventArgs) Handles ListView1.Resize
        For i = 0 To ListView1.Columns.Count - 1
            ListView1.Columns(i).Width = -2
        Next
    End Sub
    Private Sub CEventSequencer1_CapacityChanged() Handles CEventSequencer1.CapacityChanged
    End Sub
    ''' <summary>
    ''' Rebuilds the menu on every request. It holds a header with the one-based current step, one
    ''' item per analysis limit state tagged with that state and wired to alsClick, and the ultimate
    ''' item wired to ultimateClick. It can also end with an edit-criteria entry for a capacity
    ''' point under the mouse.
    ''' </summary>
    Private Sub CEventSequencer1_ContextMenu() Handles CEventSequencer1.ContextMenu
        If ToolStripComboBox1.SelectedItem Is Nothing Then Exit Sub
        ' Without analysis limit states the menu would be empty, so a message is shown and no menu
        ' opens.
        If CType(ToolStripComboBox1.SelectedItem, AUStatic).LimitStates Is Nothing Then
            CustomBoxMsgs("frmEventLog_nodispsl", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If
        ContextMenuStrip1.Items.Clear()
        ContextMenuStrip1.Items.Add(Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg032") & Trim(Str(CEventSequencer1.GetCAnalysisBar1.CurrentStep + 1)) & Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg033"))
        For Each als As AnalysisLimitStateStep In CType(ToolStripComboBox1.SelectedItem, AUStatic).LimitStates
            ContextMenuStrip1.Items.Add(als.ToString, My.Resources.Resources.sm_limitstate, alsClick)
            ContextMenuStrip1.Items.Item(ContextMenuStrip1.Items.Count - 1).Tag = als
            ContextMenuStrip1.Items.Item(ContextMenuStrip1.Items.Count - 1).ImageScaling = ToolStripItemImageScaling.None
            ContextMenuStrip1.Items.Item(ContextMenuStrip1.Items.Count - 1).ImageTransparentColor = Color.White
        Next
        ContextMenuStrip1.Items.Add(Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg034"), My.Resources.Resources.sm_limitstate_ultimate, ultimateClick)
        ContextMenuStrip1.Items.Item(ContextMenuStrip1.Items.Count - 1).Tag = Nothing
        ContextMenuStrip1.Items.Item(ContextMenuStrip1.Items.Count - 1).ImageScaling = ToolStripItemImageScaling.None
        ContextMenuStrip1.Items.Item(ContextMenuStrip1.Items.Count - 1).ImageTransparentColor = Color.White
        'El punto ha sido seleccionado por el usuario?
        Dim mousepos As Point = Control.MousePosition
        Dim p2 As PointF = CEventSequencer1.GetCAnalysisBar1PPictureBox1.PointToClient(mousepos)
        Dim si = CEventSequencer1.GetCAnalysisBar1.OnCapacity(p2.X, p2.Y)
        If si IsNot Nothing Then
            si.Highlight = True
            CEventSequencer1.GetCAnalysisBar1PPictureBox1.Refresh()
            'Hay opcion de editar criterios?
            Dim ls As LimitState
            ' Editing criteria is offered only while the point's limit state still takes its
            ' capacity from criteria, that is, when it is not customized. An analysis limit state
            ' takes precedence over a plain limit state.
            If (si.als IsNot Nothing AndAlso Not si.als.LimitState.CustomizedCapacity) OrElse (si.ls IsNot Nothing AndAlso Not si.ls.CustomizedCapacity) Then
                If si.als IsNot Nothing Then
                    ls = si.als.LimitState
                Else
                    ls = si.ls
                End If
                ContextMenuStrip1.Items.Add(New ToolStripSeparator)
                ContextMenuStrip1.Items.Add(Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg035") & si.Info & "...", My.Resources.Resources.sm_limitstate, editcriteriaClick)
                ContextMenuStrip1.Items.Item(ContextMenuStrip1.Items.Count - 1).Tag = ls
                ContextMenuStrip1.Items.Item(ContextMenuStrip1.Items.Count - 1).ImageScaling = ToolStripItemImageScaling.None
                ContextMenuStrip1.Items.Item(ContextMenuStrip1.Items.Count - 1).ImageTransparentColor = Color.White
            End If
        End If
        ' The menu is positioned in the form's client coordinates at the current mouse location.
        Dim mp As System.Drawing.Point = Me.PointToClient(Control.MousePosition)
        ContextMenuStrip1.Show(Me, mp)
    End Sub
    ''' <summary>
    ''' Selecting a step on the sequencer reloads the event list for the selected item.
    ''' </summary>
    Private Sub CEventSequencer1_StepSelected() Handles CEventSequencer1.StepSelected
        ShowEvents(ToolStripComboBox1.SelectedItem)
    End Sub
    Private Sub ToolStripButton24_Click(sender As Object, e As EventArgs) Handles ToolStripButton24.Click
        SetDefaultFilter()
    End Sub
    ''' <summary>
    ''' Returns every customized capacity to its criteria after the user confirms. The last limit
    ''' state is checked on its own, then each analysis limit state. Each customized one adds "name
    ''' ... step), " to the message and raises the count, which selects the singular or plural
    ''' prompt.
    ''' </summary>
    Private Sub ToolStripButton25_Click(sender As Object, e As EventArgs) Handles ToolStripButton25.Click
        Dim aupushset As AUStatic = ToolStripComboBox1.SelectedItem
        If aupushset Is Nothing Then
            ShowMsg(Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg036"), MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If
        ' With no limit states there is nothing to reset, so the method exits without a message.
        If aupushset.PushSet.LimitStates Is Nothing Then Exit Sub
        Dim nCustomizedCapacity As Integer = 0
        Dim msg As String = ""
        'take ULS
        Dim ULS As LimitState = aupushset.PushSet.LimitStates.LimitStateCollection(aupushset.PushSet.LimitStates.Count - 1)
        If ULS.CustomizedCapacity Then
            nCustomizedCapacity += 1
            msg = msg & ULS.Name & Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg037") & ULS.nStepCapacity & "), "
        End If
        For Each als As AnalysisLimitStateStep In aupushset.LimitStates
            If als.LimitState.CustomizedCapacity Then
                nCustomizedCapacity += 1
                msg = msg & als.LimitState.Name & Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg038") & als.nStepCapacity & "), "
            End If
        Next
        ' Removes the trailing ", " left by the last entry.
        If msg <> "" Then msg = Strings.Left(msg, Len(msg) - 2)
        If nCustomizedCapacity = 0 Then
            ShowMsg(Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg039"), MsgBoxStyle.Information, "3DMacro")
            Exit Sub
        ElseIf nCustomizedCapacity = 1 Then
            If ShowMsg(Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg040") & msg & "." & vbCrLf & Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg041"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "3DMacro") = MsgBoxResult.No Then Exit Sub
        Else
            If ShowMsg(Trim(Str(nCustomizedCapacity)) & Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg042") & msg & "." & vbCrLf & Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg043"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "3DMacro") = MsgBoxResult.No Then Exit Sub
        End If
        'set back to none
        If ULS.CustomizedCapacity Then
            ' The last limit state uses the single-argument overload, while analysis limit states
            ' also pass the push set.
            SetCapacityByCriteria(ULS)
        End If
        For Each als As AnalysisLimitStateStep In aupushset.LimitStates
            If als.LimitState.CustomizedCapacity Then
                SetCapacityByCriteria(als, aupushset)
            End If
        Next
        RefreshEvents()
    End Sub
    Private Sub ToolStripLabel2_Click(sender As Object, e As EventArgs) Handles ToolStripLabel2.Click
    End Sub

    ''' <summary>
    ''' Lays the controls out again whenever the window is resized.
    ''' </summary>
    Private Sub frmEventLog_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Rearrange()
    End Sub
    ''' <summary>
    ''' Collapses the detail panel and resets the labels to dashes, but the step information is
    ''' still refreshed.
    ''' </summary>
    Private Sub ShowEventNone()
        SplitContainer1.Panel2Collapsed = True
        ToolStripLabel3.Text = Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg044")
        Label6.Text = "--"
        Label7.Text = ""
        Label8.Text = "--"
        Label12.Text = "--"
        Label10.Text = "--"
        Label14.Text = "--"
        Label15.Text = "--"
        Label17.Text = "--"
        ShowStepInfo()
    End Sub
    ''' <summary>
    ''' The step label shows CurrentStep + 1, since steps are zero-based internally, and it is set
    ''' even when nothing is selected. The other values start at -1.
    ''' </summary>
    Private Sub ShowStepInfo()
        Label5.Text = Trim(Str(CEventSequencer1.GetCAnalysisBar1.CurrentStep + 1))
        If ToolStripComboBox1.SelectedItem Is Nothing Then Exit Sub
        Dim push As PushSet = model.PostProcessor.UserPushSets.Find(ToolStripComboBox1.SelectedItem)
        Dim Cb, reduceddisp, CPdisp, drift As Single, criteria As LimitState
        Cb = -1
        reduceddisp = -1
        CPdisp = -1
        drift = -1
        ' This fallback is taken when the push set cannot be found or lacks bilinear or reduced
        ' data. A displacement analysis reads the current CGraph1 point, Y as Cb and X as the
        ' control displacement; anything else shows dashes. The jump to 1 leaves drift at -1, so
        ' the drift labels end up as "0%" and "--".
        If push Is Nothing OrElse push.Bilinear Is Nothing OrElse push.Reduced Is Nothing Then
            If CType(ToolStripComboBox1.SelectedItem, AUStatic).AUAnalysisType = Analysis.AUAnalysisTypeEnum.Displacement Then
                'display displacement info
                Cb = CGraph1.YCurrent
                CPdisp = CGraph1.XCurrent
                Label8.Text = FormatStd(Cb, 3)
                Dim extra As String = ""
                ' If trimming trailing zeros leaves the text ending in a decimal point, one zero
                ' is appended, so "2." becomes "2.0".
                If FormatStd(CPdisp, -3).TrimEnd("0").Last = "." Then extra = "0"
                Label17.Text = FormatStd(CPdisp, -3).TrimEnd("0") & extra & " " & model.CurrentUnits.Len.Symbol
                Label12.Text = "--"
            Else
                Label8.Text = "--"
                Label12.Text = "--"
                Label17.Text = "--"
            End If
            GoTo 1
        End If
        ' Every push set query uses the one-based step.
        Cb = push.GetCb(CEventSequencer1.GetCAnalysisBar1.CurrentStep + 1)
        push.GetCb(CEventSequencer1.GetCAnalysisBar1.CurrentStep + 1, PushSetBase.CbContextEnum.UnreducedBilinear)
        reduceddisp = push.GetReducedDisplacement(CEventSequencer1.GetCAnalysisBar1.CurrentStep + 1)
        ' The control point is set from ControlPointComboB, and ControlPointDispl runs before
        ' GetCPisplacement reads the displacement. The value read therefore follows the chosen
        ' control point.
        push.SetControlPoint(1, ControlPointComboB.SelectedIndex)
        push.ControlPointDispl()
        CPdisp = push.GetCPisplacement(CEventSequencer1.GetCAnalysisBar1.CurrentStep + 1)
        Dim droftstory As String
        Dim droftposition As String
        ' The story and the position of the maximum drift come back through the two string
        ' arguments.
        drift = push.GetMaxDrift(CEventSequencer1.GetCAnalysisBar1.CurrentStep + 1, droftstory, droftposition)
        ' The last limit state supplies the criteria used to convert the reduced displacement.
        criteria = push.LimitStates.LimitStateCollection(push.LimitStates.Count - 1)
        Label8.Text = FormatStd(Cb, 3)
        ' The reduced displacement is converted by Displacement_ag, then scaled by the criteria's
        ' LSD.S, and shown in g.
        Label12.Text = FormatStd(criteria.Displacement_ag(reduceddisp) * criteria.LSD.S, 3) & " g"
        Dim dec As Integer = -3
        ' The decimals argument is -3 by default. It switches to -1 when trimming trailing zeros
        ' would leave a bare decimal point.
        If FormatStd(CPdisp, dec).TrimEnd("0").Last = "." Then dec = -1
        Label17.Text = UtilBase.FormatUnits(CPdisp, DimensionalFiguresLibrary.dfLen, model.CurrentUnits, dec)
1:      If drift * 100 > 0.0001 Then
            Label10.Text = FormatStd(drift * 100, 3) & "%"
            Label14.Text = droftstory
            Label15.Text = droftposition
        Else
            Label10.Text = "0%"
            Label14.Text = "--"
            Label15.Text = "--"
        End If
    End Sub
    Private Sub ToolStripComboBox1_Click(sender As Object, e As EventArgs) Handles ToolStripComboBox1.Click
    End Sub
    ''' <summary>
    ''' Clicking the picture, the panel or its label all route to ShowInMainForm.
    ''' </summary>
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click, Panel3.Click, Label9.Click
        ShowInMainForm()
    End Sub
    ''' <summary>
    ''' Entering or leaving any of the three controls switches Label9 between the hot-track colour
    ''' and dark gray.
    ''' </summary>
    Private Sub Panel3_MouseEnter(sender As Object, e As EventArgs) Handles PictureBox1.MouseEnter, Panel3.MouseEnter, Label9.MouseEnter
        SetShowInMainFormButton(True)
    End Sub
    Private Sub Panel3_MouseLeave(sender As Object, e As EventArgs) Handles PictureBox1.MouseLeave, Panel3.MouseLeave, Label9.MouseLeave
        SetShowInMainFormButton(False)
    End Sub
    Private Sub SetShowInMainFormButton(mouseon As Boolean)
        If mouseon Then
            Label9.ForeColor = SystemColors.HotTrack
        Else
            Label9.ForeColor = Color.DarkGray
        End If
    End Sub
    ''' <summary>
    ''' SetCurrentPoint from graph
    ''' </summary>
    Private Sub CGraph1_MouseDown(sender As Object, e As MouseEventArgs) Handles CGraph1.MouseDown
        ' Only the first series is used. Its index at the current X becomes both the graph's
        ' current point and the sequencer's zero-based step, which keeps the two views in sync
        ' before the events are reloaded and the form is repainted.
        If CGraph1.Series.Count Then
            Dim currentindex As Integer = CGraph1.FindXCurrentIndex(0)
            CGraph1.SetCurrentPoint(currentindex, 0)
            CEventSequencer1.GetCAnalysisBar1.CurrentStep = currentindex
            Dim aupushset As AUStatic = ToolStripComboBox1.SelectedItem
            ShowEvents(aupushset)
            Me.Refresh()
        End If
    End Sub
End Class
