' Handles limit-state selection on the model settings form: five rows of cells, one per limit
' state, highlight the chosen row and refresh the toolbars for either the locked default limit
' states or custom ones. SetCurrentLimitState is the single refresh point. Toolbar handlers first
' change the current regulation's LimitStateDefinitions or the bkLimitStatesLocked flag, then call
' PrepareSpectrumGraph, then SetCurrentLimitState(CurrentLimitState) so the UI shows the new data.
' All handlers share CurrentLimitState and bkLimitStatesLocked, and all reach the regulation
' through bkRegulations.RegulationCollection(bkCurrentRegulation). The last handlers apply to EU
' regulations only: they turn the spectrum-type combo and the three ag text boxes into regulation
' data and redraw the spectrum.
Imports System.Runtime.InteropServices
Imports lang3dm
Imports ThemeManagementUI

Partial Public Class frmModelSettings
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Stores i as the selected index and repaints the form to match. Each of the five rows
    ''' (SL1..SL5 plus their header label) turns yellow when its index 0..4 equals i and white
    ''' otherwise, so exactly one row is highlighted. Any other i, such as a negative one, leaves
    ''' every row white and keeps the default texts set just below. Example: i = 2 paints the SL3
    ''' row yellow and sets Label181 to Msg123 followed by SL3.Text, and ToolStripLabel2 to
    ''' SL3.Text.
    ''' </summary>
    Public Sub SetCurrentLimitState(ByVal i As Integer)
        'store value
        CurrentLimitState = i
        'Default...
        Label181.Text = language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg120") : ToolStripLabel2.Text = "--"
        'preset controls backcolor
        If i = 0 Then
            SL1.BackColor = Color.Yellow : P_SL1.BackColor = Color.Yellow : Tr_SL1.BackColor = Color.Yellow : Pga_SL1.BackColor = Color.Yellow : Fo_SL1.BackColor = Color.Yellow : T_SL1.BackColor = Color.Yellow : Eta_SL1.BackColor = Color.Yellow : S_SL1.BackColor = Color.Yellow : Tb_SL1.BackColor = Color.Yellow : Tc_SL1.BackColor = Color.Yellow : Td_SL1.BackColor = Color.Yellow : Label184.BackColor = Color.Yellow
            'Get current SL
            Label181.Text = language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg121") & SL1.Text : ToolStripLabel2.Text = SL1.Text
        Else
            SL1.BackColor = Color.White : P_SL1.BackColor = Color.White : Tr_SL1.BackColor = Color.White : Pga_SL1.BackColor = Color.White : Fo_SL1.BackColor = Color.White : T_SL1.BackColor = Color.White : Eta_SL1.BackColor = Color.White : S_SL1.BackColor = Color.White : Tb_SL1.BackColor = Color.White : Tc_SL1.BackColor = Color.White : Td_SL1.BackColor = Color.White : Label184.BackColor = Color.White
        End If
        If i = 1 Then
            SL2.BackColor = Color.Yellow : P_SL2.BackColor = Color.Yellow : Tr_SL2.BackColor = Color.Yellow : Pga_SL2.BackColor = Color.Yellow : Fo_SL2.BackColor = Color.Yellow : T_SL2.BackColor = Color.Yellow : Eta_SL2.BackColor = Color.Yellow : S_SL2.BackColor = Color.Yellow : Tb_SL2.BackColor = Color.Yellow : Tc_SL2.BackColor = Color.Yellow : Td_SL2.BackColor = Color.Yellow : Label185.BackColor = Color.Yellow
            'Get current SL
            Label181.Text = language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg122") & SL2.Text : ToolStripLabel2.Text = SL2.Text
        Else
            SL2.BackColor = Color.White : P_SL2.BackColor = Color.White : Tr_SL2.BackColor = Color.White : Pga_SL2.BackColor = Color.White : Fo_SL2.BackColor = Color.White : T_SL2.BackColor = Color.White : Eta_SL2.BackColor = Color.White : S_SL2.BackColor = Color.White : Tb_SL2.BackColor = Color.White : Tc_SL2.BackColor = Color.White : Td_SL2.BackColor = Color.White : Label185.BackColor = Color.White
        End If
        If i = 2 Then
            SL3.BackColor = Color.Yellow : P_SL3.BackColor = Color.Yellow : Tr_SL3.BackColor = Color.Yellow : Pga_SL3.BackColor = Color.Yellow : Fo_SL3.BackColor = Color.Yellow : T_SL3.BackColor = Color.Yellow : Eta_SL3.BackColor = Color.Yellow : S_SL3.BackColor = Color.Yellow : Tb_SL3.BackColor = Color.Yellow : Tc_SL3.BackColor = Color.Yellow : Td_SL3.BackColor = Color.Yellow : Label186.BackColor = Color.Yellow
            'Get current SL
            Label181.Text = language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg123") & SL3.Text : ToolStripLabel2.Text = SL3.Text
        Else
            SL3.BackColor = Color.White : P_SL3.BackColor = Color.White : Tr_SL3.BackColor = Color.White : Pga_SL3.BackColor = Color.White : Fo_SL3.BackColor = Color.White : T_SL3.BackColor = Color.White : Eta_SL3.BackColor = Color.White : S_SL3.BackColor = Color.White : Tb_SL3.BackColor = Color.White : Tc_SL3.BackColor = Color.White : Td_SL3.BackColor = Color.White : Label186.BackColor = Color.White
        End If
        If i = 3 Then
            SL4.BackColor = Color.Yellow : P_SL4.BackColor = Color.Yellow : Tr_SL4.BackColor = Color.Yellow : Pga_SL4.BackColor = Color.Yellow : Fo_SL4.BackColor = Color.Yellow : T_SL4.BackColor = Color.Yellow : Eta_SL4.BackColor = Color.Yellow : S_SL4.BackColor = Color.Yellow : Tb_SL4.BackColor = Color.Yellow : Tc_SL4.BackColor = Color.Yellow : Td_SL4.BackColor = Color.Yellow : Label187.BackColor = Color.Yellow
            'Get current SL
            Label181.Text = language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg124") & SL4.Text : ToolStripLabel2.Text = SL4.Text
        Else
            SL4.BackColor = Color.White : P_SL4.BackColor = Color.White : Tr_SL4.BackColor = Color.White : Pga_SL4.BackColor = Color.White : Fo_SL4.BackColor = Color.White : T_SL4.BackColor = Color.White : Eta_SL4.BackColor = Color.White : S_SL4.BackColor = Color.White : Tb_SL4.BackColor = Color.White : Tc_SL4.BackColor = Color.White : Td_SL4.BackColor = Color.White : Label187.BackColor = Color.White
        End If
        If i = 4 Then
            SL5.BackColor = Color.Yellow : P_SL5.BackColor = Color.Yellow : Tr_SL5.BackColor = Color.Yellow : Pga_SL5.BackColor = Color.Yellow : Fo_SL5.BackColor = Color.Yellow : T_SL5.BackColor = Color.Yellow : Eta_SL5.BackColor = Color.Yellow : S_SL5.BackColor = Color.Yellow : Tb_SL5.BackColor = Color.Yellow : Tc_SL5.BackColor = Color.Yellow : Td_SL5.BackColor = Color.Yellow : Label188.BackColor = Color.Yellow
            'Get current SL
            Label181.Text = language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg125") & SL5.Text : ToolStripLabel2.Text = SL5.Text
        Else
            SL5.BackColor = Color.White : P_SL5.BackColor = Color.White : Tr_SL5.BackColor = Color.White : Pga_SL5.BackColor = Color.White : Fo_SL5.BackColor = Color.White : T_SL5.BackColor = Color.White : Eta_SL5.BackColor = Color.White : S_SL5.BackColor = Color.White : Tb_SL5.BackColor = Color.White : Tc_SL5.BackColor = Color.White : Td_SL5.BackColor = Color.White : Label188.BackColor = Color.White
        End If
        ' The rest depends on the lock flag. Locked mode shows the default description and
        ' disables the delete button. Custom mode shows the enable/disable controls and enables
        ' the delete button. Both branches set ToolStripButton7's Checked state, text and image
        ' from the flag, so callers that only flip bkLimitStatesLocked get a matching button
        ' through this call.
        If bkLimitStatesLocked Then
            'default limitstates locked. 
            SplitContainer7.Panel2Collapsed = True
            ' The text and image chosen here must stay in step with the locking branch of
            ' ToolStripButton7_Click.
            ToolStripButton7.Checked = True : ToolStripButton7.Text = language.GetFromDictionary("frmModelSettings", "ToolStripButton7", "Text", "Controls")
            ToolStripButton7.Image = My.Resources.sm_limitstate_default
            'show toolstrip and disable delete button
            ToolStrip1.Visible = True : ToolStripButton5.Enabled = False
            'update limitstate toolbar
            If i >= 0 And i < bkRegulations.RegulationCollection(bkCurrentRegulation).LimitStateDefinitions.Count Then
                ToolStripLabel1.Visible = True : ToolStripButton9.Visible = True
                ' LimitDisplacementString takes the owning regulation as its argument. The full
                ' text goes to the tooltip before any wrapping.
                Dim s As String = bkRegulations.RegulationCollection(bkCurrentRegulation).LimitStateDefinitions.LimitStateDefinitionCollection(i).LimitDisplacementString(bkRegulations.RegulationCollection(bkCurrentRegulation))
                ToolStripLabel4.ToolTipText = s
                ' Strings longer than 125 characters get a line break after the first space found
                ' at or past index 110. Example: in a 140-character string whose first space after
                ' 110 is at 115, the break goes at 116. If no space follows 110, IndexOf returns
                ' -1 and the break lands at position 0.
                If s.Count > 125 Then s = s.Insert(s.IndexOf(" ", 110) + 1, vbLf & vbCr)
                ToolStripLabel4.Text = s : ToolStripLabel4.ForeColor = Color.Black
            Else
                ' With no definition for this index, the description tools are hidden and a gray
                ' placeholder message is shown instead.
                ToolStripLabel1.Visible = False : ToolStripButton9.Visible = False
                ToolStripLabel4.Text = language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg126") : ToolStripLabel4.ForeColor = Color.Gray
            End If
        Else
            'custom limitstates: collapse in any case the description graph
            SplitContainer7.Panel1Collapsed = True
            ' Uses the "ToolStripButton7bis" dictionary key, the same text that
            ' ToolStripButton7_Click sets when unlocking.
            ToolStripButton7.Checked = False : ToolStripButton7.Text = language.GetFromDictionary("frmModelSettings", "ToolStripButton7bis", "Text", "Controls")
            ToolStripButton7.Image = My.Resources.sm_limitstate_custom2
            'show toolstrip and enable delete button
            ToolStrip1.Visible = True : ToolStripButton5.Enabled = True
            'update limitstate toolbar
            If i >= 0 And i < bkRegulations.RegulationCollection(bkCurrentRegulation).LimitStateDefinitions.Count Then
                'Show controls: are we editing an enabled Limitstate?
                SplitContainer6.Panel1Collapsed = True
                ' ToolStripButton3's caption and icon show the action a click will perform, chosen
                ' from the definition's Enabled flag. ToolStripButton3_Click flips that flag and
                ' calls back here to swap them.
                If bkRegulations.RegulationCollection(bkCurrentRegulation).LimitStateDefinitions.LimitStateDefinitionCollection(i).Enabled Then
                    ToolStripButton3.Text = language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg127") : ToolStripButton3.Image = My.Resources.sm_limitstate_no
                Else : ToolStripButton3.Text = language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg128") : ToolStripButton3.Image = My.Resources.sm_limitstate
                End If
                'use toolstriplabel caption
                Dim s As String = bkRegulations.RegulationCollection(bkCurrentRegulation).LimitStateDefinitions.LimitStateDefinitionCollection(i).LimitDisplacementString(bkRegulations.RegulationCollection(bkCurrentRegulation))
                ' In custom mode the description goes to Label107 and its tooltip, unwrapped.
                ' ToolStripLabel4 is left as it was.
                ToolTip1.SetToolTip(Label107, s) : Label107.Text = s
            Else
                ' The other SplitContainer6 panel is collapsed when no definition exists for the
                ' index.
                SplitContainer6.Panel2Collapsed = True
                ToolStripLabel4.Text = language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg129") : ToolStripLabel4.ForeColor = Color.Gray
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each cell of the first row selects index 0. The handler names do not follow the controls
    ''' they handle, so go by the Handles clause when rewiring. The SL1 cell itself and Label184
    ''' have no handler in this partial.
    ''' </summary>
    Private Sub Label171_Click(sender As System.Object, e As System.EventArgs) Handles P_SL1.Click
        SetCurrentLimitState(0)
    End Sub
    Private Sub Label170_Click(sender As System.Object, e As System.EventArgs) Handles Tr_SL1.Click
        SetCurrentLimitState(0)
    End Sub
    Private Sub Label169_Click(sender As System.Object, e As System.EventArgs) Handles Pga_SL1.Click
        SetCurrentLimitState(0)
    End Sub
    Private Sub Label168_Click(sender As System.Object, e As System.EventArgs) Handles Fo_SL1.Click
        SetCurrentLimitState(0)
    End Sub
    Private Sub Label167_Click(sender As System.Object, e As System.EventArgs) Handles T_SL1.Click
        SetCurrentLimitState(0)
    End Sub
    Private Sub Label166_Click(sender As System.Object, e As System.EventArgs) Handles Eta_SL1.Click
        SetCurrentLimitState(0)
    End Sub
    Private Sub Label165_Click(sender As System.Object, e As System.EventArgs) Handles S_SL1.Click
        SetCurrentLimitState(0)
    End Sub
    Private Sub Label164_Click(sender As System.Object, e As System.EventArgs) Handles Tb_SL1.Click
        SetCurrentLimitState(0)
    End Sub
    Private Sub Label163_Click(sender As System.Object, e As System.EventArgs) Handles Tc_SL1.Click
        SetCurrentLimitState(0)
    End Sub
    Private Sub Label162_Click(sender As System.Object, e As System.EventArgs) Handles Td_SL1.Click
        SetCurrentLimitState(0)
    End Sub
    'sl2 click: get SL
    Private Sub Label160_Click(sender As System.Object, e As System.EventArgs) Handles P_SL2.Click
        SetCurrentLimitState(1)
    End Sub
    Private Sub Label159_Click(sender As System.Object, e As System.EventArgs) Handles Tr_SL2.Click
        SetCurrentLimitState(1)
    End Sub
    Private Sub Label158_Click(sender As System.Object, e As System.EventArgs) Handles Pga_SL2.Click
        SetCurrentLimitState(1)
    End Sub
    Private Sub Label157_Click(sender As System.Object, e As System.EventArgs) Handles Fo_SL2.Click
        SetCurrentLimitState(1)
    End Sub
    Private Sub Label156_Click(sender As System.Object, e As System.EventArgs) Handles T_SL2.Click
        SetCurrentLimitState(1)
    End Sub
    Private Sub Label155_Click(sender As System.Object, e As System.EventArgs) Handles Eta_SL2.Click
        SetCurrentLimitState(1)
    End Sub
    Private Sub Label154_Click(sender As System.Object, e As System.EventArgs) Handles S_SL2.Click
        SetCurrentLimitState(1)
    End Sub
    Private Sub Label153_Click(sender As System.Object, e As System.EventArgs) Handles Tb_SL2.Click
        SetCurrentLimitState(1)
    End Sub
    Private Sub Label152_Click(sender As System.Object, e As System.EventArgs) Handles Tc_SL2.Click
        SetCurrentLimitState(1)
    End Sub
    Private Sub Label151_Click(sender As System.Object, e As System.EventArgs) Handles Td_SL2.Click
        SetCurrentLimitState(1)
    End Sub
    'sl3 click: get SL
    Private Sub Label149_Click(sender As System.Object, e As System.EventArgs) Handles P_SL3.Click
        SetCurrentLimitState(2)
    End Sub
    Private Sub Label148_Click(sender As System.Object, e As System.EventArgs) Handles Tr_SL3.Click
        SetCurrentLimitState(2)
    End Sub
    Private Sub Label147_Click(sender As System.Object, e As System.EventArgs) Handles Pga_SL3.Click
        SetCurrentLimitState(2)
    End Sub
    Private Sub Label146_Click(sender As System.Object, e As System.EventArgs) Handles Fo_SL3.Click
        SetCurrentLimitState(2)
    End Sub
    Private Sub Label145_Click(sender As System.Object, e As System.EventArgs) Handles T_SL3.Click
        SetCurrentLimitState(2)
    End Sub
    Private Sub Label144_Click(sender As System.Object, e As System.EventArgs) Handles Eta_SL3.Click
        SetCurrentLimitState(2)
    End Sub
    Private Sub Label143_Click(sender As System.Object, e As System.EventArgs) Handles S_SL3.Click
        SetCurrentLimitState(2)
    End Sub
    Private Sub Label142_Click(sender As System.Object, e As System.EventArgs) Handles Tb_SL3.Click
        SetCurrentLimitState(2)
    End Sub
    Private Sub Label141_Click(sender As System.Object, e As System.EventArgs) Handles Tc_SL3.Click
        SetCurrentLimitState(2)
    End Sub
    Private Sub Label140_Click(sender As System.Object, e As System.EventArgs) Handles Td_SL3.Click
        SetCurrentLimitState(2)
    End Sub
    'sl4 click: get SL
    Private Sub Label138_Click(sender As System.Object, e As System.EventArgs) Handles P_SL4.Click
        SetCurrentLimitState(3)
    End Sub
    Private Sub Label137_Click(sender As System.Object, e As System.EventArgs) Handles Tr_SL4.Click
        SetCurrentLimitState(3)
    End Sub
    Private Sub Label136_Click(sender As System.Object, e As System.EventArgs) Handles Pga_SL4.Click
        SetCurrentLimitState(3)
    End Sub
    Private Sub Label135_Click(sender As System.Object, e As System.EventArgs) Handles Fo_SL4.Click
        SetCurrentLimitState(3)
    End Sub
    Private Sub Label134_Click(sender As System.Object, e As System.EventArgs) Handles T_SL4.Click
        SetCurrentLimitState(3)
    End Sub
    Private Sub Label133_Click(sender As System.Object, e As System.EventArgs) Handles Eta_SL4.Click
        SetCurrentLimitState(3)
    End Sub
    Private Sub Label132_Click(sender As System.Object, e As System.EventArgs) Handles S_SL4.Click
        SetCurrentLimitState(3)
    End Sub
    Private Sub Label131_Click(sender As System.Object, e As System.EventArgs) Handles Tb_SL4.Click
        SetCurrentLimitState(3)
    End Sub
    Private Sub Label130_Click(sender As System.Object, e As System.EventArgs) Handles Tc_SL4.Click
        SetCurrentLimitState(3)
    End Sub
    Private Sub Label129_Click(sender As System.Object, e As System.EventArgs) Handles Td_SL4.Click
        SetCurrentLimitState(3)
    End Sub
    'sl5 click: get SL
    Private Sub Label127_Click(sender As System.Object, e As System.EventArgs) Handles P_SL5.Click
        SetCurrentLimitState(4)
    End Sub
    Private Sub Label126_Click(sender As System.Object, e As System.EventArgs) Handles Tr_SL5.Click
        SetCurrentLimitState(4)
    End Sub
    Private Sub Label125_Click(sender As System.Object, e As System.EventArgs) Handles Pga_SL5.Click
        SetCurrentLimitState(4)
    End Sub
    Private Sub Label124_Click(sender As System.Object, e As System.EventArgs) Handles Fo_SL5.Click
        SetCurrentLimitState(4)
    End Sub
    Private Sub Label123_Click(sender As System.Object, e As System.EventArgs) Handles T_SL5.Click
        SetCurrentLimitState(4)
    End Sub
    Private Sub Label122_Click(sender As System.Object, e As System.EventArgs) Handles Eta_SL5.Click
        SetCurrentLimitState(4)
    End Sub
    Private Sub Label121_Click(sender As System.Object, e As System.EventArgs) Handles S_SL5.Click
        SetCurrentLimitState(4)
    End Sub
    Private Sub Label120_Click(sender As System.Object, e As System.EventArgs) Handles Tb_SL5.Click
        SetCurrentLimitState(4)
    End Sub
    Private Sub Label119_Click(sender As System.Object, e As System.EventArgs) Handles Tc_SL5.Click
        SetCurrentLimitState(4)
    End Sub
    Private Sub Label118_Click(sender As System.Object, e As System.EventArgs) Handles Td_SL5.Click
        SetCurrentLimitState(4)
    End Sub

    ''' <summary>
    ''' Opens the spectrum dialog for the selected definition. It refuses in three cases:
    ''' regulations other than ITA08 and ITA18, an index outside the collection, and definitions
    ''' marked NotToBeConsidered or NotValid. Each refusal shows a message and returns before
    ''' anything changes.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton1.Click
        'new limit state definition
        If bkRegulations.RegulationCollection(bkCurrentRegulation).Type <> Regulation.RegulationType.ITA08 AndAlso bkRegulations.RegulationCollection(bkCurrentRegulation).Type <> Regulation.RegulationType.ITA18 Then
            ShowMsg(language.GetFromDictionary("frmModelSettings", "RSL_message"), MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
            Exit Sub
        End If
        'available exceptions if we have always at least one state
        If (CurrentLimitState < 0 OrElse CurrentLimitState >= bkRegulations.RegulationCollection(bkCurrentRegulation).LimitStateDefinitions.Count) Then
            ' Example: with three definitions, CurrentLimitState = 3 fails the range check and
            ' only the warning is shown.
            CustomBoxMsgs("frmPOvr_needslselection2", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If
        Dim l As LimitStateDefinition = bkRegulations.RegulationCollection(bkCurrentRegulation).LimitStateDefinitions.LimitStateDefinitionCollection(CurrentLimitState)
        If l.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.NotToBeConsidered Then
            CustomBoxMsgs("frmPOvr_excludesl", MsgBoxStyle.Exclamation, "3DMacro") : Exit Sub
        End If
        If l.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.NotValid Then
            CustomBoxMsgs("frmPOvr_invalidslselection", MsgBoxStyle.Exclamation, "3DMacro") : Exit Sub
        End If
        ' frmSpectrum receives the definition, the regulation and this form, and runs modally.
        Dim FRM As New frmSpectrum
        FRM.Prepare(l, bkRegulations.RegulationCollection(bkCurrentRegulation), Me)
        FRM.ShowDialog(Me)
        'update the spectrum
        If bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA08 Then CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).ResetLimitStateDefinition(l, model)
        If bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA18 Then CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).ResetLimitStateDefinition(l, model)
        PrepareSpectrumGraph(model, bkExistingBuilding)
    End Sub

    Private Sub ToolStripButton4_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton4.Click
        'not yet implemented: history manager. 
        CustomBoxMsgs("frmModelSettings_nodispfunction", MsgBoxStyle.Information, "3DMacro")
    End Sub

    ''' <summary>
    ''' Opens the limit-state form for the current index with the flag False, and does nothing when
    ''' the index is out of range.
    ''' </summary>
    Private Sub ToolStripButton2_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton2.Click
        'Edit Limit State definition 
        If (CurrentLimitState >= 0 And CurrentLimitState < bkRegulations.RegulationCollection(bkCurrentRegulation).LimitStateDefinitions.Count) Then
            Dim i As Integer = CurrentLimitState : PrepareLimiteStateForm(i, False)
        End If
    End Sub

    ''' <summary>
    ''' Flips the Enabled flag of the selected definition, redraws the spectrum and then refreshes
    ''' the toolbar so ToolStripButton3 shows the opposite action.
    ''' </summary>
    Private Sub ToolStripButton3_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton3.Click
        'enable/disable? 
        If (CurrentLimitState >= 0 And CurrentLimitState < bkRegulations.RegulationCollection(bkCurrentRegulation).LimitStateDefinitions.Count) Then
            'store, enable, compute
            Dim savedenable As Boolean = Not bkRegulations.RegulationCollection(bkCurrentRegulation).LimitStateDefinitions.LimitStateDefinitionCollection(CurrentLimitState).Enabled
            bkRegulations.RegulationCollection(bkCurrentRegulation).LimitStateDefinitions.LimitStateDefinitionCollection(CurrentLimitState).Enabled = savedenable
            ' The toggled value is assigned again after PrepareSpectrumGraph, so the user's choice
            ' holds whatever the graph preparation did to the flag.
            PrepareSpectrumGraph(model, bkExistingBuilding) : bkRegulations.RegulationCollection(bkCurrentRegulation).LimitStateDefinitions.LimitStateDefinitionCollection(CurrentLimitState).Enabled = savedenable
            'redo
            SetCurrentLimitState(CurrentLimitState)
        End If
    End Sub

    Private Sub ToolStripButton5_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton5.Click
        'not yet implemented. Which LS can be deleted? We need at leastt the first (one LS must be specified initially by the user)
        CustomBoxMsgs("frmModelSettings_nodispfunction", MsgBoxStyle.Information, "3DMacro")
    End Sub

    ''' <summary>
    ''' Toggles between default (locked) and custom limit states. Unlocking happens at once. Locking
    ''' asks for confirmation first, because SetDefaultLimitStates overwrites every definition.
    ''' </summary>
    Private Sub ToolStripButton7_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton7.Click
        If bkLimitStatesLocked Then
            'remove locking, from now on, only custom LS
            ToolStripButton7.Text = language.GetFromDictionary("frmModelSettings", "ToolStripButton7bis", "Text", "Controls") : ToolStripButton7.Image = My.Resources.sm_limitstate_custom2
            ' After the flag is cleared, the redraw and SetCurrentLimitState rebuild the form in
            ' custom mode, which also sets the button text again.
            bkLimitStatesLocked = False : ToolStripButton7.Checked = False
            'compute SL and redo kind of StateLimit description
            PrepareSpectrumGraph(model, bkExistingBuilding)
            'redo
            SetCurrentLimitState(CurrentLimitState)
        Else
            'ask if we can remove custom LS
            If CustomBoxMsgs("frmModelSettings_modsl", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "3DMacro") = MsgBoxResult.No Then
                ' Answering No leaves the flag, the button and all definitions unchanged.
                Exit Sub
            End If
            'enough update toolstrip and flags
            ToolStripButton7.Text = language.GetFromDictionary("frmModelSettings", "ToolStripButton7", "Text", "Controls") : ToolStripButton7.Image = My.Resources.sm_limitstate_default
            ' The flag must be True before SetDefaultLimitStates runs, because its closing
            ' SetCurrentLimitState call picks the locked branch from it.
            bkLimitStatesLocked = True : ToolStripButton7.Checked = True
            'add all default LS
            SetDefaultLimitStates()
        End If
    End Sub

    ''' <summary>
    ''' Restores every definition of the current regulation to its default state. It clears
    ''' RegSpectrumData, re-derives the definition for ITA08 or ITA18, and sets Enabled from
    ''' LimitStateToBeConsideredByDefault for the building structure. It also marks each definition
    ''' as Auto. For other regulation types only the clearing, Enabled and Auto steps apply.
    ''' Afterwards it redraws once and refreshes the selection.
    ''' </summary>
    Public Sub SetDefaultLimitStates()
        Dim r As Regulation = bkRegulations.RegulationCollection(bkCurrentRegulation)
        For Each limitstatedefinition As LimitStateDefinition In r.LimitStateDefinitions
            'Default data
            limitstatedefinition.RegSpectrumData = Nothing
            'Limit state definition
            If bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA08 Then CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).ResetLimitStateDefinition(limitstatedefinition, model)
            ' Only one of the two type tests can match, so each definition is reset at most once.
            If bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA18 Then CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).ResetLimitStateDefinition(limitstatedefinition, model)
            'enable only default considered Limitstates
            limitstatedefinition.Enabled = r.LimitStateToBeConsideredByDefault(limitstatedefinition, bkBuildingStructure)
            limitstatedefinition.Auto = True
        Next
        'compute SL and redo kind of StateLimit description
        PrepareSpectrumGraph(model, bkExistingBuilding)
        'redo
        SetCurrentLimitState(CurrentLimitState)
    End Sub

    ''' <summary>
    ''' Switches to custom mode without the confirmation or the button text change made in
    ''' ToolStripButton7_Click. SetCurrentLimitState then sets the button's text and image from the
    ''' cleared flag.
    ''' </summary>
    Private Sub Label182_Click(sender As Object, e As EventArgs) Handles Label182.Click
        bkLimitStatesLocked = False : ToolStripButton7.Checked = False
        'compute SL and redo kind of StateLimit description
        PrepareSpectrumGraph(model, bkExistingBuilding)
        'redo
        SetCurrentLimitState(CurrentLimitState)
    End Sub

    Private Sub TableLayoutPanel3_Paint(sender As Object, e As PaintEventArgs) Handles TableLayoutPanel3.Paint

    End Sub

    ''' <summary>
    ''' Opens the same limit-state form as the edit button, with the flag True, for the current
    ''' index.
    ''' </summary>
    Private Sub ToolStripButton9_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton9.Click
        'show LS limit description 
        If (CurrentLimitState >= 0 And CurrentLimitState < bkRegulations.RegulationCollection(bkCurrentRegulation).LimitStateDefinitions.Count) Then
            Dim i As Integer = CurrentLimitState : PrepareLimiteStateForm(i, True)
        End If
    End Sub

    ''' <summary>
    ''' Wraps the Modified_ field with no extra logic on get or set.
    ''' </summary>
    Public Property Modified As Boolean
        Get
            Return Modified_
        End Get
        Set(value As Boolean)
            Modified_ = value
        End Set
    End Property

    Private Sub frmModelSettings_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Label186_Click(sender As Object, e As EventArgs) Handles Label186.Click

    End Sub

    ''' <summary>
    ''' Applies the spectrum type chosen in the combo to an EU regulation. It returns early while
    ''' SuspendChanged is set, before the regulations exist, or for non-EU regulations.
    ''' </summary>
    Private Sub CB_SelectSpectrumType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB_SelectSpectrumType.SelectedIndexChanged
        If SuspendChanged Then Exit Sub
        If bkRegulations Is Nothing Then Exit Sub
        If CType(bkRegulations.RegulationCollection(bkCurrentRegulation), Regulation).Type() <> Regulation.RegulationType.EU Then Exit Sub
        Dim MyReg As RegulationEU = CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU)
        ' The combo index is zero-based and SpectrumType one-based. Index 0 gives type 1, index 1
        ' gives type 2.
        MyReg.SpectrumType = CB_SelectSpectrumType.SelectedIndex + 1
        'fix label using language facility
        If CB_SelectSpectrumType.SelectedIndex = 0 Then
            Label115.Text = language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg130") & language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg131")
        Else
            Label115.Text = language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg132") & language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg133")
        End If
        'map to show
        MyReg.NAD.UpdateSpectrumParameters(MyReg) ' to set correct map
        're-initialize data for current zone
        If ValidatePanel(True) Then
            PrepareSpectrumGraph(model, bkExistingBuilding) : CGraph1.ScaleFit()
        Else
            CGraph1.Reset()
        End If
        'show map
        If MyReg.SpectrumType = 2 AndAlso MyReg.NAD.Map2 IsNot Nothing Then
            PictureBox2.Image = MyReg.NAD.Map2
        Else
            PictureBox2.Image = MyReg.NAD.Map1
        End If
        ComboBox4.Enabled = MyReg.SpectrumType = 2
        'set agR according to LS
        MyReg.NAD.SetLimitState_ag(TextBox_DL, TextBox_SD, TextBox_NC, MyReg)
        'set I factor
        MyReg.NAD.SetImportanceFactor(MyReg, UnitsControl1)
        'set zones
        ComboBox5.Items.Clear() : MyReg.NAD.PopulateZones(MyReg, ComboBox5)
    End Sub

    ''' <summary>
    ''' Copies the NC ag value into the EU regulation, refreshes its location settings and redraws.
    ''' SuspendTextChanged lets code fill the box without this cascade. Val reads only the leading
    ''' number, so "0.25g" gives 0.25 and text with no leading number gives 0.
    ''' </summary>
    Private Sub TextBox18_TextChanged(sender As Object, e As EventArgs) Handles TextBox_NC.TextChanged
        If SuspendTextChanged Then Exit Sub
        If bkRegulations Is Nothing Then Exit Sub
        Dim MyReg As RegulationEU = CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU)
        MyReg.ag_NC = CSng(Val(TextBox_NC.Text))
        'refresh all TR and agr for all LS under analysis
        CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).UpdateLocationSetting(Nothing, Nothing, Nothing, True, Nothing)
        PrepareSpectrumGraph(model, bkExistingBuilding) : CGraph1.ScaleFit()
    End Sub
    ''' <summary>
    ''' Same sequence as the NC box, writing ag_SD from TextBox_SD.
    ''' </summary>
    Private Sub TextBox16_TextChanged(sender As Object, e As EventArgs) Handles TextBox_SD.TextChanged
        If SuspendTextChanged Then Exit Sub
        If bkRegulations Is Nothing Then Exit Sub
        Dim MyReg As RegulationEU = CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU)
        MyReg.ag_SD = CSng(Val(TextBox_SD.Text))
        'refresh all TR and agr for all LS under analysis
        CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).UpdateLocationSetting(Nothing, Nothing, Nothing, True, Nothing)
        PrepareSpectrumGraph(model, bkExistingBuilding) : CGraph1.ScaleFit()
    End Sub
    ''' <summary>
    ''' Same sequence as the NC box, writing ag_DL from TextBox_DL.
    ''' </summary>
    Private Sub TextBox17_TextChanged(sender As Object, e As EventArgs) Handles TextBox_DL.TextChanged
        If SuspendTextChanged Then Exit Sub
        If bkRegulations Is Nothing Then Exit Sub
        Dim MyReg As RegulationEU = CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU)
        MyReg.ag_DL = CSng(Val(TextBox_DL.Text))
        'refresh all TR and agr for all LS under analysis
        CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).UpdateLocationSetting(Nothing, Nothing, Nothing, True, Nothing)
        PrepareSpectrumGraph(model, bkExistingBuilding) : CGraph1.ScaleFit()
    End Sub

End Class
