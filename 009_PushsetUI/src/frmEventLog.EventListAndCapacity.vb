' Builds and drives the event list of a pushover result viewer, where each row of ListView1
' carries its source object (AnalysisLimitStateStep, LimitState or EventRecord) in Tag, and
' selecting a row loads a detail pane chosen by that type. A limit state's capacity step is either
' fixed by the user through NumericUpDown1 and RadioButton2, or recomputed from its criteria
' through RadioButton1 and Button1. Each change rewrites nStepCapacity and then calls
' RefreshEvents, which rebuilds the list, clips the curve at the last limit state's capacity step
' and relabels the filter button. SuspendListViewEvents keeps the value and radio handlers from
' writing back while the selection handler loads the controls, and SuspendRefreshEvents holds back
' refreshes while filter buttons are toggled together. Because a refresh recreates the rows,
' handlers reselect the edited object by reference afterwards.
Imports Sirio
Imports System.Windows.Forms
Imports _3DMCore
Imports System.Drawing
Imports BaseLyr
Imports ReportLibrary
Imports dxi.Sys
Imports lang3dm
Imports ThemeManagementUI

Partial Public Class frmEventLog
    Inherits FormBase


    ''' <summary>
    ''' The seismic check panel and ToolStripButton14 apply only to pushover (SeismicOrDynamic)
    ''' analyses. For any other type, or when nothing is selected, the panel is hidden and the lower
    ''' pane of SplitContainer2 is collapsed.
    ''' </summary>
    Private Sub UpdateControlsForAnalysis()
        'Mostro i controlli che riportano le verifiche sismiche
        If ToolStripComboBox1.SelectedItem IsNot Nothing AndAlso (CType(ToolStripComboBox1.SelectedItem, AUStatic).AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic Or CType(ToolStripComboBox1.SelectedItem, AUStatic).AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic) Then
            ToolStripButton14.Enabled = True
            Panel4.Visible = True
            SplitContainer2.Panel2Collapsed = False
        Else
            ToolStripButton14.Enabled = False
            Panel4.Visible = False
            SplitContainer2.Panel2Collapsed = True
        End If
    End Sub

    ''' <summary>
    ''' Adds one capacity row for an analysis limit state, but only when the filter lets capacity
    ''' rows through and its capacity step is the step now shown on the analysis bar. Tag is set to
    ''' als so that ListView1_SelectedIndexChanged and the capacity handlers can find the object
    ''' again.
    ''' </summary>
    Public Sub show_limit_capacity_event(aus As AUStatic, als As AnalysisLimitStateStep)
        Dim b0, b1 As Boolean
        Dim D As Single
        Dim ListViewItem1 As ListViewItem

        b0 = Not ToolStripButton13.Checked
        ' The row is allowed when ToolStripButton13 is unchecked, or when ToolStripButton12 is
        ' checked regardless of ToolStripButton13.
        b1 = b0 Or ToolStripButton12.Checked

        ' Example: with the bar on step 12, a state whose nStepCapacity is 12 gets a row, while
        ' one at 11 gets nothing for this step.
        If ((b1 = True) AndAlso (als.nStepCapacity = CEventSequencer1.GetCAnalysisBar1.CurrentStep)) Then
            ' A customized capacity shows only the name between two dictionary messages. A
            ' criteria-based one also shows the limit displacement text from its LSD. Both use
            ' image 4.
            If (als.LimitState.CustomizedCapacity) Then
                ListViewItem1 = New ListViewItem(Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg006") & als.LimitState.Name & Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg007") & "", 4)
                ListView1.Items.Add(ListViewItem1)
            Else
                ListViewItem1 = New ListViewItem(Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg008") & als.LimitState.Name & ": " & als.LimitState.LSD.LimitDisplacementString(als.LimitState, "Nessuno"), 4)
                ListView1.Items.Add(ListViewItem1)
            End If
            ' Four empty sub-items pad the row, so the capacity value below lands in the sixth
            ' column.
            ListViewItem1.SubItems.Add("")
            ListViewItem1.SubItems.Add("")
            ListViewItem1.SubItems.Add("")
            ListViewItem1.SubItems.Add("")
            ' Reads the curve value at nStepCapacity + 1 from the user push set found for aus.
            ' This is the same one-step offset that the spinner applies when it shows this
            ' capacity.
            D = model.PostProcessor.UserPushSets.Find(aus).GetCb(als.nStepCapacity + 1, PushSetBase.CbContextEnum.RealCurve)
            ListViewItem1.SubItems.Add(UtilBase.Format(D, 3, 0, False, False, False))

            ListViewItem1.ForeColor = Color.Black
            ListViewItem1.BackColor = Color.LightGray
            ListViewItem1.Tag = als
        End If
    End Sub


    ''' <summary>
    ''' Variant for a bare LimitState, with the same filter and current-step test as the overload
    ''' above. It uses image 13 for an ultimate state and 4 otherwise, and it adds no value column.
    ''' </summary>
    Public Sub show_limit_capacity_event(aus As AUStatic, ls As LimitState, ultimate As Boolean)
        Dim b0, b1 As Boolean
        Dim ListViewItem1 As ListViewItem
        b0 = Not ToolStripButton13.Checked
        b1 = b0 Or ToolStripButton12.Checked

        If ((b1 = True) AndAlso (ls.nStepCapacity = CEventSequencer1.GetCAnalysisBar1.CurrentStep)) Then
            Dim imageIndex As Integer
            If (ultimate) Then
                imageIndex = 13
            Else
                imageIndex = 4
            End If
            If (ls.CustomizedCapacity) Then
                ListViewItem1 = New ListViewItem(Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg009") & ls.Name & Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg010") & "", imageIndex)
                ListView1.Items.Add(ListViewItem1)
            Else
                ListViewItem1 = New ListViewItem(Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg011") & ls.Name & ": " & ls.LSD.LimitDisplacementString(ls, "Nessuno"), imageIndex)
                ListView1.Items.Add(ListViewItem1)
            End If
            ListViewItem1.SubItems.Add("")
            ListViewItem1.SubItems.Add("")
            ListViewItem1.SubItems.Add("")
            ListViewItem1.SubItems.Add("")

            ListViewItem1.Tag = ls
        End If
    End Sub


    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        ' Raised before any control is loaded, so the NumericUpDown1 and radio button assignments
        ' below do not run their write-back handlers. Without it, just selecting a row would mark
        ' the capacity as customized and trigger a refresh.
        SuspendListViewEvents = True


        ' Rows with no selection or no Tag reset the detail pane. Each other branch is chosen by
        ' the runtime type of the Tag.
        If (ListView1.SelectedItems.Count = 0) Then
            ShowEventNone()
        ElseIf (ListView1.SelectedItems(0).Tag Is Nothing) Then
            ShowEventNone()
        ElseIf (TypeOf ListView1.SelectedItems(0).Tag Is AnalysisLimitStateStep) Then
            SplitContainer1.Panel2Collapsed = False
            Dim als As AnalysisLimitStateStep = ListView1.SelectedItems(0).Tag
            Me.ToolStripLabel5.Text = Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg012") & als.LimitState.Name & ""

            ' A NumericUpDown throws when Value is set above Maximum, so a capacity beyond the
            ' available steps is clamped after a warning. Example: with Maximum 50 and
            ' nStepCapacity 60, the spinner shows 50.
            If (als.nStepCapacity + 1 > NumericUpDown1.Maximum) Then
                ShowMsg(Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg013"))
                NumericUpDown1.Value = NumericUpDown1.Maximum
            Else
                NumericUpDown1.Value = als.nStepCapacity + 1
            End If
            TextBox1.Text = als.LimitState.LSD.LimitDisplacementString
            ' The radio pair mirrors the capacity mode: RadioButton2 means a user-fixed step and
            ' RadioButton1 means criteria-based.
            If (als.LimitState.CustomizedCapacity) Then
                RadioButton2.Checked = True
            Else
                RadioButton1.Checked = True

            End If
        ElseIf (TypeOf ListView1.SelectedItems(0).Tag Is LimitState) Then
            SplitContainer1.Panel2Collapsed = False
            Dim ls As LimitState = ListView1.SelectedItems(0).Tag
            Me.ToolStripLabel5.Text = Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg014") & ls.Name & ")"

            If (ls.nStepCapacity + 1 > NumericUpDown1.Maximum) Then
                ShowMsg(Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg015"))
                NumericUpDown1.Value = NumericUpDown1.Maximum
            Else
                NumericUpDown1.Value = ls.nStepCapacity + 1
            End If
            TextBox1.Text = ls.LSD.LimitDisplacementString
            If (ls.CustomizedCapacity) Then
                RadioButton2.Checked = True
            Else
                RadioButton1.Checked = True

            End If
        ElseIf (TypeOf ListView1.SelectedItems(0).Tag Is EventRecord) Then
            ' Event rows have no capacity to edit, so the capacity pane is collapsed and the step
            ' and element details are shown instead.
            SplitContainer1.Panel2Collapsed = True
            Dim ev As EventRecord = ListView1.SelectedItems(0).Tag
            ToolStripLabel3.Text = ev.GetTypeString
            ShowStepInfo()
            ' Events with no element show a dictionary message and an empty wall label.
            If (ev.Element Is Nothing) Then
                Me.Label6.Text = Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg016")
                Me.Label7.Text = ""

            Else
                Me.Label6.Text = ev.Element.ElementName
                Me.Label7.Text = ev.Element.GetWallName
            End If

        End If
        ' The spinner is editable only in custom mode. For event rows it keeps whatever radio
        ' state the previous selection left.
        NumericUpDown1.Enabled = (RadioButton2.Checked)
        SuspendListViewEvents = False
    End Sub

    Private Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged
        ' Returns while the selection handler is loading controls, so that programmatic value
        ' changes are not taken as user edits.
        If (Not SuspendListViewEvents) Then

        Else
            Exit Sub
        End If

        If (ListView1.SelectedItems.Count > 0) Then
            If ListView1.SelectedItems(0).Tag Is Nothing Then

            ElseIf (TypeOf ListView1.SelectedItems(0).Tag Is AnalysisLimitStateStep) Then
                Dim als As AnalysisLimitStateStep
                als = ListView1.SelectedItems(0).Tag
                ' The spinner is one-based and the stored step is zero-based. Example: a value of
                ' 13 stores step 12.
                als.nStepCapacity = NumericUpDown1.Value - 1
                als.LimitState.CustomizedCapacity = True
                als.LimitState.CustomizedCapacityStep = als.nStepCapacity
                ' Moves the analysis bar to the new step so that the refreshed list, which only
                ' shows capacity rows matching the current step, still contains this row.
                CEventSequencer1.GetCAnalysisBar1.CurrentStep = als.nStepCapacity
                Dim newals As AnalysisLimitStateStep
                ' Recomputes every analysis limit state from last to first. The last one is passed
                ' 1000 as its first argument, and each earlier one is passed the LimitDisplacement
                ' just computed for the state after it.
                Dim newld As Single = 1000
                Dim aus As AUStatic = ToolStripComboBox1.SelectedItem

                'Ricalcolo tutte le capacità
                For i As Integer = aus.LimitStates.Count - 1 To 0 Step -1
                    newals = aus.LimitStates.AnalysisLimitStateCollection(i)
                    newals.nStepCapacity = newals.LimitState.ComputeLimitDisplacement(newld, False)
                    ' The step is copied into the LimitState as well, which is where RefreshEvents
                    ' reads it when it clips the curve.
                    newals.LimitState.nStepCapacity = newals.nStepCapacity
                    newld = newals.LimitState.LimitDisplacement
                Next
                RefreshEvents()
            ElseIf (TypeOf ListView1.SelectedItems(0).Tag Is LimitState) Then
                Dim ls As LimitState = ListView1.SelectedItems(0).Tag
                ls.nStepCapacity = NumericUpDown1.Value - 1
                ls.CustomizedCapacity = True
                ls.CustomizedCapacityStep = ls.nStepCapacity
                CEventSequencer1.GetCAnalysisBar1.CurrentStep = ls.nStepCapacity
                RefreshEvents()
            End If
        End If


    End Sub
    Public Sub RefreshEvents()
        Dim aus As AUStatic
        ' Returns while either suspend flag is set. The bulk filter toggles rely on this to
        ' refresh only once.
        If (Not SuspendRefreshEvents And Not SuspendRefreshEvents2) Then
        Else
            Exit Sub
        End If
        If ToolStripComboBox1.SelectedItem Is Nothing Then Exit Sub
        ' ShowEvents rebuilds the list for the selected analysis, so any selection made before
        ' this call is gone after it.
        ShowEvents(Me.ToolStripComboBox1.SelectedItem)
        aus = ToolStripComboBox1.SelectedItem
        If (Not aus.PushSet Is Nothing) Then
            If (Not aus.PushSet.GetLimitStates Is Nothing) Then
                ' The last limit state of the push set sets how far the first plot series stays
                ' valid. X and Y are both clipped at its capacity step, and then the axes are
                ' refitted.
                Dim ls As LimitState = aus.PushSet.LimitStates.LimitStateCollection(aus.PushSet.LimitStates.Count - 1)
                CGraph1.Series.OutputPlotSeriesCollection(0).XData.RestrictValidityUntil(ls.nStepCapacity)
                CGraph1.Series.OutputPlotSeriesCollection(0).YData.RestrictValidityUntil(ls.nStepCapacity)
                CGraph1.ScaleFit()

            End If
        End If
        ' Counts how many of the thirteen filter buttons are unchecked, and picks one of three
        ' labels for ToolStripButton13 from that count.
        Dim nfalse As Integer

        If Not ToolStripButton18.Checked Then nfalse += 1
        If Not ToolStripButton9.Checked Then nfalse += 1
        If Not ToolStripButton12.Checked Then nfalse += 1
        If Not ToolStripButton11.Checked Then nfalse += 1
        If Not ToolStripButton17.Checked Then nfalse += 1
        If Not ToolStripButton19.Checked Then nfalse += 1

        If Not ToolStripButton4.Checked Then nfalse += 1
        If Not ToolStripButton3.Checked Then nfalse += 1
        If Not ToolStripButton7.Checked Then nfalse += 1
        If Not ToolStripButton8.Checked Then nfalse += 1
        If Not ToolStripButton27.Checked Then nfalse += 1
        If Not ToolStripButton28.Checked Then nfalse += 1
        If Not ToolStripButton26.Checked Then nfalse += 1

        If nfalse = 0 Then
            Me.ToolStripButton13.Text = Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg017")
        ElseIf nfalse = 1 Then
            Me.ToolStripButton13.Text = Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg018")
        Else
            ' Example: three unchecked buttons give Msg019, then "3", then Msg020. Trim removes
            ' the leading space that Str puts before a positive number.
            Me.ToolStripButton13.Text = Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg019") & Trim(Str(nfalse)) & Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg020")
        End If

    End Sub


    ''' <summary>
    ''' CheckedChanged fires on both radios when the choice moves, so this handler acts only when
    ''' RadioButton1 becomes checked, switching the selected capacity back to criteria mode.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        Dim ls As LimitState
        Dim als As AnalysisLimitStateStep
        Dim AUStatic As AUStatic
        If (Not SuspendListViewEvents AndAlso RadioButton1.Checked = True) Then

            ' In criteria mode the spinner is locked, the displacement text is shown and Button1
            ' can edit the criteria.
            NumericUpDown1.Enabled = False
            TextBox1.Visible = True
            Button1.Enabled = True


            AUStatic = ToolStripComboBox1.SelectedItem

            If (ListView1.SelectedItems.Count > 0) Then
                If ListView1.SelectedItems(0).Tag Is Nothing Then

                ElseIf (TypeOf ListView1.SelectedItems(0).Tag Is AnalysisLimitStateStep) Then
                    als = ListView1.SelectedItems(0).Tag
                    SetCapacityByCriteria(als, AUStatic)
                    RefreshEvents()
                    ' Restores the selection by reference on the rebuilt rows, then returns focus
                    ' to the list.
                    For Each it As ListViewItem In ListView1.Items
                        If (it.Tag Is als) Then it.Selected = True
                    Next
                    ListView1.Focus()
                ElseIf (TypeOf ListView1.SelectedItems(0).Tag Is LimitState) Then
                    ls = ListView1.SelectedItems(0).Tag
                    SetCapacityByCriteria(ls)
                    RefreshEvents()
                    For Each it As ListViewItem In ListView1.Items
                        If (it.Tag Is ls) Then it.Selected = True
                    Next
                    ListView1.Focus()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Clears the custom flag and recomputes the step-level capacity, passing the bound that the
    ''' analysis limit states give for als. Only als.nStepCapacity is written here.
    ''' </summary>
    Private Sub SetCapacityByCriteria(ByVal als As AnalysisLimitStateStep, ByVal AUStatic As AUStatic)
        'Ho già fissato prima la capacità con una quantità personalizzata
        als.LimitState.CustomizedCapacity = False


        'Ottengo la capacità richiesta dalle normative
        als.nStepCapacity = als.LimitState.ComputeLimitDisplacement(AUStatic.LimitStates.UpperLimit(als), True, False, True)
    End Sub
    ''' <summary>
    ''' Recomputes a bare LimitState from its criteria with 1000 as the first argument. The result
    ''' is stored both as nStepCapacity and as CustomizedCapacityStep.
    ''' </summary>
    Private Sub SetCapacityByCriteria(ByVal ls As LimitState)
        'Ho già fissato prima la capacità con una quantità personalizzata
        ls.CustomizedCapacity = False
        'Ottengo la capacità richiesta dalle normative
        Dim newld As Single = 1000
        ls.nStepCapacity = ls.ComputeLimitDisplacement(newld, True, False, True)
        ls.CustomizedCapacityStep = ls.nStepCapacity

        ' Also moves the analysis bar's capacity marker for this limit state, when the bar has
        ' one.
        Dim si As StepInfo = CEventSequencer1.GetCAnalysisBar1.CapacityInfo.FindLimitState(ls)
        If (Not si Is Nothing) Then si.nStep = ls.nStepCapacity


    End Sub

    ''' <summary>
    ''' Switches the selected capacity to custom mode and takes the spinner's current value as the
    ''' new capacity, one-based to zero-based. Unlike the spinner handler, this does not move the
    ''' current step or recompute other states.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        Dim ls As LimitState

        If (Not SuspendListViewEvents AndAlso RadioButton2.Checked = True) Then
            NumericUpDown1.Enabled = True
            TextBox1.Visible = False
            Button1.Enabled = False
            If (ListView1.SelectedItems.Count > 0) Then
                If ListView1.SelectedItems(0).Tag Is Nothing Then

                ElseIf (TypeOf ListView1.SelectedItems(0).Tag Is AnalysisLimitStateStep) Then
                    Dim als As AnalysisLimitStateStep
                    als = ListView1.SelectedItems(0).Tag
                    als.nStepCapacity = NumericUpDown1.Value - 1
                    als.LimitState.CustomizedCapacity = True
                    als.LimitState.CustomizedCapacityStep = als.nStepCapacity
                    RefreshEvents()

                    For Each it As ListViewItem In ListView1.Items
                        If (it.Tag Is als) Then it.Selected = True
                    Next
                    ListView1.Focus()
                ElseIf (TypeOf ListView1.SelectedItems(0).Tag Is LimitState) Then
                    ls = ListView1.SelectedItems(0).Tag
                    ls.nStepCapacity = NumericUpDown1.Value - 1
                    ls.CustomizedCapacity = True
                    ls.CustomizedCapacityStep = ls.nStepCapacity
                    RefreshEvents()

                    For Each it As ListViewItem In ListView1.Items
                        If (it.Tag Is ls) Then it.Selected = True
                    Next
                    ListView1.Focus()
                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' Opens the criteria editor for the selected row's limit state, then recomputes the capacities
    ''' that depend on it and refreshes. With no selection or no Tag it does nothing.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim AUStatic As AUStatic
        Dim userPushSet As PushSet
        Dim als As AnalysisLimitStateStep
        Dim alsStep As AnalysisLimitStateStep
        Dim ls As LimitState

        'Devo modificare i parametri per la capacità della verifica

        If (ListView1.SelectedItems.Count = 0) Then Exit Sub
        If (ListView1.SelectedItems(0).Tag Is Nothing) Then
            Exit Sub

        ElseIf (TypeOf ListView1.SelectedItems(0).Tag Is AnalysisLimitStateStep) Then
            als = ListView1.SelectedItems(0).Tag
            Dim reg As Regulation
            reg = model.Regulations.RegulationCollection(model.CurrentRegulation)

            Dim child As frmLimitStateDisp
            ' The dialog is modal and edits the LSD in place. It is disposed as soon as it closes.
            child = New frmLimitStateDisp
            child.Prepare(als.LimitState.LSD, model)
            child.ShowDialog(Me)
            child.Dispose()

            als.LimitState.CustomizedCapacity = False
            ' After the edit, every user push set has all of its analysis limit states recomputed
            ' by criteria, from the last index down to the first.
            For Each userPushSet In model.PostProcessor.UserPushSets
                AUStatic = userPushSet.AUStatic
                Dim x As Integer
                Dim x1 As Single
                Dim x2 As Single = AUStatic.PushSet.Reduced.Displ.Data(AUStatic.PushSet.LimitStates.LimitStateCollection(AUStatic.PushSet.LimitStates.Count - 1).nStepCapacity)
                For x = AUStatic.LimitStates.Count - 1 To 0 Step -1
                    alsStep = AUStatic.LimitStates.AnalysisLimitStateCollection(x)
                    ls = alsStep.LimitState

                    'Ottengo la capacità richiesta dalle normative
                    SetCapacityByCriteria(alsStep, AUStatic)
                    x1 = ls.LimitDisplacement
                Next

            Next
            RefreshEvents()
            For Each it As ListViewItem In ListView1.Items
                If (it.Tag Is als) Then it.Selected = True
            Next

        ElseIf (TypeOf ListView1.SelectedItems(0).Tag Is LimitState) Then
            ls = ListView1.SelectedItems(0).Tag
            EditCapacityCriteria(ls)
            For Each it As ListViewItem In ListView1.Items
                If (it.Tag Is ls) Then it.Selected = True
            Next

        End If
        ListView1.Focus()
    End Sub
    ''' <summary>
    ''' Shows the same modal criteria editor for a LimitState. It then recomputes, for each user
    ''' push set, its last limit state and afterwards all of its analysis limit states, before a
    ''' single refresh.
    ''' </summary>
    Private Sub EditCapacityCriteria(ByVal ls As LimitState)
        Dim reg As Regulation
        reg = model.Regulations.RegulationCollection(model.CurrentRegulation)

        Dim child As frmLimitStateDisp

        child = New frmLimitStateDisp
        child.Prepare(ls.LSD, model)
        child.ShowDialog(Me)
        child.Dispose()

        Dim userPushSet As PushSet
        ' The push set's last limit state is recomputed first. Its nStepCapacity is the value
        ' RefreshEvents later uses to clip the curve.
        For Each userPushSet In model.PostProcessor.UserPushSets
            SetCapacityByCriteria(userPushSet.LimitStates.LimitStateCollection(userPushSet.LimitStates.Count - 1))

        Next
        Dim AUStatic As AUStatic
        Dim als As AnalysisLimitStateStep

        For Each userPushSet In model.PostProcessor.UserPushSets
            AUStatic = userPushSet.AUStatic
            Dim x As Integer
            Dim x1 As Single
            Dim x2 As Single = AUStatic.PushSet.Reduced.Displ.Data(AUStatic.PushSet.LimitStates.LimitStateCollection(AUStatic.PushSet.LimitStates.Count - 1).nStepCapacity)
            For x = AUStatic.LimitStates.Count - 1 To 0 Step -1
                als = AUStatic.LimitStates.AnalysisLimitStateCollection(x)
                ls = als.LimitState
                'Ottengo la capacità richiesta dalle normative
                SetCapacityByCriteria(als, AUStatic)
                x1 = ls.LimitDisplacement
            Next
        Next

        RefreshEvents()

    End Sub
