Imports BaseLyr.UtilBase
Imports Microsoft.DirectX.Direct3D
Imports BaseLyr
Imports ThemeManagementUI
Imports BaseLyr.Calculation
Imports System.Drawing.Drawing2D
Imports lang3dm

Partial Public Class frmPlanLineOutOfPlaneInfo
    Inherits ThemeManagementUI.FormBase

    Public CurrentKG As KinematicsGroup
    Public Kinematics As Kinematics
    Dim CurrentKin As Integer
    Public AllKinsRight As KinCollection

    ''' <summary>
    ''' The automatic coefficient flag is applied to every floor restraint sharing the selected
    ''' one's SimpleBody, compared by reference, not just to the selected restraint.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        If SuspendEvents Then Exit Sub
        If ToolStripComboBox1.SelectedItem Is Nothing Then Exit Sub
        If TypeOf ToolStripComboBox1.SelectedItem Is TDBFloorOutOfPlaneItem Then
            EnableFloorRestraintControls()
            Dim TieCurrent As TDBFloorOutOfPlaneItem = ToolStripComboBox1.SelectedItem
            For Each tie As TDBFloorOutOfPlaneItem In FloorAmmors
                ' A restraint with no SimpleBody, or a selected one without it, is skipped and a
                ' warning is logged.
                If Not tie.SimpleBody Is Nothing AndAlso Not TieCurrent.SimpleBody Is Nothing Then
                    If tie.SimpleBody Is TieCurrent.SimpleBody Then
                        tie.AutoAmmors = CheckBox2.Checked
                        ' The coefficient is recomputed right after the flag changes, so the value
                        ' shown below reflects the new mode.
                        tie.UpdateAmmorsCoefficient()
                    End If
                Else
                    Logger.Log("Soliao non definito!", DebugLevel.Warning, False)
                End If
            Next
            ' SuspendEvents is raised while showing the recomputed coefficient, so
            ' UnitsControl5_ValueChanged does not write it back to every restraint on the body.
            SuspendEvents = True
            UnitsControl5.Assign(TieCurrent.AmmorsCoefficient, True, 6)
            SuspendEvents = False
            PlanPictureBox.Refresh()
            SectionPictureBox.Refresh()
        End If
    End Sub


    ''' <summary>
    ''' A manual coefficient is copied to every restraint on the same SimpleBody, matching the rule
    ''' used by the automatic flag.
    ''' </summary>
    Private Sub UnitsControl5_ValueChanged() Handles UnitsControl5.ValueChanged
        If SuspendEvents Then Exit Sub
        If ToolStripComboBox1.SelectedItem Is Nothing Then Exit Sub
        If TypeOf ToolStripComboBox1.SelectedItem Is TDBFloorOutOfPlaneItem Then
            Dim TieCurrent As TDBFloorOutOfPlaneItem = ToolStripComboBox1.SelectedItem
            For Each tie As TDBFloorOutOfPlaneItem In FloorAmmors
                If Not tie.SimpleBody Is Nothing AndAlso Not TieCurrent.SimpleBody Is Nothing Then
                    If tie.SimpleBody Is TieCurrent.SimpleBody Then
                        tie.AmmorsCoefficient = UnitsControl5.GetValue(0)
                    End If
                Else
                    Logger.Log("Soliao non definito!", DebugLevel.Warning, False)
                End If
            Next
            PlanPictureBox.Refresh()
            SectionPictureBox.Refresh()
        End If
    End Sub

    Private Sub PictureBox1_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PlanPictureBox.MouseMove
        If e.Button = MouseButtons.Left Then
            If ToolStripComboBox1.SelectedItem IsNot Nothing Then
                If TypeOf ToolStripComboBox1.SelectedItem Is TDBTieOutOfPlaneItem Then
                    Dim Tie As TDBTieOutOfPlaneItem = ToolStripComboBox1.SelectedItem
                    Dim P(0) As Point
                    P(0) = New Point(e.X, e.Y)
                    If TransformPBPlan IsNot Nothing Then
                        Dim tRS As System.Drawing.Drawing2D.Matrix
                        ' Clone before Invert, because Matrix.Invert changes the matrix in place
                        ' and TransformPBPlan is still needed for painting; the inverse turns the
                        ' cursor from pixels into plan coordinates.
                        tRS = TransformPBPlan.Clone
                        tRS.Invert()
                        tRS.TransformPoints(P)
                        ' A drag starts only when the cursor lies within 20 plan units of the
                        ' tie's segment. Once DragStartedPBPlan is set, later moves follow the
                        ' cursor even if it leaves that band.
                        If DragStartedPBPlan OrElse IsAlignedWith(New Vector2F(CSng(P(0).X), CSng(P(0).Y), 0, False), Tie.p0.Point, Tie.p1.Point, 20) Then
                            Dim position As Single = Tie.PlanLine.ProjectPoint(P(0).X, P(0).Y)
                            If position >= 0 And position <= Tie.PlanLine.GetLength Then
                                Tie.Position = position
                                DragStartedPBPlan = True
                                UpdatePanel()
                                UpdatePlanLines()
                                Me.Refresh()
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Middle Then
            ' PlanPanX and PlanPanY hold the last cursor position, so each move adds only the
            ' increment. For example, a last x of 100 and a current x of 112 shift the view by 12.
            PlanViewTranslationX += e.X - PlanPanX
            PlanViewTranslationY += e.Y - PlanPanY
            PlanPanX = e.X
            PlanPanY = e.Y
            Me.Refresh()
        End If
    End Sub

    Private Sub PictureBox2_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles SectionPictureBox.MouseMove
        If e.Button = MouseButtons.Left Then
            If ToolStripComboBox1.SelectedItem IsNot Nothing Then
                If TypeOf ToolStripComboBox1.SelectedItem Is TDBTieOutOfPlaneItem Then
                    Dim Tie As TDBTieOutOfPlaneItem = ToolStripComboBox1.SelectedItem
                    Dim TopLevel As Single = Tie.PlanLine.ParentPlan.Level
                    Dim BottomLevel As Single = Tie.PlanLine.ParentPlan.GetLevelDown
                    Dim P(0) As Point
                    P(0) = New Point(e.X, e.Y)
                    If TransformPBSection IsNot Nothing Then
                        Dim tRS As System.Drawing.Drawing2D.Matrix
                        tRS = TransformPBSection.Clone
                        tRS.Invert()
                        tRS.TransformPoints(P)
                        ' VerseX is a point 15 section units beyond the wall face on the side the
                        ' force acts from. For example, with Verse true and OffsetB 30, VerseX is
                        ' 45 and sgn -1, so a cursor at x 40 (sign of 40-45 is -1) is on the right
                        ' side to grab.
                        Dim dx As Single = 15
                        Dim VerseX As Single
                        Dim sgn As Single
                        If Tie.Verse Then
                            VerseX = Tie.PlanLine.OffsetB + dx
                            sgn = -1
                        Else
                            VerseX = Tie.PlanLine.OffsetA - dx
                            sgn = 1
                        End If
                        'Verifica se è selezionata la giusta extremità della linea in pianta, se cioè il punto di inserimento 
                        'della forza fuori piano insistente sulla pianta è sul verso giusto
                        If DragStartedPBSection OrElse (Math.Abs(Tie.Level - P(0).Y) < 20 And Math.Sign(P(0).X - VerseX) = sgn) Then
                            ' The level moves only within the storey, between GetLevelDown and the
                            ' plan's own level. Outside that band the level is kept, but the verse
                            ' can still flip below.
                            If P(0).Y >= BottomLevel And P(0).Y <= TopLevel Then
                                Tie.Level = P(0).Y
                            End If
                            ' While dragging, crossing VerseX flips the verse. VerseX was computed
                            ' from the old verse, so the new side takes effect on the next mouse
                            ' move.
                            If Math.Sign(P(0).X - VerseX) <> sgn Then
                                'Ciò implica invertire il verso applicativo della forza fuori piano.
                                Tie.Verse = Not Tie.Verse
                            End If
                            DragStartedPBSection = True
                            UpdatePanel()
                            Me.Refresh()
                            Exit Sub
                        End If
                    End If
                End If
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Middle Then
            ' The section view pans only vertically.
            SectionViewTranslation += e.Y - SectionPan
            SectionPan = e.Y
            Me.Refresh()
        End If

    End Sub

    Private Sub ToolStripButton4_Click_1(sender As Object, e As EventArgs) Handles ToolStripButton4.Click
        HideDetails()
    End Sub
    Private Sub ToolStripButton19_Click(sender As Object, e As EventArgs) Handles ToolStripButton19.Click
        HideDetails()
    End Sub

    ''' <summary>
    ''' The show and hide buttons swap visibility, so exactly one of them is offered at a time.
    ''' </summary>
    Public Sub ShowDetails()
        SplitContainer5.Panel2Collapsed = False
        ToolStripButton20.Visible = False
        ToolStripButton22.Visible = True
    End Sub
    Public Sub HideDetails()
        ToolStripButton22.Visible = False
        ToolStripButton20.Visible = True
        SplitContainer5.Panel2Collapsed = True
        ToolStripButton20.Visible = True
        ' When the current kinematics are kept, only the section view is repainted.
        If Not KeepCurrentKinematics Then
            Me.Refresh()
        Else
            SectionPictureBox.Refresh()
        End If
    End Sub

    Private Sub ToolStripButton20_Click(sender As Object, e As EventArgs) Handles ToolStripButton20.Click
        ShowDetails()
    End Sub

    ''' <summary>
    ''' When CheckBox1 is checked, every restraint control is disabled. The coefficient is editable
    ''' only with RadioButton1 checked and the automatic coefficient (CheckBox2) off.
    ''' </summary>
    Private Sub EnableFloorRestraintControls()
        RadioButton1.Enabled = Not CheckBox1.Checked
        RadioButton3.Enabled = Not CheckBox1.Checked
        RadioButton5.Enabled = Not CheckBox1.Checked
        UnitsControl4.Enabled = RadioButton1.Checked And Not CheckBox1.Checked
        UnitsControl5.Enabled = RadioButton1.Checked And Not CheckBox1.Checked And Not CheckBox2.Checked
        CheckBox2.Enabled = RadioButton1.Checked And Not CheckBox1.Checked
    End Sub

    ''' <summary>
    ''' The steel-and-section mode collapses Panel2, and any other mode collapses Panel1.
    ''' </summary>
    Private Sub EnableTieControls()
        If RadioButton2.Checked Then
            SplitContainer4.Panel2Collapsed = True
        Else
            SplitContainer4.Panel1Collapsed = True
        End If
        ' fy can be typed only while ComboBox1 is at index 0, and is read-only for every other
        ' index.
        UnitsControl7.SetReadOnly(ComboBox1.SelectedIndex > 0, True)
    End Sub

    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton2.CheckedChanged
        If SuspendEvents Then Exit Sub
        If ToolStripComboBox1.SelectedItem Is Nothing Then Exit Sub
        If Not TypeOf ToolStripComboBox1.SelectedItem Is TDBTieOutOfPlaneItem Then Exit Sub
        If RadioButton2.Checked Then
            Dim Tie As TDBTieOutOfPlaneItem = ToolStripComboBox1.SelectedItem
            ' Changing the spec recomputes the force before the matching field is refreshed, so
            ' the field shows a value consistent with the new mode.
            Tie.TieSpec = TDBTieOutOfPlaneItem.TieSpecEnum.SteelAndSection
            Tie.ComputeForceY()
            UnitsControl7.Assign(Tie.fy, True, 6)
            EnableTieControls()
            PlanPictureBox.Refresh()
            SectionPictureBox.Refresh()
        End If
    End Sub

    Private Sub RadioButton4_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton4.CheckedChanged
        If SuspendEvents Then Exit Sub
        If ToolStripComboBox1.SelectedItem Is Nothing Then Exit Sub
        If Not TypeOf ToolStripComboBox1.SelectedItem Is TDBTieOutOfPlaneItem Then Exit Sub
        If RadioButton4.Checked Then
            Dim Tie As TDBTieOutOfPlaneItem = ToolStripComboBox1.SelectedItem
            Tie.TieSpec = TDBTieOutOfPlaneItem.TieSpecEnum.Force
            Tie.ComputeForceY()
            UnitsControl6.Assign(Tie.ForceY, True, 6)
            EnableTieControls()
            PlanPictureBox.Refresh()
            SectionPictureBox.Refresh()
        End If
    End Sub

    Private Sub UnitsControl2_Load(sender As Object, e As EventArgs) Handles UnitsControl2.Load

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        If SuspendEvents Then Exit Sub
        If ToolStripComboBox1.SelectedItem Is Nothing Then Exit Sub
        If Not TypeOf ToolStripComboBox1.SelectedItem Is TDBTieOutOfPlaneItem Then Exit Sub
        Dim Tie As TDBTieOutOfPlaneItem = ToolStripComboBox1.SelectedItem
        ' The list index is cast straight to SteelTypeEnum, so the combo items must stay in the
        ' enum's order.
        Tie.SteelType = CType(ComboBox1.SelectedIndex, TieSteelTypes.SteelTypeEnum)
        Tie.ComputeForceY()
        UnitsControl7.Assign(Tie.fy, True, 6)
        EnableTieControls()
        PlanPictureBox.Refresh()
        SectionPictureBox.Refresh()
    End Sub

    Private Sub UnitsControl7_ValueChanged() Handles UnitsControl7.ValueChanged
        If SuspendEvents Then Exit Sub
        If ToolStripComboBox1.SelectedItem Is Nothing Then Exit Sub
        If Not TypeOf ToolStripComboBox1.SelectedItem Is TDBTieOutOfPlaneItem Then Exit Sub
        Dim Tie As TDBTieOutOfPlaneItem = ToolStripComboBox1.SelectedItem
        ' fy typed by the user replaces the stored value, and the force is recomputed from it
        ' straight away.
        Tie.fy = UnitsControl7.GetValue(0)
        Tie.ComputeForceY()
        EnableTieControls()
        PlanPictureBox.Refresh()
        SectionPictureBox.Refresh()
    End Sub

    Private Sub UnitsControl6_ValueChanged() Handles UnitsControl6.ValueChanged
        If SuspendEvents Then Exit Sub
        If ToolStripComboBox1.SelectedItem Is Nothing Then Exit Sub
        If Not TypeOf ToolStripComboBox1.SelectedItem Is TDBTieOutOfPlaneItem Then Exit Sub
        Dim Tie As TDBTieOutOfPlaneItem = ToolStripComboBox1.SelectedItem
        ' The force is stored first and ComputeForceY runs after, so any derived values agree with
        ' the typed force.
        Tie.ForceY = UnitsControl6.GetValue(0)
        Tie.ComputeForceY()
        EnableTieControls()
        PlanPictureBox.Refresh()
        SectionPictureBox.Refresh()
    End Sub

    Private Sub BarInput1_ValueChanged() Handles BarInput1.ValueChanged
        If SuspendEvents Then Exit Sub
        If ToolStripComboBox1.SelectedItem Is Nothing Then Exit Sub
        If Not TypeOf ToolStripComboBox1.SelectedItem Is TDBTieOutOfPlaneItem Then Exit Sub
        Dim Tie As TDBTieOutOfPlaneItem = ToolStripComboBox1.SelectedItem
        Tie.ComputeForceY()
        EnableTieControls()
    End Sub

    Private Sub ToolStripButton22_Click(sender As Object, e As EventArgs) Handles ToolStripButton22.Click
        HideDetails()
    End Sub

    Private Sub ToolStripButton27_Click(sender As Object, e As EventArgs) Handles ToolStripButton27.Click
        ' None hides the mechanism overlay but keeps the generated kinematics.
        ShowKin = BaseLyr.KinematicsEnum.None
        UpdateKinControls()
        PlanPictureBox.Refresh()
        SectionPictureBox.Refresh()
    End Sub


    Private Sub ToolStripButton23_Click(sender As Object, e As EventArgs) Handles ToolStripButton23.Click
        If CurrentKG Is Nothing Then Exit Sub
        If AllKinsLeft_ Is Nothing Then Exit Sub
        ShowKin = BaseLyr.KinematicsEnum.Left
        Kinematics = CurrentKG.KinematicsLeft
        If Kinematics Is Nothing Then
            ' Left kinematics are generated on first request. SortAndUpdateCurrentkin then calls
            ' Kinematics.SetKin, so Kinematics must not be Nothing by then.
            GenerateKinematics(True, CurrentKG, AUStatic, False, 0, 0, True)
        End If
        SortAndUpdateCurrentkin(AllKinsLeft_)
        UpdateKinControls()
        PlanPictureBox.Refresh()
        SectionPictureBox.Refresh()
    End Sub

    Private Sub ToolStripButton8_Click(sender As Object, e As EventArgs) Handles ToolStripButton8.Click
        If CurrentKG Is Nothing Then Exit Sub
        If AllKinsRight Is Nothing Then Exit Sub
        ShowKin = BaseLyr.KinematicsEnum.Right
        Kinematics = CurrentKG.KinematicsRight
        If Kinematics Is Nothing Then
            GenerateKinematics(False, CurrentKG, AUStatic, False, 0, 0, True)
        End If
        SortAndUpdateCurrentkin(AllKinsRight)
        UpdateKinControls()
        PlanPictureBox.Refresh()
        SectionPictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' The criterion is taken from the label text, which the sort menu items set to their own text.
    ''' Any other text sorts alphabetically.
    ''' </summary>
    Private Sub SortAndUpdateCurrentkin(ByVal KC As KinCollection)
        Dim s As KinCollection.SortingCriteria = KinCollection.SortingCriteria.Alpha
        If ToolStripLabel8.Text = RToolStripMenuItem.Text Then
            s = KinCollection.SortingCriteria.RSLV
        End If
        If ToolStripLabel8.Text = RSLDToolStripMenuItem.Text Then
            s = KinCollection.SortingCriteria.RSLD
        End If
        KC.SortKins(s, model, 10, ToolStripProgressBar1, ToolStripLabel13)
        ' CurrentKin is an index into the re-sorted collection, so the kin shown here is whatever
        ' now sits at that index, not necessarily the one shown before.
        Kinematics.SetKin(KC.KinCollection(CurrentKin))
    End Sub

    Private Sub ToolStripButton7_Click(sender As Object, e As EventArgs) Handles ToolStripButton7.Click
        If Not ToolStripComboBox1.SelectedItem Is Nothing Then
            If TypeOf ToolStripComboBox1.SelectedItem Is TDBTieOutOfPlaneItem Then
                Dim TieC As TDBTieOutOfPlaneItem = ToolStripComboBox1.SelectedItem
                For i As Integer = 0 To Ties.Count - 1
                    ' The tie is found by reference, and only the first match is removed.
                    ' FillComboBox then rebuilds the selector without it.
                    If Ties.TDBOutOfPlaneInfoCollection(i) Is TieC Then
                        Ties.RemoveAt(i)
                        UpdatePlanLines()
                        Exit For
                    End If
                Next
                PlanPictureBox.Refresh()
                SectionPictureBox.Refresh()
                FillComboBox()
            End If
        End If
    End Sub
    Public Sub DoKinEstimation(kin As Kin, Optional Silent As Boolean = False)
        kin.Kinematics.DoEstimation(kin, Silent)
    End Sub
    ''' <summary>
    ''' ITA18 and EU regulations share the same detail form, and every other regulation uses the
    ''' older one.
    ''' </summary>
    Public Sub ShowKinDetails(ByVal kin As Kin, Optional ByVal startingPage As Integer = 0)
        If model.Regulations.RegulationCollection(model.CurrentRegulation).Type = Regulation.RegulationType.ITA18 OrElse model.Regulations.RegulationCollection(model.CurrentRegulation).Type = Regulation.RegulationType.EU Then
            Dim f As New frmOutOfPlaneCheckDetailsNTC18
            f.Prepare(kin, startingPage, False)
            f.Show(Me)
        Else
            Dim f As New frmOutOfPlaneCheckDetails
            f.Prepare(kin, startingPage, False)
            f.Show(Me)
        End If
    End Sub

    Private Sub AToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AToolStripMenuItem.Click
        ' Picking the criterion already shown does nothing and skips a full re-sort.
        If ToolStripLabel8.Text = AToolStripMenuItem.Text Then Exit Sub
        ToolStripLabel8.Text = AToolStripMenuItem.Text
        ToolStripLabel8.Font = FontAlpha
        RToolStripMenuItem.Font = FontR
        RSLDToolStripMenuItem.Font = FontR
        Dim KC As KinCollection
        If ShowKin = BaseLyr.KinematicsEnum.Left Then
            KC = AllKinsLeft
        Else
            KC = AllKinsRight
        End If
        ' The selected kin is held by reference across the sort, so the same mechanism stays
        ' selected after the order changes.
        Dim k As Kin = KC.KinCollection(CurrentKin)
        KC.SortKins(KinCollection.SortingCriteria.Alpha, model, KC.Count, ToolStripProgressBar1, ToolStripLabel13)
        ' If the kin is not found after sorting, CurrentKin keeps its old index.
        For i As Integer = 0 To KC.Count - 1
            If k Is KC.KinCollection(i) Then
                CurrentKin = i
                Exit For
            End If
        Next
        ' Each kin belongs to its own Kinematics. SetKin needs the kin's index within that owner's
        ' Kins list, found by reference, and falls back to 0 if it is absent.
        Kinematics = KC.KinCollection(CurrentKin).Kinematics
        Dim j As Integer = 0
        For i As Integer = 0 To Kinematics.Kins.Count - 1
            If Kinematics.Kins.KinCollection(i) Is k Then
                j = i
                Exit For
            End If
        Next
        Kinematics.SetKin(j)
        UpdateKinControls()
        PlanPictureBox.Refresh()
        SectionPictureBox.Refresh()
    End Sub

    Private Sub RToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RToolStripMenuItem.Click
        If ToolStripLabel8.Text = RToolStripMenuItem.Text Then Exit Sub
        ToolStripLabel8.Text = RToolStripMenuItem.Text
        ToolStripLabel8.Font = FontR
        AToolStripMenuItem.Font = FontAlpha
        Dim KC As KinCollection
        If ShowKin = BaseLyr.KinematicsEnum.Left Then
            KC = AllKinsLeft
        Else
            KC = AllKinsRight
        End If
        Dim k As Kin = KC.KinCollection(CurrentKin)
        KC.SortKins(KinCollection.SortingCriteria.RSLV, model, KC.Count, ToolStripProgressBar1, ToolStripLabel13)
        For i As Integer = 0 To KC.Count - 1
            If k Is KC.KinCollection(i) Then
                CurrentKin = i
                Exit For
            End If
        Next
        Kinematics = KC.KinCollection(CurrentKin).Kinematics
        Dim j As Integer = 0
        For i As Integer = 0 To Kinematics.Kins.Count - 1
            If Kinematics.Kins.KinCollection(i) Is k Then
                j = i
                Exit For
            End If
        Next
        Kinematics.SetKin(j)
        UpdateKinControls()
        PlanPictureBox.Refresh()
        SectionPictureBox.Refresh()
    End Sub

    Private Sub RSLDToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RSLDToolStripMenuItem.Click
        If ToolStripLabel8.Text = RSLDToolStripMenuItem.Text Then Exit Sub
        ToolStripLabel8.Text = RSLDToolStripMenuItem.Text
        ToolStripLabel8.Font = FontR
        AToolStripMenuItem.Font = FontAlpha
        Dim KC As KinCollection
        If ShowKin = BaseLyr.KinematicsEnum.Left Then
            KC = AllKinsLeft
        Else
            KC = AllKinsRight
        End If
        Dim k As Kin = KC.KinCollection(CurrentKin)
        KC.SortKins(KinCollection.SortingCriteria.RSLD, model, KC.Count, ToolStripProgressBar1, ToolStripLabel13)
        For i As Integer = 0 To KC.Count - 1
            If k Is KC.KinCollection(i) Then
                CurrentKin = i
                Exit For
            End If
        Next
        Kinematics = KC.KinCollection(CurrentKin).Kinematics
        Dim j As Integer = 0
        For i As Integer = 0 To Kinematics.Kins.Count - 1
            If Kinematics.Kins.KinCollection(i) Is k Then
                j = i
                Exit For
            End If
        Next
        Kinematics.SetKin(j)
        UpdateKinControls()
        PlanPictureBox.Refresh()
        SectionPictureBox.Refresh()
    End Sub

    Private Sub RunEstimationAll()
        Dim KC As KinCollection
        If Kinematics Is Nothing Then Exit Sub
        ' The wall's checkers are reset before estimating, so earlier results are not kept
        ' alongside the new ones.
        Kinematics.Wall.KinematicsCheckers = New KinematicsCheckerCollection

        If ShowKin = BaseLyr.KinematicsEnum.Left Then
            KC = AllKinsLeft
        Else
            KC = AllKinsRight
        End If

        ' Only the side currently shown is tested for Nothing or empty, yet both verses are then
        ' estimated.
        If KC Is Nothing Then
            ShowMsg(Language.GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg025"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            Exit Sub
        End If

        If KC.Count = 0 Then
            ShowMsg(Language.GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg026"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            Exit Sub
        End If

        RunEstimationBothVerses()
        CompleteEstimationProcedure(PlanLinesWall)
        ' After estimation the selection returns to the first kin in the current sort order.
        CurrentKin = 0
        KC.KinCollection(CurrentKin).Kinematics.SetKin(KC.KinCollection(CurrentKin))
        UpdateKinControls()
        PlanPictureBox.Refresh()
        SectionPictureBox.Refresh()
    End Sub


    ''' <summary>
    ''' In both state arrays, index 0 holds the RSLD check and index 1 the RSLV check. A side passes
    ''' a check when its smallest ratio is at least 1. For example, a minimum RSLD of 0.87 gives
    ''' NotOK, while exactly 1.00 gives OK.
    ''' </summary>
    Public Sub CompleteEstimationProcedure(pls As TDBPlanLineCollection)
        Dim StateLeft() As BaseLyr.CheckOkEnum = {BaseLyr.CheckOkEnum.NotChecked, BaseLyr.CheckOkEnum.NotChecked}
        Dim StateRight() As BaseLyr.CheckOkEnum = {BaseLyr.CheckOkEnum.NotChecked, BaseLyr.CheckOkEnum.NotChecked}
        For i = 0 To 1
            StateLeft(i) = BaseLyr.CheckOkEnum.NotChecked
            StateRight(i) = BaseLyr.CheckOkEnum.NotChecked
        Next
        Dim LeftCheck As Boolean = False
        Dim RightCheck As Boolean = False
        ' A side with no kins keeps its flag False and both states NotChecked, so only sides that
        ' have mechanisms affect the result.
        If AllKinsLeft IsNot Nothing AndAlso AllKinsLeft.Count > 0 Then
            '
            'This is a left check
            '
            LeftCheck = True
            If AllKinsLeft IsNot Nothing Then
                If AllKinsLeft.Count > 0 Then
                    If AllKinsLeft.KinCollection(AllKinsLeft.MinRSLD).RSLD >= 1 Then
                        StateLeft(0) = BaseLyr.CheckOkEnum.OK
                    Else
                        StateLeft(0) = BaseLyr.CheckOkEnum.NotOK
                    End If
                    If AllKinsLeft.KinCollection(AllKinsLeft.MinRSLV).GetRSLV(model) >= 1 Then
                        StateLeft(1) = BaseLyr.CheckOkEnum.OK
                    Else
                        StateLeft(1) = BaseLyr.CheckOkEnum.NotOK
                    End If
                Else
                    StateLeft(0) = BaseLyr.CheckOkEnum.NotChecked
                    StateLeft(1) = BaseLyr.CheckOkEnum.NotChecked
                End If
            Else
                StateLeft(0) = BaseLyr.CheckOkEnum.NotChecked
                StateLeft(1) = BaseLyr.CheckOkEnum.NotChecked
            End If
        End If

        If AllKinsRight IsNot Nothing AndAlso AllKinsRight.Count > 0 Then
            '
            'This is a right check
            '
            RightCheck = True
            If AllKinsRight IsNot Nothing Then
                If AllKinsRight.Count > 0 Then
                    If AllKinsRight.KinCollection(AllKinsRight.MinRSLD).RSLD >= 1 Then
                        StateRight(0) = BaseLyr.CheckOkEnum.OK
                    Else
                        StateRight(0) = BaseLyr.CheckOkEnum.NotOK
                    End If
                    If AllKinsRight.KinCollection(AllKinsRight.MinRSLV).GetRSLV(model) >= 1 Then
                        StateRight(1) = BaseLyr.CheckOkEnum.OK
                    Else
                        StateRight(1) = BaseLyr.CheckOkEnum.NotOK
                    End If
                Else
                    StateRight(0) = BaseLyr.CheckOkEnum.NotChecked
                    StateRight(1) = BaseLyr.CheckOkEnum.NotChecked
                End If
            Else
                StateRight(0) = BaseLyr.CheckOkEnum.NotChecked
                StateRight(1) = BaseLyr.CheckOkEnum.NotChecked
            End If
        End If

        ' The checker and the arrows go on the trace of the first plan line only, while the check
        ' state is set on every line in pls.
        Dim pl As TDBPlanLine = PlanLines.TDBPlanLineCollection(0)
        Dim kc As New KinematicsChecker(pl.Trace, AllKinsLeft, AllKinsRight)
        pl.Trace.wall.KinematicsCheckers.Add(kc)
        ' j walks the two checks. When both sides were checked, an arrow appears on each side that
        ' is NotOK. If either side's state is NotChecked, the result is NotChecked.
        For j = 0 To 1
            ' Arrows from an earlier run are cleared first. Only a failing outcome draws a new
            ' arrow, and only on the failing side or sides.
            pl.Trace.OutOfPlaneArrowLeft(j) = Nothing
            pl.Trace.OutOfPlaneArrowRight(j) = Nothing
            If RightCheck Then
                If LeftCheck Then
                    If StateRight(j) = BaseLyr.CheckOkEnum.OK Then
                        If StateLeft(j) = BaseLyr.CheckOkEnum.OK Then
                            pls.SetOutOfPlaneCheck(j, Trace.OutOfPlaneCheckEnum.CheckedBothSatisfiedBoth)
                        ElseIf StateLeft(j) = BaseLyr.CheckOkEnum.NotOK Then
                            pls.SetOutOfPlaneCheck(j, Trace.OutOfPlaneCheckEnum.CheckedBothNotSatisdiedLeft)
                            pl.Trace.SetOutOfPlaneArrowLeft(j, pl)
                        Else
                            pls.SetOutOfPlaneCheck(j, Trace.OutOfPlaneCheckEnum.NotChecked)
                        End If
                    Else
                        If StateLeft(j) = BaseLyr.CheckOkEnum.OK Then
                            pls.SetOutOfPlaneCheck(j, Trace.OutOfPlaneCheckEnum.CheckedBothNotSatisfiedRight)
                            pl.Trace.SetOutOfPlaneArrowRight(j, pl)
                        ElseIf StateLeft(j) = BaseLyr.CheckOkEnum.NotOK Then
                            pls.SetOutOfPlaneCheck(j, Trace.OutOfPlaneCheckEnum.CheckBothNotSatisfiedBoth)
                            pl.Trace.SetOutOfPlaneArrowBoth(j, pl)
                        Else
                            pls.SetOutOfPlaneCheck(j, Trace.OutOfPlaneCheckEnum.NotChecked)
                        End If
                    End If
                Else
                    If StateRight(j) = BaseLyr.CheckOkEnum.OK Then
                        pls.SetOutOfPlaneCheck(j, Trace.OutOfPlaneCheckEnum.CheckedRightSatisfiedRight)
                    ElseIf StateRight(j) = BaseLyr.CheckOkEnum.NotOK Then
                        pls.SetOutOfPlaneCheck(j, Trace.OutOfPlaneCheckEnum.CheckedRightNotSatisfiedRight)
                        pl.Trace.SetOutOfPlaneArrowRight(j, pl)
                    Else
                        pls.SetOutOfPlaneCheck(j, Trace.OutOfPlaneCheckEnum.NotChecked)
                    End If
                End If
            Else
                If LeftCheck Then
                    If StateLeft(j) = BaseLyr.CheckOkEnum.OK Then
                        pls.SetOutOfPlaneCheck(j, Trace.OutOfPlaneCheckEnum.CheckedLeftSatisfiedLeft)
                    ElseIf StateLeft(j) = BaseLyr.CheckOkEnum.NotOK Then
                        pls.SetOutOfPlaneCheck(j, Trace.OutOfPlaneCheckEnum.CheckedLeftNotSatisfiedLeft)
                        pl.Trace.SetOutOfPlaneArrowLeft(j, pl)
                    Else
                        pls.SetOutOfPlaneCheck(j, Trace.OutOfPlaneCheckEnum.NotChecked)
                    End If
                Else
                    pls.SetOutOfPlaneCheck(j, Trace.OutOfPlaneCheckEnum.NotChecked)
                End If
            End If
        Next
    End Sub

    Public Sub RunEstimationBothVerses(Optional ByVal Silent As Boolean = False)
        RunEstimationSingleVerse(True, Silent)
        RunEstimationSingleVerse(False, Silent)
    End Sub

End Class
