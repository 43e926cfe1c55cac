' Drives the results side of the pushover form: picking the control point, choosing how the mode
' shape and participation factor are obtained, and refreshing the tabs, graphs and lists that show
' the bilinear system and the limit-state checks. Most edits end in AssessmentProcess, which
' reruns CurrentPushSet.AssessmentProcessNTC18 and then update_controls. update_controls enables
' tabs stage by stage as each kind of result becomes available, and redraws only what the NTU
' flags mark as stale. Handlers wrap programmatic index changes in SuspendEvaluationEvents or
' SuspendSelectPushsetEvent so that setting a combo or list value doesn't re-enter the assessment.
' ApplyControlPoint, ShowBilinear and the limit-state methods use CurrentPushSet without a null
' check, so it must be set before they run.
Imports _3DMCore
Imports BaseLyr
Imports Res3dm
Imports System.ComponentModel
Imports lang3dm
Imports ThemeManagementUI

Partial Public Class frmPOvr18
    Inherits ThemeManagementUI.FormBase

#Region "Handlers"

    ''' <summary>
    ''' Rebuilds the control point from the two list boxes, with ListBox1 giving the level and
    ''' ListBox2 the model point. Any previous "CP" series and control point are dropped first, so
    ''' the graph never shows two of them. If either list has no selection, it only selects a
    ''' default: the last level and the first point. It does not set a new control point on that
    ''' pass.
    ''' </summary>
    Private Sub ApplyControlPoint()
        If CurrentPushSet.ModelPoints.Count = 0 Then Exit Sub
        If CurrentPushSet.ControlPoint IsNot Nothing Then
            CGraph1.RemoveSeries("CP")
            CurrentPushSet.ControlPoint = Nothing

        End If
        If ListBox1.SelectedItem Is Nothing Or ListBox2.SelectedItem Is Nothing Then
            ListBox1.SelectedIndex = ListBox1.Items.Count - 1
            If ListBox2.Items.Count > 0 AndAlso ListBox2.SelectedItem Is Nothing Then ListBox2.SelectedIndex = 0
        Else
            ' Every model point's MJ.Control flag is cleared before one is set, so at most one
            ' point is marked as the control point.
            Dim index As Integer
            For index = 0 To CurrentPushSet.ModelPoints.Count - 1
                CurrentPushSet.ModelPoints(index).MJ.Control = False
            Next
            For index = 0 To CurrentPushSet.ModelPoints.Count - 1
                ' The match uses reference identity against the selected item and stops at the
                ' first hit. The list indices are stored so that ShowControlPoint can restore the
                ' same selection later.
                If ListBox2.SelectedItem Is CurrentPushSet.ModelPoints(index) Then
                    CurrentPushSet.SetControlPoint(1, index)
                    CurrentPushSet.ControlPoint.LevelIndex = ListBox1.SelectedIndex
                    CurrentPushSet.ControlPoint.PointIndex = ListBox2.SelectedIndex
                    CurrentPushSet.ModelPoints(index).MJ.Control = True
                    Exit For
                End If
            Next
        End If
        CurrentPushSet.ControlPointDispl()
        CGraph1.AddControlPoint(CurrentPushSet)
    End Sub

    ''' <summary>
    ''' Pushes the stored control point back into the list boxes. With no control point, it selects
    ''' the last entry of each non-empty list. A stored index is applied only when it is below the
    ''' list's item count, so a shorter list keeps its current selection instead of throwing.
    ''' </summary>
    Sub ShowControlPoint()
        If CurrentPushSet.ControlPoint Is Nothing Then
            If ListBox1.Items.Count > 0 Then
                ListBox1.SelectedIndex = ListBox1.Items.Count - 1
            End If
            If ListBox2.Items.Count > 0 Then
                ListBox2.SelectedIndex = ListBox2.Items.Count - 1
            End If
            Exit Sub

        End If

        If ListBox1.Items.Count > CurrentPushSet.ControlPoint.LevelIndex Then ListBox1.SelectedIndex = CurrentPushSet.ControlPoint.LevelIndex
        If ListBox2.Items.Count > CurrentPushSet.ControlPoint.PointIndex Then ListBox2.SelectedIndex = CurrentPushSet.ControlPoint.PointIndex ' to reflect ControlPoint for ModelPoints in the other listview

    End Sub

    ''' <summary>
    ''' Fills ListView6 with the pushover and reduced data, and ListView1 with the bilinear system
    ''' when one exists. Column width -2 makes WinForms size each column to its header text.
    ''' </summary>
    Sub ShowBilinear()
        ListView6.Items.Clear()
        ListView6.SmallImageList = ImageList2

        CurrentPushSet.ShowPushoverData(ListView6, False)
        CurrentPushSet.ShowReducedData(ListView6, False)


        ListView1.SmallImageList = ImageList2
        If CurrentPushSet.Bilinear IsNot Nothing Then
            CurrentPushSet.Bilinear.Show(ListView1, True, True)
        End If

        ListView2.SmallImageList = ImageList2

        Dim i As Integer

        For i = 0 To ListView6.Columns.Count - 1
            ListView6.Columns(i).Width = -2
        Next
        ' ListView2's columns are indexed with ListView1's column count, so ListView2 must have at
        ' least as many columns.
        For i = 0 To ListView1.Columns.Count - 1
            ListView1.Columns(i).Width = -2
            ListView2.Columns(i).Width = -2
        Next
        ListView6.HeaderStyle = ColumnHeaderStyle.None
        ListView1.HeaderStyle = ColumnHeaderStyle.None
        ListView2.HeaderStyle = ColumnHeaderStyle.None
        ListView2.Visible = False
    End Sub

    ''' <summary>
    ''' Shows the vulnerability for the one limit state selected in ListView7. With zero or several
    ''' items selected, the detail list is emptied and disabled.
    ''' </summary>
    Sub ShowDisplacementLimitState()
        If ListView7.SelectedItems.Count <> 1 Then
            ListView5.Items.Clear()
            ListView5.Enabled = False
            Exit Sub
        Else
            ListView5.Enabled = True
            ListView5.SmallImageList = ImageList2
        End If
        ' The item's Tag must hold a LimitState, as set when update_controls fills ListView7. Any
        ' other tag makes CType throw.
        Dim ls As LimitState = CType(ListView7.SelectedItems.Item(0).Tag, LimitState)

        If CurrentPushSet.Bilinear IsNot Nothing Then
            ls.ShowDisplacementVulnerability(ListView5, Nothing, True, CGauge1, UnitsControl5, UnitsControl6, CGauge2, Label24, Label19)
        End If

        ' Only the name "SLC" gives the " - SLC" suffix; every other limit-state name gets " -
        ' SLV".
        Dim ls1 As String = " - SLC"
        If ls.Name <> "SLC" Then ls1 = " - SLV"
        GroupBox1.Text = Language.GetFromDictionary("frmPOvr", "GroupBox1", "Text", "Controls") & ls1

        UpdateQstarGraphic()

    End Sub


    Sub ShowPGALimitState()
        Error 200
    End Sub