#Region "Left button change"

    ''' <summary>
    ''' Sends the selected analysis and step to the main view, and for an event row with an element,
    ''' selects and isolates that element. Afterwards this form is minimized behind a return window.
    ''' </summary>
    Private Sub ShowInMainForm()
        ' The analysis bar's step is zero-based, so one is added before it is queued. Every branch
        ' queues the same SetAnalysis order.
        Dim flim As Integer = CEventSequencer1.GetCAnalysisBar1.CurrentStep + 1
        If Me.ListView1.SelectedItems.Count = 0 Then

            model.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.SetAnalysis, New Object() {ToolStripComboBox1.SelectedItem, flim})
        ElseIf Me.ListView1.SelectedItems(0).Tag Is Nothing Then
            model.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.SetAnalysis, New Object() {ToolStripComboBox1.SelectedItem, flim})

        ElseIf TypeOf (Me.ListView1.SelectedItems(0).Tag) IsNot EventRecord Then
            model.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.SetAnalysis, New Object() {ToolStripComboBox1.SelectedItem, flim})
        Else
            Dim ev As EventRecord = Me.ListView1.SelectedItems(0).Tag
            model.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.SetAnalysis, New Object() {ToolStripComboBox1.SelectedItem, flim})

            If (Not ev.Element Is Nothing) Then

                ' For an element group, the selection is rebuilt from the group and its subgroups.
                ' The selection becomes the first panel found in the subgroups, or Nothing if none
                ' has panels.
                If (TypeOf ev.Element Is ElementGroup) Then
                    Dim eg As ElementGroup
                    eg = ev.Element
                    model.Selector.UnselectAll()
                    model.Elements.SelectElementInElementGroup(eg, False)
                    Dim p0 As _3DMCore.Panel = Nothing
                    For Each eg1 As ElementGroup In eg.Groups

                        model.Elements.SelectElementInElementGroup(eg1, False)
                        If (p0 Is Nothing) Then
                            If eg1.Panels.Count > 0 Then
                                p0 = eg1.Panels.First
                            End If
                        End If
                    Next

                    model.Selector.Selection = p0
                    ' The tree node is synced only when there is exactly one subgroup and it holds
                    ' exactly one panel, because that is when the selection is a single panel.
                    If Not eg.Groups Is Nothing Then
                        If eg.Groups.Count = 1 Then
                            If Not eg.Groups.ElementGroupCollection(0).Panels Is Nothing Then
                                If eg.Groups.ElementGroupCollection(0).Panels.Count = 1 Then
                                    model.TreeView1.SelectedNode = CType(model.Selector.Selection.GetAsPanel, Element).TreeNode
                                End If
                            End If
                        End If
                    End If
                Else
                    model.Selector.SelectElement(ev.Element, ModelSelector.SelectionModeType.SingleSelection)
                End If

                ' A frame is shown through its reference wall when that wall has a positive Id.
                ' Otherwise the view switches to a top camera with floors hidden, and levels are
                ' shown only down to the frame's own level.
                If (ev.Element.Type = ElementType.Frame) Then
                    Dim wall As Wall
                    wall = CType(ev.Element, Frame).GetReferenceWall
                    If wall IsNot Nothing AndAlso wall.Id > 0 Then
                        model.UI.ViewOnlyWall(wall)
                    Else
                        model.UI.Camera.SetStandard(dxi.Camera.StandardCameraView.Dall_alto)
                        model.ViewOptions.DrawFloors = False
                        For i As Integer = model.Levels.Count - 1 To 0 Step -1
                            ' Levels are scanned from the top down, hiding each one until the
                            ' frame's level is reached. That level is shown and the scan stops.
                            ' Example: with five levels and the frame on index 2, levels 4 and 3
                            ' are hidden and 1 and 0 are not touched.
                            If model.Levels.TDBFloorLevelCollection(i) IsNot model.Levels.TDBFloorLevelCollection(model.Levels.FindLevel(CType(ev.Element, Frame).GetLevel)) Then
                                model.Levels.TDBFloorLevelCollection(i).Show = False
                                model.Levels.HiddenLevels = True
                            Else
                                model.Levels.TDBFloorLevelCollection(i).Show = True
                                Exit For
                            End If
                        Next
                    End If

                Else
                    model.UI.ViewOnlySelectedWall()
                End If

            End If

        End If
        ' The main view must show the computational model for the analysis results. Switching to
        ' it requires a full regenerate and redraw.
        If (Not model.ShowComputationalModel) Then
            model.ShowComputationalModel = True
            model.RigeneraTutto()
            model.RidisegnaTutto()
        End If


        ' The return window keeps a reference to this form while this form stays minimized. The
        ' return window is owned by the main UI form.
        Dim f As New frmBackToForm(model)
        f.SetBackForm(Me, Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg021"), model.ViewOptions.ShowNodesID)
        Me.WindowState = FormWindowState.Minimized
        f.Show(localui.UIForm)

    End Sub

    Private Sub frmEventLog_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Clears the reference that localui keeps to this form once the form is disposed.
        localui.frmEventRecorder = Nothing
    End Sub

    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        ' Bulk toggle for one filter group. If any of buttons 3, 4 or 18 is unchecked, all four
        ' buttons are checked; otherwise all four are cleared. Button 27 follows the group but is
        ' not part of the test. RefreshEvents returns early while the flag is set, so only one
        ' refresh runs at the end.
        SuspendRefreshEvents = True
        If ToolStripButton3.Checked = False Or ToolStripButton4.Checked = False Or ToolStripButton18.Checked = False Then
            ToolStripButton3.Checked = True
            ToolStripButton4.Checked = True
            ToolStripButton18.Checked = True
            ToolStripButton27.Checked = True
        Else
            ToolStripButton3.Checked = False
            ToolStripButton4.Checked = False
            ToolStripButton18.Checked = False
            ToolStripButton27.Checked = False
        End If
        SuspendRefreshEvents = False
        RefreshEvents()
    End Sub

    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        ' Same pattern for buttons 7, 8, 9, 28 and 26. Checking also sets buttons 20, 21, 22 and
        ' 23, which the clearing branch leaves as they are.
        SuspendRefreshEvents = True
        If ToolStripButton7.Checked = False Or ToolStripButton8.Checked = False Or ToolStripButton9.Checked = False Or ToolStripButton28.Checked = False Or ToolStripButton26.Checked = False Then
            ToolStripButton7.Checked = True
            ToolStripButton8.Checked = True
            ToolStripButton9.Checked = True
            ToolStripButton20.Checked = True
            ToolStripButton22.Checked = True
            ToolStripButton23.Checked = True
            ToolStripButton21.Checked = True
            ToolStripButton28.Checked = True
            ToolStripButton26.Checked = True
        Else
            ToolStripButton7.Checked = False
            ToolStripButton8.Checked = False
            ToolStripButton9.Checked = False
            ToolStripButton28.Checked = False
            ToolStripButton26.Checked = False
        End If
        SuspendRefreshEvents = False
        RefreshEvents()
    End Sub

    Private Sub ToolStripButton10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton10.Click
        ' Same pattern for buttons 12, 11, 17 and 19, all of which are tested and set together.
        SuspendRefreshEvents = True
        If ToolStripButton12.Checked = False Or ToolStripButton11.Checked = False Or ToolStripButton19.Checked = False Or ToolStripButton17.Checked = False Then
            ToolStripButton12.Checked = True
            ToolStripButton11.Checked = True
            ToolStripButton17.Checked = True
            ToolStripButton19.Checked = True
        Else
            ToolStripButton12.Checked = False
            ToolStripButton11.Checked = False
            ToolStripButton17.Checked = False
            ToolStripButton19.Checked = False
        End If
        SuspendRefreshEvents = False
        RefreshEvents()
    End Sub


#End Region



End Class
