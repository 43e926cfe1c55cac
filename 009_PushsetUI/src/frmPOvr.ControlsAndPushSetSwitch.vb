' Keeps the pushover form's tabs, graphs and list views in step with the current push set, and
' reacts when the user changes the push set, phi type, vibration mode or tab. update_controls runs
' a chain of guards that decide which tabs are enabled. Then, driven by the NTU flags, it rebuilds
' the reduced-curve, bilinear and limit-state displays and calls NeedToUpdateNone. The combo-box
' handlers write the user's choice into CurrentPushSet, raise NTUShape and rerun
' AssessmentProcess; SwitchToPush calls NeedToUpdateAll before assessing. SuspendEvaluationEvents
' is raised around changes made in code so that the handlers here ignore them.
Imports _3DMCore
Imports lang3dm

Partial Public Class frmPOvr
    Inherits ThemeManagementUI.FormBase

    Sub update_controls()


        Dim k As Integer


        Dim OldSuspendEvaluationEvents As Boolean

        ' Returning here happens before the event flag is touched, so there is nothing to restore
        ' on this path.
        If SuspendAssessment Then Return
        ' The previous value is saved and restored on every exit, so a nested call gives back the
        ' caller's setting instead of forcing False.
        OldSuspendEvaluationEvents = SuspendEvaluationEvents
        SuspendEvaluationEvents = True

        ' The first four guards all disable every tab: no model, no push set, model.Software 0
        ' without AUStatic, or a weight of zero or less.
        If model Is Nothing Then
            TabPage3.Enabled = False
            TabPage6.Enabled = False
            TabPage5.Enabled = False
            TabPage7.Enabled = False
            TabPage9.Enabled = False
            TabPage8.Enabled = False
            SuspendEvaluationEvents = OldSuspendEvaluationEvents
            Exit Sub
        End If

        If CurrentPushSet Is Nothing Then
            TabPage3.Enabled = False
            TabPage6.Enabled = False
            TabPage5.Enabled = False
            TabPage7.Enabled = False
            TabPage9.Enabled = False
            TabPage8.Enabled = False
            SuspendEvaluationEvents = OldSuspendEvaluationEvents
            Exit Sub
        End If

        If model.Software = 0 And CurrentPushSet.AUStatic Is Nothing Then
            TabPage3.Enabled = False
            TabPage6.Enabled = False
            TabPage5.Enabled = False
            TabPage7.Enabled = False
            TabPage9.Enabled = False
            TabPage8.Enabled = False
            SuspendEvaluationEvents = OldSuspendEvaluationEvents
            Exit Sub
        End If

        If CurrentPushSet.GetWeight <= 0 Then
            TabPage3.Enabled = False
            TabPage6.Enabled = False
            TabPage5.Enabled = False
            TabPage7.Enabled = False
            TabPage9.Enabled = False
            TabPage8.Enabled = False
            SuspendEvaluationEvents = OldSuspendEvaluationEvents
            Exit Sub
        End If

        If Not CurrentPushSet.Bilinear Is Nothing Then
            ' CompareTo(Single.NaN) returns 0 when uy is NaN, whereas uy = NaN would be False, so
            ' a NaN or zero uy enables only the first three tabs.
            If (CurrentPushSet.Bilinear.uy = 0) Or CurrentPushSet.Bilinear.uy.CompareTo(Single.NaN) = 0 Then
                TabPage3.Enabled = True
                TabPage6.Enabled = True
                TabPage5.Enabled = True
                TabPage7.Enabled = False
                TabPage9.Enabled = False
                TabPage8.Enabled = False

                SuspendEvaluationEvents = OldSuspendEvaluationEvents
                Exit Sub
            End If
        End If
        TabPage3.Enabled = True
        TabPage6.Enabled = True
        TabPage5.Enabled = True
        TabPage7.Enabled = True
        TabPage9.Enabled = True
        TabPage8.Enabled = True

        ' Without Vb the tabs stay enabled, but the graphs are not rebuilt.
        If CurrentPushSet.Vb Is Nothing Then
            SuspendEvaluationEvents = OldSuspendEvaluationEvents
            Exit Sub
        End If
        ' With no limit states, the "CP" series and two localized series are hidden and only
        ' CGraph1 is redrawn.
        If CurrentPushSet.LimitStates Is Nothing Then
            If CGraph1.FindSeries("CP") IsNot Nothing Then CGraph1.FindSeries("CP").Visible = False
            If CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg016")) IsNot Nothing Then CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg016")).Visible = False
            If CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg018")) IsNot Nothing Then CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg018")).Visible = False
            CGraph1.Update()
            SuspendEvaluationEvents = OldSuspendEvaluationEvents
            Exit Sub
        End If
        ' For model.Software 0 without the vulnerability add-on, the same hiding is applied to a
        ' different pair of localized series.
        If model.Software = 0 AndAlso MainPushSetUI.UserInfo.VulnerabilityAddOn = False Then
            If CGraph1.FindSeries("CP") IsNot Nothing Then CGraph1.FindSeries("CP").Visible = False
            If CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg020")) IsNot Nothing Then CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg020")).Visible = False
            If CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg022")) IsNot Nothing Then CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg022")).Visible = False
            CGraph1.Update()
            SuspendEvaluationEvents = OldSuspendEvaluationEvents
            Exit Sub
        End If

        If CurrentPushSet.nTracks > 0 Then
            If CurrentPushSet.Displ(0).NumOfData > 0 Then TabPage6.Enabled = True
        End If

        ' The flags cascade: a control-point change forces the shape step, the shape step raises
        ' NTUBilinear, and the bilinear step raises NTUVulnerability, as does the limit-state
        ' step.
        If NTUControlPoint Then NTUShape = True


        ' The old reduced series is removed first, so it does not linger when no control point
        ' exists to re-add it.
        If NTUShape Then
            'disegno la bilineare ridotta
            CGraph1.RemoveSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg024"))
        End If

        If Not (CurrentPushSet.ControlPoint Is Nothing) Then
            TabPage5.Enabled = True
            ' Events are suspended here, so this assignment does not re-enter
            ' ComboBox1_SelectedIndexChanged; a negative PhiType falls back to index 0.
            ComboBox1.SelectedIndex = CurrentPushSet.PhiType
            If ComboBox1.SelectedIndex < 0 Then ComboBox1.SelectedIndex = 0
            ' UpdateGammaPhiControls sets NTUShape, so whenever a control point exists the reduced
            ' curve is rebuilt and NTUBilinear is raised.
            UpdateGammaPhiControls()
            If NTUShape Then
                CGraph1.RemoveSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg024"))
                CGraph1.AddReduced(CurrentPushSet)
                NTUBilinear = True
            End If

        End If

        If NTUBilinear Then
            CGraph1.RemoveSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg025"))
        End If
        If Not (CurrentPushSet.Reduced Is Nothing) Then
            TabPage7.Enabled = True
            If NTUBilinear Then
                CGraph1.AddBilinear(CurrentPushSet)
                ShowBilinear()
                NTUVulnerability = True
            End If
        End If

        If Not CurrentPushSet Is Nothing Then
            TabPage9.Enabled = True
        End If

        If CurrentPushSet.LimitStates Is Nothing Then
            SuspendEvaluationEvents = OldSuspendEvaluationEvents
            Exit Sub
        End If
        ' lwLimitStates is refilled from every limit state against the highest-order definition of
        ' the current regulation; a Width of -2 auto-sizes each column.
        If NTULimitStates Then
            Dim rls0 As LimitStateDefinition

            rls0 = model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions.GetHigherOrderAmongstAll
            lwLimitStates.Items.Clear()
            For Each p0 As LimitState In CurrentPushSet.LimitStates
                p0.ShowData(lwLimitStates, rls0)
            Next
            For k = 0 To lwLimitStates.Columns.Count - 1
                lwLimitStates.Columns.Item(k).Width = -2
            Next
            ' ListView7 holds only the states marked ToBeConsidered, with the LimitState in Tag;
            ' the image index is offset by 2, so LSD.Index 1 shows image 3.
            ListView7.Items.Clear()
            Dim count As Integer = 0
            For Each p As LimitState In CurrentPushSet.LimitStates
                If p.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                    Dim newItem As ListViewItem
                    newItem = ListView7.Items.Add(p.Name)  '"SLV - R=50% [Tr=300 s.]"
                    newItem.Tag = p
                    newItem.ImageIndex = p.LSD.Index + 2
                    count += 1
                End If
            Next
            NTUVulnerability = True
        End If

        If Not CurrentPushSet.Bilinear Is Nothing Then
            TabPage8.Enabled = True
        End If

        ' The vulnerability step refills lwLimitStates again after ShowDisplacementLimitState, so
        ' the list reflects any values that call changed.
        If NTUVulnerability Then
            ShowDisplacementLimitState()
            Dim rls As LimitStateDefinition

            rls = model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions.GetHigherOrderAmongstAll
            lwLimitStates.Items.Clear()
            For Each p As LimitState In CurrentPushSet.LimitStates
                p.ShowData(lwLimitStates, rls)
            Next
            For k = 0 To lwLimitStates.Columns.Count - 1
                lwLimitStates.Columns.Item(k).Width = -2
            Next

        End If

        CGraph1.Update()
        CGraph2.Update()

        ' NeedToUpdateNone is called only after both graphs have been updated with the series
        ' added above.
        NeedToUpdateNone()

        UpdateGraphics()
        CGraph1.Refresh()
        CGraph2.Refresh()

        CGraph1.AutoScale()
        CGraph2.AutoScale()

        ' The last considered limit state is selected by default.
        If ListView7.Items.Count > 0 Then ListView7.Items.Item(ListView7.Items.Count - 1).Selected = True

        SuspendEvaluationEvents = OldSuspendEvaluationEvents
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Either suspension flag means the change came from code (update_controls or
        ' SwitchToPush), so it is ignored.
        If SuspendEvaluationEvents OrElse SuspendSelectPushsetEvent Then Exit Sub
        UpdateGammaPhiPushSet()
        NTUShape = True
        AssessmentProcess(SuspendMessageGamma)
    End Sub

    Private Sub ComboBoxModoVibrare_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxModoVibrare.SelectedIndexChanged
        ' This acts only for the Modal phi type with an executed modal analysis whose T exists.
        If SuspendEvaluationEvents OrElse CurrentPushSet Is Nothing Then Exit Sub
        If CurrentPushSet.PhiType <> _3DMCore.Model.PhiTypeEnum.Modal Then Exit Sub
        If model.Elements.AUModal.CurrentState <> Analysis.anExec Then Exit Sub
        If model.Elements.AUModal.T Is Nothing Then Exit Sub
        Dim numModes As Integer = model.Elements.AUModal.GetNumModes
        ' The combo index is 0-based and modes are 1-based: index 0 means mode 1, and no selection
        ' (-1) gives 0, which is rejected.
        Dim qmodo As Integer = ComboBoxModoVibrare.SelectedIndex + 1
        If qmodo <= 0 OrElse qmodo > numModes Then Exit Sub
        CurrentPushSet.Mode = qmodo
        NTUShape = True
        AssessmentProcess(SuspendMessageGamma)
    End Sub

    Private Sub UpdateGammaPhiPushSet()
        If CurrentPushSet Is Nothing OrElse SuspendEvaluationEvents Then Exit Sub

        ' Index 3 needs an executed modal analysis. Otherwise the combo reverts to the stored
        ' PhiType with events suppressed, a message is shown, and the push set is left unchanged.
        If ComboBox1.SelectedIndex = 3 Then
            ' autovalore combinato
            'richiede prerequisiti per eseguire la ...
            'cerco se c'è analisi modale completata
            If model.Elements.AUModal Is Nothing OrElse model.Elements.AUModal.CurrentState <> Analysis.anExec Then
                SuspendEvaluationEvents = True
                ComboBox1.SelectedIndex = CurrentPushSet.PhiType
                Dim msg As String = "Non è stata rilevata la presenza di un'analisi modale correttamente eseguita. Impossibile utilizzare l'opzione """ & ComboBox1.Items(3).ToString & """."
                ThemeManagementUI.ShowMessage.ShowMsg(msg, MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
                SuspendEvaluationEvents = False
                Exit Sub
            End If

        End If

        CurrentPushSet.PhiType = ComboBox1.SelectedIndex
        ' Index 2 takes gamma and mass from the two unit controls and marks them as user-supplied;
        ' any other index clears that mark and calls SetFirstMode.
        If ComboBox1.SelectedIndex = 2 Then
            CurrentPushSet.UserGammaValue = UnitsControl4.GetValue(0)
            CurrentPushSet.UserMassValue = UnitsControl2.GetValue(0)
            CurrentPushSet.UserMassAndGamma = True
        Else
            CurrentPushSet.UserMassAndGamma = False
            CurrentPushSet.SetFirstMode()

        End If

    End Sub

    Private Sub UpdateGammaPhiControls()
        If CurrentPushSet Is Nothing Then Exit Sub
        NTUShape = True
        ' When the index is not 2, the computed Gamma and MassEffective are shown read-only; index
        ' 2 leaves the user's values editable.
        If ComboBox1.SelectedIndex <> 2 Then
            UnitsControl4.Assign(CurrentPushSet.Gamma, True, 6)
            UnitsControl2.Assign(CurrentPushSet.MassEffective, True, 6)
        End If
        UnitsControl4.SetReadOnly(ComboBox1.SelectedIndex <> 2, False)
        UnitsControl2.SetReadOnly(ComboBox1.SelectedIndex <> 2, False)
        ' Button1 is usable only for index 1.
        Button1.Enabled = (ComboBox1.SelectedIndex = 1)
        ' Indices below 3 show the phi picture and collapse Panel2; index 3 hides the picture and
        ' collapses Panel1 instead.
        If ComboBox1.SelectedIndex < 3 Then
            ShowPhi()
            PictureBox1.Refresh()
            PictureBox1.Visible = True
            SplitContainerCurvaRidotta.Panel2Collapsed = True
        Else
            PictureBox1.Visible = False
            SplitContainerCurvaRidotta.Panel1Collapsed = True
        End If

        ' autovalore combinato, con analisi modale correttamente effettuata
        If (Not CurrentPushSet Is Nothing) AndAlso CurrentPushSet.PhiType = _3DMCore.Model.PhiTypeEnum.Modal AndAlso model.Elements.AUModal.CurrentState = Analysis.anExec AndAlso Not (model.Elements.AUModal.T Is Nothing) Then
            ' The mode list is rebuilt as 1..numModes, and the item for the stored Mode is
            ' selected, e.g. Mode 2 selects index 1.
            ComboBoxModoVibrare.Enabled = True
            ComboBoxModoVibrare.Items.Clear()
            Dim numModes As Integer = model.Elements.AUModal.GetNumModes
            For i As Integer = 1 To numModes
                ComboBoxModoVibrare.Items.Add(i.ToString)
                If i = CurrentPushSet.Mode Then ComboBoxModoVibrare.SelectedIndex = i - 1
            Next
            ListViewCurvaRidottaParametriModali.Items.Clear()
            If Not CurrentPushSet Is Nothing Then
                For k As Integer = 1 To numModes
                    Dim sog As Single
                    Dim Ak As Single
                    ' For each mode k, GetModP2 fills sog and Ak by reference for the control
                    ' point's model point; Ak is scaled by 100000 before being shown with " Kg",
                    ' and the participating mass arrays are read at k-1.
                    _3DMCore._3DOutFile.GetModP2(model.Elements.AUModal,
                                                 CurrentPushSet.AUStatic.Index,
                                                 CurrentPushSet.AUStatic.ModelPoints.FLNamedCollection(CurrentPushSet.ControlPoint.ModelPoint1).ID, k, sog, Ak)
                    Ak *= 100000
                    Dim nitm As New ListViewItem({k.ToString, sog.ToString, Ak.ToString & " Kg", model.Elements.AUModal.ParticipatingMassPercentX(k - 1).ToString & " %", model.Elements.AUModal.ParticipatingMassPercentY(k - 1).ToString & " %"})
                    ListViewCurvaRidottaParametriModali.Items.Add(nitm)
                Next
            End If

        Else
            ' In every other case the modal table is emptied and mode choice is disabled.
            ListViewCurvaRidottaParametriModali.Items.Clear()
            ComboBoxModoVibrare.Enabled = False
        End If

    End Sub


    ''' <summary>
    ''' The push set becomes current even when it has no ModelPoints, but the rest of the setup is
    ''' then skipped; the warning appears only when running as _3DMacro.
    ''' </summary>
    Public Sub SwitchToPush(ByVal p As _3DMCore.PushSet)
        CurrentPushSet = p
        If p.ModelPoints Is Nothing Then
            If BaseLyr.BaseMain.ThisSoftware = BaseLyr.BaseMain.SoftwareEnum._3DMacro Then
                Dim msg As String = Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg026")
                ThemeManagementUI.ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro - " & p.Name, False, False, -1)
            End If
            Exit Sub
        End If
        ' SuspendSelectPushsetEvent is raised while the selectors are set, so
        ' ComboBox1_SelectedIndexChanged does not rewrite PhiType or start an assessment in the
        ' middle of the switch.
        SuspendSelectPushsetEvent = True
        ToolStripComboBox1.SelectedItem = p
        ComboBox1.SelectedIndex = p.PhiType

        SuspendSelectPushsetEvent = False
        UpdateGammaPhiControls()
        ShowPushoverInGraph()
        ShowControlPoint()
        CGraph1.AutoScale()

        ' NeedToUpdateAll is called before AssessmentProcess(True), so the assessment starts from
        ' a full refresh.
        NeedToUpdateAll()
        AssessmentProcess(True)

    End Sub

    Private Sub SistemaBilineareToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SistemaBilineareToolStripMenuItem.Click
        ' Only the dialog is opened here; nothing else happens in this handler.
        SaveFileDialog1.ShowDialog()
    End Sub

    Private Sub SuMATLABToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SuMATLABToolStripMenuItem.Click
        ' Only the dialog is opened here as well.
        SaveFileDialog2.ShowDialog()

    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        ' Any tab other than the first resets TabControl2 to its first page.
        If TabControl1.SelectedIndex > 0 Then
            TabControl2.SelectedIndex = 0
        End If

        ' The six toolbar buttons mirror the selected tab, so all are cleared and exactly one is
        ' checked again.
        ToolStripButton12.Checked = False
        ToolStripButton9.Checked = False
        ToolStripButton8.Checked = False
        ToolStripButton6.Checked = False
        ToolStripButton5.Checked = False
        ToolStripButton7.Checked = False

        Select Case TabControl1.SelectedIndex
            Case 0
                ToolStripButton12.Checked = True
            Case 1
                ToolStripButton9.Checked = True
            Case 2
                ToolStripButton8.Checked = True
            Case 3
                ' Tabs 3, 4 and 5 require TabPage7, 9 and 8 to be enabled. Otherwise the selection
                ' jumps to tab 1, which re-enters this handler and checks ToolStripButton9, and
                ' then a message is shown.
                If Not TabPage7.Enabled Then
                    TabControl1.SelectedIndex = 1
                    ThemeManagementUI.ShowMessage.ShowMsg("Punto di controllo non valido. Selezionare un altro punto di controllo ai fini della stima di vulnerabilità.", MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
                    Exit Sub
                End If
                ToolStripButton6.Checked = True
            Case 4
                If Not TabPage9.Enabled Then
                    TabControl1.SelectedIndex = 1
                    ThemeManagementUI.ShowMessage.ShowMsg("Punto di controllo non valido. Selezionare un altro punto di controllo ai fini della stima di vulnerabilità.", MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
                    Exit Sub
                End If
                ToolStripButton5.Checked = True

            Case 5
                If Not TabPage8.Enabled Then
                    TabControl1.SelectedIndex = 1
                    ThemeManagementUI.ShowMessage.ShowMsg("Punto di controllo non valido. Selezionare un altro punto di controllo ai fini della stima di vulnerabilità.", MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
                    Exit Sub
                End If
                ToolStripButton7.Checked = True
        End Select
        ' A missing "CP" series means the control point has not been drawn, so it is applied and
        ' NTUControlPoint is raised; the next update_controls call then rebuilds the shape.
        If CGraph1.FindSeries("CP") Is Nothing Then
            ApplyControlPoint()
            NTUControlPoint = True
        End If
        UpdateGraphics()
        CGraph1.ScaleFit()
        CGraph2.ScaleFit()
    End Sub

End Class
