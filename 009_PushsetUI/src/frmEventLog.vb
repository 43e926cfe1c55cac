' Shows the events recorded during push analyses as a filterable list next to a curve graph, with
' the vertical axis labelled Cb=Vb/W, and a step sequencer. Prepare must run first: it sets the
' filter defaults, fills the analysis combo with incomplete or executed analyses, runs each push
' set's assessment and selects one analysis. Selecting an analysis, in code or by the user,
' rebuilds the control-point list and the curve, then calls ShowEvents. ShowEvents feeds the
' limit-state capacities to the sequencer and lists the events at its current step. The form-level
' SuspendRefreshEvents flag stops the control-point handler from redrawing while the code itself
' sets the selection.
Imports _3DMCore
Imports BaseLyr
Imports System.Math
Imports lang3dm
Imports ThemeManagementUI
Partial Public Class frmEventLog
    Inherits ThemeManagementUI.FormBase

#Region "Method"

    ''' <summary>
    ''' Returns False, after showing a message, when the model has no incomplete or executed
    ''' analysis, and True otherwise. When aus0 is Nothing, the last analysis in the combo is
    ''' selected. SuspendRefreshEvents2 is held True from the start until an analysis has been
    ''' selected.
    ''' </summary>
    Public Function Prepare(ByVal m As _3DMCore.Model, ByVal localui_ As PushsetUI.FormsVulnerability, ByVal aus0 As _3DMCore.AUStatic) As Boolean
        model = m
        localui = localui_
        SuspendListViewEvents = False
        SuspendRefreshEvents2 = True
        SplitContainer1.Panel2Collapsed = True
        ' Default filter state: these toggles are read later by SetAllFilter and FilterEvent, so
        ' every event family starts visible except the one switched off below.
        ToolStripButton7.Checked = True
        ToolStripButton8.Checked = True
        ToolStripButton9.Checked = True
        ToolStripButton3.Checked = True
        ToolStripButton4.Checked = True

        ToolStripButton12.Checked = True 'Y.Riduzione di taglio nei pannelli
        ToolStripButton11.Checked = True 'Y.Frame Interact
        ToolStripButton13.Checked = False 'N.Frame Free 
        ToolStripButton18.Checked = True 'Y. SHear Rupture 
        ToolStripButton17.Checked = True 'Y.N Limit
        ToolStripButton19.Checked = True 'Y.Steps
        ToolStripButton27.Checked = True 'Y.FLISS_Line
        ToolStripButton28.Checked = True 'Y.Frame_Shear_Rupture
        ToolStripButton26.Checked = True 'Y.Frame_N_Limit

        ToolStrip4.Visible = False
        ToolStrip5.Visible = False
        ToolStrip6.Visible = False
        ' The info labels start as placeholders until ShowStepInfo fills them for a selected
        ' event.
        Label5.Text = "--"
        Label6.Text = "--"
        Label7.Text = ""
        Label8.Text = "--"
        Label12.Text = "--"
        Label10.Text = "--"
        Label14.Text = "--"
        Label15.Text = "--"
        Label17.Text = "--"
        Me.UserInfo.CheckVersion()
        ' The sequencer is prepared before any analysis is selected so that its analysis bar
        ' exists when ShowEvents asks for CurrentStep.
        CEventSequencer1.Prepare(model, aus0, Me)
        ListView1.Sorting = SortOrder.None
        CGauge1.PrepareSeismicResistance()

        cGraph1.showLegendControl = False
        cGraph1.showExportGraphControl = True
        cGraph1.showTitleInExportGraph = True
        cGraph1.showLegendInExportGraph = False
        ' The horizontal axis label takes the length unit symbol from the model's current units,
        ' so the caption follows the unit setting active when the form is prepared.
        cGraph1.Prepare(Color.LightYellow, Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg002") & " (" & m.CurrentUnits.Len.Symbol & ")", "Cb=Vb/W", True, True, -1, -1, -1, -1, False, False)
        cGraph1.Area.XAxis.NoExponent = True
        cGraph1.Area.YAxis.NoExponent = True
        cGraph1.Area.Title = Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg003")
        cGraph1.DrawInvalid = True
        SetShowInMainFormButton(False)
        ' The order of these Add calls fixes each image's index, and event rows pick their icon by
        ' the index from GetEventImageIndex. Entries must only be appended, and the themed list
        ' below must keep the same order and the same count of 17.
        With ImageList1.Images
            .Clear()
            .Add(My.Resources.an_run) '0
            .Add(My.Resources.evt_yielding) '1
            .Add(My.Resources.evt_75rupture) '2
            .Add(My.Resources.evt_rupture) '3
            .Add(My.Resources.sm_limitstate) '4
            .Add(My.Resources.evt_panel_shear) '5
            .Add(My.Resources.evt_panel_shear_rupture)
            .Add(My.Resources.evt_panel_rotation)
            .Add(My.Resources.evt_lability)
            .Add(My.Resources.evt_lability)
            .Add(My.Resources.evt_vbreduction)
            .Add(My.Resources.evt_steps)
            .Add(My.Resources.sm_event)
            .Add(My.Resources.sm_limitstate_ultimate)
            .Add(My.Resources.evt_shear_rupture)
            .Add(My.Resources.evt_panel_yelding) '15 evento di taglio pannello
            .Add(My.Resources.FrameAxialCrack)
        End With
        Dim aus_ok As Boolean
        ToolStripComboBox1.Items.Clear()
        ' Only analyses in the incomplete or executed state are offered. The assessment is run for
        ' each one that has a push set before the form shows any capacity.
        For Each aus As _3DMCore.AUStatic In m.Elements.AUStatics
            If aus.CurrentState = Analysis.anIncomplete Or aus.CurrentState = Analysis.anExec Then
                ToolStripComboBox1.Items.Add(aus)
                If aus.PushSet IsNot Nothing Then
                    ' The regulation type chooses the assessment routine: ITA18 uses the NTC18
                    ' variant, and every other type uses the generic one.
                    If m.Regulations.RegulationCollection(m.CurrentRegulation).Type = Regulation.RegulationType.ITA18 Then
                        aus.PushSet.AssessmentProcessNTC18(True)
                    Else
                        aus.PushSet.AssessmentProcess(True)
                    End If

                End If
            End If
        Next
        ' An empty combo means there is nothing to show. The rest of the setup is skipped and the
        ' caller gets False.
        If (ToolStripComboBox1.Items.Count = 0) Then
            ShowMessage.CustomBoxMsgs("frmEventLog_needanalisysruned", MsgBoxStyle.Exclamation, "3DMacro")
            aus_ok = False
        Else
            If aus0 IsNot Nothing Then
                ' Setting SelectedItem on the freshly filled combo raises SelectedIndexChanged.
                ' The handler therefore builds the curve and the event list before the lines below
                ' run.
                ToolStripComboBox1.SelectedItem = aus0
            Else
                ToolStripComboBox1.SelectedItem = ToolStripComboBox1.Items(ToolStripComboBox1.Items.Count - 1)
            End If
            cGraph1.Area.Title = ToolStripComboBox1.SelectedItem.Name
            ' Push analyses are named after direction and shape suffix. Those with no direction
            ' assigned use the analysis name.
            If ToolStripComboBox1.SelectedItem.Direction <> AUStatic.DirectionType.NotAsigned Then
                Me.CGraph1.Name = "Graph_PO_" + ToolStripComboBox1.SelectedItem.DirectionName & "_" & ToolStripComboBox1.SelectedItem.ShapeSuffix
            Else
                Me.CGraph1.Name = "Graph_PO_" + ToolStripComboBox1.SelectedItem.Name
            End If

            SuspendRefreshEvents = False
            SuspendRefreshEvents2 = False
            ' The save button and the work-path button are shown only when UserInfo.OneOfUs is
            ' true.
            ToolStripButton15.Visible = Me.UserInfo.OneOfUs()
            changeWorkPath_tsb.Visible = Me.UserInfo.OneOfUs()
            With changeWorkPath_tsb
                ' Underscores are stripped from the work path in the caption, so "_2" appears as "
                ' - [2]", and an empty path appears as " - [00]". The text is appended to the
                ' existing caption.
                .Text += If(m.CurrentWorkPath <> "", " - [" & m.CurrentWorkPath.Replace("_", "") & "]", " - [00]")
            End With
            SetAllFilter()
            Rearrange()
            UpdateControlsForAnalysis()
            Me.WindowState = FormWindowState.Maximized
            ' The custom theme replaces the resource icons set in the designer and above with
            ' theme images.
            If ColorManagement.ApplyCustomTheme Then
                ColorManagement.ApplyThemeToControl(Me, False, False)
                With ColorManagement.Theme
                    ' Both filter-state images receive the same theme icon, so the open and closed
                    ' filter states look alike under a custom theme.
                    sm_sel_filter_closed = .Filter_Icon
                    sm_sel_filter_open = .Filter_Icon
                    PictureBox1.BackColor = Color.Transparent
                    PictureBox1.Image = .EventBack3D_Icon_48
                    ToolStripLabel2.ImageTransparentColor = Color.Empty
                    ToolStripLabel2.Image = .Event_Icon_16
                    ToolStripLabel7.ImageTransparentColor = Color.Empty
                    ToolStripLabel7.Image = .Event_Icon_16
                    ToolStripButton2.ImageTransparentColor = Color.Empty
                    ToolStripButton2.Image = .Close_Icon_16
                    ToolStripButton1.ImageTransparentColor = Color.Empty
                    ToolStripButton1.Image = .Coord_Expand_icon
                    ToolStripButton13.ImageTransparentColor = Color.Empty
                    ToolStripButton13.Image = .Filter_Icon
                    ToolStripButton24.ImageTransparentColor = Color.Empty
                    ToolStripButton24.Image = .Filter_default_Icon
                    ToolStripButton16.ImageTransparentColor = Color.Empty
                    ToolStripButton16.Image = .Filter_all_Icon
                    ToolStripButton14.ImageTransparentColor = Color.Empty
                    ToolStripButton14.Image = .Update_Icon_16
                    ToolStripButton25.ImageTransparentColor = Color.Empty
                    ToolStripButton25.Image = .Flag_Yellow_Icon_16
                    ToolStripButton12.ImageTransparentColor = Color.Empty
                    ToolStripButton12.Image = .Flag_Yellow_Icon_16
                    ToolStripButton7.ImageTransparentColor = Color.Empty
                    ToolStripButton7.Image = .Evt_Yeldening
                    ToolStripButton8.ImageTransparentColor = Color.Empty
                    ToolStripButton8.Image = .Evt_75Rupture
                    ToolStripButton9.ImageTransparentColor = Color.Empty
                    ToolStripButton9.Image = .Evt_Rupture
                    ToolStripButton22.ImageTransparentColor = Color.Empty
                    ToolStripButton22.Image = .DrawTrave_Icon_16
                    ToolStripButton20.ImageTransparentColor = Color.Empty
                    ToolStripButton20.Image = .DrawPilastro_Icon_16
                    ToolStripButton6.ImageTransparentColor = Color.Empty
                    ToolStripButton6.Image = .DrawTrave_Icon_16
                    ToolStripButton4.ImageTransparentColor = Color.Empty
                    ToolStripButton4.Image = .Evt_Panel_Rotation
                    ToolStripButton3.ImageTransparentColor = Color.Empty
                    ToolStripButton3.Image = .Evt_Panel_Fess
                    ToolStripButton10.ImageTransparentColor = Color.Empty
                    ToolStripButton10.Image = .Event_Icon_16
                    ToolStripButton27.ImageTransparentColor = Color.Empty
                    ToolStripButton27.Image = .Evt_Panel_Snerv_Fless
                    ToolStripButton5.ImageTransparentColor = Color.Empty
                    ToolStripButton5.Image = .sm_panel
                    ToolStripButton18.ImageTransparentColor = Color.Empty
                    ToolStripButton18.Image = .Evt_Panel_Rottura_Taglio
                    ToolStripButton19.ImageTransparentColor = Color.Empty
                    ToolStripButton19.Image = .Evt_Steps
                    ToolStripButton11.ImageTransparentColor = Color.Empty
                    ToolStripButton11.Image = .Evt_Riduzione_Taglio
                    ToolStripButton17.ImageTransparentColor = Color.Empty
                    ToolStripButton17.Image = .Evt_Lability
                    ToolStripButton23.ImageTransparentColor = Color.Empty
                    ToolStripButton23.Image = .Evt_Frame_Interact
                    ToolStripButton21.ImageTransparentColor = Color.Empty
                    ToolStripButton21.Image = .Evt_Frame_Free
                    ToolStripButton15.ImageTransparentColor = Color.Empty
                    ToolStripButton15.Image = .Save_Icon_16
                    ToolStripButton28.ImageTransparentColor = Color.Empty
                    ToolStripButton28.Image = .Evt_Frame_Shear_Rupture
                    ToolStripButton26.ImageTransparentColor = Color.Empty
                    ToolStripButton26.Image = .Evt_Frame_N_Limit

                    ' Rebuilt in the same order as the resource list above, so an event's image
                    ' index still points to the icon for its kind.
                    ImageList1.Images.Clear()
                    ImageList1.Images.Add(.Run_Icon_16)
                    ImageList1.Images.Add(.Evt_Yeldening)
                    ImageList1.Images.Add(.Evt_75Rupture)
                    ImageList1.Images.Add(.Evt_Rupture)
                    ImageList1.Images.Add(.Flag_Red_Icon_16)
                    ImageList1.Images.Add(.Evt_Panel_Fess)
                    ImageList1.Images.Add(.Evt_Panel_Rottura_Taglio)
                    ImageList1.Images.Add(.Evt_Panel_Rotation)
                    ImageList1.Images.Add(.Evt_Lability)
                    ImageList1.Images.Add(.Evt_Lability)
                    ImageList1.Images.Add(.Evt_Riduzione_Taglio)
                    ImageList1.Images.Add(.Evt_Steps)
                    ImageList1.Images.Add(.Event_Icon_16)
                    ImageList1.Images.Add(.Flag_Yellow_Icon_16)
                    ImageList1.Images.Add(.Evt_Frame_Shear_Rupture)
                    ImageList1.Images.Add(.Evt_Panel_Snerv_Fless)
                    ImageList1.Images.Add(.Evt_Frame_N_Limit)
                    Me.TextBox1.BackColor = .Background
                    Me.TextBox1.ForeColor = .Foreground
                    'changeWorkPath_tsb
                    changeWorkPath_tsb.ImageTransparentColor = Color.Empty
                    changeWorkPath_tsb.Image = .OpenWorkPath

                End With
            End If
            aus_ok = True
        End If
        Return aus_ok
    End Function

    ''' <summary>
    ''' Only static analyses are handled; any other analysis type is ignored. A step analysis that
    ''' belongs to a push is redirected to its parent push, whose event list covers the whole push.
    ''' </summary>
    Public Sub ShowEventsFull(ByVal an As Analysis)
        If an.type = Model.anStatic Then
            If CType(an, StaticAnalysis).ParentPush Is Nothing Then
                ShowEvents(CType(an, StaticAnalysis))
            Else
                ShowEvents(CType(an, StaticAnalysis).ParentPush)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Lists only the events of the sequencer's current step for this analysis. Each column is then
    ''' resized, because a width of -2 makes a ListView column fit its header or its content.
    ''' </summary>
    Public Sub ShowEvents(ByVal an As StaticAnalysis)
        ToolStripComboBox1.SelectedItem = an
        ' BeginUpdate and EndUpdate bracket the clear-and-fill so the list is repainted once, not
        ' once per row.
        ListView1.BeginUpdate()
        ListView1.Items.Clear()
        show_evts(an)
        For i As Integer = 0 To ListView1.Columns.Count - 1
            ListView1.Columns(i).Width = -2
        Next
        ListView1.EndUpdate()
    End Sub

    ''' <summary>
    ''' Shows a push: it registers capacities with the sequencer, lists the current step's events
    ''' and sets the step range of NumericUpDown1. Finally it selects the first row and shows its
    ''' details, or shows the no-event state when the list is empty.
    ''' </summary>
    Public Sub ShowEvents(ByVal aus As AUStatic)
        ' The sequencer is re-prepared for this analysis so its bar and capacities start empty
        ' before the limit states are added below.
        CEventSequencer1.Prepare(model, aus, Me)
        ' The graph marker is moved only when a curve exists, to the sequencer's current step on
        ' the first series.
        If cGraph1.Series.Count > 0 Then
            cGraph1.SetCurrentPoint(CEventSequencer1.GetCAnalysisBar1.CurrentStep, 0)
        End If
        ListView1.BeginUpdate()
        ListView1.Items.Clear()

        Dim start_step As Integer = 0
        ' The push set's capacity comes first and uses the last entry of its limit-state
        ' collection.
        If aus.PushSet IsNot Nothing AndAlso aus.PushSet.GetLimitStates IsNot Nothing Then
            'ls available
            Dim ls As LimitState = aus.PushSet.LimitStates.LimitStateCollection(aus.PushSet.LimitStates.Count - 1)
            CEventSequencer1.AddCapacity(ls.nStepCapacity, ls.Name, ls.GetColor, ls)
            show_limit_capacity_event(aus, ls, True)
        End If
        If aus.LimitStates IsNot Nothing Then
            ' The analysis limit states are walked from last to first. A state the sequencer's
            ' capacity info already holds, such as the push set's state added just above, is
            ' skipped, so each limit state gets one capacity mark and one list row.
            For i = aus.LimitStates.Count - 1 To 0 Step -1
                Dim ls_step As AnalysisLimitStateStep = aus.LimitStates.AnalysisLimitStateCollection(i)
                If CEventSequencer1.GetCAnalysisBar1.CapacityInfo.FindLimitState(ls_step.LimitState) Is Nothing Then
                    CEventSequencer1.AddCapacity(ls_step.nStepCapacity, ls_step.LimitState.Name, ls_step.LimitState.GetColor, ls_step)
                    show_limit_capacity_event(aus, ls_step)
                End If
            Next
        End If

        ' The push keeps one event list for both analyses: the displacement events were shifted
        ' by the force step count when loaded, so both share one step axis and are listed once.
        If aus.ForceAnalysis IsNot Nothing Then
            ' Only the force analysis is passed to show_evts. It reads the shared push event list,
            ' so the displacement events appear through it too.
            show_evts(aus.ForceAnalysis)
            start_step = aus.ForceAnalysis.nStep
        End If
        If aus.DisplacementAnalysis IsNot Nothing Then
            ' Step bound example: a force analysis with nStep 10 and a displacement analysis with
            ' nStep 20 give start_step 31, so the selector runs from 1 to 30. Without a
            ' displacement analysis the upper bound is the force nStep minus 1.
            start_step += aus.DisplacementAnalysis.nStep + 1
        End If
        NumericUpDown1.Minimum = 1
        NumericUpDown1.Maximum = start_step - 1

        For i As Integer = 0 To ListView1.Columns.Count - 1
            ListView1.Columns(i).Width = -2
        Next
        ListView1.EndUpdate()
        ' The sequencer is refreshed after the list is filled so its display reflects the
        ' capacities added above.
        CEventSequencer1.Refresh()
        If ListView1.Items.Count > 0 Then
            ListView1.Items(0).Selected = True
            ShowStepInfo()
        Else
            ShowEventNone()
        End If
    End Sub

    Private Sub show_evts(ByVal an As StaticAnalysis)
        Dim lvi As ListViewItem
        ' Events are recorded on the push only, so an analysis outside a push has none to list.
        If an.ParentPush Is Nothing Then Exit Sub
        ' Each listed row shows six columns: type, wall, element name with extra text,
        ' sub-element, classification and the curve value at the event's step.
        For Each er As EventRecord In an.ParentPush.Events.Events
            ' Only events at the sequencer's current step that pass the active filters are listed.
            If (er.Step_ = CEventSequencer1.GetCAnalysisBar1.CurrentStep AndAlso FilterEvent(er)) Then
                Dim n As Integer = er.Step_
                lvi = New ListViewItem("evt", er.GetEventImageIndex)
                ' The push set is looked up from the user push sets by the parent push. When none
                ' is found, the -1 sentinel stays, and every negative value is shown as "--"
                ' instead of a number.
                Dim pushset As PushSet = model.PostProcessor.UserPushSets.Find(an.ParentPush) 'pushset della static analysis 
                Dim cb As Single = -1
                If pushset IsNot Nothing Then
                    cb = pushset.GetCb(er.Step_)
                End If
                ListView1.Items.Add(lvi)
                lvi.Text = er.GetTypeString 'esempio type: distance,spo:step
                ' A record with no element marks the start of the analysis, so the wall, element,
                ' sub-element and classification columns are filled with dashes.
                If er.Element Is Nothing Then
                    'evento di inizio analisi
                    lvi.SubItems.Add("-")
                    lvi.SubItems.Add("-")
                    lvi.SubItems.Add("-")
                    lvi.SubItems.Add("-")
                    If cb >= 0 Then
                        lvi.SubItems.Add(Format(cb, 3, 0, False, False, False))
                    Else
                        lvi.SubItems.Add("--")
                    End If

                Else
                    lvi.SubItems.Add(er.Element.GetWallName)
                    lvi.SubItems.Add(er.Element.ElementName(False) + " " + er.ExtraString)
                    ' Body elements show no sub-element. Frames and every other element type list
                    ' the record's SubElement.
                    If er.Element.type = ElementType.Body Then
                        lvi.SubItems.Add("-")
                    ElseIf er.Element.type = ElementType.Frame Then
                        'se l'elemento è un frame andiamo a visualizzare il subelement con relativo riferimento
                        lvi.SubItems.Add(er.SubElement)
                    Else
                        lvi.SubItems.Add(er.SubElement)
                    End If
                    lvi.SubItems.Add(er.Element.GetElementClassification)
                    If cb >= 0 Then
                        lvi.SubItems.Add(Format(cb, 3, 0, False, False, False))
                    Else
                        lvi.SubItems.Add("--")
                    End If

                End If
                ' The row colour comes from the record, and the record itself is stored in Tag so
                ' that later handlers can read the event behind a row.
                lvi.ForeColor = er.GetEventColor
                lvi.Tag = er
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds a separator row for the force analysis, coloured blue on light cyan, with four empty
    ''' columns and the curve value at nstep. Its Tag is Nothing, which sets it apart from event
    ''' rows, and "--" is shown when the analysis has no user push set.
    ''' </summary>
    Private Sub show_force_analysis_event(ByVal aus As AUStatic, ByVal nstep As Integer)
        Dim lvi As New ListViewItem(Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg004"))
        ListView1.Items.Add(lvi)
        lvi.SubItems.Add("")
        lvi.SubItems.Add("")
        lvi.SubItems.Add("")
        lvi.SubItems.Add("")
        Dim pushset As PushSet = model.PostProcessor.UserPushSets.Find(aus)
        If pushset Is Nothing Then
            lvi.SubItems.Add("--")
        Else
            Dim cb As Single = pushset.GetCb(nstep)
            lvi.SubItems.Add(Format(cb, 3, 0, False, False, False))
        End If
        lvi.ForeColor = Color.Blue
        lvi.BackColor = Color.LightCyan
        lvi.Tag = Nothing
    End Sub

    ''' <summary>
    ''' Adds the matching separator row for the displacement analysis, with the same layout and
    ''' colours, and takes the curve value at nstep from the analysis's user push set.
    ''' </summary>
    Private Sub show_displacement_analysis_event(ByVal aus As AUStatic, ByVal nstep As Integer)
        Dim lvi As New ListViewItem(Language.GetFromDictionary("frmEventLog", "frmEventLog_Msg005"))
        ListView1.Items.Add(lvi)
        lvi.SubItems.Add("")
        lvi.SubItems.Add("")
        lvi.SubItems.Add("")
        lvi.SubItems.Add("")
        Dim cb As Single = model.PostProcessor.UserPushSets.Find(aus).GetCb(nstep)
        lvi.SubItems.Add(Format(cb, 3, 0, False, False, False))
        lvi.ForeColor = Color.Blue
        lvi.BackColor = Color.LightCyan
        lvi.Tag = Nothing
    End Sub

#End Region ''' Method

#Region "Form Event"

    ''' <summary>
    ''' Rebuilds the view for the newly selected analysis: it refills control points, redraws the
    ''' single curve, renames the graph for export and relists the events.
    ''' </summary>
    Private Sub ToolStripComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged
        Dim aus As AUStatic = ToolStripComboBox1.SelectedItem
        cGraph1.Series.Clear()
        ControlPointComboB.Items.Clear()

        ' Control points come from the push set when it defines them. Displacement analyses
        ' without them fall back to the analysis joints.
        If aus IsNot Nothing AndAlso aus.PushSet IsNot Nothing AndAlso aus.PushSet.ModelPoints IsNot Nothing AndAlso aus.PushSet.ModelPoints.Count > 0 Then
            'la tipologia push_set definisce i nodi di controllo
            For Each point As ModelPoint In aus.PushSet.ModelPoints
                'Normalmente un solo punto, il centro di rotazione globale CR2D del 2D
                ControlPointComboB.Items.Add(point)
            Next
        ElseIf (aus IsNot Nothing AndAlso aus.ModelPoints IsNot Nothing AndAlso aus.ModelPoints.Count > 0 AndAlso aus.AUAnalysisType = Analysis.AUAnalysisTypeEnum.Displacement) Then
            For Each amj As AnalysisModelJoint In aus.ModelPoints
                ControlPointComboB.Items.Add(amj)
            Next
        End If

        ' With no control points the curve is added at index 0 under the name "Push".
        Dim index_cp As Integer = 0
        Dim name_cp As String = "Push"
        If (aus IsNot Nothing AndAlso aus.PushSet IsNot Nothing AndAlso Not aus.PushSet.ModelPoints Is Nothing AndAlso aus.PushSet.ModelPoints.Count > 0) Then
            Dim pp As PushSet = aus.PushSet
            ' The push set's ControlPoint supplies the index as its ModelPoint1 value; without
            ' one, the last model point is used. For a displacement analysis the last joint is
            ' used.
            index_cp = If(pp.ControlPoint Is Nothing, pp.ModelPoints.Count - 1, pp.ControlPoint.ModelPoint1)
        ElseIf (aus IsNot Nothing AndAlso aus.ModelPoints IsNot Nothing AndAlso aus.ModelPoints.Count > 0 AndAlso aus.AUAnalysisType = Analysis.AUAnalysisTypeEnum.Displacement) Then
            index_cp = aus.ModelPoints.Count - 1
        End If

        ' The flag stops ControlPointComboB_SelectedIndexChanged from adding a second curve while
        ' the index is set here.
        SuspendRefreshEvents = True
        If ControlPointComboB.Items.Count > 0 Then
            ControlPointComboB.SelectedIndex = index_cp
            name_cp = ControlPointComboB.SelectedItem.ToString
        End If
        SuspendRefreshEvents = False

        ' The final argument labels the curve with the current work path, formatted the same way
        ' as the caption of changeWorkPath_tsb.
        CGraph1.AddPO(name_cp, aus, index_cp, 0, "WorkPath" + If(model.CurrentWorkPath <> "", " - [" & model.CurrentWorkPath.Replace("_", "") & "]", " - [00]"))
        cGraph1.ShowLegend = False
        UpdateControlsForAnalysis()
        cGraph1.Area.Title = ToolStripComboBox1.SelectedItem.Name
        ' Seismic or dynamic analyses are named by direction and shape suffix when a direction is
        ' set, otherwise by their name. Every other type gets a "Graph_" prefix with the analysis
        ' name.
        If CType(ToolStripComboBox1.SelectedItem, AUStatic).AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic Then
            If ToolStripComboBox1.SelectedItem.Direction <> AUStatic.DirectionType.NotAsigned Then
                Me.CGraph1.Name = "Graph_PO_" + ToolStripComboBox1.SelectedItem.DirectionName & "_" & ToolStripComboBox1.SelectedItem.ShapeSuffix
            Else
                Me.CGraph1.Name = "Graph_PO_" + ToolStripComboBox1.SelectedItem.Name
            End If
        Else
            Me.CGraph1.Name = "Graph_" + ToolStripComboBox1.SelectedItem.Name
        End If
        CGraph1.Refresh()
        ' ShowEvents runs after the curve exists, so it can place the graph marker on the
        ' sequencer's current step.
        ShowEvents(aus)
        RefreshEvents()
    End Sub

    ''' <summary>
    ''' Redraws the curve for the control point the user picked. It does nothing while the flag is
    ''' set by the analysis selection handler.
    ''' </summary>
    Private Sub ControlPointComboB_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ControlPointComboB.SelectedIndexChanged
        If SuspendRefreshEvents Then Exit Sub
        Dim aus As AUStatic
        aus = ToolStripComboBox1.SelectedItem
        Dim index_pss As Integer = 0
        ' For OneOfUs users a debug prompt decides the result. Yes keeps the existing curves and
        ' passes the selected index as AddPO's fourth argument, which is 0 otherwise; No clears
        ' the graph. All other users always get a single curve.
        If UserInfo.OneOfUs Then
            If ShowMessage.ShowMsg("Aggiungi curva?", MsgBoxStyle.YesNo, "Debug", False, False, -1) = MsgBoxResult.Yes Then
                index_pss = ControlPointComboB.SelectedIndex
            Else
                cGraph1.Series.Clear()
            End If
        Else
            cGraph1.Series.Clear()
        End If

        CGraph1.AddPO(ControlPointComboB.SelectedItem.ToString, aus, ControlPointComboB.SelectedIndex, index_pss, "WorkPath" + If(model.CurrentWorkPath <> "", " - [" & model.CurrentWorkPath.Replace("_", "") & "]", " - [00]"))

        cGraph1.ShowLegend = False
        UpdateControlsForAnalysis()
        CGraph1.Refresh()
        ' The events are relisted after the graph changes, as in the analysis selection handler,
        ' so the list and the graph marker follow the same analysis.
        ShowEvents(aus)
        RefreshEvents()
    End Sub

#End Region

End Class