#End Region 'Functions/SUBs

#Region "Handlers"

    Private Sub ListView7_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView7.SelectedIndexChanged
        ShowDisplacementLimitState()
    End Sub

    ''' <summary>
    ''' Exports the displacement vulnerability of every limit state to the chosen file. Each state
    ''' is rendered into ListView5 and then saved, and afterwards the view is redrawn for the
    ''' current selection.
    ''' </summary>
    Private Sub SaveFileDialog3_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog3.FileOk

        ' Opening in output mode and closing at once leaves an empty file at the chosen path
        ' before the loop writes to it.
        FileOpen(1, SaveFileDialog3.FileName, OpenMode.Output)
        FileClose(1)
        Dim ls As LimitState
        For Each ls In CurrentPushSet.LimitStates
            ls.ShowDisplacementVulnerability(ListView5, Nothing, True, CGauge1, Nothing, Nothing, Nothing, Nothing, Nothing)
            Call BaseLyr.UtilBase.SaveLW(ListView5, SaveFileDialog3.FileName, vbTab)
        Next
        ShowDisplacementLimitState()

    End Sub

    Private Sub ListView3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowPGALimitState()
    End Sub

    ''' <summary>
    ''' Same export as the displacement one, but it renders each limit state's PGA vulnerability
    ''' instead.
    ''' </summary>
    Private Sub SaveFileDialog4_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog4.FileOk
        FileOpen(1, SaveFileDialog4.FileName, OpenMode.Output)
        FileClose(1)
        Dim ls As LimitState
        For Each ls In CurrentPushSet.LimitStates
            ls.ShowPGAVulnerability(ListView5, True)
            Call BaseLyr.UtilBase.SaveLW(ListView5, SaveFileDialog4.FileName, vbTab)
        Next
        ShowPGALimitState()
    End Sub

    ''' <summary>
    ''' Rebuilds the limit-state choices each time the menu opens, so names added since the last
    ''' opening appear. The first entry is preselected when there is at least one.
    ''' </summary>
    Private Sub ContextMenuStrip1_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        LimitStateToolStripMenuItem.Items.Clear()
        If CurrentPushSet.LimitStates Is Nothing Then Exit Sub
        Dim ls As LimitState
        For Each ls In CurrentPushSet.LimitStates
            LimitStateToolStripMenuItem.Items.Add(ls.Name)
        Next
        If CurrentPushSet.LimitStates.Count > 0 Then LimitStateToolStripMenuItem.SelectedIndex = 0
    End Sub

    Private Sub ImmettiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImmettiToolStripMenuItem.Click
        ShowMessage.CustomBoxMsgs("frmPOvr_nodispfunction", MsgBoxStyle.Exclamation, "3DMacro")
    End Sub

#End Region 'Handlers

    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        Dim ld As LimitStateDefinition

        For Each ic As ListViewItem In lwLimitStateDefinitions.SelectedItems
            ld = ic.Tag
            Dim fraction As Single
            ' Val reads the leading number: "80" gives a fraction of 0.8. An empty or cancelled
            ' input adds no limit state.
            Dim answer As String = InputBox(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg015") & ld.Name & " (%)", "3DMacro", "100")
            If answer = "" Then Continue For
            fraction = Val(answer) / 100
            CurrentPushSet.AddLimitState(ld, fraction, False)
        Next
        ' Marks the limit-state lists as stale so that the assessment, run silently, redraws them
        ' with the states just added.
        NTULimitStates = True
        AssessmentProcess(True)

    End Sub

    ''' <summary>
    ''' Recomputes the assessment only when a push set is current, but always refreshes the
    ''' controls. update_controls disables the tabs itself when there is nothing to show.
    ''' </summary>
    Public Sub AssessmentProcess(Optional silent As Boolean = True)
        If CurrentPushSet IsNot Nothing Then CurrentPushSet.AssessmentProcessNTC18(silent)
        update_controls()
    End Sub
    ''' <summary>
    ''' Enables tabs and redraws results in stages. Any missing stage (model, push set, static
    ''' analysis for Autoceramm, positive weight, valid bilinear) disables the later tabs and stops.
    ''' The incoming SuspendEvaluationEvents value is saved in b and restored on every exit path, so
    ''' a nested call doesn't leave events suspended or released for its caller.
    ''' </summary>
    Sub update_controls()
        If SuspendAssessment Then Exit Sub
        Dim b = SuspendEvaluationEvents
        SuspendEvaluationEvents = True

        If model Is Nothing Then
            TabPage3.Enabled = False
            TabPage6.Enabled = False
            TabPage5.Enabled = False
            TabPage7.Enabled = False
            TabPage9.Enabled = False
            TabPage8.Enabled = False
            SuspendEvaluationEvents = b
            Exit Sub
        End If


        If CurrentPushSet Is Nothing Then
            TabPage3.Enabled = False
            TabPage6.Enabled = False
            TabPage5.Enabled = False
            TabPage7.Enabled = False
            TabPage9.Enabled = False
            TabPage8.Enabled = False
            SuspendEvaluationEvents = b
            Exit Sub
        End If
        If (model.Software = BaseMain.SoftwareEnum.Autoceramm) And (CurrentPushSet.AUStatic Is Nothing) Then
            TabPage3.Enabled = False
            TabPage6.Enabled = False
            TabPage5.Enabled = False
            TabPage7.Enabled = False
            TabPage9.Enabled = False
            TabPage8.Enabled = False
            SuspendEvaluationEvents = b
            Exit Sub
        End If
        If CurrentPushSet.GetWeight <= 0 Then
            TabPage3.Enabled = False
            TabPage6.Enabled = False
            TabPage5.Enabled = False
            TabPage7.Enabled = False
            TabPage9.Enabled = False
            TabPage8.Enabled = False
            SuspendEvaluationEvents = b
            Exit Sub
        End If

        ' Single.CompareTo(NaN) returns 0 only when uy is itself NaN. A bilinear system with uy
        ' equal to zero or NaN therefore leaves only the first three tabs usable.
        If (CurrentPushSet.Bilinear IsNot Nothing) AndAlso (CurrentPushSet.Bilinear.uy = 0 Or CurrentPushSet.Bilinear.uy.CompareTo(Single.NaN) = False) Then
            TabPage3.Enabled = True
            TabPage6.Enabled = True
            TabPage5.Enabled = True
            TabPage7.Enabled = False
            TabPage9.Enabled = False
            TabPage8.Enabled = False
            SuspendEvaluationEvents = b
            Exit Sub
        Else
            TabPage3.Enabled = True
            TabPage6.Enabled = True
            TabPage5.Enabled = True
            TabPage7.Enabled = True
            TabPage9.Enabled = True
            TabPage8.Enabled = True
        End If
        If CurrentPushSet.Vb Is Nothing Then
            SuspendEvaluationEvents = b
            Exit Sub
        End If
        ' Before any limit states exist, the control-point and limit-state series are hidden
        ' rather than removed, so they reappear once the data is loaded.
        If CurrentPushSet.LimitStates Is Nothing Then  'TABsvincoli non ancora caricato
            If CGraph1.FindSeries("CP") IsNot Nothing Then
                CGraph1.FindSeries("CP").Visible = False
            End If
            If CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg016")) IsNot Nothing Then
                CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg016")).Visible = False
            End If
            If CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg018")) IsNot Nothing Then
                CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg018")).Visible = False
            End If
            CGraph1.Update()
            SuspendEvaluationEvents = b
            Exit Sub

        End If
        ' For Autoceramm without the vulnerability add-on, the same series are hidden and the
        ' refresh stops here.
        If model.Software = BaseMain.SoftwareEnum.Autoceramm Then
            If MainPushSetUI.UserInfo.VulnerabilityAddOn = False Then
                If CGraph1.FindSeries("CP") IsNot Nothing Then
                    CGraph1.FindSeries("CP").Visible = False
                End If
                If CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg020")) IsNot Nothing Then
                    CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg020")).Visible = False
                End If
                If CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg022")) IsNot Nothing Then
                    CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg022")).Visible = False
                End If
                CGraph1.Update()
                SuspendEvaluationEvents = b
                Exit Sub
            End If
        End If

        If CurrentPushSet.nTracks > 0 Then
            If CurrentPushSet.Displ(0).NumOfData > 0 Then TabPage6.Enabled = True
        End If

        ' The stale flags cascade down the chain. A control-point change forces the shape, the
        ' shape redraw forces the bilinear, and the bilinear or limit-state redraw forces the
        ' vulnerability view. Setting an earlier flag therefore redraws everything after it.
        If NTUControlPoint Then NTUShape = True
        If NTUShape Then
            CGraph1.RemoveSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg024"))
        End If
        If CurrentPushSet.ControlPoint IsNot Nothing Then
            TabPage5.Enabled = True
            ' The combo mirrors the stored PhiType. A negative stored value makes the combo fall
            ' back to its first option.
            ComboBox1.SelectedIndex = CurrentPushSet.PhiType
            If ComboBox1.SelectedIndex < 0 Then ComboBox1.SelectedIndex = 0

            UpdateGammaPhiControls()
            If NTUShape Then
                CGraph1.RemoveSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg024"))
                CGraph1.AddReduced(CurrentPushSet.Reduced, CurrentPushSet.GetWeight())
                NTUBilinear = True
            End If

        End If

        If NTUBilinear Then
            CGraph1.RemoveSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg025"))
        End If

        If CurrentPushSet.Reduced IsNot Nothing Then
            TabPage7.Enabled = True
            If NTUBilinear Then
                If CurrentPushSet.Bilinear IsNot Nothing Then CGraph1.AddBilinear(CurrentPushSet.Bilinear, CurrentPushSet.GetWeight, "_SLC", False)
                ShowBilinear()
                NTUVulnerability = True
            End If

        End If

        If CurrentPushSet IsNot Nothing Then TabPage9.Enabled = True
        If CurrentPushSet.LimitStates Is Nothing Then
            SuspendEvaluationEvents = b
            Exit Sub
        End If
        ' ListView7 lists only the limit states that must be considered for assessment, with each
        ' item's Tag set to its LimitState for ShowDisplacementLimitState. The image index is the
        ' definition's index offset by two.
        If NTULimitStates Then
            Dim ldh As LimitStateDefinition
            ldh = model.Regulations(model.CurrentRegulation).LimitStateDefinitions.GetHigherOrderAmongstAll()
            lwLimitStates.Items.Clear()
            Dim ls As LimitState
            For Each ls In CurrentPushSet.LimitStates
                ls.ShowData(lwLimitStates, ldh)
            Next

            Dim i As Integer
            For i = 0 To lwLimitStates.Columns.Count - 1
                lwLimitStates.Columns(i).Width = -2
            Next
            ListView7.Items.Clear()
            Dim nn As Integer = 0
            For Each ls In CurrentPushSet.LimitStates
                If ls.MustBeConsideredForAssessment() = LimitState.LDToBeConsidered.ToBeConsidered Then
                    Dim lis As ListViewItem = ListView7.Items.Add(ls.Name)
                    lis.Tag = ls
                    lis.ImageIndex = ls.LSD.Index + 2
                    nn += 1
                End If
            Next
            NTUVulnerability = True

        End If
        If CurrentPushSet.Bilinear IsNot Nothing Then
            TabPage8.Enabled = True
        End If
        ' The limit-state table is rebuilt against the highest-order definition of the current
        ' regulation, in the same way as the limit-state block above.
        If NTUVulnerability Then
            ShowDisplacementLimitState()
            Dim ldh As LimitStateDefinition
            ldh = model.Regulations(model.CurrentRegulation).LimitStateDefinitions.GetHigherOrderAmongstAll()
            lwLimitStates.Items.Clear()
            Dim ls As LimitState
            For Each ls In CurrentPushSet.LimitStates
                ls.ShowData(lwLimitStates, ldh)
            Next

            Dim i As Integer
            For i = 0 To lwLimitStates.Columns.Count - 1
                lwLimitStates.Columns(i).Width = -2
            Next

        End If

        CGraph1.Update()
        CGraph2.Update()

        NeedToUpdateNone()
        UpdateGraphics()
        CGraph1.Refresh()
        CGraph2.Refresh()
        CGraph1.AutoScale()
        CGraph2.AutoScale()
        ' Selecting the last limit state raises ListView7_SelectedIndexChanged, which refreshes
        ' the displacement detail for it.
        If ListView7.Items.Count > 0 Then
            ListView7.Items(ListView7.Items.Count - 1).Selected = True
        End If

        CGraph4.Update()
        UpdateQstarGraphic()
        CGraph4.Refresh()
        CGraph4.AutoScale()
        SuspendEvaluationEvents = b
    End Sub

    ''' <summary>
    ''' Ignored while values are set programmatically. A user change is written into the push set,
    ''' the shape is marked stale, and the assessment reruns, with SuspendMessageGamma deciding
    ''' whether it stays silent.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If SuspendEvaluationEvents OrElse SuspendSelectPushsetEvent Then Exit Sub
        UpdateGammaPhiPushSet()
        NTUShape = True
        AssessmentProcess(SuspendMessageGamma)

    End Sub

    ''' <summary>
    ''' Only applies in PhiType 3 after an executed modal analysis. The combo index is 0-based and
    ''' modes are 1-based, so index 0 picks mode 1; an index past the mode count is ignored.
    ''' </summary>
    Private Sub ComboBoxModoVibrare_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxModoVibrare.SelectedIndexChanged
        If SuspendEvaluationEvents Then Exit Sub
        If CurrentPushSet Is Nothing Then Exit Sub

        If Not CurrentPushSet.PhiType = 3 Then Exit Sub
        If Not model.Elements.AUModal.CurrentState = Analysis.anExec Then Exit Sub
        If model.Elements.AUModal.T Is Nothing Then Exit Sub
        Dim nmodes As Integer = model.Elements.AUModal.GetNumModes
        Dim val As Integer = ComboBoxModoVibrare.SelectedIndex + 1
        If val > 0 AndAlso val <= nmodes Then
            CurrentPushSet.Mode = val
            NTUShape = True
            AssessmentProcess(SuspendMessageGamma)
        End If

    End Sub

    ''' <summary>
    ''' Copies the combo choice into the push set. Option 3 needs an executed modal analysis with at
    ''' least one mode. Without one, the combo is reset to the stored PhiType with events suspended,
    ''' so this handler isn't re-entered, and a message explains why.
    ''' </summary>
    Private Sub UpdateGammaPhiPushSet()
        If CurrentPushSet Is Nothing OrElse SuspendEvaluationEvents Then Exit Sub

        If ComboBox1.SelectedIndex = 3 Then
            If model.Elements.AUModal Is Nothing OrElse model.Elements.AUModal.GetNumModes < 1 OrElse Not model.Elements.AUModal.CurrentState = Analysis.anExec Then
                SuspendEvaluationEvents = True
                ComboBox1.SelectedIndex = CurrentPushSet.PhiType
                ShowMessage.ShowMsg("Non è stata rilevata la presenza di un'analisi modale correttamente eseguita. Impossibile utilizzare l'opzione """ & ComboBox1.Items(3).ToString & """.", MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
                SuspendEvaluationEvents = False
                Exit Sub
            End If
        End If
        CurrentPushSet.PhiType = ComboBox1.SelectedIndex

        ' Option 2 takes user-entered gamma and mass from the unit controls. Every other option
        ' drops the user values and calls SetFirstMode.
        If ComboBox1.SelectedIndex = 2 Then
            CurrentPushSet.UserGammaValue = UnitsControl4.GetValue(0)
            CurrentPushSet.UserMassValue = UnitsControl2.GetValue(0)
            CurrentPushSet.UserMassAndGamma = True
        Else
            CurrentPushSet.UserMassAndGamma = False
            CurrentPushSet.SetFirstMode()
        End If

    End Sub

    ''' <summary>
    ''' Brings the gamma and mass controls in line with the chosen option. The values can be edited
    ''' only in option 2; otherwise they show the push set's own Gamma and MassEffective. Button1 is
    ''' enabled only for option 1. Options 0 to 2 show the shape picture, and option 3 shows the
    ''' modal table instead.
    ''' </summary>
    Private Sub UpdateGammaPhiControls()

        If CurrentPushSet Is Nothing Then Exit Sub
        NTUShape = True

        If Not ComboBox1.SelectedIndex = 2 Then
            UnitsControl4.Assign(CurrentPushSet.Gamma, True, 6)
            UnitsControl2.Assign(CurrentPushSet.MassEffective, True, 6)
        End If
        UnitsControl4.SetReadOnly(Not (ComboBox1.SelectedIndex = 2), False)
        UnitsControl2.SetReadOnly(Not (ComboBox1.SelectedIndex = 2), False)
        Button1.Enabled = (ComboBox1.SelectedIndex = 1)

        If ComboBox1.SelectedIndex < 3 Then
            ShowPhi()
            PictureBox1.Refresh()
            PictureBox1.Visible = True
            SplitContainerCurvaRidotta.Panel2Collapsed = True
        Else
            PictureBox1.Visible = False
            SplitContainerCurvaRidotta.Panel1Collapsed = True
        End If


        ' The modal table dereferences CurrentPushSet.ControlPoint and AUStatic. update_controls
        ' reaches this method only when a control point exists.
        If CurrentPushSet IsNot Nothing AndAlso CurrentPushSet.PhiType = 3 AndAlso model.Elements.AUModal.CurrentState = Analysis.anExec AndAlso model.Elements.AUModal.T IsNot Nothing Then

            ComboBoxModoVibrare.Enabled = True
            ComboBoxModoVibrare.Items.Clear()
            Dim nmodes As Integer = model.Elements.AUModal.GetNumModes
            Dim i As Integer
            For i = 1 To nmodes
                ComboBoxModoVibrare.Items.Add(i.ToString)
                ' The stored mode is selected with events suspended so that filling the combo
                ' doesn't trigger ComboBoxModoVibrare_SelectedIndexChanged and a new assessment.
                If i = CurrentPushSet.Mode Then
                    Dim b As Boolean = SuspendEvaluationEvents
                    SuspendEvaluationEvents = True
                    ComboBoxModoVibrare.SelectedIndex = i - 1
                    SuspendEvaluationEvents = b
                End If
            Next


            Dim f1, f2 As Single
            ListViewCurvaRidottaParametriModali.Items.Clear()
            If CurrentPushSet IsNot Nothing Then
                For i = 1 To nmodes
                    ' GetModP2 returns the two modal values for this mode at the control point
                    ' through f1 and f2. f2 is multiplied by 100000 before it is shown in Kg.
                    _3DOutFile.GetModP2(model.Elements.AUModal, CurrentPushSet.AUStatic.Index, CurrentPushSet.AUStatic.ModelPoints.FLNamedCollection(CurrentPushSet.ControlPoint.ModelPoint1).ID, i, f1, f2)
                    f2 = f2 * 100000
                    ' The last column is the absolute 2D scalar product of the mode's X and Y
                    ' participating-mass percentages with the push direction. Its header is
                    ' renamed after the push set.
                    Dim direzione As Vector3F = New Vector3F(model.Elements.AUModal.ParticipatingMassPercentX(i - 1), model.Elements.AUModal.ParticipatingMassPercentY(i - 1), 0)
                    Dim it As ListViewItem = New Windows.Forms.ListViewItem(New String() {i.ToString, f1.ToString, f2.ToString & " Kg", model.Elements.AUModal.ParticipatingMassPercentX(i - 1).ToString & " %", model.Elements.AUModal.ParticipatingMassPercentY(i - 1).ToString & " %", (Math.Abs(direzione.ScalarProduct2D(CurrentPushSet.Direction))).ToString & " %"})
                    ListViewCurvaRidottaParametriModali.Items.Add(it)
                    ListViewCurvaRidottaParametriModali.Columns(5).Text = "% Massa modale Dir-" & CurrentPushSet.Name
                    ListViewCurvaRidottaParametriModali.Columns(5).AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)

                Next
            End If
        Else
            ListViewCurvaRidottaParametriModali.Items.Clear()
            ComboBoxModoVibrare.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Makes p the current push set. Its combos are set with SuspendSelectPushsetEvent raised so
    ''' that ComboBox1's handler doesn't start its own assessment. Marking everything stale before
    ''' AssessmentProcess makes update_controls redraw every stage for the new push set.
    ''' </summary>
    Sub SwitchToPush(p As PushSet, Optional silent As Boolean = True)
        CurrentPushSet = p
        If p.ModelPoints Is Nothing = False Then
            SuspendSelectPushsetEvent = True
            pushsetTSCombo.SelectedItem = p
            ComboBox1.SelectedIndex = p.PhiType
            SuspendSelectPushsetEvent = False
            ShowPushoverInGraph()
            Dim B1 = SuspendEvaluationEvents
            SuspendEvaluationEvents = True
            ' Evaluation events are held during the list-box restore, and the caller's value is
            ' restored afterwards.
            ShowControlPoint()
            SuspendEvaluationEvents = B1
            CGraph1.AutoScale()
            NeedToUpdateAll()
            AssessmentProcess(silent)

            ' The step markers on the curve series follow the ShowStepCB check box.
            Dim s As OutputPlotSeries = CGraph1.FindSeries(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg046"))
            If s IsNot Nothing Then s.ValuePoints = ShowStepCB.Checked
            CGraph1.Refresh()

        Else
            ' A push set without model points only shows a warning, and only under Autoceramm.
            ' CurrentPushSet has already been switched to it.
            If BaseMain.ThisSoftware = BaseMain.SoftwareEnum.Autoceramm Then ShowMessage.ShowMsg(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg026"), MsgBoxStyle.Exclamation, "3DMacro - " & p.Name, False, False, -1)
        End If

    End Sub

    Private Sub SistemaBilineareToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SistemaBilineareToolStripMenuItem.Click
        SaveFileDialog1.ShowDialog()
    End Sub

    Private Sub SuMATLABToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SuMATLABToolStripMenuItem.Click
        SaveFileDialog2.ShowDialog()
    End Sub

    ''' <summary>
    ''' Keeps the toolbar buttons in step with the tab index. Tabs 3, 4 and 5 open only while
    ''' TabPage7, TabPage9 and TabPage8 respectively are enabled. Otherwise the selection returns to
    ''' tab 1, which raises this handler again, and a message is shown.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedIndex > 0 Then
            TabControl2.SelectedIndex = 0
        End If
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
                If Not TabPage7.Enabled Then
                    TabControl1.SelectedIndex = 1
                    ShowMessage.ShowMsg("Punto di controllo non valido. Selezionare un altro punto di controllo ai fini della stima di vulnerabilità.", MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
                    Exit Sub
                End If
                ToolStripButton6.Checked = True
            Case 4
                If Not TabPage9.Enabled Then
                    TabControl1.SelectedIndex = 1
                    ShowMessage.ShowMsg("Punto di controllo non valido. Selezionare un altro punto di controllo ai fini della stima di vulnerabilità.", MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
                    Exit Sub
                End If
                ToolStripButton5.Checked = True
            Case 5
                If Not TabPage8.Enabled Then
                    TabControl1.SelectedIndex = 1
                    ShowMessage.ShowMsg("Punto di controllo non valido. Selezionare un altro punto di controllo ai fini della stima di vulnerabilità.", MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
                    Exit Sub
                End If
                ToolStripButton7.Checked = True
        End Select

        ' If no control-point series is drawn yet, one is applied from the list boxes and marked
        ' stale, so the next update_controls redraws the dependent stages.
        If CGraph1.FindSeries("CP") Is Nothing Then
            ApplyControlPoint()
            NTUControlPoint = True
        End If
        UpdateGraphics()
        CGraph1.ScaleFit()
        CGraph2.ScaleFit()

    End Sub


End Class
